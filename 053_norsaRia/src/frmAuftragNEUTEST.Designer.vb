Partial Class frmAuftragNEUTEST
    Inherits quariRa.hvwStandardForm

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAuftragNEUTEST))
        Me.lblLetzteAfAuftrNr = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.grpBewegungen = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.inpAbRabatt = New InputFeld.InputField()
        Me.btnArtikelAendern = New System.Windows.Forms.Button()
        Me.cmbAbArtikelNr = New System.Windows.Forms.ComboBox()
        Me.cmbAbRabattKz = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.inpAbKurztext = New InputFeld.InputField()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.lblPosPreis = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.inpAbArtikelPreis = New InputFeld.InputField()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.inpAbLieferArtikelMenge = New InputFeld.InputField()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lblArtikelBezeich = New System.Windows.Forms.Label()
        Me.inpAbArtikelNr = New InputFeld.InputField()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.inpAbFortlNr = New InputFeld.InputField()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.grpAuftragDaten = New System.Windows.Forms.GroupBox()
        Me.lblStornoText = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblAdressenObjekt = New AdressLabel.AdressLabel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblAdAnschrift = New System.Windows.Forms.Label()
        Me.lblBNMwst = New System.Windows.Forms.Label()
        Me.inpBnAusw = New InputFeld.InputField()
        Me.inpBeAusw = New InputFeld.InputField()
        Me.inpHeNr = New InputFeld.InputField()
        Me.inpObjnr = New InputFeld.InputField()
        Me.inpDeKontoNr = New InputFeld.InputField()
        Me.lblKundenNrHeader = New System.Windows.Forms.Label()
        Me.cmbAfBuchungsArt = New System.Windows.Forms.ComboBox()
        Me.inpdbAfRabatt = New InputFeld.InputField()
        Me.lbldbAfLieferschNr = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.lbldbAfFakturenDatum = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lbldbAfRechNr = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lbldbAfBuchungsNr = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.inpdbAfVersandartText2 = New InputFeld.InputField()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.inpdbAfVersandartText1 = New InputFeld.InputField()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmbAfVersandartCode = New System.Windows.Forms.ComboBox()
        Me.lbldbAfAbSummenrabatt = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lbldbAfAbSummenpreis = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.inpdbAfPaketpreis = New InputFeld.InputField()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lbldbAfLetztAbKeyNr = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.inpdbAfLieferdatum = New InputFeld.InputField()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lbldbAfAuftrNr = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lbldbAfStornoAuftrNr = New System.Windows.Forms.LinkLabel()
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.tsKurztext = New System.Windows.Forms.ToolStripTextBox()
        Me.mnuAddFakturenposition = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDeleteFakturenposition = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAuftragStornieren = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFakturaDrucken = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLieferscheinDrucken = New System.Windows.Forms.ToolStripMenuItem()
        Me.gridAbData = New System.Windows.Forms.DataGridView()
        Me.cntxtFilterAuftraege = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsItemAlleAf = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsItemAbgeschlosseneAf = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsItemOffeneAf = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsItemStornos = New System.Windows.Forms.ToolStripMenuItem()
        Me.grpBewegungen.SuspendLayout()
        Me.grpAuftragDaten.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.MenuStrip.SuspendLayout()
        CType(Me.gridAbData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cntxtFilterAuftraege.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ImageStream = CType(resources.GetObject("imgToolstrip.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgToolstrip.Images.SetKeyName(0, "Addnew.png")
        Me.imgToolstrip.Images.SetKeyName(1, "DeleteDS.png")
        Me.imgToolstrip.Images.SetKeyName(2, "Speichern.png")
        Me.imgToolstrip.Images.SetKeyName(3, "FirstDS.png")
        Me.imgToolstrip.Images.SetKeyName(4, "PrevDS.png")
        Me.imgToolstrip.Images.SetKeyName(5, "NextDS.png")
        Me.imgToolstrip.Images.SetKeyName(6, "LastDS.png")
        Me.imgToolstrip.Images.SetKeyName(7, "AuswahlHilfe.png")
        Me.imgToolstrip.Images.SetKeyName(8, "ok.png")
        '
        'lblLetzteAfAuftrNr
        '
        Me.lblLetzteAfAuftrNr.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLetzteAfAuftrNr.Location = New System.Drawing.Point(732, 657)
        Me.lblLetzteAfAuftrNr.Name = "lblLetzteAfAuftrNr"
        Me.lblLetzteAfAuftrNr.Size = New System.Drawing.Size(74, 13)
        Me.lblLetzteAfAuftrNr.TabIndex = 100006
        Me.lblLetzteAfAuftrNr.Text = "#"
        Me.lblLetzteAfAuftrNr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(616, 657)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(103, 12)
        Me.Label25.TabIndex = 100005
        Me.Label25.Text = "letzte Auftragsnummer:"
        '
        'grpBewegungen
        '
        Me.grpBewegungen.BackColor = System.Drawing.Color.LightGray
        Me.grpBewegungen.Controls.Add(Me.Label4)
        Me.grpBewegungen.Controls.Add(Me.inpAbRabatt)
        Me.grpBewegungen.Controls.Add(Me.btnArtikelAendern)
        Me.grpBewegungen.Controls.Add(Me.cmbAbArtikelNr)
        Me.grpBewegungen.Controls.Add(Me.cmbAbRabattKz)
        Me.grpBewegungen.Controls.Add(Me.Label23)
        Me.grpBewegungen.Controls.Add(Me.inpAbKurztext)
        Me.grpBewegungen.Controls.Add(Me.Label21)
        Me.grpBewegungen.Controls.Add(Me.lblPosPreis)
        Me.grpBewegungen.Controls.Add(Me.Label22)
        Me.grpBewegungen.Controls.Add(Me.inpAbArtikelPreis)
        Me.grpBewegungen.Controls.Add(Me.Label20)
        Me.grpBewegungen.Controls.Add(Me.inpAbLieferArtikelMenge)
        Me.grpBewegungen.Controls.Add(Me.Label18)
        Me.grpBewegungen.Controls.Add(Me.lblArtikelBezeich)
        Me.grpBewegungen.Controls.Add(Me.inpAbArtikelNr)
        Me.grpBewegungen.Controls.Add(Me.Label16)
        Me.grpBewegungen.Controls.Add(Me.inpAbFortlNr)
        Me.grpBewegungen.Controls.Add(Me.Label13)
        Me.grpBewegungen.Enabled = False
        Me.grpBewegungen.Location = New System.Drawing.Point(421, 294)
        Me.grpBewegungen.Name = "grpBewegungen"
        Me.grpBewegungen.Size = New System.Drawing.Size(385, 218)
        Me.grpBewegungen.TabIndex = 100004
        Me.grpBewegungen.TabStop = False
        Me.grpBewegungen.Text = "Auftragsbewegungen"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(167, 180)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(109, 13)
        Me.Label4.TabIndex = 31
        Me.Label4.Text = "Rabatt in % (0-99,99):"
        '
        'inpAbRabatt
        '
        Me.inpAbRabatt.AnzDezimalzahlen = 2
        Me.inpAbRabatt.BearbNummer = 0
        Me.inpAbRabatt.Fehlermeldungen = False
        Me.inpAbRabatt.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpAbRabatt.KeinMinus = True
        Me.inpAbRabatt.KeinTausendPkt = True
        Me.inpAbRabatt.Location = New System.Drawing.Point(282, 177)
        Me.inpAbRabatt.MaxWert = 5
        Me.inpAbRabatt.MinWert = 0
        Me.inpAbRabatt.Name = "inpAbRabatt"
        Me.inpAbRabatt.NullerDatumMitBuchungsJahr = 0
        Me.inpAbRabatt.oldWert = Nothing
        Me.inpAbRabatt.Size = New System.Drawing.Size(97, 20)
        Me.inpAbRabatt.TabIndex = 30
        Me.inpAbRabatt.WertVorStellen = False
        '
        'btnArtikelAendern
        '
        Me.btnArtikelAendern.Location = New System.Drawing.Point(329, 41)
        Me.btnArtikelAendern.Name = "btnArtikelAendern"
        Me.btnArtikelAendern.Size = New System.Drawing.Size(50, 23)
        Me.btnArtikelAendern.TabIndex = 29
        Me.btnArtikelAendern.Text = "Ändern"
        Me.btnArtikelAendern.UseVisualStyleBackColor = True
        '
        'cmbAbArtikelNr
        '
        Me.cmbAbArtikelNr.FormattingEnabled = True
        Me.cmbAbArtikelNr.Location = New System.Drawing.Point(258, 262)
        Me.cmbAbArtikelNr.Name = "cmbAbArtikelNr"
        Me.cmbAbArtikelNr.Size = New System.Drawing.Size(121, 21)
        Me.cmbAbArtikelNr.TabIndex = 28
        Me.cmbAbArtikelNr.Visible = False
        '
        'cmbAbRabattKz
        '
        Me.cmbAbRabattKz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAbRabattKz.FormattingEnabled = True
        Me.cmbAbRabattKz.Items.AddRange(New Object() {"Nein", "Ja"})
        Me.cmbAbRabattKz.Location = New System.Drawing.Point(75, 177)
        Me.cmbAbRabattKz.Name = "cmbAbRabattKz"
        Me.cmbAbRabattKz.Size = New System.Drawing.Size(86, 21)
        Me.cmbAbRabattKz.TabIndex = 27
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(6, 180)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(42, 13)
        Me.Label23.TabIndex = 26
        Me.Label23.Text = "Rabatt:"
        '
        'inpAbKurztext
        '
        Me.inpAbKurztext.AnzDezimalzahlen = 0
        Me.inpAbKurztext.BearbNummer = 0
        Me.inpAbKurztext.Fehlermeldungen = False
        Me.inpAbKurztext.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpAbKurztext.KeinMinus = False
        Me.inpAbKurztext.KeinTausendPkt = False
        Me.inpAbKurztext.Location = New System.Drawing.Point(75, 139)
        Me.inpAbKurztext.MaxWert = 80
        Me.inpAbKurztext.MinWert = 0
        Me.inpAbKurztext.Name = "inpAbKurztext"
        Me.inpAbKurztext.NullerDatumMitBuchungsJahr = 0
        Me.inpAbKurztext.oldWert = Nothing
        Me.inpAbKurztext.Size = New System.Drawing.Size(304, 20)
        Me.inpAbKurztext.TabIndex = 25
        Me.inpAbKurztext.WertVorStellen = False
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(6, 142)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(59, 13)
        Me.Label21.TabIndex = 24
        Me.Label21.Text = "Zusatztext:"
        '
        'lblPosPreis
        '
        Me.lblPosPreis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPosPreis.Location = New System.Drawing.Point(282, 116)
        Me.lblPosPreis.Name = "lblPosPreis"
        Me.lblPosPreis.Size = New System.Drawing.Size(97, 13)
        Me.lblPosPreis.TabIndex = 23
        Me.lblPosPreis.Text = "#"
        Me.lblPosPreis.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(167, 116)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(74, 13)
        Me.Label22.TabIndex = 22
        Me.Label22.Text = "Positionspreis:"
        '
        'inpAbArtikelPreis
        '
        Me.inpAbArtikelPreis.AnzDezimalzahlen = 2
        Me.inpAbArtikelPreis.BearbNummer = 0
        Me.inpAbArtikelPreis.Fehlermeldungen = False
        Me.inpAbArtikelPreis.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpAbArtikelPreis.KeinMinus = False
        Me.inpAbArtikelPreis.KeinTausendPkt = False
        Me.inpAbArtikelPreis.Location = New System.Drawing.Point(75, 113)
        Me.inpAbArtikelPreis.MaxWert = 15
        Me.inpAbArtikelPreis.MinWert = 0
        Me.inpAbArtikelPreis.Name = "inpAbArtikelPreis"
        Me.inpAbArtikelPreis.NullerDatumMitBuchungsJahr = 0
        Me.inpAbArtikelPreis.oldWert = Nothing
        Me.inpAbArtikelPreis.Size = New System.Drawing.Size(86, 20)
        Me.inpAbArtikelPreis.TabIndex = 21
        Me.inpAbArtikelPreis.Text = "0,00"
        Me.inpAbArtikelPreis.WertVorStellen = False
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(6, 116)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(60, 13)
        Me.Label20.TabIndex = 20
        Me.Label20.Text = "Stückpreis:"
        '
        'inpAbLieferArtikelMenge
        '
        Me.inpAbLieferArtikelMenge.AnzDezimalzahlen = 0
        Me.inpAbLieferArtikelMenge.BearbNummer = 0
        Me.inpAbLieferArtikelMenge.Fehlermeldungen = False
        Me.inpAbLieferArtikelMenge.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpAbLieferArtikelMenge.KeinMinus = True
        Me.inpAbLieferArtikelMenge.KeinTausendPkt = False
        Me.inpAbLieferArtikelMenge.Location = New System.Drawing.Point(75, 92)
        Me.inpAbLieferArtikelMenge.MaxWert = 12
        Me.inpAbLieferArtikelMenge.MinWert = 0
        Me.inpAbLieferArtikelMenge.Name = "inpAbLieferArtikelMenge"
        Me.inpAbLieferArtikelMenge.NullerDatumMitBuchungsJahr = 0
        Me.inpAbLieferArtikelMenge.oldWert = Nothing
        Me.inpAbLieferArtikelMenge.Size = New System.Drawing.Size(40, 20)
        Me.inpAbLieferArtikelMenge.TabIndex = 6
        Me.inpAbLieferArtikelMenge.WertVorStellen = False
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(6, 95)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(43, 13)
        Me.Label18.TabIndex = 5
        Me.Label18.Text = "Menge:"
        '
        'lblArtikelBezeich
        '
        Me.lblArtikelBezeich.AutoSize = True
        Me.lblArtikelBezeich.Location = New System.Drawing.Point(72, 66)
        Me.lblArtikelBezeich.Name = "lblArtikelBezeich"
        Me.lblArtikelBezeich.Size = New System.Drawing.Size(107, 13)
        Me.lblArtikelBezeich.TabIndex = 4
        Me.lblArtikelBezeich.Text = "# Artikelbezeichnung"
        '
        'inpAbArtikelNr
        '
        Me.inpAbArtikelNr.AnzDezimalzahlen = 0
        Me.inpAbArtikelNr.BearbNummer = 0
        Me.inpAbArtikelNr.Fehlermeldungen = False
        Me.inpAbArtikelNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpAbArtikelNr.KeinMinus = False
        Me.inpAbArtikelNr.KeinTausendPkt = False
        Me.inpAbArtikelNr.Location = New System.Drawing.Point(75, 43)
        Me.inpAbArtikelNr.MaxWert = 15
        Me.inpAbArtikelNr.MinWert = 0
        Me.inpAbArtikelNr.Name = "inpAbArtikelNr"
        Me.inpAbArtikelNr.NullerDatumMitBuchungsJahr = 0
        Me.inpAbArtikelNr.oldWert = Nothing
        Me.inpAbArtikelNr.Size = New System.Drawing.Size(248, 20)
        Me.inpAbArtikelNr.TabIndex = 3
        Me.inpAbArtikelNr.WertVorStellen = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(6, 46)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(63, 13)
        Me.Label16.TabIndex = 2
        Me.Label16.Text = "Artikelcode:"
        '
        'inpAbFortlNr
        '
        Me.inpAbFortlNr.AnzDezimalzahlen = 0
        Me.inpAbFortlNr.BearbNummer = 0
        Me.inpAbFortlNr.Fehlermeldungen = False
        Me.inpAbFortlNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpAbFortlNr.KeinMinus = True
        Me.inpAbFortlNr.KeinTausendPkt = True
        Me.inpAbFortlNr.Location = New System.Drawing.Point(75, 22)
        Me.inpAbFortlNr.MaxWert = 3
        Me.inpAbFortlNr.MinWert = 0
        Me.inpAbFortlNr.Name = "inpAbFortlNr"
        Me.inpAbFortlNr.NullerDatumMitBuchungsJahr = 0
        Me.inpAbFortlNr.oldWert = Nothing
        Me.inpAbFortlNr.Size = New System.Drawing.Size(40, 20)
        Me.inpAbFortlNr.TabIndex = 1
        Me.inpAbFortlNr.WertVorStellen = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 25)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(47, 13)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Position:"
        '
        'grpAuftragDaten
        '
        Me.grpAuftragDaten.BackColor = System.Drawing.Color.LightGray
        Me.grpAuftragDaten.Controls.Add(Me.lblStornoText)
        Me.grpAuftragDaten.Controls.Add(Me.GroupBox1)
        Me.grpAuftragDaten.Controls.Add(Me.inpdbAfRabatt)
        Me.grpAuftragDaten.Controls.Add(Me.lbldbAfLieferschNr)
        Me.grpAuftragDaten.Controls.Add(Me.Label19)
        Me.grpAuftragDaten.Controls.Add(Me.lbldbAfFakturenDatum)
        Me.grpAuftragDaten.Controls.Add(Me.Label17)
        Me.grpAuftragDaten.Controls.Add(Me.lbldbAfRechNr)
        Me.grpAuftragDaten.Controls.Add(Me.Label15)
        Me.grpAuftragDaten.Controls.Add(Me.lbldbAfBuchungsNr)
        Me.grpAuftragDaten.Controls.Add(Me.Label14)
        Me.grpAuftragDaten.Controls.Add(Me.inpdbAfVersandartText2)
        Me.grpAuftragDaten.Controls.Add(Me.Label12)
        Me.grpAuftragDaten.Controls.Add(Me.inpdbAfVersandartText1)
        Me.grpAuftragDaten.Controls.Add(Me.Label11)
        Me.grpAuftragDaten.Controls.Add(Me.Label7)
        Me.grpAuftragDaten.Controls.Add(Me.cmbAfVersandartCode)
        Me.grpAuftragDaten.Controls.Add(Me.lbldbAfAbSummenrabatt)
        Me.grpAuftragDaten.Controls.Add(Me.Label10)
        Me.grpAuftragDaten.Controls.Add(Me.Label9)
        Me.grpAuftragDaten.Controls.Add(Me.lbldbAfAbSummenpreis)
        Me.grpAuftragDaten.Controls.Add(Me.Label8)
        Me.grpAuftragDaten.Controls.Add(Me.inpdbAfPaketpreis)
        Me.grpAuftragDaten.Controls.Add(Me.Label6)
        Me.grpAuftragDaten.Controls.Add(Me.lbldbAfLetztAbKeyNr)
        Me.grpAuftragDaten.Controls.Add(Me.Label5)
        Me.grpAuftragDaten.Controls.Add(Me.inpdbAfLieferdatum)
        Me.grpAuftragDaten.Controls.Add(Me.Label2)
        Me.grpAuftragDaten.Controls.Add(Me.lbldbAfAuftrNr)
        Me.grpAuftragDaten.Controls.Add(Me.Label1)
        Me.grpAuftragDaten.Enabled = False
        Me.grpAuftragDaten.Location = New System.Drawing.Point(12, 294)
        Me.grpAuftragDaten.Name = "grpAuftragDaten"
        Me.grpAuftragDaten.Size = New System.Drawing.Size(403, 381)
        Me.grpAuftragDaten.TabIndex = 100003
        Me.grpAuftragDaten.TabStop = False
        Me.grpAuftragDaten.Text = "Auftragsdaten"
        '
        'lblStornoText
        '
        Me.lblStornoText.AutoSize = True
        Me.lblStornoText.Location = New System.Drawing.Point(8, 0)
        Me.lblStornoText.Name = "lblStornoText"
        Me.lblStornoText.Size = New System.Drawing.Size(28, 13)
        Me.lblStornoText.TabIndex = 100008
        Me.lblStornoText.Text = "tetet"
        Me.lblStornoText.Visible = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblAdressenObjekt)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.lblAdAnschrift)
        Me.GroupBox1.Controls.Add(Me.lblBNMwst)
        Me.GroupBox1.Controls.Add(Me.inpBnAusw)
        Me.GroupBox1.Controls.Add(Me.inpBeAusw)
        Me.GroupBox1.Controls.Add(Me.inpHeNr)
        Me.GroupBox1.Controls.Add(Me.inpObjnr)
        Me.GroupBox1.Controls.Add(Me.inpDeKontoNr)
        Me.GroupBox1.Controls.Add(Me.lblKundenNrHeader)
        Me.GroupBox1.Controls.Add(Me.cmbAfBuchungsArt)
        Me.GroupBox1.Location = New System.Drawing.Point(9, 77)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(385, 141)
        Me.GroupBox1.TabIndex = 41
        Me.GroupBox1.TabStop = False
        '
        'lblAdressenObjekt
        '
        Me.lblAdressenObjekt.Adresse = Nothing
        Me.lblAdressenObjekt.AdressName = Nothing
        Me.lblAdressenObjekt.AdressNummer = 0
        Me.lblAdressenObjekt.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.lblAdressenObjekt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAdressenObjekt.Info = Nothing
        Me.lblAdressenObjekt.InitAnschriftTable = Nothing
        Me.lblAdressenObjekt.Location = New System.Drawing.Point(361, 62)
        Me.lblAdressenObjekt.Name = "lblAdressenObjekt"
        Me.lblAdressenObjekt.Size = New System.Drawing.Size(18, 73)
        Me.lblAdressenObjekt.StammKz = hvwNeuAnlagen.frmBaseNeuAnlage.StammKz.Kunde
        Me.lblAdressenObjekt.TabIndex = 28
        Me.lblAdressenObjekt.VersandAdresse = False
        Me.lblAdressenObjekt.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 18)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 13)
        Me.Label3.TabIndex = 27
        Me.Label3.Text = "Buchungsart:"
        '
        'lblAdAnschrift
        '
        Me.lblAdAnschrift.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdAnschrift.ForeColor = System.Drawing.Color.Green
        Me.lblAdAnschrift.Location = New System.Drawing.Point(6, 75)
        Me.lblAdAnschrift.Name = "lblAdAnschrift"
        Me.lblAdAnschrift.Size = New System.Drawing.Size(373, 55)
        Me.lblAdAnschrift.TabIndex = 26
        Me.lblAdAnschrift.Text = "#" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "#" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "#" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "#"
        '
        'lblBNMwst
        '
        Me.lblBNMwst.AutoSize = True
        Me.lblBNMwst.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBNMwst.Location = New System.Drawing.Point(186, 59)
        Me.lblBNMwst.Name = "lblBNMwst"
        Me.lblBNMwst.Size = New System.Drawing.Size(15, 13)
        Me.lblBNMwst.TabIndex = 25
        Me.lblBNMwst.Text = "#"
        '
        'inpBnAusw
        '
        Me.inpBnAusw.AnzDezimalzahlen = 0
        Me.inpBnAusw.BearbNummer = 0
        Me.inpBnAusw.Fehlermeldungen = False
        Me.inpBnAusw.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBnAusw.KeinMinus = False
        Me.inpBnAusw.KeinTausendPkt = False
        Me.inpBnAusw.Location = New System.Drawing.Point(309, 33)
        Me.inpBnAusw.MaxWert = 2
        Me.inpBnAusw.MinWert = 0
        Me.inpBnAusw.Name = "inpBnAusw"
        Me.inpBnAusw.NullerDatumMitBuchungsJahr = 0
        Me.inpBnAusw.oldWert = Nothing
        Me.inpBnAusw.Size = New System.Drawing.Size(28, 20)
        Me.inpBnAusw.TabIndex = 24
        Me.inpBnAusw.WertVorStellen = False
        '
        'inpBeAusw
        '
        Me.inpBeAusw.AnzDezimalzahlen = 0
        Me.inpBeAusw.BearbNummer = 0
        Me.inpBeAusw.Fehlermeldungen = False
        Me.inpBeAusw.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBeAusw.KeinMinus = False
        Me.inpBeAusw.KeinTausendPkt = False
        Me.inpBeAusw.Location = New System.Drawing.Point(257, 33)
        Me.inpBeAusw.MaxWert = 4
        Me.inpBeAusw.MinWert = 0
        Me.inpBeAusw.Name = "inpBeAusw"
        Me.inpBeAusw.NullerDatumMitBuchungsJahr = 0
        Me.inpBeAusw.oldWert = Nothing
        Me.inpBeAusw.Size = New System.Drawing.Size(46, 20)
        Me.inpBeAusw.TabIndex = 23
        Me.inpBeAusw.WertVorStellen = False
        '
        'inpHeNr
        '
        Me.inpHeNr.AnzDezimalzahlen = 0
        Me.inpHeNr.BearbNummer = 0
        Me.inpHeNr.Fehlermeldungen = False
        Me.inpHeNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHeNr.KeinMinus = False
        Me.inpHeNr.KeinTausendPkt = False
        Me.inpHeNr.Location = New System.Drawing.Point(250, 33)
        Me.inpHeNr.MaxWert = 4
        Me.inpHeNr.MinWert = 0
        Me.inpHeNr.Name = "inpHeNr"
        Me.inpHeNr.NullerDatumMitBuchungsJahr = 0
        Me.inpHeNr.oldWert = Nothing
        Me.inpHeNr.Size = New System.Drawing.Size(70, 20)
        Me.inpHeNr.TabIndex = 21
        Me.inpHeNr.WertVorStellen = False
        '
        'inpObjnr
        '
        Me.inpObjnr.AnzDezimalzahlen = 0
        Me.inpObjnr.BearbNummer = 0
        Me.inpObjnr.Fehlermeldungen = False
        Me.inpObjnr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpObjnr.KeinMinus = True
        Me.inpObjnr.KeinTausendPkt = True
        Me.inpObjnr.Location = New System.Drawing.Point(189, 33)
        Me.inpObjnr.MaxWert = 5
        Me.inpObjnr.MinWert = 0
        Me.inpObjnr.Name = "inpObjnr"
        Me.inpObjnr.NullerDatumMitBuchungsJahr = 0
        Me.inpObjnr.oldWert = Nothing
        Me.inpObjnr.Size = New System.Drawing.Size(62, 20)
        Me.inpObjnr.TabIndex = 20
        Me.inpObjnr.WertVorStellen = False
        '
        'inpDeKontoNr
        '
        Me.inpDeKontoNr.AnzDezimalzahlen = 0
        Me.inpDeKontoNr.BearbNummer = 0
        Me.inpDeKontoNr.Fehlermeldungen = False
        Me.inpDeKontoNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpDeKontoNr.KeinMinus = False
        Me.inpDeKontoNr.KeinTausendPkt = False
        Me.inpDeKontoNr.Location = New System.Drawing.Point(250, 33)
        Me.inpDeKontoNr.MaxWert = 8
        Me.inpDeKontoNr.MinWert = 0
        Me.inpDeKontoNr.Name = "inpDeKontoNr"
        Me.inpDeKontoNr.NullerDatumMitBuchungsJahr = 0
        Me.inpDeKontoNr.oldWert = Nothing
        Me.inpDeKontoNr.Size = New System.Drawing.Size(70, 20)
        Me.inpDeKontoNr.TabIndex = 19
        Me.inpDeKontoNr.WertVorStellen = False
        '
        'lblKundenNrHeader
        '
        Me.lblKundenNrHeader.AutoSize = True
        Me.lblKundenNrHeader.Location = New System.Drawing.Point(186, 16)
        Me.lblKundenNrHeader.Name = "lblKundenNrHeader"
        Me.lblKundenNrHeader.Size = New System.Drawing.Size(84, 13)
        Me.lblKundenNrHeader.TabIndex = 17
        Me.lblKundenNrHeader.Text = "Kundennummer:"
        '
        'cmbAfBuchungsArt
        '
        Me.cmbAfBuchungsArt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAfBuchungsArt.FormattingEnabled = True
        Me.cmbAfBuchungsArt.Location = New System.Drawing.Point(9, 36)
        Me.cmbAfBuchungsArt.Name = "cmbAfBuchungsArt"
        Me.cmbAfBuchungsArt.Size = New System.Drawing.Size(153, 21)
        Me.cmbAfBuchungsArt.TabIndex = 16
        '
        'inpdbAfRabatt
        '
        Me.inpdbAfRabatt.AnzDezimalzahlen = 2
        Me.inpdbAfRabatt.BearbNummer = 0
        Me.inpdbAfRabatt.Fehlermeldungen = False
        Me.inpdbAfRabatt.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpdbAfRabatt.KeinMinus = True
        Me.inpdbAfRabatt.KeinTausendPkt = True
        Me.inpdbAfRabatt.Location = New System.Drawing.Point(128, 267)
        Me.inpdbAfRabatt.MaxWert = 5
        Me.inpdbAfRabatt.MinWert = 0
        Me.inpdbAfRabatt.Name = "inpdbAfRabatt"
        Me.inpdbAfRabatt.NullerDatumMitBuchungsJahr = 0
        Me.inpdbAfRabatt.oldWert = Nothing
        Me.inpdbAfRabatt.Size = New System.Drawing.Size(71, 20)
        Me.inpdbAfRabatt.TabIndex = 40
        Me.inpdbAfRabatt.Text = "0,00"
        Me.inpdbAfRabatt.WertVorStellen = False
        '
        'lbldbAfLieferschNr
        '
        Me.lbldbAfLieferschNr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldbAfLieferschNr.Location = New System.Drawing.Point(320, 54)
        Me.lbldbAfLieferschNr.Name = "lbldbAfLieferschNr"
        Me.lbldbAfLieferschNr.Size = New System.Drawing.Size(74, 13)
        Me.lbldbAfLieferschNr.TabIndex = 39
        Me.lbldbAfLieferschNr.Text = "#"
        Me.lbldbAfLieferschNr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(203, 54)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(104, 13)
        Me.Label19.TabIndex = 38
        Me.Label19.Text = "Lieferscheinnummer:"
        '
        'lbldbAfFakturenDatum
        '
        Me.lbldbAfFakturenDatum.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldbAfFakturenDatum.Location = New System.Drawing.Point(320, 38)
        Me.lbldbAfFakturenDatum.Name = "lbldbAfFakturenDatum"
        Me.lbldbAfFakturenDatum.Size = New System.Drawing.Size(74, 13)
        Me.lbldbAfFakturenDatum.TabIndex = 37
        Me.lbldbAfFakturenDatum.Text = "#"
        Me.lbldbAfFakturenDatum.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(203, 38)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(81, 13)
        Me.Label17.TabIndex = 36
        Me.Label17.Text = "Fakturendatum:"
        '
        'lbldbAfRechNr
        '
        Me.lbldbAfRechNr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldbAfRechNr.Location = New System.Drawing.Point(320, 25)
        Me.lbldbAfRechNr.Name = "lbldbAfRechNr"
        Me.lbldbAfRechNr.Size = New System.Drawing.Size(74, 13)
        Me.lbldbAfRechNr.TabIndex = 35
        Me.lbldbAfRechNr.Text = "#"
        Me.lbldbAfRechNr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(203, 25)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(89, 13)
        Me.Label15.TabIndex = 34
        Me.Label15.Text = "Fakturennummer:"
        '
        'lbldbAfBuchungsNr
        '
        Me.lbldbAfBuchungsNr.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldbAfBuchungsNr.Location = New System.Drawing.Point(322, 362)
        Me.lbldbAfBuchungsNr.Name = "lbldbAfBuchungsNr"
        Me.lbldbAfBuchungsNr.Size = New System.Drawing.Size(74, 13)
        Me.lbldbAfBuchungsNr.TabIndex = 33
        Me.lbldbAfBuchungsNr.Text = "#"
        Me.lbldbAfBuchungsNr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(244, 362)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(72, 12)
        Me.Label14.TabIndex = 32
        Me.Label14.Text = "Journalnummer:"
        '
        'inpdbAfVersandartText2
        '
        Me.inpdbAfVersandartText2.AnzDezimalzahlen = 0
        Me.inpdbAfVersandartText2.BearbNummer = 0
        Me.inpdbAfVersandartText2.Fehlermeldungen = False
        Me.inpdbAfVersandartText2.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpdbAfVersandartText2.KeinMinus = False
        Me.inpdbAfVersandartText2.KeinTausendPkt = False
        Me.inpdbAfVersandartText2.Location = New System.Drawing.Point(88, 339)
        Me.inpdbAfVersandartText2.MaxWert = 80
        Me.inpdbAfVersandartText2.MinWert = 0
        Me.inpdbAfVersandartText2.Name = "inpdbAfVersandartText2"
        Me.inpdbAfVersandartText2.NullerDatumMitBuchungsJahr = 0
        Me.inpdbAfVersandartText2.oldWert = Nothing
        Me.inpdbAfVersandartText2.Size = New System.Drawing.Size(308, 20)
        Me.inpdbAfVersandartText2.TabIndex = 31
        Me.inpdbAfVersandartText2.WertVorStellen = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(8, 342)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(75, 13)
        Me.Label12.TabIndex = 30
        Me.Label12.Text = "Versandtext 2:"
        '
        'inpdbAfVersandartText1
        '
        Me.inpdbAfVersandartText1.AnzDezimalzahlen = 0
        Me.inpdbAfVersandartText1.BearbNummer = 0
        Me.inpdbAfVersandartText1.Fehlermeldungen = False
        Me.inpdbAfVersandartText1.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpdbAfVersandartText1.KeinMinus = False
        Me.inpdbAfVersandartText1.KeinTausendPkt = False
        Me.inpdbAfVersandartText1.Location = New System.Drawing.Point(88, 319)
        Me.inpdbAfVersandartText1.MaxWert = 80
        Me.inpdbAfVersandartText1.MinWert = 0
        Me.inpdbAfVersandartText1.Name = "inpdbAfVersandartText1"
        Me.inpdbAfVersandartText1.NullerDatumMitBuchungsJahr = 0
        Me.inpdbAfVersandartText1.oldWert = Nothing
        Me.inpdbAfVersandartText1.Size = New System.Drawing.Size(308, 20)
        Me.inpdbAfVersandartText1.TabIndex = 29
        Me.inpdbAfVersandartText1.WertVorStellen = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(8, 322)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(75, 13)
        Me.Label11.TabIndex = 28
        Me.Label11.Text = "Versandtext 1:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(8, 295)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(73, 13)
        Me.Label7.TabIndex = 27
        Me.Label7.Text = "Versandcode:"
        '
        'cmbAfVersandartCode
        '
        Me.cmbAfVersandartCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAfVersandartCode.FormattingEnabled = True
        Me.cmbAfVersandartCode.Location = New System.Drawing.Point(88, 292)
        Me.cmbAfVersandartCode.Name = "cmbAfVersandartCode"
        Me.cmbAfVersandartCode.Size = New System.Drawing.Size(111, 21)
        Me.cmbAfVersandartCode.TabIndex = 26
        '
        'lbldbAfAbSummenrabatt
        '
        Me.lbldbAfAbSummenrabatt.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldbAfAbSummenrabatt.Location = New System.Drawing.Point(299, 270)
        Me.lbldbAfAbSummenrabatt.Name = "lbldbAfAbSummenrabatt"
        Me.lbldbAfAbSummenrabatt.Size = New System.Drawing.Size(97, 13)
        Me.lbldbAfAbSummenrabatt.TabIndex = 25
        Me.lbldbAfAbSummenrabatt.Text = "#"
        Me.lbldbAfAbSummenrabatt.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(205, 270)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(79, 13)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "Fakturenrabatt:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(8, 270)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(109, 13)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "Rabatt in % (0-99,99):"
        '
        'lbldbAfAbSummenpreis
        '
        Me.lbldbAfAbSummenpreis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldbAfAbSummenpreis.Location = New System.Drawing.Point(299, 248)
        Me.lbldbAfAbSummenpreis.Name = "lbldbAfAbSummenpreis"
        Me.lbldbAfAbSummenpreis.Size = New System.Drawing.Size(97, 13)
        Me.lbldbAfAbSummenpreis.TabIndex = 21
        Me.lbldbAfAbSummenpreis.Text = "#"
        Me.lbldbAfAbSummenpreis.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(205, 248)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(74, 13)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "Fakturenpreis:"
        '
        'inpdbAfPaketpreis
        '
        Me.inpdbAfPaketpreis.AnzDezimalzahlen = 2
        Me.inpdbAfPaketpreis.BearbNummer = 0
        Me.inpdbAfPaketpreis.Fehlermeldungen = False
        Me.inpdbAfPaketpreis.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpdbAfPaketpreis.KeinMinus = False
        Me.inpdbAfPaketpreis.KeinTausendPkt = False
        Me.inpdbAfPaketpreis.Location = New System.Drawing.Point(290, 293)
        Me.inpdbAfPaketpreis.MaxWert = 10
        Me.inpdbAfPaketpreis.MinWert = 0
        Me.inpdbAfPaketpreis.Name = "inpdbAfPaketpreis"
        Me.inpdbAfPaketpreis.NullerDatumMitBuchungsJahr = 0
        Me.inpdbAfPaketpreis.oldWert = Nothing
        Me.inpdbAfPaketpreis.Size = New System.Drawing.Size(71, 20)
        Me.inpdbAfPaketpreis.TabIndex = 19
        Me.inpdbAfPaketpreis.Text = "0,00"
        Me.inpdbAfPaketpreis.Visible = False
        Me.inpdbAfPaketpreis.WertVorStellen = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(224, 303)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 13)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "Paketpreis:"
        Me.Label6.Visible = False
        '
        'lbldbAfLetztAbKeyNr
        '
        Me.lbldbAfLetztAbKeyNr.AutoSize = True
        Me.lbldbAfLetztAbKeyNr.Location = New System.Drawing.Point(77, 231)
        Me.lbldbAfLetztAbKeyNr.Name = "lbldbAfLetztAbKeyNr"
        Me.lbldbAfLetztAbKeyNr.Size = New System.Drawing.Size(14, 13)
        Me.lbldbAfLetztAbKeyNr.TabIndex = 17
        Me.lbldbAfLetztAbKeyNr.Text = "#"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 231)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(63, 13)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "ltzt.Position:"
        '
        'inpdbAfLieferdatum
        '
        Me.inpdbAfLieferdatum.AnzDezimalzahlen = 0
        Me.inpdbAfLieferdatum.BearbNummer = 0
        Me.inpdbAfLieferdatum.Fehlermeldungen = False
        Me.inpdbAfLieferdatum.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpdbAfLieferdatum.KeinMinus = False
        Me.inpdbAfLieferdatum.KeinTausendPkt = False
        Me.inpdbAfLieferdatum.Location = New System.Drawing.Point(111, 51)
        Me.inpdbAfLieferdatum.MaxWert = 10
        Me.inpdbAfLieferdatum.MinWert = 0
        Me.inpdbAfLieferdatum.Name = "inpdbAfLieferdatum"
        Me.inpdbAfLieferdatum.NullerDatumMitBuchungsJahr = 1
        Me.inpdbAfLieferdatum.oldWert = Nothing
        Me.inpdbAfLieferdatum.Size = New System.Drawing.Size(86, 20)
        Me.inpdbAfLieferdatum.TabIndex = 3
        Me.inpdbAfLieferdatum.WertVorStellen = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 54)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Lieferdatum:"
        '
        'lbldbAfAuftrNr
        '
        Me.lbldbAfAuftrNr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lbldbAfAuftrNr.Location = New System.Drawing.Point(123, 25)
        Me.lbldbAfAuftrNr.Name = "lbldbAfAuftrNr"
        Me.lbldbAfAuftrNr.Size = New System.Drawing.Size(74, 13)
        Me.lbldbAfAuftrNr.TabIndex = 1
        Me.lbldbAfAuftrNr.Text = "#"
        Me.lbldbAfAuftrNr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(6, 25)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(101, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Auftragsnummer:"
        '
        'lbldbAfStornoAuftrNr
        '
        Me.lbldbAfStornoAuftrNr.AutoSize = True
        Me.lbldbAfStornoAuftrNr.Location = New System.Drawing.Point(427, 525)
        Me.lbldbAfStornoAuftrNr.Name = "lbldbAfStornoAuftrNr"
        Me.lbldbAfStornoAuftrNr.Size = New System.Drawing.Size(88, 13)
        Me.lbldbAfStornoAuftrNr.TabIndex = 100009
        Me.lbldbAfStornoAuftrNr.TabStop = True
        Me.lbldbAfStornoAuftrNr.Text = "StornoAuftragsNr"
        Me.lbldbAfStornoAuftrNr.Visible = False
        Me.lbldbAfStornoAuftrNr.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsKurztext, Me.mnuAddFakturenposition, Me.mnuDeleteFakturenposition, Me.mnuAuftragStornieren, Me.mnuFakturaDrucken, Me.mnuLieferscheinDrucken})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 57)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(819, 27)
        Me.MenuStrip.TabIndex = 100001
        Me.MenuStrip.Text = "MenuStrip1"
        '
        'tsKurztext
        '
        Me.tsKurztext.Name = "tsKurztext"
        Me.tsKurztext.Size = New System.Drawing.Size(230, 23)
        '
        'mnuAddFakturenposition
        '
        Me.mnuAddFakturenposition.BackColor = System.Drawing.Color.PapayaWhip
        Me.mnuAddFakturenposition.Name = "mnuAddFakturenposition"
        Me.mnuAddFakturenposition.Size = New System.Drawing.Size(125, 23)
        Me.mnuAddFakturenposition.Text = "Position hinzufügen"
        '
        'mnuDeleteFakturenposition
        '
        Me.mnuDeleteFakturenposition.Name = "mnuDeleteFakturenposition"
        Me.mnuDeleteFakturenposition.Size = New System.Drawing.Size(106, 23)
        Me.mnuDeleteFakturenposition.Text = "Position löschen"
        '
        'mnuAuftragStornieren
        '
        Me.mnuAuftragStornieren.BackColor = System.Drawing.Color.IndianRed
        Me.mnuAuftragStornieren.ForeColor = System.Drawing.Color.White
        Me.mnuAuftragStornieren.Name = "mnuAuftragStornieren"
        Me.mnuAuftragStornieren.Size = New System.Drawing.Size(115, 23)
        Me.mnuAuftragStornieren.Text = "Auftrag stornieren"
        '
        'mnuFakturaDrucken
        '
        Me.mnuFakturaDrucken.Name = "mnuFakturaDrucken"
        Me.mnuFakturaDrucken.Size = New System.Drawing.Size(104, 23)
        Me.mnuFakturaDrucken.Text = "Faktura drucken"
        '
        'mnuLieferscheinDrucken
        '
        Me.mnuLieferscheinDrucken.Name = "mnuLieferscheinDrucken"
        Me.mnuLieferscheinDrucken.Size = New System.Drawing.Size(128, 23)
        Me.mnuLieferscheinDrucken.Text = "Lieferschein drucken"
        '
        'gridAbData
        '
        Me.gridAbData.AllowUserToAddRows = False
        Me.gridAbData.AllowUserToDeleteRows = False
        Me.gridAbData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridAbData.Location = New System.Drawing.Point(12, 87)
        Me.gridAbData.MultiSelect = False
        Me.gridAbData.Name = "gridAbData"
        Me.gridAbData.ReadOnly = True
        Me.gridAbData.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gridAbData.Size = New System.Drawing.Size(794, 201)
        Me.gridAbData.TabIndex = 100007
        '
        'cntxtFilterAuftraege
        '
        Me.cntxtFilterAuftraege.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsItemAlleAf, Me.tsItemAbgeschlosseneAf, Me.tsItemOffeneAf, Me.tsItemStornos})
        Me.cntxtFilterAuftraege.Name = "cntxtFilterOptionen"
        Me.cntxtFilterAuftraege.Size = New System.Drawing.Size(230, 92)
        '
        'tsItemAlleAf
        '
        Me.tsItemAlleAf.Checked = True
        Me.tsItemAlleAf.CheckState = System.Windows.Forms.CheckState.Checked
        Me.tsItemAlleAf.Name = "tsItemAlleAf"
        Me.tsItemAlleAf.Size = New System.Drawing.Size(229, 22)
        Me.tsItemAlleAf.Text = "Alle Aufträge anzeigen"
        '
        'tsItemAbgeschlosseneAf
        '
        Me.tsItemAbgeschlosseneAf.Name = "tsItemAbgeschlosseneAf"
        Me.tsItemAbgeschlosseneAf.Size = New System.Drawing.Size(229, 22)
        Me.tsItemAbgeschlosseneAf.Text = "Nur abgeschlossene Aufträge"
        '
        'tsItemOffeneAf
        '
        Me.tsItemOffeneAf.Name = "tsItemOffeneAf"
        Me.tsItemOffeneAf.Size = New System.Drawing.Size(229, 22)
        Me.tsItemOffeneAf.Text = "Nur offene Aufträge"
        '
        'tsItemStornos
        '
        Me.tsItemStornos.Name = "tsItemStornos"
        Me.tsItemStornos.Size = New System.Drawing.Size(229, 22)
        Me.tsItemStornos.Text = "Nur stornierte Aufträge"
        '
        'frmAuftragNEUTEST
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(819, 699)
        Me.Controls.Add(Me.lbldbAfStornoAuftrNr)
        Me.Controls.Add(Me.gridAbData)
        Me.Controls.Add(Me.lblLetzteAfAuftrNr)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.grpBewegungen)
        Me.Controls.Add(Me.grpAuftragDaten)
        Me.Controls.Add(Me.MenuStrip)
        Me.Name = "frmAuftragNEUTEST"
        Me.Text = "frmAuftragNEUTEST"
        Me.Controls.SetChildIndex(Me.MenuStrip, 0)
        Me.Controls.SetChildIndex(Me.grpAuftragDaten, 0)
        Me.Controls.SetChildIndex(Me.grpBewegungen, 0)
        Me.Controls.SetChildIndex(Me.Label25, 0)
        Me.Controls.SetChildIndex(Me.lblLetzteAfAuftrNr, 0)
        Me.Controls.SetChildIndex(Me.gridAbData, 0)
        Me.Controls.SetChildIndex(Me.lbldbAfStornoAuftrNr, 0)
        Me.grpBewegungen.ResumeLayout(False)
        Me.grpBewegungen.PerformLayout()
        Me.grpAuftragDaten.ResumeLayout(False)
        Me.grpAuftragDaten.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        CType(Me.gridAbData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cntxtFilterAuftraege.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
