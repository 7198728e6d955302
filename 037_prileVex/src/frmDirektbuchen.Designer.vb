Partial Class frmDirektbuchen
    Inherits quariRa.hvwStandardForm

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDirektbuchen))
        Me.grpGegenBuchung = New System.Windows.Forms.GroupBox()
        Me.lblGegFälligTage = New System.Windows.Forms.Label()
        Me.lblSkontoProz = New System.Windows.Forms.Label()
        Me.inpSkontoProz = New InputFeld.InputField()
        Me.lblGegFälligDatBezeich = New System.Windows.Forms.Label()
        Me.inpGegFälligDat = New InputFeld.InputField()
        Me.lblKontoBezeichnung = New System.Windows.Forms.Label()
        Me.lblObjBezeichnung = New System.Windows.Forms.Label()
        Me.lblBuTextHeader = New System.Windows.Forms.Label()
        Me.inpGegText1 = New InputFeld.InputField()
        Me.inpGegText2 = New InputFeld.InputField()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.inpGegBetrag = New InputFeld.InputField()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.inpGegSH = New InputFeld.InputField()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblGegObjNr = New System.Windows.Forms.Label()
        Me.inpGegKontoNr = New InputFeld.InputField()
        Me.inpGegObjNr = New InputFeld.InputField()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmbGegBuchArt = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.inpBelegNr = New InputFeld.InputField()
        Me.inpDatum = New InputFeld.InputField()
        Me.grpEinzelbuchung = New System.Windows.Forms.GroupBox()
        Me.cmdSubVermieterBuchungNein = New System.Windows.Forms.Button()
        Me.cmdSubVermieterBuchungJa = New System.Windows.Forms.Button()
        Me.lblVermieterBuchung = New System.Windows.Forms.Label()
        Me.lblVermieter = New System.Windows.Forms.Label()
        Me.lblVermieterText = New System.Windows.Forms.Label()
        Me.lblRechNr = New System.Windows.Forms.Label()
        Me.lblAusglCode = New System.Windows.Forms.Label()
        Me.cmbZahlungsVorschlagBn = New System.Windows.Forms.ComboBox()
        Me.inpAusglCode = New InputFeld.InputField()
        Me.inpRechNr = New InputFeld.InputField()
        Me.inpBruttoZahlung = New InputFeld.InputField()
        Me.lblVorschr = New System.Windows.Forms.Label()
        Me.inpBnNr = New InputFeld.InputField()
        Me.inpBeNr = New InputFeld.InputField()
        Me.lblUstBetr = New System.Windows.Forms.Label()
        Me.inpUstBetrag = New InputFeld.InputField()
        Me.lblUst = New System.Windows.Forms.Label()
        Me.inpUstProz = New InputFeld.InputField()
        Me.lblEinzelKontoBezeichnung = New System.Windows.Forms.Label()
        Me.lblEinzelObjBezeichnung = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.inpText1 = New InputFeld.InputField()
        Me.inpText2 = New InputFeld.InputField()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.inpBetrag = New InputFeld.InputField()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.inpSH = New InputFeld.InputField()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.inpKontoNr = New InputFeld.InputField()
        Me.inpObjNr = New InputFeld.InputField()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cmbBuchArt = New System.Windows.Forms.ComboBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblNochZuVerbuchenHeader = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.lblNochZuVerbuchen = New System.Windows.Forms.Label()
        Me.lblSummeBuchungen = New System.Windows.Forms.Label()
        Me.lblGegenBuchung = New System.Windows.Forms.Label()
        Me.lblAnzahlBuchungen = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.lblBuchungsjahr = New System.Windows.Forms.Label()
        Me.lblJournalNr = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.grpBankÜberwDaten = New System.Windows.Forms.GroupBox()
        Me.lblBkBlz = New System.Windows.Forms.Label()
        Me.lblBkBankkto = New System.Windows.Forms.Label()
        Me.lblBkBankktoBezeich = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.grpKreditorenÜberwDaten = New System.Windows.Forms.GroupBox()
        Me.lblAdBlz = New System.Windows.Forms.Label()
        Me.lblAdBankkto = New System.Windows.Forms.Label()
        Me.lblAdBankktoBezeich = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.grpSalden = New System.Windows.Forms.GroupBox()
        Me.lblGegKtoSaldo = New System.Windows.Forms.Label()
        Me.lblKtoSaldo = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.grpNettoUst = New System.Windows.Forms.GroupBox()
        Me.lblBetragUstDiff = New System.Windows.Forms.Label()
        Me.lblUstDiffTxt = New System.Windows.Forms.Label()
        Me.lblBetragNetto = New System.Windows.Forms.Label()
        Me.lblBetragUst = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.grdErfassteBuchungen = New System.Windows.Forms.DataGridView()
        Me.colBuArt = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colZähler = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBuDatum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colObjNr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colKontoNr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBrutto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSH = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUstBetrag = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colNettoBetrag = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBuchungsText = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colGegKonto = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLieferVon = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colLieferBis = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colMenge = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEinheit = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBuArtTemp = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lblBereitsErfassteBu = New System.Windows.Forms.Label()
        Me.grpOptionen = New System.Windows.Forms.GroupBox()
        Me.optBetragAuto = New System.Windows.Forms.CheckBox()
        Me.inpMahnstufe = New InputFeld.InputField()
        Me.chck_Mahnstufe = New System.Windows.Forms.CheckBox()
        Me.optObjNrAuto = New System.Windows.Forms.CheckBox()
        Me.optBuchungsTextauto = New System.Windows.Forms.CheckBox()
        Me.cmbKtnSaldenAnzeigen = New System.Windows.Forms.ComboBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.cmbBuUstbu = New System.Windows.Forms.ComboBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.cmbKrReEingÜbAutomJN = New System.Windows.Forms.ComboBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.lblÜberwAutomatik = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.imgBuBearbeitung = New System.Windows.Forms.ImageList(Me.components)
        Me.Button1 = New System.Windows.Forms.Button()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.lblErgebnisseDelRows = New System.Windows.Forms.Label()
        Me.lblErgebnisseAutoGen = New System.Windows.Forms.Label()
        Me.cmbAnzBuchungskreise = New System.Windows.Forms.ComboBox()
        Me.cmbAnzEinzelBUs = New System.Windows.Forms.ComboBox()
        Me.cmbAnzZuLöschenderProKreis = New System.Windows.Forms.ComboBox()
        Me.lblHeader1 = New System.Windows.Forms.Label()
        Me.lblHeader2 = New System.Windows.Forms.Label()
        Me.lblHeader3 = New System.Windows.Forms.Label()
        Me.chkSilentModeAutoGen = New System.Windows.Forms.CheckBox()
        Me.grpBnAusgleichsBu = New System.Windows.Forms.GroupBox()
        Me.inpVermieterBnBnNr = New InputFeld.InputField()
        Me.inpVermieterBnBeNr = New InputFeld.InputField()
        Me.lblVermBnName = New System.Windows.Forms.Label()
        Me.lblVermBnObjBezeichnung = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.inpVermieterBnObjNr = New InputFeld.InputField()
        Me.grpGegenBuchung.SuspendLayout()
        Me.grpEinzelbuchung.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.grpBankÜberwDaten.SuspendLayout()
        Me.grpKreditorenÜberwDaten.SuspendLayout()
        Me.grpSalden.SuspendLayout()
        Me.grpNettoUst.SuspendLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdErfassteBuchungen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpOptionen.SuspendLayout()
        Me.grpBnAusgleichsBu.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'grpGegenBuchung
        '
        Me.grpGegenBuchung.BackColor = System.Drawing.SystemColors.ControlLight
        Me.grpGegenBuchung.Controls.Add(Me.grpBnAusgleichsBu)
        Me.grpGegenBuchung.Controls.Add(Me.lblGegFälligTage)
        Me.grpGegenBuchung.Controls.Add(Me.lblSkontoProz)
        Me.grpGegenBuchung.Controls.Add(Me.inpSkontoProz)
        Me.grpGegenBuchung.Controls.Add(Me.lblGegFälligDatBezeich)
        Me.grpGegenBuchung.Controls.Add(Me.inpGegFälligDat)
        Me.grpGegenBuchung.Controls.Add(Me.lblKontoBezeichnung)
        Me.grpGegenBuchung.Controls.Add(Me.lblObjBezeichnung)
        Me.grpGegenBuchung.Controls.Add(Me.lblBuTextHeader)
        Me.grpGegenBuchung.Controls.Add(Me.inpGegText1)
        Me.grpGegenBuchung.Controls.Add(Me.inpGegText2)
        Me.grpGegenBuchung.Controls.Add(Me.Label7)
        Me.grpGegenBuchung.Controls.Add(Me.inpGegBetrag)
        Me.grpGegenBuchung.Controls.Add(Me.Label6)
        Me.grpGegenBuchung.Controls.Add(Me.inpGegSH)
        Me.grpGegenBuchung.Controls.Add(Me.Label5)
        Me.grpGegenBuchung.Controls.Add(Me.lblGegObjNr)
        Me.grpGegenBuchung.Controls.Add(Me.inpGegKontoNr)
        Me.grpGegenBuchung.Controls.Add(Me.inpGegObjNr)
        Me.grpGegenBuchung.Controls.Add(Me.Label3)
        Me.grpGegenBuchung.Controls.Add(Me.cmbGegBuchArt)
        Me.grpGegenBuchung.Controls.Add(Me.Label2)
        Me.grpGegenBuchung.Controls.Add(Me.Label1)
        Me.grpGegenBuchung.Controls.Add(Me.inpBelegNr)
        Me.grpGegenBuchung.Controls.Add(Me.inpDatum)
        Me.grpGegenBuchung.Location = New System.Drawing.Point(12, 27)
        Me.grpGegenBuchung.Name = "grpGegenBuchung"
        Me.grpGegenBuchung.Size = New System.Drawing.Size(376, 227)
        Me.grpGegenBuchung.TabIndex = 6
        Me.grpGegenBuchung.TabStop = False
        Me.grpGegenBuchung.Text = "Gegenbuchung"
        '
        'lblGegFälligTage
        '
        Me.lblGegFälligTage.AutoSize = True
        Me.lblGegFälligTage.Location = New System.Drawing.Point(181, 132)
        Me.lblGegFälligTage.Name = "lblGegFälligTage"
        Me.lblGegFälligTage.Size = New System.Drawing.Size(44, 13)
        Me.lblGegFälligTage.TabIndex = 24
        Me.lblGegFälligTage.Text = "=  Tage"
        Me.lblGegFälligTage.Visible = False
        '
        'lblSkontoProz
        '
        Me.lblSkontoProz.AutoSize = True
        Me.lblSkontoProz.Location = New System.Drawing.Point(248, 132)
        Me.lblSkontoProz.Name = "lblSkontoProz"
        Me.lblSkontoProz.Size = New System.Drawing.Size(52, 13)
        Me.lblSkontoProz.TabIndex = 23
        Me.lblSkontoProz.Text = "Skonto%:"
        Me.lblSkontoProz.Visible = False
        '
        'inpSkontoProz
        '
        Me.inpSkontoProz.AnzDezimalzahlen = 2
        Me.inpSkontoProz.BearbNummer = 0
        Me.inpSkontoProz.Fehlermeldungen = False
        Me.inpSkontoProz.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpSkontoProz.KeinMinus = False
        Me.inpSkontoProz.KeinTausendPkt = False
        Me.inpSkontoProz.Location = New System.Drawing.Point(306, 129)
        Me.inpSkontoProz.MaxWert = New Decimal(New Integer() {5, 0, 0, 0})
        Me.inpSkontoProz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSkontoProz.Name = "inpSkontoProz"
        Me.inpSkontoProz.NullerDatumMitBuchungsJahr = 0
        Me.inpSkontoProz.oldWert = Nothing
        Me.inpSkontoProz.Size = New System.Drawing.Size(64, 20)
        Me.inpSkontoProz.TabIndex = 8
        Me.inpSkontoProz.Text = "0,00"
        Me.inpSkontoProz.Visible = False
        Me.inpSkontoProz.WertVorStellen = False
        '
        'lblGegFälligDatBezeich
        '
        Me.lblGegFälligDatBezeich.AutoSize = True
        Me.lblGegFälligDatBezeich.Location = New System.Drawing.Point(2, 132)
        Me.lblGegFälligDatBezeich.Name = "lblGegFälligDatBezeich"
        Me.lblGegFälligDatBezeich.Size = New System.Drawing.Size(102, 13)
        Me.lblGegFälligDatBezeich.TabIndex = 21
        Me.lblGegFälligDatBezeich.Text = "Fälligkeit TT.MM.JJ:"
        Me.lblGegFälligDatBezeich.Visible = False
        '
        'inpGegFälligDat
        '
        Me.inpGegFälligDat.AnzDezimalzahlen = 0
        Me.inpGegFälligDat.BearbNummer = 0
        Me.inpGegFälligDat.Fehlermeldungen = False
        Me.inpGegFälligDat.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpGegFälligDat.KeinMinus = False
        Me.inpGegFälligDat.KeinTausendPkt = False
        Me.inpGegFälligDat.Location = New System.Drawing.Point(111, 129)
        Me.inpGegFälligDat.MaxWert = New Decimal(New Integer() {10, 0, 0, 0})
        Me.inpGegFälligDat.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpGegFälligDat.Name = "inpGegFälligDat"
        Me.inpGegFälligDat.NullerDatumMitBuchungsJahr = 0
        Me.inpGegFälligDat.oldWert = Nothing
        Me.inpGegFälligDat.Size = New System.Drawing.Size(66, 20)
        Me.inpGegFälligDat.TabIndex = 7
        Me.inpGegFälligDat.Visible = False
        Me.inpGegFälligDat.WertVorStellen = False
        '
        'lblKontoBezeichnung
        '
        Me.lblKontoBezeichnung.AutoSize = True
        Me.lblKontoBezeichnung.ForeColor = System.Drawing.Color.Blue
        Me.lblKontoBezeichnung.Location = New System.Drawing.Point(181, 88)
        Me.lblKontoBezeichnung.Name = "lblKontoBezeichnung"
        Me.lblKontoBezeichnung.Size = New System.Drawing.Size(14, 13)
        Me.lblKontoBezeichnung.TabIndex = 19
        Me.lblKontoBezeichnung.Text = "#"
        '
        'lblObjBezeichnung
        '
        Me.lblObjBezeichnung.AutoSize = True
        Me.lblObjBezeichnung.ForeColor = System.Drawing.Color.Blue
        Me.lblObjBezeichnung.Location = New System.Drawing.Point(181, 66)
        Me.lblObjBezeichnung.Name = "lblObjBezeichnung"
        Me.lblObjBezeichnung.Size = New System.Drawing.Size(14, 13)
        Me.lblObjBezeichnung.TabIndex = 18
        Me.lblObjBezeichnung.Text = "#"
        '
        'lblBuTextHeader
        '
        Me.lblBuTextHeader.AutoSize = True
        Me.lblBuTextHeader.Location = New System.Drawing.Point(29, 154)
        Me.lblBuTextHeader.Name = "lblBuTextHeader"
        Me.lblBuTextHeader.Size = New System.Drawing.Size(75, 13)
        Me.lblBuTextHeader.TabIndex = 17
        Me.lblBuTextHeader.Text = "Buchungstext:"
        '
        'inpGegText1
        '
        Me.inpGegText1.AnzDezimalzahlen = 0
        Me.inpGegText1.BearbNummer = 0
        Me.inpGegText1.Fehlermeldungen = False
        Me.inpGegText1.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpGegText1.KeinMinus = False
        Me.inpGegText1.KeinTausendPkt = False
        Me.inpGegText1.Location = New System.Drawing.Point(110, 151)
        Me.inpGegText1.MaxWert = New Decimal(New Integer() {80, 0, 0, 0})
        Me.inpGegText1.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpGegText1.Name = "inpGegText1"
        Me.inpGegText1.NullerDatumMitBuchungsJahr = 0
        Me.inpGegText1.oldWert = Nothing
        Me.inpGegText1.Size = New System.Drawing.Size(260, 20)
        Me.inpGegText1.TabIndex = 9
        Me.inpGegText1.WertVorStellen = False
        '
        'inpGegText2
        '
        Me.inpGegText2.AnzDezimalzahlen = 0
        Me.inpGegText2.BearbNummer = 0
        Me.inpGegText2.Fehlermeldungen = False
        Me.inpGegText2.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpGegText2.KeinMinus = False
        Me.inpGegText2.KeinTausendPkt = False
        Me.inpGegText2.Location = New System.Drawing.Point(111, 173)
        Me.inpGegText2.MaxWert = New Decimal(New Integer() {80, 0, 0, 0})
        Me.inpGegText2.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpGegText2.Name = "inpGegText2"
        Me.inpGegText2.NullerDatumMitBuchungsJahr = 0
        Me.inpGegText2.oldWert = Nothing
        Me.inpGegText2.Size = New System.Drawing.Size(259, 20)
        Me.inpGegText2.TabIndex = 10
        Me.inpGegText2.WertVorStellen = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(229, 110)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(41, 13)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Betrag:"
        '
        'inpGegBetrag
        '
        Me.inpGegBetrag.AnzDezimalzahlen = 2
        Me.inpGegBetrag.BearbNummer = 0
        Me.inpGegBetrag.Fehlermeldungen = False
        Me.inpGegBetrag.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpGegBetrag.KeinMinus = False
        Me.inpGegBetrag.KeinTausendPkt = False
        Me.inpGegBetrag.Location = New System.Drawing.Point(276, 107)
        Me.inpGegBetrag.MaxWert = New Decimal(New Integer() {17, 0, 0, 0})
        Me.inpGegBetrag.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpGegBetrag.Name = "inpGegBetrag"
        Me.inpGegBetrag.NullerDatumMitBuchungsJahr = 0
        Me.inpGegBetrag.oldWert = Nothing
        Me.inpGegBetrag.Size = New System.Drawing.Size(94, 20)
        Me.inpGegBetrag.TabIndex = 6
        Me.inpGegBetrag.Text = "0,00"
        Me.inpGegBetrag.WertVorStellen = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(11, 110)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(93, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "GegenKonto-S/H:"
        '
        'inpGegSH
        '
        Me.inpGegSH.AnzDezimalzahlen = 0
        Me.inpGegSH.BearbNummer = 0
        Me.inpGegSH.Fehlermeldungen = False
        Me.inpGegSH.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpGegSH.KeinMinus = False
        Me.inpGegSH.KeinTausendPkt = False
        Me.inpGegSH.Location = New System.Drawing.Point(111, 107)
        Me.inpGegSH.MaxWert = New Decimal(New Integer() {1, 0, 0, 0})
        Me.inpGegSH.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpGegSH.Name = "inpGegSH"
        Me.inpGegSH.NullerDatumMitBuchungsJahr = 0
        Me.inpGegSH.oldWert = Nothing
        Me.inpGegSH.Size = New System.Drawing.Size(32, 20)
        Me.inpGegSH.TabIndex = 5
        Me.inpGegSH.WertVorStellen = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(20, 88)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(84, 13)
        Me.Label5.TabIndex = 9
        Me.Label5.Text = "GegenKonto-Nr:"
        '
        'lblGegObjNr
        '
        Me.lblGegObjNr.AutoSize = True
        Me.lblGegObjNr.Location = New System.Drawing.Point(17, 66)
        Me.lblGegObjNr.Name = "lblGegObjNr"
        Me.lblGegObjNr.Size = New System.Drawing.Size(87, 13)
        Me.lblGegObjNr.TabIndex = 8
        Me.lblGegObjNr.Text = "GegenObjekt-Nr:"
        '
        'inpGegKontoNr
        '
        Me.inpGegKontoNr.AnzDezimalzahlen = 0
        Me.inpGegKontoNr.BearbNummer = 0
        Me.inpGegKontoNr.Fehlermeldungen = False
        Me.inpGegKontoNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpGegKontoNr.KeinMinus = False
        Me.inpGegKontoNr.KeinTausendPkt = False
        Me.inpGegKontoNr.Location = New System.Drawing.Point(110, 85)
        Me.inpGegKontoNr.MaxWert = New Decimal(New Integer() {6, 0, 0, 0})
        Me.inpGegKontoNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpGegKontoNr.Name = "inpGegKontoNr"
        Me.inpGegKontoNr.NullerDatumMitBuchungsJahr = 0
        Me.inpGegKontoNr.oldWert = Nothing
        Me.inpGegKontoNr.Size = New System.Drawing.Size(66, 20)
        Me.inpGegKontoNr.TabIndex = 4
        Me.inpGegKontoNr.Text = "0"
        Me.inpGegKontoNr.WertVorStellen = False
        '
        'inpGegObjNr
        '
        Me.inpGegObjNr.AnzDezimalzahlen = 0
        Me.inpGegObjNr.BearbNummer = 0
        Me.inpGegObjNr.Fehlermeldungen = False
        Me.inpGegObjNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpGegObjNr.KeinMinus = True
        Me.inpGegObjNr.KeinTausendPkt = True
        Me.inpGegObjNr.Location = New System.Drawing.Point(110, 63)
        Me.inpGegObjNr.MaxWert = New Decimal(New Integer() {5, 0, 0, 0})
        Me.inpGegObjNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpGegObjNr.Name = "inpGegObjNr"
        Me.inpGegObjNr.NullerDatumMitBuchungsJahr = 0
        Me.inpGegObjNr.oldWert = Nothing
        Me.inpGegObjNr.Size = New System.Drawing.Size(66, 20)
        Me.inpGegObjNr.TabIndex = 3
        Me.inpGegObjNr.Text = "0"
        Me.inpGegObjNr.WertVorStellen = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 43)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(101, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Gegenbuchungsart:"
        '
        'cmbGegBuchArt
        '
        Me.cmbGegBuchArt.FormattingEnabled = True
        Me.cmbGegBuchArt.Items.AddRange(New Object() {"Sachbuchung", "Kreditorenbuchung", "Debitorenbuchung", "Hauseigentümerbuchung", "Sachbuchung Untervermieter"})
        Me.cmbGegBuchArt.Location = New System.Drawing.Point(110, 40)
        Me.cmbGegBuchArt.Name = "cmbGegBuchArt"
        Me.cmbGegBuchArt.Size = New System.Drawing.Size(260, 21)
        Me.cmbGegBuchArt.TabIndex = 2
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(263, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(37, 13)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Beleg:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 22)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(98, 13)
        Me.Label1.TabIndex = 2
        Me.Label1.Text = "Datum (TT.MM.JJ):"
        '
        'inpBelegNr
        '
        Me.inpBelegNr.AnzDezimalzahlen = 0
        Me.inpBelegNr.BearbNummer = 0
        Me.inpBelegNr.Fehlermeldungen = False
        Me.inpBelegNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBelegNr.KeinMinus = True
        Me.inpBelegNr.KeinTausendPkt = True
        Me.inpBelegNr.Location = New System.Drawing.Point(306, 18)
        Me.inpBelegNr.MaxWert = New Decimal(New Integer() {5, 0, 0, 0})
        Me.inpBelegNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBelegNr.Name = "inpBelegNr"
        Me.inpBelegNr.NullerDatumMitBuchungsJahr = 0
        Me.inpBelegNr.oldWert = Nothing
        Me.inpBelegNr.Size = New System.Drawing.Size(64, 20)
        Me.inpBelegNr.TabIndex = 1
        Me.inpBelegNr.Text = "0"
        Me.inpBelegNr.WertVorStellen = False
        '
        'inpDatum
        '
        Me.inpDatum.AnzDezimalzahlen = 0
        Me.inpDatum.BearbNummer = 0
        Me.inpDatum.Fehlermeldungen = False
        Me.inpDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpDatum.KeinMinus = False
        Me.inpDatum.KeinTausendPkt = False
        Me.inpDatum.Location = New System.Drawing.Point(110, 18)
        Me.inpDatum.MaxWert = New Decimal(New Integer() {10, 0, 0, 0})
        Me.inpDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpDatum.Name = "inpDatum"
        Me.inpDatum.NullerDatumMitBuchungsJahr = 2
        Me.inpDatum.oldWert = Nothing
        Me.inpDatum.Size = New System.Drawing.Size(67, 20)
        Me.inpDatum.TabIndex = 0
        Me.inpDatum.WertVorStellen = False
        '
        'grpEinzelbuchung
        '
        Me.grpEinzelbuchung.BackColor = System.Drawing.SystemColors.ControlLight
        Me.grpEinzelbuchung.Controls.Add(Me.cmdSubVermieterBuchungNein)
        Me.grpEinzelbuchung.Controls.Add(Me.cmdSubVermieterBuchungJa)
        Me.grpEinzelbuchung.Controls.Add(Me.lblVermieterBuchung)
        Me.grpEinzelbuchung.Controls.Add(Me.lblVermieter)
        Me.grpEinzelbuchung.Controls.Add(Me.lblVermieterText)
        Me.grpEinzelbuchung.Controls.Add(Me.lblRechNr)
        Me.grpEinzelbuchung.Controls.Add(Me.lblAusglCode)
        Me.grpEinzelbuchung.Controls.Add(Me.cmbZahlungsVorschlagBn)
        Me.grpEinzelbuchung.Controls.Add(Me.inpAusglCode)
        Me.grpEinzelbuchung.Controls.Add(Me.inpRechNr)
        Me.grpEinzelbuchung.Controls.Add(Me.inpBruttoZahlung)
        Me.grpEinzelbuchung.Controls.Add(Me.lblVorschr)
        Me.grpEinzelbuchung.Controls.Add(Me.inpBnNr)
        Me.grpEinzelbuchung.Controls.Add(Me.inpBeNr)
        Me.grpEinzelbuchung.Controls.Add(Me.lblUstBetr)
        Me.grpEinzelbuchung.Controls.Add(Me.inpUstBetrag)
        Me.grpEinzelbuchung.Controls.Add(Me.lblUst)
        Me.grpEinzelbuchung.Controls.Add(Me.inpUstProz)
        Me.grpEinzelbuchung.Controls.Add(Me.lblEinzelKontoBezeichnung)
        Me.grpEinzelbuchung.Controls.Add(Me.lblEinzelObjBezeichnung)
        Me.grpEinzelbuchung.Controls.Add(Me.Label11)
        Me.grpEinzelbuchung.Controls.Add(Me.inpText1)
        Me.grpEinzelbuchung.Controls.Add(Me.inpText2)
        Me.grpEinzelbuchung.Controls.Add(Me.Label12)
        Me.grpEinzelbuchung.Controls.Add(Me.inpBetrag)
        Me.grpEinzelbuchung.Controls.Add(Me.Label13)
        Me.grpEinzelbuchung.Controls.Add(Me.inpSH)
        Me.grpEinzelbuchung.Controls.Add(Me.Label14)
        Me.grpEinzelbuchung.Controls.Add(Me.Label15)
        Me.grpEinzelbuchung.Controls.Add(Me.inpKontoNr)
        Me.grpEinzelbuchung.Controls.Add(Me.inpObjNr)
        Me.grpEinzelbuchung.Controls.Add(Me.Label16)
        Me.grpEinzelbuchung.Controls.Add(Me.cmbBuchArt)
        Me.grpEinzelbuchung.Location = New System.Drawing.Point(393, 27)
        Me.grpEinzelbuchung.Name = "grpEinzelbuchung"
        Me.grpEinzelbuchung.Size = New System.Drawing.Size(376, 227)
        Me.grpEinzelbuchung.TabIndex = 7
        Me.grpEinzelbuchung.TabStop = False
        Me.grpEinzelbuchung.Text = "Einzelbuchung"
        '
        'cmdSubVermieterBuchungNein
        '
        Me.cmdSubVermieterBuchungNein.Location = New System.Drawing.Point(322, 194)
        Me.cmdSubVermieterBuchungNein.Name = "cmdSubVermieterBuchungNein"
        Me.cmdSubVermieterBuchungNein.Size = New System.Drawing.Size(48, 19)
        Me.cmdSubVermieterBuchungNein.TabIndex = 37
        Me.cmdSubVermieterBuchungNein.Text = "Nein"
        Me.cmdSubVermieterBuchungNein.UseVisualStyleBackColor = True
        '
        'cmdSubVermieterBuchungJa
        '
        Me.cmdSubVermieterBuchungJa.Location = New System.Drawing.Point(268, 194)
        Me.cmdSubVermieterBuchungJa.Name = "cmdSubVermieterBuchungJa"
        Me.cmdSubVermieterBuchungJa.Size = New System.Drawing.Size(48, 19)
        Me.cmdSubVermieterBuchungJa.TabIndex = 36
        Me.cmdSubVermieterBuchungJa.Text = "Ja"
        Me.cmdSubVermieterBuchungJa.UseVisualStyleBackColor = True
        '
        'lblVermieterBuchung
        '
        Me.lblVermieterBuchung.AutoSize = True
        Me.lblVermieterBuchung.Location = New System.Drawing.Point(110, 197)
        Me.lblVermieterBuchung.Name = "lblVermieterBuchung"
        Me.lblVermieterBuchung.Size = New System.Drawing.Size(142, 13)
        Me.lblVermieterBuchung.TabIndex = 35
        Me.lblVermieterBuchung.Text = "Auf Vermieterkonto buchen?"
        '
        'lblVermieter
        '
        Me.lblVermieter.AutoSize = True
        Me.lblVermieter.Location = New System.Drawing.Point(110, 180)
        Me.lblVermieter.Name = "lblVermieter"
        Me.lblVermieter.Size = New System.Drawing.Size(14, 13)
        Me.lblVermieter.TabIndex = 34
        Me.lblVermieter.Text = "#"
        '
        'lblVermieterText
        '
        Me.lblVermieterText.AutoSize = True
        Me.lblVermieterText.Location = New System.Drawing.Point(50, 180)
        Me.lblVermieterText.Name = "lblVermieterText"
        Me.lblVermieterText.Size = New System.Drawing.Size(54, 13)
        Me.lblVermieterText.TabIndex = 33
        Me.lblVermieterText.Text = "Vermieter:"
        '
        'lblRechNr
        '
        Me.lblRechNr.AutoSize = True
        Me.lblRechNr.Location = New System.Drawing.Point(35, 111)
        Me.lblRechNr.Name = "lblRechNr"
        Me.lblRechNr.Size = New System.Drawing.Size(69, 13)
        Me.lblRechNr.TabIndex = 32
        Me.lblRechNr.Text = "Fakturen-Nr.:"
        Me.lblRechNr.Visible = False
        '
        'lblAusglCode
        '
        Me.lblAusglCode.AutoSize = True
        Me.lblAusglCode.Location = New System.Drawing.Point(210, 110)
        Me.lblAusglCode.Name = "lblAusglCode"
        Me.lblAusglCode.Size = New System.Drawing.Size(64, 13)
        Me.lblAusglCode.TabIndex = 31
        Me.lblAusglCode.Text = "Ausgl-Code:"
        Me.lblAusglCode.Visible = False
        '
        'cmbZahlungsVorschlagBn
        '
        Me.cmbZahlungsVorschlagBn.FormattingEnabled = True
        Me.cmbZahlungsVorschlagBn.Location = New System.Drawing.Point(110, 108)
        Me.cmbZahlungsVorschlagBn.Name = "cmbZahlungsVorschlagBn"
        Me.cmbZahlungsVorschlagBn.Size = New System.Drawing.Size(260, 21)
        Me.cmbZahlungsVorschlagBn.TabIndex = 19
        Me.cmbZahlungsVorschlagBn.TabStop = False
        Me.cmbZahlungsVorschlagBn.Visible = False
        '
        'inpAusglCode
        '
        Me.inpAusglCode.AnzDezimalzahlen = 0
        Me.inpAusglCode.BearbNummer = 0
        Me.inpAusglCode.Fehlermeldungen = False
        Me.inpAusglCode.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpAusglCode.KeinMinus = False
        Me.inpAusglCode.KeinTausendPkt = False
        Me.inpAusglCode.Location = New System.Drawing.Point(276, 107)
        Me.inpAusglCode.MaxWert = New Decimal(New Integer() {15, 0, 0, 0})
        Me.inpAusglCode.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAusglCode.Name = "inpAusglCode"
        Me.inpAusglCode.NullerDatumMitBuchungsJahr = 0
        Me.inpAusglCode.oldWert = Nothing
        Me.inpAusglCode.Size = New System.Drawing.Size(94, 20)
        Me.inpAusglCode.TabIndex = 21
        Me.inpAusglCode.Text = "0,00"
        Me.inpAusglCode.Visible = False
        Me.inpAusglCode.WertVorStellen = False
        '
        'inpRechNr
        '
        Me.inpRechNr.AnzDezimalzahlen = 0
        Me.inpRechNr.BearbNummer = 0
        Me.inpRechNr.Fehlermeldungen = False
        Me.inpRechNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpRechNr.KeinMinus = False
        Me.inpRechNr.KeinTausendPkt = False
        Me.inpRechNr.Location = New System.Drawing.Point(111, 107)
        Me.inpRechNr.MaxWert = New Decimal(New Integer() {15, 0, 0, 0})
        Me.inpRechNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpRechNr.Name = "inpRechNr"
        Me.inpRechNr.NullerDatumMitBuchungsJahr = 0
        Me.inpRechNr.oldWert = Nothing
        Me.inpRechNr.Size = New System.Drawing.Size(66, 20)
        Me.inpRechNr.TabIndex = 20
        Me.inpRechNr.Text = "0"
        Me.inpRechNr.Visible = False
        Me.inpRechNr.WertVorStellen = False
        '
        'inpBruttoZahlung
        '
        Me.inpBruttoZahlung.AnzDezimalzahlen = 2
        Me.inpBruttoZahlung.BearbNummer = 0
        Me.inpBruttoZahlung.Fehlermeldungen = False
        Me.inpBruttoZahlung.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBruttoZahlung.KeinMinus = False
        Me.inpBruttoZahlung.KeinTausendPkt = False
        Me.inpBruttoZahlung.Location = New System.Drawing.Point(276, 86)
        Me.inpBruttoZahlung.MaxWert = New Decimal(New Integer() {17, 0, 0, 0})
        Me.inpBruttoZahlung.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBruttoZahlung.Name = "inpBruttoZahlung"
        Me.inpBruttoZahlung.NullerDatumMitBuchungsJahr = 0
        Me.inpBruttoZahlung.oldWert = Nothing
        Me.inpBruttoZahlung.Size = New System.Drawing.Size(94, 20)
        Me.inpBruttoZahlung.TabIndex = 17
        Me.inpBruttoZahlung.Text = "0,00"
        Me.inpBruttoZahlung.Visible = False
        Me.inpBruttoZahlung.WertVorStellen = False
        '
        'lblVorschr
        '
        Me.lblVorschr.AutoSize = True
        Me.lblVorschr.Location = New System.Drawing.Point(26, 110)
        Me.lblVorschr.Name = "lblVorschr"
        Me.lblVorschr.Size = New System.Drawing.Size(78, 13)
        Me.lblVorschr.TabIndex = 27
        Me.lblVorschr.Text = "Vorschreibung:"
        Me.lblVorschr.Visible = False
        '
        'inpBnNr
        '
        Me.inpBnNr.AnzDezimalzahlen = 0
        Me.inpBnNr.BearbNummer = 0
        Me.inpBnNr.Fehlermeldungen = False
        Me.inpBnNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBnNr.KeinMinus = True
        Me.inpBnNr.KeinTausendPkt = True
        Me.inpBnNr.Location = New System.Drawing.Point(149, 64)
        Me.inpBnNr.MaxWert = New Decimal(New Integer() {2, 0, 0, 0})
        Me.inpBnNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBnNr.Name = "inpBnNr"
        Me.inpBnNr.NullerDatumMitBuchungsJahr = 0
        Me.inpBnNr.oldWert = Nothing
        Me.inpBnNr.Size = New System.Drawing.Size(28, 20)
        Me.inpBnNr.TabIndex = 15
        Me.inpBnNr.Text = "0"
        Me.inpBnNr.Visible = False
        Me.inpBnNr.WertVorStellen = False
        '
        'inpBeNr
        '
        Me.inpBeNr.AnzDezimalzahlen = 0
        Me.inpBeNr.BearbNummer = 0
        Me.inpBeNr.Fehlermeldungen = False
        Me.inpBeNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBeNr.KeinMinus = True
        Me.inpBeNr.KeinTausendPkt = True
        Me.inpBeNr.Location = New System.Drawing.Point(111, 64)
        Me.inpBeNr.MaxWert = New Decimal(New Integer() {4, 0, 0, 0})
        Me.inpBeNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeNr.Name = "inpBeNr"
        Me.inpBeNr.NullerDatumMitBuchungsJahr = 0
        Me.inpBeNr.oldWert = Nothing
        Me.inpBeNr.Size = New System.Drawing.Size(32, 20)
        Me.inpBeNr.TabIndex = 14
        Me.inpBeNr.Text = "0"
        Me.inpBeNr.Visible = False
        Me.inpBeNr.WertVorStellen = False
        '
        'lblUstBetr
        '
        Me.lblUstBetr.AutoSize = True
        Me.lblUstBetr.Location = New System.Drawing.Point(210, 111)
        Me.lblUstBetr.Name = "lblUstBetr"
        Me.lblUstBetr.Size = New System.Drawing.Size(VstKZUVA, 13)
        Me.lblUstBetr.TabIndex = 23
        Me.lblUstBetr.Text = "Ust-Betrag:"
        '
        'inpUstBetrag
        '
        Me.inpUstBetrag.AnzDezimalzahlen = 2
        Me.inpUstBetrag.BearbNummer = 0
        Me.inpUstBetrag.Fehlermeldungen = False
        Me.inpUstBetrag.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpUstBetrag.KeinMinus = False
        Me.inpUstBetrag.KeinTausendPkt = False
        Me.inpUstBetrag.Location = New System.Drawing.Point(276, 108)
        Me.inpUstBetrag.MaxWert = New Decimal(New Integer() {17, 0, 0, 0})
        Me.inpUstBetrag.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUstBetrag.Name = "inpUstBetrag"
        Me.inpUstBetrag.NullerDatumMitBuchungsJahr = 0
        Me.inpUstBetrag.oldWert = Nothing
        Me.inpUstBetrag.Size = New System.Drawing.Size(94, 20)
        Me.inpUstBetrag.TabIndex = 23
        Me.inpUstBetrag.Text = "0,00"
        Me.inpUstBetrag.WertVorStellen = False
        '
        'lblUst
        '
        Me.lblUst.AutoSize = True
        Me.lblUst.Location = New System.Drawing.Point(67, 111)
        Me.lblUst.Name = "lblUst"
        Me.lblUst.Size = New System.Drawing.Size(37, 13)
        Me.lblUst.TabIndex = 21
        Me.lblUst.Text = "Ust-%:"
        '
        'inpUstProz
        '
        Me.inpUstProz.AnzDezimalzahlen = 0
        Me.inpUstProz.BearbNummer = 0
        Me.inpUstProz.Fehlermeldungen = False
        Me.inpUstProz.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpUstProz.KeinMinus = True
        Me.inpUstProz.KeinTausendPkt = True
        Me.inpUstProz.Location = New System.Drawing.Point(111, 108)
        Me.inpUstProz.MaxWert = New Decimal(New Integer() {2, 0, 0, 0})
        Me.inpUstProz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUstProz.Name = "inpUstProz"
        Me.inpUstProz.NullerDatumMitBuchungsJahr = 0
        Me.inpUstProz.oldWert = Nothing
        Me.inpUstProz.Size = New System.Drawing.Size(32, 20)
        Me.inpUstProz.TabIndex = 22
        Me.inpUstProz.Text = "0"
        Me.inpUstProz.WertVorStellen = False
        '
        'lblEinzelKontoBezeichnung
        '
        Me.lblEinzelKontoBezeichnung.AutoSize = True
        Me.lblEinzelKontoBezeichnung.ForeColor = System.Drawing.Color.Blue
        Me.lblEinzelKontoBezeichnung.Location = New System.Drawing.Point(181, 67)
        Me.lblEinzelKontoBezeichnung.Name = "lblEinzelKontoBezeichnung"
        Me.lblEinzelKontoBezeichnung.Size = New System.Drawing.Size(14, 13)
        Me.lblEinzelKontoBezeichnung.TabIndex = 19
        Me.lblEinzelKontoBezeichnung.Text = "#"
        '
        'lblEinzelObjBezeichnung
        '
        Me.lblEinzelObjBezeichnung.AutoSize = True
        Me.lblEinzelObjBezeichnung.ForeColor = System.Drawing.Color.Blue
        Me.lblEinzelObjBezeichnung.Location = New System.Drawing.Point(181, 45)
        Me.lblEinzelObjBezeichnung.Name = "lblEinzelObjBezeichnung"
        Me.lblEinzelObjBezeichnung.Size = New System.Drawing.Size(14, 13)
        Me.lblEinzelObjBezeichnung.TabIndex = 18
        Me.lblEinzelObjBezeichnung.Text = "#"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(29, 133)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(75, 13)
        Me.Label11.TabIndex = 17
        Me.Label11.Text = "Buchungstext:"
        '
        'inpText1
        '
        Me.inpText1.AnzDezimalzahlen = 0
        Me.inpText1.BearbNummer = 0
        Me.inpText1.Fehlermeldungen = False
        Me.inpText1.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpText1.KeinMinus = False
        Me.inpText1.KeinTausendPkt = False
        Me.inpText1.Location = New System.Drawing.Point(110, 130)
        Me.inpText1.MaxWert = New Decimal(New Integer() {80, 0, 0, 0})
        Me.inpText1.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpText1.Name = "inpText1"
        Me.inpText1.NullerDatumMitBuchungsJahr = 0
        Me.inpText1.oldWert = Nothing
        Me.inpText1.Size = New System.Drawing.Size(260, 20)
        Me.inpText1.TabIndex = 24
        Me.inpText1.WertVorStellen = False
        '
        'inpText2
        '
        Me.inpText2.AnzDezimalzahlen = 0
        Me.inpText2.BearbNummer = 0
        Me.inpText2.Fehlermeldungen = False
        Me.inpText2.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpText2.KeinMinus = False
        Me.inpText2.KeinTausendPkt = False
        Me.inpText2.Location = New System.Drawing.Point(111, 152)
        Me.inpText2.MaxWert = New Decimal(New Integer() {80, 0, 0, 0})
        Me.inpText2.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpText2.Name = "inpText2"
        Me.inpText2.NullerDatumMitBuchungsJahr = 0
        Me.inpText2.oldWert = Nothing
        Me.inpText2.Size = New System.Drawing.Size(259, 20)
        Me.inpText2.TabIndex = 25
        Me.inpText2.WertVorStellen = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(229, 89)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(41, 13)
        Me.Label12.TabIndex = 13
        Me.Label12.Text = "Betrag:"
        '
        'inpBetrag
        '
        Me.inpBetrag.AnzDezimalzahlen = 2
        Me.inpBetrag.BearbNummer = 0
        Me.inpBetrag.Fehlermeldungen = False
        Me.inpBetrag.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBetrag.KeinMinus = False
        Me.inpBetrag.KeinTausendPkt = False
        Me.inpBetrag.Location = New System.Drawing.Point(276, 86)
        Me.inpBetrag.MaxWert = New Decimal(New Integer() {17, 0, 0, 0})
        Me.inpBetrag.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBetrag.Name = "inpBetrag"
        Me.inpBetrag.NullerDatumMitBuchungsJahr = 0
        Me.inpBetrag.oldWert = Nothing
        Me.inpBetrag.Size = New System.Drawing.Size(94, 20)
        Me.inpBetrag.TabIndex = 18
        Me.inpBetrag.Text = "0,00"
        Me.inpBetrag.WertVorStellen = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(28, 89)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(76, 13)
        Me.Label13.TabIndex = 11
        Me.Label13.Text = "Buchung-S/H:"
        '
        'inpSH
        '
        Me.inpSH.AnzDezimalzahlen = 0
        Me.inpSH.BearbNummer = 0
        Me.inpSH.Fehlermeldungen = False
        Me.inpSH.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpSH.KeinMinus = False
        Me.inpSH.KeinTausendPkt = False
        Me.inpSH.Location = New System.Drawing.Point(111, 86)
        Me.inpSH.MaxWert = New Decimal(New Integer() {1, 0, 0, 0})
        Me.inpSH.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSH.Name = "inpSH"
        Me.inpSH.NullerDatumMitBuchungsJahr = 0
        Me.inpSH.oldWert = Nothing
        Me.inpSH.Size = New System.Drawing.Size(32, 20)
        Me.inpSH.TabIndex = 16
        Me.inpSH.WertVorStellen = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(52, 67)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(52, 13)
        Me.Label14.TabIndex = 9
        Me.Label14.Text = "Konto-Nr:"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(49, 45)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(55, 13)
        Me.Label15.TabIndex = 8
        Me.Label15.Text = "Objekt-Nr:"
        '
        'inpKontoNr
        '
        Me.inpKontoNr.AnzDezimalzahlen = 0
        Me.inpKontoNr.BearbNummer = 0
        Me.inpKontoNr.Fehlermeldungen = False
        Me.inpKontoNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpKontoNr.KeinMinus = False
        Me.inpKontoNr.KeinTausendPkt = False
        Me.inpKontoNr.Location = New System.Drawing.Point(110, 64)
        Me.inpKontoNr.MaxWert = New Decimal(New Integer() {6, 0, 0, 0})
        Me.inpKontoNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKontoNr.Name = "inpKontoNr"
        Me.inpKontoNr.NullerDatumMitBuchungsJahr = 0
        Me.inpKontoNr.oldWert = Nothing
        Me.inpKontoNr.Size = New System.Drawing.Size(66, 20)
        Me.inpKontoNr.TabIndex = 13
        Me.inpKontoNr.Text = "0"
        Me.inpKontoNr.WertVorStellen = False
        '
        'inpObjNr
        '
        Me.inpObjNr.AnzDezimalzahlen = 0
        Me.inpObjNr.BearbNummer = 0
        Me.inpObjNr.Fehlermeldungen = False
        Me.inpObjNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpObjNr.KeinMinus = True
        Me.inpObjNr.KeinTausendPkt = True
        Me.inpObjNr.Location = New System.Drawing.Point(110, 42)
        Me.inpObjNr.MaxWert = New Decimal(New Integer() {5, 0, 0, 0})
        Me.inpObjNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjNr.Name = "inpObjNr"
        Me.inpObjNr.NullerDatumMitBuchungsJahr = 0
        Me.inpObjNr.oldWert = Nothing
        Me.inpObjNr.Size = New System.Drawing.Size(66, 20)
        Me.inpObjNr.TabIndex = 12
        Me.inpObjNr.Text = "0"
        Me.inpObjNr.WertVorStellen = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(34, 22)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(70, 13)
        Me.Label16.TabIndex = 5
        Me.Label16.Text = "Buchungsart:"
        '
        'cmbBuchArt
        '
        Me.cmbBuchArt.FormattingEnabled = True
        Me.cmbBuchArt.Items.AddRange(New Object() {"Sachbuchung", "Kreditorenbuchung", "Debitorenbuchung", "Hauseigentümerbuchung", "Bestandnehmerbuchung", "Sub-Bestandnehmerbuchung"})
        Me.cmbBuchArt.Location = New System.Drawing.Point(110, 19)
        Me.cmbBuchArt.Name = "cmbBuchArt"
        Me.cmbBuchArt.Size = New System.Drawing.Size(260, 21)
        Me.cmbBuchArt.TabIndex = 11
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.ControlLightLight
        Me.Panel1.Controls.Add(Me.lblNochZuVerbuchenHeader)
        Me.Panel1.Controls.Add(Me.Label23)
        Me.Panel1.Controls.Add(Me.Label22)
        Me.Panel1.Controls.Add(Me.Label21)
        Me.Panel1.Controls.Add(Me.lblNochZuVerbuchen)
        Me.Panel1.Controls.Add(Me.lblSummeBuchungen)
        Me.Panel1.Controls.Add(Me.lblGegenBuchung)
        Me.Panel1.Controls.Add(Me.lblAnzahlBuchungen)
        Me.Panel1.Controls.Add(Me.Label20)
        Me.Panel1.Controls.Add(Me.lblBuchungsjahr)
        Me.Panel1.Controls.Add(Me.lblJournalNr)
        Me.Panel1.Controls.Add(Me.Label19)
        Me.Panel1.Controls.Add(Me.Label18)
        Me.Panel1.Location = New System.Drawing.Point(774, 27)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(245, 88)
        Me.Panel1.TabIndex = 10
        '
        'lblNochZuVerbuchenHeader
        '
        Me.lblNochZuVerbuchenHeader.AutoSize = True
        Me.lblNochZuVerbuchenHeader.Location = New System.Drawing.Point(4, 71)
        Me.lblNochZuVerbuchenHeader.Name = "lblNochZuVerbuchenHeader"
        Me.lblNochZuVerbuchenHeader.Size = New System.Drawing.Size(102, 13)
        Me.lblNochZuVerbuchenHeader.TabIndex = 12
        Me.lblNochZuVerbuchenHeader.Text = "noch zu verbuchen:"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(4, 55)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(155, 13)
        Me.Label23.TabIndex = 11
        Me.Label23.Text = "bisher gebucht exkl. letzte Bu.: "
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(4, 39)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(84, 13)
        Me.Label22.TabIndex = 10
        Me.Label22.Text = "Gegenbuchung:"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(4, 23)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(155, 13)
        Me.Label21.TabIndex = 9
        Me.Label21.Text = "insgesamt erfasste Buchungen:"
        '
        'lblNochZuVerbuchen
        '
        Me.lblNochZuVerbuchen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblNochZuVerbuchen.Location = New System.Drawing.Point(166, 71)
        Me.lblNochZuVerbuchen.Name = "lblNochZuVerbuchen"
        Me.lblNochZuVerbuchen.Size = New System.Drawing.Size(73, 13)
        Me.lblNochZuVerbuchen.TabIndex = 8
        Me.lblNochZuVerbuchen.Text = "#"
        Me.lblNochZuVerbuchen.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblSummeBuchungen
        '
        Me.lblSummeBuchungen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblSummeBuchungen.Location = New System.Drawing.Point(166, 55)
        Me.lblSummeBuchungen.Name = "lblSummeBuchungen"
        Me.lblSummeBuchungen.Size = New System.Drawing.Size(73, 13)
        Me.lblSummeBuchungen.TabIndex = 7
        Me.lblSummeBuchungen.Text = "#"
        Me.lblSummeBuchungen.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblGegenBuchung
        '
        Me.lblGegenBuchung.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblGegenBuchung.Location = New System.Drawing.Point(166, 39)
        Me.lblGegenBuchung.Name = "lblGegenBuchung"
        Me.lblGegenBuchung.Size = New System.Drawing.Size(73, 13)
        Me.lblGegenBuchung.TabIndex = 6
        Me.lblGegenBuchung.Text = "#"
        Me.lblGegenBuchung.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAnzahlBuchungen
        '
        Me.lblAnzahlBuchungen.Location = New System.Drawing.Point(166, 23)
        Me.lblAnzahlBuchungen.Name = "lblAnzahlBuchungen"
        Me.lblAnzahlBuchungen.Size = New System.Drawing.Size(73, 13)
        Me.lblAnzahlBuchungen.TabIndex = 5
        Me.lblAnzahlBuchungen.Text = "0"
        Me.lblAnzahlBuchungen.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label20
        '
        Me.Label20.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label20.Location = New System.Drawing.Point(0, 19)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(242, 1)
        Me.Label20.TabIndex = 4
        Me.Label20.Text = "Label20"
        '
        'lblBuchungsjahr
        '
        Me.lblBuchungsjahr.ForeColor = System.Drawing.Color.Blue
        Me.lblBuchungsjahr.Location = New System.Drawing.Point(188, 4)
        Me.lblBuchungsjahr.Name = "lblBuchungsjahr"
        Me.lblBuchungsjahr.Size = New System.Drawing.Size(51, 13)
        Me.lblBuchungsjahr.TabIndex = 3
        Me.lblBuchungsjahr.Text = "#"
        Me.lblBuchungsjahr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblJournalNr
        '
        Me.lblJournalNr.AutoSize = True
        Me.lblJournalNr.Location = New System.Drawing.Point(68, 4)
        Me.lblJournalNr.Name = "lblJournalNr"
        Me.lblJournalNr.Size = New System.Drawing.Size(0, 13)
        Me.lblJournalNr.TabIndex = 2
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(107, 4)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(75, 13)
        Me.Label19.TabIndex = 9997
        Me.Label19.Text = "Buchungsjahr:"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(4, 4)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(58, 13)
        Me.Label18.TabIndex = 9998
        Me.Label18.Text = "JournalNr.:"
        '
        'grpBankÜberwDaten
        '
        Me.grpBankÜberwDaten.BackColor = System.Drawing.Color.Beige
        Me.grpBankÜberwDaten.Controls.Add(Me.lblBkBlz)
        Me.grpBankÜberwDaten.Controls.Add(Me.lblBkBankkto)
        Me.grpBankÜberwDaten.Controls.Add(Me.lblBkBankktoBezeich)
        Me.grpBankÜberwDaten.Controls.Add(Me.Label17)
        Me.grpBankÜberwDaten.Controls.Add(Me.Label10)
        Me.grpBankÜberwDaten.Controls.Add(Me.Label8)
        Me.grpBankÜberwDaten.Location = New System.Drawing.Point(777, 528)
        Me.grpBankÜberwDaten.Name = "grpBankÜberwDaten"
        Me.grpBankÜberwDaten.Size = New System.Drawing.Size(242, 106)
        Me.grpBankÜberwDaten.TabIndex = 11
        Me.grpBankÜberwDaten.TabStop = False
        Me.grpBankÜberwDaten.Text = "Banküberweisungsdaten"
        '
        'lblBkBlz
        '
        Me.lblBkBlz.AutoSize = True
        Me.lblBkBlz.Location = New System.Drawing.Point(88, 22)
        Me.lblBkBlz.Name = "lblBkBlz"
        Me.lblBkBlz.Size = New System.Drawing.Size(14, 13)
        Me.lblBkBlz.TabIndex = 5
        Me.lblBkBlz.Text = "#"
        '
        'lblBkBankkto
        '
        Me.lblBkBankkto.AutoSize = True
        Me.lblBkBankkto.Location = New System.Drawing.Point(88, 39)
        Me.lblBkBankkto.Name = "lblBkBankkto"
        Me.lblBkBankkto.Size = New System.Drawing.Size(14, 13)
        Me.lblBkBankkto.TabIndex = 4
        Me.lblBkBankkto.Text = "#"
        '
        'lblBkBankktoBezeich
        '
        Me.lblBkBankktoBezeich.AutoSize = True
        Me.lblBkBankktoBezeich.Location = New System.Drawing.Point(6, 75)
        Me.lblBkBankktoBezeich.Name = "lblBkBankktoBezeich"
        Me.lblBkBankktoBezeich.Size = New System.Drawing.Size(14, 13)
        Me.lblBkBankktoBezeich.TabIndex = 3
        Me.lblBkBankktoBezeich.Text = "#"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(6, 57)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(72, 13)
        Me.Label17.TabIndex = 2
        Me.Label17.Text = "Bezeichnung:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 39)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(52, 13)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "KontoNr.:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 21)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(30, 13)
        Me.Label8.TabIndex = 9996
        Me.Label8.Text = "BLZ:"
        '
        'grpKreditorenÜberwDaten
        '
        Me.grpKreditorenÜberwDaten.BackColor = System.Drawing.Color.Beige
        Me.grpKreditorenÜberwDaten.Controls.Add(Me.lblAdBlz)
        Me.grpKreditorenÜberwDaten.Controls.Add(Me.lblAdBankkto)
        Me.grpKreditorenÜberwDaten.Controls.Add(Me.lblAdBankktoBezeich)
        Me.grpKreditorenÜberwDaten.Controls.Add(Me.Label28)
        Me.grpKreditorenÜberwDaten.Controls.Add(Me.Label29)
        Me.grpKreditorenÜberwDaten.Controls.Add(Me.Label30)
        Me.grpKreditorenÜberwDaten.Location = New System.Drawing.Point(529, 528)
        Me.grpKreditorenÜberwDaten.Name = "grpKreditorenÜberwDaten"
        Me.grpKreditorenÜberwDaten.Size = New System.Drawing.Size(243, 106)
        Me.grpKreditorenÜberwDaten.TabIndex = 12
        Me.grpKreditorenÜberwDaten.TabStop = False
        Me.grpKreditorenÜberwDaten.Text = "Kreditorüberweisungsdaten"
        '
        'lblAdBlz
        '
        Me.lblAdBlz.AutoSize = True
        Me.lblAdBlz.Location = New System.Drawing.Point(88, 21)
        Me.lblAdBlz.Name = "lblAdBlz"
        Me.lblAdBlz.Size = New System.Drawing.Size(14, 13)
        Me.lblAdBlz.TabIndex = 11
        Me.lblAdBlz.Text = "#"
        '
        'lblAdBankkto
        '
        Me.lblAdBankkto.AutoSize = True
        Me.lblAdBankkto.Location = New System.Drawing.Point(88, 38)
        Me.lblAdBankkto.Name = "lblAdBankkto"
        Me.lblAdBankkto.Size = New System.Drawing.Size(14, 13)
        Me.lblAdBankkto.TabIndex = 10
        Me.lblAdBankkto.Text = "#"
        '
        'lblAdBankktoBezeich
        '
        Me.lblAdBankktoBezeich.AutoSize = True
        Me.lblAdBankktoBezeich.Location = New System.Drawing.Point(6, 74)
        Me.lblAdBankktoBezeich.Name = "lblAdBankktoBezeich"
        Me.lblAdBankktoBezeich.Size = New System.Drawing.Size(14, 13)
        Me.lblAdBankktoBezeich.TabIndex = 9
        Me.lblAdBankktoBezeich.Text = "#"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(6, 56)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(72, 13)
        Me.Label28.TabIndex = 8
        Me.Label28.Text = "Bezeichnung:"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(6, 38)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(52, 13)
        Me.Label29.TabIndex = 7
        Me.Label29.Text = "KontoNr.:"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(6, 20)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(30, 13)
        Me.Label30.TabIndex = 6
        Me.Label30.Text = "BLZ:"
        '
        'grpSalden
        '
        Me.grpSalden.BackColor = System.Drawing.SystemColors.Control
        Me.grpSalden.Controls.Add(Me.lblGegKtoSaldo)
        Me.grpSalden.Controls.Add(Me.lblKtoSaldo)
        Me.grpSalden.Controls.Add(Me.Label32)
        Me.grpSalden.Controls.Add(Me.Label33)
        Me.grpSalden.Location = New System.Drawing.Point(774, 118)
        Me.grpSalden.Name = "grpSalden"
        Me.grpSalden.Size = New System.Drawing.Size(245, 58)
        Me.grpSalden.TabIndex = 13
        Me.grpSalden.TabStop = False
        Me.grpSalden.Text = "Kontensalden"
        '
        'lblGegKtoSaldo
        '
        Me.lblGegKtoSaldo.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lblGegKtoSaldo.Location = New System.Drawing.Point(81, 20)
        Me.lblGegKtoSaldo.Name = "lblGegKtoSaldo"
        Me.lblGegKtoSaldo.Size = New System.Drawing.Size(155, 13)
        Me.lblGegKtoSaldo.TabIndex = 11
        Me.lblGegKtoSaldo.Text = "#"
        Me.lblGegKtoSaldo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblKtoSaldo
        '
        Me.lblKtoSaldo.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lblKtoSaldo.Location = New System.Drawing.Point(84, 34)
        Me.lblKtoSaldo.Name = "lblKtoSaldo"
        Me.lblKtoSaldo.Size = New System.Drawing.Size(152, 13)
        Me.lblKtoSaldo.TabIndex = 10
        Me.lblKtoSaldo.Text = "#"
        Me.lblKtoSaldo.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(6, 38)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(38, 13)
        Me.Label32.TabIndex = 7
        Me.Label32.Text = "Konto:"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(6, 20)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(69, 13)
        Me.Label33.TabIndex = 6
        Me.Label33.Text = "Gegenkonto:"
        '
        'grpNettoUst
        '
        Me.grpNettoUst.BackColor = System.Drawing.SystemColors.Control
        Me.grpNettoUst.Controls.Add(Me.lblBetragUstDiff)
        Me.grpNettoUst.Controls.Add(Me.lblUstDiffTxt)
        Me.grpNettoUst.Controls.Add(Me.lblBetragNetto)
        Me.grpNettoUst.Controls.Add(Me.lblBetragUst)
        Me.grpNettoUst.Controls.Add(Me.Label34)
        Me.grpNettoUst.Controls.Add(Me.Label35)
        Me.grpNettoUst.Location = New System.Drawing.Point(775, 178)
        Me.grpNettoUst.Name = "grpNettoUst"
        Me.grpNettoUst.Size = New System.Drawing.Size(244, 76)
        Me.grpNettoUst.TabIndex = 14
        Me.grpNettoUst.TabStop = False
        Me.grpNettoUst.Text = "Nettobetrag, Ust"
        '
        'lblBetragUstDiff
        '
        Me.lblBetragUstDiff.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lblBetragUstDiff.ForeColor = System.Drawing.Color.Red
        Me.lblBetragUstDiff.Location = New System.Drawing.Point(86, 55)
        Me.lblBetragUstDiff.Name = "lblBetragUstDiff"
        Me.lblBetragUstDiff.Size = New System.Drawing.Size(149, 13)
        Me.lblBetragUstDiff.TabIndex = 13
        Me.lblBetragUstDiff.Text = "#"
        Me.lblBetragUstDiff.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblBetragUstDiff.Visible = False
        '
        'lblUstDiffTxt
        '
        Me.lblUstDiffTxt.AutoSize = True
        Me.lblUstDiffTxt.ForeColor = System.Drawing.Color.Red
        Me.lblUstDiffTxt.Location = New System.Drawing.Point(6, 55)
        Me.lblUstDiffTxt.Name = "lblUstDiffTxt"
        Me.lblUstDiffTxt.Size = New System.Drawing.Size(71, 13)
        Me.lblUstDiffTxt.TabIndex = 12
        Me.lblUstDiffTxt.Text = "Ust-Differenz:"
        Me.lblUstDiffTxt.Visible = False
        '
        'lblBetragNetto
        '
        Me.lblBetragNetto.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lblBetragNetto.Location = New System.Drawing.Point(83, 20)
        Me.lblBetragNetto.Name = "lblBetragNetto"
        Me.lblBetragNetto.Size = New System.Drawing.Size(152, 13)
        Me.lblBetragNetto.TabIndex = 11
        Me.lblBetragNetto.Text = "#"
        Me.lblBetragNetto.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblBetragUst
        '
        Me.lblBetragUst.BackColor = System.Drawing.SystemColors.ControlLight
        Me.lblBetragUst.Location = New System.Drawing.Point(86, 38)
        Me.lblBetragUst.Name = "lblBetragUst"
        Me.lblBetragUst.Size = New System.Drawing.Size(149, 13)
        Me.lblBetragUst.TabIndex = 10
        Me.lblBetragUst.Text = "#"
        Me.lblBetragUst.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(6, 38)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(VstKZUVA, 13)
        Me.Label34.TabIndex = 7
        Me.Label34.Text = "Ust-Betrag:"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(6, 20)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(66, 13)
        Me.Label35.TabIndex = 6
        Me.Label35.Text = "Nettobetrag:"
        '
        'ErrorProvider
        '
        Me.ErrorProvider.ContainerControl = Me
        '
        'grdErfassteBuchungen
        '
        Me.grdErfassteBuchungen.AllowUserToAddRows = False
        Me.grdErfassteBuchungen.AllowUserToDeleteRows = False
        Me.grdErfassteBuchungen.AllowUserToResizeRows = False
        Me.grdErfassteBuchungen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdErfassteBuchungen.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colBuArt, Me.colZähler, Me.colBuDatum, Me.colObjNr, Me.colKontoNr, Me.colBrutto, Me.colSH, Me.colUstBetrag, Me.colNettoBetrag, Me.colBuchungsText, Me.colGegKonto, Me.colLieferVon, Me.colLieferBis, Me.colMenge, Me.colEinheit, Me.colBuArtTemp})
        Me.grdErfassteBuchungen.Location = New System.Drawing.Point(12, 273)
        Me.grdErfassteBuchungen.MultiSelect = False
        Me.grdErfassteBuchungen.Name = "grdErfassteBuchungen"
        Me.grdErfassteBuchungen.ReadOnly = True
        Me.grdErfassteBuchungen.RowHeadersWidth = 62
        Me.grdErfassteBuchungen.Size = New System.Drawing.Size(1007, 246)
        Me.grdErfassteBuchungen.TabIndex = 15
        '
        'colBuArt
        '
        Me.colBuArt.FillWeight = 20.0!
        Me.colBuArt.Frozen = True
        Me.colBuArt.HeaderText = "Art"
        Me.colBuArt.MinimumWidth = 8
        Me.colBuArt.Name = "colBuArt"
        Me.colBuArt.ReadOnly = True
        Me.colBuArt.Width = 25
        '
        'colZähler
        '
        Me.colZähler.Frozen = True
        Me.colZähler.HeaderText = "Zähler"
        Me.colZähler.MinimumWidth = 8
        Me.colZähler.Name = "colZähler"
        Me.colZähler.ReadOnly = True
        Me.colZähler.Width = 50
        '
        'colBuDatum
        '
        Me.colBuDatum.Frozen = True
        Me.colBuDatum.HeaderText = "BuDatum"
        Me.colBuDatum.MinimumWidth = 8
        Me.colBuDatum.Name = "colBuDatum"
        Me.colBuDatum.ReadOnly = True
        Me.colBuDatum.Width = 65
        '
        'colObjNr
        '
        Me.colObjNr.Frozen = True
        Me.colObjNr.HeaderText = "ObjNr"
        Me.colObjNr.MinimumWidth = 8
        Me.colObjNr.Name = "colObjNr"
        Me.colObjNr.ReadOnly = True
        Me.colObjNr.Width = 40
        '
        'colKontoNr
        '
        Me.colKontoNr.Frozen = True
        Me.colKontoNr.HeaderText = "KontoNr"
        Me.colKontoNr.MinimumWidth = 8
        Me.colKontoNr.Name = "colKontoNr"
        Me.colKontoNr.ReadOnly = True
        Me.colKontoNr.Width = VstKZUVA
        '
        'colBrutto
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle1.Format = "N2"
        DataGridViewCellStyle1.NullValue = "0"
        Me.colBrutto.DefaultCellStyle = DataGridViewCellStyle1
        Me.colBrutto.Frozen = True
        Me.colBrutto.HeaderText = "BruttoBetrag"
        Me.colBrutto.MinimumWidth = 8
        Me.colBrutto.Name = "colBrutto"
        Me.colBrutto.ReadOnly = True
        Me.colBrutto.Width = 80
        '
        'colSH
        '
        Me.colSH.Frozen = True
        Me.colSH.HeaderText = "SH"
        Me.colSH.MinimumWidth = 8
        Me.colSH.Name = "colSH"
        Me.colSH.ReadOnly = True
        Me.colSH.Width = 30
        '
        'colUstBetrag
        '
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle2.Format = "N2"
        DataGridViewCellStyle2.NullValue = "0"
        Me.colUstBetrag.DefaultCellStyle = DataGridViewCellStyle2
        Me.colUstBetrag.Frozen = True
        Me.colUstBetrag.HeaderText = "UstBetrag"
        Me.colUstBetrag.MinimumWidth = 8
        Me.colUstBetrag.Name = "colUstBetrag"
        Me.colUstBetrag.ReadOnly = True
        Me.colUstBetrag.Width = 80
        '
        'colNettoBetrag
        '
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle3.Format = "N2"
        DataGridViewCellStyle3.NullValue = "0"
        Me.colNettoBetrag.DefaultCellStyle = DataGridViewCellStyle3
        Me.colNettoBetrag.Frozen = True
        Me.colNettoBetrag.HeaderText = "NettoBetrag"
        Me.colNettoBetrag.MinimumWidth = 8
        Me.colNettoBetrag.Name = "colNettoBetrag"
        Me.colNettoBetrag.ReadOnly = True
        Me.colNettoBetrag.Width = 80
        '
        'colBuchungsText
        '
        Me.colBuchungsText.Frozen = True
        Me.colBuchungsText.HeaderText = "BuchungsText"
        Me.colBuchungsText.MinimumWidth = 8
        Me.colBuchungsText.Name = "colBuchungsText"
        Me.colBuchungsText.ReadOnly = True
        Me.colBuchungsText.Width = 160
        '
        'colGegKonto
        '
        Me.colGegKonto.Frozen = True
        Me.colGegKonto.HeaderText = "GegKontoNr"
        Me.colGegKonto.MinimumWidth = 8
        Me.colGegKonto.Name = "colGegKonto"
        Me.colGegKonto.ReadOnly = True
        Me.colGegKonto.Width = 150
        '
        'colLieferVon
        '
        Me.colLieferVon.Frozen = True
        Me.colLieferVon.HeaderText = "LieferVon"
        Me.colLieferVon.MinimumWidth = 8
        Me.colLieferVon.Name = "colLieferVon"
        Me.colLieferVon.ReadOnly = True
        Me.colLieferVon.Visible = False
        Me.colLieferVon.Width = 150
        '
        'colLieferBis
        '
        Me.colLieferBis.Frozen = True
        Me.colLieferBis.HeaderText = "LieferBis"
        Me.colLieferBis.MinimumWidth = 8
        Me.colLieferBis.Name = "colLieferBis"
        Me.colLieferBis.ReadOnly = True
        Me.colLieferBis.Visible = False
        Me.colLieferBis.Width = 150
        '
        'colMenge
        '
        Me.colMenge.Frozen = True
        Me.colMenge.HeaderText = "Menge"
        Me.colMenge.MinimumWidth = 8
        Me.colMenge.Name = "colMenge"
        Me.colMenge.ReadOnly = True
        Me.colMenge.Visible = False
        Me.colMenge.Width = 150
        '
        'colEinheit
        '
        Me.colEinheit.Frozen = True
        Me.colEinheit.HeaderText = "Einheit"
        Me.colEinheit.MinimumWidth = 8
        Me.colEinheit.Name = "colEinheit"
        Me.colEinheit.ReadOnly = True
        Me.colEinheit.Visible = False
        Me.colEinheit.Width = 150
        '
        'colBuArtTemp
        '
        Me.colBuArtTemp.Frozen = True
        Me.colBuArtTemp.HeaderText = "BuArt Temp"
        Me.colBuArtTemp.MinimumWidth = 8
        Me.colBuArtTemp.Name = "colBuArtTemp"
        Me.colBuArtTemp.ReadOnly = True
        Me.colBuArtTemp.Visible = False
        Me.colBuArtTemp.Width = 150
        '
        'lblBereitsErfassteBu
        '
        Me.lblBereitsErfassteBu.AutoSize = True
        Me.lblBereitsErfassteBu.Location = New System.Drawing.Point(9, 257)
        Me.lblBereitsErfassteBu.Name = "lblBereitsErfassteBu"
        Me.lblBereitsErfassteBu.Size = New System.Drawing.Size(140, 13)
        Me.lblBereitsErfassteBu.TabIndex = 16
        Me.lblBereitsErfassteBu.Text = "Bereits erfasste Buchungen:"
        '
        'grpOptionen
        '
        Me.grpOptionen.Controls.Add(Me.optBetragAuto)
        Me.grpOptionen.Controls.Add(Me.inpMahnstufe)
        Me.grpOptionen.Controls.Add(Me.chck_Mahnstufe)
        Me.grpOptionen.Controls.Add(Me.optObjNrAuto)
        Me.grpOptionen.Controls.Add(Me.optBuchungsTextauto)
        Me.grpOptionen.Controls.Add(Me.cmbKtnSaldenAnzeigen)
        Me.grpOptionen.Controls.Add(Me.Label37)
        Me.grpOptionen.Controls.Add(Me.cmbBuUstbu)
        Me.grpOptionen.Controls.Add(Me.Label36)
        Me.grpOptionen.Controls.Add(Me.cmbKrReEingÜbAutomJN)
        Me.grpOptionen.Controls.Add(Me.Label31)
        Me.grpOptionen.Controls.Add(Me.lblÜberwAutomatik)
        Me.grpOptionen.Controls.Add(Me.Label27)
        Me.grpOptionen.Location = New System.Drawing.Point(12, 525)
        Me.grpOptionen.Name = "grpOptionen"
        Me.grpOptionen.Size = New System.Drawing.Size(511, 140)
        Me.grpOptionen.TabIndex = 17
        Me.grpOptionen.TabStop = False
        Me.grpOptionen.Text = "Optionen"
        '
        'optBetragAuto
        '
        Me.optBetragAuto.AutoSize = True
        Me.optBetragAuto.Location = New System.Drawing.Point(259, 107)
        Me.optBetragAuto.Name = "optBetragAuto"
        Me.optBetragAuto.Size = New System.Drawing.Size(246, 17)
        Me.optBetragAuto.TabIndex = 40
        Me.optBetragAuto.Text = "Betrag aus Gegenbuchung immer übernehmen"
        Me.optBetragAuto.UseVisualStyleBackColor = True
        '
        'inpMahnstufe
        '
        Me.inpMahnstufe.AnzDezimalzahlen = 0
        Me.inpMahnstufe.BearbNummer = 0
        Me.inpMahnstufe.Fehlermeldungen = False
        Me.inpMahnstufe.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpMahnstufe.KeinMinus = True
        Me.inpMahnstufe.KeinTausendPkt = True
        Me.inpMahnstufe.Location = New System.Drawing.Point(445, 75)
        Me.inpMahnstufe.MaxWert = New Decimal(New Integer() {3, 0, 0, 0})
        Me.inpMahnstufe.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpMahnstufe.Name = "inpMahnstufe"
        Me.inpMahnstufe.NullerDatumMitBuchungsJahr = 0
        Me.inpMahnstufe.oldWert = Nothing
        Me.inpMahnstufe.Size = New System.Drawing.Size(51, 20)
        Me.inpMahnstufe.TabIndex = 39
        Me.inpMahnstufe.Text = "1"
        Me.inpMahnstufe.WertVorStellen = False
        '
        'chck_Mahnstufe
        '
        Me.chck_Mahnstufe.AutoSize = True
        Me.chck_Mahnstufe.Location = New System.Drawing.Point(260, 79)
        Me.chck_Mahnstufe.Name = "chck_Mahnstufe"
        Me.chck_Mahnstufe.Size = New System.Drawing.Size(141, 17)
        Me.chck_Mahnstufe.TabIndex = 38
        Me.chck_Mahnstufe.Text = "Warnung ab Mahnstufe:"
        Me.chck_Mahnstufe.UseVisualStyleBackColor = True
        '
        'optObjNrAuto
        '
        Me.optObjNrAuto.AutoSize = True
        Me.optObjNrAuto.Location = New System.Drawing.Point(260, 51)
        Me.optObjNrAuto.Name = "optObjNrAuto"
        Me.optObjNrAuto.Size = New System.Drawing.Size(192, 17)
        Me.optObjNrAuto.TabIndex = 37
        Me.optObjNrAuto.Text = "Objektnummern immer übernehmen"
        Me.optObjNrAuto.UseVisualStyleBackColor = True
        '
        'optBuchungsTextauto
        '
        Me.optBuchungsTextauto.AutoSize = True
        Me.optBuchungsTextauto.Location = New System.Drawing.Point(260, 16)
        Me.optBuchungsTextauto.Name = "optBuchungsTextauto"
        Me.optBuchungsTextauto.Size = New System.Drawing.Size(191, 30)
        Me.optBuchungsTextauto.TabIndex = 36
        Me.optBuchungsTextauto.Text = "Buchungstext aus Gegenbuchung " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "immer übernehmen"
        Me.optBuchungsTextauto.UseVisualStyleBackColor = True
        '
        'cmbKtnSaldenAnzeigen
        '
        Me.cmbKtnSaldenAnzeigen.FormattingEnabled = True
        Me.cmbKtnSaldenAnzeigen.Items.AddRange(New Object() {"Nein", "Ja"})
        Me.cmbKtnSaldenAnzeigen.Location = New System.Drawing.Point(188, 90)
        Me.cmbKtnSaldenAnzeigen.Name = "cmbKtnSaldenAnzeigen"
        Me.cmbKtnSaldenAnzeigen.Size = New System.Drawing.Size(45, 21)
        Me.cmbKtnSaldenAnzeigen.TabIndex = 35
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(6, 83)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(175, 26)
        Me.Label37.TabIndex = 34
        Me.Label37.Text = "Kontensalden autom anzeigen:      " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(kann Verarbeitung verlangsamen !)"
        '
        'cmbBuUstbu
        '
        Me.cmbBuUstbu.FormattingEnabled = True
        Me.cmbBuUstbu.Items.AddRange(New Object() {"Sammelbuchung", "Einzelbuchung"})
        Me.cmbBuUstbu.Location = New System.Drawing.Point(149, 122)
        Me.cmbBuUstbu.Name = "cmbBuUstbu"
        Me.cmbBuUstbu.Size = New System.Drawing.Size(84, 21)
        Me.cmbBuUstbu.TabIndex = 33
        Me.cmbBuUstbu.Visible = False
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(6, 117)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(137, 26)
        Me.Label36.TabIndex = 32
        Me.Label36.Text = "Autom. Ustbuchungen " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Einzel-/Sammelbuchungen:"
        Me.Label36.Visible = False
        '
        'cmbKrReEingÜbAutomJN
        '
        Me.cmbKrReEingÜbAutomJN.FormattingEnabled = True
        Me.cmbKrReEingÜbAutomJN.Items.AddRange(New Object() {"Nein", "Ja"})
        Me.cmbKrReEingÜbAutomJN.Location = New System.Drawing.Point(188, 50)
        Me.cmbKrReEingÜbAutomJN.Name = "cmbKrReEingÜbAutomJN"
        Me.cmbKrReEingÜbAutomJN.Size = New System.Drawing.Size(45, 21)
        Me.cmbKrReEingÜbAutomJN.TabIndex = 31
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(6, 45)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(176, 26)
        Me.Label31.TabIndex = 30
        Me.Label31.Text = "bei Kreditoren-Rechnungseingang " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Überweisungsautomatik anwenden:"
        '
        'lblÜberwAutomatik
        '
        Me.lblÜberwAutomatik.Location = New System.Drawing.Point(183, 20)
        Me.lblÜberwAutomatik.Name = "lblÜberwAutomatik"
        Me.lblÜberwAutomatik.Size = New System.Drawing.Size(50, 13)
        Me.lblÜberwAutomatik.TabIndex = 29
        Me.lblÜberwAutomatik.Text = "#"
        Me.lblÜberwAutomatik.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(6, 20)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(171, 13)
        Me.Label27.TabIndex = 28
        Me.Label27.Text = "Lizenz für Überweisungsautomatik:"
        '
        'imgBuBearbeitung
        '
        Me.imgBuBearbeitung.ImageStream = CType(resources.GetObject("imgBuBearbeitung.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgBuBearbeitung.TransparentColor = System.Drawing.Color.Transparent
        Me.imgBuBearbeitung.Images.SetKeyName(0, "edit-icon.png")
        Me.imgBuBearbeitung.Images.SetKeyName(1, "link16x16.png")
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(424, 684)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(91, 48)
        Me.Button1.TabIndex = 100001
        Me.Button1.Text = "AutoGenerate"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'lblStatus
        '
        Me.lblStatus.Location = New System.Drawing.Point(9, 761)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(503, 65)
        Me.lblStatus.TabIndex = 100002
        Me.lblStatus.Text = "Status"
        Me.lblStatus.Visible = False
        '
        'lblErgebnisseDelRows
        '
        Me.lblErgebnisseDelRows.Location = New System.Drawing.Point(535, 650)
        Me.lblErgebnisseDelRows.Name = "lblErgebnisseDelRows"
        Me.lblErgebnisseDelRows.Size = New System.Drawing.Size(481, 82)
        Me.lblErgebnisseDelRows.TabIndex = 100003
        Me.lblErgebnisseDelRows.Text = "Results Deleted Rows"
        Me.lblErgebnisseDelRows.Visible = False
        '
        'lblErgebnisseAutoGen
        '
        Me.lblErgebnisseAutoGen.Location = New System.Drawing.Point(535, 742)
        Me.lblErgebnisseAutoGen.Name = "lblErgebnisseAutoGen"
        Me.lblErgebnisseAutoGen.Size = New System.Drawing.Size(335, 47)
        Me.lblErgebnisseAutoGen.TabIndex = 100004
        Me.lblErgebnisseAutoGen.Text = "Results AutoGen"
        Me.lblErgebnisseAutoGen.Visible = False
        '
        'cmbAnzBuchungskreise
        '
        Me.cmbAnzBuchungskreise.FormattingEnabled = True
        Me.cmbAnzBuchungskreise.Location = New System.Drawing.Point(175, 684)
        Me.cmbAnzBuchungskreise.Name = "cmbAnzBuchungskreise"
        Me.cmbAnzBuchungskreise.Size = New System.Drawing.Size(70, 21)
        Me.cmbAnzBuchungskreise.TabIndex = 100005
        Me.cmbAnzBuchungskreise.Visible = False
        '
        'cmbAnzEinzelBUs
        '
        Me.cmbAnzEinzelBUs.FormattingEnabled = True
        Me.cmbAnzEinzelBUs.Location = New System.Drawing.Point(175, 711)
        Me.cmbAnzEinzelBUs.Name = "cmbAnzEinzelBUs"
        Me.cmbAnzEinzelBUs.Size = New System.Drawing.Size(70, 21)
        Me.cmbAnzEinzelBUs.TabIndex = 100006
        Me.cmbAnzEinzelBUs.Visible = False
        '
        'cmbAnzZuLöschenderProKreis
        '
        Me.cmbAnzZuLöschenderProKreis.FormattingEnabled = True
        Me.cmbAnzZuLöschenderProKreis.Location = New System.Drawing.Point(259, 711)
        Me.cmbAnzZuLöschenderProKreis.Name = "cmbAnzZuLöschenderProKreis"
        Me.cmbAnzZuLöschenderProKreis.Size = New System.Drawing.Size(70, 21)
        Me.cmbAnzZuLöschenderProKreis.TabIndex = 100007
        Me.cmbAnzZuLöschenderProKreis.Visible = False
        '
        'lblHeader1
        '
        Me.lblHeader1.AutoSize = True
        Me.lblHeader1.Location = New System.Drawing.Point(88, 687)
        Me.lblHeader1.Name = "lblHeader1"
        Me.lblHeader1.Size = New System.Drawing.Size(81, 13)
        Me.lblHeader1.TabIndex = 100008
        Me.lblHeader1.Text = "Anz. BU Kreise:"
        Me.lblHeader1.Visible = False
        '
        'lblHeader2
        '
        Me.lblHeader2.AutoSize = True
        Me.lblHeader2.Location = New System.Drawing.Point(54, 715)
        Me.lblHeader2.Name = "lblHeader2"
        Me.lblHeader2.Size = New System.Drawing.Size(111, 13)
        Me.lblHeader2.TabIndex = 100009
        Me.lblHeader2.Text = "Anz. EinzelBU / Kreis:"
        Me.lblHeader2.Visible = False
        '
        'lblHeader3
        '
        Me.lblHeader3.AutoSize = True
        Me.lblHeader3.Location = New System.Drawing.Point(256, 692)
        Me.lblHeader3.Name = "lblHeader3"
        Me.lblHeader3.Size = New System.Drawing.Size(157, 13)
        Me.lblHeader3.TabIndex = 100010
        Me.lblHeader3.Text = "Anz. zu löschender BUs / Kreis:"
        Me.lblHeader3.Visible = False
        '
        'chkSilentModeAutoGen
        '
        Me.chkSilentModeAutoGen.AutoSize = True
        Me.chkSilentModeAutoGen.Location = New System.Drawing.Point(428, 666)
        Me.chkSilentModeAutoGen.Name = "chkSilentModeAutoGen"
        Me.chkSilentModeAutoGen.Size = New System.Drawing.Size(82, 17)
        Me.chkSilentModeAutoGen.TabIndex = 100011
        Me.chkSilentModeAutoGen.Text = "Silent Mode"
        Me.chkSilentModeAutoGen.UseVisualStyleBackColor = True
        Me.chkSilentModeAutoGen.Visible = False
        '
        'grpBnAusgleichsBu
        '
        Me.grpBnAusgleichsBu.Controls.Add(Me.inpVermieterBnBnNr)
        Me.grpBnAusgleichsBu.Controls.Add(Me.inpVermieterBnBeNr)
        Me.grpBnAusgleichsBu.Controls.Add(Me.lblVermBnName)
        Me.grpBnAusgleichsBu.Controls.Add(Me.lblVermBnObjBezeichnung)
        Me.grpBnAusgleichsBu.Controls.Add(Me.Label26)
        Me.grpBnAusgleichsBu.Controls.Add(Me.Label38)
        Me.grpBnAusgleichsBu.Controls.Add(Me.inpVermieterBnObjNr)
        Me.grpBnAusgleichsBu.Location = New System.Drawing.Point(20, 173)
        Me.grpBnAusgleichsBu.Name = "grpBnAusgleichsBu"
        Me.grpBnAusgleichsBu.Size = New System.Drawing.Size(350, 69)
        Me.grpBnAusgleichsBu.TabIndex = 26
        Me.grpBnAusgleichsBu.TabStop = False
        Me.grpBnAusgleichsBu.Text = "BN-Konto für autom. Ausgleichsbuchung:"
        Me.grpBnAusgleichsBu.Visible = False
        '
        'inpVermieterBnBnNr
        '
        Me.inpVermieterBnBnNr.AnzDezimalzahlen = 0
        Me.inpVermieterBnBnNr.BearbNummer = 0
        Me.inpVermieterBnBnNr.Fehlermeldungen = False
        Me.inpVermieterBnBnNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpVermieterBnBnNr.KeinMinus = True
        Me.inpVermieterBnBnNr.KeinTausendPkt = True
        Me.inpVermieterBnBnNr.Location = New System.Drawing.Point(129, 42)
        Me.inpVermieterBnBnNr.MaxWert = New Decimal(New Integer() {2, 0, 0, 0})
        Me.inpVermieterBnBnNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVermieterBnBnNr.Name = "inpVermieterBnBnNr"
        Me.inpVermieterBnBnNr.NullerDatumMitBuchungsJahr = 0
        Me.inpVermieterBnBnNr.oldWert = Nothing
        Me.inpVermieterBnBnNr.Size = New System.Drawing.Size(28, 20)
        Me.inpVermieterBnBnNr.TabIndex = 24
        Me.inpVermieterBnBnNr.Text = "0"
        Me.inpVermieterBnBnNr.WertVorStellen = False
        '
        'inpVermieterBnBeNr
        '
        Me.inpVermieterBnBeNr.AnzDezimalzahlen = 0
        Me.inpVermieterBnBeNr.BearbNummer = 0
        Me.inpVermieterBnBeNr.Fehlermeldungen = False
        Me.inpVermieterBnBeNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpVermieterBnBeNr.KeinMinus = True
        Me.inpVermieterBnBeNr.KeinTausendPkt = True
        Me.inpVermieterBnBeNr.Location = New System.Drawing.Point(91, 42)
        Me.inpVermieterBnBeNr.MaxWert = New Decimal(New Integer() {4, 0, 0, 0})
        Me.inpVermieterBnBeNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVermieterBnBeNr.Name = "inpVermieterBnBeNr"
        Me.inpVermieterBnBeNr.NullerDatumMitBuchungsJahr = 0
        Me.inpVermieterBnBeNr.oldWert = Nothing
        Me.inpVermieterBnBeNr.Size = New System.Drawing.Size(32, 20)
        Me.inpVermieterBnBeNr.TabIndex = 23
        Me.inpVermieterBnBeNr.Text = "0"
        Me.inpVermieterBnBeNr.WertVorStellen = False
        '
        'lblVermBnName
        '
        Me.lblVermBnName.AutoSize = True
        Me.lblVermBnName.ForeColor = System.Drawing.Color.Blue
        Me.lblVermBnName.Location = New System.Drawing.Point(161, 45)
        Me.lblVermBnName.Name = "lblVermBnName"
        Me.lblVermBnName.Size = New System.Drawing.Size(14, 13)
        Me.lblVermBnName.TabIndex = 26
        Me.lblVermBnName.Text = "#"
        '
        'lblVermBnObjBezeichnung
        '
        Me.lblVermBnObjBezeichnung.AutoSize = True
        Me.lblVermBnObjBezeichnung.ForeColor = System.Drawing.Color.Blue
        Me.lblVermBnObjBezeichnung.Location = New System.Drawing.Point(161, 23)
        Me.lblVermBnObjBezeichnung.Name = "lblVermBnObjBezeichnung"
        Me.lblVermBnObjBezeichnung.Size = New System.Drawing.Size(14, 13)
        Me.lblVermBnObjBezeichnung.TabIndex = 25
        Me.lblVermBnObjBezeichnung.Text = "#"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(32, 45)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(52, 13)
        Me.Label26.TabIndex = 21
        Me.Label26.Text = "Konto-Nr:"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(29, 23)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(55, 13)
        Me.Label38.TabIndex = 20
        Me.Label38.Text = "Objekt-Nr:"
        '
        'inpVermieterBnObjNr
        '
        Me.inpVermieterBnObjNr.AnzDezimalzahlen = 0
        Me.inpVermieterBnObjNr.BearbNummer = 0
        Me.inpVermieterBnObjNr.Fehlermeldungen = False
        Me.inpVermieterBnObjNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpVermieterBnObjNr.KeinMinus = True
        Me.inpVermieterBnObjNr.KeinTausendPkt = True
        Me.inpVermieterBnObjNr.Location = New System.Drawing.Point(91, 21)
        Me.inpVermieterBnObjNr.MaxWert = New Decimal(New Integer() {5, 0, 0, 0})
        Me.inpVermieterBnObjNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVermieterBnObjNr.Name = "inpVermieterBnObjNr"
        Me.inpVermieterBnObjNr.NullerDatumMitBuchungsJahr = 0
        Me.inpVermieterBnObjNr.oldWert = Nothing
        Me.inpVermieterBnObjNr.Size = New System.Drawing.Size(66, 20)
        Me.inpVermieterBnObjNr.TabIndex = 22
        Me.inpVermieterBnObjNr.Text = "0"
        Me.inpVermieterBnObjNr.WertVorStellen = False
        '
        'frmDirektbuchen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1035, 700)
        Me.Controls.Add(Me.chkSilentModeAutoGen)
        Me.Controls.Add(Me.lblHeader3)
        Me.Controls.Add(Me.lblHeader2)
        Me.Controls.Add(Me.lblHeader1)
        Me.Controls.Add(Me.lblErgebnisseAutoGen)
        Me.Controls.Add(Me.lblErgebnisseDelRows)
        Me.Controls.Add(Me.cmbAnzZuLöschenderProKreis)
        Me.Controls.Add(Me.cmbAnzEinzelBUs)
        Me.Controls.Add(Me.cmbAnzBuchungskreise)
        Me.Controls.Add(Me.lblStatus)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.grpOptionen)
        Me.Controls.Add(Me.lblBereitsErfassteBu)
        Me.Controls.Add(Me.grdErfassteBuchungen)
        Me.Controls.Add(Me.grpNettoUst)
        Me.Controls.Add(Me.grpSalden)
        Me.Controls.Add(Me.grpKreditorenÜberwDaten)
        Me.Controls.Add(Me.grpBankÜberwDaten)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.grpEinzelbuchung)
        Me.Controls.Add(Me.grpGegenBuchung)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmDirektbuchen"
        Me.Text = "frmDirektbuchen"
        Me.Controls.SetChildIndex(Me.grpGegenBuchung, 0)
        Me.Controls.SetChildIndex(Me.grpEinzelbuchung, 0)
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.grpBankÜberwDaten, 0)
        Me.Controls.SetChildIndex(Me.grpKreditorenÜberwDaten, 0)
        Me.Controls.SetChildIndex(Me.grpSalden, 0)
        Me.Controls.SetChildIndex(Me.grpNettoUst, 0)
        Me.Controls.SetChildIndex(Me.grdErfassteBuchungen, 0)
        Me.Controls.SetChildIndex(Me.lblBereitsErfassteBu, 0)
        Me.Controls.SetChildIndex(Me.grpOptionen, 0)
        Me.Controls.SetChildIndex(Me.Button1, 0)
        Me.Controls.SetChildIndex(Me.lblStatus, 0)
        Me.Controls.SetChildIndex(Me.cmbAnzBuchungskreise, 0)
        Me.Controls.SetChildIndex(Me.cmbAnzEinzelBUs, 0)
        Me.Controls.SetChildIndex(Me.cmbAnzZuLöschenderProKreis, 0)
        Me.Controls.SetChildIndex(Me.lblErgebnisseDelRows, 0)
        Me.Controls.SetChildIndex(Me.lblErgebnisseAutoGen, 0)
        Me.Controls.SetChildIndex(Me.lblHeader1, 0)
        Me.Controls.SetChildIndex(Me.lblHeader2, 0)
        Me.Controls.SetChildIndex(Me.lblHeader3, 0)
        Me.Controls.SetChildIndex(Me.chkSilentModeAutoGen, 0)
        Me.grpGegenBuchung.ResumeLayout(False)
        Me.grpGegenBuchung.PerformLayout()
        Me.grpEinzelbuchung.ResumeLayout(False)
        Me.grpEinzelbuchung.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.grpBankÜberwDaten.ResumeLayout(False)
        Me.grpBankÜberwDaten.PerformLayout()
        Me.grpKreditorenÜberwDaten.ResumeLayout(False)
        Me.grpKreditorenÜberwDaten.PerformLayout()
        Me.grpSalden.ResumeLayout(False)
        Me.grpSalden.PerformLayout()
        Me.grpNettoUst.ResumeLayout(False)
        Me.grpNettoUst.PerformLayout()
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdErfassteBuchungen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpOptionen.ResumeLayout(False)
        Me.grpOptionen.PerformLayout()
        Me.grpBnAusgleichsBu.ResumeLayout(False)
        Me.grpBnAusgleichsBu.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
