Partial Class frmAuftrag
    Inherits quariRa.hvwStandardForm

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.MenuStrip = New System.Windows.Forms.MenuStrip()
        Me.FakturenpositionHinzufügenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FakturenpositionLöschenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.FakturenpositionÄndernToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.gridAbData = New System.Windows.Forms.DataGridView()
        Me.colFortlNr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAuftrNr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colArtikelCode = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colKurztext = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colMenge = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colArtikelPreis = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPosPreis = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colRabattKz = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colZusatzText = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.grpAuftragDaten = New System.Windows.Forms.GroupBox()
        Me.lblAfLieferschNr = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.lblAfFakturenDatum = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblAfRechNr = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.lblAfBuchungsNr = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.inpAfVersandartText2 = New InputFeld.InputField()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.inpAfVersandartText1 = New InputFeld.InputField()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmbAfVersandartCode = New System.Windows.Forms.ComboBox()
        Me.lblRabattsumme = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmbAfRabatt = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblAfAbSummenpreis = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.inpAfPaketpreis = New InputFeld.InputField()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lblAfLetztAbKeyNr = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblAdAnschrift = New System.Windows.Forms.Label()
        Me.lblBNMwst = New System.Windows.Forms.Label()
        Me.inpBnAusw = New InputFeld.InputField()
        Me.inpBeAusw = New InputFeld.InputField()
        Me.inpObjAusw = New InputFeld.InputField()
        Me.inpHeNr = New InputFeld.InputField()
        Me.inpObjnr = New InputFeld.InputField()
        Me.inpDeKontoNr = New InputFeld.InputField()
        Me.inpDebObjNr = New InputFeld.InputField()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbBuchArt = New System.Windows.Forms.ComboBox()
        Me.inpAfLieferdatum = New InputFeld.InputField()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblAuftragsnummer = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.grpBewegungen = New System.Windows.Forms.GroupBox()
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
        Me.lblLetzteAfAuftrNr = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.MenuStrip.SuspendLayout()
        CType(Me.gridAbData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpAuftragDaten.SuspendLayout()
        Me.grpBewegungen.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'MenuStrip
        '
        Me.MenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FakturenpositionHinzufügenToolStripMenuItem, Me.FakturenpositionLöschenToolStripMenuItem, Me.FakturenpositionÄndernToolStripMenuItem})
        Me.MenuStrip.Location = New System.Drawing.Point(0, 57)
        Me.MenuStrip.Name = "MenuStrip"
        Me.MenuStrip.Size = New System.Drawing.Size(821, 24)
        Me.MenuStrip.TabIndex = 6
        Me.MenuStrip.Text = "MenuStrip1"
        '
        'FakturenpositionHinzufügenToolStripMenuItem
        '
        Me.FakturenpositionHinzufügenToolStripMenuItem.BackColor = System.Drawing.Color.PapayaWhip
        Me.FakturenpositionHinzufügenToolStripMenuItem.Name = "FakturenpositionHinzufügenToolStripMenuItem"
        Me.FakturenpositionHinzufügenToolStripMenuItem.Size = New System.Drawing.Size(171, 20)
        Me.FakturenpositionHinzufügenToolStripMenuItem.Text = "Fakturenposition hinzufügen"
        '
        'FakturenpositionLöschenToolStripMenuItem
        '
        Me.FakturenpositionLöschenToolStripMenuItem.Name = "FakturenpositionLöschenToolStripMenuItem"
        Me.FakturenpositionLöschenToolStripMenuItem.Size = New System.Drawing.Size(152, 20)
        Me.FakturenpositionLöschenToolStripMenuItem.Text = "Fakturenposition löschen"
        '
        'FakturenpositionÄndernToolStripMenuItem
        '
        Me.FakturenpositionÄndernToolStripMenuItem.BackColor = System.Drawing.Color.IndianRed
        Me.FakturenpositionÄndernToolStripMenuItem.Name = "FakturenpositionÄndernToolStripMenuItem"
        Me.FakturenpositionÄndernToolStripMenuItem.Size = New System.Drawing.Size(115, 20)
        Me.FakturenpositionÄndernToolStripMenuItem.Text = "Auftrag stornieren"
        '
        'gridAbData
        '
        Me.gridAbData.AllowUserToAddRows = False
        Me.gridAbData.AllowUserToDeleteRows = False
        Me.gridAbData.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.gridAbData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridAbData.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colFortlNr, Me.colAuftrNr, Me.colArtikelCode, Me.colKurztext, Me.colMenge, Me.colArtikelPreis, Me.colPosPreis, Me.colRabattKz, Me.colZusatzText})
        Me.gridAbData.Location = New System.Drawing.Point(15, 91)
        Me.gridAbData.Name = "gridAbData"
        Me.gridAbData.ReadOnly = True
        Me.gridAbData.Size = New System.Drawing.Size(794, 168)
        Me.gridAbData.TabIndex = 7
        '
        'colFortlNr
        '
        DataGridViewCellStyle1.Format = "N0"
        DataGridViewCellStyle1.NullValue = Nothing
        Me.colFortlNr.DefaultCellStyle = DataGridViewCellStyle1
        Me.colFortlNr.Frozen = True
        Me.colFortlNr.HeaderText = "Nr"
        Me.colFortlNr.Name = "colFortlNr"
        Me.colFortlNr.ReadOnly = True
        Me.colFortlNr.Width = 43
        '
        'colAuftrNr
        '
        DataGridViewCellStyle2.Format = "N0"
        DataGridViewCellStyle2.NullValue = Nothing
        Me.colAuftrNr.DefaultCellStyle = DataGridViewCellStyle2
        Me.colAuftrNr.Frozen = True
        Me.colAuftrNr.HeaderText = "Auftragnr."
        Me.colAuftrNr.Name = "colAuftrNr"
        Me.colAuftrNr.ReadOnly = True
        Me.colAuftrNr.Width = 78
        '
        'colArtikelCode
        '
        Me.colArtikelCode.Frozen = True
        Me.colArtikelCode.HeaderText = "Artikelcode"
        Me.colArtikelCode.Name = "colArtikelCode"
        Me.colArtikelCode.ReadOnly = True
        Me.colArtikelCode.Width = 85
        '
        'colKurztext
        '
        Me.colKurztext.Frozen = True
        Me.colKurztext.HeaderText = "Kurztext"
        Me.colKurztext.Name = "colKurztext"
        Me.colKurztext.ReadOnly = True
        Me.colKurztext.Width = 70
        '
        'colMenge
        '
        DataGridViewCellStyle3.Format = "N0"
        DataGridViewCellStyle3.NullValue = Nothing
        Me.colMenge.DefaultCellStyle = DataGridViewCellStyle3
        Me.colMenge.Frozen = True
        Me.colMenge.HeaderText = "Menge"
        Me.colMenge.Name = "colMenge"
        Me.colMenge.ReadOnly = True
        Me.colMenge.Width = 65
        '
        'colArtikelPreis
        '
        DataGridViewCellStyle4.Format = "C2"
        DataGridViewCellStyle4.NullValue = "0"
        Me.colArtikelPreis.DefaultCellStyle = DataGridViewCellStyle4
        Me.colArtikelPreis.Frozen = True
        Me.colArtikelPreis.HeaderText = "Artikel-Preis"
        Me.colArtikelPreis.Name = "colArtikelPreis"
        Me.colArtikelPreis.ReadOnly = True
        Me.colArtikelPreis.Width = 87
        '
        'colPosPreis
        '
        DataGridViewCellStyle5.Format = "C2"
        DataGridViewCellStyle5.NullValue = "0"
        Me.colPosPreis.DefaultCellStyle = DataGridViewCellStyle5
        Me.colPosPreis.Frozen = True
        Me.colPosPreis.HeaderText = "Positionspreis"
        Me.colPosPreis.Name = "colPosPreis"
        Me.colPosPreis.ReadOnly = True
        Me.colPosPreis.Width = 96
        '
        'colRabattKz
        '
        Me.colRabattKz.Frozen = True
        Me.colRabattKz.HeaderText = "R"
        Me.colRabattKz.MinimumWidth = 2
        Me.colRabattKz.Name = "colRabattKz"
        Me.colRabattKz.ReadOnly = True
        Me.colRabattKz.Width = 40
        '
        'colZusatzText
        '
        Me.colZusatzText.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colZusatzText.Frozen = True
        Me.colZusatzText.HeaderText = "Zusatztext"
        Me.colZusatzText.Name = "colZusatzText"
        Me.colZusatzText.ReadOnly = True
        Me.colZusatzText.Width = 250
        '
        'grpAuftragDaten
        '
        Me.grpAuftragDaten.BackColor = System.Drawing.Color.LightGray
        Me.grpAuftragDaten.Controls.Add(Me.lblAfLieferschNr)
        Me.grpAuftragDaten.Controls.Add(Me.Label19)
        Me.grpAuftragDaten.Controls.Add(Me.lblAfFakturenDatum)
        Me.grpAuftragDaten.Controls.Add(Me.Label17)
        Me.grpAuftragDaten.Controls.Add(Me.lblAfRechNr)
        Me.grpAuftragDaten.Controls.Add(Me.Label15)
        Me.grpAuftragDaten.Controls.Add(Me.lblAfBuchungsNr)
        Me.grpAuftragDaten.Controls.Add(Me.Label14)
        Me.grpAuftragDaten.Controls.Add(Me.inpAfVersandartText2)
        Me.grpAuftragDaten.Controls.Add(Me.Label12)
        Me.grpAuftragDaten.Controls.Add(Me.inpAfVersandartText1)
        Me.grpAuftragDaten.Controls.Add(Me.Label11)
        Me.grpAuftragDaten.Controls.Add(Me.Label7)
        Me.grpAuftragDaten.Controls.Add(Me.cmbAfVersandartCode)
        Me.grpAuftragDaten.Controls.Add(Me.lblRabattsumme)
        Me.grpAuftragDaten.Controls.Add(Me.Label10)
        Me.grpAuftragDaten.Controls.Add(Me.cmbAfRabatt)
        Me.grpAuftragDaten.Controls.Add(Me.Label9)
        Me.grpAuftragDaten.Controls.Add(Me.lblAfAbSummenpreis)
        Me.grpAuftragDaten.Controls.Add(Me.Label8)
        Me.grpAuftragDaten.Controls.Add(Me.inpAfPaketpreis)
        Me.grpAuftragDaten.Controls.Add(Me.Label6)
        Me.grpAuftragDaten.Controls.Add(Me.lblAfLetztAbKeyNr)
        Me.grpAuftragDaten.Controls.Add(Me.Label5)
        Me.grpAuftragDaten.Controls.Add(Me.lblAdAnschrift)
        Me.grpAuftragDaten.Controls.Add(Me.lblBNMwst)
        Me.grpAuftragDaten.Controls.Add(Me.inpBnAusw)
        Me.grpAuftragDaten.Controls.Add(Me.inpBeAusw)
        Me.grpAuftragDaten.Controls.Add(Me.inpObjAusw)
        Me.grpAuftragDaten.Controls.Add(Me.inpHeNr)
        Me.grpAuftragDaten.Controls.Add(Me.inpObjnr)
        Me.grpAuftragDaten.Controls.Add(Me.inpDeKontoNr)
        Me.grpAuftragDaten.Controls.Add(Me.inpDebObjNr)
        Me.grpAuftragDaten.Controls.Add(Me.Label4)
        Me.grpAuftragDaten.Controls.Add(Me.Label3)
        Me.grpAuftragDaten.Controls.Add(Me.cmbBuchArt)
        Me.grpAuftragDaten.Controls.Add(Me.inpAfLieferdatum)
        Me.grpAuftragDaten.Controls.Add(Me.Label2)
        Me.grpAuftragDaten.Controls.Add(Me.lblAuftragsnummer)
        Me.grpAuftragDaten.Controls.Add(Me.Label1)
        Me.grpAuftragDaten.Enabled = False
        Me.grpAuftragDaten.Location = New System.Drawing.Point(15, 265)
        Me.grpAuftragDaten.Name = "grpAuftragDaten"
        Me.grpAuftragDaten.Size = New System.Drawing.Size(403, 331)
        Me.grpAuftragDaten.TabIndex = 8
        Me.grpAuftragDaten.TabStop = False
        Me.grpAuftragDaten.Text = "Auftragsdaten"
        '
        'lblAfLieferschNr
        '
        Me.lblAfLieferschNr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAfLieferschNr.Location = New System.Drawing.Point(320, 54)
        Me.lblAfLieferschNr.Name = "lblAfLieferschNr"
        Me.lblAfLieferschNr.Size = New System.Drawing.Size(74, 13)
        Me.lblAfLieferschNr.TabIndex = 39
        Me.lblAfLieferschNr.Text = "#"
        Me.lblAfLieferschNr.TextAlign = System.Drawing.ContentAlignment.TopRight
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
        'lblAfFakturenDatum
        '
        Me.lblAfFakturenDatum.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAfFakturenDatum.Location = New System.Drawing.Point(320, 38)
        Me.lblAfFakturenDatum.Name = "lblAfFakturenDatum"
        Me.lblAfFakturenDatum.Size = New System.Drawing.Size(74, 13)
        Me.lblAfFakturenDatum.TabIndex = 37
        Me.lblAfFakturenDatum.Text = "#"
        Me.lblAfFakturenDatum.TextAlign = System.Drawing.ContentAlignment.TopRight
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
        'lblAfRechNr
        '
        Me.lblAfRechNr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAfRechNr.Location = New System.Drawing.Point(320, 25)
        Me.lblAfRechNr.Name = "lblAfRechNr"
        Me.lblAfRechNr.Size = New System.Drawing.Size(74, 13)
        Me.lblAfRechNr.TabIndex = 35
        Me.lblAfRechNr.Text = "#"
        Me.lblAfRechNr.TextAlign = System.Drawing.ContentAlignment.TopRight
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
        'lblAfBuchungsNr
        '
        Me.lblAfBuchungsNr.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAfBuchungsNr.Location = New System.Drawing.Point(320, 308)
        Me.lblAfBuchungsNr.Name = "lblAfBuchungsNr"
        Me.lblAfBuchungsNr.Size = New System.Drawing.Size(74, 13)
        Me.lblAfBuchungsNr.TabIndex = 33
        Me.lblAfBuchungsNr.Text = "#"
        Me.lblAfBuchungsNr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(242, 308)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(72, 12)
        Me.Label14.TabIndex = 32
        Me.Label14.Text = "Journalnummer:"
        '
        'inpAfVersandartText2
        '
        Me.inpAfVersandartText2.AnzDezimalzahlen = 0
        Me.inpAfVersandartText2.BearbNummer = 0
        Me.inpAfVersandartText2.Fehlermeldungen = False
        Me.inpAfVersandartText2.FeldType = InputFeld.InputField.EFeldType.EF_normal
        Me.inpAfVersandartText2.KeinMinus = False
        Me.inpAfVersandartText2.KeinTausendPkt = False
        Me.inpAfVersandartText2.Location = New System.Drawing.Point(86, 285)
        Me.inpAfVersandartText2.MaxWert = 80.0R
        Me.inpAfVersandartText2.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAfVersandartText2.Name = "inpAfVersandartText2"
        Me.inpAfVersandartText2.NullerDatumMitBuchungsJahr = 0
        Me.inpAfVersandartText2.oldWert = Nothing
        Me.inpAfVersandartText2.Size = New System.Drawing.Size(308, 20)
        Me.inpAfVersandartText2.TabIndex = 31
        Me.inpAfVersandartText2.WertVorStellen = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(6, 288)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(75, 13)
        Me.Label12.TabIndex = 30
        Me.Label12.Text = "Versandtext 2:"
        '
        'inpAfVersandartText1
        '
        Me.inpAfVersandartText1.AnzDezimalzahlen = 0
        Me.inpAfVersandartText1.BearbNummer = 0
        Me.inpAfVersandartText1.Fehlermeldungen = False
        Me.inpAfVersandartText1.FeldType = InputFeld.InputField.EFeldType.EF_normal
        Me.inpAfVersandartText1.KeinMinus = False
        Me.inpAfVersandartText1.KeinTausendPkt = False
        Me.inpAfVersandartText1.Location = New System.Drawing.Point(86, 265)
        Me.inpAfVersandartText1.MaxWert = 80.0R
        Me.inpAfVersandartText1.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAfVersandartText1.Name = "inpAfVersandartText1"
        Me.inpAfVersandartText1.NullerDatumMitBuchungsJahr = 0
        Me.inpAfVersandartText1.oldWert = Nothing
        Me.inpAfVersandartText1.Size = New System.Drawing.Size(308, 20)
        Me.inpAfVersandartText1.TabIndex = 29
        Me.inpAfVersandartText1.WertVorStellen = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 268)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(75, 13)
        Me.Label11.TabIndex = 28
        Me.Label11.Text = "Versandtext 1:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 241)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(73, 13)
        Me.Label7.TabIndex = 27
        Me.Label7.Text = "Versandcode:"
        '
        'cmbAfVersandartCode
        '
        Me.cmbAfVersandartCode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAfVersandartCode.FormattingEnabled = True
        Me.cmbAfVersandartCode.Items.AddRange(New Object() {"kein Text", "Abholung", "Zustellung unfrei", "Zustellung frei", "per Post", "über Zweigstelle (+Za-Ausweis)"})
        Me.cmbAfVersandartCode.Location = New System.Drawing.Point(86, 238)
        Me.cmbAfVersandartCode.Name = "cmbAfVersandartCode"
        Me.cmbAfVersandartCode.Size = New System.Drawing.Size(111, 21)
        Me.cmbAfVersandartCode.TabIndex = 26
        '
        'lblRabattsumme
        '
        Me.lblRabattsumme.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblRabattsumme.Location = New System.Drawing.Point(297, 216)
        Me.lblRabattsumme.Name = "lblRabattsumme"
        Me.lblRabattsumme.Size = New System.Drawing.Size(97, 13)
        Me.lblRabattsumme.TabIndex = 25
        Me.lblRabattsumme.Text = "#"
        Me.lblRabattsumme.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(203, 216)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(79, 13)
        Me.Label10.TabIndex = 24
        Me.Label10.Text = "Fakturenrabatt:"
        '
        'cmbAfRabatt
        '
        Me.cmbAfRabatt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAfRabatt.FormattingEnabled = True
        Me.cmbAfRabatt.Items.AddRange(New Object() {"0,00%", "2,00%", "3,00%", "4,00%", "5,00%"})
        Me.cmbAfRabatt.Location = New System.Drawing.Point(111, 213)
        Me.cmbAfRabatt.Name = "cmbAfRabatt"
        Me.cmbAfRabatt.Size = New System.Drawing.Size(86, 21)
        Me.cmbAfRabatt.TabIndex = 23
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 216)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 13)
        Me.Label9.TabIndex = 22
        Me.Label9.Text = "Rabatt-%:"
        '
        'lblAfAbSummenpreis
        '
        Me.lblAfAbSummenpreis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAfAbSummenpreis.Location = New System.Drawing.Point(297, 194)
        Me.lblAfAbSummenpreis.Name = "lblAfAbSummenpreis"
        Me.lblAfAbSummenpreis.Size = New System.Drawing.Size(97, 13)
        Me.lblAfAbSummenpreis.TabIndex = 21
        Me.lblAfAbSummenpreis.Text = "#"
        Me.lblAfAbSummenpreis.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(203, 194)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(74, 13)
        Me.Label8.TabIndex = 20
        Me.Label8.Text = "Fakturenpreis:"
        '
        'inpAfPaketpreis
        '
        Me.inpAfPaketpreis.AnzDezimalzahlen = 2
        Me.inpAfPaketpreis.BearbNummer = 0
        Me.inpAfPaketpreis.Fehlermeldungen = False
        Me.inpAfPaketpreis.FeldType = InputFeld.InputField.EFeldType.EF_2n
        Me.inpAfPaketpreis.KeinMinus = False
        Me.inpAfPaketpreis.KeinTausendPkt = False
        Me.inpAfPaketpreis.Location = New System.Drawing.Point(111, 191)
        Me.inpAfPaketpreis.MaxWert = 10.0R
        Me.inpAfPaketpreis.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAfPaketpreis.Name = "inpAfPaketpreis"
        Me.inpAfPaketpreis.NullerDatumMitBuchungsJahr = 0
        Me.inpAfPaketpreis.oldWert = Nothing
        Me.inpAfPaketpreis.Size = New System.Drawing.Size(86, 20)
        Me.inpAfPaketpreis.TabIndex = 19
        Me.inpAfPaketpreis.Text = "0,00"
        Me.inpAfPaketpreis.WertVorStellen = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 194)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(60, 13)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "Paketpreis:"
        '
        'lblAfLetztAbKeyNr
        '
        Me.lblAfLetztAbKeyNr.AutoSize = True
        Me.lblAfLetztAbKeyNr.Location = New System.Drawing.Point(75, 177)
        Me.lblAfLetztAbKeyNr.Name = "lblAfLetztAbKeyNr"
        Me.lblAfLetztAbKeyNr.Size = New System.Drawing.Size(14, 13)
        Me.lblAfLetztAbKeyNr.TabIndex = 17
        Me.lblAfLetztAbKeyNr.Text = "#"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 177)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(63, 13)
        Me.Label5.TabIndex = 16
        Me.Label5.Text = "ltzt.Position:"
        '
        'lblAdAnschrift
        '
        Me.lblAdAnschrift.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdAnschrift.ForeColor = System.Drawing.Color.Green
        Me.lblAdAnschrift.Location = New System.Drawing.Point(146, 135)
        Me.lblAdAnschrift.Name = "lblAdAnschrift"
        Me.lblAdAnschrift.Size = New System.Drawing.Size(248, 55)
        Me.lblAdAnschrift.TabIndex = 15
        Me.lblAdAnschrift.Text = "#" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "#" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "#" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "#"
        '
        'lblBNMwst
        '
        Me.lblBNMwst.AutoSize = True
        Me.lblBNMwst.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBNMwst.Location = New System.Drawing.Point(6, 155)
        Me.lblBNMwst.Name = "lblBNMwst"
        Me.lblBNMwst.Size = New System.Drawing.Size(15, 13)
        Me.lblBNMwst.TabIndex = 14
        Me.lblBNMwst.Text = "#"
        '
        'inpBnAusw
        '
        Me.inpBnAusw.AnzDezimalzahlen = 0
        Me.inpBnAusw.BearbNummer = 0
        Me.inpBnAusw.Fehlermeldungen = False
        Me.inpBnAusw.FeldType = InputFeld.InputField.EFeldType.EF_normal
        Me.inpBnAusw.KeinMinus = False
        Me.inpBnAusw.KeinTausendPkt = False
        Me.inpBnAusw.Location = New System.Drawing.Point(112, 132)
        Me.inpBnAusw.MaxWert = 2.0R
        Me.inpBnAusw.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBnAusw.Name = "inpBnAusw"
        Me.inpBnAusw.NullerDatumMitBuchungsJahr = 0
        Me.inpBnAusw.oldWert = Nothing
        Me.inpBnAusw.Size = New System.Drawing.Size(28, 20)
        Me.inpBnAusw.TabIndex = 13
        Me.inpBnAusw.WertVorStellen = False
        '
        'inpBeAusw
        '
        Me.inpBeAusw.AnzDezimalzahlen = 0
        Me.inpBeAusw.BearbNummer = 0
        Me.inpBeAusw.Fehlermeldungen = False
        Me.inpBeAusw.FeldType = InputFeld.InputField.EFeldType.EF_normal
        Me.inpBeAusw.KeinMinus = False
        Me.inpBeAusw.KeinTausendPkt = False
        Me.inpBeAusw.Location = New System.Drawing.Point(66, 132)
        Me.inpBeAusw.MaxWert = 4.0R
        Me.inpBeAusw.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeAusw.Name = "inpBeAusw"
        Me.inpBeAusw.NullerDatumMitBuchungsJahr = 0
        Me.inpBeAusw.oldWert = Nothing
        Me.inpBeAusw.Size = New System.Drawing.Size(46, 20)
        Me.inpBeAusw.TabIndex = 12
        Me.inpBeAusw.WertVorStellen = False
        '
        'inpObjAusw
        '
        Me.inpObjAusw.AnzDezimalzahlen = 0
        Me.inpObjAusw.BearbNummer = 0
        Me.inpObjAusw.Fehlermeldungen = False
        Me.inpObjAusw.FeldType = InputFeld.InputField.EFeldType.EF_normal
        Me.inpObjAusw.KeinMinus = False
        Me.inpObjAusw.KeinTausendPkt = False
        Me.inpObjAusw.Location = New System.Drawing.Point(9, 132)
        Me.inpObjAusw.MaxWert = 5.0R
        Me.inpObjAusw.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjAusw.Name = "inpObjAusw"
        Me.inpObjAusw.NullerDatumMitBuchungsJahr = 0
        Me.inpObjAusw.oldWert = Nothing
        Me.inpObjAusw.Size = New System.Drawing.Size(57, 20)
        Me.inpObjAusw.TabIndex = 11
        Me.inpObjAusw.WertVorStellen = False
        '
        'inpHeNr
        '
        Me.inpHeNr.AnzDezimalzahlen = 0
        Me.inpHeNr.BearbNummer = 0
        Me.inpHeNr.Fehlermeldungen = False
        Me.inpHeNr.FeldType = InputFeld.InputField.EFeldType.EF_normal
        Me.inpHeNr.KeinMinus = False
        Me.inpHeNr.KeinTausendPkt = False
        Me.inpHeNr.Location = New System.Drawing.Point(70, 132)
        Me.inpHeNr.MaxWert = 4.0R
        Me.inpHeNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHeNr.Name = "inpHeNr"
        Me.inpHeNr.NullerDatumMitBuchungsJahr = 0
        Me.inpHeNr.oldWert = Nothing
        Me.inpHeNr.Size = New System.Drawing.Size(70, 20)
        Me.inpHeNr.TabIndex = 10
        Me.inpHeNr.WertVorStellen = False
        '
        'inpObjnr
        '
        Me.inpObjnr.AnzDezimalzahlen = 0
        Me.inpObjnr.BearbNummer = 0
        Me.inpObjnr.Fehlermeldungen = False
        Me.inpObjnr.FeldType = InputFeld.InputField.EFeldType.EF_2n
        Me.inpObjnr.KeinMinus = True
        Me.inpObjnr.KeinTausendPkt = True
        Me.inpObjnr.Location = New System.Drawing.Point(9, 132)
        Me.inpObjnr.MaxWert = 5.0R
        Me.inpObjnr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjnr.Name = "inpObjnr"
        Me.inpObjnr.NullerDatumMitBuchungsJahr = 0
        Me.inpObjnr.oldWert = Nothing
        Me.inpObjnr.Size = New System.Drawing.Size(62, 20)
        Me.inpObjnr.TabIndex = 9
        Me.inpObjnr.WertVorStellen = False
        '
        'inpDeKontoNr
        '
        Me.inpDeKontoNr.AnzDezimalzahlen = 0
        Me.inpDeKontoNr.BearbNummer = 0
        Me.inpDeKontoNr.Fehlermeldungen = False
        Me.inpDeKontoNr.FeldType = InputFeld.InputField.EFeldType.EF_normal
        Me.inpDeKontoNr.KeinMinus = False
        Me.inpDeKontoNr.KeinTausendPkt = False
        Me.inpDeKontoNr.Location = New System.Drawing.Point(70, 132)
        Me.inpDeKontoNr.MaxWert = 8.0R
        Me.inpDeKontoNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpDeKontoNr.Name = "inpDeKontoNr"
        Me.inpDeKontoNr.NullerDatumMitBuchungsJahr = 0
        Me.inpDeKontoNr.oldWert = Nothing
        Me.inpDeKontoNr.Size = New System.Drawing.Size(70, 20)
        Me.inpDeKontoNr.TabIndex = 8
        Me.inpDeKontoNr.WertVorStellen = False
        '
        'inpDebObjNr
        '
        Me.inpDebObjNr.AnzDezimalzahlen = 0
        Me.inpDebObjNr.BearbNummer = 0
        Me.inpDebObjNr.Fehlermeldungen = False
        Me.inpDebObjNr.FeldType = InputFeld.InputField.EFeldType.EF_2n
        Me.inpDebObjNr.KeinMinus = True
        Me.inpDebObjNr.KeinTausendPkt = True
        Me.inpDebObjNr.Location = New System.Drawing.Point(9, 132)
        Me.inpDebObjNr.MaxWert = 5.0R
        Me.inpDebObjNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpDebObjNr.Name = "inpDebObjNr"
        Me.inpDebObjNr.NullerDatumMitBuchungsJahr = 0
        Me.inpDebObjNr.oldWert = Nothing
        Me.inpDebObjNr.Size = New System.Drawing.Size(62, 20)
        Me.inpDebObjNr.TabIndex = 7
        Me.inpDebObjNr.WertVorStellen = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 116)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(84, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Kundennummer:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 76)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(70, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Buchungsart:"
        '
        'cmbBuchArt
        '
        Me.cmbBuchArt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBuchArt.FormattingEnabled = True
        Me.cmbBuchArt.Items.AddRange(New Object() {"Debitorenbuchung", "Hauseigentümerbuchung", "Bestandnehmerbuchung"})
        Me.cmbBuchArt.Location = New System.Drawing.Point(9, 92)
        Me.cmbBuchArt.Name = "cmbBuchArt"
        Me.cmbBuchArt.Size = New System.Drawing.Size(188, 21)
        Me.cmbBuchArt.TabIndex = 4
        '
        'inpAfLieferdatum
        '
        Me.inpAfLieferdatum.AnzDezimalzahlen = 0
        Me.inpAfLieferdatum.BearbNummer = 0
        Me.inpAfLieferdatum.Fehlermeldungen = False
        Me.inpAfLieferdatum.FeldType = InputFeld.InputField.EFeldType.EF_DatumMitJahr
        Me.inpAfLieferdatum.KeinMinus = False
        Me.inpAfLieferdatum.KeinTausendPkt = False
        Me.inpAfLieferdatum.Location = New System.Drawing.Point(111, 51)
        Me.inpAfLieferdatum.MaxWert = 10.0R
        Me.inpAfLieferdatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAfLieferdatum.Name = "inpAfLieferdatum"
        Me.inpAfLieferdatum.NullerDatumMitBuchungsJahr = 1
        Me.inpAfLieferdatum.oldWert = Nothing
        Me.inpAfLieferdatum.Size = New System.Drawing.Size(86, 20)
        Me.inpAfLieferdatum.TabIndex = 3
        Me.inpAfLieferdatum.WertVorStellen = False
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
        'lblAuftragsnummer
        '
        Me.lblAuftragsnummer.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAuftragsnummer.Location = New System.Drawing.Point(123, 25)
        Me.lblAuftragsnummer.Name = "lblAuftragsnummer"
        Me.lblAuftragsnummer.Size = New System.Drawing.Size(74, 13)
        Me.lblAuftragsnummer.TabIndex = 1
        Me.lblAuftragsnummer.Text = "#"
        Me.lblAuftragsnummer.TextAlign = System.Drawing.ContentAlignment.TopRight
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
        'grpBewegungen
        '
        Me.grpBewegungen.BackColor = System.Drawing.Color.LightGray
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
        Me.grpBewegungen.Location = New System.Drawing.Point(424, 265)
        Me.grpBewegungen.Name = "grpBewegungen"
        Me.grpBewegungen.Size = New System.Drawing.Size(385, 207)
        Me.grpBewegungen.TabIndex = 9
        Me.grpBewegungen.TabStop = False
        Me.grpBewegungen.Text = "Auftragsbewegungen"
        '
        'cmbAbRabattKz
        '
        Me.cmbAbRabattKz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAbRabattKz.FormattingEnabled = True
        Me.cmbAbRabattKz.Items.AddRange(New Object() {"Nein", "Ja"})
        Me.cmbAbRabattKz.Location = New System.Drawing.Point(75, 165)
        Me.cmbAbRabattKz.Name = "cmbAbRabattKz"
        Me.cmbAbRabattKz.Size = New System.Drawing.Size(86, 21)
        Me.cmbAbRabattKz.TabIndex = 27
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(6, 168)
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
        Me.inpAbKurztext.FeldType = InputFeld.InputField.EFeldType.EF_normal
        Me.inpAbKurztext.KeinMinus = False
        Me.inpAbKurztext.KeinTausendPkt = False
        Me.inpAbKurztext.Location = New System.Drawing.Point(75, 139)
        Me.inpAbKurztext.MaxWert = 80.0R
        Me.inpAbKurztext.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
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
        Me.inpAbArtikelPreis.FeldType = InputFeld.InputField.EFeldType.EF_2n
        Me.inpAbArtikelPreis.KeinMinus = False
        Me.inpAbArtikelPreis.KeinTausendPkt = False
        Me.inpAbArtikelPreis.Location = New System.Drawing.Point(75, 113)
        Me.inpAbArtikelPreis.MaxWert = 15.0R
        Me.inpAbArtikelPreis.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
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
        Me.inpAbLieferArtikelMenge.FeldType = InputFeld.InputField.EFeldType.EF_2n
        Me.inpAbLieferArtikelMenge.KeinMinus = True
        Me.inpAbLieferArtikelMenge.KeinTausendPkt = False
        Me.inpAbLieferArtikelMenge.Location = New System.Drawing.Point(75, 92)
        Me.inpAbLieferArtikelMenge.MaxWert = 12.0R
        Me.inpAbLieferArtikelMenge.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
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
        Me.inpAbArtikelNr.FeldType = InputFeld.InputField.EFeldType.EF_normal
        Me.inpAbArtikelNr.KeinMinus = False
        Me.inpAbArtikelNr.KeinTausendPkt = False
        Me.inpAbArtikelNr.Location = New System.Drawing.Point(75, 43)
        Me.inpAbArtikelNr.MaxWert = 15.0R
        Me.inpAbArtikelNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAbArtikelNr.Name = "inpAbArtikelNr"
        Me.inpAbArtikelNr.NullerDatumMitBuchungsJahr = 0
        Me.inpAbArtikelNr.oldWert = Nothing
        Me.inpAbArtikelNr.Size = New System.Drawing.Size(103, 20)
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
        Me.inpAbFortlNr.FeldType = InputFeld.InputField.EFeldType.EF_2n
        Me.inpAbFortlNr.KeinMinus = True
        Me.inpAbFortlNr.KeinTausendPkt = True
        Me.inpAbFortlNr.Location = New System.Drawing.Point(75, 22)
        Me.inpAbFortlNr.MaxWert = 3.0R
        Me.inpAbFortlNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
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
        'lblLetzteAfAuftrNr
        '
        Me.lblLetzteAfAuftrNr.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLetzteAfAuftrNr.Location = New System.Drawing.Point(729, 573)
        Me.lblLetzteAfAuftrNr.Name = "lblLetzteAfAuftrNr"
        Me.lblLetzteAfAuftrNr.Size = New System.Drawing.Size(74, 13)
        Me.lblLetzteAfAuftrNr.TabIndex = 35
        Me.lblLetzteAfAuftrNr.Text = "#"
        Me.lblLetzteAfAuftrNr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.Location = New System.Drawing.Point(620, 573)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(103, 12)
        Me.Label25.TabIndex = 34
        Me.Label25.Text = "letzte Auftragsnummer:"
        '
        'frmAuftrag
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(821, 599)
        Me.Controls.Add(Me.lblLetzteAfAuftrNr)
        Me.Controls.Add(Me.Label25)
        Me.Controls.Add(Me.grpBewegungen)
        Me.Controls.Add(Me.grpAuftragDaten)
        Me.Controls.Add(Me.gridAbData)
        Me.Controls.Add(Me.MenuStrip)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmAuftrag"
        Me.Text = "frmAuftrag"
        Me.Controls.SetChildIndex(Me.MenuStrip, 0)
        Me.Controls.SetChildIndex(Me.gridAbData, 0)
        Me.Controls.SetChildIndex(Me.grpAuftragDaten, 0)
        Me.Controls.SetChildIndex(Me.grpBewegungen, 0)
        Me.Controls.SetChildIndex(Me.Label25, 0)
        Me.Controls.SetChildIndex(Me.lblLetzteAfAuftrNr, 0)
        Me.MenuStrip.ResumeLayout(False)
        Me.MenuStrip.PerformLayout()
        CType(Me.gridAbData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpAuftragDaten.ResumeLayout(False)
        Me.grpAuftragDaten.PerformLayout()
        Me.grpBewegungen.ResumeLayout(False)
        Me.grpBewegungen.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
