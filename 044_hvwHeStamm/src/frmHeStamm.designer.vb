Imports quariRa

Partial Class frmHeStamm
    Inherits hvwStandardForm

    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.SelObjNr = New InputFeld.InputField()
        Me.SelHeNr = New InputFeld.InputField()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblHeName = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.lblAdressenObjekt = New AdressLabel.AdressLabel()
        Me.chkMailVersand = New System.Windows.Forms.CheckBox()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.cmbVersteuerungsKz = New System.Windows.Forms.ComboBox()
        Me.cmdAdresseÄndern = New System.Windows.Forms.Button()
        Me.lblAdresseText = New System.Windows.Forms.Label()
        Me.lblAdrNr = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.inpHeUID = New InputFeld.InputField()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.inpHeSteuerNr = New InputFeld.InputField()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.inpHeReferat = New InputFeld.InputField()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.cmbFinanzAmt = New System.Windows.Forms.ComboBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.inpHeEmail = New InputFeld.InputField()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.inpHeTelefonNr = New InputFeld.InputField()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.inpHeSammHeHeNr = New InputFeld.InputField()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.inpHeSammHeObjNr = New InputFeld.InputField()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.inpHeBisDatum = New InputFeld.InputField()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.inpHeAbDatum = New InputFeld.InputField()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.inpHeAnteile = New InputFeld.InputField()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.inpHeAnteileBruchNenner = New InputFeld.InputField()
        Me.inpHeAnteileBruchZähler = New InputFeld.InputField()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.inpHeOrt = New InputFeld.InputField()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.inpHePlz = New InputFeld.InputField()
        Me.inpHeNationalitätSymb = New InputFeld.InputField()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.inpHeTürNr = New InputFeld.InputField()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.inpHeStock = New InputFeld.InputField()
        Me.inpHeStiege = New InputFeld.InputField()
        Me.inpHeBlock = New InputFeld.InputField()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.inpHeStrasse = New InputFeld.InputField()
        Me.cmbHeAnredeSymbol = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.inpHeName2 = New InputFeld.InputField()
        Me.inpHeName = New InputFeld.InputField()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.cmdBlzAuswahlhilfe = New System.Windows.Forms.Button()
        Me.lblBankName = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.inpHeKontoBezeich = New InputFeld.InputField()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.inpHeBIC = New InputFeld.InputField()
        Me.inpHeIBAN = New InputFeld.InputField()
        Me.inpHeBankltz = New InputFeld.InputField()
        Me.inpHeBankKontoNr = New InputFeld.InputField()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.cmbNeuGroßrep = New System.Windows.Forms.ComboBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.grdInstandh = New System.Windows.Forms.DataGridView()
        Me.colInstandPos = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colInstandJahr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colInstandHaltung = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colInstandJN = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.grdHerstell = New System.Windows.Forms.DataGridView()
        Me.colHerstellPos = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colHerstellJahr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colHerstellAufwand = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colHerstellAfaJahre = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colHerstellJN = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.grdGroßrep = New System.Windows.Forms.DataGridView()
        Me.colGroßrepPos = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colGroßrepJahr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colGroßrepReperatur = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colGroßrepJN = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.grdInstandsetzung = New System.Windows.Forms.DataGridView()
        Me.colInstandsetzungPos = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colInstandsetzungJahr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colInstandsetzung = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAFAJahre = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAnfang15Jahre = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.cmdRücklageDel = New System.Windows.Forms.Button()
        Me.cmdRücklageNeu = New System.Windows.Forms.Button()
        Me.cmdInstandLöschen = New System.Windows.Forms.Button()
        Me.cmdInstandNeu = New System.Windows.Forms.Button()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.gridRücklagen = New System.Windows.Forms.DataGridView()
        Me.colRücklagenPos = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colRücklagenJahr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colRücklagen = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colRücklagenJN = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.cmbNeuInstandS = New System.Windows.Forms.ComboBox()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.cmbRücklageVeranlagungsjahr = New System.Windows.Forms.ComboBox()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.inpHeDirektAfaBetr = New InputFeld.InputField()
        Me.inpHeAfaProz = New InputFeld.InputField()
        Me.inpHeGrundantProz = New InputFeld.InputField()
        Me.inpHeRestNutzJahre = New InputFeld.InputField()
        Me.inpHeKaufpreis = New InputFeld.InputField()
        Me.cmbHeAfaArt = New System.Windows.Forms.ComboBox()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.inpHeFinanzamtsKz = New InputFeld.InputField()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        CType(Me.grdInstandh, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdHerstell, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdGroßrep, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.grdInstandsetzung, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.gridRücklagen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'SelObjNr
        '
        Me.SelObjNr.AnzDezimalzahlen = 0
        Me.SelObjNr.BearbNummer = 0
        Me.SelObjNr.Fehlermeldungen = False
        Me.SelObjNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.SelObjNr.KeinMinus = True
        Me.SelObjNr.KeinTausendPkt = True
        Me.SelObjNr.Location = New System.Drawing.Point(12, 90)
        Me.SelObjNr.MaxWert = New Decimal(New Integer() {5, 0, 0, 0})
        Me.SelObjNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SelObjNr.Name = "SelObjNr"
        Me.SelObjNr.NullerDatumMitBuchungsJahr = 0
        Me.SelObjNr.oldWert = Nothing
        Me.SelObjNr.Size = New System.Drawing.Size(51, 20)
        Me.SelObjNr.TabIndex = 19
        Me.SelObjNr.WertVorStellen = False
        '
        'SelHeNr
        '
        Me.SelHeNr.AnzDezimalzahlen = 0
        Me.SelHeNr.BearbNummer = 0
        Me.SelHeNr.Fehlermeldungen = False
        Me.SelHeNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.SelHeNr.KeinMinus = True
        Me.SelHeNr.KeinTausendPkt = True
        Me.SelHeNr.Location = New System.Drawing.Point(69, 90)
        Me.SelHeNr.MaxWert = New Decimal(New Integer() {4, 0, 0, 0})
        Me.SelHeNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SelHeNr.Name = "SelHeNr"
        Me.SelHeNr.NullerDatumMitBuchungsJahr = 0
        Me.SelHeNr.oldWert = Nothing
        Me.SelHeNr.Size = New System.Drawing.Size(51, 20)
        Me.SelHeNr.TabIndex = 20
        Me.SelHeNr.WertVorStellen = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 74)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(38, 13)
        Me.Label1.TabIndex = 21
        Me.Label1.Text = "Objekt"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(66, 74)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(35, 13)
        Me.Label2.TabIndex = 22
        Me.Label2.Text = "He-Nr"
        '
        'lblHeName
        '
        Me.lblHeName.AutoSize = True
        Me.lblHeName.Location = New System.Drawing.Point(126, 93)
        Me.lblHeName.Name = "lblHeName"
        Me.lblHeName.Size = New System.Drawing.Size(14, 13)
        Me.lblHeName.TabIndex = 23
        Me.lblHeName.Text = "#"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(12, 137)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(766, 507)
        Me.TabControl1.TabIndex = 24
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.inpHeFinanzamtsKz)
        Me.TabPage1.Controls.Add(Me.lblAdressenObjekt)
        Me.TabPage1.Controls.Add(Me.chkMailVersand)
        Me.TabPage1.Controls.Add(Me.Label46)
        Me.TabPage1.Controls.Add(Me.cmbVersteuerungsKz)
        Me.TabPage1.Controls.Add(Me.cmdAdresseÄndern)
        Me.TabPage1.Controls.Add(Me.lblAdresseText)
        Me.TabPage1.Controls.Add(Me.lblAdrNr)
        Me.TabPage1.Controls.Add(Me.Label45)
        Me.TabPage1.Controls.Add(Me.inpHeUID)
        Me.TabPage1.Controls.Add(Me.Label25)
        Me.TabPage1.Controls.Add(Me.inpHeSteuerNr)
        Me.TabPage1.Controls.Add(Me.Label24)
        Me.TabPage1.Controls.Add(Me.inpHeReferat)
        Me.TabPage1.Controls.Add(Me.Label23)
        Me.TabPage1.Controls.Add(Me.cmbFinanzAmt)
        Me.TabPage1.Controls.Add(Me.Label22)
        Me.TabPage1.Controls.Add(Me.Label21)
        Me.TabPage1.Controls.Add(Me.inpHeEmail)
        Me.TabPage1.Controls.Add(Me.Label20)
        Me.TabPage1.Controls.Add(Me.inpHeTelefonNr)
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.inpHeOrt)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Controls.Add(Me.inpHePlz)
        Me.TabPage1.Controls.Add(Me.inpHeNationalitätSymb)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.inpHeTürNr)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.inpHeStock)
        Me.TabPage1.Controls.Add(Me.inpHeStiege)
        Me.TabPage1.Controls.Add(Me.inpHeBlock)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.inpHeStrasse)
        Me.TabPage1.Controls.Add(Me.cmbHeAnredeSymbol)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.inpHeName2)
        Me.TabPage1.Controls.Add(Me.inpHeName)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(758, 481)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Stammdaten"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'lblAdressenObjekt
        '
        Me.lblAdressenObjekt.Adresse = Nothing
        Me.lblAdressenObjekt.AdressName = Nothing
        Me.lblAdressenObjekt.AdressNummer = 0
        Me.lblAdressenObjekt.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.lblAdressenObjekt.BnRow = Nothing
        Me.lblAdressenObjekt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAdressenObjekt.Info = Nothing
        Me.lblAdressenObjekt.InitAnschriftTable = Nothing
        Me.lblAdressenObjekt.Location = New System.Drawing.Point(12, 25)
        Me.lblAdressenObjekt.Margin = New System.Windows.Forms.Padding(4)
        Me.lblAdressenObjekt.Name = "lblAdressenObjekt"
        Me.lblAdressenObjekt.Size = New System.Drawing.Size(279, 174)
        Me.lblAdressenObjekt.StammKz = hvwNeuAnlagen.frmBaseNeuAnlage.StammKz.He
        Me.lblAdressenObjekt.TabIndex = 44
        Me.lblAdressenObjekt.VersandAdresse = False
        '
        'chkMailVersand
        '
        Me.chkMailVersand.AutoSize = True
        Me.chkMailVersand.Location = New System.Drawing.Point(312, 344)
        Me.chkMailVersand.Name = "chkMailVersand"
        Me.chkMailVersand.Size = New System.Drawing.Size(138, 17)
        Me.chkMailVersand.TabIndex = 43
        Me.chkMailVersand.Text = "Mailversand aktivieren?"
        Me.chkMailVersand.UseVisualStyleBackColor = True
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(283, 306)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(112, 13)
        Me.Label46.TabIndex = 42
        Me.Label46.Text = "HE-Versteuerungs-Art:"
        '
        'cmbVersteuerungsKz
        '
        Me.cmbVersteuerungsKz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVersteuerungsKz.FormattingEnabled = True
        Me.cmbVersteuerungsKz.Location = New System.Drawing.Point(401, 303)
        Me.cmbVersteuerungsKz.Name = "cmbVersteuerungsKz"
        Me.cmbVersteuerungsKz.Size = New System.Drawing.Size(87, 21)
        Me.cmbVersteuerungsKz.TabIndex = 41
        '
        'cmdAdresseÄndern
        '
        Me.cmdAdresseÄndern.Image = My.Resources.Resources.gear
        Me.cmdAdresseÄndern.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdAdresseÄndern.Location = New System.Drawing.Point(212, 164)
        Me.cmdAdresseÄndern.Name = "cmdAdresseÄndern"
        Me.cmdAdresseÄndern.Size = New System.Drawing.Size(79, 35)
        Me.cmdAdresseÄndern.TabIndex = 40
        Me.cmdAdresseÄndern.Text = "Ändern"
        Me.cmdAdresseÄndern.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAdresseÄndern.UseVisualStyleBackColor = True
        '
        'lblAdresseText
        '
        Me.lblAdresseText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAdresseText.Location = New System.Drawing.Point(12, 29)
        Me.lblAdresseText.Name = "lblAdresseText"
        Me.lblAdresseText.Size = New System.Drawing.Size(279, 170)
        Me.lblAdresseText.TabIndex = 39
        Me.lblAdresseText.Text = "#"
        '
        'lblAdrNr
        '
        Me.lblAdrNr.AutoSize = True
        Me.lblAdrNr.Location = New System.Drawing.Point(94, 6)
        Me.lblAdrNr.Name = "lblAdrNr"
        Me.lblAdrNr.Size = New System.Drawing.Size(45, 13)
        Me.lblAdrNr.TabIndex = 38
        Me.lblAdrNr.Text = "Label30"
        Me.lblAdrNr.Visible = False
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(9, 6)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(79, 13)
        Me.Label45.TabIndex = 37
        Me.Label45.Text = "Adressnummer:"
        Me.Label45.Visible = False
        '
        'inpHeUID
        '
        Me.inpHeUID.AnzDezimalzahlen = 0
        Me.inpHeUID.BearbNummer = 0
        Me.inpHeUID.Fehlermeldungen = False
        Me.inpHeUID.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHeUID.KeinMinus = False
        Me.inpHeUID.KeinTausendPkt = False
        Me.inpHeUID.Location = New System.Drawing.Point(401, 278)
        Me.inpHeUID.MaxWert = New Decimal(New Integer() {15, 0, 0, 0})
        Me.inpHeUID.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHeUID.Name = "inpHeUID"
        Me.inpHeUID.NullerDatumMitBuchungsJahr = 0
        Me.inpHeUID.oldWert = Nothing
        Me.inpHeUID.Size = New System.Drawing.Size(64, 20)
        Me.inpHeUID.TabIndex = 33
        Me.inpHeUID.WertVorStellen = False
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(349, 281)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(46, 13)
        Me.Label25.TabIndex = 32
        Me.Label25.Text = "He-UID:"
        '
        'inpHeSteuerNr
        '
        Me.inpHeSteuerNr.AnzDezimalzahlen = 0
        Me.inpHeSteuerNr.BearbNummer = 0
        Me.inpHeSteuerNr.Fehlermeldungen = False
        Me.inpHeSteuerNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHeSteuerNr.KeinMinus = False
        Me.inpHeSteuerNr.KeinTausendPkt = False
        Me.inpHeSteuerNr.Location = New System.Drawing.Point(453, 254)
        Me.inpHeSteuerNr.MaxWert = New Decimal(New Integer() {8, 0, 0, 0})
        Me.inpHeSteuerNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHeSteuerNr.Name = "inpHeSteuerNr"
        Me.inpHeSteuerNr.NullerDatumMitBuchungsJahr = 0
        Me.inpHeSteuerNr.oldWert = Nothing
        Me.inpHeSteuerNr.Size = New System.Drawing.Size(132, 20)
        Me.inpHeSteuerNr.TabIndex = 31
        Me.inpHeSteuerNr.WertVorStellen = False
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(337, 257)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(58, 13)
        Me.Label24.TabIndex = 30
        Me.Label24.Text = "Steuer-Nr.:"
        '
        'inpHeReferat
        '
        Me.inpHeReferat.AnzDezimalzahlen = 0
        Me.inpHeReferat.BearbNummer = 0
        Me.inpHeReferat.Fehlermeldungen = False
        Me.inpHeReferat.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpHeReferat.KeinMinus = True
        Me.inpHeReferat.KeinTausendPkt = True
        Me.inpHeReferat.Location = New System.Drawing.Point(653, 254)
        Me.inpHeReferat.MaxWert = New Decimal(New Integer() {3, 0, 0, 0})
        Me.inpHeReferat.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHeReferat.Name = "inpHeReferat"
        Me.inpHeReferat.NullerDatumMitBuchungsJahr = 0
        Me.inpHeReferat.oldWert = Nothing
        Me.inpHeReferat.Size = New System.Drawing.Size(28, 20)
        Me.inpHeReferat.TabIndex = 29
        Me.inpHeReferat.WertVorStellen = False
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(602, 257)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(45, 13)
        Me.Label23.TabIndex = 28
        Me.Label23.Text = "Referat:"
        '
        'cmbFinanzAmt
        '
        Me.cmbFinanzAmt.FormattingEnabled = True
        Me.cmbFinanzAmt.Location = New System.Drawing.Point(401, 228)
        Me.cmbFinanzAmt.Name = "cmbFinanzAmt"
        Me.cmbFinanzAmt.Size = New System.Drawing.Size(280, 21)
        Me.cmbFinanzAmt.TabIndex = 27
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(337, 231)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(58, 13)
        Me.Label22.TabIndex = 26
        Me.Label22.Text = "Finanzamt:"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(16, 182)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(39, 13)
        Me.Label21.TabIndex = 25
        Me.Label21.Text = "E-Mail:"
        Me.Label21.Visible = False
        '
        'inpHeEmail
        '
        Me.inpHeEmail.AnzDezimalzahlen = 0
        Me.inpHeEmail.BearbNummer = 0
        Me.inpHeEmail.Fehlermeldungen = False
        Me.inpHeEmail.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHeEmail.KeinMinus = False
        Me.inpHeEmail.KeinTausendPkt = False
        Me.inpHeEmail.Location = New System.Drawing.Point(61, 179)
        Me.inpHeEmail.MaxWert = New Decimal(New Integer() {255, 0, 0, 0})
        Me.inpHeEmail.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHeEmail.Name = "inpHeEmail"
        Me.inpHeEmail.NullerDatumMitBuchungsJahr = 0
        Me.inpHeEmail.oldWert = Nothing
        Me.inpHeEmail.Size = New System.Drawing.Size(202, 20)
        Me.inpHeEmail.TabIndex = 24
        Me.inpHeEmail.Visible = False
        Me.inpHeEmail.WertVorStellen = False
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(9, 161)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(46, 13)
        Me.Label20.TabIndex = 23
        Me.Label20.Text = "Telefon:"
        Me.Label20.Visible = False
        '
        'inpHeTelefonNr
        '
        Me.inpHeTelefonNr.AnzDezimalzahlen = 0
        Me.inpHeTelefonNr.BearbNummer = 0
        Me.inpHeTelefonNr.Fehlermeldungen = False
        Me.inpHeTelefonNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHeTelefonNr.KeinMinus = False
        Me.inpHeTelefonNr.KeinTausendPkt = False
        Me.inpHeTelefonNr.Location = New System.Drawing.Point(61, 158)
        Me.inpHeTelefonNr.MaxWert = New Decimal(New Integer() {30, 0, 0, 0})
        Me.inpHeTelefonNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHeTelefonNr.Name = "inpHeTelefonNr"
        Me.inpHeTelefonNr.NullerDatumMitBuchungsJahr = 0
        Me.inpHeTelefonNr.oldWert = Nothing
        Me.inpHeTelefonNr.Size = New System.Drawing.Size(202, 20)
        Me.inpHeTelefonNr.TabIndex = 22
        Me.inpHeTelefonNr.Visible = False
        Me.inpHeTelefonNr.WertVorStellen = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.inpHeSammHeHeNr)
        Me.GroupBox1.Controls.Add(Me.Label19)
        Me.GroupBox1.Controls.Add(Me.inpHeSammHeObjNr)
        Me.GroupBox1.Controls.Add(Me.Label18)
        Me.GroupBox1.Controls.Add(Me.Label17)
        Me.GroupBox1.Controls.Add(Me.inpHeBisDatum)
        Me.GroupBox1.Controls.Add(Me.Label16)
        Me.GroupBox1.Controls.Add(Me.inpHeAbDatum)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.inpHeAnteile)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.inpHeAnteileBruchNenner)
        Me.GroupBox1.Controls.Add(Me.inpHeAnteileBruchZähler)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Location = New System.Drawing.Point(14, 215)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(245, 146)
        Me.GroupBox1.TabIndex = 21
        Me.GroupBox1.TabStop = False
        '
        'inpHeSammHeHeNr
        '
        Me.inpHeSammHeHeNr.AnzDezimalzahlen = 0
        Me.inpHeSammHeHeNr.BearbNummer = 0
        Me.inpHeSammHeHeNr.Fehlermeldungen = False
        Me.inpHeSammHeHeNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpHeSammHeHeNr.KeinMinus = True
        Me.inpHeSammHeHeNr.KeinTausendPkt = True
        Me.inpHeSammHeHeNr.Location = New System.Drawing.Point(103, 122)
        Me.inpHeSammHeHeNr.MaxWert = New Decimal(New Integer() {5, 0, 0, 0})
        Me.inpHeSammHeHeNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHeSammHeHeNr.Name = "inpHeSammHeHeNr"
        Me.inpHeSammHeHeNr.NullerDatumMitBuchungsJahr = 0
        Me.inpHeSammHeHeNr.oldWert = Nothing
        Me.inpHeSammHeHeNr.Size = New System.Drawing.Size(50, 20)
        Me.inpHeSammHeHeNr.TabIndex = 13
        Me.inpHeSammHeHeNr.WertVorStellen = False
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(8, 126)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(89, 13)
        Me.Label19.TabIndex = 12
        Me.Label19.Text = "Sammel-HeHeNr:"
        '
        'inpHeSammHeObjNr
        '
        Me.inpHeSammHeObjNr.AnzDezimalzahlen = 0
        Me.inpHeSammHeObjNr.BearbNummer = 0
        Me.inpHeSammHeObjNr.Fehlermeldungen = False
        Me.inpHeSammHeObjNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpHeSammHeObjNr.KeinMinus = True
        Me.inpHeSammHeObjNr.KeinTausendPkt = True
        Me.inpHeSammHeObjNr.Location = New System.Drawing.Point(103, 103)
        Me.inpHeSammHeObjNr.MaxWert = New Decimal(New Integer() {5, 0, 0, 0})
        Me.inpHeSammHeObjNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHeSammHeObjNr.Name = "inpHeSammHeObjNr"
        Me.inpHeSammHeObjNr.NullerDatumMitBuchungsJahr = 0
        Me.inpHeSammHeObjNr.oldWert = Nothing
        Me.inpHeSammHeObjNr.Size = New System.Drawing.Size(50, 20)
        Me.inpHeSammHeObjNr.TabIndex = 11
        Me.inpHeSammHeObjNr.WertVorStellen = False
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(6, 105)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(91, 13)
        Me.Label18.TabIndex = 10
        Me.Label18.Text = "Sammel-ObjHeNr:"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(21, 82)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(58, 13)
        Me.Label17.TabIndex = 9
        Me.Label17.Text = "Enddatum:"
        '
        'inpHeBisDatum
        '
        Me.inpHeBisDatum.AnzDezimalzahlen = 0
        Me.inpHeBisDatum.BearbNummer = 0
        Me.inpHeBisDatum.Fehlermeldungen = False
        Me.inpHeBisDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpHeBisDatum.KeinMinus = False
        Me.inpHeBisDatum.KeinTausendPkt = False
        Me.inpHeBisDatum.Location = New System.Drawing.Point(85, 79)
        Me.inpHeBisDatum.MaxWert = New Decimal(New Integer() {10, 0, 0, 0})
        Me.inpHeBisDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHeBisDatum.Name = "inpHeBisDatum"
        Me.inpHeBisDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpHeBisDatum.oldWert = Nothing
        Me.inpHeBisDatum.Size = New System.Drawing.Size(66, 20)
        Me.inpHeBisDatum.TabIndex = 8
        Me.inpHeBisDatum.WertVorStellen = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(7, 61)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(72, 13)
        Me.Label16.TabIndex = 7
        Me.Label16.Text = "Beginndatum:"
        '
        'inpHeAbDatum
        '
        Me.inpHeAbDatum.AnzDezimalzahlen = 0
        Me.inpHeAbDatum.BearbNummer = 0
        Me.inpHeAbDatum.Fehlermeldungen = False
        Me.inpHeAbDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpHeAbDatum.KeinMinus = False
        Me.inpHeAbDatum.KeinTausendPkt = False
        Me.inpHeAbDatum.Location = New System.Drawing.Point(85, 58)
        Me.inpHeAbDatum.MaxWert = New Decimal(New Integer() {10, 0, 0, 0})
        Me.inpHeAbDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHeAbDatum.Name = "inpHeAbDatum"
        Me.inpHeAbDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpHeAbDatum.oldWert = Nothing
        Me.inpHeAbDatum.Size = New System.Drawing.Size(66, 20)
        Me.inpHeAbDatum.TabIndex = 6
        Me.inpHeAbDatum.WertVorStellen = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(26, 35)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(53, 13)
        Me.Label15.TabIndex = 5
        Me.Label15.Text = "Anteile %:"
        '
        'inpHeAnteile
        '
        Me.inpHeAnteile.AnzDezimalzahlen = 4
        Me.inpHeAnteile.BearbNummer = 0
        Me.inpHeAnteile.Fehlermeldungen = False
        Me.inpHeAnteile.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpHeAnteile.KeinMinus = True
        Me.inpHeAnteile.KeinTausendPkt = True
        Me.inpHeAnteile.Location = New System.Drawing.Point(85, 32)
        Me.inpHeAnteile.MaxWert = New Decimal(New Integer() {12, 0, 0, 0})
        Me.inpHeAnteile.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHeAnteile.Name = "inpHeAnteile"
        Me.inpHeAnteile.NullerDatumMitBuchungsJahr = 0
        Me.inpHeAnteile.oldWert = Nothing
        Me.inpHeAnteile.Size = New System.Drawing.Size(65, 20)
        Me.inpHeAnteile.TabIndex = 4
        Me.inpHeAnteile.WertVorStellen = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(141, 16)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(12, 13)
        Me.Label14.TabIndex = 3
        Me.Label14.Text = "/"
        '
        'inpHeAnteileBruchNenner
        '
        Me.inpHeAnteileBruchNenner.AnzDezimalzahlen = 0
        Me.inpHeAnteileBruchNenner.BearbNummer = 0
        Me.inpHeAnteileBruchNenner.Fehlermeldungen = False
        Me.inpHeAnteileBruchNenner.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpHeAnteileBruchNenner.KeinMinus = True
        Me.inpHeAnteileBruchNenner.KeinTausendPkt = True
        Me.inpHeAnteileBruchNenner.Location = New System.Drawing.Point(157, 13)
        Me.inpHeAnteileBruchNenner.MaxWert = New Decimal(New Integer() {6, 0, 0, 0})
        Me.inpHeAnteileBruchNenner.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHeAnteileBruchNenner.Name = "inpHeAnteileBruchNenner"
        Me.inpHeAnteileBruchNenner.NullerDatumMitBuchungsJahr = 0
        Me.inpHeAnteileBruchNenner.oldWert = Nothing
        Me.inpHeAnteileBruchNenner.Size = New System.Drawing.Size(50, 20)
        Me.inpHeAnteileBruchNenner.TabIndex = 2
        Me.inpHeAnteileBruchNenner.WertVorStellen = False
        '
        'inpHeAnteileBruchZähler
        '
        Me.inpHeAnteileBruchZähler.AnzDezimalzahlen = 0
        Me.inpHeAnteileBruchZähler.BearbNummer = 0
        Me.inpHeAnteileBruchZähler.Fehlermeldungen = False
        Me.inpHeAnteileBruchZähler.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpHeAnteileBruchZähler.KeinMinus = True
        Me.inpHeAnteileBruchZähler.KeinTausendPkt = True
        Me.inpHeAnteileBruchZähler.Location = New System.Drawing.Point(85, 13)
        Me.inpHeAnteileBruchZähler.MaxWert = New Decimal(New Integer() {6, 0, 0, 0})
        Me.inpHeAnteileBruchZähler.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHeAnteileBruchZähler.Name = "inpHeAnteileBruchZähler"
        Me.inpHeAnteileBruchZähler.NullerDatumMitBuchungsJahr = 0
        Me.inpHeAnteileBruchZähler.oldWert = Nothing
        Me.inpHeAnteileBruchZähler.Size = New System.Drawing.Size(50, 20)
        Me.inpHeAnteileBruchZähler.TabIndex = 1
        Me.inpHeAnteileBruchZähler.WertVorStellen = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 16)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(73, 13)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Anteile Bruch:"
        '
        'inpHeOrt
        '
        Me.inpHeOrt.AnzDezimalzahlen = 0
        Me.inpHeOrt.BearbNummer = 0
        Me.inpHeOrt.Fehlermeldungen = False
        Me.inpHeOrt.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHeOrt.KeinMinus = False
        Me.inpHeOrt.KeinTausendPkt = False
        Me.inpHeOrt.Location = New System.Drawing.Point(128, 132)
        Me.inpHeOrt.MaxWert = New Decimal(New Integer() {40, 0, 0, 0})
        Me.inpHeOrt.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHeOrt.Name = "inpHeOrt"
        Me.inpHeOrt.NullerDatumMitBuchungsJahr = 0
        Me.inpHeOrt.oldWert = Nothing
        Me.inpHeOrt.Size = New System.Drawing.Size(135, 20)
        Me.inpHeOrt.TabIndex = 20
        Me.inpHeOrt.Visible = False
        Me.inpHeOrt.WertVorStellen = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(103, 136)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(24, 13)
        Me.Label11.TabIndex = 19
        Me.Label11.Text = "Ort:"
        Me.Label11.Visible = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(25, 136)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(30, 13)
        Me.Label12.TabIndex = 18
        Me.Label12.Text = "PLZ:"
        Me.Label12.Visible = False
        '
        'inpHePlz
        '
        Me.inpHePlz.AnzDezimalzahlen = 0
        Me.inpHePlz.BearbNummer = 0
        Me.inpHePlz.Fehlermeldungen = False
        Me.inpHePlz.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpHePlz.KeinMinus = True
        Me.inpHePlz.KeinTausendPkt = True
        Me.inpHePlz.Location = New System.Drawing.Point(61, 132)
        Me.inpHePlz.MaxWert = New Decimal(New Integer() {5, 0, 0, 0})
        Me.inpHePlz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHePlz.Name = "inpHePlz"
        Me.inpHePlz.NullerDatumMitBuchungsJahr = 0
        Me.inpHePlz.oldWert = Nothing
        Me.inpHePlz.Size = New System.Drawing.Size(39, 20)
        Me.inpHePlz.TabIndex = 17
        Me.inpHePlz.Visible = False
        Me.inpHePlz.WertVorStellen = False
        '
        'inpHeNationalitätSymb
        '
        Me.inpHeNationalitätSymb.AnzDezimalzahlen = 0
        Me.inpHeNationalitätSymb.BearbNummer = 0
        Me.inpHeNationalitätSymb.Fehlermeldungen = False
        Me.inpHeNationalitätSymb.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHeNationalitätSymb.KeinMinus = False
        Me.inpHeNationalitätSymb.KeinTausendPkt = False
        Me.inpHeNationalitätSymb.Location = New System.Drawing.Point(231, 113)
        Me.inpHeNationalitätSymb.MaxWert = New Decimal(New Integer() {10, 0, 0, 0})
        Me.inpHeNationalitätSymb.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHeNationalitätSymb.Name = "inpHeNationalitätSymb"
        Me.inpHeNationalitätSymb.NullerDatumMitBuchungsJahr = 0
        Me.inpHeNationalitätSymb.oldWert = Nothing
        Me.inpHeNationalitätSymb.Size = New System.Drawing.Size(32, 20)
        Me.inpHeNationalitätSymb.TabIndex = 16
        Me.inpHeNationalitätSymb.WertVorStellen = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(125, 117)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(100, 13)
        Me.Label10.TabIndex = 15
        Me.Label10.Text = "Nationalitätssymbol:"
        Me.Label10.Visible = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(29, 116)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(26, 13)
        Me.Label9.TabIndex = 14
        Me.Label9.Text = "Tür:"
        Me.Label9.Visible = False
        '
        'inpHeTürNr
        '
        Me.inpHeTürNr.AnzDezimalzahlen = 0
        Me.inpHeTürNr.BearbNummer = 0
        Me.inpHeTürNr.Fehlermeldungen = False
        Me.inpHeTürNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHeTürNr.KeinMinus = False
        Me.inpHeTürNr.KeinTausendPkt = False
        Me.inpHeTürNr.Location = New System.Drawing.Point(61, 113)
        Me.inpHeTürNr.MaxWert = New Decimal(New Integer() {10, 0, 0, 0})
        Me.inpHeTürNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHeTürNr.Name = "inpHeTürNr"
        Me.inpHeTürNr.NullerDatumMitBuchungsJahr = 0
        Me.inpHeTürNr.oldWert = Nothing
        Me.inpHeTürNr.Size = New System.Drawing.Size(33, 20)
        Me.inpHeTürNr.TabIndex = 13
        Me.inpHeTürNr.Visible = False
        Me.inpHeTürNr.WertVorStellen = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(187, 97)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(38, 13)
        Me.Label8.TabIndex = 12
        Me.Label8.Text = "Stock:"
        Me.Label8.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(100, 97)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(40, 13)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Stiege:"
        Me.Label7.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(18, 97)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(37, 13)
        Me.Label6.TabIndex = 10
        Me.Label6.Text = "Block:"
        Me.Label6.Visible = False
        '
        'inpHeStock
        '
        Me.inpHeStock.AnzDezimalzahlen = 0
        Me.inpHeStock.BearbNummer = 0
        Me.inpHeStock.Fehlermeldungen = False
        Me.inpHeStock.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHeStock.KeinMinus = False
        Me.inpHeStock.KeinTausendPkt = False
        Me.inpHeStock.Location = New System.Drawing.Point(231, 94)
        Me.inpHeStock.MaxWert = New Decimal(New Integer() {10, 0, 0, 0})
        Me.inpHeStock.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHeStock.Name = "inpHeStock"
        Me.inpHeStock.NullerDatumMitBuchungsJahr = 0
        Me.inpHeStock.oldWert = Nothing
        Me.inpHeStock.Size = New System.Drawing.Size(32, 20)
        Me.inpHeStock.TabIndex = 9
        Me.inpHeStock.WertVorStellen = False
        '
        'inpHeStiege
        '
        Me.inpHeStiege.AnzDezimalzahlen = 0
        Me.inpHeStiege.BearbNummer = 0
        Me.inpHeStiege.Fehlermeldungen = False
        Me.inpHeStiege.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHeStiege.KeinMinus = False
        Me.inpHeStiege.KeinTausendPkt = False
        Me.inpHeStiege.Location = New System.Drawing.Point(146, 94)
        Me.inpHeStiege.MaxWert = New Decimal(New Integer() {10, 0, 0, 0})
        Me.inpHeStiege.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHeStiege.Name = "inpHeStiege"
        Me.inpHeStiege.NullerDatumMitBuchungsJahr = 0
        Me.inpHeStiege.oldWert = Nothing
        Me.inpHeStiege.Size = New System.Drawing.Size(33, 20)
        Me.inpHeStiege.TabIndex = 8
        Me.inpHeStiege.Visible = False
        Me.inpHeStiege.WertVorStellen = False
        '
        'inpHeBlock
        '
        Me.inpHeBlock.AnzDezimalzahlen = 0
        Me.inpHeBlock.BearbNummer = 0
        Me.inpHeBlock.Fehlermeldungen = False
        Me.inpHeBlock.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHeBlock.KeinMinus = False
        Me.inpHeBlock.KeinTausendPkt = False
        Me.inpHeBlock.Location = New System.Drawing.Point(61, 94)
        Me.inpHeBlock.MaxWert = New Decimal(New Integer() {10, 0, 0, 0})
        Me.inpHeBlock.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHeBlock.Name = "inpHeBlock"
        Me.inpHeBlock.NullerDatumMitBuchungsJahr = 0
        Me.inpHeBlock.oldWert = Nothing
        Me.inpHeBlock.Size = New System.Drawing.Size(33, 20)
        Me.inpHeBlock.TabIndex = 7
        Me.inpHeBlock.Visible = False
        Me.inpHeBlock.WertVorStellen = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(7, 78)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(48, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Adresse:"
        Me.Label5.Visible = False
        '
        'inpHeStrasse
        '
        Me.inpHeStrasse.AnzDezimalzahlen = 0
        Me.inpHeStrasse.BearbNummer = 0
        Me.inpHeStrasse.Fehlermeldungen = False
        Me.inpHeStrasse.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHeStrasse.KeinMinus = False
        Me.inpHeStrasse.KeinTausendPkt = False
        Me.inpHeStrasse.Location = New System.Drawing.Point(61, 75)
        Me.inpHeStrasse.MaxWert = New Decimal(New Integer() {40, 0, 0, 0})
        Me.inpHeStrasse.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHeStrasse.Name = "inpHeStrasse"
        Me.inpHeStrasse.NullerDatumMitBuchungsJahr = 0
        Me.inpHeStrasse.oldWert = Nothing
        Me.inpHeStrasse.Size = New System.Drawing.Size(202, 20)
        Me.inpHeStrasse.TabIndex = 5
        Me.inpHeStrasse.Visible = False
        Me.inpHeStrasse.WertVorStellen = False
        '
        'cmbHeAnredeSymbol
        '
        Me.cmbHeAnredeSymbol.FormattingEnabled = True
        Me.cmbHeAnredeSymbol.Items.AddRange(New Object() {"Tl.", "Herr", "Frau", "Frl.", "Firma"})
        Me.cmbHeAnredeSymbol.Location = New System.Drawing.Point(61, 6)
        Me.cmbHeAnredeSymbol.Name = "cmbHeAnredeSymbol"
        Me.cmbHeAnredeSymbol.Size = New System.Drawing.Size(92, 21)
        Me.cmbHeAnredeSymbol.TabIndex = 4
        Me.cmbHeAnredeSymbol.Visible = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(11, 9)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(44, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Anrede:"
        Me.Label4.Visible = False
        '
        'inpHeName2
        '
        Me.inpHeName2.AnzDezimalzahlen = 0
        Me.inpHeName2.BearbNummer = 0
        Me.inpHeName2.Fehlermeldungen = False
        Me.inpHeName2.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHeName2.KeinMinus = False
        Me.inpHeName2.KeinTausendPkt = False
        Me.inpHeName2.Location = New System.Drawing.Point(61, 49)
        Me.inpHeName2.MaxWert = New Decimal(New Integer() {40, 0, 0, 0})
        Me.inpHeName2.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHeName2.Name = "inpHeName2"
        Me.inpHeName2.NullerDatumMitBuchungsJahr = 0
        Me.inpHeName2.oldWert = Nothing
        Me.inpHeName2.Size = New System.Drawing.Size(202, 20)
        Me.inpHeName2.TabIndex = 2
        Me.inpHeName2.Visible = False
        Me.inpHeName2.WertVorStellen = False
        '
        'inpHeName
        '
        Me.inpHeName.AnzDezimalzahlen = 0
        Me.inpHeName.BearbNummer = 0
        Me.inpHeName.Fehlermeldungen = False
        Me.inpHeName.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHeName.KeinMinus = False
        Me.inpHeName.KeinTausendPkt = False
        Me.inpHeName.Location = New System.Drawing.Point(61, 30)
        Me.inpHeName.MaxWert = New Decimal(New Integer() {40, 0, 0, 0})
        Me.inpHeName.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHeName.Name = "inpHeName"
        Me.inpHeName.NullerDatumMitBuchungsJahr = 0
        Me.inpHeName.oldWert = Nothing
        Me.inpHeName.Size = New System.Drawing.Size(202, 20)
        Me.inpHeName.TabIndex = 1
        Me.inpHeName.Visible = False
        Me.inpHeName.WertVorStellen = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(17, 33)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Name:"
        Me.Label3.Visible = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.cmdBlzAuswahlhilfe)
        Me.TabPage2.Controls.Add(Me.lblBankName)
        Me.TabPage2.Controls.Add(Me.Label30)
        Me.TabPage2.Controls.Add(Me.inpHeKontoBezeich)
        Me.TabPage2.Controls.Add(Me.Label29)
        Me.TabPage2.Controls.Add(Me.Label28)
        Me.TabPage2.Controls.Add(Me.Label27)
        Me.TabPage2.Controls.Add(Me.Label26)
        Me.TabPage2.Controls.Add(Me.inpHeBIC)
        Me.TabPage2.Controls.Add(Me.inpHeIBAN)
        Me.TabPage2.Controls.Add(Me.inpHeBankltz)
        Me.TabPage2.Controls.Add(Me.inpHeBankKontoNr)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(758, 481)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Bankverbindung"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'cmdBlzAuswahlhilfe
        '
        Me.cmdBlzAuswahlhilfe.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdBlzAuswahlhilfe.Image = My.Resources.Resources.AuswahlHilfe
        Me.cmdBlzAuswahlhilfe.Location = New System.Drawing.Point(176, 51)
        Me.cmdBlzAuswahlhilfe.Name = "cmdBlzAuswahlhilfe"
        Me.cmdBlzAuswahlhilfe.Size = New System.Drawing.Size(28, 25)
        Me.cmdBlzAuswahlhilfe.TabIndex = 14
        Me.cmdBlzAuswahlhilfe.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdBlzAuswahlhilfe.UseVisualStyleBackColor = True
        '
        'lblBankName
        '
        Me.lblBankName.AutoSize = True
        Me.lblBankName.Location = New System.Drawing.Point(210, 56)
        Me.lblBankName.Name = "lblBankName"
        Me.lblBankName.Size = New System.Drawing.Size(14, 13)
        Me.lblBankName.TabIndex = 10
        Me.lblBankName.Text = "#"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(10, 9)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(99, 13)
        Me.Label30.TabIndex = 9
        Me.Label30.Text = "Kontobezeichnung:"
        '
        'inpHeKontoBezeich
        '
        Me.inpHeKontoBezeich.AnzDezimalzahlen = 0
        Me.inpHeKontoBezeich.BearbNummer = 0
        Me.inpHeKontoBezeich.Fehlermeldungen = False
        Me.inpHeKontoBezeich.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHeKontoBezeich.KeinMinus = False
        Me.inpHeKontoBezeich.KeinTausendPkt = False
        Me.inpHeKontoBezeich.Location = New System.Drawing.Point(113, 6)
        Me.inpHeKontoBezeich.MaxWert = New Decimal(New Integer() {35, 0, 0, 0})
        Me.inpHeKontoBezeich.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHeKontoBezeich.Name = "inpHeKontoBezeich"
        Me.inpHeKontoBezeich.NullerDatumMitBuchungsJahr = 0
        Me.inpHeKontoBezeich.oldWert = Nothing
        Me.inpHeKontoBezeich.Size = New System.Drawing.Size(154, 20)
        Me.inpHeKontoBezeich.TabIndex = 8
        Me.inpHeKontoBezeich.WertVorStellen = False
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(80, 103)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(27, 13)
        Me.Label29.TabIndex = 7
        Me.Label29.Text = "BIC:"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(72, 82)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(35, 13)
        Me.Label28.TabIndex = 6
        Me.Label28.Text = "IBAN:"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(40, 56)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(67, 13)
        Me.Label27.TabIndex = 5
        Me.Label27.Text = "Bankleitzahl:"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(32, 35)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(75, 13)
        Me.Label26.TabIndex = 4
        Me.Label26.Text = "Kontonummer:"
        '
        'inpHeBIC
        '
        Me.inpHeBIC.AnzDezimalzahlen = 0
        Me.inpHeBIC.BearbNummer = 0
        Me.inpHeBIC.Fehlermeldungen = False
        Me.inpHeBIC.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHeBIC.KeinMinus = False
        Me.inpHeBIC.KeinTausendPkt = False
        Me.inpHeBIC.Location = New System.Drawing.Point(113, 100)
        Me.inpHeBIC.MaxWert = New Decimal(New Integer() {11, 0, 0, 0})
        Me.inpHeBIC.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHeBIC.Name = "inpHeBIC"
        Me.inpHeBIC.NullerDatumMitBuchungsJahr = 0
        Me.inpHeBIC.oldWert = Nothing
        Me.inpHeBIC.Size = New System.Drawing.Size(57, 20)
        Me.inpHeBIC.TabIndex = 3
        Me.inpHeBIC.WertVorStellen = False
        '
        'inpHeIBAN
        '
        Me.inpHeIBAN.AnzDezimalzahlen = 0
        Me.inpHeIBAN.BearbNummer = 0
        Me.inpHeIBAN.Fehlermeldungen = False
        Me.inpHeIBAN.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHeIBAN.KeinMinus = False
        Me.inpHeIBAN.KeinTausendPkt = False
        Me.inpHeIBAN.Location = New System.Drawing.Point(113, 79)
        Me.inpHeIBAN.MaxWert = New Decimal(New Integer() {35, 0, 0, 0})
        Me.inpHeIBAN.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHeIBAN.Name = "inpHeIBAN"
        Me.inpHeIBAN.NullerDatumMitBuchungsJahr = 0
        Me.inpHeIBAN.oldWert = Nothing
        Me.inpHeIBAN.Size = New System.Drawing.Size(154, 20)
        Me.inpHeIBAN.TabIndex = 2
        Me.inpHeIBAN.WertVorStellen = False
        '
        'inpHeBankltz
        '
        Me.inpHeBankltz.AnzDezimalzahlen = 0
        Me.inpHeBankltz.BearbNummer = 0
        Me.inpHeBankltz.Fehlermeldungen = False
        Me.inpHeBankltz.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpHeBankltz.KeinMinus = True
        Me.inpHeBankltz.KeinTausendPkt = True
        Me.inpHeBankltz.Location = New System.Drawing.Point(113, 53)
        Me.inpHeBankltz.MaxWert = New Decimal(New Integer() {10, 0, 0, 0})
        Me.inpHeBankltz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHeBankltz.Name = "inpHeBankltz"
        Me.inpHeBankltz.NullerDatumMitBuchungsJahr = 0
        Me.inpHeBankltz.oldWert = Nothing
        Me.inpHeBankltz.Size = New System.Drawing.Size(57, 20)
        Me.inpHeBankltz.TabIndex = 1
        Me.inpHeBankltz.WertVorStellen = False
        '
        'inpHeBankKontoNr
        '
        Me.inpHeBankKontoNr.AnzDezimalzahlen = 0
        Me.inpHeBankKontoNr.BearbNummer = 0
        Me.inpHeBankKontoNr.Fehlermeldungen = False
        Me.inpHeBankKontoNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpHeBankKontoNr.KeinMinus = True
        Me.inpHeBankKontoNr.KeinTausendPkt = True
        Me.inpHeBankKontoNr.Location = New System.Drawing.Point(113, 32)
        Me.inpHeBankKontoNr.MaxWert = New Decimal(New Integer() {11, 0, 0, 0})
        Me.inpHeBankKontoNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHeBankKontoNr.Name = "inpHeBankKontoNr"
        Me.inpHeBankKontoNr.NullerDatumMitBuchungsJahr = 0
        Me.inpHeBankKontoNr.oldWert = Nothing
        Me.inpHeBankKontoNr.Size = New System.Drawing.Size(154, 20)
        Me.inpHeBankKontoNr.TabIndex = 0
        Me.inpHeBankKontoNr.WertVorStellen = False
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.cmbNeuGroßrep)
        Me.TabPage3.Controls.Add(Me.Label34)
        Me.TabPage3.Controls.Add(Me.grdInstandh)
        Me.TabPage3.Controls.Add(Me.Label33)
        Me.TabPage3.Controls.Add(Me.Label32)
        Me.TabPage3.Controls.Add(Me.Label31)
        Me.TabPage3.Controls.Add(Me.grdHerstell)
        Me.TabPage3.Controls.Add(Me.grdGroßrep)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(758, 481)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Beiblatt Großrep., Instandh., Herst."
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'cmbNeuGroßrep
        '
        Me.cmbNeuGroßrep.FormattingEnabled = True
        Me.cmbNeuGroßrep.Items.AddRange(New Object() {"Nein", "Ja", "Autom"})
        Me.cmbNeuGroßrep.Location = New System.Drawing.Point(91, 285)
        Me.cmbNeuGroßrep.Name = "cmbNeuGroßrep"
        Me.cmbNeuGroßrep.Size = New System.Drawing.Size(60, 21)
        Me.cmbNeuGroßrep.TabIndex = 8
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(5, 288)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(80, 13)
        Me.Label34.TabIndex = 7
        Me.Label34.Text = "Neue Großrep.:"
        '
        'grdInstandh
        '
        Me.grdInstandh.AllowUserToAddRows = False
        Me.grdInstandh.AllowUserToDeleteRows = False
        Me.grdInstandh.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdInstandh.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colInstandPos, Me.colInstandJahr, Me.colInstandHaltung, Me.colInstandJN})
        Me.grdInstandh.Location = New System.Drawing.Point(242, 38)
        Me.grdInstandh.Name = "grdInstandh"
        Me.grdInstandh.RowHeadersWidth = 62
        Me.grdInstandh.Size = New System.Drawing.Size(230, 238)
        Me.grdInstandh.TabIndex = 6
        '
        'colInstandPos
        '
        Me.colInstandPos.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colInstandPos.HeaderText = "Pos"
        Me.colInstandPos.MinimumWidth = 8
        Me.colInstandPos.Name = "colInstandPos"
        Me.colInstandPos.ReadOnly = True
        Me.colInstandPos.Width = 50
        '
        'colInstandJahr
        '
        Me.colInstandJahr.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colInstandJahr.HeaderText = "Jahr"
        Me.colInstandJahr.MinimumWidth = 8
        Me.colInstandJahr.Name = "colInstandJahr"
        Me.colInstandJahr.ReadOnly = True
        Me.colInstandJahr.Width = 52
        '
        'colInstandHaltung
        '
        Me.colInstandHaltung.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle1.NullValue = "0"
        Me.colInstandHaltung.DefaultCellStyle = DataGridViewCellStyle1
        Me.colInstandHaltung.HeaderText = "Instandhaltung"
        Me.colInstandHaltung.MinimumWidth = 8
        Me.colInstandHaltung.Name = "colInstandHaltung"
        Me.colInstandHaltung.ReadOnly = True
        Me.colInstandHaltung.Width = 102
        '
        'colInstandJN
        '
        Me.colInstandJN.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle2.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.colInstandJN.DefaultCellStyle = DataGridViewCellStyle2
        Me.colInstandJN.HeaderText = "JN"
        Me.colInstandJN.MaxInputLength = 1
        Me.colInstandJN.MinimumWidth = 8
        Me.colInstandJN.Name = "colInstandJN"
        Me.colInstandJN.Width = 45
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(475, 22)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(98, 13)
        Me.Label33.TabIndex = 5
        Me.Label33.Text = "Herstellaufwand"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(239, 22)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(105, 13)
        Me.Label32.TabIndex = 4
        Me.Label32.Text = "Instandhaltungen"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(5, 22)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(99, 13)
        Me.Label31.TabIndex = 3
        Me.Label31.Text = "Großreperaturen"
        '
        'grdHerstell
        '
        Me.grdHerstell.AllowUserToAddRows = False
        Me.grdHerstell.AllowUserToDeleteRows = False
        Me.grdHerstell.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdHerstell.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colHerstellPos, Me.colHerstellJahr, Me.colHerstellAufwand, Me.colHerstellAfaJahre, Me.colHerstellJN})
        Me.grdHerstell.Location = New System.Drawing.Point(478, 38)
        Me.grdHerstell.Name = "grdHerstell"
        Me.grdHerstell.RowHeadersWidth = 62
        Me.grdHerstell.Size = New System.Drawing.Size(268, 238)
        Me.grdHerstell.TabIndex = 2
        '
        'colHerstellPos
        '
        Me.colHerstellPos.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colHerstellPos.HeaderText = "Pos"
        Me.colHerstellPos.MinimumWidth = 8
        Me.colHerstellPos.Name = "colHerstellPos"
        Me.colHerstellPos.ReadOnly = True
        Me.colHerstellPos.Width = 50
        '
        'colHerstellJahr
        '
        Me.colHerstellJahr.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colHerstellJahr.HeaderText = "Jahr"
        Me.colHerstellJahr.MinimumWidth = 8
        Me.colHerstellJahr.Name = "colHerstellJahr"
        Me.colHerstellJahr.ReadOnly = True
        Me.colHerstellJahr.Width = 52
        '
        'colHerstellAufwand
        '
        Me.colHerstellAufwand.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colHerstellAufwand.HeaderText = "Herstellaufwand"
        Me.colHerstellAufwand.MinimumWidth = 8
        Me.colHerstellAufwand.Name = "colHerstellAufwand"
        Me.colHerstellAufwand.ReadOnly = True
        Me.colHerstellAufwand.Width = 108
        '
        'colHerstellAfaJahre
        '
        Me.colHerstellAfaJahre.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colHerstellAfaJahre.HeaderText = "Afa-Jahre"
        Me.colHerstellAfaJahre.MinimumWidth = 8
        Me.colHerstellAfaJahre.Name = "colHerstellAfaJahre"
        Me.colHerstellAfaJahre.ReadOnly = True
        Me.colHerstellAfaJahre.Width = 77
        '
        'colHerstellJN
        '
        Me.colHerstellJN.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle3.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.colHerstellJN.DefaultCellStyle = DataGridViewCellStyle3
        Me.colHerstellJN.HeaderText = "JN"
        Me.colHerstellJN.MinimumWidth = 8
        Me.colHerstellJN.Name = "colHerstellJN"
        Me.colHerstellJN.Width = 45
        '
        'grdGroßrep
        '
        Me.grdGroßrep.AllowUserToAddRows = False
        Me.grdGroßrep.AllowUserToDeleteRows = False
        Me.grdGroßrep.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdGroßrep.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colGroßrepPos, Me.colGroßrepJahr, Me.colGroßrepReperatur, Me.colGroßrepJN})
        Me.grdGroßrep.Location = New System.Drawing.Point(8, 38)
        Me.grdGroßrep.Name = "grdGroßrep"
        Me.grdGroßrep.RowHeadersWidth = 62
        Me.grdGroßrep.Size = New System.Drawing.Size(228, 238)
        Me.grdGroßrep.TabIndex = 0
        '
        'colGroßrepPos
        '
        Me.colGroßrepPos.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colGroßrepPos.HeaderText = "Pos"
        Me.colGroßrepPos.MinimumWidth = 8
        Me.colGroßrepPos.Name = "colGroßrepPos"
        Me.colGroßrepPos.ReadOnly = True
        Me.colGroßrepPos.Width = 50
        '
        'colGroßrepJahr
        '
        Me.colGroßrepJahr.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colGroßrepJahr.HeaderText = "Jahr"
        Me.colGroßrepJahr.MinimumWidth = 8
        Me.colGroßrepJahr.Name = "colGroßrepJahr"
        Me.colGroßrepJahr.ReadOnly = True
        Me.colGroßrepJahr.Width = 52
        '
        'colGroßrepReperatur
        '
        Me.colGroßrepReperatur.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle4.NullValue = "0"
        Me.colGroßrepReperatur.DefaultCellStyle = DataGridViewCellStyle4
        Me.colGroßrepReperatur.HeaderText = "Großreperatur"
        Me.colGroßrepReperatur.MinimumWidth = 8
        Me.colGroßrepReperatur.Name = "colGroßrepReperatur"
        Me.colGroßrepReperatur.ReadOnly = True
        Me.colGroßrepReperatur.Width = 97
        '
        'colGroßrepJN
        '
        Me.colGroßrepJN.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.colGroßrepJN.DefaultCellStyle = DataGridViewCellStyle5
        Me.colGroßrepJN.HeaderText = "JN"
        Me.colGroßrepJN.MaxInputLength = 1
        Me.colGroßrepJN.MinimumWidth = 8
        Me.colGroßrepJN.Name = "colGroßrepJN"
        Me.colGroßrepJN.Width = 45
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.grdInstandsetzung)
        Me.TabPage4.Controls.Add(Me.cmdRücklageDel)
        Me.TabPage4.Controls.Add(Me.cmdRücklageNeu)
        Me.TabPage4.Controls.Add(Me.cmdInstandLöschen)
        Me.TabPage4.Controls.Add(Me.cmdInstandNeu)
        Me.TabPage4.Controls.Add(Me.Label44)
        Me.TabPage4.Controls.Add(Me.gridRücklagen)
        Me.TabPage4.Controls.Add(Me.Label43)
        Me.TabPage4.Controls.Add(Me.cmbNeuInstandS)
        Me.TabPage4.Controls.Add(Me.Label42)
        Me.TabPage4.Controls.Add(Me.cmbRücklageVeranlagungsjahr)
        Me.TabPage4.Controls.Add(Me.Label41)
        Me.TabPage4.Controls.Add(Me.Label40)
        Me.TabPage4.Controls.Add(Me.Label39)
        Me.TabPage4.Controls.Add(Me.Label38)
        Me.TabPage4.Controls.Add(Me.Label37)
        Me.TabPage4.Controls.Add(Me.Label36)
        Me.TabPage4.Controls.Add(Me.inpHeDirektAfaBetr)
        Me.TabPage4.Controls.Add(Me.inpHeAfaProz)
        Me.TabPage4.Controls.Add(Me.inpHeGrundantProz)
        Me.TabPage4.Controls.Add(Me.inpHeRestNutzJahre)
        Me.TabPage4.Controls.Add(Me.inpHeKaufpreis)
        Me.TabPage4.Controls.Add(Me.cmbHeAfaArt)
        Me.TabPage4.Controls.Add(Me.Label35)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(758, 481)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Beiblatt Instandsetzung"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'grdInstandsetzung
        '
        Me.grdInstandsetzung.AllowUserToAddRows = False
        Me.grdInstandsetzung.AllowUserToDeleteRows = False
        Me.grdInstandsetzung.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdInstandsetzung.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colInstandsetzungPos, Me.colInstandsetzungJahr, Me.colInstandsetzung, Me.colAFAJahre, Me.colAnfang15Jahre})
        Me.grdInstandsetzung.Location = New System.Drawing.Point(218, 26)
        Me.grdInstandsetzung.Name = "grdInstandsetzung"
        Me.grdInstandsetzung.RowHeadersWidth = 62
        Me.grdInstandsetzung.Size = New System.Drawing.Size(527, 261)
        Me.grdInstandsetzung.TabIndex = 16
        '
        'colInstandsetzungPos
        '
        Me.colInstandsetzungPos.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colInstandsetzungPos.HeaderText = "Pos"
        Me.colInstandsetzungPos.MinimumWidth = 8
        Me.colInstandsetzungPos.Name = "colInstandsetzungPos"
        Me.colInstandsetzungPos.ReadOnly = True
        Me.colInstandsetzungPos.Width = 50
        '
        'colInstandsetzungJahr
        '
        Me.colInstandsetzungJahr.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colInstandsetzungJahr.HeaderText = "Jahr"
        Me.colInstandsetzungJahr.MinimumWidth = 8
        Me.colInstandsetzungJahr.Name = "colInstandsetzungJahr"
        Me.colInstandsetzungJahr.ReadOnly = True
        Me.colInstandsetzungJahr.Width = 52
        '
        'colInstandsetzung
        '
        Me.colInstandsetzung.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        DataGridViewCellStyle6.Format = "N2"
        DataGridViewCellStyle6.NullValue = "##,##0.00"
        Me.colInstandsetzung.DefaultCellStyle = DataGridViewCellStyle6
        Me.colInstandsetzung.HeaderText = "Instandsetzung"
        Me.colInstandsetzung.MinimumWidth = 8
        Me.colInstandsetzung.Name = "colInstandsetzung"
        Me.colInstandsetzung.Width = 104
        '
        'colAFAJahre
        '
        DataGridViewCellStyle7.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.colAFAJahre.DefaultCellStyle = DataGridViewCellStyle7
        Me.colAFAJahre.HeaderText = "AFAJahre"
        Me.colAFAJahre.MinimumWidth = 8
        Me.colAFAJahre.Name = "colAFAJahre"
        Me.colAFAJahre.Width = 150
        '
        'colAnfang15Jahre
        '
        DataGridViewCellStyle8.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.colAnfang15Jahre.DefaultCellStyle = DataGridViewCellStyle8
        Me.colAnfang15Jahre.HeaderText = "Anfang15Jahre"
        Me.colAnfang15Jahre.MinimumWidth = 8
        Me.colAnfang15Jahre.Name = "colAnfang15Jahre"
        Me.colAnfang15Jahre.Width = 150
        '
        'cmdRücklageDel
        '
        Me.cmdRücklageDel.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.cmdRücklageDel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdRücklageDel.Location = New System.Drawing.Point(598, 288)
        Me.cmdRücklageDel.Name = "cmdRücklageDel"
        Me.cmdRücklageDel.Size = New System.Drawing.Size(113, 23)
        Me.cmdRücklageDel.TabIndex = 23
        Me.cmdRücklageDel.Text = "Jahreszeile löschen"
        Me.cmdRücklageDel.UseVisualStyleBackColor = False
        Me.cmdRücklageDel.Visible = False
        '
        'cmdRücklageNeu
        '
        Me.cmdRücklageNeu.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.cmdRücklageNeu.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdRücklageNeu.Location = New System.Drawing.Point(483, 288)
        Me.cmdRücklageNeu.Name = "cmdRücklageNeu"
        Me.cmdRücklageNeu.Size = New System.Drawing.Size(113, 23)
        Me.cmdRücklageNeu.TabIndex = 22
        Me.cmdRücklageNeu.Text = "Neue Jahreszeile"
        Me.cmdRücklageNeu.UseVisualStyleBackColor = False
        Me.cmdRücklageNeu.Visible = False
        '
        'cmdInstandLöschen
        '
        Me.cmdInstandLöschen.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.cmdInstandLöschen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdInstandLöschen.Location = New System.Drawing.Point(333, 288)
        Me.cmdInstandLöschen.Name = "cmdInstandLöschen"
        Me.cmdInstandLöschen.Size = New System.Drawing.Size(113, 23)
        Me.cmdInstandLöschen.TabIndex = 21
        Me.cmdInstandLöschen.Text = "Jahreszeile löschen"
        Me.cmdInstandLöschen.UseVisualStyleBackColor = False
        '
        'cmdInstandNeu
        '
        Me.cmdInstandNeu.BackColor = System.Drawing.SystemColors.GradientActiveCaption
        Me.cmdInstandNeu.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdInstandNeu.Location = New System.Drawing.Point(218, 288)
        Me.cmdInstandNeu.Name = "cmdInstandNeu"
        Me.cmdInstandNeu.Size = New System.Drawing.Size(113, 23)
        Me.cmdInstandNeu.TabIndex = 20
        Me.cmdInstandNeu.Text = "Neue Jahreszeile"
        Me.cmdInstandNeu.UseVisualStyleBackColor = False
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(449, 10)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(68, 13)
        Me.Label44.TabIndex = 19
        Me.Label44.Text = "Rücklagen"
        Me.Label44.Visible = False
        '
        'gridRücklagen
        '
        Me.gridRücklagen.AllowUserToAddRows = False
        Me.gridRücklagen.AllowUserToDeleteRows = False
        Me.gridRücklagen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridRücklagen.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colRücklagenPos, Me.colRücklagenJahr, Me.colRücklagen, Me.colRücklagenJN})
        Me.gridRücklagen.Location = New System.Drawing.Point(452, 26)
        Me.gridRücklagen.Name = "gridRücklagen"
        Me.gridRücklagen.RowHeadersWidth = 62
        Me.gridRücklagen.Size = New System.Drawing.Size(293, 261)
        Me.gridRücklagen.TabIndex = 18
        Me.gridRücklagen.Visible = False
        '
        'colRücklagenPos
        '
        Me.colRücklagenPos.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colRücklagenPos.HeaderText = "Pos"
        Me.colRücklagenPos.MinimumWidth = 8
        Me.colRücklagenPos.Name = "colRücklagenPos"
        Me.colRücklagenPos.ReadOnly = True
        Me.colRücklagenPos.Width = 50
        '
        'colRücklagenJahr
        '
        Me.colRücklagenJahr.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.colRücklagenJahr.HeaderText = "Jahr"
        Me.colRücklagenJahr.MinimumWidth = 8
        Me.colRücklagenJahr.Name = "colRücklagenJahr"
        Me.colRücklagenJahr.ReadOnly = True
        Me.colRücklagenJahr.Width = 52
        '
        'colRücklagen
        '
        Me.colRücklagen.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle9.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.colRücklagen.DefaultCellStyle = DataGridViewCellStyle9
        Me.colRücklagen.HeaderText = "Rücklage"
        Me.colRücklagen.MinimumWidth = 8
        Me.colRücklagen.Name = "colRücklagen"
        Me.colRücklagen.Width = 78
        '
        'colRücklagenJN
        '
        Me.colRücklagenJN.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.colRücklagenJN.DefaultCellStyle = DataGridViewCellStyle10
        Me.colRücklagenJN.HeaderText = "auflösen JNA"
        Me.colRücklagenJN.MinimumWidth = 8
        Me.colRücklagenJN.Name = "colRücklagenJN"
        Me.colRücklagenJN.Width = 95
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.Location = New System.Drawing.Point(215, 10)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(107, 13)
        Me.Label43.TabIndex = 17
        Me.Label43.Text = "Instandsetzungen"
        '
        'cmbNeuInstandS
        '
        Me.cmbNeuInstandS.FormattingEnabled = True
        Me.cmbNeuInstandS.Items.AddRange(New Object() {"Nein", "Ja"})
        Me.cmbNeuInstandS.Location = New System.Drawing.Point(101, 266)
        Me.cmbNeuInstandS.Name = "cmbNeuInstandS"
        Me.cmbNeuInstandS.Size = New System.Drawing.Size(111, 21)
        Me.cmbNeuInstandS.TabIndex = 15
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(13, 274)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(82, 13)
        Me.Label42.TabIndex = 14
        Me.Label42.Text = "Neue Instands.:"
        '
        'cmbRücklageVeranlagungsjahr
        '
        Me.cmbRücklageVeranlagungsjahr.FormattingEnabled = True
        Me.cmbRücklageVeranlagungsjahr.Items.AddRange(New Object() {"Nein", "Ja"})
        Me.cmbRücklageVeranlagungsjahr.Location = New System.Drawing.Point(101, 241)
        Me.cmbRücklageVeranlagungsjahr.Name = "cmbRücklageVeranlagungsjahr"
        Me.cmbRücklageVeranlagungsjahr.Size = New System.Drawing.Size(111, 21)
        Me.cmbRücklageVeranlagungsjahr.TabIndex = 13
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(3, 220)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(92, 39)
        Me.Label41.TabIndex = 12
        Me.Label41.Text = "Bildung neue" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Rücklage im" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Veranlagungsjahr:"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(3, 160)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(92, 13)
        Me.Label40.TabIndex = 11
        Me.Label40.Text = "Direkt-AfA-Betrag:"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(10, 134)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(85, 13)
        Me.Label39.TabIndex = 10
        Me.Label39.Text = "AfA Prozentsatz:"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(20, 108)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(75, 13)
        Me.Label38.TabIndex = 9
        Me.Label38.Text = "Grundanteil %:"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(14, 82)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(81, 13)
        Me.Label37.TabIndex = 8
        Me.Label37.Text = "Restnutz-Jahre:"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(41, 60)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(54, 13)
        Me.Label36.TabIndex = 7
        Me.Label36.Text = "Kaufpreis:"
        '
        'inpHeDirektAfaBetr
        '
        Me.inpHeDirektAfaBetr.AnzDezimalzahlen = 2
        Me.inpHeDirektAfaBetr.BearbNummer = 0
        Me.inpHeDirektAfaBetr.Fehlermeldungen = False
        Me.inpHeDirektAfaBetr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpHeDirektAfaBetr.KeinMinus = True
        Me.inpHeDirektAfaBetr.KeinTausendPkt = False
        Me.inpHeDirektAfaBetr.Location = New System.Drawing.Point(101, 157)
        Me.inpHeDirektAfaBetr.MaxWert = New Decimal(New Integer() {15, 0, 0, 0})
        Me.inpHeDirektAfaBetr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHeDirektAfaBetr.Name = "inpHeDirektAfaBetr"
        Me.inpHeDirektAfaBetr.NullerDatumMitBuchungsJahr = 0
        Me.inpHeDirektAfaBetr.oldWert = Nothing
        Me.inpHeDirektAfaBetr.Size = New System.Drawing.Size(111, 20)
        Me.inpHeDirektAfaBetr.TabIndex = 6
        Me.inpHeDirektAfaBetr.WertVorStellen = False
        '
        'inpHeAfaProz
        '
        Me.inpHeAfaProz.AnzDezimalzahlen = 2
        Me.inpHeAfaProz.BearbNummer = 0
        Me.inpHeAfaProz.Fehlermeldungen = False
        Me.inpHeAfaProz.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpHeAfaProz.KeinMinus = True
        Me.inpHeAfaProz.KeinTausendPkt = True
        Me.inpHeAfaProz.Location = New System.Drawing.Point(101, 131)
        Me.inpHeAfaProz.MaxWert = New Decimal(New Integer() {5, 0, 0, 0})
        Me.inpHeAfaProz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHeAfaProz.Name = "inpHeAfaProz"
        Me.inpHeAfaProz.NullerDatumMitBuchungsJahr = 0
        Me.inpHeAfaProz.oldWert = Nothing
        Me.inpHeAfaProz.Size = New System.Drawing.Size(111, 20)
        Me.inpHeAfaProz.TabIndex = 5
        Me.inpHeAfaProz.WertVorStellen = False
        '
        'inpHeGrundantProz
        '
        Me.inpHeGrundantProz.AnzDezimalzahlen = 2
        Me.inpHeGrundantProz.BearbNummer = 0
        Me.inpHeGrundantProz.Fehlermeldungen = False
        Me.inpHeGrundantProz.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpHeGrundantProz.KeinMinus = True
        Me.inpHeGrundantProz.KeinTausendPkt = True
        Me.inpHeGrundantProz.Location = New System.Drawing.Point(101, 105)
        Me.inpHeGrundantProz.MaxWert = New Decimal(New Integer() {6, 0, 0, 0})
        Me.inpHeGrundantProz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHeGrundantProz.Name = "inpHeGrundantProz"
        Me.inpHeGrundantProz.NullerDatumMitBuchungsJahr = 0
        Me.inpHeGrundantProz.oldWert = Nothing
        Me.inpHeGrundantProz.Size = New System.Drawing.Size(111, 20)
        Me.inpHeGrundantProz.TabIndex = 4
        Me.inpHeGrundantProz.WertVorStellen = False
        '
        'inpHeRestNutzJahre
        '
        Me.inpHeRestNutzJahre.AnzDezimalzahlen = 0
        Me.inpHeRestNutzJahre.BearbNummer = 0
        Me.inpHeRestNutzJahre.Fehlermeldungen = False
        Me.inpHeRestNutzJahre.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpHeRestNutzJahre.KeinMinus = True
        Me.inpHeRestNutzJahre.KeinTausendPkt = True
        Me.inpHeRestNutzJahre.Location = New System.Drawing.Point(101, 79)
        Me.inpHeRestNutzJahre.MaxWert = New Decimal(New Integer() {3, 0, 0, 0})
        Me.inpHeRestNutzJahre.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHeRestNutzJahre.Name = "inpHeRestNutzJahre"
        Me.inpHeRestNutzJahre.NullerDatumMitBuchungsJahr = 0
        Me.inpHeRestNutzJahre.oldWert = Nothing
        Me.inpHeRestNutzJahre.Size = New System.Drawing.Size(111, 20)
        Me.inpHeRestNutzJahre.TabIndex = 3
        Me.inpHeRestNutzJahre.WertVorStellen = False
        '
        'inpHeKaufpreis
        '
        Me.inpHeKaufpreis.AnzDezimalzahlen = 2
        Me.inpHeKaufpreis.BearbNummer = 0
        Me.inpHeKaufpreis.Fehlermeldungen = False
        Me.inpHeKaufpreis.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpHeKaufpreis.KeinMinus = True
        Me.inpHeKaufpreis.KeinTausendPkt = False
        Me.inpHeKaufpreis.Location = New System.Drawing.Point(101, 53)
        Me.inpHeKaufpreis.MaxWert = New Decimal(New Integer() {15, 0, 0, 0})
        Me.inpHeKaufpreis.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHeKaufpreis.Name = "inpHeKaufpreis"
        Me.inpHeKaufpreis.NullerDatumMitBuchungsJahr = 0
        Me.inpHeKaufpreis.oldWert = Nothing
        Me.inpHeKaufpreis.Size = New System.Drawing.Size(111, 20)
        Me.inpHeKaufpreis.TabIndex = 2
        Me.inpHeKaufpreis.WertVorStellen = False
        '
        'cmbHeAfaArt
        '
        Me.cmbHeAfaArt.FormattingEnabled = True
        Me.cmbHeAfaArt.Items.AddRange(New Object() {"keine Definition", "He-Anteil vom Objekt-Einheitswert", "He-Anteil an Anschaffungskosten", "He-Anteil an fikt.Ansch.kosten", "He-Afa ""lt.Vorjahre""", "He-Afa ""lt.Beilage""", "He-Afa ohne Text"})
        Me.cmbHeAfaArt.Location = New System.Drawing.Point(16, 26)
        Me.cmbHeAfaArt.Name = "cmbHeAfaArt"
        Me.cmbHeAfaArt.Size = New System.Drawing.Size(196, 21)
        Me.cmbHeAfaArt.TabIndex = 1
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(13, 10)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(42, 13)
        Me.Label35.TabIndex = 0
        Me.Label35.Text = "Afa-Art:"
        '
        'inpHeFinanzamtsKz
        '
        Me.inpHeFinanzamtsKz.AnzDezimalzahlen = 0
        Me.inpHeFinanzamtsKz.BearbNummer = 0
        Me.inpHeFinanzamtsKz.Enabled = False
        Me.inpHeFinanzamtsKz.Fehlermeldungen = False
        Me.inpHeFinanzamtsKz.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpHeFinanzamtsKz.KeinMinus = True
        Me.inpHeFinanzamtsKz.KeinTausendPkt = True
        Me.inpHeFinanzamtsKz.Location = New System.Drawing.Point(401, 254)
        Me.inpHeFinanzamtsKz.MaxWert = New Decimal(New Integer() {4, 0, 0, 0})
        Me.inpHeFinanzamtsKz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHeFinanzamtsKz.Name = "inpHeFinanzamtsKz"
        Me.inpHeFinanzamtsKz.NullerDatumMitBuchungsJahr = 0
        Me.inpHeFinanzamtsKz.oldWert = Nothing
        Me.inpHeFinanzamtsKz.Size = New System.Drawing.Size(46, 20)
        Me.inpHeFinanzamtsKz.TabIndex = 45
        Me.inpHeFinanzamtsKz.WertVorStellen = False
        '
        'frmHeStamm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(932, 707)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblHeName)
        Me.Controls.Add(Me.SelHeNr)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.SelObjNr)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmHeStamm"
        Me.Text = "Form1"
        Me.Controls.SetChildIndex(Me.SelObjNr, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.TabControl1, 0)
        Me.Controls.SetChildIndex(Me.SelHeNr, 0)
        Me.Controls.SetChildIndex(Me.lblHeName, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.grdInstandh, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdHerstell, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.grdGroßrep, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        CType(Me.grdInstandsetzung, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.gridRücklagen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
