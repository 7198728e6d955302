<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class hvwBenutzerStamm
    Inherits quariRa.hvwStandardForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(hvwBenutzerStamm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.inpPasswort = New InputFeld.InputField()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.inpUserGueltigBis = New InputFeld.InputField()
        Me.errProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Label4 = New System.Windows.Forms.Label()
        Me.inpMandanten = New InputFeld.InputField()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.grpBerechtStufen = New System.Windows.Forms.GroupBox()
        Me.optKeinZugriff = New System.Windows.Forms.RadioButton()
        Me.optNurLesen = New System.Windows.Forms.RadioButton()
        Me.optVollzugriff = New System.Windows.Forms.RadioButton()
        Me.cmdPermSave = New System.Windows.Forms.Button()
        Me.grpFilter = New System.Windows.Forms.GroupBox()
        Me.radStamm = New System.Windows.Forms.RadioButton()
        Me.radHe = New System.Windows.Forms.RadioButton()
        Me.radDrucke = New System.Windows.Forms.RadioButton()
        Me.radÜberweisung = New System.Windows.Forms.RadioButton()
        Me.radDeb = New System.Windows.Forms.RadioButton()
        Me.radKred = New System.Windows.Forms.RadioButton()
        Me.radBeBn = New System.Windows.Forms.RadioButton()
        Me.radObj = New System.Windows.Forms.RadioButton()
        Me.radSystem = New System.Windows.Forms.RadioButton()
        Me.radAdmin = New System.Windows.Forms.RadioButton()
        Me.radAlle = New System.Windows.Forms.RadioButton()
        Me.grdBenutzerrechte = New System.Windows.Forms.DataGridView()
        Me.colProgName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colUserNr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colProgrammGruppe = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBerechtigung = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.lblAblauf = New System.Windows.Forms.Label()
        Me.tabBenutzer = New System.Windows.Forms.TabControl()
        Me.tabInfo = New System.Windows.Forms.TabPage()
        Me.cmbAnrede = New System.Windows.Forms.ComboBox()
        Me.inpUserSprache = New InputFeld.InputField()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.inpUserPersNr = New InputFeld.InputField()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.inpUserAbteilung = New InputFeld.InputField()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.inpUserKZ = New InputFeld.InputField()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.inpUserEmail = New InputFeld.InputField()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.inpUserFaxNr = New InputFeld.InputField()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.inpUserMobilNr = New InputFeld.InputField()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.inpUserTelefonNr = New InputFeld.InputField()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.inpUserLand = New InputFeld.InputField()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.inpUserOrt = New InputFeld.InputField()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.inpUserPLZ = New InputFeld.InputField()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.inpUserStrasse = New InputFeld.InputField()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.inpUserName = New InputFeld.InputField()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tabBerechtigungen = New System.Windows.Forms.TabPage()
        Me.tabObjekte = New System.Windows.Forms.TabPage()
        Me.lstObjekte = New System.Windows.Forms.ListView()
        Me.imgLockObj = New System.Windows.Forms.ImageList(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.moveNext = New System.Windows.Forms.Button()
        Me.movePrev = New System.Windows.Forms.Button()
        Me.cmdNeuBenutzer = New System.Windows.Forms.Button()
        Me.cmdLöschenBenutzer = New System.Windows.Forms.Button()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.SelUserNr = New ComboBoxInputFeld.ComboBoxSelect()
        Me.Panel2 = New System.Windows.Forms.Panel()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox1.SuspendLayout()
        Me.grpBerechtStufen.SuspendLayout()
        Me.grpFilter.SuspendLayout()
        CType(Me.grdBenutzerrechte, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabBenutzer.SuspendLayout()
        Me.tabInfo.SuspendLayout()
        Me.tabBerechtigungen.SuspendLayout()
        Me.tabObjekte.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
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
        Me.Label1.Location = New System.Drawing.Point(3, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(49, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Benutzer"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(133, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(50, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Passwort"
        '
        'inpPasswort
        '
        Me.inpPasswort.AnzDezimalzahlen = 0
        Me.inpPasswort.BearbNummer = 0
        Me.inpPasswort.Fehlermeldungen = False
        Me.inpPasswort.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpPasswort.KeinMinus = False
        Me.inpPasswort.KeinTausendPkt = False
        Me.inpPasswort.Location = New System.Drawing.Point(136, 27)
        Me.inpPasswort.MaxWert = CType(20, Decimal)
        Me.inpPasswort.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpPasswort.Name = "inpPasswort"
        Me.inpPasswort.NullerDatumMitBuchungsJahr = 0
        Me.inpPasswort.oldWert = Nothing
        Me.inpPasswort.Size = New System.Drawing.Size(115, 20)
        Me.inpPasswort.TabIndex = 3
        Me.inpPasswort.WertVorStellen = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(133, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(66, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Ablaufdatum"
        '
        'inpUserGueltigBis
        '
        Me.inpUserGueltigBis.AnzDezimalzahlen = 0
        Me.inpUserGueltigBis.BearbNummer = 0
        Me.inpUserGueltigBis.Fehlermeldungen = False
        Me.inpUserGueltigBis.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpUserGueltigBis.KeinMinus = False
        Me.inpUserGueltigBis.KeinTausendPkt = False
        Me.inpUserGueltigBis.Location = New System.Drawing.Point(136, 66)
        Me.inpUserGueltigBis.MaxWert = CType(10, Decimal)
        Me.inpUserGueltigBis.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUserGueltigBis.Name = "inpUserGueltigBis"
        Me.inpUserGueltigBis.NullerDatumMitBuchungsJahr = 0
        Me.inpUserGueltigBis.oldWert = Nothing
        Me.inpUserGueltigBis.Size = New System.Drawing.Size(115, 20)
        Me.inpUserGueltigBis.TabIndex = 5
        Me.inpUserGueltigBis.WertVorStellen = False
        '
        'errProvider
        '
        Me.errProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.errProvider.ContainerControl = Me
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(4, 50)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(61, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "Mandanten"
        '
        'inpMandanten
        '
        Me.inpMandanten.AnzDezimalzahlen = 0
        Me.inpMandanten.BearbNummer = 0
        Me.inpMandanten.Fehlermeldungen = False
        Me.inpMandanten.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpMandanten.KeinMinus = False
        Me.inpMandanten.KeinTausendPkt = False
        Me.inpMandanten.Location = New System.Drawing.Point(3, 66)
        Me.inpMandanten.MaxWert = CType(80, Decimal)
        Me.inpMandanten.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpMandanten.Name = "inpMandanten"
        Me.inpMandanten.NullerDatumMitBuchungsJahr = 0
        Me.inpMandanten.oldWert = Nothing
        Me.inpMandanten.Size = New System.Drawing.Size(115, 20)
        Me.inpMandanten.TabIndex = 7
        Me.inpMandanten.WertVorStellen = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.grpBerechtStufen)
        Me.GroupBox1.Controls.Add(Me.cmdPermSave)
        Me.GroupBox1.Controls.Add(Me.grpFilter)
        Me.GroupBox1.Controls.Add(Me.grdBenutzerrechte)
        Me.GroupBox1.Location = New System.Drawing.Point(6, 6)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(905, 482)
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Benutzerrechte"
        '
        'grpBerechtStufen
        '
        Me.grpBerechtStufen.Controls.Add(Me.optKeinZugriff)
        Me.grpBerechtStufen.Controls.Add(Me.optNurLesen)
        Me.grpBerechtStufen.Controls.Add(Me.optVollzugriff)
        Me.grpBerechtStufen.Location = New System.Drawing.Point(756, 71)
        Me.grpBerechtStufen.Name = "grpBerechtStufen"
        Me.grpBerechtStufen.Size = New System.Drawing.Size(143, 96)
        Me.grpBerechtStufen.TabIndex = 3
        Me.grpBerechtStufen.TabStop = False
        Me.grpBerechtStufen.Text = "Berechtigung ändern auf:"
        '
        'optKeinZugriff
        '
        Me.optKeinZugriff.AutoSize = True
        Me.optKeinZugriff.Location = New System.Drawing.Point(6, 65)
        Me.optKeinZugriff.Name = "optKeinZugriff"
        Me.optKeinZugriff.Size = New System.Drawing.Size(79, 17)
        Me.optKeinZugriff.TabIndex = 2
        Me.optKeinZugriff.TabStop = True
        Me.optKeinZugriff.Text = "Kein Zugriff"
        Me.optKeinZugriff.UseVisualStyleBackColor = True
        '
        'optNurLesen
        '
        Me.optNurLesen.AutoSize = True
        Me.optNurLesen.Location = New System.Drawing.Point(6, 42)
        Me.optNurLesen.Name = "optNurLesen"
        Me.optNurLesen.Size = New System.Drawing.Size(74, 17)
        Me.optNurLesen.TabIndex = 1
        Me.optNurLesen.TabStop = True
        Me.optNurLesen.Text = "Nur Lesen"
        Me.optNurLesen.UseVisualStyleBackColor = True
        '
        'optVollzugriff
        '
        Me.optVollzugriff.AutoSize = True
        Me.optVollzugriff.Location = New System.Drawing.Point(6, 19)
        Me.optVollzugriff.Name = "optVollzugriff"
        Me.optVollzugriff.Size = New System.Drawing.Size(70, 17)
        Me.optVollzugriff.TabIndex = 0
        Me.optVollzugriff.TabStop = True
        Me.optVollzugriff.Text = "Vollzugriff"
        Me.optVollzugriff.UseVisualStyleBackColor = True
        '
        'cmdPermSave
        '
        Me.cmdPermSave.Location = New System.Drawing.Point(753, 19)
        Me.cmdPermSave.Name = "cmdPermSave"
        Me.cmdPermSave.Size = New System.Drawing.Size(146, 35)
        Me.cmdPermSave.TabIndex = 2
        Me.cmdPermSave.Text = "Berechtigungen speichern"
        Me.cmdPermSave.UseVisualStyleBackColor = True
        '
        'grpFilter
        '
        Me.grpFilter.Controls.Add(Me.radStamm)
        Me.grpFilter.Controls.Add(Me.radHe)
        Me.grpFilter.Controls.Add(Me.radDrucke)
        Me.grpFilter.Controls.Add(Me.radÜberweisung)
        Me.grpFilter.Controls.Add(Me.radDeb)
        Me.grpFilter.Controls.Add(Me.radKred)
        Me.grpFilter.Controls.Add(Me.radBeBn)
        Me.grpFilter.Controls.Add(Me.radObj)
        Me.grpFilter.Controls.Add(Me.radSystem)
        Me.grpFilter.Controls.Add(Me.radAdmin)
        Me.grpFilter.Controls.Add(Me.radAlle)
        Me.grpFilter.Location = New System.Drawing.Point(753, 236)
        Me.grpFilter.Name = "grpFilter"
        Me.grpFilter.Size = New System.Drawing.Size(146, 240)
        Me.grpFilter.TabIndex = 1
        Me.grpFilter.TabStop = False
        Me.grpFilter.Text = "Gruppenfilter"
        '
        'radStamm
        '
        Me.radStamm.AutoSize = True
        Me.radStamm.Location = New System.Drawing.Point(6, 85)
        Me.radStamm.Name = "radStamm"
        Me.radStamm.Size = New System.Drawing.Size(84, 17)
        Me.radStamm.TabIndex = 1
        Me.radStamm.Text = "Stammdaten"
        Me.radStamm.UseVisualStyleBackColor = True
        '
        'radHe
        '
        Me.radHe.AutoSize = True
        Me.radHe.Location = New System.Drawing.Point(6, 141)
        Me.radHe.Name = "radHe"
        Me.radHe.Size = New System.Drawing.Size(102, 17)
        Me.radHe.TabIndex = 9
        Me.radHe.Text = "He-Buchhaltung"
        Me.radHe.UseVisualStyleBackColor = True
        '
        'radDrucke
        '
        Me.radDrucke.AutoSize = True
        Me.radDrucke.Location = New System.Drawing.Point(6, 217)
        Me.radDrucke.Name = "radDrucke"
        Me.radDrucke.Size = New System.Drawing.Size(76, 17)
        Me.radDrucke.TabIndex = 8
        Me.radDrucke.Text = "Ausdrucke"
        Me.radDrucke.UseVisualStyleBackColor = True
        '
        'radÜberweisung
        '
        Me.radÜberweisung.AutoSize = True
        Me.radÜberweisung.Location = New System.Drawing.Point(6, 198)
        Me.radÜberweisung.Name = "radÜberweisung"
        Me.radÜberweisung.Size = New System.Drawing.Size(99, 17)
        Me.radÜberweisung.TabIndex = 7
        Me.radÜberweisung.Text = "Überweisungen"
        Me.radÜberweisung.UseVisualStyleBackColor = True
        '
        'radDeb
        '
        Me.radDeb.AutoSize = True
        Me.radDeb.Location = New System.Drawing.Point(6, 179)
        Me.radDeb.Name = "radDeb"
        Me.radDeb.Size = New System.Drawing.Size(130, 17)
        Me.radDeb.TabIndex = 6
        Me.radDeb.Text = "Debitorenbuchhaltung"
        Me.radDeb.UseVisualStyleBackColor = True
        '
        'radKred
        '
        Me.radKred.AutoSize = True
        Me.radKred.Location = New System.Drawing.Point(6, 160)
        Me.radKred.Name = "radKred"
        Me.radKred.Size = New System.Drawing.Size(132, 17)
        Me.radKred.TabIndex = 5
        Me.radKred.Text = "Kreditorenbuchhaltung"
        Me.radKred.UseVisualStyleBackColor = True
        '
        'radBeBn
        '
        Me.radBeBn.AutoSize = True
        Me.radBeBn.Location = New System.Drawing.Point(6, 123)
        Me.radBeBn.Name = "radBeBn"
        Me.radBeBn.Size = New System.Drawing.Size(119, 17)
        Me.radBeBn.TabIndex = 4
        Me.radBeBn.Text = "Be/Bn-Buchhaltung"
        Me.radBeBn.UseVisualStyleBackColor = True
        '
        'radObj
        '
        Me.radObj.AutoSize = True
        Me.radObj.Location = New System.Drawing.Point(6, 104)
        Me.radObj.Name = "radObj"
        Me.radObj.Size = New System.Drawing.Size(115, 17)
        Me.radObj.TabIndex = 3
        Me.radObj.Text = "Objektbuchhaltung"
        Me.radObj.UseVisualStyleBackColor = True
        '
        'radSystem
        '
        Me.radSystem.AutoSize = True
        Me.radSystem.Location = New System.Drawing.Point(6, 57)
        Me.radSystem.Name = "radSystem"
        Me.radSystem.Size = New System.Drawing.Size(86, 30)
        Me.radSystem.TabIndex = 2
        Me.radSystem.Text = "Systemnahe " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Programme"
        Me.radSystem.UseVisualStyleBackColor = True
        '
        'radAdmin
        '
        Me.radAdmin.AutoSize = True
        Me.radAdmin.Location = New System.Drawing.Point(6, 38)
        Me.radAdmin.Name = "radAdmin"
        Me.radAdmin.Size = New System.Drawing.Size(90, 17)
        Me.radAdmin.TabIndex = 1
        Me.radAdmin.Text = "Administration"
        Me.radAdmin.UseVisualStyleBackColor = True
        '
        'radAlle
        '
        Me.radAlle.AutoSize = True
        Me.radAlle.Checked = True
        Me.radAlle.Location = New System.Drawing.Point(6, 19)
        Me.radAlle.Name = "radAlle"
        Me.radAlle.Size = New System.Drawing.Size(42, 17)
        Me.radAlle.TabIndex = 0
        Me.radAlle.TabStop = True
        Me.radAlle.Text = "Alle"
        Me.radAlle.UseVisualStyleBackColor = True
        '
        'grdBenutzerrechte
        '
        Me.grdBenutzerrechte.AllowUserToAddRows = False
        Me.grdBenutzerrechte.AllowUserToDeleteRows = False
        Me.grdBenutzerrechte.AllowUserToResizeColumns = False
        Me.grdBenutzerrechte.AllowUserToResizeRows = False
        Me.grdBenutzerrechte.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.grdBenutzerrechte.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        Me.grdBenutzerrechte.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdBenutzerrechte.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colProgName, Me.colUserNr, Me.colProgrammGruppe, Me.colBerechtigung})
        Me.grdBenutzerrechte.Location = New System.Drawing.Point(6, 19)
        Me.grdBenutzerrechte.Name = "grdBenutzerrechte"
        Me.grdBenutzerrechte.Size = New System.Drawing.Size(741, 457)
        Me.grdBenutzerrechte.TabIndex = 0
        '
        'colProgName
        '
        Me.colProgName.HeaderText = "Programmname"
        Me.colProgName.Name = "colProgName"
        Me.colProgName.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colProgName.Width = 86
        '
        'colUserNr
        '
        Me.colUserNr.HeaderText = "Benutzernummer"
        Me.colUserNr.Name = "colUserNr"
        Me.colUserNr.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colUserNr.Visible = False
        Me.colUserNr.Width = 92
        '
        'colProgrammGruppe
        '
        Me.colProgrammGruppe.HeaderText = "Programmgruppe"
        Me.colProgrammGruppe.Name = "colProgrammGruppe"
        Me.colProgrammGruppe.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colProgrammGruppe.Width = 93
        '
        'colBerechtigung
        '
        Me.colBerechtigung.HeaderText = "Berechtigung"
        Me.colBerechtigung.Items.AddRange(New Object() {"Vollzugriff", "Nur Lesen", "Kein Zugriff"})
        Me.colBerechtigung.Name = "colBerechtigung"
        Me.colBerechtigung.Width = 76
        '
        'lblAblauf
        '
        Me.lblAblauf.AutoSize = True
        Me.lblAblauf.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAblauf.ForeColor = System.Drawing.Color.Red
        Me.lblAblauf.Location = New System.Drawing.Point(257, 69)
        Me.lblAblauf.Name = "lblAblauf"
        Me.lblAblauf.Size = New System.Drawing.Size(125, 13)
        Me.lblAblauf.TabIndex = 9
        Me.lblAblauf.Text = "Passwort abgelaufen"
        '
        'tabBenutzer
        '
        Me.tabBenutzer.Controls.Add(Me.tabInfo)
        Me.tabBenutzer.Controls.Add(Me.tabBerechtigungen)
        Me.tabBenutzer.Controls.Add(Me.tabObjekte)
        Me.tabBenutzer.Location = New System.Drawing.Point(3, 93)
        Me.tabBenutzer.Name = "tabBenutzer"
        Me.tabBenutzer.SelectedIndex = 0
        Me.tabBenutzer.Size = New System.Drawing.Size(925, 520)
        Me.tabBenutzer.TabIndex = 10
        '
        'tabInfo
        '
        Me.tabInfo.AutoScroll = True
        Me.tabInfo.Controls.Add(Me.cmbAnrede)
        Me.tabInfo.Controls.Add(Me.inpUserSprache)
        Me.tabInfo.Controls.Add(Me.Label18)
        Me.tabInfo.Controls.Add(Me.inpUserPersNr)
        Me.tabInfo.Controls.Add(Me.Label17)
        Me.tabInfo.Controls.Add(Me.inpUserAbteilung)
        Me.tabInfo.Controls.Add(Me.Label16)
        Me.tabInfo.Controls.Add(Me.inpUserKZ)
        Me.tabInfo.Controls.Add(Me.Label15)
        Me.tabInfo.Controls.Add(Me.inpUserEmail)
        Me.tabInfo.Controls.Add(Me.Label14)
        Me.tabInfo.Controls.Add(Me.inpUserFaxNr)
        Me.tabInfo.Controls.Add(Me.Label13)
        Me.tabInfo.Controls.Add(Me.inpUserMobilNr)
        Me.tabInfo.Controls.Add(Me.Label12)
        Me.tabInfo.Controls.Add(Me.inpUserTelefonNr)
        Me.tabInfo.Controls.Add(Me.Label11)
        Me.tabInfo.Controls.Add(Me.inpUserLand)
        Me.tabInfo.Controls.Add(Me.Label10)
        Me.tabInfo.Controls.Add(Me.inpUserOrt)
        Me.tabInfo.Controls.Add(Me.Label9)
        Me.tabInfo.Controls.Add(Me.inpUserPLZ)
        Me.tabInfo.Controls.Add(Me.Label8)
        Me.tabInfo.Controls.Add(Me.inpUserStrasse)
        Me.tabInfo.Controls.Add(Me.Label7)
        Me.tabInfo.Controls.Add(Me.inpUserName)
        Me.tabInfo.Controls.Add(Me.Label6)
        Me.tabInfo.Controls.Add(Me.Label5)
        Me.tabInfo.Location = New System.Drawing.Point(4, 22)
        Me.tabInfo.Name = "tabInfo"
        Me.tabInfo.Padding = New System.Windows.Forms.Padding(3)
        Me.tabInfo.Size = New System.Drawing.Size(917, 494)
        Me.tabInfo.TabIndex = 0
        Me.tabInfo.Text = "Benutzerinformationen"
        Me.tabInfo.UseVisualStyleBackColor = True
        '
        'cmbAnrede
        '
        Me.cmbAnrede.FormattingEnabled = True
        Me.cmbAnrede.Items.AddRange(New Object() {"Herr", "Frau", "Firma"})
        Me.cmbAnrede.Location = New System.Drawing.Point(109, 11)
        Me.cmbAnrede.Name = "cmbAnrede"
        Me.cmbAnrede.Size = New System.Drawing.Size(84, 21)
        Me.cmbAnrede.TabIndex = 28
        '
        'inpUserSprache
        '
        Me.inpUserSprache.AnzDezimalzahlen = 0
        Me.inpUserSprache.BearbNummer = 0
        Me.inpUserSprache.Enabled = False
        Me.inpUserSprache.Fehlermeldungen = False
        Me.inpUserSprache.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpUserSprache.KeinMinus = False
        Me.inpUserSprache.KeinTausendPkt = False
        Me.inpUserSprache.Location = New System.Drawing.Point(108, 343)
        Me.inpUserSprache.MaxWert = CType(5, Decimal)
        Me.inpUserSprache.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUserSprache.Name = "inpUserSprache"
        Me.inpUserSprache.NullerDatumMitBuchungsJahr = 0
        Me.inpUserSprache.oldWert = Nothing
        Me.inpUserSprache.Size = New System.Drawing.Size(266, 20)
        Me.inpUserSprache.TabIndex = 27
        Me.inpUserSprache.WertVorStellen = False
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(6, 346)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(47, 13)
        Me.Label18.TabIndex = 26
        Me.Label18.Text = "Sprache"
        '
        'inpUserPersNr
        '
        Me.inpUserPersNr.AnzDezimalzahlen = 0
        Me.inpUserPersNr.BearbNummer = 0
        Me.inpUserPersNr.Fehlermeldungen = False
        Me.inpUserPersNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpUserPersNr.KeinMinus = False
        Me.inpUserPersNr.KeinTausendPkt = False
        Me.inpUserPersNr.Location = New System.Drawing.Point(108, 317)
        Me.inpUserPersNr.MaxWert = CType(20, Decimal)
        Me.inpUserPersNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUserPersNr.Name = "inpUserPersNr"
        Me.inpUserPersNr.NullerDatumMitBuchungsJahr = 0
        Me.inpUserPersNr.oldWert = Nothing
        Me.inpUserPersNr.Size = New System.Drawing.Size(266, 20)
        Me.inpUserPersNr.TabIndex = 25
        Me.inpUserPersNr.WertVorStellen = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(6, 320)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(85, 13)
        Me.Label17.TabIndex = 24
        Me.Label17.Text = "Personalnummer"
        '
        'inpUserAbteilung
        '
        Me.inpUserAbteilung.AnzDezimalzahlen = 0
        Me.inpUserAbteilung.BearbNummer = 0
        Me.inpUserAbteilung.Fehlermeldungen = False
        Me.inpUserAbteilung.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpUserAbteilung.KeinMinus = False
        Me.inpUserAbteilung.KeinTausendPkt = False
        Me.inpUserAbteilung.Location = New System.Drawing.Point(108, 291)
        Me.inpUserAbteilung.MaxWert = CType(80, Decimal)
        Me.inpUserAbteilung.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUserAbteilung.Name = "inpUserAbteilung"
        Me.inpUserAbteilung.NullerDatumMitBuchungsJahr = 0
        Me.inpUserAbteilung.oldWert = Nothing
        Me.inpUserAbteilung.Size = New System.Drawing.Size(266, 20)
        Me.inpUserAbteilung.TabIndex = 23
        Me.inpUserAbteilung.WertVorStellen = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(6, 294)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(51, 13)
        Me.Label16.TabIndex = 22
        Me.Label16.Text = "Abteilung"
        '
        'inpUserKZ
        '
        Me.inpUserKZ.AnzDezimalzahlen = 0
        Me.inpUserKZ.BearbNummer = 0
        Me.inpUserKZ.Fehlermeldungen = False
        Me.inpUserKZ.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpUserKZ.KeinMinus = False
        Me.inpUserKZ.KeinTausendPkt = False
        Me.inpUserKZ.Location = New System.Drawing.Point(451, 37)
        Me.inpUserKZ.MaxWert = CType(4, Decimal)
        Me.inpUserKZ.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUserKZ.Name = "inpUserKZ"
        Me.inpUserKZ.NullerDatumMitBuchungsJahr = 0
        Me.inpUserKZ.oldWert = Nothing
        Me.inpUserKZ.Size = New System.Drawing.Size(49, 20)
        Me.inpUserKZ.TabIndex = 21
        Me.inpUserKZ.WertVorStellen = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(380, 40)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(65, 13)
        Me.Label15.TabIndex = 20
        Me.Label15.Text = "Kurzzeichen"
        '
        'inpUserEmail
        '
        Me.inpUserEmail.AnzDezimalzahlen = 0
        Me.inpUserEmail.BearbNummer = 0
        Me.inpUserEmail.Fehlermeldungen = False
        Me.inpUserEmail.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpUserEmail.KeinMinus = False
        Me.inpUserEmail.KeinTausendPkt = False
        Me.inpUserEmail.Location = New System.Drawing.Point(108, 248)
        Me.inpUserEmail.MaxWert = CType(80, Decimal)
        Me.inpUserEmail.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUserEmail.Name = "inpUserEmail"
        Me.inpUserEmail.NullerDatumMitBuchungsJahr = 0
        Me.inpUserEmail.oldWert = Nothing
        Me.inpUserEmail.Size = New System.Drawing.Size(266, 20)
        Me.inpUserEmail.TabIndex = 19
        Me.inpUserEmail.WertVorStellen = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(6, 251)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(36, 13)
        Me.Label14.TabIndex = 18
        Me.Label14.Text = "E-Mail"
        '
        'inpUserFaxNr
        '
        Me.inpUserFaxNr.AnzDezimalzahlen = 0
        Me.inpUserFaxNr.BearbNummer = 0
        Me.inpUserFaxNr.Fehlermeldungen = False
        Me.inpUserFaxNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpUserFaxNr.KeinMinus = False
        Me.inpUserFaxNr.KeinTausendPkt = False
        Me.inpUserFaxNr.Location = New System.Drawing.Point(108, 213)
        Me.inpUserFaxNr.MaxWert = CType(25, Decimal)
        Me.inpUserFaxNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUserFaxNr.Name = "inpUserFaxNr"
        Me.inpUserFaxNr.NullerDatumMitBuchungsJahr = 0
        Me.inpUserFaxNr.oldWert = Nothing
        Me.inpUserFaxNr.Size = New System.Drawing.Size(266, 20)
        Me.inpUserFaxNr.TabIndex = 17
        Me.inpUserFaxNr.WertVorStellen = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 216)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(24, 13)
        Me.Label13.TabIndex = 16
        Me.Label13.Text = "Fax"
        '
        'inpUserMobilNr
        '
        Me.inpUserMobilNr.AnzDezimalzahlen = 0
        Me.inpUserMobilNr.BearbNummer = 0
        Me.inpUserMobilNr.Fehlermeldungen = False
        Me.inpUserMobilNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpUserMobilNr.KeinMinus = False
        Me.inpUserMobilNr.KeinTausendPkt = False
        Me.inpUserMobilNr.Location = New System.Drawing.Point(108, 187)
        Me.inpUserMobilNr.MaxWert = CType(25, Decimal)
        Me.inpUserMobilNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUserMobilNr.Name = "inpUserMobilNr"
        Me.inpUserMobilNr.NullerDatumMitBuchungsJahr = 0
        Me.inpUserMobilNr.oldWert = Nothing
        Me.inpUserMobilNr.Size = New System.Drawing.Size(266, 20)
        Me.inpUserMobilNr.TabIndex = 15
        Me.inpUserMobilNr.WertVorStellen = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(6, 190)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(32, 13)
        Me.Label12.TabIndex = 14
        Me.Label12.Text = "Mobil"
        '
        'inpUserTelefonNr
        '
        Me.inpUserTelefonNr.AnzDezimalzahlen = 0
        Me.inpUserTelefonNr.BearbNummer = 0
        Me.inpUserTelefonNr.Fehlermeldungen = False
        Me.inpUserTelefonNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpUserTelefonNr.KeinMinus = False
        Me.inpUserTelefonNr.KeinTausendPkt = False
        Me.inpUserTelefonNr.Location = New System.Drawing.Point(108, 161)
        Me.inpUserTelefonNr.MaxWert = CType(25, Decimal)
        Me.inpUserTelefonNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUserTelefonNr.Name = "inpUserTelefonNr"
        Me.inpUserTelefonNr.NullerDatumMitBuchungsJahr = 0
        Me.inpUserTelefonNr.oldWert = Nothing
        Me.inpUserTelefonNr.Size = New System.Drawing.Size(266, 20)
        Me.inpUserTelefonNr.TabIndex = 13
        Me.inpUserTelefonNr.WertVorStellen = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 164)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(43, 13)
        Me.Label11.TabIndex = 12
        Me.Label11.Text = "Telefon"
        '
        'inpUserLand
        '
        Me.inpUserLand.AnzDezimalzahlen = 0
        Me.inpUserLand.BearbNummer = 0
        Me.inpUserLand.Fehlermeldungen = False
        Me.inpUserLand.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpUserLand.KeinMinus = False
        Me.inpUserLand.KeinTausendPkt = False
        Me.inpUserLand.Location = New System.Drawing.Point(108, 113)
        Me.inpUserLand.MaxWert = CType(80, Decimal)
        Me.inpUserLand.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUserLand.Name = "inpUserLand"
        Me.inpUserLand.NullerDatumMitBuchungsJahr = 0
        Me.inpUserLand.oldWert = Nothing
        Me.inpUserLand.Size = New System.Drawing.Size(266, 20)
        Me.inpUserLand.TabIndex = 11
        Me.inpUserLand.WertVorStellen = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 116)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(31, 13)
        Me.Label10.TabIndex = 10
        Me.Label10.Text = "Land"
        '
        'inpUserOrt
        '
        Me.inpUserOrt.AnzDezimalzahlen = 0
        Me.inpUserOrt.BearbNummer = 0
        Me.inpUserOrt.Fehlermeldungen = False
        Me.inpUserOrt.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpUserOrt.KeinMinus = False
        Me.inpUserOrt.KeinTausendPkt = False
        Me.inpUserOrt.Location = New System.Drawing.Point(199, 88)
        Me.inpUserOrt.MaxWert = CType(80, Decimal)
        Me.inpUserOrt.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUserOrt.Name = "inpUserOrt"
        Me.inpUserOrt.NullerDatumMitBuchungsJahr = 0
        Me.inpUserOrt.oldWert = Nothing
        Me.inpUserOrt.Size = New System.Drawing.Size(175, 20)
        Me.inpUserOrt.TabIndex = 9
        Me.inpUserOrt.WertVorStellen = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(172, 91)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(21, 13)
        Me.Label9.TabIndex = 8
        Me.Label9.Text = "Ort"
        '
        'inpUserPLZ
        '
        Me.inpUserPLZ.AnzDezimalzahlen = 0
        Me.inpUserPLZ.BearbNummer = 0
        Me.inpUserPLZ.Fehlermeldungen = False
        Me.inpUserPLZ.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpUserPLZ.KeinMinus = True
        Me.inpUserPLZ.KeinTausendPkt = True
        Me.inpUserPLZ.Location = New System.Drawing.Point(108, 88)
        Me.inpUserPLZ.MaxWert = CType(4, Decimal)
        Me.inpUserPLZ.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUserPLZ.Name = "inpUserPLZ"
        Me.inpUserPLZ.NullerDatumMitBuchungsJahr = 0
        Me.inpUserPLZ.oldWert = Nothing
        Me.inpUserPLZ.Size = New System.Drawing.Size(57, 20)
        Me.inpUserPLZ.TabIndex = 7
        Me.inpUserPLZ.WertVorStellen = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 91)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(27, 13)
        Me.Label8.TabIndex = 6
        Me.Label8.Text = "PLZ"
        '
        'inpUserStrasse
        '
        Me.inpUserStrasse.AnzDezimalzahlen = 0
        Me.inpUserStrasse.BearbNummer = 0
        Me.inpUserStrasse.Fehlermeldungen = False
        Me.inpUserStrasse.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpUserStrasse.KeinMinus = False
        Me.inpUserStrasse.KeinTausendPkt = False
        Me.inpUserStrasse.Location = New System.Drawing.Point(108, 62)
        Me.inpUserStrasse.MaxWert = CType(80, Decimal)
        Me.inpUserStrasse.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUserStrasse.Name = "inpUserStrasse"
        Me.inpUserStrasse.NullerDatumMitBuchungsJahr = 0
        Me.inpUserStrasse.oldWert = Nothing
        Me.inpUserStrasse.Size = New System.Drawing.Size(266, 20)
        Me.inpUserStrasse.TabIndex = 5
        Me.inpUserStrasse.WertVorStellen = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 65)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(48, 13)
        Me.Label7.TabIndex = 4
        Me.Label7.Text = "Anschrift"
        '
        'inpUserName
        '
        Me.inpUserName.AnzDezimalzahlen = 0
        Me.inpUserName.BearbNummer = 0
        Me.inpUserName.Fehlermeldungen = False
        Me.inpUserName.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpUserName.KeinMinus = False
        Me.inpUserName.KeinTausendPkt = False
        Me.inpUserName.Location = New System.Drawing.Point(108, 37)
        Me.inpUserName.MaxWert = CType(80, Decimal)
        Me.inpUserName.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUserName.Name = "inpUserName"
        Me.inpUserName.NullerDatumMitBuchungsJahr = 0
        Me.inpUserName.oldWert = Nothing
        Me.inpUserName.Size = New System.Drawing.Size(266, 20)
        Me.inpUserName.TabIndex = 3
        Me.inpUserName.WertVorStellen = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 40)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(35, 13)
        Me.Label6.TabIndex = 1
        Me.Label6.Text = "Name"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 14)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(41, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Anrede"
        '
        'tabBerechtigungen
        '
        Me.tabBerechtigungen.AutoScroll = True
        Me.tabBerechtigungen.Controls.Add(Me.GroupBox1)
        Me.tabBerechtigungen.Location = New System.Drawing.Point(4, 22)
        Me.tabBerechtigungen.Name = "tabBerechtigungen"
        Me.tabBerechtigungen.Padding = New System.Windows.Forms.Padding(3)
        Me.tabBerechtigungen.Size = New System.Drawing.Size(917, 494)
        Me.tabBerechtigungen.TabIndex = 1
        Me.tabBerechtigungen.Text = "Berechtigungen"
        Me.tabBerechtigungen.UseVisualStyleBackColor = True
        '
        'tabObjekte
        '
        Me.tabObjekte.Controls.Add(Me.lstObjekte)
        Me.tabObjekte.Location = New System.Drawing.Point(4, 22)
        Me.tabObjekte.Name = "tabObjekte"
        Me.tabObjekte.Padding = New System.Windows.Forms.Padding(3)
        Me.tabObjekte.Size = New System.Drawing.Size(917, 494)
        Me.tabObjekte.TabIndex = 2
        Me.tabObjekte.Text = "Objekte sperren"
        Me.tabObjekte.UseVisualStyleBackColor = True
        '
        'lstObjekte
        '
        Me.lstObjekte.CheckBoxes = True
        Me.lstObjekte.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lstObjekte.FullRowSelect = True
        Me.lstObjekte.GridLines = True
        Me.lstObjekte.Location = New System.Drawing.Point(3, 3)
        Me.lstObjekte.Name = "lstObjekte"
        Me.lstObjekte.Size = New System.Drawing.Size(911, 488)
        Me.lstObjekte.SmallImageList = Me.imgLockObj
        Me.lstObjekte.TabIndex = 0
        Me.lstObjekte.UseCompatibleStateImageBehavior = False
        Me.lstObjekte.View = System.Windows.Forms.View.Details
        '
        'imgLockObj
        '
        Me.imgLockObj.ImageStream = CType(resources.GetObject("imgLockObj.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgLockObj.TransparentColor = System.Drawing.Color.Transparent
        Me.imgLockObj.Images.SetKeyName(0, "Lock-icon_16x16.png")
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Controls.Add(Me.Label19)
        Me.Panel1.Controls.Add(Me.moveNext)
        Me.Panel1.Controls.Add(Me.movePrev)
        Me.Panel1.Location = New System.Drawing.Point(645, 654)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(168, 39)
        Me.Panel1.TabIndex = 28
        '
        'Label19
        '
        Me.Label19.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label19.Location = New System.Drawing.Point(43, 0)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(80, 37)
        Me.Label19.TabIndex = 2
        Me.Label19.Text = "Benutzer" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "vor/zurück"
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'moveNext
        '
        Me.moveNext.Dock = System.Windows.Forms.DockStyle.Right
        Me.moveNext.Location = New System.Drawing.Point(123, 0)
        Me.moveNext.Name = "moveNext"
        Me.moveNext.Size = New System.Drawing.Size(43, 37)
        Me.moveNext.TabIndex = 1
        Me.moveNext.Text = ">>"
        Me.moveNext.UseVisualStyleBackColor = True
        '
        'movePrev
        '
        Me.movePrev.Dock = System.Windows.Forms.DockStyle.Left
        Me.movePrev.Location = New System.Drawing.Point(0, 0)
        Me.movePrev.Name = "movePrev"
        Me.movePrev.Size = New System.Drawing.Size(43, 37)
        Me.movePrev.TabIndex = 0
        Me.movePrev.Text = "<<"
        Me.movePrev.UseVisualStyleBackColor = True
        '
        'cmdNeuBenutzer
        '
        Me.cmdNeuBenutzer.Location = New System.Drawing.Point(12, 654)
        Me.cmdNeuBenutzer.Name = "cmdNeuBenutzer"
        Me.cmdNeuBenutzer.Size = New System.Drawing.Size(97, 39)
        Me.cmdNeuBenutzer.TabIndex = 29
        Me.cmdNeuBenutzer.Text = "Neuen Benutzer anlegen"
        Me.cmdNeuBenutzer.UseVisualStyleBackColor = True
        '
        'cmdLöschenBenutzer
        '
        Me.cmdLöschenBenutzer.Location = New System.Drawing.Point(115, 654)
        Me.cmdLöschenBenutzer.Name = "cmdLöschenBenutzer"
        Me.cmdLöschenBenutzer.Size = New System.Drawing.Size(97, 39)
        Me.cmdLöschenBenutzer.TabIndex = 30
        Me.cmdLöschenBenutzer.Text = "Benutzer löschen"
        Me.cmdLöschenBenutzer.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Enabled = False
        Me.CheckBox1.Location = New System.Drawing.Point(393, 27)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(56, 17)
        Me.CheckBox1.TabIndex = 31
        Me.CheckBox1.Text = "passiv"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Enabled = False
        Me.CheckBox2.Location = New System.Drawing.Point(393, 46)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(245, 17)
        Me.CheckBox2.TabIndex = 32
        Me.CheckBox2.Text = "Kennwort bei der nächsten Anmeldung ändern"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Enabled = False
        Me.CheckBox3.Location = New System.Drawing.Point(393, 65)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(199, 17)
        Me.CheckBox3.TabIndex = 33
        Me.CheckBox3.Text = "Benutzer darf Kennwort nicht ändern"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'SelUserNr
        '
        Me.SelUserNr.FormattingEnabled = True
        Me.SelUserNr.LastItemIndex = 0
        Me.SelUserNr.Location = New System.Drawing.Point(6, 27)
        Me.SelUserNr.Name = "SelUserNr"
        Me.SelUserNr.Size = New System.Drawing.Size(112, 21)
        Me.SelUserNr.TabIndex = 35
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Controls.Add(Me.SelUserNr)
        Me.Panel2.Controls.Add(Me.inpPasswort)
        Me.Panel2.Controls.Add(Me.Label3)
        Me.Panel2.Controls.Add(Me.tabBenutzer)
        Me.Panel2.Controls.Add(Me.inpUserGueltigBis)
        Me.Panel2.Controls.Add(Me.CheckBox3)
        Me.Panel2.Controls.Add(Me.Label4)
        Me.Panel2.Controls.Add(Me.CheckBox2)
        Me.Panel2.Controls.Add(Me.inpMandanten)
        Me.Panel2.Controls.Add(Me.CheckBox1)
        Me.Panel2.Controls.Add(Me.lblAblauf)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 57)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(934, 639)
        Me.Panel2.TabIndex = 3
        '
        'hvwBenutzerStamm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(934, 696)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.cmdLöschenBenutzer)
        Me.Controls.Add(Me.cmdNeuBenutzer)
        Me.Controls.Add(Me.Panel1)
        Me.Name = "hvwBenutzerStamm"
        Me.Text = "Form1"
        Me.Controls.SetChildIndex(Me.Panel1, 0)
        Me.Controls.SetChildIndex(Me.cmdNeuBenutzer, 0)
        Me.Controls.SetChildIndex(Me.cmdLöschenBenutzer, 0)
        Me.Controls.SetChildIndex(Me.Panel2, 0)
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox1.ResumeLayout(False)
        Me.grpBerechtStufen.ResumeLayout(False)
        Me.grpBerechtStufen.PerformLayout()
        Me.grpFilter.ResumeLayout(False)
        Me.grpFilter.PerformLayout()
        CType(Me.grdBenutzerrechte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabBenutzer.ResumeLayout(False)
        Me.tabInfo.ResumeLayout(False)
        Me.tabInfo.PerformLayout()
        Me.tabBerechtigungen.ResumeLayout(False)
        Me.tabObjekte.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents inpPasswort As InputFeld.InputField
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents inpUserGueltigBis As InputFeld.InputField
    Friend WithEvents errProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents inpMandanten As InputFeld.InputField
    Friend WithEvents lblAblauf As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents grdBenutzerrechte As System.Windows.Forms.DataGridView
    Friend WithEvents tabBenutzer As System.Windows.Forms.TabControl
    Friend WithEvents tabInfo As System.Windows.Forms.TabPage
    Friend WithEvents tabBerechtigungen As System.Windows.Forms.TabPage
    Friend WithEvents grpFilter As System.Windows.Forms.GroupBox
    Friend WithEvents radDeb As System.Windows.Forms.RadioButton
    Friend WithEvents radKred As System.Windows.Forms.RadioButton
    Friend WithEvents radBeBn As System.Windows.Forms.RadioButton
    Friend WithEvents radObj As System.Windows.Forms.RadioButton
    Friend WithEvents radSystem As System.Windows.Forms.RadioButton
    Friend WithEvents radAdmin As System.Windows.Forms.RadioButton
    Friend WithEvents radAlle As System.Windows.Forms.RadioButton
    Friend WithEvents radHe As System.Windows.Forms.RadioButton
    Friend WithEvents radDrucke As System.Windows.Forms.RadioButton
    Friend WithEvents radÜberweisung As System.Windows.Forms.RadioButton
    Friend WithEvents inpUserName As InputFeld.InputField
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents inpUserStrasse As InputFeld.InputField
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents inpUserLand As InputFeld.InputField
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents inpUserOrt As InputFeld.InputField
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents inpUserPLZ As InputFeld.InputField
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents inpUserEmail As InputFeld.InputField
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents inpUserFaxNr As InputFeld.InputField
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents inpUserMobilNr As InputFeld.InputField
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents inpUserTelefonNr As InputFeld.InputField
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents inpUserSprache As InputFeld.InputField
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents inpUserPersNr As InputFeld.InputField
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents inpUserAbteilung As InputFeld.InputField
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents inpUserKZ As InputFeld.InputField
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents moveNext As System.Windows.Forms.Button
    Friend WithEvents movePrev As System.Windows.Forms.Button
    Friend WithEvents cmbAnrede As System.Windows.Forms.ComboBox
    Friend WithEvents cmdNeuBenutzer As System.Windows.Forms.Button
    Friend WithEvents cmdLöschenBenutzer As System.Windows.Forms.Button
    Friend WithEvents radStamm As System.Windows.Forms.RadioButton
    Friend WithEvents CheckBox3 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox2 As System.Windows.Forms.CheckBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents SelUserNr As ComboBoxInputFeld.ComboBoxSelect
    Friend WithEvents cmdPermSave As System.Windows.Forms.Button
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents grpBerechtStufen As System.Windows.Forms.GroupBox
    Friend WithEvents optKeinZugriff As System.Windows.Forms.RadioButton
    Friend WithEvents optNurLesen As System.Windows.Forms.RadioButton
    Friend WithEvents optVollzugriff As System.Windows.Forms.RadioButton
    Friend WithEvents colProgName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colUserNr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colProgrammGruppe As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colBerechtigung As System.Windows.Forms.DataGridViewComboBoxColumn
    Friend WithEvents tabObjekte As TabPage
    Friend WithEvents lstObjekte As ListView
    Friend WithEvents imgLockObj As ImageList
End Class
