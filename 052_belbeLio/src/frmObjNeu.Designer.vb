<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmObjNeu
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
        Me.Label2 = New System.Windows.Forms.Label()
        Me.inpObjNr = New InputFeld.InputField()
        Me.inpGültigAb = New InputFeld.InputField()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdAbbrechen = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 9)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(216, 26)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Um ein neues Objekt zu eröffnen, geben Sie" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "bitte die neue Objekt-Nummer ein:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 48)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Objektnummer:"
        '
        'inpObjNr
        '
        Me.inpObjNr.AnzDezimalzahlen = 0
        Me.inpObjNr.BearbNummer = 0
        Me.inpObjNr.Fehlermeldungen = False
        Me.inpObjNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpObjNr.KeinMinus = True
        Me.inpObjNr.KeinTausendPkt = True
        Me.inpObjNr.Location = New System.Drawing.Point(162, 45)
        Me.inpObjNr.MaxWert = 5.0R
        Me.inpObjNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjNr.Name = "inpObjNr"
        Me.inpObjNr.oldWert = Nothing
        Me.inpObjNr.Size = New System.Drawing.Size(66, 20)
        Me.inpObjNr.TabIndex = 2
        Me.inpObjNr.Text = "0"
        Me.inpObjNr.WertVorStellen = False
        '
        'inpGültigAb
        '
        Me.inpGültigAb.AnzDezimalzahlen = 0
        Me.inpGültigAb.BearbNummer = 0
        Me.inpGültigAb.Fehlermeldungen = False
        Me.inpGültigAb.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpGültigAb.KeinMinus = False
        Me.inpGültigAb.KeinTausendPkt = False
        Me.inpGültigAb.Location = New System.Drawing.Point(162, 71)
        Me.inpGültigAb.MaxWert = 7.0R
        Me.inpGültigAb.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpGültigAb.Name = "inpGültigAb"
        Me.inpGültigAb.oldWert = Nothing
        Me.inpGültigAb.Size = New System.Drawing.Size(66, 20)
        Me.inpGültigAb.TabIndex = 4
        Me.inpGültigAb.WertVorStellen = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 74)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(85, 13)
        Me.Label3.TabIndex = 3
        Me.Label3.Text = "Gültig ab Monat:"
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(121, 97)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(78, 26)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Text = "Bestätigen"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdAbbrechen
        '
        Me.cmdAbbrechen.Location = New System.Drawing.Point(37, 97)
        Me.cmdAbbrechen.Name = "cmdAbbrechen"
        Me.cmdAbbrechen.Size = New System.Drawing.Size(78, 26)
        Me.cmdAbbrechen.TabIndex = 6
        Me.cmdAbbrechen.Text = "Abbrechen"
        Me.cmdAbbrechen.UseVisualStyleBackColor = True
        '
        'frmObjNeu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(242, 135)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdAbbrechen)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.inpGültigAb)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.inpObjNr)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Name = "frmObjNeu"
        Me.Text = "Neues Objekt anlegen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents inpObjNr As InputFeld.InputField
    Friend WithEvents inpGültigAb As InputFeld.InputField
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents cmdAbbrechen As System.Windows.Forms.Button
End Class
