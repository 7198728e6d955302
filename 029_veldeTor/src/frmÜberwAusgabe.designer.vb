Partial Public Class frmÜberwAusgabe
    Inherits quariRa.hvwStandardForm

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.lblBLZ = New System.Windows.Forms.Label()
        Me.lblUbPfadName = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.cmbDrive = New System.Windows.Forms.ComboBox()
        Me.chkMediumBank = New System.Windows.Forms.CheckBox()
        Me.chkXML = New System.Windows.Forms.CheckBox()
        Me.inpEmpfängerBez = New InputFeld.InputField()
        Me.lblEmfänger = New System.Windows.Forms.Label()
        Me.inpAbsenderBez = New InputFeld.InputField()
        Me.lblAbsenderBez = New System.Windows.Forms.Label()
        Me.chkDetailzeilen = New System.Windows.Forms.CheckBox()
        Me.chkEdifact = New System.Windows.Forms.CheckBox()
        Me.chkDiskKopieren = New System.Windows.Forms.CheckBox()
        Me.inpBisDatum = New InputFeld.InputField()
        Me.inpBankltz = New InputFeld.InputField()
        Me.inpVonDatum = New InputFeld.InputField()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.inpErstellDatum = New InputFeld.InputField()
        Me.inpErwünschtDatum = New InputFeld.InputField()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.inpBisBankKonr = New InputFeld.InputField()
        Me.inpVonBankKonr = New InputFeld.InputField()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.FolderBrowser = New System.Windows.Forms.FolderBrowserDialog()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblEdifactFile = New System.Windows.Forms.Label()
        Me.lblXMLFile = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lblPfadZurAusgabeDatei = New System.Windows.Forms.Label()
        Me.cmdDesigner = New System.Windows.Forms.Button()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(9, 366)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 51
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(12, 382)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(467, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 50
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(485, 373)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(121, 30)
        Me.cmdOk.TabIndex = 49
        Me.cmdOk.Text = "Verarbeitung starten"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'lblBLZ
        '
        Me.lblBLZ.Location = New System.Drawing.Point(219, 87)
        Me.lblBLZ.Name = "lblBLZ"
        Me.lblBLZ.Size = New System.Drawing.Size(157, 40)
        Me.lblBLZ.TabIndex = 48
        Me.lblBLZ.Text = "#"
        '
        'lblUbPfadName
        '
        Me.lblUbPfadName.AutoSize = True
        Me.lblUbPfadName.Location = New System.Drawing.Point(9, 255)
        Me.lblUbPfadName.Name = "lblUbPfadName"
        Me.lblUbPfadName.Size = New System.Drawing.Size(14, 13)
        Me.lblUbPfadName.TabIndex = 45
        Me.lblUbPfadName.Text = "#"
        Me.lblUbPfadName.Visible = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(9, 238)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(75, 13)
        Me.Label6.TabIndex = 44
        Me.Label6.Text = "Ausgabedatei:"
        Me.Label6.Visible = False
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.cmbDrive)
        Me.GroupBox2.Controls.Add(Me.chkMediumBank)
        Me.GroupBox2.Controls.Add(Me.chkXML)
        Me.GroupBox2.Controls.Add(Me.inpEmpfängerBez)
        Me.GroupBox2.Controls.Add(Me.lblEmfänger)
        Me.GroupBox2.Controls.Add(Me.inpAbsenderBez)
        Me.GroupBox2.Controls.Add(Me.lblAbsenderBez)
        Me.GroupBox2.Controls.Add(Me.chkDetailzeilen)
        Me.GroupBox2.Controls.Add(Me.chkEdifact)
        Me.GroupBox2.Controls.Add(Me.chkDiskKopieren)
        Me.GroupBox2.Location = New System.Drawing.Point(382, 157)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(255, 210)
        Me.GroupBox2.TabIndex = 40
        Me.GroupBox2.TabStop = False
        '
        'cmbDrive
        '
        Me.cmbDrive.Enabled = False
        Me.cmbDrive.FormattingEnabled = True
        Me.cmbDrive.Location = New System.Drawing.Point(185, 15)
        Me.cmbDrive.Name = "cmbDrive"
        Me.cmbDrive.Size = New System.Drawing.Size(44, 21)
        Me.cmbDrive.TabIndex = 15
        '
        'chkMediumBank
        '
        Me.chkMediumBank.AutoSize = True
        Me.chkMediumBank.Enabled = False
        Me.chkMediumBank.Location = New System.Drawing.Point(23, 19)
        Me.chkMediumBank.Name = "chkMediumBank"
        Me.chkMediumBank.Size = New System.Drawing.Size(156, 17)
        Me.chkMediumBank.TabIndex = 14
        Me.chkMediumBank.Text = "Medium für Bank ausgeben"
        Me.chkMediumBank.UseVisualStyleBackColor = True
        '
        'chkXML
        '
        Me.chkXML.AutoSize = True
        Me.chkXML.Checked = True
        Me.chkXML.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkXML.Enabled = False
        Me.chkXML.Location = New System.Drawing.Point(23, 65)
        Me.chkXML.Name = "chkXML"
        Me.chkXML.Size = New System.Drawing.Size(98, 17)
        Me.chkXML.TabIndex = 13
        Me.chkXML.Text = "XML ausgeben"
        Me.chkXML.UseVisualStyleBackColor = True
        Me.chkXML.Visible = False
        '
        'inpEmpfängerBez
        '
        Me.inpEmpfängerBez.AnzDezimalzahlen = 0
        Me.inpEmpfängerBez.BearbNummer = 0
        Me.inpEmpfängerBez.Fehlermeldungen = False
        Me.inpEmpfängerBez.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpEmpfängerBez.KeinMinus = False
        Me.inpEmpfängerBez.KeinTausendPkt = False
        Me.inpEmpfängerBez.Location = New System.Drawing.Point(27, 174)
        Me.inpEmpfängerBez.MaxWert = 35.0R
        Me.inpEmpfängerBez.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpEmpfängerBez.Name = "inpEmpfängerBez"
        Me.inpEmpfängerBez.NullerDatumMitBuchungsJahr = 0
        Me.inpEmpfängerBez.oldWert = Nothing
        Me.inpEmpfängerBez.Size = New System.Drawing.Size(203, 20)
        Me.inpEmpfängerBez.TabIndex = 12
        Me.inpEmpfängerBez.WertVorStellen = False
        '
        'lblEmfänger
        '
        Me.lblEmfänger.AutoSize = True
        Me.lblEmfänger.Location = New System.Drawing.Point(24, 161)
        Me.lblEmfänger.Name = "lblEmfänger"
        Me.lblEmfänger.Size = New System.Drawing.Size(79, 13)
        Me.lblEmfänger.TabIndex = 6
        Me.lblEmfänger.Text = "Empfänger-Bez"
        '
        'inpAbsenderBez
        '
        Me.inpAbsenderBez.AnzDezimalzahlen = 0
        Me.inpAbsenderBez.BearbNummer = 0
        Me.inpAbsenderBez.Fehlermeldungen = False
        Me.inpAbsenderBez.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpAbsenderBez.KeinMinus = False
        Me.inpAbsenderBez.KeinTausendPkt = False
        Me.inpAbsenderBez.Location = New System.Drawing.Point(27, 138)
        Me.inpAbsenderBez.MaxWert = 35.0R
        Me.inpAbsenderBez.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAbsenderBez.Name = "inpAbsenderBez"
        Me.inpAbsenderBez.NullerDatumMitBuchungsJahr = 0
        Me.inpAbsenderBez.oldWert = Nothing
        Me.inpAbsenderBez.Size = New System.Drawing.Size(203, 20)
        Me.inpAbsenderBez.TabIndex = 11
        Me.inpAbsenderBez.WertVorStellen = False
        '
        'lblAbsenderBez
        '
        Me.lblAbsenderBez.AutoSize = True
        Me.lblAbsenderBez.Location = New System.Drawing.Point(24, 125)
        Me.lblAbsenderBez.Name = "lblAbsenderBez"
        Me.lblAbsenderBez.Size = New System.Drawing.Size(73, 13)
        Me.lblAbsenderBez.TabIndex = 4
        Me.lblAbsenderBez.Text = "Absender-Bez"
        '
        'chkDetailzeilen
        '
        Me.chkDetailzeilen.AutoSize = True
        Me.chkDetailzeilen.Location = New System.Drawing.Point(24, 92)
        Me.chkDetailzeilen.Name = "chkDetailzeilen"
        Me.chkDetailzeilen.Size = New System.Drawing.Size(171, 30)
        Me.chkDetailzeilen.TabIndex = 10
        Me.chkDetailzeilen.Text = "Detailzeile pro Überweisung in " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Datenträger-Begleitzettel"
        Me.chkDetailzeilen.UseVisualStyleBackColor = True
        '
        'chkEdifact
        '
        Me.chkEdifact.AutoSize = True
        Me.chkEdifact.Checked = True
        Me.chkEdifact.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkEdifact.Enabled = False
        Me.chkEdifact.Location = New System.Drawing.Point(23, 42)
        Me.chkEdifact.Name = "chkEdifact"
        Me.chkEdifact.Size = New System.Drawing.Size(121, 17)
        Me.chkEdifact.TabIndex = 9
        Me.chkEdifact.Text = "EDIFACT ausgeben"
        Me.chkEdifact.UseVisualStyleBackColor = True
        Me.chkEdifact.Visible = False
        '
        'chkDiskKopieren
        '
        Me.chkDiskKopieren.AutoSize = True
        Me.chkDiskKopieren.Location = New System.Drawing.Point(23, 19)
        Me.chkDiskKopieren.Name = "chkDiskKopieren"
        Me.chkDiskKopieren.Size = New System.Drawing.Size(158, 17)
        Me.chkDiskKopieren.TabIndex = 8
        Me.chkDiskKopieren.Text = "Diskette für Bank ausgeben"
        Me.chkDiskKopieren.UseVisualStyleBackColor = True
        Me.chkDiskKopieren.Visible = False
        '
        'inpBisDatum
        '
        Me.inpBisDatum.AnzDezimalzahlen = 0
        Me.inpBisDatum.BearbNummer = 0
        Me.inpBisDatum.Fehlermeldungen = False
        Me.inpBisDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpBisDatum.KeinMinus = False
        Me.inpBisDatum.KeinTausendPkt = False
        Me.inpBisDatum.Location = New System.Drawing.Point(135, 201)
        Me.inpBisDatum.MaxWert = 10.0R
        Me.inpBisDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBisDatum.Name = "inpBisDatum"
        Me.inpBisDatum.NullerDatumMitBuchungsJahr = 1
        Me.inpBisDatum.oldWert = Nothing
        Me.inpBisDatum.Size = New System.Drawing.Size(78, 20)
        Me.inpBisDatum.TabIndex = 5
        Me.inpBisDatum.WertVorStellen = False
        '
        'inpBankltz
        '
        Me.inpBankltz.AnzDezimalzahlen = 0
        Me.inpBankltz.BearbNummer = 0
        Me.inpBankltz.Fehlermeldungen = False
        Me.inpBankltz.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBankltz.KeinMinus = True
        Me.inpBankltz.KeinTausendPkt = True
        Me.inpBankltz.Location = New System.Drawing.Point(135, 84)
        Me.inpBankltz.MaxWert = 5.0R
        Me.inpBankltz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBankltz.Name = "inpBankltz"
        Me.inpBankltz.NullerDatumMitBuchungsJahr = 0
        Me.inpBankltz.oldWert = Nothing
        Me.inpBankltz.Size = New System.Drawing.Size(78, 20)
        Me.inpBankltz.TabIndex = 1
        Me.inpBankltz.WertVorStellen = False
        '
        'inpVonDatum
        '
        Me.inpVonDatum.AnzDezimalzahlen = 0
        Me.inpVonDatum.BearbNummer = 0
        Me.inpVonDatum.Fehlermeldungen = False
        Me.inpVonDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpVonDatum.KeinMinus = False
        Me.inpVonDatum.KeinTausendPkt = False
        Me.inpVonDatum.Location = New System.Drawing.Point(135, 179)
        Me.inpVonDatum.MaxWert = 10.0R
        Me.inpVonDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVonDatum.Name = "inpVonDatum"
        Me.inpVonDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpVonDatum.oldWert = Nothing
        Me.inpVonDatum.Size = New System.Drawing.Size(78, 20)
        Me.inpVonDatum.TabIndex = 4
        Me.inpVonDatum.WertVorStellen = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.inpErstellDatum)
        Me.GroupBox1.Controls.Add(Me.inpErwünschtDatum)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Location = New System.Drawing.Point(382, 71)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(255, 80)
        Me.GroupBox1.TabIndex = 39
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Überweisungsdurchführung erwünscht am"
        '
        'inpErstellDatum
        '
        Me.inpErstellDatum.AnzDezimalzahlen = 0
        Me.inpErstellDatum.BearbNummer = 0
        Me.inpErstellDatum.Enabled = False
        Me.inpErstellDatum.Fehlermeldungen = False
        Me.inpErstellDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpErstellDatum.KeinMinus = False
        Me.inpErstellDatum.KeinTausendPkt = False
        Me.inpErstellDatum.Location = New System.Drawing.Point(127, 49)
        Me.inpErstellDatum.MaxWert = 10.0R
        Me.inpErstellDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpErstellDatum.Name = "inpErstellDatum"
        Me.inpErstellDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpErstellDatum.oldWert = Nothing
        Me.inpErstellDatum.Size = New System.Drawing.Size(105, 20)
        Me.inpErstellDatum.TabIndex = 7
        Me.inpErstellDatum.WertVorStellen = False
        '
        'inpErwünschtDatum
        '
        Me.inpErwünschtDatum.AnzDezimalzahlen = 0
        Me.inpErwünschtDatum.BearbNummer = 0
        Me.inpErwünschtDatum.Fehlermeldungen = False
        Me.inpErwünschtDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpErwünschtDatum.KeinMinus = False
        Me.inpErwünschtDatum.KeinTausendPkt = False
        Me.inpErwünschtDatum.Location = New System.Drawing.Point(127, 27)
        Me.inpErwünschtDatum.MaxWert = 10.0R
        Me.inpErwünschtDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpErwünschtDatum.Name = "inpErwünschtDatum"
        Me.inpErwünschtDatum.NullerDatumMitBuchungsJahr = 1
        Me.inpErwünschtDatum.oldWert = Nothing
        Me.inpErwünschtDatum.Size = New System.Drawing.Size(105, 20)
        Me.inpErwünschtDatum.TabIndex = 6
        Me.inpErwünschtDatum.WertVorStellen = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(26, 52)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(90, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Erstellungsdatum:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(44, 30)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(72, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Überweisung:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(106, 204)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(23, 13)
        Me.Label3.TabIndex = 38
        Me.Label3.Text = "bis:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(19, 87)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(110, 13)
        Me.Label2.TabIndex = 37
        Me.Label2.Text = "Auswahl Bankleitzahl:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(67, 182)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(62, 13)
        Me.Label1.TabIndex = 36
        Me.Label1.Text = "Datum von:"
        '
        'inpBisBankKonr
        '
        Me.inpBisBankKonr.AnzDezimalzahlen = 0
        Me.inpBisBankKonr.BearbNummer = 0
        Me.inpBisBankKonr.Fehlermeldungen = False
        Me.inpBisBankKonr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBisBankKonr.KeinMinus = True
        Me.inpBisBankKonr.KeinTausendPkt = True
        Me.inpBisBankKonr.Location = New System.Drawing.Point(135, 153)
        Me.inpBisBankKonr.MaxWert = 11.0R
        Me.inpBisBankKonr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBisBankKonr.Name = "inpBisBankKonr"
        Me.inpBisBankKonr.NullerDatumMitBuchungsJahr = 0
        Me.inpBisBankKonr.oldWert = Nothing
        Me.inpBisBankKonr.Size = New System.Drawing.Size(78, 20)
        Me.inpBisBankKonr.TabIndex = 3
        Me.inpBisBankKonr.WertVorStellen = False
        '
        'inpVonBankKonr
        '
        Me.inpVonBankKonr.AnzDezimalzahlen = 0
        Me.inpVonBankKonr.BearbNummer = 0
        Me.inpVonBankKonr.Fehlermeldungen = False
        Me.inpVonBankKonr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpVonBankKonr.KeinMinus = True
        Me.inpVonBankKonr.KeinTausendPkt = True
        Me.inpVonBankKonr.Location = New System.Drawing.Point(135, 131)
        Me.inpVonBankKonr.MaxWert = 11.0R
        Me.inpVonBankKonr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVonBankKonr.Name = "inpVonBankKonr"
        Me.inpVonBankKonr.NullerDatumMitBuchungsJahr = 0
        Me.inpVonBankKonr.oldWert = Nothing
        Me.inpVonBankKonr.Size = New System.Drawing.Size(78, 20)
        Me.inpVonBankKonr.TabIndex = 2
        Me.inpVonBankKonr.WertVorStellen = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(106, 156)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(23, 13)
        Me.Label7.TabIndex = 53
        Me.Label7.Text = "bis:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(9, 134)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(120, 13)
        Me.Label9.TabIndex = 52
        Me.Label9.Text = "Bankkontonummer von:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(9, 274)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(123, 13)
        Me.Label8.TabIndex = 46
        Me.Label8.Text = "Ausgabedatei EDIFACT:"
        Me.Label8.Visible = False
        '
        'lblEdifactFile
        '
        Me.lblEdifactFile.AutoSize = True
        Me.lblEdifactFile.Location = New System.Drawing.Point(9, 291)
        Me.lblEdifactFile.Name = "lblEdifactFile"
        Me.lblEdifactFile.Size = New System.Drawing.Size(14, 13)
        Me.lblEdifactFile.TabIndex = 47
        Me.lblEdifactFile.Text = "#"
        Me.lblEdifactFile.Visible = False
        '
        'lblXMLFile
        '
        Me.lblXMLFile.AutoSize = True
        Me.lblXMLFile.Location = New System.Drawing.Point(9, 325)
        Me.lblXMLFile.Name = "lblXMLFile"
        Me.lblXMLFile.Size = New System.Drawing.Size(14, 13)
        Me.lblXMLFile.TabIndex = 100002
        Me.lblXMLFile.Text = "#"
        Me.lblXMLFile.Visible = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(9, 308)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(100, 13)
        Me.Label11.TabIndex = 100001
        Me.Label11.Text = "Ausgabedatei XML:"
        Me.Label11.Visible = False
        '
        'lblPfadZurAusgabeDatei
        '
        Me.lblPfadZurAusgabeDatei.AutoSize = True
        Me.lblPfadZurAusgabeDatei.Location = New System.Drawing.Point(19, 44)
        Me.lblPfadZurAusgabeDatei.Name = "lblPfadZurAusgabeDatei"
        Me.lblPfadZurAusgabeDatei.Size = New System.Drawing.Size(117, 13)
        Me.lblPfadZurAusgabeDatei.TabIndex = 100003
        Me.lblPfadZurAusgabeDatei.Text = "Pfad zur Ausgabedatei:"
        '
        'cmdDesigner
        '
        Me.cmdDesigner.Location = New System.Drawing.Point(612, 373)
        Me.cmdDesigner.Name = "cmdDesigner"
        Me.cmdDesigner.Size = New System.Drawing.Size(75, 30)
        Me.cmdDesigner.TabIndex = 100004
        Me.cmdDesigner.Text = "Designer"
        Me.cmdDesigner.UseVisualStyleBackColor = True
        Me.cmdDesigner.Visible = False
        '
        'frmÜberwAusgabe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(751, 421)
        Me.Controls.Add(Me.cmdDesigner)
        Me.Controls.Add(Me.lblPfadZurAusgabeDatei)
        Me.Controls.Add(Me.lblXMLFile)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.inpBisBankKonr)
        Me.Controls.Add(Me.inpVonBankKonr)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.lblBLZ)
        Me.Controls.Add(Me.lblEdifactFile)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lblUbPfadName)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.inpBisDatum)
        Me.Controls.Add(Me.inpBankltz)
        Me.Controls.Add(Me.inpVonDatum)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmÜberwAusgabe"
        Me.Text = "frmÜberwAusgabe"
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.inpVonDatum, 0)
        Me.Controls.SetChildIndex(Me.inpBankltz, 0)
        Me.Controls.SetChildIndex(Me.inpBisDatum, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.lblUbPfadName, 0)
        Me.Controls.SetChildIndex(Me.Label8, 0)
        Me.Controls.SetChildIndex(Me.lblEdifactFile, 0)
        Me.Controls.SetChildIndex(Me.lblBLZ, 0)
        Me.Controls.SetChildIndex(Me.cmdOk, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Label9, 0)
        Me.Controls.SetChildIndex(Me.Label7, 0)
        Me.Controls.SetChildIndex(Me.inpVonBankKonr, 0)
        Me.Controls.SetChildIndex(Me.inpBisBankKonr, 0)
        Me.Controls.SetChildIndex(Me.Label11, 0)
        Me.Controls.SetChildIndex(Me.lblXMLFile, 0)
        Me.Controls.SetChildIndex(Me.lblPfadZurAusgabeDatei, 0)
        Me.Controls.SetChildIndex(Me.cmdDesigner, 0)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents lblBLZ As System.Windows.Forms.Label
    Friend WithEvents lblUbPfadName As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents inpEmpfängerBez As InputFeld.InputField
    Friend WithEvents lblEmfänger As System.Windows.Forms.Label
    Friend WithEvents lblAbsenderBez As System.Windows.Forms.Label
    Friend WithEvents chkEdifact As System.Windows.Forms.CheckBox
    Friend WithEvents chkDiskKopieren As System.Windows.Forms.CheckBox
    Friend WithEvents inpBisDatum As InputFeld.InputField
    Friend WithEvents inpBankltz As InputFeld.InputField
    Friend WithEvents inpVonDatum As InputFeld.InputField
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents inpErstellDatum As InputFeld.InputField
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents inpBisBankKonr As InputFeld.InputField
    Friend WithEvents inpVonBankKonr As InputFeld.InputField
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents FolderBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents lblEdifactFile As System.Windows.Forms.Label
    Friend WithEvents lblXMLFile As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lblPfadZurAusgabeDatei As System.Windows.Forms.Label
    Friend WithEvents cmdDesigner As System.Windows.Forms.Button
End Class
