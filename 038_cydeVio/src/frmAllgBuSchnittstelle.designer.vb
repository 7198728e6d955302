Partial Class frmAllgBuSchnittstelle
    Inherits quariRa.hvwStandardForm

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdZusatzliste = New System.Windows.Forms.Button()
        Me.cmdBuchungsdatei = New System.Windows.Forms.Button()
        Me.chckVorAbListe = New System.Windows.Forms.CheckBox()
        Me.txtZusatzliste = New InputFeld.InputField()
        Me.lblZusatzliste = New System.Windows.Forms.Label()
        Me.lblLastExp = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.inpFileName = New InputFeld.InputField()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.inpBisBelegNr = New InputFeld.InputField()
        Me.inpBisDatum = New InputFeld.InputField()
        Me.InputToAccountNr = New InputFeld.InputField()
        Me.inpBisObjNr = New InputFeld.InputField()
        Me.inpVonBelegNr = New InputFeld.InputField()
        Me.inpVonDatum = New InputFeld.InputField()
        Me.FromAccountNrField = New InputFeld.InputField()
        Me.inpVonObjNr = New InputFeld.InputField()
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.fraOptionen = New System.Windows.Forms.GroupBox()
        Me.chkSAPKurz = New System.Windows.Forms.CheckBox()
        Me.cmdBuAusgabeWiederholen = New System.Windows.Forms.Button()
        Me.cmdTest = New System.Windows.Forms.Button()
        Me.optFormat4 = New System.Windows.Forms.RadioButton()
        Me.lblExportNr = New System.Windows.Forms.Label()
        Me.lblExportNrText = New System.Windows.Forms.Label()
        Me.chkDetail = New System.Windows.Forms.CheckBox()
        Me.optFormat3 = New System.Windows.Forms.RadioButton()
        Me.optFormat2 = New System.Windows.Forms.RadioButton()
        Me.optFormat1 = New System.Windows.Forms.RadioButton()
        Me.optFormat0 = New System.Windows.Forms.RadioButton()
        Me.OpenFileDialog = New System.Windows.Forms.OpenFileDialog()
        Me.Designer = New System.Windows.Forms.Button()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.DruckStarten = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.cmdDesignerPVA = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.fraOptionen.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdZusatzliste)
        Me.GroupBox1.Controls.Add(Me.cmdBuchungsdatei)
        Me.GroupBox1.Controls.Add(Me.chckVorAbListe)
        Me.GroupBox1.Controls.Add(Me.txtZusatzliste)
        Me.GroupBox1.Controls.Add(Me.lblZusatzliste)
        Me.GroupBox1.Controls.Add(Me.lblLastExp)
        Me.GroupBox1.Controls.Add(Me.Label8)
        Me.GroupBox1.Controls.Add(Me.inpFileName)
        Me.GroupBox1.Controls.Add(Me.Label7)
        Me.GroupBox1.Controls.Add(Me.Label6)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.inpBisBelegNr)
        Me.GroupBox1.Controls.Add(Me.inpBisDatum)
        Me.GroupBox1.Controls.Add(Me.InputToAccountNr)
        Me.GroupBox1.Controls.Add(Me.inpBisObjNr)
        Me.GroupBox1.Controls.Add(Me.inpVonBelegNr)
        Me.GroupBox1.Controls.Add(Me.inpVonDatum)
        Me.GroupBox1.Controls.Add(Me.FromAccountNrField)
        Me.GroupBox1.Controls.Add(Me.inpVonObjNr)
        Me.GroupBox1.Location = New System.Drawing.Point(367, 78)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(386, 226)
        Me.GroupBox1.TabIndex = 6
        Me.GroupBox1.TabStop = False
        '
        'cmdZusatzliste
        '
        Me.cmdZusatzliste.Location = New System.Drawing.Point(357, 174)
        Me.cmdZusatzliste.Name = "cmdZusatzliste"
        Me.cmdZusatzliste.Size = New System.Drawing.Size(23, 20)
        Me.cmdZusatzliste.TabIndex = 21
        Me.cmdZusatzliste.Text = ".."
        Me.cmdZusatzliste.UseVisualStyleBackColor = True
        Me.cmdZusatzliste.Visible = False
        '
        'cmdBuchungsdatei
        '
        Me.cmdBuchungsdatei.Location = New System.Drawing.Point(357, 97)
        Me.cmdBuchungsdatei.Name = "cmdBuchungsdatei"
        Me.cmdBuchungsdatei.Size = New System.Drawing.Size(23, 20)
        Me.cmdBuchungsdatei.TabIndex = 20
        Me.cmdBuchungsdatei.Text = ".."
        Me.cmdBuchungsdatei.UseVisualStyleBackColor = True
        '
        'chckVorAbListe
        '
        Me.chckVorAbListe.AutoSize = True
        Me.chckVorAbListe.Location = New System.Drawing.Point(93, 152)
        Me.chckVorAbListe.Name = "chckVorAbListe"
        Me.chckVorAbListe.Size = New System.Drawing.Size(141, 17)
        Me.chckVorAbListe.TabIndex = 19
        Me.chckVorAbListe.Text = "Nur Kontrollliste drucken"
        Me.chckVorAbListe.UseVisualStyleBackColor = True
        Me.chckVorAbListe.Visible = False
        '
        'txtZusatzliste
        '
        Me.txtZusatzliste.AnzDezimalzahlen = 0
        Me.txtZusatzliste.BearbNummer = 0
        Me.txtZusatzliste.Fehlermeldungen = False
        Me.txtZusatzliste.FeldType = InputFeld.InputField.EFeldType.Text
        Me.txtZusatzliste.KeinMinus = False
        Me.txtZusatzliste.KeinTausendPkt = False
        Me.txtZusatzliste.Location = New System.Drawing.Point(93, 175)
        Me.txtZusatzliste.MaxWert = 32767.0R
        Me.txtZusatzliste.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.txtZusatzliste.Name = "txtZusatzliste"
        Me.txtZusatzliste.NullerDatumMitBuchungsJahr = 0
        Me.txtZusatzliste.oldWert = Nothing
        Me.txtZusatzliste.Size = New System.Drawing.Size(267, 20)
        Me.txtZusatzliste.TabIndex = 18
        Me.txtZusatzliste.Visible = False
        Me.txtZusatzliste.WertVorStellen = False
        '
        'lblZusatzliste
        '
        Me.lblZusatzliste.AutoSize = True
        Me.lblZusatzliste.Location = New System.Drawing.Point(27, 178)
        Me.lblZusatzliste.Name = "lblZusatzliste"
        Me.lblZusatzliste.Size = New System.Drawing.Size(60, 13)
        Me.lblZusatzliste.TabIndex = 17
        Me.lblZusatzliste.Text = "Zusatzliste:"
        Me.lblZusatzliste.Visible = False
        '
        'lblLastExp
        '
        Me.lblLastExp.AutoSize = True
        Me.lblLastExp.Location = New System.Drawing.Point(90, 130)
        Me.lblLastExp.Name = "lblLastExp"
        Me.lblLastExp.Size = New System.Drawing.Size(0, 13)
        Me.lblLastExp.TabIndex = 16
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(16, 130)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(71, 13)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "letzter Export:"
        '
        'inpFileName
        '
        Me.inpFileName.AnzDezimalzahlen = 0
        Me.inpFileName.BearbNummer = 0
        Me.inpFileName.Fehlermeldungen = False
        Me.inpFileName.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpFileName.KeinMinus = False
        Me.inpFileName.KeinTausendPkt = False
        Me.inpFileName.Location = New System.Drawing.Point(93, 97)
        Me.inpFileName.MaxWert = 32767.0R
        Me.inpFileName.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpFileName.Name = "inpFileName"
        Me.inpFileName.NullerDatumMitBuchungsJahr = 0
        Me.inpFileName.oldWert = Nothing
        Me.inpFileName.Size = New System.Drawing.Size(267, 20)
        Me.inpFileName.TabIndex = 14
        Me.inpFileName.WertVorStellen = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 100)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(81, 13)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Buchungsdatei:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(317, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(34, 13)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Beleg"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(244, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(38, 13)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "Datum"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(172, 16)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(35, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Konto"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(99, 16)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(38, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Objekt"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(64, 58)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(23, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "bis:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(59, 35)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(28, 13)
        Me.Label1.TabIndex = 8
        Me.Label1.Text = "von:"
        '
        'inpBisBelegNr
        '
        Me.inpBisBelegNr.AnzDezimalzahlen = 0
        Me.inpBisBelegNr.BearbNummer = 0
        Me.inpBisBelegNr.Fehlermeldungen = False
        Me.inpBisBelegNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBisBelegNr.KeinMinus = True
        Me.inpBisBelegNr.KeinTausendPkt = True
        Me.inpBisBelegNr.Location = New System.Drawing.Point(309, 55)
        Me.inpBisBelegNr.MaxWert = 5.0R
        Me.inpBisBelegNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBisBelegNr.Name = "inpBisBelegNr"
        Me.inpBisBelegNr.NullerDatumMitBuchungsJahr = 0
        Me.inpBisBelegNr.oldWert = Nothing
        Me.inpBisBelegNr.Size = New System.Drawing.Size(66, 20)
        Me.inpBisBelegNr.TabIndex = 7
        Me.inpBisBelegNr.Text = "99999"
        Me.inpBisBelegNr.WertVorStellen = False
        '
        'inpBisDatum
        '
        Me.inpBisDatum.AnzDezimalzahlen = 0
        Me.inpBisDatum.BearbNummer = 0
        Me.inpBisDatum.Fehlermeldungen = False
        Me.inpBisDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpBisDatum.KeinMinus = False
        Me.inpBisDatum.KeinTausendPkt = False
        Me.inpBisDatum.Location = New System.Drawing.Point(237, 55)
        Me.inpBisDatum.MaxWert = 10.0R
        Me.inpBisDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBisDatum.Name = "inpBisDatum"
        Me.inpBisDatum.NullerDatumMitBuchungsJahr = 1
        Me.inpBisDatum.oldWert = Nothing
        Me.inpBisDatum.Size = New System.Drawing.Size(66, 20)
        Me.inpBisDatum.TabIndex = 6
        Me.inpBisDatum.WertVorStellen = False
        '
        'InputToAccountNr
        '
        Me.InputToAccountNr.AnzDezimalzahlen = 0
        Me.InputToAccountNr.BearbNummer = 0
        Me.InputToAccountNr.Fehlermeldungen = False
        Me.InputToAccountNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.InputToAccountNr.KeinMinus = False
        Me.InputToAccountNr.KeinTausendPkt = False
        Me.InputToAccountNr.Location = New System.Drawing.Point(165, 55)
        Me.InputToAccountNr.MaxWert = 6.0R
        Me.InputToAccountNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.InputToAccountNr.Name = "InputToAccountNr"
        Me.InputToAccountNr.NullerDatumMitBuchungsJahr = 0
        Me.InputToAccountNr.oldWert = Nothing
        Me.InputToAccountNr.Size = New System.Drawing.Size(66, 20)
        Me.InputToAccountNr.TabIndex = 5
        Me.InputToAccountNr.Text = "999999"
        Me.InputToAccountNr.WertVorStellen = False
        '
        'inpBisObjNr
        '
        Me.inpBisObjNr.AnzDezimalzahlen = 0
        Me.inpBisObjNr.BearbNummer = 0
        Me.inpBisObjNr.Fehlermeldungen = False
        Me.inpBisObjNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBisObjNr.KeinMinus = True
        Me.inpBisObjNr.KeinTausendPkt = True
        Me.inpBisObjNr.Location = New System.Drawing.Point(93, 55)
        Me.inpBisObjNr.MaxWert = 5.0R
        Me.inpBisObjNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBisObjNr.Name = "inpBisObjNr"
        Me.inpBisObjNr.NullerDatumMitBuchungsJahr = 0
        Me.inpBisObjNr.oldWert = Nothing
        Me.inpBisObjNr.Size = New System.Drawing.Size(66, 20)
        Me.inpBisObjNr.TabIndex = 4
        Me.inpBisObjNr.Text = Global.GlobaleProperties.HvwProperties.hvwProperties.MaxObjNrAsString
        Me.inpBisObjNr.WertVorStellen = False
        '
        'inpVonBelegNr
        '
        Me.inpVonBelegNr.AnzDezimalzahlen = 0
        Me.inpVonBelegNr.BearbNummer = 0
        Me.inpVonBelegNr.Fehlermeldungen = False
        Me.inpVonBelegNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpVonBelegNr.KeinMinus = True
        Me.inpVonBelegNr.KeinTausendPkt = True
        Me.inpVonBelegNr.Location = New System.Drawing.Point(309, 32)
        Me.inpVonBelegNr.MaxWert = 5.0R
        Me.inpVonBelegNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVonBelegNr.Name = "inpVonBelegNr"
        Me.inpVonBelegNr.NullerDatumMitBuchungsJahr = 0
        Me.inpVonBelegNr.oldWert = Nothing
        Me.inpVonBelegNr.Size = New System.Drawing.Size(66, 20)
        Me.inpVonBelegNr.TabIndex = 3
        Me.inpVonBelegNr.Text = "0"
        Me.inpVonBelegNr.WertVorStellen = False
        '
        'inpVonDatum
        '
        Me.inpVonDatum.AnzDezimalzahlen = 0
        Me.inpVonDatum.BearbNummer = 0
        Me.inpVonDatum.Fehlermeldungen = False
        Me.inpVonDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpVonDatum.KeinMinus = False
        Me.inpVonDatum.KeinTausendPkt = False
        Me.inpVonDatum.Location = New System.Drawing.Point(237, 32)
        Me.inpVonDatum.MaxWert = 10.0R
        Me.inpVonDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVonDatum.Name = "inpVonDatum"
        Me.inpVonDatum.NullerDatumMitBuchungsJahr = 1
        Me.inpVonDatum.oldWert = Nothing
        Me.inpVonDatum.Size = New System.Drawing.Size(66, 20)
        Me.inpVonDatum.TabIndex = 2
        Me.inpVonDatum.WertVorStellen = False
        '
        'FromAccountNrField
        '
        Me.FromAccountNrField.AnzDezimalzahlen = 0
        Me.FromAccountNrField.BearbNummer = 0
        Me.FromAccountNrField.Fehlermeldungen = False
        Me.FromAccountNrField.FeldType = InputFeld.InputField.EFeldType.Text
        Me.FromAccountNrField.KeinMinus = False
        Me.FromAccountNrField.KeinTausendPkt = False
        Me.FromAccountNrField.Location = New System.Drawing.Point(165, 32)
        Me.FromAccountNrField.MaxWert = 6.0R
        Me.FromAccountNrField.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.FromAccountNrField.Name = "FromAccountNrField"
        Me.FromAccountNrField.NullerDatumMitBuchungsJahr = 0
        Me.FromAccountNrField.oldWert = Nothing
        Me.FromAccountNrField.Size = New System.Drawing.Size(66, 20)
        Me.FromAccountNrField.TabIndex = 1
        Me.FromAccountNrField.Text = "0000"
        Me.FromAccountNrField.WertVorStellen = False
        '
        'inpVonObjNr
        '
        Me.inpVonObjNr.AnzDezimalzahlen = 0
        Me.inpVonObjNr.BearbNummer = 0
        Me.inpVonObjNr.Fehlermeldungen = False
        Me.inpVonObjNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpVonObjNr.KeinMinus = True
        Me.inpVonObjNr.KeinTausendPkt = True
        Me.inpVonObjNr.Location = New System.Drawing.Point(93, 32)
        Me.inpVonObjNr.MaxWert = 5.0R
        Me.inpVonObjNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVonObjNr.Name = "inpVonObjNr"
        Me.inpVonObjNr.NullerDatumMitBuchungsJahr = 0
        Me.inpVonObjNr.oldWert = Nothing
        Me.inpVonObjNr.Size = New System.Drawing.Size(66, 20)
        Me.inpVonObjNr.TabIndex = 0
        Me.inpVonObjNr.Text = "0"
        Me.inpVonObjNr.WertVorStellen = False
        '
        'SaveFileDialog
        '
        Me.SaveFileDialog.DefaultExt = "dat"
        Me.SaveFileDialog.Filter = "DAT-Dateien|*.dat|Textdateien|*.txt"
        '
        'fraOptionen
        '
        Me.fraOptionen.Controls.Add(Me.chkSAPKurz)
        Me.fraOptionen.Controls.Add(Me.cmdBuAusgabeWiederholen)
        Me.fraOptionen.Controls.Add(Me.cmdTest)
        Me.fraOptionen.Controls.Add(Me.optFormat4)
        Me.fraOptionen.Controls.Add(Me.lblExportNr)
        Me.fraOptionen.Controls.Add(Me.lblExportNrText)
        Me.fraOptionen.Controls.Add(Me.chkDetail)
        Me.fraOptionen.Controls.Add(Me.optFormat3)
        Me.fraOptionen.Controls.Add(Me.optFormat2)
        Me.fraOptionen.Controls.Add(Me.optFormat1)
        Me.fraOptionen.Controls.Add(Me.optFormat0)
        Me.fraOptionen.Location = New System.Drawing.Point(24, 78)
        Me.fraOptionen.Name = "fraOptionen"
        Me.fraOptionen.Size = New System.Drawing.Size(328, 257)
        Me.fraOptionen.TabIndex = 7
        Me.fraOptionen.TabStop = False
        Me.fraOptionen.Text = "Verarbeitungsoptionen"
        '
        'chkSAPKurz
        '
        Me.chkSAPKurz.AutoSize = True
        Me.chkSAPKurz.Location = New System.Drawing.Point(28, 92)
        Me.chkSAPKurz.Name = "chkSAPKurz"
        Me.chkSAPKurz.Size = New System.Drawing.Size(118, 17)
        Me.chkSAPKurz.TabIndex = 100002
        Me.chkSAPKurz.Text = "gekürzter SAP-Satz"
        Me.chkSAPKurz.UseVisualStyleBackColor = True
        '
        'cmdBuAusgabeWiederholen
        '
        Me.cmdBuAusgabeWiederholen.Location = New System.Drawing.Point(3, 172)
        Me.cmdBuAusgabeWiederholen.Name = "cmdBuAusgabeWiederholen"
        Me.cmdBuAusgabeWiederholen.Size = New System.Drawing.Size(154, 27)
        Me.cmdBuAusgabeWiederholen.TabIndex = 100001
        Me.cmdBuAusgabeWiederholen.Text = "B.-Ausgabe wiederholen"
        Me.cmdBuAusgabeWiederholen.UseVisualStyleBackColor = True
        '
        'cmdTest
        '
        Me.cmdTest.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdTest.Location = New System.Drawing.Point(113, 68)
        Me.cmdTest.Name = "cmdTest"
        Me.cmdTest.Size = New System.Drawing.Size(46, 20)
        Me.cmdTest.TabIndex = 8
        Me.cmdTest.Text = "Test"
        Me.cmdTest.UseVisualStyleBackColor = True
        '
        'optFormat4
        '
        Me.optFormat4.AutoSize = True
        Me.optFormat4.Location = New System.Drawing.Point(179, 19)
        Me.optFormat4.Name = "optFormat4"
        Me.optFormat4.Size = New System.Drawing.Size(60, 17)
        Me.optFormat4.TabIndex = 7
        Me.optFormat4.Text = "Nordland"
        Me.optFormat4.UseVisualStyleBackColor = True
        '
        'lblExportNr
        '
        Me.lblExportNr.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblExportNr.Location = New System.Drawing.Point(129, 208)
        Me.lblExportNr.Name = "lblExportNr"
        Me.lblExportNr.Size = New System.Drawing.Size(29, 13)
        Me.lblExportNr.TabIndex = 6
        Me.lblExportNr.Text = "Label10"
        '
        'lblExportNrText
        '
        Me.lblExportNrText.AutoSize = True
        Me.lblExportNrText.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.lblExportNrText.Location = New System.Drawing.Point(3, 208)
        Me.lblExportNrText.Name = "lblExportNrText"
        Me.lblExportNrText.Size = New System.Drawing.Size(120, 13)
        Me.lblExportNrText.TabIndex = 5
        Me.lblExportNrText.Text = "Nächste Exportnummer:"
        '
        'chkDetail
        '
        Me.chkDetail.AutoSize = True
        Me.chkDetail.Location = New System.Drawing.Point(3, 137)
        Me.chkDetail.Name = "chkDetail"
        Me.chkDetail.Size = New System.Drawing.Size(122, 17)
        Me.chkDetail.TabIndex = 4
        Me.chkDetail.Text = "Detailexportprotokoll"
        Me.chkDetail.UseVisualStyleBackColor = True
        '
        'optFormat3
        '
        Me.optFormat3.AutoSize = True
        Me.optFormat3.Location = New System.Drawing.Point(6, 114)
        Me.optFormat3.Name = "optFormat3"
        Me.optFormat3.Size = New System.Drawing.Size(106, 17)
        Me.optFormat3.TabIndex = 3
        Me.optFormat3.Text = "SAP-Format (HR)"
        Me.optFormat3.UseVisualStyleBackColor = True
        '
        'optFormat2
        '
        Me.optFormat2.AutoSize = True
        Me.optFormat2.Location = New System.Drawing.Point(5, 68)
        Me.optFormat2.Name = "optFormat2"
        Me.optFormat2.Size = New System.Drawing.Size(105, 17)
        Me.optFormat2.TabIndex = 2
        Me.optFormat2.Text = "SAP-Format (BH)"
        Me.optFormat2.UseVisualStyleBackColor = True
        '
        'optFormat1
        '
        Me.optFormat1.AutoSize = True
        Me.optFormat1.Location = New System.Drawing.Point(244, 19)
        Me.optFormat1.Name = "optFormat1"
        Me.optFormat1.Size = New System.Drawing.Size(81, 17)
        Me.optFormat1.TabIndex = 1
        Me.optFormat1.Text = "HV7-Format"
        Me.optFormat1.UseVisualStyleBackColor = True
        Me.optFormat1.Visible = False
        '
        'optFormat0
        '
        Me.optFormat0.AutoSize = True
        Me.optFormat0.Checked = True
        Me.optFormat0.Location = New System.Drawing.Point(6, 19)
        Me.optFormat0.Name = "optFormat0"
        Me.optFormat0.Size = New System.Drawing.Size(94, 17)
        Me.optFormat0.TabIndex = 0
        Me.optFormat0.TabStop = True
        Me.optFormat0.Text = "HVWin-Format"
        Me.optFormat0.UseVisualStyleBackColor = True
        '
        'OpenFileDialog
        '
        Me.OpenFileDialog.DefaultExt = "dat"
        Me.OpenFileDialog.Filter = "DAT-Dateien|*.dat|Textdateien|*.txt"
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(586, 405)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(86, 34)
        Me.Designer.TabIndex = 73
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(22, 401)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 72
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(22, 418)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(439, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 71
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(466, 405)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(114, 34)
        Me.DruckStarten.TabIndex = 70
        Me.DruckStarten.Text = "Verarbeitung starten"
        Me.DruckStarten.UseVisualStyleBackColor = True
        '
        'cmdDesignerPVA
        '
        Me.cmdDesignerPVA.Location = New System.Drawing.Point(678, 405)
        Me.cmdDesignerPVA.Name = "cmdDesignerPVA"
        Me.cmdDesignerPVA.Size = New System.Drawing.Size(86, 34)
        Me.cmdDesignerPVA.TabIndex = 100001
        Me.cmdDesignerPVA.Text = "DesignPVA"
        Me.cmdDesignerPVA.UseVisualStyleBackColor = True
        Me.cmdDesignerPVA.Visible = False
        '
        'frmAllgBuSchnittstelle
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(827, 627)
        Me.Controls.Add(Me.cmdDesignerPVA)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.DruckStarten)
        Me.Controls.Add(Me.fraOptionen)
        Me.Controls.Add(Me.GroupBox1)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmAllgBuSchnittstelle"
        Me.Text = "frmAllgBuSchnittstelle"
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.fraOptionen, 0)
        Me.Controls.SetChildIndex(Me.DruckStarten, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.cmdDesignerPVA, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.fraOptionen.ResumeLayout(False)
        Me.fraOptionen.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents inpVonObjNr As InputFeld.InputField
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
