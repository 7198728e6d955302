<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBlockPosListe
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponent()
        Me.grdBlkPos = New System.Windows.Forms.DataGridView()
        Me.cmdOK = New System.Windows.Forms.Button()
        CType(Me.grdBlkPos, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        Me.grdBlkPos.AllowUserToAddRows = False
        Me.grdBlkPos.AllowUserToDeleteRows = False
        Me.grdBlkPos.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.grdBlkPos.Location = New System.Drawing.Point(14, 18)
        Me.grdBlkPos.Name = "grdBlkPos"
        Me.grdBlkPos.ReadOnly = True
        Me.grdBlkPos.Size = New System.Drawing.Size(389, 329)
        Me.grdBlkPos.TabIndex = 0
        Me.cmdOK.Location = New System.Drawing.Point(321, 353)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(82, 32)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "Bestätigen"
        Me.ClientSize = New System.Drawing.Size(418, 397)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.grdBlkPos)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBlockPosListe"
        Me.Text = "BK-Blockpositionen"
        CType(Me.grdBlkPos, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub
    Friend WithEvents grdBlkPos As System.Windows.Forms.DataGridView
    Friend WithEvents cmdOK As System.Windows.Forms.Button
End Class
