Partial Class frmDokImport
    Inherits quariRa.hvwStandardForm

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDokImport))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmbMandAusw = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblObjNrHeader = New System.Windows.Forms.Label()
        Me.inpObjNr = New InputFeld.InputField()
        Me.lblBnNrHeader = New System.Windows.Forms.Label()
        Me.lblDateienListe = New System.Windows.Forms.Label()
        Me.lblBeHeNrHeader = New System.Windows.Forms.Label()
        Me._unitNumberInput = New InputFeld.InputField()
        Me._tenantNumberInput = New InputFeld.InputField()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.lblBnName = New System.Windows.Forms.Label()
        Me.lblBnAdresse = New System.Windows.Forms.Label()
        Me.FolderTree = New System.Windows.Forms.TreeView()
        Me.TreeNodeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdHomeFolder = New System.Windows.Forms.Button()
        Me.StatusStrip1 = New System.Windows.Forms.StatusStrip()
        Me.ToolStripStatusLabel = New System.Windows.Forms.ToolStripStatusLabel()
        Me.cmdRefreshTreeView = New System.Windows.Forms.Button()
        Me.cmdAddKeyword = New System.Windows.Forms.Button()
        Me.txtKeywords = New System.Windows.Forms.TextBox()
        Me.lblKeywordHeader = New System.Windows.Forms.Label()
        Me.panelKeywords = New System.Windows.Forms.Panel()
        Me.cmbVermieterUndHEAdrNr = New System.Windows.Forms.ComboBox()
        Me.lblVermieterUndHEAdrNrHeader = New System.Windows.Forms.Label()
        Me.tbAnsicht = New System.Windows.Forms.ToolStrip()
        Me.lblAdrNrHeader = New System.Windows.Forms.Label()
        Me.inpVermieterUndHEAdrNr = New InputFeld.InputField()
        Me.lblUntermieterHeader = New System.Windows.Forms.Label()
        Me.cmbSubmieterUndHEObjekte = New System.Windows.Forms.ComboBox()
        Me.lblBestandnehmerHeader = New System.Windows.Forms.Label()
        Me.cmbBestandnehmer = New System.Windows.Forms.ComboBox()
        Me.lstVermieterUndHEAdrNr = New System.Windows.Forms.ListBox()
        Me.inpSubmieterUndHEObjekte = New InputFeld.InputField()
        Me.lblSubmieterUndHEObjekteHeader = New System.Windows.Forms.Label()
        Me.inpBestandnehmer = New InputFeld.InputField()
        Me.lblBestandnehmerSucheHeader = New System.Windows.Forms.Label()
        Me.lstSubmieterUndHEObjekte = New System.Windows.Forms.ListBox()
        Me.lstBestandnehmer = New System.Windows.Forms.ListBox()
        Me.Notify = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.GroupBox1.SuspendLayout()
        Me.StatusStrip1.SuspendLayout()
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
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(41, 70)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(130, 16)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Mandant auswählen:"
        '
        'cmdCancel
        '
        Me.cmdCancel.Location = New System.Drawing.Point(472, 492)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 2
        Me.cmdCancel.Text = "Abbrechen"
        Me.cmdCancel.UseVisualStyleBackColor = True
        Me.cmdCancel.Visible = False
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(333, 732)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(127, 23)
        Me.cmdOK.TabIndex = 3
        Me.cmdOK.Text = "Dokument einfügen"
        Me.cmdOK.UseVisualStyleBackColor = True
        Me.cmdOK.Visible = False
        '
        'cmbMandAusw
        '
        Me.cmbMandAusw.DropDownHeight = 200
        Me.cmbMandAusw.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMandAusw.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbMandAusw.FormattingEnabled = True
        Me.cmbMandAusw.IntegralHeight = False
        Me.cmbMandAusw.Location = New System.Drawing.Point(40, 91)
        Me.cmbMandAusw.Name = "cmbMandAusw"
        Me.cmbMandAusw.Size = New System.Drawing.Size(508, 24)
        Me.cmbMandAusw.TabIndex = 10
        Me.cmbMandAusw.TabStop = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Gainsboro
        Me.GroupBox1.Controls.Add(Me.lblObjNrHeader)
        Me.GroupBox1.Controls.Add(Me.inpObjNr)
        Me.GroupBox1.Controls.Add(Me.lblBnNrHeader)
        Me.GroupBox1.Controls.Add(Me.lblDateienListe)
        Me.GroupBox1.Controls.Add(Me.lblBeHeNrHeader)
        Me.GroupBox1.Controls.Add(Me._unitNumberInput)
        Me.GroupBox1.Controls.Add(Me._tenantNumberInput)
        Me.GroupBox1.Controls.Add(Me.Label10)
        Me.GroupBox1.Controls.Add(Me.lblBnName)
        Me.GroupBox1.Controls.Add(Me.lblBnAdresse)
        Me.GroupBox1.Location = New System.Drawing.Point(40, 395)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(508, 112)
        Me.GroupBox1.TabIndex = 100003
        Me.GroupBox1.TabStop = False
        '
        'lblObjNrHeader
        '
        Me.lblObjNrHeader.AutoSize = True
        Me.lblObjNrHeader.Location = New System.Drawing.Point(13, 14)
        Me.lblObjNrHeader.Name = "lblObjNrHeader"
        Me.lblObjNrHeader.Size = New System.Drawing.Size(34, 13)
        Me.lblObjNrHeader.TabIndex = 6
        Me.lblObjNrHeader.Text = "ObjNr"
        '
        'inpObjNr
        '
        Me.inpObjNr.AnzDezimalzahlen = 0
        Me.inpObjNr.BackColor = System.Drawing.Color.PaleGreen
        Me.inpObjNr.BearbNummer = 0
        Me.inpObjNr.Fehlermeldungen = False
        Me.inpObjNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpObjNr.KeinMinus = True
        Me.inpObjNr.KeinTausendPkt = True
        Me.inpObjNr.Location = New System.Drawing.Point(16, 30)
        Me.inpObjNr.MaxWert = 5.0R
        Me.inpObjNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjNr.Name = "inpObjNr"
        Me.inpObjNr.NullerDatumMitBuchungsJahr = 0
        Me.inpObjNr.oldWert = Nothing
        Me.inpObjNr.Size = New System.Drawing.Size(50, 20)
        Me.inpObjNr.TabIndex = 4
        Me.inpObjNr.WertVorStellen = False
        '
        'lblBnNrHeader
        '
        Me.lblBnNrHeader.AutoSize = True
        Me.lblBnNrHeader.Location = New System.Drawing.Point(116, 14)
        Me.lblBnNrHeader.Name = "lblBnNrHeader"
        Me.lblBnNrHeader.Size = New System.Drawing.Size(31, 13)
        Me.lblBnNrHeader.TabIndex = 8
        Me.lblBnNrHeader.Text = "BnNr"
        '
        'lblDateienListe
        '
        Me.lblDateienListe.Location = New System.Drawing.Point(498, 98)
        Me.lblDateienListe.Name = "lblDateienListe"
        Me.lblDateienListe.Size = New System.Drawing.Size(10, 28)
        Me.lblDateienListe.TabIndex = 100012
        Me.lblDateienListe.Visible = False
        '
        'lblBeHeNrHeader
        '
        Me.lblBeHeNrHeader.AutoSize = True
        Me.lblBeHeNrHeader.Location = New System.Drawing.Point(69, 14)
        Me.lblBeHeNrHeader.Name = "lblBeHeNrHeader"
        Me.lblBeHeNrHeader.Size = New System.Drawing.Size(31, 13)
        Me.lblBeHeNrHeader.TabIndex = 7
        Me.lblBeHeNrHeader.Text = "BeNr"
        '
        '_unitNumberInput
        '
        Me._unitNumberInput.AnzDezimalzahlen = 0
        Me._unitNumberInput.BackColor = System.Drawing.Color.PaleGreen
        Me._unitNumberInput.BearbNummer = 0
        Me._unitNumberInput.Fehlermeldungen = False
        Me._unitNumberInput.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me._unitNumberInput.KeinMinus = True
        Me._unitNumberInput.KeinTausendPkt = True
        Me._unitNumberInput.Location = New System.Drawing.Point(72, 30)
        Me._unitNumberInput.MaxWert = 4.0R
        Me._unitNumberInput.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me._unitNumberInput.Name = "inpBeNr"
        Me._unitNumberInput.NullerDatumMitBuchungsJahr = 0
        Me._unitNumberInput.oldWert = Nothing
        Me._unitNumberInput.Size = New System.Drawing.Size(41, 20)
        Me._unitNumberInput.TabIndex = 5
        Me._unitNumberInput.WertVorStellen = False
        '
        '_tenantNumberInput
        '
        Me._tenantNumberInput.AnzDezimalzahlen = 0
        Me._tenantNumberInput.BackColor = System.Drawing.Color.PaleGreen
        Me._tenantNumberInput.BearbNummer = 0
        Me._tenantNumberInput.Fehlermeldungen = False
        Me._tenantNumberInput.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me._tenantNumberInput.KeinMinus = True
        Me._tenantNumberInput.KeinTausendPkt = True
        Me._tenantNumberInput.Location = New System.Drawing.Point(119, 30)
        Me._tenantNumberInput.MaxWert = 2.0R
        Me._tenantNumberInput.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me._tenantNumberInput.Name = "inpBnNr"
        Me._tenantNumberInput.NullerDatumMitBuchungsJahr = 0
        Me._tenantNumberInput.oldWert = Nothing
        Me._tenantNumberInput.Size = New System.Drawing.Size(37, 20)
        Me._tenantNumberInput.TabIndex = 6
        Me._tenantNumberInput.WertVorStellen = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(187, 14)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(88, 13)
        Me.Label10.TabIndex = 12
        Me.Label10.Text = "Name + Anschrift"
        '
        'lblBnName
        '
        Me.lblBnName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBnName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBnName.Location = New System.Drawing.Point(187, 33)
        Me.lblBnName.Name = "lblBnName"
        Me.lblBnName.Size = New System.Drawing.Size(285, 55)
        Me.lblBnName.TabIndex = 13
        Me.lblBnName.Text = "#"
        '
        'lblBnAdresse
        '
        Me.lblBnAdresse.AutoSize = True
        Me.lblBnAdresse.Location = New System.Drawing.Point(17, 74)
        Me.lblBnAdresse.Name = "lblBnAdresse"
        Me.lblBnAdresse.Size = New System.Drawing.Size(14, 13)
        Me.lblBnAdresse.TabIndex = 14
        Me.lblBnAdresse.Text = "#"
        Me.lblBnAdresse.Visible = False
        '
        'FolderTree
        '
        Me.FolderTree.HideSelection = False
        Me.FolderTree.ImageIndex = 0
        Me.FolderTree.ImageList = Me.TreeNodeImageList
        Me.FolderTree.Location = New System.Drawing.Point(40, 524)
        Me.FolderTree.Name = "tv1"
        Me.FolderTree.SelectedImageIndex = 0
        Me.FolderTree.Size = New System.Drawing.Size(508, 202)
        Me.FolderTree.TabIndex = 1
        '
        'TreeNodeImageList
        '
        Me.TreeNodeImageList.ImageStream = CType(resources.GetObject("TreeNodeImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.TreeNodeImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.TreeNodeImageList.Images.SetKeyName(0, "ClosedFolder")
        Me.TreeNodeImageList.Images.SetKeyName(1, "OpenFolder")
        Me.TreeNodeImageList.Images.SetKeyName(2, "NextDS_16x16_rot.png")
        Me.TreeNodeImageList.Images.SetKeyName(3, "dataservice.ico")
        Me.TreeNodeImageList.Images.SetKeyName(4, "My-Computer-Icon.png")
        Me.TreeNodeImageList.Images.SetKeyName(5, "no28x28.png")
        '
        'cmdHomeFolder
        '
        Me.cmdHomeFolder.BackgroundImage = CType(resources.GetObject("cmdHomeFolder.BackgroundImage"), System.Drawing.Image)
        Me.cmdHomeFolder.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmdHomeFolder.FlatAppearance.BorderSize = 0
        Me.cmdHomeFolder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdHomeFolder.Location = New System.Drawing.Point(71, 554)
        Me.cmdHomeFolder.Name = "cmdHomeFolder"
        Me.cmdHomeFolder.Size = New System.Drawing.Size(35, 35)
        Me.cmdHomeFolder.TabIndex = 100004
        Me.cmdHomeFolder.UseVisualStyleBackColor = True
        Me.cmdHomeFolder.Visible = False
        '
        'StatusStrip1
        '
        Me.StatusStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripStatusLabel})
        Me.StatusStrip1.Location = New System.Drawing.Point(0, 909)
        Me.StatusStrip1.Name = "StatusStrip1"
        Me.StatusStrip1.Size = New System.Drawing.Size(582, 22)
        Me.StatusStrip1.TabIndex = 100006
        Me.StatusStrip1.Text = "StatusStrip1"
        '
        'ToolStripStatusLabel
        '
        Me.ToolStripStatusLabel.Name = "ToolStripStatusLabel"
        Me.ToolStripStatusLabel.Size = New System.Drawing.Size(39, 17)
        Me.ToolStripStatusLabel.Text = "Status"
        '
        'cmdRefreshTreeView
        '
        Me.cmdRefreshTreeView.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmdRefreshTreeView.FlatAppearance.BorderSize = 0
        Me.cmdRefreshTreeView.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdRefreshTreeView.Image = CType(resources.GetObject("cmdRefreshTreeView.Image"), System.Drawing.Image)
        Me.cmdRefreshTreeView.Location = New System.Drawing.Point(112, 555)
        Me.cmdRefreshTreeView.Name = "cmdRefreshTreeView"
        Me.cmdRefreshTreeView.Size = New System.Drawing.Size(35, 35)
        Me.cmdRefreshTreeView.TabIndex = 100007
        Me.cmdRefreshTreeView.UseVisualStyleBackColor = True
        Me.cmdRefreshTreeView.Visible = False
        '
        'cmdAddKeyword
        '
        Me.cmdAddKeyword.BackgroundImage = CType(resources.GetObject("cmdAddKeyword.BackgroundImage"), System.Drawing.Image)
        Me.cmdAddKeyword.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.cmdAddKeyword.FlatAppearance.BorderSize = 0
        Me.cmdAddKeyword.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdAddKeyword.Location = New System.Drawing.Point(20, 498)
        Me.cmdAddKeyword.Name = "cmdAddKeyword"
        Me.cmdAddKeyword.Size = New System.Drawing.Size(35, 35)
        Me.cmdAddKeyword.TabIndex = 15
        Me.cmdAddKeyword.UseVisualStyleBackColor = True
        Me.cmdAddKeyword.Visible = False
        '
        'txtKeywords
        '
        Me.txtKeywords.Location = New System.Drawing.Point(40, 753)
        Me.txtKeywords.Name = "txtKeywords"
        Me.txtKeywords.Size = New System.Drawing.Size(507, 20)
        Me.txtKeywords.TabIndex = 100013
        '
        'lblKeywordHeader
        '
        Me.lblKeywordHeader.AutoSize = True
        Me.lblKeywordHeader.Location = New System.Drawing.Point(41, 737)
        Me.lblKeywordHeader.Name = "lblKeywordHeader"
        Me.lblKeywordHeader.Size = New System.Drawing.Size(84, 13)
        Me.lblKeywordHeader.TabIndex = 100014
        Me.lblKeywordHeader.Text = "Schlüsselwörter:"
        '
        'panelKeywords
        '
        Me.panelKeywords.Location = New System.Drawing.Point(8, 777)
        Me.panelKeywords.Name = "panelKeywords"
        Me.panelKeywords.Size = New System.Drawing.Size(540, 96)
        Me.panelKeywords.TabIndex = 100015
        '
        'cmbVermieterUndHEAdrNr
        '
        Me.cmbVermieterUndHEAdrNr.DropDownHeight = 200
        Me.cmbVermieterUndHEAdrNr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbVermieterUndHEAdrNr.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbVermieterUndHEAdrNr.FormattingEnabled = True
        Me.cmbVermieterUndHEAdrNr.IntegralHeight = False
        Me.cmbVermieterUndHEAdrNr.Location = New System.Drawing.Point(40, 154)
        Me.cmbVermieterUndHEAdrNr.Name = "cmbVermieterUndHEAdrNr"
        Me.cmbVermieterUndHEAdrNr.Size = New System.Drawing.Size(508, 24)
        Me.cmbVermieterUndHEAdrNr.TabIndex = 100016
        Me.cmbVermieterUndHEAdrNr.TabStop = False
        Me.cmbVermieterUndHEAdrNr.Visible = False
        '
        'lblVermieterUndHEAdrNrHeader
        '
        Me.lblVermieterUndHEAdrNrHeader.AutoSize = True
        Me.lblVermieterUndHEAdrNrHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVermieterUndHEAdrNrHeader.Location = New System.Drawing.Point(41, 130)
        Me.lblVermieterUndHEAdrNrHeader.Name = "lblVermieterUndHEAdrNrHeader"
        Me.lblVermieterUndHEAdrNrHeader.Size = New System.Drawing.Size(73, 16)
        Me.lblVermieterUndHEAdrNrHeader.TabIndex = 100017
        Me.lblVermieterUndHEAdrNrHeader.Text = "Textsuche:"
        Me.lblVermieterUndHEAdrNrHeader.Visible = False
        '
        'tbAnsicht
        '
        Me.tbAnsicht.Dock = System.Windows.Forms.DockStyle.None
        Me.tbAnsicht.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tbAnsicht.Location = New System.Drawing.Point(326, 9)
        Me.tbAnsicht.Name = "tbAnsicht"
        Me.tbAnsicht.Size = New System.Drawing.Size(102, 25)
        Me.tbAnsicht.TabIndex = 100018
        Me.tbAnsicht.Text = "ToolStrip1"
        '
        'lblAdrNrHeader
        '
        Me.lblAdrNrHeader.AutoSize = True
        Me.lblAdrNrHeader.Location = New System.Drawing.Point(183, 130)
        Me.lblAdrNrHeader.Name = "lblAdrNrHeader"
        Me.lblAdrNrHeader.Size = New System.Drawing.Size(60, 13)
        Me.lblAdrNrHeader.TabIndex = 100020
        Me.lblAdrNrHeader.Text = "Textsuche:"
        '
        'inpVermieterUndHEAdrNr
        '
        Me.inpVermieterUndHEAdrNr.AnzDezimalzahlen = 0
        Me.inpVermieterUndHEAdrNr.BackColor = System.Drawing.Color.PaleGreen
        Me.inpVermieterUndHEAdrNr.BearbNummer = 0
        Me.inpVermieterUndHEAdrNr.Fehlermeldungen = False
        Me.inpVermieterUndHEAdrNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpVermieterUndHEAdrNr.KeinMinus = True
        Me.inpVermieterUndHEAdrNr.KeinTausendPkt = True
        Me.inpVermieterUndHEAdrNr.Location = New System.Drawing.Point(120, 126)
        Me.inpVermieterUndHEAdrNr.MaxWert = 255.0R
        Me.inpVermieterUndHEAdrNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVermieterUndHEAdrNr.Name = "inpVermieterUndHEAdrNr"
        Me.inpVermieterUndHEAdrNr.NullerDatumMitBuchungsJahr = 0
        Me.inpVermieterUndHEAdrNr.oldWert = Nothing
        Me.inpVermieterUndHEAdrNr.Size = New System.Drawing.Size(428, 20)
        Me.inpVermieterUndHEAdrNr.TabIndex = 100019
        Me.inpVermieterUndHEAdrNr.WertVorStellen = False
        '
        'lblUntermieterHeader
        '
        Me.lblUntermieterHeader.AutoSize = True
        Me.lblUntermieterHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblUntermieterHeader.Location = New System.Drawing.Point(40, 188)
        Me.lblUntermieterHeader.Name = "lblUntermieterHeader"
        Me.lblUntermieterHeader.Size = New System.Drawing.Size(147, 16)
        Me.lblUntermieterHeader.TabIndex = 100022
        Me.lblUntermieterHeader.Text = "Untermieter auswählen:"
        Me.lblUntermieterHeader.Visible = False
        '
        'cmbSubmieterUndHEObjekte
        '
        Me.cmbSubmieterUndHEObjekte.DropDownHeight = 200
        Me.cmbSubmieterUndHEObjekte.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSubmieterUndHEObjekte.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbSubmieterUndHEObjekte.FormattingEnabled = True
        Me.cmbSubmieterUndHEObjekte.IntegralHeight = False
        Me.cmbSubmieterUndHEObjekte.Location = New System.Drawing.Point(39, 214)
        Me.cmbSubmieterUndHEObjekte.Name = "cmbSubmieterUndHEObjekte"
        Me.cmbSubmieterUndHEObjekte.Size = New System.Drawing.Size(508, 24)
        Me.cmbSubmieterUndHEObjekte.TabIndex = 100021
        Me.cmbSubmieterUndHEObjekte.TabStop = False
        Me.cmbSubmieterUndHEObjekte.Visible = False
        '
        'lblBestandnehmerHeader
        '
        Me.lblBestandnehmerHeader.AutoSize = True
        Me.lblBestandnehmerHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBestandnehmerHeader.Location = New System.Drawing.Point(40, 246)
        Me.lblBestandnehmerHeader.Name = "lblBestandnehmerHeader"
        Me.lblBestandnehmerHeader.Size = New System.Drawing.Size(173, 16)
        Me.lblBestandnehmerHeader.TabIndex = 100024
        Me.lblBestandnehmerHeader.Text = "Bestandnehmer auswählen:"
        Me.lblBestandnehmerHeader.Visible = False
        '
        'cmbBestandnehmer
        '
        Me.cmbBestandnehmer.DropDownHeight = 200
        Me.cmbBestandnehmer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBestandnehmer.Enabled = False
        Me.cmbBestandnehmer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbBestandnehmer.FormattingEnabled = True
        Me.cmbBestandnehmer.IntegralHeight = False
        Me.cmbBestandnehmer.Location = New System.Drawing.Point(39, 273)
        Me.cmbBestandnehmer.Name = "cmbBestandnehmer"
        Me.cmbBestandnehmer.Size = New System.Drawing.Size(508, 24)
        Me.cmbBestandnehmer.TabIndex = 100023
        Me.cmbBestandnehmer.TabStop = False
        '
        'lstVermieterUndHEAdrNr
        '
        Me.lstVermieterUndHEAdrNr.FormattingEnabled = True
        Me.lstVermieterUndHEAdrNr.Location = New System.Drawing.Point(40, 184)
        Me.lstVermieterUndHEAdrNr.Name = "lstVermieterUndHEAdrNr"
        Me.lstVermieterUndHEAdrNr.Size = New System.Drawing.Size(508, 108)
        Me.lstVermieterUndHEAdrNr.TabIndex = 100025
        Me.lstVermieterUndHEAdrNr.Visible = False
        '
        'inpSubmieterUndHEObjekte
        '
        Me.inpSubmieterUndHEObjekte.AnzDezimalzahlen = 0
        Me.inpSubmieterUndHEObjekte.BackColor = System.Drawing.Color.PaleGreen
        Me.inpSubmieterUndHEObjekte.BearbNummer = 0
        Me.inpSubmieterUndHEObjekte.Fehlermeldungen = False
        Me.inpSubmieterUndHEObjekte.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpSubmieterUndHEObjekte.KeinMinus = True
        Me.inpSubmieterUndHEObjekte.KeinTausendPkt = True
        Me.inpSubmieterUndHEObjekte.Location = New System.Drawing.Point(120, 188)
        Me.inpSubmieterUndHEObjekte.MaxWert = 255.0R
        Me.inpSubmieterUndHEObjekte.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSubmieterUndHEObjekte.Name = "inpSubmieterUndHEObjekte"
        Me.inpSubmieterUndHEObjekte.NullerDatumMitBuchungsJahr = 0
        Me.inpSubmieterUndHEObjekte.oldWert = Nothing
        Me.inpSubmieterUndHEObjekte.Size = New System.Drawing.Size(428, 20)
        Me.inpSubmieterUndHEObjekte.TabIndex = 100027
        Me.inpSubmieterUndHEObjekte.WertVorStellen = False
        '
        'lblSubmieterUndHEObjekteHeader
        '
        Me.lblSubmieterUndHEObjekteHeader.AutoSize = True
        Me.lblSubmieterUndHEObjekteHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSubmieterUndHEObjekteHeader.Location = New System.Drawing.Point(40, 191)
        Me.lblSubmieterUndHEObjekteHeader.Name = "lblSubmieterUndHEObjekteHeader"
        Me.lblSubmieterUndHEObjekteHeader.Size = New System.Drawing.Size(73, 16)
        Me.lblSubmieterUndHEObjekteHeader.TabIndex = 100026
        Me.lblSubmieterUndHEObjekteHeader.Text = "Textsuche:"
        '
        'inpBestandnehmer
        '
        Me.inpBestandnehmer.AnzDezimalzahlen = 0
        Me.inpBestandnehmer.BackColor = System.Drawing.Color.PaleGreen
        Me.inpBestandnehmer.BearbNummer = 0
        Me.inpBestandnehmer.Fehlermeldungen = False
        Me.inpBestandnehmer.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBestandnehmer.KeinMinus = True
        Me.inpBestandnehmer.KeinTausendPkt = True
        Me.inpBestandnehmer.Location = New System.Drawing.Point(120, 245)
        Me.inpBestandnehmer.MaxWert = 255.0R
        Me.inpBestandnehmer.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBestandnehmer.Name = "inpBestandnehmer"
        Me.inpBestandnehmer.NullerDatumMitBuchungsJahr = 0
        Me.inpBestandnehmer.oldWert = Nothing
        Me.inpBestandnehmer.Size = New System.Drawing.Size(428, 20)
        Me.inpBestandnehmer.TabIndex = 100029
        Me.inpBestandnehmer.WertVorStellen = False
        '
        'lblBestandnehmerSucheHeader
        '
        Me.lblBestandnehmerSucheHeader.AutoSize = True
        Me.lblBestandnehmerSucheHeader.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBestandnehmerSucheHeader.Location = New System.Drawing.Point(40, 249)
        Me.lblBestandnehmerSucheHeader.Name = "lblBestandnehmerSucheHeader"
        Me.lblBestandnehmerSucheHeader.Size = New System.Drawing.Size(73, 16)
        Me.lblBestandnehmerSucheHeader.TabIndex = 100028
        Me.lblBestandnehmerSucheHeader.Text = "Textsuche:"
        '
        'lstSubmieterUndHEObjekte
        '
        Me.lstSubmieterUndHEObjekte.FormattingEnabled = True
        Me.lstSubmieterUndHEObjekte.Location = New System.Drawing.Point(40, 244)
        Me.lstSubmieterUndHEObjekte.Name = "lstSubmieterUndHEObjekte"
        Me.lstSubmieterUndHEObjekte.Size = New System.Drawing.Size(508, 108)
        Me.lstSubmieterUndHEObjekte.TabIndex = 100031
        Me.lstSubmieterUndHEObjekte.Visible = False
        '
        'lstBestandnehmer
        '
        Me.lstBestandnehmer.FormattingEnabled = True
        Me.lstBestandnehmer.Location = New System.Drawing.Point(40, 273)
        Me.lstBestandnehmer.Name = "lstBestandnehmer"
        Me.lstBestandnehmer.Size = New System.Drawing.Size(508, 108)
        Me.lstBestandnehmer.TabIndex = 100032
        Me.lstBestandnehmer.Visible = False
        '
        'Notify
        '
        Me.Notify.Icon = CType(resources.GetObject("Notify.Icon"), System.Drawing.Icon)
        Me.Notify.Text = "HVWin.NET Hinweisdienst"
        Me.Notify.Visible = True
        '
        'frmDokImport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(582, 931)
        Me.Controls.Add(Me.lstBestandnehmer)
        Me.Controls.Add(Me.lstSubmieterUndHEObjekte)
        Me.Controls.Add(Me.lblSubmieterUndHEObjekteHeader)
        Me.Controls.Add(Me.inpSubmieterUndHEObjekte)
        Me.Controls.Add(Me.lblUntermieterHeader)
        Me.Controls.Add(Me.cmbSubmieterUndHEObjekte)
        Me.Controls.Add(Me.inpVermieterUndHEAdrNr)
        Me.Controls.Add(Me.tbAnsicht)
        Me.Controls.Add(Me.lblVermieterUndHEAdrNrHeader)
        Me.Controls.Add(Me.cmbVermieterUndHEAdrNr)
        Me.Controls.Add(Me.panelKeywords)
        Me.Controls.Add(Me.lblKeywordHeader)
        Me.Controls.Add(Me.txtKeywords)
        Me.Controls.Add(Me.cmdAddKeyword)
        Me.Controls.Add(Me.cmdRefreshTreeView)
        Me.Controls.Add(Me.StatusStrip1)
        Me.Controls.Add(Me.cmdHomeFolder)
        Me.Controls.Add(Me.FolderTree)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.cmbMandAusw)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblAdrNrHeader)
        Me.Controls.Add(Me.cmbBestandnehmer)
        Me.Controls.Add(Me.lblBestandnehmerSucheHeader)
        Me.Controls.Add(Me.inpBestandnehmer)
        Me.Controls.Add(Me.lblBestandnehmerHeader)
        Me.Controls.Add(Me.lstVermieterUndHEAdrNr)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Fixed3D
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmDokImport"
        Me.Text = "Dokument importieren"
        Me.Controls.SetChildIndex(Me.lstVermieterUndHEAdrNr, 0)
        Me.Controls.SetChildIndex(Me.lblBestandnehmerHeader, 0)
        Me.Controls.SetChildIndex(Me.inpBestandnehmer, 0)
        Me.Controls.SetChildIndex(Me.lblBestandnehmerSucheHeader, 0)
        Me.Controls.SetChildIndex(Me.cmbBestandnehmer, 0)
        Me.Controls.SetChildIndex(Me.lblAdrNrHeader, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.cmdCancel, 0)
        Me.Controls.SetChildIndex(Me.cmdOK, 0)
        Me.Controls.SetChildIndex(Me.cmbMandAusw, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.FolderTree, 0)
        Me.Controls.SetChildIndex(Me.cmdHomeFolder, 0)
        Me.Controls.SetChildIndex(Me.StatusStrip1, 0)
        Me.Controls.SetChildIndex(Me.cmdRefreshTreeView, 0)
        Me.Controls.SetChildIndex(Me.cmdAddKeyword, 0)
        Me.Controls.SetChildIndex(Me.txtKeywords, 0)
        Me.Controls.SetChildIndex(Me.lblKeywordHeader, 0)
        Me.Controls.SetChildIndex(Me.panelKeywords, 0)
        Me.Controls.SetChildIndex(Me.cmbVermieterUndHEAdrNr, 0)
        Me.Controls.SetChildIndex(Me.lblVermieterUndHEAdrNrHeader, 0)
        Me.Controls.SetChildIndex(Me.tbAnsicht, 0)
        Me.Controls.SetChildIndex(Me.inpVermieterUndHEAdrNr, 0)
        Me.Controls.SetChildIndex(Me.cmbSubmieterUndHEObjekte, 0)
        Me.Controls.SetChildIndex(Me.lblUntermieterHeader, 0)
        Me.Controls.SetChildIndex(Me.inpSubmieterUndHEObjekte, 0)
        Me.Controls.SetChildIndex(Me.lblSubmieterUndHEObjekteHeader, 0)
        Me.Controls.SetChildIndex(Me.lstSubmieterUndHEObjekte, 0)
        Me.Controls.SetChildIndex(Me.lstBestandnehmer, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.StatusStrip1.ResumeLayout(False)
        Me.StatusStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
