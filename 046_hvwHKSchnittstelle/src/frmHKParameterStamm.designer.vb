Partial Class frmHKParameterStamm
    Inherits quariRa.hvwStandardForm

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmHKParameterStamm))
        Me.lblHKSatzartText = New System.Windows.Forms.Label()
        Me.cmbHKSatzart = New System.Windows.Forms.ComboBox()
        Me.lblHZLieferantText = New System.Windows.Forms.Label()
        Me.cmbHkFirmen = New System.Windows.Forms.ComboBox()
        Me.gridFeldDefinitionen = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnEditHkFirma = New System.Windows.Forms.Button()
        Me.btnNewHkFirma = New System.Windows.Forms.Button()
        Me.grpHKFirma = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.inpHKFFAHvAnschrift = New InputFeld.InputField()
        Me.inpHKFFAHvPlz = New InputFeld.InputField()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.inpHKFFAHvOrt = New InputFeld.InputField()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.inpHKFFAHvTelNr = New InputFeld.InputField()
        Me.inpHKFMail = New InputFeld.InputField()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.inpHKFFAHvAnsprechPartner = New InputFeld.InputField()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.inpHKFFAHvName = New InputFeld.InputField()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.grpHkSatzArt = New System.Windows.Forms.GroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.inpHKSADateiFormat = New InputFeld.InputField()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.inpHKSADateiNameSpez = New InputFeld.InputField()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.inpHKSAGueltigAb = New InputFeld.InputField()
        Me.cmbHKSASendRecieve = New System.Windows.Forms.ComboBox()
        Me.cmbHKSAVarFix = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.inpHKSABezeichnung = New InputFeld.InputField()
        Me.btnNewHkSatzArt = New System.Windows.Forms.Button()
        Me.btnEditHkSatzArt = New System.Windows.Forms.Button()
        Me.grpHKSatzAufbau = New System.Windows.Forms.GroupBox()
        Me.btnSaveDBField = New System.Windows.Forms.Button()
        Me.btnEditFormate = New System.Windows.Forms.Button()
        Me.btnUmschluesselTabelleForm = New System.Windows.Forms.Button()
        Me.inpHKSDbSpaltenname = New InputFeld.InputField()
        Me.inpHKSDbTabellenname = New InputFeld.InputField()
        Me.btnGetHvwTabellen = New System.Windows.Forms.Button()
        Me.cmbHKSDbSpaltenname = New System.Windows.Forms.ComboBox()
        Me.cmbHKSDbTabellenname = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.grpSchluesselFelder = New System.Windows.Forms.GroupBox()
        Me.rdAnlagenID = New System.Windows.Forms.RadioButton()
        Me.rdKundennummer = New System.Windows.Forms.RadioButton()
        Me.rdAbnehmerID = New System.Windows.Forms.RadioButton()
        Me.chkIstSchluesselFeld = New System.Windows.Forms.CheckBox()
        Me.cmbUmschluesselung = New System.Windows.Forms.ComboBox()
        Me.chkUmschluesselTabelle = New System.Windows.Forms.CheckBox()
        Me.cmbHKSAuffuellzeichen = New System.Windows.Forms.ComboBox()
        Me.chkHKSReserveFeld = New System.Windows.Forms.CheckBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.chkFixerText = New System.Windows.Forms.CheckBox()
        Me.inpHKSFixerText = New InputFeld.InputField()
        Me.cmbHKSFeldDefinition = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.cmbHKSKommaStellen = New System.Windows.Forms.ComboBox()
        Me.lblKommastellenHeader = New System.Windows.Forms.Label()
        Me.cmbHKSFormat = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.inpHKSLen = New InputFeld.InputField()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.rtcHKSBemerkungen = New System.Windows.Forms.RichTextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.inpHKSInhalt = New InputFeld.InputField()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.lblFeldNr = New System.Windows.Forms.Label()
        Me.btnMoveUpFeld = New System.Windows.Forms.Button()
        Me.btnMoveDownFeld = New System.Windows.Forms.Button()
        Me.btnNewHkFeld = New System.Windows.Forms.Button()
        Me.btnEditHkFeld = New System.Windows.Forms.Button()
        Me.btnDeleteHkFirma = New System.Windows.Forms.Button()
        Me.btnDeleteHkSatzArt = New System.Windows.Forms.Button()
        Me.btnDeleteHkFeld = New System.Windows.Forms.Button()
        CType(Me.gridFeldDefinitionen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpHKFirma.SuspendLayout()
        Me.grpHkSatzArt.SuspendLayout()
        Me.grpHKSatzAufbau.SuspendLayout()
        Me.grpSchluesselFelder.SuspendLayout()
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
        'lblHKSatzartText
        '
        Me.lblHKSatzartText.AutoSize = True
        Me.lblHKSatzartText.Location = New System.Drawing.Point(22, 152)
        Me.lblHKSatzartText.Name = "lblHKSatzartText"
        Me.lblHKSatzartText.Size = New System.Drawing.Size(117, 13)
        Me.lblHKSatzartText.TabIndex = 100013
        Me.lblHKSatzartText.Text = "Verarbeitungs-Variante:"
        '
        'cmbHKSatzart
        '
        Me.cmbHKSatzart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHKSatzart.FormattingEnabled = True
        Me.cmbHKSatzart.Location = New System.Drawing.Point(25, 168)
        Me.cmbHKSatzart.Name = "cmbHKSatzart"
        Me.cmbHKSatzart.Size = New System.Drawing.Size(194, 21)
        Me.cmbHKSatzart.TabIndex = 100012
        '
        'lblHZLieferantText
        '
        Me.lblHZLieferantText.AutoSize = True
        Me.lblHZLieferantText.Location = New System.Drawing.Point(22, 70)
        Me.lblHZLieferantText.Name = "lblHZLieferantText"
        Me.lblHZLieferantText.Size = New System.Drawing.Size(87, 13)
        Me.lblHZLieferantText.TabIndex = 100011
        Me.lblHZLieferantText.Text = "Heiz-Lieferanten:"
        '
        'cmbHkFirmen
        '
        Me.cmbHkFirmen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHkFirmen.FormattingEnabled = True
        Me.cmbHkFirmen.Location = New System.Drawing.Point(25, 86)
        Me.cmbHkFirmen.Name = "cmbHkFirmen"
        Me.cmbHkFirmen.Size = New System.Drawing.Size(193, 21)
        Me.cmbHkFirmen.TabIndex = 100010
        '
        'gridFeldDefinitionen
        '
        Me.gridFeldDefinitionen.AllowUserToAddRows = False
        Me.gridFeldDefinitionen.AllowUserToDeleteRows = False
        Me.gridFeldDefinitionen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridFeldDefinitionen.Location = New System.Drawing.Point(25, 254)
        Me.gridFeldDefinitionen.MultiSelect = False
        Me.gridFeldDefinitionen.Name = "gridFeldDefinitionen"
        Me.gridFeldDefinitionen.ReadOnly = True
        Me.gridFeldDefinitionen.Size = New System.Drawing.Size(193, 305)
        Me.gridFeldDefinitionen.TabIndex = 100014
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(22, 238)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(101, 13)
        Me.Label1.TabIndex = 100015
        Me.Label1.Text = "Felder / Satzaufbau"
        '
        'btnEditHkFirma
        '
        Me.btnEditHkFirma.Location = New System.Drawing.Point(225, 86)
        Me.btnEditHkFirma.Name = "btnEditHkFirma"
        Me.btnEditHkFirma.Size = New System.Drawing.Size(114, 23)
        Me.btnEditHkFirma.TabIndex = 100031
        Me.btnEditHkFirma.Text = "Fa. Bearbeiten"
        Me.btnEditHkFirma.UseVisualStyleBackColor = True
        '
        'btnNewHkFirma
        '
        Me.btnNewHkFirma.Location = New System.Drawing.Point(225, 106)
        Me.btnNewHkFirma.Name = "btnNewHkFirma"
        Me.btnNewHkFirma.Size = New System.Drawing.Size(114, 23)
        Me.btnNewHkFirma.TabIndex = 100032
        Me.btnNewHkFirma.Text = "Neue Fa."
        Me.btnNewHkFirma.UseVisualStyleBackColor = True
        '
        'grpHKFirma
        '
        Me.grpHKFirma.Controls.Add(Me.Label4)
        Me.grpHKFirma.Controls.Add(Me.inpHKFFAHvAnschrift)
        Me.grpHKFirma.Controls.Add(Me.inpHKFFAHvPlz)
        Me.grpHKFirma.Controls.Add(Me.Label15)
        Me.grpHKFirma.Controls.Add(Me.inpHKFFAHvOrt)
        Me.grpHKFirma.Controls.Add(Me.Label12)
        Me.grpHKFirma.Controls.Add(Me.Label11)
        Me.grpHKFirma.Controls.Add(Me.Label10)
        Me.grpHKFirma.Controls.Add(Me.inpHKFFAHvTelNr)
        Me.grpHKFirma.Controls.Add(Me.inpHKFMail)
        Me.grpHKFirma.Controls.Add(Me.Label5)
        Me.grpHKFirma.Controls.Add(Me.inpHKFFAHvAnsprechPartner)
        Me.grpHKFirma.Controls.Add(Me.Label3)
        Me.grpHKFirma.Controls.Add(Me.inpHKFFAHvName)
        Me.grpHKFirma.Controls.Add(Me.Label2)
        Me.grpHKFirma.Enabled = False
        Me.grpHKFirma.Location = New System.Drawing.Point(350, 86)
        Me.grpHKFirma.Name = "grpHKFirma"
        Me.grpHKFirma.Size = New System.Drawing.Size(706, 19)
        Me.grpHKFirma.TabIndex = 100033
        Me.grpHKFirma.TabStop = False
        Me.grpHKFirma.Text = "Neue Heizkostenfirma / bearbeite Heizlieferant"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(19, 168)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 13)
        Me.Label4.TabIndex = 100044
        Me.Label4.Text = "Ansprechpartner:"
        '
        'inpHKFFAHvAnschrift
        '
        Me.inpHKFFAHvAnschrift.AnzDezimalzahlen = 0
        Me.inpHKFFAHvAnschrift.BearbNummer = CType(0, Long)
        Me.inpHKFFAHvAnschrift.Fehlermeldungen = False
        Me.inpHKFFAHvAnschrift.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHKFFAHvAnschrift.KeinMinus = False
        Me.inpHKFFAHvAnschrift.KeinTausendPkt = False
        Me.inpHKFFAHvAnschrift.Location = New System.Drawing.Point(22, 111)
        Me.inpHKFFAHvAnschrift.MaxWert = 100.0R
        Me.inpHKFFAHvAnschrift.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHKFFAHvAnschrift.Name = "inpHKFFAHvAnschrift"
        Me.inpHKFFAHvAnschrift.NullerDatumMitBuchungsJahr = CType(0, Long)
        Me.inpHKFFAHvAnschrift.oldWert = Nothing
        Me.inpHKFFAHvAnschrift.Size = New System.Drawing.Size(430, 20)
        Me.inpHKFFAHvAnschrift.TabIndex = 100032
        Me.inpHKFFAHvAnschrift.WertVorStellen = False
        '
        'inpHKFFAHvPlz
        '
        Me.inpHKFFAHvPlz.AnzDezimalzahlen = 0
        Me.inpHKFFAHvPlz.BearbNummer = CType(0, Long)
        Me.inpHKFFAHvPlz.Fehlermeldungen = False
        Me.inpHKFFAHvPlz.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpHKFFAHvPlz.KeinMinus = True
        Me.inpHKFFAHvPlz.KeinTausendPkt = True
        Me.inpHKFFAHvPlz.Location = New System.Drawing.Point(468, 110)
        Me.inpHKFFAHvPlz.MaxWert = 5.0R
        Me.inpHKFFAHvPlz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHKFFAHvPlz.Name = "inpHKFFAHvPlz"
        Me.inpHKFFAHvPlz.NullerDatumMitBuchungsJahr = CType(0, Long)
        Me.inpHKFFAHvPlz.oldWert = Nothing
        Me.inpHKFFAHvPlz.Size = New System.Drawing.Size(82, 20)
        Me.inpHKFFAHvPlz.TabIndex = 100033
        Me.inpHKFFAHvPlz.WertVorStellen = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(413, 210)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(39, 13)
        Me.Label15.TabIndex = 100043
        Me.Label15.Text = "E-Mail:"
        '
        'inpHKFFAHvOrt
        '
        Me.inpHKFFAHvOrt.AnzDezimalzahlen = 0
        Me.inpHKFFAHvOrt.BearbNummer = CType(0, Long)
        Me.inpHKFFAHvOrt.Fehlermeldungen = False
        Me.inpHKFFAHvOrt.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHKFFAHvOrt.KeinMinus = False
        Me.inpHKFFAHvOrt.KeinTausendPkt = False
        Me.inpHKFFAHvOrt.Location = New System.Drawing.Point(571, 110)
        Me.inpHKFFAHvOrt.MaxWert = 40.0R
        Me.inpHKFFAHvOrt.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHKFFAHvOrt.Name = "inpHKFFAHvOrt"
        Me.inpHKFFAHvOrt.NullerDatumMitBuchungsJahr = CType(0, Long)
        Me.inpHKFFAHvOrt.oldWert = Nothing
        Me.inpHKFFAHvOrt.Size = New System.Drawing.Size(173, 20)
        Me.inpHKFFAHvOrt.TabIndex = 100034
        Me.inpHKFFAHvOrt.WertVorStellen = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(233, 210)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(60, 13)
        Me.Label12.TabIndex = 100042
        Me.Label12.Text = "Telefon-Nr:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(574, 94)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(24, 13)
        Me.Label11.TabIndex = 100041
        Me.Label11.Text = "Ort:"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(465, 94)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(30, 13)
        Me.Label10.TabIndex = 100040
        Me.Label10.Text = "PLZ:"
        '
        'inpHKFFAHvTelNr
        '
        Me.inpHKFFAHvTelNr.AnzDezimalzahlen = 0
        Me.inpHKFFAHvTelNr.BearbNummer = CType(0, Long)
        Me.inpHKFFAHvTelNr.Fehlermeldungen = False
        Me.inpHKFFAHvTelNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHKFFAHvTelNr.KeinMinus = False
        Me.inpHKFFAHvTelNr.KeinTausendPkt = False
        Me.inpHKFFAHvTelNr.Location = New System.Drawing.Point(236, 226)
        Me.inpHKFFAHvTelNr.MaxWert = 25.0R
        Me.inpHKFFAHvTelNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHKFFAHvTelNr.Name = "inpHKFFAHvTelNr"
        Me.inpHKFFAHvTelNr.NullerDatumMitBuchungsJahr = CType(0, Long)
        Me.inpHKFFAHvTelNr.oldWert = Nothing
        Me.inpHKFFAHvTelNr.Size = New System.Drawing.Size(164, 20)
        Me.inpHKFFAHvTelNr.TabIndex = 100036
        Me.inpHKFFAHvTelNr.WertVorStellen = False
        '
        'inpHKFMail
        '
        Me.inpHKFMail.AnzDezimalzahlen = 0
        Me.inpHKFMail.BearbNummer = CType(0, Long)
        Me.inpHKFMail.Fehlermeldungen = False
        Me.inpHKFMail.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHKFMail.KeinMinus = False
        Me.inpHKFMail.KeinTausendPkt = False
        Me.inpHKFMail.Location = New System.Drawing.Point(416, 226)
        Me.inpHKFMail.MaxWert = 100.0R
        Me.inpHKFMail.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHKFMail.Name = "inpHKFMail"
        Me.inpHKFMail.NullerDatumMitBuchungsJahr = CType(0, Long)
        Me.inpHKFMail.oldWert = Nothing
        Me.inpHKFMail.Size = New System.Drawing.Size(328, 20)
        Me.inpHKFMail.TabIndex = 100037
        Me.inpHKFMail.WertVorStellen = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(19, 94)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(112, 13)
        Me.Label5.TabIndex = 100039
        Me.Label5.Text = "Strasse/Hausnummer:"
        '
        'inpHKFFAHvAnsprechPartner
        '
        Me.inpHKFFAHvAnsprechPartner.AnzDezimalzahlen = 0
        Me.inpHKFFAHvAnsprechPartner.BearbNummer = CType(0, Long)
        Me.inpHKFFAHvAnsprechPartner.Fehlermeldungen = False
        Me.inpHKFFAHvAnsprechPartner.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHKFFAHvAnsprechPartner.KeinMinus = False
        Me.inpHKFFAHvAnsprechPartner.KeinTausendPkt = False
        Me.inpHKFFAHvAnsprechPartner.Location = New System.Drawing.Point(22, 226)
        Me.inpHKFFAHvAnsprechPartner.MaxWert = 255.0R
        Me.inpHKFFAHvAnsprechPartner.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHKFFAHvAnsprechPartner.Name = "inpHKFFAHvAnsprechPartner"
        Me.inpHKFFAHvAnsprechPartner.NullerDatumMitBuchungsJahr = CType(0, Long)
        Me.inpHKFFAHvAnsprechPartner.oldWert = Nothing
        Me.inpHKFFAHvAnsprechPartner.Size = New System.Drawing.Size(202, 20)
        Me.inpHKFFAHvAnsprechPartner.TabIndex = 100035
        Me.inpHKFFAHvAnsprechPartner.WertVorStellen = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(19, 210)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(136, 13)
        Me.Label3.TabIndex = 100032
        Me.Label3.Text = "Name d. Ansprechpartners:"
        '
        'inpHKFFAHvName
        '
        Me.inpHKFFAHvName.AnzDezimalzahlen = 0
        Me.inpHKFFAHvName.BearbNummer = CType(0, Long)
        Me.inpHKFFAHvName.Fehlermeldungen = False
        Me.inpHKFFAHvName.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHKFFAHvName.KeinMinus = False
        Me.inpHKFFAHvName.KeinTausendPkt = False
        Me.inpHKFFAHvName.Location = New System.Drawing.Point(22, 49)
        Me.inpHKFFAHvName.MaxWert = 255.0R
        Me.inpHKFFAHvName.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHKFFAHvName.Name = "inpHKFFAHvName"
        Me.inpHKFFAHvName.NullerDatumMitBuchungsJahr = CType(0, Long)
        Me.inpHKFFAHvName.oldWert = Nothing
        Me.inpHKFFAHvName.Size = New System.Drawing.Size(190, 20)
        Me.inpHKFFAHvName.TabIndex = 100031
        Me.inpHKFFAHvName.WertVorStellen = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(19, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(67, 13)
        Me.Label2.TabIndex = 100030
        Me.Label2.Text = "Firmenname:"
        '
        'grpHkSatzArt
        '
        Me.grpHkSatzArt.Controls.Add(Me.Label14)
        Me.grpHkSatzArt.Controls.Add(Me.Label13)
        Me.grpHkSatzArt.Controls.Add(Me.Label8)
        Me.grpHkSatzArt.Controls.Add(Me.inpHKSADateiFormat)
        Me.grpHkSatzArt.Controls.Add(Me.Label9)
        Me.grpHkSatzArt.Controls.Add(Me.inpHKSADateiNameSpez)
        Me.grpHkSatzArt.Controls.Add(Me.Label7)
        Me.grpHkSatzArt.Controls.Add(Me.inpHKSAGueltigAb)
        Me.grpHkSatzArt.Controls.Add(Me.cmbHKSASendRecieve)
        Me.grpHkSatzArt.Controls.Add(Me.cmbHKSAVarFix)
        Me.grpHkSatzArt.Controls.Add(Me.Label6)
        Me.grpHkSatzArt.Controls.Add(Me.inpHKSABezeichnung)
        Me.grpHkSatzArt.Enabled = False
        Me.grpHkSatzArt.Location = New System.Drawing.Point(350, 166)
        Me.grpHkSatzArt.Name = "grpHkSatzArt"
        Me.grpHkSatzArt.Size = New System.Drawing.Size(706, 19)
        Me.grpHkSatzArt.TabIndex = 100034
        Me.grpHkSatzArt.TabStop = False
        Me.grpHkSatzArt.Text = "neue Satz-Art / bearbeite Satz-Art:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(345, 135)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(106, 13)
        Me.Label14.TabIndex = 11
        Me.Label14.Text = "Senden/Empfangen:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(212, 135)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(86, 13)
        Me.Label13.TabIndex = 10
        Me.Label13.Text = "Satzaufbau ist...:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(345, 214)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(70, 13)
        Me.Label8.TabIndex = 9
        Me.Label8.Text = "Datei-Format:"
        '
        'inpHKSADateiFormat
        '
        Me.inpHKSADateiFormat.AnzDezimalzahlen = 0
        Me.inpHKSADateiFormat.BearbNummer = CType(0, Long)
        Me.inpHKSADateiFormat.Fehlermeldungen = False
        Me.inpHKSADateiFormat.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHKSADateiFormat.KeinMinus = False
        Me.inpHKSADateiFormat.KeinTausendPkt = False
        Me.inpHKSADateiFormat.Location = New System.Drawing.Point(344, 232)
        Me.inpHKSADateiFormat.MaxWert = 5.0R
        Me.inpHKSADateiFormat.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHKSADateiFormat.Name = "inpHKSADateiFormat"
        Me.inpHKSADateiFormat.NullerDatumMitBuchungsJahr = CType(0, Long)
        Me.inpHKSADateiFormat.oldWert = Nothing
        Me.inpHKSADateiFormat.Size = New System.Drawing.Size(105, 20)
        Me.inpHKSADateiFormat.TabIndex = 8
        Me.inpHKSADateiFormat.WertVorStellen = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(85, 214)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(124, 13)
        Me.Label9.TabIndex = 7
        Me.Label9.Text = "Dateiname-Spezifikation:"
        '
        'inpHKSADateiNameSpez
        '
        Me.inpHKSADateiNameSpez.AnzDezimalzahlen = 0
        Me.inpHKSADateiNameSpez.BearbNummer = CType(0, Long)
        Me.inpHKSADateiNameSpez.Fehlermeldungen = False
        Me.inpHKSADateiNameSpez.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHKSADateiNameSpez.KeinMinus = False
        Me.inpHKSADateiNameSpez.KeinTausendPkt = False
        Me.inpHKSADateiNameSpez.Location = New System.Drawing.Point(88, 232)
        Me.inpHKSADateiNameSpez.MaxWert = 255.0R
        Me.inpHKSADateiNameSpez.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHKSADateiNameSpez.Name = "inpHKSADateiNameSpez"
        Me.inpHKSADateiNameSpez.NullerDatumMitBuchungsJahr = CType(0, Long)
        Me.inpHKSADateiNameSpez.oldWert = Nothing
        Me.inpHKSADateiNameSpez.Size = New System.Drawing.Size(225, 20)
        Me.inpHKSADateiNameSpez.TabIndex = 6
        Me.inpHKSADateiNameSpez.WertVorStellen = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(89, 135)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(111, 13)
        Me.Label7.TabIndex = 5
        Me.Label7.Text = "Gültig Ab Monat/Jahr:"
        '
        'inpHKSAGueltigAb
        '
        Me.inpHKSAGueltigAb.AnzDezimalzahlen = 0
        Me.inpHKSAGueltigAb.BearbNummer = CType(0, Long)
        Me.inpHKSAGueltigAb.Fehlermeldungen = False
        Me.inpHKSAGueltigAb.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpHKSAGueltigAb.KeinMinus = False
        Me.inpHKSAGueltigAb.KeinTausendPkt = False
        Me.inpHKSAGueltigAb.Location = New System.Drawing.Point(88, 153)
        Me.inpHKSAGueltigAb.MaxWert = 7.0R
        Me.inpHKSAGueltigAb.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHKSAGueltigAb.Name = "inpHKSAGueltigAb"
        Me.inpHKSAGueltigAb.NullerDatumMitBuchungsJahr = CType(0, Long)
        Me.inpHKSAGueltigAb.oldWert = Nothing
        Me.inpHKSAGueltigAb.Size = New System.Drawing.Size(105, 20)
        Me.inpHKSAGueltigAb.TabIndex = 4
        Me.inpHKSAGueltigAb.WertVorStellen = False
        '
        'cmbHKSASendRecieve
        '
        Me.cmbHKSASendRecieve.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHKSASendRecieve.FormattingEnabled = True
        Me.cmbHKSASendRecieve.Location = New System.Drawing.Point(348, 150)
        Me.cmbHKSASendRecieve.Name = "cmbHKSASendRecieve"
        Me.cmbHKSASendRecieve.Size = New System.Drawing.Size(121, 21)
        Me.cmbHKSASendRecieve.TabIndex = 3
        '
        'cmbHKSAVarFix
        '
        Me.cmbHKSAVarFix.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHKSAVarFix.FormattingEnabled = True
        Me.cmbHKSAVarFix.Location = New System.Drawing.Point(215, 151)
        Me.cmbHKSAVarFix.Name = "cmbHKSAVarFix"
        Me.cmbHKSAVarFix.Size = New System.Drawing.Size(98, 21)
        Me.cmbHKSAVarFix.TabIndex = 2
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(89, 54)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(96, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Satz-Bezeichnung:"
        '
        'inpHKSABezeichnung
        '
        Me.inpHKSABezeichnung.AnzDezimalzahlen = 0
        Me.inpHKSABezeichnung.BearbNummer = CType(0, Long)
        Me.inpHKSABezeichnung.Fehlermeldungen = False
        Me.inpHKSABezeichnung.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHKSABezeichnung.KeinMinus = False
        Me.inpHKSABezeichnung.KeinTausendPkt = False
        Me.inpHKSABezeichnung.Location = New System.Drawing.Point(88, 72)
        Me.inpHKSABezeichnung.MaxWert = 255.0R
        Me.inpHKSABezeichnung.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHKSABezeichnung.Name = "inpHKSABezeichnung"
        Me.inpHKSABezeichnung.NullerDatumMitBuchungsJahr = CType(0, Long)
        Me.inpHKSABezeichnung.oldWert = Nothing
        Me.inpHKSABezeichnung.Size = New System.Drawing.Size(225, 20)
        Me.inpHKSABezeichnung.TabIndex = 0
        Me.inpHKSABezeichnung.WertVorStellen = False
        '
        'btnNewHkSatzArt
        '
        Me.btnNewHkSatzArt.Location = New System.Drawing.Point(225, 188)
        Me.btnNewHkSatzArt.Name = "btnNewHkSatzArt"
        Me.btnNewHkSatzArt.Size = New System.Drawing.Size(114, 23)
        Me.btnNewHkSatzArt.TabIndex = 100036
        Me.btnNewHkSatzArt.Text = "Neue Satzart"
        Me.btnNewHkSatzArt.UseVisualStyleBackColor = True
        '
        'btnEditHkSatzArt
        '
        Me.btnEditHkSatzArt.Location = New System.Drawing.Point(225, 168)
        Me.btnEditHkSatzArt.Name = "btnEditHkSatzArt"
        Me.btnEditHkSatzArt.Size = New System.Drawing.Size(114, 23)
        Me.btnEditHkSatzArt.TabIndex = 100035
        Me.btnEditHkSatzArt.Text = "Satzart Bearbeiten"
        Me.btnEditHkSatzArt.UseVisualStyleBackColor = True
        '
        'grpHKSatzAufbau
        '
        Me.grpHKSatzAufbau.Controls.Add(Me.btnSaveDBField)
        Me.grpHKSatzAufbau.Controls.Add(Me.btnEditFormate)
        Me.grpHKSatzAufbau.Controls.Add(Me.btnUmschluesselTabelleForm)
        Me.grpHKSatzAufbau.Controls.Add(Me.inpHKSDbSpaltenname)
        Me.grpHKSatzAufbau.Controls.Add(Me.inpHKSDbTabellenname)
        Me.grpHKSatzAufbau.Controls.Add(Me.btnGetHvwTabellen)
        Me.grpHKSatzAufbau.Controls.Add(Me.cmbHKSDbSpaltenname)
        Me.grpHKSatzAufbau.Controls.Add(Me.cmbHKSDbTabellenname)
        Me.grpHKSatzAufbau.Controls.Add(Me.Label23)
        Me.grpHKSatzAufbau.Controls.Add(Me.Label22)
        Me.grpHKSatzAufbau.Controls.Add(Me.grpSchluesselFelder)
        Me.grpHKSatzAufbau.Controls.Add(Me.chkIstSchluesselFeld)
        Me.grpHKSatzAufbau.Controls.Add(Me.cmbUmschluesselung)
        Me.grpHKSatzAufbau.Controls.Add(Me.chkUmschluesselTabelle)
        Me.grpHKSatzAufbau.Controls.Add(Me.cmbHKSAuffuellzeichen)
        Me.grpHKSatzAufbau.Controls.Add(Me.chkHKSReserveFeld)
        Me.grpHKSatzAufbau.Controls.Add(Me.Label21)
        Me.grpHKSatzAufbau.Controls.Add(Me.chkFixerText)
        Me.grpHKSatzAufbau.Controls.Add(Me.inpHKSFixerText)
        Me.grpHKSatzAufbau.Controls.Add(Me.cmbHKSFeldDefinition)
        Me.grpHKSatzAufbau.Controls.Add(Me.Label20)
        Me.grpHKSatzAufbau.Controls.Add(Me.cmbHKSKommaStellen)
        Me.grpHKSatzAufbau.Controls.Add(Me.lblKommastellenHeader)
        Me.grpHKSatzAufbau.Controls.Add(Me.cmbHKSFormat)
        Me.grpHKSatzAufbau.Controls.Add(Me.Label19)
        Me.grpHKSatzAufbau.Controls.Add(Me.inpHKSLen)
        Me.grpHKSatzAufbau.Controls.Add(Me.Label18)
        Me.grpHKSatzAufbau.Controls.Add(Me.rtcHKSBemerkungen)
        Me.grpHKSatzAufbau.Controls.Add(Me.Label17)
        Me.grpHKSatzAufbau.Controls.Add(Me.inpHKSInhalt)
        Me.grpHKSatzAufbau.Controls.Add(Me.Label16)
        Me.grpHKSatzAufbau.Controls.Add(Me.lblFeldNr)
        Me.grpHKSatzAufbau.Enabled = False
        Me.grpHKSatzAufbau.Location = New System.Drawing.Point(350, 256)
        Me.grpHKSatzAufbau.Name = "grpHKSatzAufbau"
        Me.grpHKSatzAufbau.Size = New System.Drawing.Size(707, 472)
        Me.grpHKSatzAufbau.TabIndex = 100037
        Me.grpHKSatzAufbau.TabStop = False
        Me.grpHKSatzAufbau.Text = "neue Felder / bearbeite Felder:"
        '
        'btnSaveDBField
        '
        Me.btnSaveDBField.Location = New System.Drawing.Point(620, 335)
        Me.btnSaveDBField.Name = "btnSaveDBField"
        Me.btnSaveDBField.Size = New System.Drawing.Size(53, 25)
        Me.btnSaveDBField.TabIndex = 32
        Me.btnSaveDBField.Text = "OK"
        Me.btnSaveDBField.UseVisualStyleBackColor = True
        '
        'btnEditFormate
        '
        Me.btnEditFormate.Location = New System.Drawing.Point(427, 111)
        Me.btnEditFormate.Name = "btnEditFormate"
        Me.btnEditFormate.Size = New System.Drawing.Size(119, 23)
        Me.btnEditFormate.TabIndex = 31
        Me.btnEditFormate.Text = "Formate Bearbeiten"
        Me.btnEditFormate.UseVisualStyleBackColor = True
        '
        'btnUmschluesselTabelleForm
        '
        Me.btnUmschluesselTabelleForm.Location = New System.Drawing.Point(671, 179)
        Me.btnUmschluesselTabelleForm.Name = "btnUmschluesselTabelleForm"
        Me.btnUmschluesselTabelleForm.Size = New System.Drawing.Size(30, 23)
        Me.btnUmschluesselTabelleForm.TabIndex = 30
        Me.btnUmschluesselTabelleForm.Text = "..."
        Me.btnUmschluesselTabelleForm.UseVisualStyleBackColor = True
        '
        'inpHKSDbSpaltenname
        '
        Me.inpHKSDbSpaltenname.AnzDezimalzahlen = 0
        Me.inpHKSDbSpaltenname.BearbNummer = CType(0, Long)
        Me.inpHKSDbSpaltenname.Enabled = False
        Me.inpHKSDbSpaltenname.Fehlermeldungen = False
        Me.inpHKSDbSpaltenname.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHKSDbSpaltenname.KeinMinus = False
        Me.inpHKSDbSpaltenname.KeinTausendPkt = False
        Me.inpHKSDbSpaltenname.Location = New System.Drawing.Point(472, 268)
        Me.inpHKSDbSpaltenname.MaxWert = 255.0R
        Me.inpHKSDbSpaltenname.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHKSDbSpaltenname.Name = "inpHKSDbSpaltenname"
        Me.inpHKSDbSpaltenname.NullerDatumMitBuchungsJahr = CType(0, Long)
        Me.inpHKSDbSpaltenname.oldWert = Nothing
        Me.inpHKSDbSpaltenname.ReadOnly = True
        Me.inpHKSDbSpaltenname.Size = New System.Drawing.Size(202, 20)
        Me.inpHKSDbSpaltenname.TabIndex = 29
        Me.inpHKSDbSpaltenname.WertVorStellen = False
        '
        'inpHKSDbTabellenname
        '
        Me.inpHKSDbTabellenname.AnzDezimalzahlen = 0
        Me.inpHKSDbTabellenname.BearbNummer = CType(0, Long)
        Me.inpHKSDbTabellenname.Enabled = False
        Me.inpHKSDbTabellenname.Fehlermeldungen = False
        Me.inpHKSDbTabellenname.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHKSDbTabellenname.KeinMinus = False
        Me.inpHKSDbTabellenname.KeinTausendPkt = False
        Me.inpHKSDbTabellenname.Location = New System.Drawing.Point(222, 268)
        Me.inpHKSDbTabellenname.MaxWert = 255.0R
        Me.inpHKSDbTabellenname.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHKSDbTabellenname.Name = "inpHKSDbTabellenname"
        Me.inpHKSDbTabellenname.NullerDatumMitBuchungsJahr = CType(0, Long)
        Me.inpHKSDbTabellenname.oldWert = Nothing
        Me.inpHKSDbTabellenname.ReadOnly = True
        Me.inpHKSDbTabellenname.Size = New System.Drawing.Size(232, 20)
        Me.inpHKSDbTabellenname.TabIndex = 28
        Me.inpHKSDbTabellenname.WertVorStellen = False
        '
        'btnGetHvwTabellen
        '
        Me.btnGetHvwTabellen.Location = New System.Drawing.Point(221, 337)
        Me.btnGetHvwTabellen.Name = "btnGetHvwTabellen"
        Me.btnGetHvwTabellen.Size = New System.Drawing.Size(35, 23)
        Me.btnGetHvwTabellen.TabIndex = 27
        Me.btnGetHvwTabellen.Text = "get"
        Me.btnGetHvwTabellen.UseVisualStyleBackColor = True
        '
        'cmbHKSDbSpaltenname
        '
        Me.cmbHKSDbSpaltenname.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHKSDbSpaltenname.Enabled = False
        Me.cmbHKSDbSpaltenname.FormattingEnabled = True
        Me.cmbHKSDbSpaltenname.Location = New System.Drawing.Point(472, 311)
        Me.cmbHKSDbSpaltenname.Name = "cmbHKSDbSpaltenname"
        Me.cmbHKSDbSpaltenname.Size = New System.Drawing.Size(202, 21)
        Me.cmbHKSDbSpaltenname.TabIndex = 26
        '
        'cmbHKSDbTabellenname
        '
        Me.cmbHKSDbTabellenname.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHKSDbTabellenname.Enabled = False
        Me.cmbHKSDbTabellenname.FormattingEnabled = True
        Me.cmbHKSDbTabellenname.Location = New System.Drawing.Point(221, 310)
        Me.cmbHKSDbTabellenname.Name = "cmbHKSDbTabellenname"
        Me.cmbHKSDbTabellenname.Size = New System.Drawing.Size(233, 21)
        Me.cmbHKSDbTabellenname.TabIndex = 25
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Enabled = False
        Me.Label23.Location = New System.Drawing.Point(469, 252)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(96, 13)
        Me.Label23.TabIndex = 24
        Me.Label23.Text = "DB - Spaltenname:"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Enabled = False
        Me.Label22.Location = New System.Drawing.Point(218, 252)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(101, 13)
        Me.Label22.TabIndex = 23
        Me.Label22.Text = "DB - Tabellenname:"
        '
        'grpSchluesselFelder
        '
        Me.grpSchluesselFelder.Controls.Add(Me.rdAnlagenID)
        Me.grpSchluesselFelder.Controls.Add(Me.rdKundennummer)
        Me.grpSchluesselFelder.Controls.Add(Me.rdAbnehmerID)
        Me.grpSchluesselFelder.Enabled = False
        Me.grpSchluesselFelder.Location = New System.Drawing.Point(39, 242)
        Me.grpSchluesselFelder.Name = "grpSchluesselFelder"
        Me.grpSchluesselFelder.Size = New System.Drawing.Size(154, 103)
        Me.grpSchluesselFelder.TabIndex = 22
        Me.grpSchluesselFelder.TabStop = False
        '
        'rdAnlagenID
        '
        Me.rdAnlagenID.AutoSize = True
        Me.rdAnlagenID.Location = New System.Drawing.Point(22, 44)
        Me.rdAnlagenID.Name = "rdAnlagenID"
        Me.rdAnlagenID.Size = New System.Drawing.Size(101, 17)
        Me.rdAnlagenID.TabIndex = 2
        Me.rdAnlagenID.TabStop = True
        Me.rdAnlagenID.Text = "Anlagennummer"
        Me.rdAnlagenID.UseVisualStyleBackColor = True
        '
        'rdKundennummer
        '
        Me.rdKundennummer.AutoSize = True
        Me.rdKundennummer.Location = New System.Drawing.Point(22, 69)
        Me.rdKundennummer.Name = "rdKundennummer"
        Me.rdKundennummer.Size = New System.Drawing.Size(99, 17)
        Me.rdKundennummer.TabIndex = 1
        Me.rdKundennummer.TabStop = True
        Me.rdKundennummer.Text = "Kundennummer"
        Me.rdKundennummer.UseVisualStyleBackColor = True
        '
        'rdAbnehmerID
        '
        Me.rdAbnehmerID.AutoSize = True
        Me.rdAbnehmerID.Location = New System.Drawing.Point(22, 19)
        Me.rdAbnehmerID.Name = "rdAbnehmerID"
        Me.rdAbnehmerID.Size = New System.Drawing.Size(110, 17)
        Me.rdAbnehmerID.TabIndex = 0
        Me.rdAbnehmerID.TabStop = True
        Me.rdAbnehmerID.Text = "Abnehmernummer"
        Me.rdAbnehmerID.UseVisualStyleBackColor = True
        '
        'chkIstSchluesselFeld
        '
        Me.chkIstSchluesselFeld.AutoSize = True
        Me.chkIstSchluesselFeld.Location = New System.Drawing.Point(40, 219)
        Me.chkIstSchluesselFeld.Name = "chkIstSchluesselFeld"
        Me.chkIstSchluesselFeld.Size = New System.Drawing.Size(122, 17)
        Me.chkIstSchluesselFeld.TabIndex = 21
        Me.chkIstSchluesselFeld.Text = "Ist ein Schlüsselfeld:"
        Me.chkIstSchluesselFeld.UseVisualStyleBackColor = True
        '
        'cmbUmschluesselung
        '
        Me.cmbUmschluesselung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbUmschluesselung.Enabled = False
        Me.cmbUmschluesselung.FormattingEnabled = True
        Me.cmbUmschluesselung.Location = New System.Drawing.Point(577, 182)
        Me.cmbUmschluesselung.Name = "cmbUmschluesselung"
        Me.cmbUmschluesselung.Size = New System.Drawing.Size(88, 21)
        Me.cmbUmschluesselung.TabIndex = 20
        '
        'chkUmschluesselTabelle
        '
        Me.chkUmschluesselTabelle.Location = New System.Drawing.Point(577, 138)
        Me.chkUmschluesselTabelle.Name = "chkUmschluesselTabelle"
        Me.chkUmschluesselTabelle.Size = New System.Drawing.Size(129, 38)
        Me.chkUmschluesselTabelle.TabIndex = 19
        Me.chkUmschluesselTabelle.Text = "Umschlüssel-Tabelle verwenden"
        Me.chkUmschluesselTabelle.UseVisualStyleBackColor = True
        '
        'cmbHKSAuffuellzeichen
        '
        Me.cmbHKSAuffuellzeichen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHKSAuffuellzeichen.FormattingEnabled = True
        Me.cmbHKSAuffuellzeichen.Location = New System.Drawing.Point(315, 156)
        Me.cmbHKSAuffuellzeichen.Name = "cmbHKSAuffuellzeichen"
        Me.cmbHKSAuffuellzeichen.Size = New System.Drawing.Size(121, 21)
        Me.cmbHKSAuffuellzeichen.TabIndex = 18
        '
        'chkHKSReserveFeld
        '
        Me.chkHKSReserveFeld.AutoSize = True
        Me.chkHKSReserveFeld.Location = New System.Drawing.Point(457, 160)
        Me.chkHKSReserveFeld.Name = "chkHKSReserveFeld"
        Me.chkHKSReserveFeld.Size = New System.Drawing.Size(114, 17)
        Me.chkHKSReserveFeld.TabIndex = 17
        Me.chkHKSReserveFeld.Text = "Ist ein Reservefeld"
        Me.chkHKSReserveFeld.UseVisualStyleBackColor = True
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(312, 138)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(81, 13)
        Me.Label21.TabIndex = 16
        Me.Label21.Text = "Auffüll-Zeichen:"
        '
        'chkFixerText
        '
        Me.chkFixerText.AutoSize = True
        Me.chkFixerText.Location = New System.Drawing.Point(204, 138)
        Me.chkFixerText.Name = "chkFixerText"
        Me.chkFixerText.Size = New System.Drawing.Size(75, 17)
        Me.chkFixerText.TabIndex = 15
        Me.chkFixerText.Text = "Fixer Text:"
        Me.chkFixerText.UseVisualStyleBackColor = True
        '
        'inpHKSFixerText
        '
        Me.inpHKSFixerText.AnzDezimalzahlen = 0
        Me.inpHKSFixerText.BearbNummer = CType(0, Long)
        Me.inpHKSFixerText.Enabled = False
        Me.inpHKSFixerText.Fehlermeldungen = False
        Me.inpHKSFixerText.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHKSFixerText.KeinMinus = False
        Me.inpHKSFixerText.KeinTausendPkt = False
        Me.inpHKSFixerText.Location = New System.Drawing.Point(204, 156)
        Me.inpHKSFixerText.MaxWert = 1.0R
        Me.inpHKSFixerText.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHKSFixerText.Name = "inpHKSFixerText"
        Me.inpHKSFixerText.NullerDatumMitBuchungsJahr = CType(0, Long)
        Me.inpHKSFixerText.oldWert = Nothing
        Me.inpHKSFixerText.Size = New System.Drawing.Size(89, 20)
        Me.inpHKSFixerText.TabIndex = 14
        Me.inpHKSFixerText.WertVorStellen = False
        '
        'cmbHKSFeldDefinition
        '
        Me.cmbHKSFeldDefinition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHKSFeldDefinition.FormattingEnabled = True
        Me.cmbHKSFeldDefinition.Location = New System.Drawing.Point(39, 156)
        Me.cmbHKSFeldDefinition.Name = "cmbHKSFeldDefinition"
        Me.cmbHKSFeldDefinition.Size = New System.Drawing.Size(132, 21)
        Me.cmbHKSFeldDefinition.TabIndex = 12
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(38, 138)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(77, 13)
        Me.Label20.TabIndex = 11
        Me.Label20.Text = "Feld-Definition:"
        '
        'cmbHKSKommaStellen
        '
        Me.cmbHKSKommaStellen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHKSKommaStellen.FormattingEnabled = True
        Me.cmbHKSKommaStellen.Location = New System.Drawing.Point(635, 84)
        Me.cmbHKSKommaStellen.Name = "cmbHKSKommaStellen"
        Me.cmbHKSKommaStellen.Size = New System.Drawing.Size(39, 21)
        Me.cmbHKSKommaStellen.TabIndex = 10
        '
        'lblKommastellenHeader
        '
        Me.lblKommastellenHeader.AutoSize = True
        Me.lblKommastellenHeader.Location = New System.Drawing.Point(599, 69)
        Me.lblKommastellenHeader.Name = "lblKommastellenHeader"
        Me.lblKommastellenHeader.Size = New System.Drawing.Size(75, 13)
        Me.lblKommastellenHeader.TabIndex = 9
        Me.lblKommastellenHeader.Text = "Kommastellen:"
        '
        'cmbHKSFormat
        '
        Me.cmbHKSFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHKSFormat.FormattingEnabled = True
        Me.cmbHKSFormat.Location = New System.Drawing.Point(427, 84)
        Me.cmbHKSFormat.Name = "cmbHKSFormat"
        Me.cmbHKSFormat.Size = New System.Drawing.Size(144, 21)
        Me.cmbHKSFormat.TabIndex = 8
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(424, 70)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(42, 13)
        Me.Label19.TabIndex = 7
        Me.Label19.Text = "Format:"
        '
        'inpHKSLen
        '
        Me.inpHKSLen.AnzDezimalzahlen = 0
        Me.inpHKSLen.BearbNummer = CType(0, Long)
        Me.inpHKSLen.Fehlermeldungen = False
        Me.inpHKSLen.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpHKSLen.KeinMinus = True
        Me.inpHKSLen.KeinTausendPkt = True
        Me.inpHKSLen.Location = New System.Drawing.Point(315, 86)
        Me.inpHKSLen.MaxWert = 5.0R
        Me.inpHKSLen.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHKSLen.Name = "inpHKSLen"
        Me.inpHKSLen.NullerDatumMitBuchungsJahr = CType(0, Long)
        Me.inpHKSLen.oldWert = Nothing
        Me.inpHKSLen.Size = New System.Drawing.Size(85, 20)
        Me.inpHKSLen.TabIndex = 6
        Me.inpHKSLen.WertVorStellen = False
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(312, 70)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(60, 13)
        Me.Label18.TabIndex = 5
        Me.Label18.Text = "Feld-Länge"
        '
        'rtcHKSBemerkungen
        '
        Me.rtcHKSBemerkungen.Location = New System.Drawing.Point(39, 377)
        Me.rtcHKSBemerkungen.Name = "rtcHKSBemerkungen"
        Me.rtcHKSBemerkungen.Size = New System.Drawing.Size(635, 79)
        Me.rtcHKSBemerkungen.TabIndex = 4
        Me.rtcHKSBemerkungen.Text = ""
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(36, 361)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(76, 13)
        Me.Label17.TabIndex = 3
        Me.Label17.Text = "Anmerkungen:"
        '
        'inpHKSInhalt
        '
        Me.inpHKSInhalt.AnzDezimalzahlen = 0
        Me.inpHKSInhalt.BearbNummer = CType(0, Long)
        Me.inpHKSInhalt.Fehlermeldungen = False
        Me.inpHKSInhalt.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHKSInhalt.KeinMinus = False
        Me.inpHKSInhalt.KeinTausendPkt = False
        Me.inpHKSInhalt.Location = New System.Drawing.Point(39, 86)
        Me.inpHKSInhalt.MaxWert = 255.0R
        Me.inpHKSInhalt.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHKSInhalt.Name = "inpHKSInhalt"
        Me.inpHKSInhalt.NullerDatumMitBuchungsJahr = CType(0, Long)
        Me.inpHKSInhalt.oldWert = Nothing
        Me.inpHKSInhalt.Size = New System.Drawing.Size(254, 20)
        Me.inpHKSInhalt.TabIndex = 2
        Me.inpHKSInhalt.WertVorStellen = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(36, 70)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(59, 13)
        Me.Label16.TabIndex = 1
        Me.Label16.Text = "Feld-Inhalt:"
        '
        'lblFeldNr
        '
        Me.lblFeldNr.AutoSize = True
        Me.lblFeldNr.Location = New System.Drawing.Point(21, 35)
        Me.lblFeldNr.Name = "lblFeldNr"
        Me.lblFeldNr.Size = New System.Drawing.Size(47, 13)
        Me.lblFeldNr.TabIndex = 0
        Me.lblFeldNr.Text = "Position:"
        '
        'btnMoveUpFeld
        '
        Me.btnMoveUpFeld.Location = New System.Drawing.Point(234, 360)
        Me.btnMoveUpFeld.Name = "btnMoveUpFeld"
        Me.btnMoveUpFeld.Size = New System.Drawing.Size(73, 23)
        Me.btnMoveUpFeld.TabIndex = 100038
        Me.btnMoveUpFeld.Text = "Nach oben"
        Me.btnMoveUpFeld.UseVisualStyleBackColor = True
        '
        'btnMoveDownFeld
        '
        Me.btnMoveDownFeld.Location = New System.Drawing.Point(234, 390)
        Me.btnMoveDownFeld.Name = "btnMoveDownFeld"
        Me.btnMoveDownFeld.Size = New System.Drawing.Size(73, 23)
        Me.btnMoveDownFeld.TabIndex = 100039
        Me.btnMoveDownFeld.Text = "Nach unten"
        Me.btnMoveDownFeld.UseVisualStyleBackColor = True
        '
        'btnNewHkFeld
        '
        Me.btnNewHkFeld.Location = New System.Drawing.Point(225, 275)
        Me.btnNewHkFeld.Name = "btnNewHkFeld"
        Me.btnNewHkFeld.Size = New System.Drawing.Size(114, 23)
        Me.btnNewHkFeld.TabIndex = 100041
        Me.btnNewHkFeld.Text = "Neues Feld"
        Me.btnNewHkFeld.UseVisualStyleBackColor = True
        '
        'btnEditHkFeld
        '
        Me.btnEditHkFeld.Location = New System.Drawing.Point(225, 252)
        Me.btnEditHkFeld.Name = "btnEditHkFeld"
        Me.btnEditHkFeld.Size = New System.Drawing.Size(114, 23)
        Me.btnEditHkFeld.TabIndex = 100040
        Me.btnEditHkFeld.Text = "Feld Bearbeiten"
        Me.btnEditHkFeld.UseVisualStyleBackColor = True
        '
        'btnDeleteHkFirma
        '
        Me.btnDeleteHkFirma.Location = New System.Drawing.Point(225, 129)
        Me.btnDeleteHkFirma.Name = "btnDeleteHkFirma"
        Me.btnDeleteHkFirma.Size = New System.Drawing.Size(114, 23)
        Me.btnDeleteHkFirma.TabIndex = 100042
        Me.btnDeleteHkFirma.Text = "Fa. löschen"
        Me.btnDeleteHkFirma.UseVisualStyleBackColor = True
        '
        'btnDeleteHkSatzArt
        '
        Me.btnDeleteHkSatzArt.Location = New System.Drawing.Point(225, 210)
        Me.btnDeleteHkSatzArt.Name = "btnDeleteHkSatzArt"
        Me.btnDeleteHkSatzArt.Size = New System.Drawing.Size(114, 23)
        Me.btnDeleteHkSatzArt.TabIndex = 100043
        Me.btnDeleteHkSatzArt.Text = "Satzart Löschen"
        Me.btnDeleteHkSatzArt.UseVisualStyleBackColor = True
        '
        'btnDeleteHkFeld
        '
        Me.btnDeleteHkFeld.Location = New System.Drawing.Point(225, 298)
        Me.btnDeleteHkFeld.Name = "btnDeleteHkFeld"
        Me.btnDeleteHkFeld.Size = New System.Drawing.Size(114, 23)
        Me.btnDeleteHkFeld.TabIndex = 100044
        Me.btnDeleteHkFeld.Text = "Feld Löschen"
        Me.btnDeleteHkFeld.UseVisualStyleBackColor = True
        '
        'frmHKParameterStamm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1138, 822)
        Me.Controls.Add(Me.btnDeleteHkFeld)
        Me.Controls.Add(Me.btnDeleteHkSatzArt)
        Me.Controls.Add(Me.btnDeleteHkFirma)
        Me.Controls.Add(Me.btnNewHkFeld)
        Me.Controls.Add(Me.btnEditHkFeld)
        Me.Controls.Add(Me.btnMoveDownFeld)
        Me.Controls.Add(Me.btnMoveUpFeld)
        Me.Controls.Add(Me.grpHKSatzAufbau)
        Me.Controls.Add(Me.btnNewHkSatzArt)
        Me.Controls.Add(Me.btnEditHkSatzArt)
        Me.Controls.Add(Me.grpHkSatzArt)
        Me.Controls.Add(Me.grpHKFirma)
        Me.Controls.Add(Me.btnNewHkFirma)
        Me.Controls.Add(Me.btnEditHkFirma)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.gridFeldDefinitionen)
        Me.Controls.Add(Me.lblHKSatzartText)
        Me.Controls.Add(Me.cmbHKSatzart)
        Me.Controls.Add(Me.lblHZLieferantText)
        Me.Controls.Add(Me.cmbHkFirmen)
        Me.Name = "frmHKParameterStamm"
        Me.Text = "frmHKParameterStamm"
        Me.Controls.SetChildIndex(Me.cmbHkFirmen, 0)
        Me.Controls.SetChildIndex(Me.lblHZLieferantText, 0)
        Me.Controls.SetChildIndex(Me.cmbHKSatzart, 0)
        Me.Controls.SetChildIndex(Me.lblHKSatzartText, 0)
        Me.Controls.SetChildIndex(Me.gridFeldDefinitionen, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.btnEditHkFirma, 0)
        Me.Controls.SetChildIndex(Me.btnNewHkFirma, 0)
        Me.Controls.SetChildIndex(Me.grpHKFirma, 0)
        Me.Controls.SetChildIndex(Me.grpHkSatzArt, 0)
        Me.Controls.SetChildIndex(Me.btnEditHkSatzArt, 0)
        Me.Controls.SetChildIndex(Me.btnNewHkSatzArt, 0)
        Me.Controls.SetChildIndex(Me.grpHKSatzAufbau, 0)
        Me.Controls.SetChildIndex(Me.btnMoveUpFeld, 0)
        Me.Controls.SetChildIndex(Me.btnMoveDownFeld, 0)
        Me.Controls.SetChildIndex(Me.btnEditHkFeld, 0)
        Me.Controls.SetChildIndex(Me.btnNewHkFeld, 0)
        Me.Controls.SetChildIndex(Me.btnDeleteHkFirma, 0)
        Me.Controls.SetChildIndex(Me.btnDeleteHkSatzArt, 0)
        Me.Controls.SetChildIndex(Me.btnDeleteHkFeld, 0)
        CType(Me.gridFeldDefinitionen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpHKFirma.ResumeLayout(False)
        Me.grpHKFirma.PerformLayout()
        Me.grpHkSatzArt.ResumeLayout(False)
        Me.grpHkSatzArt.PerformLayout()
        Me.grpHKSatzAufbau.ResumeLayout(False)
        Me.grpHKSatzAufbau.PerformLayout()
        Me.grpSchluesselFelder.ResumeLayout(False)
        Me.grpSchluesselFelder.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
