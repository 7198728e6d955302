<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class sylavoMessageBox
    Inherits System.Windows.Forms.Form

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
        Me.lblMessage = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdAbbruch = New System.Windows.Forms.Button()
        Me.cmdYes = New System.Windows.Forms.Button()
        Me.cmdNo = New System.Windows.Forms.Button()
        Me.cmdOK2 = New System.Windows.Forms.Button()
        Me.inpText = New InputFeld.InputField()
        Me.SuspendLayout()
        '
        'lblMessage
        '
        Me.lblMessage.AutoEllipsis = True
        Me.lblMessage.Location = New System.Drawing.Point(12, 10)
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(188, 94)
        Me.lblMessage.TabIndex = 0
        Me.lblMessage.Text = "Label1"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(11, 133)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(74, 23)
        Me.cmdOK.TabIndex = 2
        Me.cmdOK.Text = "Bestätigen"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdAbbruch
        '
        Me.cmdAbbruch.Location = New System.Drawing.Point(126, 133)
        Me.cmdAbbruch.Name = "cmdAbbruch"
        Me.cmdAbbruch.Size = New System.Drawing.Size(74, 23)
        Me.cmdAbbruch.TabIndex = 3
        Me.cmdAbbruch.Text = "Abbrechen"
        Me.cmdAbbruch.UseVisualStyleBackColor = True
        '
        'cmdYes
        '
        Me.cmdYes.Location = New System.Drawing.Point(11, 133)
        Me.cmdYes.Name = "cmdYes"
        Me.cmdYes.Size = New System.Drawing.Size(74, 23)
        Me.cmdYes.TabIndex = 4
        Me.cmdYes.Text = "Ja"
        Me.cmdYes.UseVisualStyleBackColor = True
        '
        'cmdNo
        '
        Me.cmdNo.Location = New System.Drawing.Point(126, 133)
        Me.cmdNo.Name = "cmdNo"
        Me.cmdNo.Size = New System.Drawing.Size(74, 23)
        Me.cmdNo.TabIndex = 5
        Me.cmdNo.Text = "Nein"
        Me.cmdNo.UseVisualStyleBackColor = True
        '
        'cmdOK2
        '
        Me.cmdOK2.Location = New System.Drawing.Point(64, 133)
        Me.cmdOK2.Name = "cmdOK2"
        Me.cmdOK2.Size = New System.Drawing.Size(74, 23)
        Me.cmdOK2.TabIndex = 6
        Me.cmdOK2.Text = "OK"
        Me.cmdOK2.UseVisualStyleBackColor = True
        '
        'inpText
        '
        Me.inpText.AnzDezimalzahlen = 0
        Me.inpText.BearbNummer = 0
        Me.inpText.Fehlermeldungen = False
        Me.inpText.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpText.KeinMinus = True
        Me.inpText.KeinTausendPkt = True
        Me.inpText.Location = New System.Drawing.Point(11, 107)
        Me.inpText.MaxWert = 0R
        Me.inpText.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpText.Name = "inpText"
        Me.inpText.oldWert = Nothing
        Me.inpText.Size = New System.Drawing.Size(189, 20)
        Me.inpText.TabIndex = 1
        Me.inpText.WertVorStellen = False
        '
        'sylavoMessageBox
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(210, 167)
        Me.Controls.Add(Me.cmdOK2)
        Me.Controls.Add(Me.cmdNo)
        Me.Controls.Add(Me.cmdYes)
        Me.Controls.Add(Me.cmdAbbruch)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.inpText)
        Me.Controls.Add(Me.lblMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "sylavoMessageBox"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "sylavoMessageBox"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblMessage As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdAbbruch As System.Windows.Forms.Button
    Friend WithEvents cmdYes As System.Windows.Forms.Button
    Friend WithEvents cmdNo As System.Windows.Forms.Button
    Friend WithEvents cmdOK2 As System.Windows.Forms.Button
    Friend WithEvents inpText As InputFeld.InputField
End Class
