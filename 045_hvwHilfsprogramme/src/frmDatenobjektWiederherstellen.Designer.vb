<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDatenobjektWiederherstellen
    Inherits quariRa.hvwStandardForm

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <Global.System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    <Global.System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDatenobjektWiederherstellen))
        Me.gridGeloeschteObjekte = New System.Windows.Forms.DataGridView()
        Me.lblAnschrift = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.cmdStart = New System.Windows.Forms.Button()
        CType(Me.gridGeloeschteObjekte, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'gridGeloeschteObjekte
        '
        Me.gridGeloeschteObjekte.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.gridGeloeschteObjekte.Location = New System.Drawing.Point(73, 69)
        Me.gridGeloeschteObjekte.MultiSelect = False
        Me.gridGeloeschteObjekte.Name = "gridGeloeschteObjekte"
        Me.gridGeloeschteObjekte.ReadOnly = True
        Me.gridGeloeschteObjekte.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.gridGeloeschteObjekte.Size = New System.Drawing.Size(655, 157)
        Me.gridGeloeschteObjekte.TabIndex = 100014
        '
        'lblAnschrift
        '
        Me.lblAnschrift.AutoSize = True
        Me.lblAnschrift.Location = New System.Drawing.Point(92, 289)
        Me.lblAnschrift.Name = "lblAnschrift"
        Me.lblAnschrift.Size = New System.Drawing.Size(14, 13)
        Me.lblAnschrift.TabIndex = 100013
        Me.lblAnschrift.Text = "#"
        '
        'lblName
        '
        Me.lblName.AutoSize = True
        Me.lblName.Location = New System.Drawing.Point(93, 276)
        Me.lblName.Name = "lblName"
        Me.lblName.Size = New System.Drawing.Size(14, 13)
        Me.lblName.TabIndex = 100012
        Me.lblName.Text = "#"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(74, 259)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(155, 13)
        Me.Label2.TabIndex = 100011
        Me.Label2.Text = "Informationen zu Ihrer Auswahl:"
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(74, 348)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(151, 13)
        Me.lblProgress.TabIndex = 100010
        Me.lblProgress.Text = "Warte auf Verarbeitungsstart..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(73, 362)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(283, 19)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 100009
        '
        'cmdStart
        '
        Me.cmdStart.Enabled = False
        Me.cmdStart.Location = New System.Drawing.Point(362, 351)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(103, 31)
        Me.cmdStart.TabIndex = 100008
        Me.cmdStart.Text = "Wiederherstellen"
        Me.cmdStart.UseVisualStyleBackColor = True
        '
        'frmDatenobjektWiederherstellen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(800, 450)
        Me.Controls.Add(Me.gridGeloeschteObjekte)
        Me.Controls.Add(Me.lblAnschrift)
        Me.Controls.Add(Me.lblName)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.cmdStart)
        Me.Name = "frmDatenobjektWiederherstellen"
        Me.Text = "frmDatenobjektWiederherstellen"
        Me.Controls.SetChildIndex(Me.cmdStart, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.lblName, 0)
        Me.Controls.SetChildIndex(Me.lblAnschrift, 0)
        Me.Controls.SetChildIndex(Me.gridGeloeschteObjekte, 0)
        CType(Me.gridGeloeschteObjekte, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents gridGeloeschteObjekte As DataGridView
    Friend WithEvents lblAnschrift As Label
    Friend WithEvents lblName As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents lblProgress As Label
    Friend WithEvents progBar As ProgressBar
    Friend WithEvents cmdStart As Button
End Class
