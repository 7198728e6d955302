<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBilanzPosNeu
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
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdAbbruch = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SelBilPosABCklein = New InputFeld.InputField()
        Me.cmbBilPosAktPass = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SelBilPosArab = New InputFeld.InputField()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SelBilPosRöm = New InputFeld.InputField()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.SelBilPosAbc = New InputFeld.InputField()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(313, 26)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Um eine Bilanzposition zu eröffnen, geben Sie jetzt die einzelnen " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Teilpositionen ein:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(12, 68)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(101, 13)
        Me.Label5.TabIndex = 18
        Me.Label5.Text = "neue Bilanzposition:"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(279, 92)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(77, 31)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdAbbruch
        '
        Me.cmdAbbruch.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdAbbruch.Location = New System.Drawing.Point(196, 92)
        Me.cmdAbbruch.Name = "cmdAbbruch"
        Me.cmdAbbruch.Size = New System.Drawing.Size(77, 31)
        Me.cmdAbbruch.TabIndex = 6
        Me.cmdAbbruch.Text = "Abbrechen"
        Me.cmdAbbruch.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(314, 49)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(31, 13)
        Me.Label2.TabIndex = 34
        Me.Label2.Text = "a,b,c"
        '
        'SelBilPosABCklein
        '
        Me.SelBilPosABCklein.AnzDezimalzahlen = 0
        Me.SelBilPosABCklein.BearbNummer = 0
        Me.SelBilPosABCklein.Fehlermeldungen = False
        Me.SelBilPosABCklein.FeldType = InputFeld.InputField.EFeldType.Text
        Me.SelBilPosABCklein.KeinMinus = False
        Me.SelBilPosABCklein.KeinTausendPkt = False
        Me.SelBilPosABCklein.Location = New System.Drawing.Point(317, 65)
        Me.SelBilPosABCklein.MaxWert = New Decimal(New Integer() {3, 0, 0, 0})
        Me.SelBilPosABCklein.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SelBilPosABCklein.Name = "SelBilPosABCklein"
        Me.SelBilPosABCklein.oldWert = Nothing
        Me.SelBilPosABCklein.Size = New System.Drawing.Size(39, 20)
        Me.SelBilPosABCklein.TabIndex = 4
        Me.SelBilPosABCklein.WertVorStellen = False
        '
        'cmbBilPosAktPass
        '
        Me.cmbBilPosAktPass.FormattingEnabled = True
        Me.cmbBilPosAktPass.Items.AddRange(New Object() {"keine Def", "Aktiva", "Passiva", "GuV"})
        Me.cmbBilPosAktPass.Location = New System.Drawing.Point(119, 65)
        Me.cmbBilPosAktPass.Name = "cmbBilPosAktPass"
        Me.cmbBilPosAktPass.Size = New System.Drawing.Size(57, 21)
        Me.cmbBilPosAktPass.TabIndex = 0
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(269, 50)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(31, 13)
        Me.Label3.TabIndex = 31
        Me.Label3.Text = "1,2,3"
        '
        'SelBilPosArab
        '
        Me.SelBilPosArab.AnzDezimalzahlen = 0
        Me.SelBilPosArab.BearbNummer = 0
        Me.SelBilPosArab.Fehlermeldungen = False
        Me.SelBilPosArab.FeldType = InputFeld.InputField.EFeldType.Text
        Me.SelBilPosArab.KeinMinus = False
        Me.SelBilPosArab.KeinTausendPkt = False
        Me.SelBilPosArab.Location = New System.Drawing.Point(272, 66)
        Me.SelBilPosArab.MaxWert = New Decimal(New Integer() {3, 0, 0, 0})
        Me.SelBilPosArab.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SelBilPosArab.Name = "SelBilPosArab"
        Me.SelBilPosArab.oldWert = Nothing
        Me.SelBilPosArab.Size = New System.Drawing.Size(39, 20)
        Me.SelBilPosArab.TabIndex = 3
        Me.SelBilPosArab.WertVorStellen = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(224, 50)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(31, 13)
        Me.Label4.TabIndex = 29
        Me.Label4.Text = "I,II,III"
        '
        'SelBilPosRöm
        '
        Me.SelBilPosRöm.AnzDezimalzahlen = 0
        Me.SelBilPosRöm.BearbNummer = 0
        Me.SelBilPosRöm.Fehlermeldungen = False
        Me.SelBilPosRöm.FeldType = InputFeld.InputField.EFeldType.Text
        Me.SelBilPosRöm.KeinMinus = False
        Me.SelBilPosRöm.KeinTausendPkt = False
        Me.SelBilPosRöm.Location = New System.Drawing.Point(227, 66)
        Me.SelBilPosRöm.MaxWert = New Decimal(New Integer() {3, 0, 0, 0})
        Me.SelBilPosRöm.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SelBilPosRöm.Name = "SelBilPosRöm"
        Me.SelBilPosRöm.oldWert = Nothing
        Me.SelBilPosRöm.Size = New System.Drawing.Size(39, 20)
        Me.SelBilPosRöm.TabIndex = 2
        Me.SelBilPosRöm.WertVorStellen = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(179, 50)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(28, 13)
        Me.Label6.TabIndex = 27
        Me.Label6.Text = "ABC"
        '
        'SelBilPosAbc
        '
        Me.SelBilPosAbc.AnzDezimalzahlen = 0
        Me.SelBilPosAbc.BearbNummer = 0
        Me.SelBilPosAbc.Fehlermeldungen = False
        Me.SelBilPosAbc.FeldType = InputFeld.InputField.EFeldType.Text
        Me.SelBilPosAbc.KeinMinus = False
        Me.SelBilPosAbc.KeinTausendPkt = False
        Me.SelBilPosAbc.Location = New System.Drawing.Point(182, 66)
        Me.SelBilPosAbc.MaxWert = New Decimal(New Integer() {3, 0, 0, 0})
        Me.SelBilPosAbc.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SelBilPosAbc.Name = "SelBilPosAbc"
        Me.SelBilPosAbc.oldWert = Nothing
        Me.SelBilPosAbc.Size = New System.Drawing.Size(39, 20)
        Me.SelBilPosAbc.TabIndex = 1
        Me.SelBilPosAbc.WertVorStellen = False
        '
        'frmBilanzPosNeu
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdAbbruch
        Me.ClientSize = New System.Drawing.Size(365, 134)
        Me.ControlBox = False
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.SelBilPosABCklein)
        Me.Controls.Add(Me.cmbBilPosAktPass)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.SelBilPosArab)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.SelBilPosRöm)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.SelBilPosAbc)
        Me.Controls.Add(Me.cmdAbbruch)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmBilanzPosNeu"
        Me.Text = "Neue Bilanzposition"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents cmdOK As Button
    Friend WithEvents cmdAbbruch As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents SelBilPosABCklein As InputFeld.InputField
    Friend WithEvents cmbBilPosAktPass As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents SelBilPosArab As InputFeld.InputField
    Friend WithEvents Label4 As Label
    Friend WithEvents SelBilPosRöm As InputFeld.InputField
    Friend WithEvents Label6 As Label
    Friend WithEvents SelBilPosAbc As InputFeld.InputField
End Class
