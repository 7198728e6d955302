<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmÖNORMneu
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
        Me.SelPos2 = New InputFeld.InputField()
        Me.SelPos1 = New InputFeld.InputField()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdAbbruch = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'SelPos2
        '
        Me.SelPos2.AnzDezimalzahlen = 0
        Me.SelPos2.BearbNummer = 0
        Me.SelPos2.Fehlermeldungen = False
        Me.SelPos2.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.SelPos2.KeinMinus = True
        Me.SelPos2.KeinTausendPkt = True
        Me.SelPos2.Location = New System.Drawing.Point(209, 161)
        Me.SelPos2.MaxWert = 5R
        Me.SelPos2.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SelPos2.Name = "SelPos2"
        Me.SelPos2.oldWert = Nothing
        Me.SelPos2.Size = New System.Drawing.Size(56, 20)
        Me.SelPos2.TabIndex = 8
        Me.SelPos2.WertVorStellen = False
        '
        'SelPos1
        '
        Me.SelPos1.AnzDezimalzahlen = 0
        Me.SelPos1.BearbNummer = 0
        Me.SelPos1.Fehlermeldungen = False
        Me.SelPos1.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.SelPos1.KeinMinus = True
        Me.SelPos1.KeinTausendPkt = True
        Me.SelPos1.Location = New System.Drawing.Point(144, 161)
        Me.SelPos1.MaxWert = 4R
        Me.SelPos1.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SelPos1.Name = "SelPos1"
        Me.SelPos1.oldWert = Nothing
        Me.SelPos1.Size = New System.Drawing.Size(56, 20)
        Me.SelPos1.TabIndex = 7
        Me.SelPos1.WertVorStellen = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(206, 145)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(58, 13)
        Me.Label3.TabIndex = 6
        Me.Label3.Text = "ABC Pos 2"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(141, 145)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(59, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "Röm.Pos 1"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 164)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(133, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "ÖNORM-Positionsnummer:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Red
        Me.Label4.Location = New System.Drawing.Point(5, 58)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(252, 39)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "HINWEIS:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Bei der Eröffnung einer neuen Römischen Position" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "muss die ABC" &
    "-Position als  Null eingegeben werden."
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(5, 18)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(267, 26)
        Me.Label5.TabIndex = 11
        Me.Label5.Text = "Um eine neue ÖNORM-Position zu eröffnen, geben Sie" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "jetzt die neue Positionsnummer (Pos1 und Pos2) ein:"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(64, 195)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(74, 30)
        Me.cmdOK.TabIndex = 12
        Me.cmdOK.Text = "Bestätigen"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdAbbruch
        '
        Me.cmdAbbruch.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdAbbruch.Location = New System.Drawing.Point(144, 195)
        Me.cmdAbbruch.Name = "cmdAbbruch"
        Me.cmdAbbruch.Size = New System.Drawing.Size(74, 30)
        Me.cmdAbbruch.TabIndex = 13
        Me.cmdAbbruch.Text = "Abbrechen"
        Me.cmdAbbruch.UseVisualStyleBackColor = True
        '
        'frmÖNORMneu
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdAbbruch
        Me.ClientSize = New System.Drawing.Size(284, 234)
        Me.Controls.Add(Me.cmdAbbruch)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.SelPos2)
        Me.Controls.Add(Me.SelPos1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Name = "frmÖNORMneu"
        Me.Text = "Neue ÖNORM-Position"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents SelPos2 As InputFeld.InputField
    Friend WithEvents SelPos1 As InputFeld.InputField
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdAbbruch As System.Windows.Forms.Button
End Class
