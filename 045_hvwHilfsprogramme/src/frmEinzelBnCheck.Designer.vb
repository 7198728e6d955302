<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmEinzelBnCheck
    Inherits quariRa.hvwStandardForm

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmEinzelBnCheck))
        Me.lblInfotext = New System.Windows.Forms.Label()
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.grdEinzelBn = New System.Windows.Forms.DataGridView()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.grdEinzelBn, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'lblInfotext
        '
        Me.lblInfotext.AutoSize = True
        Me.lblInfotext.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblInfotext.Location = New System.Drawing.Point(12, 9)
        Me.lblInfotext.Name = "lblInfotext"
        Me.lblInfotext.Size = New System.Drawing.Size(555, 91)
        Me.lblInfotext.TabIndex = 6
        Me.lblInfotext.Text = resources.GetString("lblInfotext.Text")
        '
        'cmdStart
        '
        Me.cmdStart.Location = New System.Drawing.Point(453, 275)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(103, 31)
        Me.cmdStart.TabIndex = 12
        Me.cmdStart.Text = "Löschen"
        Me.cmdStart.UseVisualStyleBackColor = True
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(11, 286)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(436, 19)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 13
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(12, 272)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(151, 13)
        Me.lblProgress.TabIndex = 14
        Me.lblProgress.Text = "Warte auf Verarbeitungsstart..."
        '
        'grdEinzelBn
        '
        Me.grdEinzelBn.AllowUserToAddRows = False
        Me.grdEinzelBn.AllowUserToDeleteRows = False
        Me.grdEinzelBn.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdEinzelBn.Location = New System.Drawing.Point(11, 130)
        Me.grdEinzelBn.Name = "grdEinzelBn"
        Me.grdEinzelBn.Size = New System.Drawing.Size(545, 139)
        Me.grdEinzelBn.TabIndex = 15
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(8, 114)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(287, 13)
        Me.Label1.TabIndex = 16
        Me.Label1.Text = "Liste der Bestandnehmer ohne zugehörige Bestandseinheit:"
        '
        'frmEinzelBnCheck
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(568, 318)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.grdEinzelBn)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.cmdStart)
        Me.Controls.Add(Me.lblInfotext)
        Me.Name = "frmEinzelBnCheck"
        Me.Text = "frmObjLöschen"
        Me.Controls.SetChildIndex(Me.lblInfotext, 0)
        Me.Controls.SetChildIndex(Me.cmdStart, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.grdEinzelBn, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        CType(Me.grdEinzelBn, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblInfotext As System.Windows.Forms.Label
    Friend WithEvents cmdStart As System.Windows.Forms.Button
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents grdEinzelBn As System.Windows.Forms.DataGridView
    Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
