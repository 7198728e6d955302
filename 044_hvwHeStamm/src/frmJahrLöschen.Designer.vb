<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmJahrLöschen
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
        Me.Label2 = New System.Windows.Forms.Label()
        Me.inpJahr = New InputFeld.InputField()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdAbbrechen = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(48, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(130, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Zu löschende Jahreszeile:"
        '
        'inpJahr
        '
        Me.inpJahr.AnzDezimalzahlen = 0
        Me.inpJahr.BearbNummer = 0
        Me.inpJahr.Fehlermeldungen = False
        Me.inpJahr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpJahr.KeinMinus = True
        Me.inpJahr.KeinTausendPkt = True
        Me.inpJahr.Location = New System.Drawing.Point(184, 23)
        Me.inpJahr.MaxWert = 4.0R
        Me.inpJahr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpJahr.Name = "inpJahr"
        Me.inpJahr.oldWert = Nothing
        Me.inpJahr.Size = New System.Drawing.Size(51, 20)
        Me.inpJahr.TabIndex = 2
        Me.inpJahr.WertVorStellen = False
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(147, 49)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(112, 34)
        Me.cmdOk.TabIndex = 3
        Me.cmdOk.Text = "Bestätigen"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdAbbrechen
        '
        Me.cmdAbbrechen.Location = New System.Drawing.Point(22, 49)
        Me.cmdAbbrechen.Name = "cmdAbbrechen"
        Me.cmdAbbrechen.Size = New System.Drawing.Size(112, 34)
        Me.cmdAbbrechen.TabIndex = 4
        Me.cmdAbbrechen.Text = "Abbrechen"
        Me.cmdAbbrechen.UseVisualStyleBackColor = True
        '
        'frmJahrLöschen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(283, 91)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdAbbrechen)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.inpJahr)
        Me.Controls.Add(Me.Label2)
        Me.Name = "frmJahrLöschen"
        Me.Text = "Jahreszeile löschen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents inpJahr As InputFeld.InputField
    Friend WithEvents cmdOk As Windows.Forms.Button
    Friend WithEvents cmdAbbrechen As Windows.Forms.Button
End Class
