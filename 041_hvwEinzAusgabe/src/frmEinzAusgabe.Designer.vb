Partial Class frmEinzAusgabe
    Inherits quariRa.hvwStandardForm

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.inpDatumEigentHaus = New InputFeld.InputField
        Me.inpDatumMiethaus = New InputFeld.InputField
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.chkHash = New System.Windows.Forms.CheckBox()
        Me.chkXML = New System.Windows.Forms.CheckBox()
        Me.inpEmpfängerBez = New InputFeld.InputField
        Me.lblEmfänger = New System.Windows.Forms.Label
        Me.inpAbsenderBez = New InputFeld.InputField
        Me.lblAbsenderBez = New System.Windows.Forms.Label
        Me.cmbDrive = New System.Windows.Forms.ComboBox
        Me.chkHR = New System.Windows.Forms.CheckBox
        Me.chkEdifact = New System.Windows.Forms.CheckBox
        Me.chkMediumBank = New System.Windows.Forms.CheckBox
        Me.inpMonstat = New InputFeld.InputField
        Me.inpBLZ = New InputFeld.InputField
        Me.inpDatumErstellung = New InputFeld.InputField
        Me.Label6 = New System.Windows.Forms.Label
        Me.lblPfadAusgabe = New System.Windows.Forms.Label
        Me.lblPfadEdifact = New System.Windows.Forms.Label
        Me.Label8 = New System.Windows.Forms.Label
        Me.lblBLZ = New System.Windows.Forms.Label
        Me.cmdOk = New System.Windows.Forms.Button
        Me.FolderBrowser = New System.Windows.Forms.FolderBrowserDialog
        Me.lblProgress = New System.Windows.Forms.Label
        Me.progBar = New System.Windows.Forms.ProgressBar
        Me.lblXMLFile = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Designer = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmdLeererDesigner = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(30, 94)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(137, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "Per Monatstatus (MM.JJJJ):"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(57, 116)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(110, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "Auswahl Bankleitzahl:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 152)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(157, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "Erstellungsdatum (TT.MM.JJJJ):"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.GroupBox1.Controls.Add(Me.inpDatumEigentHaus)
        Me.GroupBox1.Controls.Add(Me.inpDatumMiethaus)
        Me.GroupBox1.Controls.Add(Me.Label5)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 184)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(272, 86)
        Me.GroupBox1.TabIndex = 9
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Einzugsdurchführung erwünscht am"
        '
        'inpDatumEigentHaus
        '
        Me.inpDatumEigentHaus.AnzDezimalzahlen = 0
        Me.inpDatumEigentHaus.BearbNummer = 0
        Me.inpDatumEigentHaus.Fehlermeldungen = False
        Me.inpDatumEigentHaus.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpDatumEigentHaus.KeinMinus = False
        Me.inpDatumEigentHaus.KeinTausendPkt = False
        Me.inpDatumEigentHaus.Location = New System.Drawing.Point(159, 50)
        Me.inpDatumEigentHaus.MaxWert = 10.0R
        Me.inpDatumEigentHaus.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpDatumEigentHaus.Name = "inpDatumEigentHaus"
        Me.inpDatumEigentHaus.NullerDatumMitBuchungsJahr = 1
        Me.inpDatumEigentHaus.oldWert = Nothing
        Me.inpDatumEigentHaus.Size = New System.Drawing.Size(87, 20)
        Me.inpDatumEigentHaus.TabIndex = 4
        Me.inpDatumEigentHaus.WertVorStellen = False
        '
        'inpDatumMiethaus
        '
        Me.inpDatumMiethaus.AnzDezimalzahlen = 0
        Me.inpDatumMiethaus.BearbNummer = 0
        Me.inpDatumMiethaus.Fehlermeldungen = False
        Me.inpDatumMiethaus.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpDatumMiethaus.KeinMinus = False
        Me.inpDatumMiethaus.KeinTausendPkt = False
        Me.inpDatumMiethaus.Location = New System.Drawing.Point(159, 28)
        Me.inpDatumMiethaus.MaxWert = 10.0R
        Me.inpDatumMiethaus.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpDatumMiethaus.Name = "inpDatumMiethaus"
        Me.inpDatumMiethaus.NullerDatumMitBuchungsJahr = 1
        Me.inpDatumMiethaus.oldWert = Nothing
        Me.inpDatumMiethaus.Size = New System.Drawing.Size(87, 20)
        Me.inpDatumMiethaus.TabIndex = 3
        Me.inpDatumMiethaus.WertVorStellen = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(62, 53)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(91, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Eigentumshäuser:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(86, 31)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(67, 13)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Mietshäuser:"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.GroupBox2.Controls.Add(Me.chkHash)
        Me.GroupBox2.Controls.Add(Me.chkXML)
        Me.GroupBox2.Controls.Add(Me.inpEmpfängerBez)
        Me.GroupBox2.Controls.Add(Me.lblEmfänger)
        Me.GroupBox2.Controls.Add(Me.inpAbsenderBez)
        Me.GroupBox2.Controls.Add(Me.lblAbsenderBez)
        Me.GroupBox2.Controls.Add(Me.cmbDrive)
        Me.GroupBox2.Controls.Add(Me.chkHR)
        Me.GroupBox2.Controls.Add(Me.chkEdifact)
        Me.GroupBox2.Controls.Add(Me.chkMediumBank)
        Me.GroupBox2.Location = New System.Drawing.Point(356, 184)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(224, 188)
        Me.GroupBox2.TabIndex = 10
        Me.GroupBox2.TabStop = False
        '
        'chkHash
        '
        Me.chkHash.AutoSize = True
        Me.chkHash.Enabled = False
        Me.chkHash.Location = New System.Drawing.Point(6, 41)
        Me.chkHash.Name = "chkHash"
        Me.chkHash.Size = New System.Drawing.Size(127, 17)
        Me.chkHash.TabIndex = 7
        Me.chkHash.Text = "Ausgabe als SHA256"
        Me.chkHash.UseVisualStyleBackColor = True
        '
        'chkXML
        '
        Me.chkXML.AutoSize = True
        Me.chkXML.Checked = True
        Me.chkXML.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkXML.Enabled = False
        Me.chkXML.Location = New System.Drawing.Point(6, 64)
        Me.chkXML.Name = "chkXML"
        Me.chkXML.Size = New System.Drawing.Size(98, 17)
        Me.chkXML.TabIndex = 8
        Me.chkXML.Text = "XML ausgeben"
        Me.chkXML.UseVisualStyleBackColor = True
        '
        'inpEmpfängerBez
        '
        Me.inpEmpfängerBez.AnzDezimalzahlen = 0
        Me.inpEmpfängerBez.BearbNummer = 0
        Me.inpEmpfängerBez.Fehlermeldungen = False
        Me.inpEmpfängerBez.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpEmpfängerBez.KeinMinus = False
        Me.inpEmpfängerBez.KeinTausendPkt = False
        Me.inpEmpfängerBez.Location = New System.Drawing.Point(9, 157)
        Me.inpEmpfängerBez.MaxWert = 35.0R
        Me.inpEmpfängerBez.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpEmpfängerBez.Name = "inpEmpfängerBez"
        Me.inpEmpfängerBez.NullerDatumMitBuchungsJahr = 0
        Me.inpEmpfängerBez.oldWert = Nothing
        Me.inpEmpfängerBez.Size = New System.Drawing.Size(203, 20)
        Me.inpEmpfängerBez.TabIndex = 11
        Me.inpEmpfängerBez.Visible = False
        Me.inpEmpfängerBez.WertVorStellen = False
        '
        'lblEmfänger
        '
        Me.lblEmfänger.AutoSize = True
        Me.lblEmfänger.Location = New System.Drawing.Point(6, 144)
        Me.lblEmfänger.Name = "lblEmfänger"
        Me.lblEmfänger.Size = New System.Drawing.Size(79, 13)
        Me.lblEmfänger.TabIndex = 6
        Me.lblEmfänger.Text = "Empfänger-Bez"
        Me.lblEmfänger.Visible = False
        '
        'inpAbsenderBez
        '
        Me.inpAbsenderBez.AnzDezimalzahlen = 0
        Me.inpAbsenderBez.BearbNummer = 0
        Me.inpAbsenderBez.Fehlermeldungen = False
        Me.inpAbsenderBez.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpAbsenderBez.KeinMinus = False
        Me.inpAbsenderBez.KeinTausendPkt = False
        Me.inpAbsenderBez.Location = New System.Drawing.Point(9, 121)
        Me.inpAbsenderBez.MaxWert = 35.0R
        Me.inpAbsenderBez.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAbsenderBez.Name = "inpAbsenderBez"
        Me.inpAbsenderBez.NullerDatumMitBuchungsJahr = 0
        Me.inpAbsenderBez.oldWert = Nothing
        Me.inpAbsenderBez.Size = New System.Drawing.Size(203, 20)
        Me.inpAbsenderBez.TabIndex = 10
        Me.inpAbsenderBez.Visible = False
        Me.inpAbsenderBez.WertVorStellen = False
        '
        'lblAbsenderBez
        '
        Me.lblAbsenderBez.AutoSize = True
        Me.lblAbsenderBez.Location = New System.Drawing.Point(6, 108)
        Me.lblAbsenderBez.Name = "lblAbsenderBez"
        Me.lblAbsenderBez.Size = New System.Drawing.Size(73, 13)
        Me.lblAbsenderBez.TabIndex = 4
        Me.lblAbsenderBez.Text = "Absender-Bez"
        Me.lblAbsenderBez.Visible = False
        '
        'cmbDrive
        '
        Me.cmbDrive.Enabled = False
        Me.cmbDrive.FormattingEnabled = True
        Me.cmbDrive.Location = New System.Drawing.Point(168, 15)
        Me.cmbDrive.Name = "cmbDrive"
        Me.cmbDrive.Size = New System.Drawing.Size(44, 21)
        Me.cmbDrive.TabIndex = 6
        '
        'chkHR
        '
        Me.chkHR.AutoSize = True
        Me.chkHR.Location = New System.Drawing.Point(6, 88)
        Me.chkHR.Name = "chkHR"
        Me.chkHR.Size = New System.Drawing.Size(42, 17)
        Me.chkHR.TabIndex = 9
        Me.chkHR.Text = "HR"
        Me.chkHR.UseVisualStyleBackColor = True
        Me.chkHR.Visible = False
        '
        'chkEdifact
        '
        Me.chkEdifact.AutoSize = True
        Me.chkEdifact.Location = New System.Drawing.Point(6, 42)
        Me.chkEdifact.Name = "chkEdifact"
        Me.chkEdifact.Size = New System.Drawing.Size(121, 17)
        Me.chkEdifact.TabIndex = 1
        Me.chkEdifact.Text = "EDIFACT ausgeben"
        Me.chkEdifact.UseVisualStyleBackColor = True
        Me.chkEdifact.Visible = False
        '
        'chkMediumBank
        '
        Me.chkMediumBank.AutoSize = True
        Me.chkMediumBank.Location = New System.Drawing.Point(6, 19)
        Me.chkMediumBank.Name = "chkMediumBank"
        Me.chkMediumBank.Size = New System.Drawing.Size(156, 17)
        Me.chkMediumBank.TabIndex = 5
        Me.chkMediumBank.Text = "Medium für Bank ausgeben"
        Me.chkMediumBank.UseVisualStyleBackColor = True
        '
        'inpMonstat
        '
        Me.inpMonstat.AnzDezimalzahlen = 0
        Me.inpMonstat.BearbNummer = 0
        Me.inpMonstat.Fehlermeldungen = False
        Me.inpMonstat.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpMonstat.KeinMinus = False
        Me.inpMonstat.KeinTausendPkt = False
        Me.inpMonstat.Location = New System.Drawing.Point(172, 92)
        Me.inpMonstat.MaxWert = 7.0R
        Me.inpMonstat.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpMonstat.Name = "inpMonstat"
        Me.inpMonstat.NullerDatumMitBuchungsJahr = 0
        Me.inpMonstat.oldWert = Nothing
        Me.inpMonstat.Size = New System.Drawing.Size(78, 20)
        Me.inpMonstat.TabIndex = 0
        Me.inpMonstat.WertVorStellen = False
        '
        'inpBLZ
        '
        Me.inpBLZ.AnzDezimalzahlen = 0
        Me.inpBLZ.BearbNummer = 0
        Me.inpBLZ.Fehlermeldungen = False
        Me.inpBLZ.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBLZ.KeinMinus = True
        Me.inpBLZ.KeinTausendPkt = True
        Me.inpBLZ.Location = New System.Drawing.Point(172, 114)
        Me.inpBLZ.MaxWert = 5.0R
        Me.inpBLZ.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBLZ.Name = "inpBLZ"
        Me.inpBLZ.NullerDatumMitBuchungsJahr = 0
        Me.inpBLZ.oldWert = Nothing
        Me.inpBLZ.Size = New System.Drawing.Size(78, 20)
        Me.inpBLZ.TabIndex = 1
        Me.inpBLZ.WertVorStellen = False
        '
        'inpDatumErstellung
        '
        Me.inpDatumErstellung.AnzDezimalzahlen = 0
        Me.inpDatumErstellung.BearbNummer = 0
        Me.inpDatumErstellung.Enabled = False
        Me.inpDatumErstellung.Fehlermeldungen = False
        Me.inpDatumErstellung.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpDatumErstellung.KeinMinus = False
        Me.inpDatumErstellung.KeinTausendPkt = False
        Me.inpDatumErstellung.Location = New System.Drawing.Point(172, 149)
        Me.inpDatumErstellung.MaxWert = 10.0R
        Me.inpDatumErstellung.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpDatumErstellung.Name = "inpDatumErstellung"
        Me.inpDatumErstellung.NullerDatumMitBuchungsJahr = 1
        Me.inpDatumErstellung.oldWert = Nothing
        Me.inpDatumErstellung.Size = New System.Drawing.Size(78, 20)
        Me.inpDatumErstellung.TabIndex = 2
        Me.inpDatumErstellung.WertVorStellen = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(10, 291)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(75, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "Ausgabedatei:"
        '
        'lblPfadAusgabe
        '
        Me.lblPfadAusgabe.AutoSize = True
        Me.lblPfadAusgabe.Location = New System.Drawing.Point(10, 306)
        Me.lblPfadAusgabe.Name = "lblPfadAusgabe"
        Me.lblPfadAusgabe.Size = New System.Drawing.Size(14, 13)
        Me.lblPfadAusgabe.TabIndex = 15
        Me.lblPfadAusgabe.Text = "#"
        '
        'lblPfadEdifact
        '
        Me.lblPfadEdifact.AutoSize = True
        Me.lblPfadEdifact.Location = New System.Drawing.Point(10, 341)
        Me.lblPfadEdifact.Name = "lblPfadEdifact"
        Me.lblPfadEdifact.Size = New System.Drawing.Size(14, 13)
        Me.lblPfadEdifact.TabIndex = 17
        Me.lblPfadEdifact.Text = "#"
        Me.lblPfadEdifact.Visible = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(10, 327)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(123, 13)
        Me.Label8.TabIndex = 16
        Me.Label8.Text = "Ausgabedatei EDIFACT:"
        Me.Label8.Visible = False
        '
        'lblBLZ
        '
        Me.lblBLZ.AutoSize = True
        Me.lblBLZ.Location = New System.Drawing.Point(256, 116)
        Me.lblBLZ.Name = "lblBLZ"
        Me.lblBLZ.Size = New System.Drawing.Size(14, 13)
        Me.lblBLZ.TabIndex = 18
        Me.lblBLZ.Text = "#"
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(382, 412)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(121, 30)
        Me.cmdOk.TabIndex = 12
        Me.cmdOk.Text = "Verarbeitung starten"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(8, 405)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 35
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(11, 421)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(356, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 34
        '
        'lblXMLFile
        '
        Me.lblXMLFile.AutoSize = True
        Me.lblXMLFile.Location = New System.Drawing.Point(10, 341)
        Me.lblXMLFile.Name = "lblXMLFile"
        Me.lblXMLFile.Size = New System.Drawing.Size(14, 13)
        Me.lblXMLFile.TabIndex = 100002
        Me.lblXMLFile.Text = "#"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(10, 327)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(100, 13)
        Me.Label9.TabIndex = 100001
        Me.Label9.Text = "Ausgabedatei XML:"
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(517, 412)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(63, 30)
        Me.Designer.TabIndex = 100003
        Me.Designer.Text = "Designer"
        Me.Designer.UseVisualStyleBackColor = True
        Me.Designer.Visible = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label7.Location = New System.Drawing.Point(10, 55)
        Me.Label7.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(569, 13)
        Me.Label7.TabIndex = 100004
        Me.Label7.Text = "Verarbeitungsoptionen  ___________________________________________________________________________"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label10.Location = New System.Drawing.Point(9, 379)
        Me.Label10.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(571, 13)
        Me.Label10.TabIndex = 100005
        Me.Label10.Text = "Verarbeitungsaktivitäten  __________________________________________________________________________"
        '
        'cmdLeererDesigner
        '
        Me.cmdLeererDesigner.Location = New System.Drawing.Point(452, 449)
        Me.cmdLeererDesigner.Name = "cmdLeererDesigner"
        Me.cmdLeererDesigner.Size = New System.Drawing.Size(128, 23)
        Me.cmdLeererDesigner.TabIndex = 100006
        Me.cmdLeererDesigner.Text = "Leerer Designer"
        Me.cmdLeererDesigner.UseVisualStyleBackColor = True
        Me.cmdLeererDesigner.Visible = False
        '
        'frmEinzAusgabe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(690, 487)
        Me.Controls.Add(Me.cmdLeererDesigner)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.lblXMLFile)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.lblBLZ)
        Me.Controls.Add(Me.lblPfadEdifact)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lblPfadAusgabe)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.inpDatumErstellung)
        Me.Controls.Add(Me.inpBLZ)
        Me.Controls.Add(Me.inpMonstat)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmEinzAusgabe"
        Me.Text = "frmEinzAusgabe"
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.inpMonstat, 0)
        Me.Controls.SetChildIndex(Me.inpBLZ, 0)
        Me.Controls.SetChildIndex(Me.inpDatumErstellung, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.lblPfadAusgabe, 0)
        Me.Controls.SetChildIndex(Me.Label8, 0)
        Me.Controls.SetChildIndex(Me.lblPfadEdifact, 0)
        Me.Controls.SetChildIndex(Me.lblBLZ, 0)
        Me.Controls.SetChildIndex(Me.cmdOk, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Label9, 0)
        Me.Controls.SetChildIndex(Me.lblXMLFile, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.Label7, 0)
        Me.Controls.SetChildIndex(Me.Label10, 0)
        Me.Controls.SetChildIndex(Me.cmdLeererDesigner, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents chkHR As System.Windows.Forms.CheckBox
    Friend WithEvents chkEdifact As System.Windows.Forms.CheckBox
    Friend WithEvents chkMediumBank As System.Windows.Forms.CheckBox
    Friend WithEvents cmbDrive As System.Windows.Forms.ComboBox
    Friend WithEvents inpMonstat As InputFeld.InputField
    Friend WithEvents lblEmfänger As System.Windows.Forms.Label
    Friend WithEvents lblAbsenderBez As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblBLZ As System.Windows.Forms.Label
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents FolderBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents Designer As System.Windows.Forms.Button
    Friend WithEvents cmdLeererDesigner As System.Windows.Forms.Button
End Class
