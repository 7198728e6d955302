<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBase
    Inherits System.Windows.Forms.Form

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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBase))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblDatensätze = New System.Windows.Forms.Label()
        Me.grpFilter = New System.Windows.Forms.GroupBox()
        Me.chkVermieterBn = New System.Windows.Forms.CheckBox()
        Me.rdFilter6 = New System.Windows.Forms.RadioButton()
        Me.rdFilter5 = New System.Windows.Forms.RadioButton()
        Me.lblSplitter2 = New System.Windows.Forms.Label()
        Me.lblSplitter1 = New System.Windows.Forms.Label()
        Me.txtSuchBnNr = New System.Windows.Forms.TextBox()
        Me.txtSuchBeNr = New System.Windows.Forms.TextBox()
        Me.txtSuchObjNr = New System.Windows.Forms.TextBox()
        Me.rdFilterObj = New System.Windows.Forms.RadioButton()
        Me.txtSuchText = New System.Windows.Forms.TextBox()
        Me.lblSuchTextHeader = New System.Windows.Forms.Label()
        Me.rdFilter2 = New System.Windows.Forms.RadioButton()
        Me.rdFilter3 = New System.Windows.Forms.RadioButton()
        Me.rdFilter1 = New System.Windows.Forms.RadioButton()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdAbbruch = New System.Windows.Forms.Button()
        Me.grpEinAuszug = New System.Windows.Forms.GroupBox()
        Me.rdFilterZeigAlle = New System.Windows.Forms.RadioButton()
        Me.rdFilterInaktive = New System.Windows.Forms.RadioButton()
        Me.rdFilterAktuell = New System.Windows.Forms.RadioButton()
        Me.lblElapsedTime = New System.Windows.Forms.Label()
        Me.auswGrid = New MultiSelectGrid.MultiselectDataGridView()
        Me.grpAdArt = New System.Windows.Forms.GroupBox()
        Me.rdVersand = New System.Windows.Forms.RadioButton()
        Me.rdNichtZugeordnete = New System.Windows.Forms.RadioButton()
        Me.rdArtSubBNs = New System.Windows.Forms.RadioButton()
        Me.rdArtHEs = New System.Windows.Forms.RadioButton()
        Me.rdArtDeb = New System.Windows.Forms.RadioButton()
        Me.rdArtKred = New System.Windows.Forms.RadioButton()
        Me.rdArtBNs = New System.Windows.Forms.RadioButton()
        Me.rdArtAlle = New System.Windows.Forms.RadioButton()
        Me.toolStripButtons = New System.Windows.Forms.ToolStrip()
        Me.tsAuswahlOk = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsAbbrechen = New System.Windows.Forms.ToolStripButton()
        Me.tsAktiviereMultiSelect = New System.Windows.Forms.ToolStripButton()
        Me.tsTextLabel = New System.Windows.Forms.ToolStripLabel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.auswGridAlt = New System.Windows.Forms.DataGridView()
        Me.grpFilter.SuspendLayout()
        Me.grpEinAuszug.SuspendLayout()
        CType(Me.auswGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpAdArt.SuspendLayout()
        Me.toolStripButtons.SuspendLayout()
        CType(Me.auswGridAlt, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 353)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(64, 13)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Datensätze:"
        '
        'lblDatensätze
        '
        Me.lblDatensätze.AutoSize = True
        Me.lblDatensätze.Location = New System.Drawing.Point(82, 353)
        Me.lblDatensätze.Name = "lblDatensätze"
        Me.lblDatensätze.Size = New System.Drawing.Size(14, 13)
        Me.lblDatensätze.TabIndex = 2
        Me.lblDatensätze.Text = "#"
        '
        'grpFilter
        '
        Me.grpFilter.BackColor = System.Drawing.Color.LightGray
        Me.grpFilter.Controls.Add(Me.chkVermieterBn)
        Me.grpFilter.Controls.Add(Me.rdFilter6)
        Me.grpFilter.Controls.Add(Me.rdFilter5)
        Me.grpFilter.Controls.Add(Me.lblSplitter2)
        Me.grpFilter.Controls.Add(Me.lblSplitter1)
        Me.grpFilter.Controls.Add(Me.txtSuchBnNr)
        Me.grpFilter.Controls.Add(Me.txtSuchBeNr)
        Me.grpFilter.Controls.Add(Me.txtSuchObjNr)
        Me.grpFilter.Controls.Add(Me.rdFilterObj)
        Me.grpFilter.Controls.Add(Me.txtSuchText)
        Me.grpFilter.Controls.Add(Me.lblSuchTextHeader)
        Me.grpFilter.Controls.Add(Me.rdFilter2)
        Me.grpFilter.Controls.Add(Me.rdFilter3)
        Me.grpFilter.Controls.Add(Me.rdFilter1)
        Me.grpFilter.Location = New System.Drawing.Point(12, 369)
        Me.grpFilter.Name = "grpFilter"
        Me.grpFilter.Size = New System.Drawing.Size(327, 142)
        Me.grpFilter.TabIndex = 3
        Me.grpFilter.TabStop = False
        Me.grpFilter.Text = "Filter"
        '
        'chkVermieterBn
        '
        Me.chkVermieterBn.AutoSize = True
        Me.chkVermieterBn.Checked = True
        Me.chkVermieterBn.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkVermieterBn.Location = New System.Drawing.Point(160, 16)
        Me.chkVermieterBn.Name = "chkVermieterBn"
        Me.chkVermieterBn.Size = New System.Drawing.Size(134, 17)
        Me.chkVermieterBn.TabIndex = 13
        Me.chkVermieterBn.Text = "nur Vermieter anzeigen"
        Me.chkVermieterBn.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkVermieterBn.UseVisualStyleBackColor = True
        Me.chkVermieterBn.Visible = False
        '
        'rdFilter6
        '
        Me.rdFilter6.AutoSize = True
        Me.rdFilter6.Location = New System.Drawing.Point(160, 88)
        Me.rdFilter6.Name = "rdFilter6"
        Me.rdFilter6.Size = New System.Drawing.Size(72, 17)
        Me.rdFilter6.TabIndex = 12
        Me.rdFilter6.TabStop = True
        Me.rdFilter6.Text = "Option #6"
        Me.rdFilter6.UseVisualStyleBackColor = True
        Me.rdFilter6.Visible = False
        '
        'rdFilter5
        '
        Me.rdFilter5.AutoSize = True
        Me.rdFilter5.Location = New System.Drawing.Point(160, 111)
        Me.rdFilter5.Name = "rdFilter5"
        Me.rdFilter5.Size = New System.Drawing.Size(72, 17)
        Me.rdFilter5.TabIndex = 11
        Me.rdFilter5.TabStop = True
        Me.rdFilter5.Text = "Option #5"
        Me.rdFilter5.UseVisualStyleBackColor = True
        Me.rdFilter5.Visible = False
        '
        'lblSplitter2
        '
        Me.lblSplitter2.AutoSize = True
        Me.lblSplitter2.BackColor = System.Drawing.Color.PaleGreen
        Me.lblSplitter2.Location = New System.Drawing.Point(238, 42)
        Me.lblSplitter2.Name = "lblSplitter2"
        Me.lblSplitter2.Size = New System.Drawing.Size(18, 13)
        Me.lblSplitter2.TabIndex = 10
        Me.lblSplitter2.Text = " / "
        Me.lblSplitter2.Visible = False
        '
        'lblSplitter1
        '
        Me.lblSplitter1.AutoSize = True
        Me.lblSplitter1.BackColor = System.Drawing.Color.PaleGreen
        Me.lblSplitter1.Location = New System.Drawing.Point(112, 42)
        Me.lblSplitter1.Name = "lblSplitter1"
        Me.lblSplitter1.Size = New System.Drawing.Size(18, 13)
        Me.lblSplitter1.TabIndex = 9
        Me.lblSplitter1.Text = " / "
        Me.lblSplitter1.Visible = False
        '
        'txtSuchBnNr
        '
        Me.txtSuchBnNr.BackColor = System.Drawing.Color.PaleGreen
        Me.txtSuchBnNr.Location = New System.Drawing.Point(262, 39)
        Me.txtSuchBnNr.Name = "txtSuchBnNr"
        Me.txtSuchBnNr.Size = New System.Drawing.Size(59, 20)
        Me.txtSuchBnNr.TabIndex = 8
        Me.txtSuchBnNr.Visible = False
        '
        'txtSuchBeNr
        '
        Me.txtSuchBeNr.BackColor = System.Drawing.Color.PaleGreen
        Me.txtSuchBeNr.Location = New System.Drawing.Point(143, 39)
        Me.txtSuchBeNr.Name = "txtSuchBeNr"
        Me.txtSuchBeNr.Size = New System.Drawing.Size(91, 20)
        Me.txtSuchBeNr.TabIndex = 7
        Me.txtSuchBeNr.Visible = False
        '
        'txtSuchObjNr
        '
        Me.txtSuchObjNr.BackColor = System.Drawing.Color.PaleGreen
        Me.txtSuchObjNr.Location = New System.Drawing.Point(6, 39)
        Me.txtSuchObjNr.Name = "txtSuchObjNr"
        Me.txtSuchObjNr.Size = New System.Drawing.Size(100, 20)
        Me.txtSuchObjNr.TabIndex = 6
        Me.txtSuchObjNr.Visible = False
        '
        'rdFilterObj
        '
        Me.rdFilterObj.AutoSize = True
        Me.rdFilterObj.Location = New System.Drawing.Point(160, 65)
        Me.rdFilterObj.Name = "rdFilterObj"
        Me.rdFilterObj.Size = New System.Drawing.Size(83, 17)
        Me.rdFilterObj.TabIndex = 5
        Me.rdFilterObj.TabStop = True
        Me.rdFilterObj.Text = "nach Objekt" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.rdFilterObj.UseVisualStyleBackColor = True
        Me.rdFilterObj.Visible = False
        '
        'txtSuchText
        '
        Me.txtSuchText.BackColor = System.Drawing.Color.PaleGreen
        Me.txtSuchText.Location = New System.Drawing.Point(6, 39)
        Me.txtSuchText.Name = "txtSuchText"
        Me.txtSuchText.Size = New System.Drawing.Size(315, 20)
        Me.txtSuchText.TabIndex = 0
        '
        'lblSuchTextHeader
        '
        Me.lblSuchTextHeader.AutoSize = True
        Me.lblSuchTextHeader.Location = New System.Drawing.Point(3, 23)
        Me.lblSuchTextHeader.Name = "lblSuchTextHeader"
        Me.lblSuchTextHeader.Size = New System.Drawing.Size(52, 13)
        Me.lblSuchTextHeader.TabIndex = 3
        Me.lblSuchTextHeader.Text = "Suchtext:"
        '
        'rdFilter2
        '
        Me.rdFilter2.AutoSize = True
        Me.rdFilter2.Location = New System.Drawing.Point(6, 88)
        Me.rdFilter2.Name = "rdFilter2"
        Me.rdFilter2.Size = New System.Drawing.Size(72, 17)
        Me.rdFilter2.TabIndex = 3
        Me.rdFilter2.TabStop = True
        Me.rdFilter2.Text = "Option #2"
        Me.rdFilter2.UseVisualStyleBackColor = True
        '
        'rdFilter3
        '
        Me.rdFilter3.AutoSize = True
        Me.rdFilter3.Location = New System.Drawing.Point(6, 111)
        Me.rdFilter3.Name = "rdFilter3"
        Me.rdFilter3.Size = New System.Drawing.Size(72, 17)
        Me.rdFilter3.TabIndex = 4
        Me.rdFilter3.TabStop = True
        Me.rdFilter3.Text = "Option #3"
        Me.rdFilter3.UseVisualStyleBackColor = True
        '
        'rdFilter1
        '
        Me.rdFilter1.AutoSize = True
        Me.rdFilter1.Location = New System.Drawing.Point(6, 65)
        Me.rdFilter1.Name = "rdFilter1"
        Me.rdFilter1.Size = New System.Drawing.Size(72, 17)
        Me.rdFilter1.TabIndex = 2
        Me.rdFilter1.TabStop = True
        Me.rdFilter1.Text = "Option #1"
        Me.rdFilter1.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(759, 352)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(10, 13)
        Me.cmdOK.TabIndex = 0
        Me.cmdOK.Text = "Bestätigen"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdAbbruch
        '
        Me.cmdAbbruch.Location = New System.Drawing.Point(357, 472)
        Me.cmdAbbruch.Name = "cmdAbbruch"
        Me.cmdAbbruch.Size = New System.Drawing.Size(63, 25)
        Me.cmdAbbruch.TabIndex = 6
        Me.cmdAbbruch.Text = "Abbruch"
        Me.cmdAbbruch.UseVisualStyleBackColor = True
        Me.cmdAbbruch.Visible = False
        '
        'grpEinAuszug
        '
        Me.grpEinAuszug.BackColor = System.Drawing.Color.LightGray
        Me.grpEinAuszug.Controls.Add(Me.rdFilterZeigAlle)
        Me.grpEinAuszug.Controls.Add(Me.rdFilterInaktive)
        Me.grpEinAuszug.Controls.Add(Me.rdFilterAktuell)
        Me.grpEinAuszug.ForeColor = System.Drawing.SystemColors.ControlText
        Me.grpEinAuszug.Location = New System.Drawing.Point(357, 369)
        Me.grpEinAuszug.Name = "grpEinAuszug"
        Me.grpEinAuszug.Size = New System.Drawing.Size(129, 100)
        Me.grpEinAuszug.TabIndex = 6
        Me.grpEinAuszug.TabStop = False
        Me.grpEinAuszug.Text = "Filter EinAuszug"
        Me.grpEinAuszug.Visible = False
        '
        'rdFilterZeigAlle
        '
        Me.rdFilterZeigAlle.AutoSize = True
        Me.rdFilterZeigAlle.Location = New System.Drawing.Point(16, 65)
        Me.rdFilterZeigAlle.Name = "rdFilterZeigAlle"
        Me.rdFilterZeigAlle.Size = New System.Drawing.Size(88, 17)
        Me.rdFilterZeigAlle.TabIndex = 11
        Me.rdFilterZeigAlle.TabStop = True
        Me.rdFilterZeigAlle.Text = "alle Anzeigen"
        Me.rdFilterZeigAlle.UseVisualStyleBackColor = True
        Me.rdFilterZeigAlle.Visible = False
        '
        'rdFilterInaktive
        '
        Me.rdFilterInaktive.AutoSize = True
        Me.rdFilterInaktive.Location = New System.Drawing.Point(16, 42)
        Me.rdFilterInaktive.Name = "rdFilterInaktive"
        Me.rdFilterInaktive.Size = New System.Drawing.Size(81, 17)
        Me.rdFilterInaktive.TabIndex = 10
        Me.rdFilterInaktive.TabStop = True
        Me.rdFilterInaktive.Text = "nur Inaktive"
        Me.rdFilterInaktive.UseVisualStyleBackColor = True
        Me.rdFilterInaktive.Visible = False
        '
        'rdFilterAktuell
        '
        Me.rdFilterAktuell.AutoSize = True
        Me.rdFilterAktuell.Location = New System.Drawing.Point(16, 19)
        Me.rdFilterAktuell.Name = "rdFilterAktuell"
        Me.rdFilterAktuell.Size = New System.Drawing.Size(81, 17)
        Me.rdFilterAktuell.TabIndex = 9
        Me.rdFilterAktuell.TabStop = True
        Me.rdFilterAktuell.Text = "nur Aktuelle"
        Me.rdFilterAktuell.UseVisualStyleBackColor = True
        Me.rdFilterAktuell.Visible = False
        '
        'lblElapsedTime
        '
        Me.lblElapsedTime.AutoSize = True
        Me.lblElapsedTime.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblElapsedTime.Location = New System.Drawing.Point(369, 491)
        Me.lblElapsedTime.Name = "lblElapsedTime"
        Me.lblElapsedTime.Size = New System.Drawing.Size(0, 20)
        Me.lblElapsedTime.TabIndex = 7
        '
        'auswGrid
        '
        Me.auswGrid.AllowUserToAddRows = False
        Me.auswGrid.AllowUserToDeleteRows = False
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.Color.Khaki
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.auswGrid.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.auswGrid.ColumnHeadersHeight = 25
        Me.auswGrid.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.auswGrid.CurrentRowIndex = -1
        Me.auswGrid.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.auswGrid.EnableHeadersVisualStyles = False
        Me.auswGrid.IsMultiSelectErlaubt = False
        Me.auswGrid.IsMultiSelectOn = False
        Me.auswGrid.LastSelectedRowIndex = -1
        Me.auswGrid.Location = New System.Drawing.Point(12, 8)
        Me.auswGrid.MultiSelect = False
        Me.auswGrid.Name = "auswGrid"
        Me.auswGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.auswGrid.Size = New System.Drawing.Size(757, 338)
        Me.auswGrid.TabIndex = 8
        '
        'grpAdArt
        '
        Me.grpAdArt.Controls.Add(Me.rdVersand)
        Me.grpAdArt.Controls.Add(Me.rdNichtZugeordnete)
        Me.grpAdArt.Controls.Add(Me.rdArtSubBNs)
        Me.grpAdArt.Controls.Add(Me.rdArtHEs)
        Me.grpAdArt.Controls.Add(Me.rdArtDeb)
        Me.grpAdArt.Controls.Add(Me.rdArtKred)
        Me.grpAdArt.Controls.Add(Me.rdArtBNs)
        Me.grpAdArt.Controls.Add(Me.rdArtAlle)
        Me.grpAdArt.Location = New System.Drawing.Point(510, 366)
        Me.grpAdArt.Name = "grpAdArt"
        Me.grpAdArt.Size = New System.Drawing.Size(259, 145)
        Me.grpAdArt.TabIndex = 9
        Me.grpAdArt.TabStop = False
        Me.grpAdArt.Text = "Filter Adress-Typ"
        Me.grpAdArt.Visible = False
        '
        'rdVersand
        '
        Me.rdVersand.AutoSize = True
        Me.rdVersand.Location = New System.Drawing.Point(132, 106)
        Me.rdVersand.Name = "rdVersand"
        Me.rdVersand.Size = New System.Drawing.Size(107, 17)
        Me.rdVersand.TabIndex = 15
        Me.rdVersand.TabStop = True
        Me.rdVersand.Text = "Versandadressen"
        Me.rdVersand.UseVisualStyleBackColor = True
        '
        'rdNichtZugeordnete
        '
        Me.rdNichtZugeordnete.AutoSize = True
        Me.rdNichtZugeordnete.Location = New System.Drawing.Point(16, 106)
        Me.rdNichtZugeordnete.Name = "rdNichtZugeordnete"
        Me.rdNichtZugeordnete.Size = New System.Drawing.Size(112, 17)
        Me.rdNichtZugeordnete.TabIndex = 14
        Me.rdNichtZugeordnete.TabStop = True
        Me.rdNichtZugeordnete.Text = "Nicht zugeordnete"
        Me.rdNichtZugeordnete.UseVisualStyleBackColor = True
        '
        'rdArtSubBNs
        '
        Me.rdArtSubBNs.AutoSize = True
        Me.rdArtSubBNs.Location = New System.Drawing.Point(132, 78)
        Me.rdArtSubBNs.Name = "rdArtSubBNs"
        Me.rdArtSubBNs.Size = New System.Drawing.Size(121, 17)
        Me.rdArtSubBNs.TabIndex = 13
        Me.rdArtSubBNs.Text = "Sub-Bestandnehmer"
        Me.rdArtSubBNs.UseVisualStyleBackColor = True
        '
        'rdArtHEs
        '
        Me.rdArtHEs.AutoSize = True
        Me.rdArtHEs.Location = New System.Drawing.Point(16, 78)
        Me.rdArtHEs.Name = "rdArtHEs"
        Me.rdArtHEs.Size = New System.Drawing.Size(102, 17)
        Me.rdArtHEs.TabIndex = 12
        Me.rdArtHEs.Text = "Hauseigentümer"
        Me.rdArtHEs.UseVisualStyleBackColor = True
        '
        'rdArtDeb
        '
        Me.rdArtDeb.AutoSize = True
        Me.rdArtDeb.Location = New System.Drawing.Point(132, 50)
        Me.rdArtDeb.Name = "rdArtDeb"
        Me.rdArtDeb.Size = New System.Drawing.Size(71, 17)
        Me.rdArtDeb.TabIndex = 11
        Me.rdArtDeb.Text = "Debitoren"
        Me.rdArtDeb.UseVisualStyleBackColor = True
        '
        'rdArtKred
        '
        Me.rdArtKred.AutoSize = True
        Me.rdArtKred.Location = New System.Drawing.Point(132, 22)
        Me.rdArtKred.Name = "rdArtKred"
        Me.rdArtKred.Size = New System.Drawing.Size(73, 17)
        Me.rdArtKred.TabIndex = 10
        Me.rdArtKred.Text = "Kreditoren"
        Me.rdArtKred.UseVisualStyleBackColor = True
        '
        'rdArtBNs
        '
        Me.rdArtBNs.AutoSize = True
        Me.rdArtBNs.Location = New System.Drawing.Point(16, 50)
        Me.rdArtBNs.Name = "rdArtBNs"
        Me.rdArtBNs.Size = New System.Drawing.Size(99, 17)
        Me.rdArtBNs.TabIndex = 9
        Me.rdArtBNs.Text = "Bestandnehmer"
        Me.rdArtBNs.UseVisualStyleBackColor = True
        '
        'rdArtAlle
        '
        Me.rdArtAlle.AutoSize = True
        Me.rdArtAlle.Checked = True
        Me.rdArtAlle.Location = New System.Drawing.Point(16, 22)
        Me.rdArtAlle.Name = "rdArtAlle"
        Me.rdArtAlle.Size = New System.Drawing.Size(42, 17)
        Me.rdArtAlle.TabIndex = 8
        Me.rdArtAlle.TabStop = True
        Me.rdArtAlle.Text = "Alle"
        Me.rdArtAlle.UseVisualStyleBackColor = True
        '
        'toolStripButtons
        '
        Me.toolStripButtons.BackColor = System.Drawing.Color.Silver
        Me.toolStripButtons.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.toolStripButtons.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.toolStripButtons.ImageScalingSize = New System.Drawing.Size(28, 28)
        Me.toolStripButtons.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsAuswahlOk, Me.ToolStripSeparator1, Me.tsAbbrechen, Me.tsAktiviereMultiSelect, Me.tsTextLabel})
        Me.toolStripButtons.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.toolStripButtons.Location = New System.Drawing.Point(0, 532)
        Me.toolStripButtons.Name = "toolStripButtons"
        Me.toolStripButtons.Size = New System.Drawing.Size(780, 35)
        Me.toolStripButtons.TabIndex = 10
        Me.toolStripButtons.Text = "ToolStrip1"
        '
        'tsAuswahlOk
        '
        Me.tsAuswahlOk.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsAuswahlOk.Image = My.Resources.button_ok28x28
        Me.tsAuswahlOk.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.tsAuswahlOk.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsAuswahlOk.Name = "tsAuswahlOk"
        Me.tsAuswahlOk.Size = New System.Drawing.Size(32, 32)
        Me.tsAuswahlOk.Text = "ToolStripButton1"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 35)
        '
        'tsAbbrechen
        '
        Me.tsAbbrechen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsAbbrechen.Image = My.Resources.no28x28
        Me.tsAbbrechen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsAbbrechen.Name = "tsAbbrechen"
        Me.tsAbbrechen.Size = New System.Drawing.Size(32, 32)
        Me.tsAbbrechen.Text = "ToolStripButton2"
        '
        'tsAktiviereMultiSelect
        '
        Me.tsAktiviereMultiSelect.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsAktiviereMultiSelect.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsAktiviereMultiSelect.Image = My.Resources.unchecked_Checkbox_28x28
        Me.tsAktiviereMultiSelect.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsAktiviereMultiSelect.Name = "tsAktiviereMultiSelect"
        Me.tsAktiviereMultiSelect.Size = New System.Drawing.Size(32, 32)
        Me.tsAktiviereMultiSelect.Text = "ToolStripButton3"
        '
        'tsTextLabel
        '
        Me.tsTextLabel.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsTextLabel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tsTextLabel.Enabled = False
        Me.tsTextLabel.Name = "tsTextLabel"
        Me.tsTextLabel.Size = New System.Drawing.Size(108, 32)
        Me.tsTextLabel.Text = "Merhfach-Auswahl"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Gray
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.Panel1.Location = New System.Drawing.Point(0, 522)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(780, 10)
        Me.Panel1.TabIndex = 11
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(436, 501)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(29, 13)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "Multi"
        '
        'auswGridAlt
        '
        Me.auswGridAlt.AllowUserToAddRows = False
        Me.auswGridAlt.AllowUserToDeleteRows = False
        Me.auswGridAlt.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.auswGridAlt.ColumnHeadersHeight = 25
        Me.auswGridAlt.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.auswGridAlt.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
        Me.auswGridAlt.EnableHeadersVisualStyles = False
        Me.auswGridAlt.Location = New System.Drawing.Point(12, 8)
        Me.auswGridAlt.MultiSelect = False
        Me.auswGridAlt.Name = "auswGridAlt"
        Me.auswGridAlt.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.auswGridAlt.Size = New System.Drawing.Size(757, 338)
        Me.auswGridAlt.TabIndex = 8
        Me.auswGridAlt.Visible = False
        '
        'frmBase
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(780, 567)
        Me.Controls.Add(Me.auswGridAlt)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.toolStripButtons)
        Me.Controls.Add(Me.grpAdArt)
        Me.Controls.Add(Me.auswGrid)
        Me.Controls.Add(Me.grpEinAuszug)
        Me.Controls.Add(Me.cmdAbbruch)
        Me.Controls.Add(Me.grpFilter)
        Me.Controls.Add(Me.lblElapsedTime)
        Me.Controls.Add(Me.lblDatensätze)
        Me.Controls.Add(Me.Label1)
        Me.ForeColor = System.Drawing.SystemColors.ControlText
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBase"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.grpFilter.ResumeLayout(False)
        Me.grpFilter.PerformLayout()
        Me.grpEinAuszug.ResumeLayout(False)
        Me.grpEinAuszug.PerformLayout()
        CType(Me.auswGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpAdArt.ResumeLayout(False)
        Me.grpAdArt.PerformLayout()
        Me.toolStripButtons.ResumeLayout(False)
        Me.toolStripButtons.PerformLayout()
        CType(Me.auswGridAlt, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents lblDatensätze As Label
    Friend WithEvents grpFilter As GroupBox
    Friend WithEvents txtSuchText As TextBox
    Friend WithEvents lblSuchTextHeader As Label
    Friend WithEvents rdFilter2 As RadioButton
    Friend WithEvents rdFilter3 As RadioButton
    Friend WithEvents rdFilter1 As RadioButton
    Friend WithEvents cmdOK As Button
    Friend WithEvents cmdAbbruch As Button
    Friend WithEvents rdFilterObj As RadioButton
    Friend WithEvents grpEinAuszug As GroupBox
    Friend WithEvents rdFilterZeigAlle As RadioButton
    Friend WithEvents rdFilterInaktive As RadioButton
    Friend WithEvents rdFilterAktuell As RadioButton
    Friend WithEvents lblElapsedTime As Label
    Friend WithEvents auswGrid As MultiSelectGrid.MultiselectDataGridView
    Friend WithEvents grpAdArt As GroupBox
    Friend WithEvents rdArtSubBNs As RadioButton
    Friend WithEvents rdArtHEs As RadioButton
    Friend WithEvents rdArtDeb As RadioButton
    Friend WithEvents rdArtKred As RadioButton
    Friend WithEvents rdArtBNs As RadioButton
    Friend WithEvents rdArtAlle As RadioButton
    Friend WithEvents rdNichtZugeordnete As RadioButton
    Friend WithEvents txtSuchBnNr As TextBox
    Friend WithEvents txtSuchBeNr As TextBox
    Friend WithEvents txtSuchObjNr As TextBox
    Friend WithEvents lblSplitter2 As Label
    Friend WithEvents lblSplitter1 As Label
    Friend WithEvents rdVersand As RadioButton
    Friend WithEvents rdFilter5 As RadioButton
    Friend WithEvents toolStripButtons As ToolStrip
    Friend WithEvents tsAuswahlOk As ToolStripButton
    Friend WithEvents tsAbbrechen As ToolStripButton
    Friend WithEvents tsTextLabel As ToolStripLabel
    Friend WithEvents tsAktiviereMultiSelect As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Label2 As Label
    Friend WithEvents auswGridAlt As DataGridView
    Friend WithEvents rdFilter6 As RadioButton
    Friend WithEvents chkVermieterBn As CheckBox
End Class
