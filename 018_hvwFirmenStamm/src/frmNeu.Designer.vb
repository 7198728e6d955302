<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNeu
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblDatum = New System.Windows.Forms.Label()
        Me.inpDatum = New InputFeld.InputField()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdAbbruch = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        Me.lblDatum.AutoSize = True
        Me.lblDatum.Location = New System.Drawing.Point(12, 15)
        Me.lblDatum.Name = "lblDatum"
        Me.lblDatum.Text = "Gültig ab (MM.JJJJ)"
        Me.inpDatum.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpDatum.Location = New System.Drawing.Point(130, 12)
        Me.inpDatum.MaxWert = 7.0R
        Me.inpDatum.Name = "inpDatum"
        Me.inpDatum.Size = New System.Drawing.Size(80, 20)
        Me.inpDatum.TabIndex = 0
        Me.cmdOK.Location = New System.Drawing.Point(54, 45)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(75, 23)
        Me.cmdOK.TabIndex = 1
        Me.cmdOK.Text = "OK"
        Me.cmdAbbruch.Location = New System.Drawing.Point(135, 45)
        Me.cmdAbbruch.Name = "cmdAbbruch"
        Me.cmdAbbruch.Size = New System.Drawing.Size(75, 23)
        Me.cmdAbbruch.TabIndex = 2
        Me.cmdAbbruch.Text = "Abbrechen"
        Me.AcceptButton = Me.cmdOK
        Me.CancelButton = Me.cmdAbbruch
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(230, 80)
        Me.Controls.Add(Me.lblDatum)
        Me.Controls.Add(Me.inpDatum)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdAbbruch)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmNeu"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub

    Friend WithEvents lblDatum As System.Windows.Forms.Label
    Friend WithEvents inpDatum As InputFeld.InputField
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdAbbruch As System.Windows.Forms.Button
End Class
