<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AdressLabel
    Inherits System.Windows.Forms.UserControl

    'UserControl1 überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AdressLabel))
        Me.contextMenuAdrNr = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsNeueAdrAnlegen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsVorhandeneAdrZuweisen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsDerzeitigeAdrBearbeiten = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsSyncVon32 = New System.Windows.Forms.ToolStripMenuItem()
        Me.tscmdAendern = New System.Windows.Forms.ToolStripDropDownButton()
        Me.cmdAdresseÄndern = New System.Windows.Forms.Button()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.mnuAendern = New System.Windows.Forms.ToolStrip()
        Me.tslblAdrNr = New System.Windows.Forms.ToolStripLabel()
        Me.lblAdresseText = New System.Windows.Forms.Label()
        Me.tsSendMailToAdr = New System.Windows.Forms.ToolStripButton()
        Me.contextMenuAdrNr.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.mnuAendern.SuspendLayout()
        Me.SuspendLayout()
        '
        'contextMenuAdrNr
        '
        Me.contextMenuAdrNr.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsNeueAdrAnlegen, Me.ToolStripSeparator1, Me.tsVorhandeneAdrZuweisen, Me.ToolStripSeparator2, Me.tsDerzeitigeAdrBearbeiten, Me.ToolStripSeparator3, Me.tsSyncVon32})
        Me.contextMenuAdrNr.Name = "contextMenuAdrNr"
        Me.contextMenuAdrNr.OwnerItem = Me.tscmdAendern
        Me.contextMenuAdrNr.Size = New System.Drawing.Size(284, 110)
        '
        'tsNeueAdrAnlegen
        '
        Me.tsNeueAdrAnlegen.Image = Global.AdressLabel.My.Resources.Resources.Addnew28x28
        Me.tsNeueAdrAnlegen.Name = "tsNeueAdrAnlegen"
        Me.tsNeueAdrAnlegen.Size = New System.Drawing.Size(283, 22)
        Me.tsNeueAdrAnlegen.Text = "neue Adresse anlegen"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(280, 6)
        '
        'tsVorhandeneAdrZuweisen
        '
        Me.tsVorhandeneAdrZuweisen.Image = Global.AdressLabel.My.Resources.Resources.AuswahlHilfe28x28
        Me.tsVorhandeneAdrZuweisen.Name = "tsVorhandeneAdrZuweisen"
        Me.tsVorhandeneAdrZuweisen.Size = New System.Drawing.Size(283, 22)
        Me.tsVorhandeneAdrZuweisen.Text = "vorhandene Adresse suchen/auswählen"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(280, 6)
        '
        'tsDerzeitigeAdrBearbeiten
        '
        Me.tsDerzeitigeAdrBearbeiten.Image = Global.AdressLabel.My.Resources.Resources.edit_icon
        Me.tsDerzeitigeAdrBearbeiten.Name = "tsDerzeitigeAdrBearbeiten"
        Me.tsDerzeitigeAdrBearbeiten.Size = New System.Drawing.Size(283, 22)
        Me.tsDerzeitigeAdrBearbeiten.Text = "derzeitige Adresse bearbeiten"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(280, 6)
        '
        'tsSyncVon32
        '
        Me.tsSyncVon32.Image = Global.AdressLabel.My.Resources.Resources.Syncronize32x32
        Me.tsSyncVon32.Name = "tsSyncVon32"
        Me.tsSyncVon32.Size = New System.Drawing.Size(283, 22)
        Me.tsSyncVon32.Text = "von HVW32 übernehmen"
        Me.tsSyncVon32.Visible = False
        '
        'tscmdAendern
        '
        Me.tscmdAendern.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tscmdAendern.AutoToolTip = False
        Me.tscmdAendern.DropDown = Me.contextMenuAdrNr
        Me.tscmdAendern.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tscmdAendern.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tscmdAendern.Name = "tscmdAendern"
        Me.tscmdAendern.Size = New System.Drawing.Size(63, 22)
        Me.tscmdAendern.Text = "Ändern"
        Me.tscmdAendern.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        '
        'cmdAdresseÄndern
        '
        Me.cmdAdresseÄndern.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.cmdAdresseÄndern.Image = CType(resources.GetObject("cmdAdresseÄndern.Image"), System.Drawing.Image)
        Me.cmdAdresseÄndern.ImageAlign = System.Drawing.ContentAlignment.BottomRight
        Me.cmdAdresseÄndern.Location = New System.Drawing.Point(301, 62)
        Me.cmdAdresseÄndern.Name = "cmdAdresseÄndern"
        Me.cmdAdresseÄndern.Size = New System.Drawing.Size(79, 30)
        Me.cmdAdresseÄndern.TabIndex = 38
        Me.cmdAdresseÄndern.Text = "Ändern"
        Me.cmdAdresseÄndern.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.cmdAdresseÄndern.UseVisualStyleBackColor = True
        Me.cmdAdresseÄndern.Visible = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.SplitContainer1.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 0)
        Me.SplitContainer1.Name = "SplitContainer1"
        Me.SplitContainer1.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.Controls.Add(Me.mnuAendern)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.AutoScroll = True
        Me.SplitContainer1.Panel2.Controls.Add(Me.lblAdresseText)
        Me.SplitContainer1.Size = New System.Drawing.Size(380, 92)
        Me.SplitContainer1.SplitterDistance = 25
        Me.SplitContainer1.SplitterWidth = 1
        Me.SplitContainer1.TabIndex = 41
        '
        'mnuAendern
        '
        Me.mnuAendern.BackColor = System.Drawing.Color.Khaki
        Me.mnuAendern.Dock = System.Windows.Forms.DockStyle.Fill
        Me.mnuAendern.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.mnuAendern.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tscmdAendern, Me.tslblAdrNr, Me.tsSendMailToAdr})
        Me.mnuAendern.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.HorizontalStackWithOverflow
        Me.mnuAendern.Location = New System.Drawing.Point(0, 0)
        Me.mnuAendern.Name = "mnuAendern"
        Me.mnuAendern.Size = New System.Drawing.Size(380, 25)
        Me.mnuAendern.TabIndex = 41
        Me.mnuAendern.Text = "ToolStrip1"
        '
        'tslblAdrNr
        '
        Me.tslblAdrNr.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.tslblAdrNr.Font = New System.Drawing.Font("Segoe UI", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.tslblAdrNr.Name = "tslblAdrNr"
        Me.tslblAdrNr.Size = New System.Drawing.Size(103, 22)
        Me.tslblAdrNr.Text = "Adressnummer: "
        '
        'lblAdresseText
        '
        Me.lblAdresseText.AutoSize = True
        Me.lblAdresseText.Dock = System.Windows.Forms.DockStyle.Top
        Me.lblAdresseText.Location = New System.Drawing.Point(0, 0)
        Me.lblAdresseText.Name = "lblAdresseText"
        Me.lblAdresseText.Size = New System.Drawing.Size(14, 13)
        Me.lblAdresseText.TabIndex = 38
        Me.lblAdresseText.Text = "#"
        '
        'tsSendMailToAdr
        '
        Me.tsSendMailToAdr.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsSendMailToAdr.Enabled = False
        Me.tsSendMailToAdr.Image = CType(resources.GetObject("tsSendMailToAdr.Image"), System.Drawing.Image)
        Me.tsSendMailToAdr.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSendMailToAdr.Name = "tsSendMailToAdr"
        Me.tsSendMailToAdr.Size = New System.Drawing.Size(23, 22)
        Me.tsSendMailToAdr.Text = "Mail senden an"
        '
        'AdressLabel
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.cmdAdresseÄndern)
        Me.Name = "AdressLabel"
        Me.Size = New System.Drawing.Size(380, 92)
        Me.contextMenuAdrNr.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        Me.SplitContainer1.Panel2.PerformLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.mnuAendern.ResumeLayout(False)
        Me.mnuAendern.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmdAdresseÄndern As Button
    Public WithEvents contextMenuAdrNr As System.Windows.Forms.ContextMenuStrip
    Public WithEvents tsVorhandeneAdrZuweisen As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsDerzeitigeAdrBearbeiten As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents tsNeueAdrAnlegen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents mnuAendern As System.Windows.Forms.ToolStrip
    Friend WithEvents tslblAdrNr As System.Windows.Forms.ToolStripLabel
    Friend WithEvents lblAdresseText As System.Windows.Forms.Label
    Public WithEvents tscmdAendern As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents tsSyncVon32 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents tsSendMailToAdr As System.Windows.Forms.ToolStripButton
End Class
