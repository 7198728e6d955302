<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHeNeu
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
        Me.inpObj = New InputFeld.InputField()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdAbbrechen = New System.Windows.Forms.Button()
        Me.inpHe = New InputFeld.InputField()
        Me.SuspendLayout()
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(7, 26)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(114, 13)
        Me.Label2.TabIndex = 6
        Me.Label2.Text = "Neue Obj-He-Nummer:"
        '
        'inpObj
        '
        Me.inpObj.AnzDezimalzahlen = 0
        Me.inpObj.BearbNummer = 0
        Me.inpObj.Fehlermeldungen = False
        Me.inpObj.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpObj.KeinMinus = True
        Me.inpObj.KeinTausendPkt = True
        Me.inpObj.Location = New System.Drawing.Point(123, 23)
        Me.inpObj.MaxWert = 5.0R
        Me.inpObj.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObj.Name = "inpObj"
        Me.inpObj.oldWert = Nothing
        Me.inpObj.Size = New System.Drawing.Size(49, 20)
        Me.inpObj.TabIndex = 1
        Me.inpObj.WertVorStellen = False
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(123, 55)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(112, 34)
        Me.cmdOk.TabIndex = 3
        Me.cmdOk.Text = "Bestätigen"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdAbbrechen
        '
        Me.cmdAbbrechen.Location = New System.Drawing.Point(10, 55)
        Me.cmdAbbrechen.Name = "cmdAbbrechen"
        Me.cmdAbbrechen.Size = New System.Drawing.Size(112, 34)
        Me.cmdAbbrechen.TabIndex = 4
        Me.cmdAbbrechen.Text = "Abbrechen"
        Me.cmdAbbrechen.UseVisualStyleBackColor = True
        '
        'inpHe
        '
        Me.inpHe.AnzDezimalzahlen = 0
        Me.inpHe.BearbNummer = 0
        Me.inpHe.Fehlermeldungen = False
        Me.inpHe.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpHe.KeinMinus = True
        Me.inpHe.KeinTausendPkt = True
        Me.inpHe.Location = New System.Drawing.Point(178, 23)
        Me.inpHe.MaxWert = 4.0R
        Me.inpHe.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHe.Name = "inpHe"
        Me.inpHe.oldWert = Nothing
        Me.inpHe.Size = New System.Drawing.Size(49, 20)
        Me.inpHe.TabIndex = 2
        Me.inpHe.WertVorStellen = False
        '
        'frmHeNeu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(248, 101)
        Me.ControlBox = False
        Me.Controls.Add(Me.inpHe)
        Me.Controls.Add(Me.cmdAbbrechen)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.inpObj)
        Me.Controls.Add(Me.Label2)
        Me.Name = "frmHeNeu"
        Me.Text = "Hauseigentümer anlegen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label2 As Windows.Forms.Label
    Friend WithEvents inpObj As InputFeld.InputField
    Friend WithEvents cmdOk As Windows.Forms.Button
    Friend WithEvents cmdAbbrechen As Windows.Forms.Button
    Friend WithEvents inpHe As InputFeld.InputField
End Class
