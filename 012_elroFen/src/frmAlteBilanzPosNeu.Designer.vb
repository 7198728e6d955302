<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAlteBilanzPosNeu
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SelBilHv7Pos3 = New InputFeld.InputField()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SelBilHv7Pos2 = New InputFeld.InputField()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SelBilHv7Pos1 = New InputFeld.InputField()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdAbbruch = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(265, 26)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Um eine Bilanzposition zu eröffnen, geben Sie jetzt die " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "einzelnen T" & _
    "eilpositionen ein:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(235, 49)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(31, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Pos3"
        '
        'SelBilHv7Pos3
        '
        Me.SelBilHv7Pos3.AnzDezimalzahlen = 0
        Me.SelBilHv7Pos3.BearbNummer = 0
        Me.SelBilHv7Pos3.Fehlermeldungen = False
        Me.SelBilHv7Pos3.FeldType = CType(0, InputFeld.InputField.EFeldType)
        Me.SelBilHv7Pos3.KeinMinus = True
        Me.SelBilHv7Pos3.KeinTausendPkt = True
        Me.SelBilHv7Pos3.Location = New System.Drawing.Point(238, 65)
        Me.SelBilHv7Pos3.MaxWert = 3.0R
        Me.SelBilHv7Pos3.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SelBilHv7Pos3.Name = "SelBilHv7Pos3"
        Me.SelBilHv7Pos3.oldWert = Nothing
        Me.SelBilHv7Pos3.Size = New System.Drawing.Size(39, 20)
        Me.SelBilHv7Pos3.TabIndex = 17
        Me.SelBilHv7Pos3.WertVorStellen = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(190, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(31, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Pos2"
        '
        'SelBilHv7Pos2
        '
        Me.SelBilHv7Pos2.AnzDezimalzahlen = 0
        Me.SelBilHv7Pos2.BearbNummer = 0
        Me.SelBilHv7Pos2.Fehlermeldungen = False
        Me.SelBilHv7Pos2.FeldType = CType(0, InputFeld.InputField.EFeldType)
        Me.SelBilHv7Pos2.KeinMinus = True
        Me.SelBilHv7Pos2.KeinTausendPkt = True
        Me.SelBilHv7Pos2.Location = New System.Drawing.Point(193, 65)
        Me.SelBilHv7Pos2.MaxWert = 3.0R
        Me.SelBilHv7Pos2.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SelBilHv7Pos2.Name = "SelBilHv7Pos2"
        Me.SelBilHv7Pos2.oldWert = Nothing
        Me.SelBilHv7Pos2.Size = New System.Drawing.Size(39, 20)
        Me.SelBilHv7Pos2.TabIndex = 15
        Me.SelBilHv7Pos2.WertVorStellen = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(145, 49)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(31, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Pos1"
        '
        'SelBilHv7Pos1
        '
        Me.SelBilHv7Pos1.AnzDezimalzahlen = 0
        Me.SelBilHv7Pos1.BearbNummer = 0
        Me.SelBilHv7Pos1.Fehlermeldungen = False
        Me.SelBilHv7Pos1.FeldType = CType(0, InputFeld.InputField.EFeldType)
        Me.SelBilHv7Pos1.KeinMinus = True
        Me.SelBilHv7Pos1.KeinTausendPkt = True
        Me.SelBilHv7Pos1.Location = New System.Drawing.Point(148, 65)
        Me.SelBilHv7Pos1.MaxWert = 3.0R
        Me.SelBilHv7Pos1.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SelBilHv7Pos1.Name = "SelBilHv7Pos1"
        Me.SelBilHv7Pos1.oldWert = Nothing
        Me.SelBilHv7Pos1.Size = New System.Drawing.Size(39, 20)
        Me.SelBilHv7Pos1.TabIndex = 13
        Me.SelBilHv7Pos1.WertVorStellen = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(41, 68)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(101, 13)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "neue Bilanzposition:"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(200, 91)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(77, 31)
        Me.cmdOK.TabIndex = 19
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdAbbruch
        '
        Me.cmdAbbruch.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdAbbruch.Location = New System.Drawing.Point(117, 91)
        Me.cmdAbbruch.Name = "cmdAbbruch"
        Me.cmdAbbruch.Size = New System.Drawing.Size(77, 31)
        Me.cmdAbbruch.TabIndex = 20
        Me.cmdAbbruch.Text = "Abbrechen"
        Me.cmdAbbruch.UseVisualStyleBackColor = True
        '
        'frmAlteBilanzPosNeu
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdAbbruch
        Me.ClientSize = New System.Drawing.Size(287, 134)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdAbbruch)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.SelBilHv7Pos3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.SelBilHv7Pos2)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.SelBilHv7Pos1)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmAlteBilanzPosNeu"
        Me.Text = "Neue Bilanzposition"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents SelBilHv7Pos3 As InputFeld.InputField
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SelBilHv7Pos2 As InputFeld.InputField
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents SelBilHv7Pos1 As InputFeld.InputField
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdAbbruch As System.Windows.Forms.Button
End Class
