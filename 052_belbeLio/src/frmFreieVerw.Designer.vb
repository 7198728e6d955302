<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmFreieVerw
    Inherits System.Windows.Forms.Form

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.inpObjFrei1 = New InputFeld.InputField()
        Me.inpObjFrei2 = New InputFeld.InputField()
        Me.inpObjFrei3 = New InputFeld.InputField()
        Me.inpObjFrei4 = New InputFeld.InputField()
        Me.inpObjFrei5 = New InputFeld.InputField()
        Me.inpObjFrei6 = New InputFeld.InputField()
        Me.inpObjFrei7 = New InputFeld.InputField()
        Me.inpObjFrei8 = New InputFeld.InputField()
        Me.inpObjFrei9 = New InputFeld.InputField()
        Me.inpObjFrei10 = New InputFeld.InputField()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'inpObjFrei1
        '
        Me.inpObjFrei1.AnzDezimalzahlen = 0
        Me.inpObjFrei1.BearbNummer = 0
        Me.inpObjFrei1.Fehlermeldungen = False
        Me.inpObjFrei1.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjFrei1.KeinMinus = False
        Me.inpObjFrei1.KeinTausendPkt = False
        Me.inpObjFrei1.Location = New System.Drawing.Point(12, 24)
        Me.inpObjFrei1.MaxWert = New Decimal(New Integer() {100, 0, 0, 0})
        Me.inpObjFrei1.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjFrei1.Name = "inpObjFrei1"
        Me.inpObjFrei1.oldWert = Nothing
        Me.inpObjFrei1.Size = New System.Drawing.Size(467, 20)
        Me.inpObjFrei1.TabIndex = 0
        Me.inpObjFrei1.WertVorStellen = False
        '
        'inpObjFrei2
        '
        Me.inpObjFrei2.AnzDezimalzahlen = 0
        Me.inpObjFrei2.BearbNummer = 0
        Me.inpObjFrei2.Fehlermeldungen = False
        Me.inpObjFrei2.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjFrei2.KeinMinus = False
        Me.inpObjFrei2.KeinTausendPkt = False
        Me.inpObjFrei2.Location = New System.Drawing.Point(12, 46)
        Me.inpObjFrei2.MaxWert = New Decimal(New Integer() {100, 0, 0, 0})
        Me.inpObjFrei2.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjFrei2.Name = "inpObjFrei2"
        Me.inpObjFrei2.oldWert = Nothing
        Me.inpObjFrei2.Size = New System.Drawing.Size(467, 20)
        Me.inpObjFrei2.TabIndex = 1
        Me.inpObjFrei2.WertVorStellen = False
        '
        'inpObjFrei3
        '
        Me.inpObjFrei3.AnzDezimalzahlen = 0
        Me.inpObjFrei3.BearbNummer = 0
        Me.inpObjFrei3.Fehlermeldungen = False
        Me.inpObjFrei3.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjFrei3.KeinMinus = False
        Me.inpObjFrei3.KeinTausendPkt = False
        Me.inpObjFrei3.Location = New System.Drawing.Point(12, 68)
        Me.inpObjFrei3.MaxWert = New Decimal(New Integer() {100, 0, 0, 0})
        Me.inpObjFrei3.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjFrei3.Name = "inpObjFrei3"
        Me.inpObjFrei3.oldWert = Nothing
        Me.inpObjFrei3.Size = New System.Drawing.Size(467, 20)
        Me.inpObjFrei3.TabIndex = 2
        Me.inpObjFrei3.WertVorStellen = False
        '
        'inpObjFrei4
        '
        Me.inpObjFrei4.AnzDezimalzahlen = 0
        Me.inpObjFrei4.BearbNummer = 0
        Me.inpObjFrei4.Fehlermeldungen = False
        Me.inpObjFrei4.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjFrei4.KeinMinus = False
        Me.inpObjFrei4.KeinTausendPkt = False
        Me.inpObjFrei4.Location = New System.Drawing.Point(12, 90)
        Me.inpObjFrei4.MaxWert = New Decimal(New Integer() {100, 0, 0, 0})
        Me.inpObjFrei4.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjFrei4.Name = "inpObjFrei4"
        Me.inpObjFrei4.oldWert = Nothing
        Me.inpObjFrei4.Size = New System.Drawing.Size(467, 20)
        Me.inpObjFrei4.TabIndex = 3
        Me.inpObjFrei4.WertVorStellen = False
        '
        'inpObjFrei5
        '
        Me.inpObjFrei5.AnzDezimalzahlen = 0
        Me.inpObjFrei5.BearbNummer = 0
        Me.inpObjFrei5.Fehlermeldungen = False
        Me.inpObjFrei5.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjFrei5.KeinMinus = False
        Me.inpObjFrei5.KeinTausendPkt = False
        Me.inpObjFrei5.Location = New System.Drawing.Point(12, 112)
        Me.inpObjFrei5.MaxWert = New Decimal(New Integer() {100, 0, 0, 0})
        Me.inpObjFrei5.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjFrei5.Name = "inpObjFrei5"
        Me.inpObjFrei5.oldWert = Nothing
        Me.inpObjFrei5.Size = New System.Drawing.Size(467, 20)
        Me.inpObjFrei5.TabIndex = 4
        Me.inpObjFrei5.WertVorStellen = False
        '
        'inpObjFrei6
        '
        Me.inpObjFrei6.AnzDezimalzahlen = 0
        Me.inpObjFrei6.BearbNummer = 0
        Me.inpObjFrei6.Fehlermeldungen = False
        Me.inpObjFrei6.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjFrei6.KeinMinus = False
        Me.inpObjFrei6.KeinTausendPkt = False
        Me.inpObjFrei6.Location = New System.Drawing.Point(12, 134)
        Me.inpObjFrei6.MaxWert = New Decimal(New Integer() {100, 0, 0, 0})
        Me.inpObjFrei6.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjFrei6.Name = "inpObjFrei6"
        Me.inpObjFrei6.oldWert = Nothing
        Me.inpObjFrei6.Size = New System.Drawing.Size(467, 20)
        Me.inpObjFrei6.TabIndex = 5
        Me.inpObjFrei6.WertVorStellen = False
        '
        'inpObjFrei7
        '
        Me.inpObjFrei7.AnzDezimalzahlen = 0
        Me.inpObjFrei7.BearbNummer = 0
        Me.inpObjFrei7.Fehlermeldungen = False
        Me.inpObjFrei7.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjFrei7.KeinMinus = False
        Me.inpObjFrei7.KeinTausendPkt = False
        Me.inpObjFrei7.Location = New System.Drawing.Point(12, 156)
        Me.inpObjFrei7.MaxWert = New Decimal(New Integer() {100, 0, 0, 0})
        Me.inpObjFrei7.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjFrei7.Name = "inpObjFrei7"
        Me.inpObjFrei7.oldWert = Nothing
        Me.inpObjFrei7.Size = New System.Drawing.Size(467, 20)
        Me.inpObjFrei7.TabIndex = 6
        Me.inpObjFrei7.WertVorStellen = False
        '
        'inpObjFrei8
        '
        Me.inpObjFrei8.AnzDezimalzahlen = 0
        Me.inpObjFrei8.BearbNummer = 0
        Me.inpObjFrei8.Fehlermeldungen = False
        Me.inpObjFrei8.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjFrei8.KeinMinus = False
        Me.inpObjFrei8.KeinTausendPkt = False
        Me.inpObjFrei8.Location = New System.Drawing.Point(12, 178)
        Me.inpObjFrei8.MaxWert = New Decimal(New Integer() {100, 0, 0, 0})
        Me.inpObjFrei8.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjFrei8.Name = "inpObjFrei8"
        Me.inpObjFrei8.oldWert = Nothing
        Me.inpObjFrei8.Size = New System.Drawing.Size(467, 20)
        Me.inpObjFrei8.TabIndex = 7
        Me.inpObjFrei8.WertVorStellen = False
        '
        'inpObjFrei9
        '
        Me.inpObjFrei9.AnzDezimalzahlen = 0
        Me.inpObjFrei9.BearbNummer = 0
        Me.inpObjFrei9.Fehlermeldungen = False
        Me.inpObjFrei9.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjFrei9.KeinMinus = False
        Me.inpObjFrei9.KeinTausendPkt = False
        Me.inpObjFrei9.Location = New System.Drawing.Point(12, 200)
        Me.inpObjFrei9.MaxWert = New Decimal(New Integer() {100, 0, 0, 0})
        Me.inpObjFrei9.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjFrei9.Name = "inpObjFrei9"
        Me.inpObjFrei9.oldWert = Nothing
        Me.inpObjFrei9.Size = New System.Drawing.Size(467, 20)
        Me.inpObjFrei9.TabIndex = 8
        Me.inpObjFrei9.WertVorStellen = False
        '
        'inpObjFrei10
        '
        Me.inpObjFrei10.AnzDezimalzahlen = 0
        Me.inpObjFrei10.BearbNummer = 0
        Me.inpObjFrei10.Fehlermeldungen = False
        Me.inpObjFrei10.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjFrei10.KeinMinus = False
        Me.inpObjFrei10.KeinTausendPkt = False
        Me.inpObjFrei10.Location = New System.Drawing.Point(12, 222)
        Me.inpObjFrei10.MaxWert = New Decimal(New Integer() {100, 0, 0, 0})
        Me.inpObjFrei10.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjFrei10.Name = "inpObjFrei10"
        Me.inpObjFrei10.oldWert = Nothing
        Me.inpObjFrei10.Size = New System.Drawing.Size(467, 20)
        Me.inpObjFrei10.TabIndex = 9
        Me.inpObjFrei10.WertVorStellen = False
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(384, 248)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(95, 29)
        Me.cmdOK.TabIndex = 10
        Me.cmdOK.Text = "Bestätigen"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'frmFreieVerw
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(491, 289)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.inpObjFrei10)
        Me.Controls.Add(Me.inpObjFrei9)
        Me.Controls.Add(Me.inpObjFrei8)
        Me.Controls.Add(Me.inpObjFrei7)
        Me.Controls.Add(Me.inpObjFrei6)
        Me.Controls.Add(Me.inpObjFrei5)
        Me.Controls.Add(Me.inpObjFrei4)
        Me.Controls.Add(Me.inpObjFrei3)
        Me.Controls.Add(Me.inpObjFrei2)
        Me.Controls.Add(Me.inpObjFrei1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmFreieVerw"
        Me.Text = "Felder zur freien Verwendung"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents inpObjFrei1 As InputFeld.InputField
    Friend WithEvents inpObjFrei2 As InputFeld.InputField
    Friend WithEvents inpObjFrei3 As InputFeld.InputField
    Friend WithEvents inpObjFrei4 As InputFeld.InputField
    Friend WithEvents inpObjFrei5 As InputFeld.InputField
    Friend WithEvents inpObjFrei6 As InputFeld.InputField
    Friend WithEvents inpObjFrei7 As InputFeld.InputField
    Friend WithEvents inpObjFrei8 As InputFeld.InputField
    Friend WithEvents inpObjFrei9 As InputFeld.InputField
    Friend WithEvents inpObjFrei10 As InputFeld.InputField
    Friend WithEvents cmdOK As System.Windows.Forms.Button
End Class
