<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmWechsel
    Inherits quariRa.hvwStandardForm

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
        Me.lblBisherigeEinstellung = New System.Windows.Forms.Label()
        Me.lblEinstellung = New System.Windows.Forms.Label()
        Me.inpNeueEinstellung = New InputFeld.InputField()
        Me.lblNeueEinstellung = New System.Windows.Forms.Label()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdAbbrechen = New System.Windows.Forms.Button()
        Me.lblPassw = New System.Windows.Forms.Label()
        Me.inpPasswort = New InputFeld.InputField()
        Me.cmdRepairDb = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'lblBisherigeEinstellung
        '
        Me.lblBisherigeEinstellung.AutoSize = True
        Me.lblBisherigeEinstellung.Location = New System.Drawing.Point(12, 11)
        Me.lblBisherigeEinstellung.Name = "lblBisherigeEinstellung"
        Me.lblBisherigeEinstellung.Size = New System.Drawing.Size(107, 13)
        Me.lblBisherigeEinstellung.TabIndex = 100001
        Me.lblBisherigeEinstellung.Text = "Bisherige Einstellung:"
        '
        'lblEinstellung
        '
        Me.lblEinstellung.AutoSize = True
        Me.lblEinstellung.Location = New System.Drawing.Point(195, 11)
        Me.lblEinstellung.Name = "lblEinstellung"
        Me.lblEinstellung.Size = New System.Drawing.Size(39, 13)
        Me.lblEinstellung.TabIndex = 100002
        Me.lblEinstellung.Text = "Label1"
        '
        'inpNeueEinstellung
        '
        Me.inpNeueEinstellung.AnzDezimalzahlen = 0
        Me.inpNeueEinstellung.BearbNummer = 0
        Me.inpNeueEinstellung.Fehlermeldungen = False
        Me.inpNeueEinstellung.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpNeueEinstellung.KeinMinus = True
        Me.inpNeueEinstellung.KeinTausendPkt = True
        Me.inpNeueEinstellung.Location = New System.Drawing.Point(198, 27)
        Me.inpNeueEinstellung.MaxWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpNeueEinstellung.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpNeueEinstellung.Name = "inpNeueEinstellung"
        Me.inpNeueEinstellung.NullerDatumMitBuchungsJahr = 0
        Me.inpNeueEinstellung.oldWert = Nothing
        Me.inpNeueEinstellung.Size = New System.Drawing.Size(60, 20)
        Me.inpNeueEinstellung.TabIndex = 100003
        Me.inpNeueEinstellung.WertVorStellen = False
        '
        'lblNeueEinstellung
        '
        Me.lblNeueEinstellung.AutoSize = True
        Me.lblNeueEinstellung.Location = New System.Drawing.Point(12, 30)
        Me.lblNeueEinstellung.Name = "lblNeueEinstellung"
        Me.lblNeueEinstellung.Size = New System.Drawing.Size(90, 13)
        Me.lblNeueEinstellung.TabIndex = 100004
        Me.lblNeueEinstellung.Text = "Neue Einstellung:"
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(187, 53)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(71, 23)
        Me.cmdOk.TabIndex = 100005
        Me.cmdOk.Text = "Bestätigen"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdAbbrechen
        '
        Me.cmdAbbrechen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdAbbrechen.Location = New System.Drawing.Point(110, 53)
        Me.cmdAbbrechen.Name = "cmdAbbrechen"
        Me.cmdAbbrechen.Size = New System.Drawing.Size(71, 23)
        Me.cmdAbbrechen.TabIndex = 100006
        Me.cmdAbbrechen.Text = "Abbrechen"
        Me.cmdAbbrechen.UseVisualStyleBackColor = True
        '
        'lblPassw
        '
        Me.lblPassw.AutoSize = True
        Me.lblPassw.Location = New System.Drawing.Point(11, 60)
        Me.lblPassw.Name = "lblPassw"
        Me.lblPassw.Size = New System.Drawing.Size(56, 13)
        Me.lblPassw.TabIndex = 100007
        Me.lblPassw.Text = "Passwort: "
        Me.lblPassw.Visible = False
        '
        'inpPasswort
        '
        Me.inpPasswort.AnzDezimalzahlen = 0
        Me.inpPasswort.BearbNummer = 0
        Me.inpPasswort.Fehlermeldungen = False
        Me.inpPasswort.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpPasswort.PasswordChar = "*"c
        Me.inpPasswort.KeinMinus = False
        Me.inpPasswort.KeinTausendPkt = False
        Me.inpPasswort.Location = New System.Drawing.Point(80, 64)
        Me.inpPasswort.MaxWert = New Decimal(New Integer() {255, 0, 0, 0})
        Me.inpPasswort.MinWert = New Decimal(New Integer() {1, 0, 0, 0})
        Me.inpPasswort.Name = "inpPasswort"
        Me.inpPasswort.NullerDatumMitBuchungsJahr = 0
        Me.inpPasswort.oldWert = Nothing
        Me.inpPasswort.Size = New System.Drawing.Size(60, 20)
        Me.inpPasswort.TabIndex = 100004
        Me.inpPasswort.UseSystemPasswordChar = True
        Me.inpPasswort.Visible = False
        Me.inpPasswort.WertVorStellen = False
        '
        'cmdRepairDb
        '
        Me.cmdRepairDb.Location = New System.Drawing.Point(14, 11)
        Me.cmdRepairDb.Name = "cmdRepairDb"
        Me.cmdRepairDb.Size = New System.Drawing.Size(258, 36)
        Me.cmdRepairDb.TabIndex = 100008
        Me.cmdRepairDb.Text = "       Ihre Datenbank muss repariert werden:                Hier klicken"
        Me.cmdRepairDb.UseVisualStyleBackColor = True
        '
        'frmWechsel
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = False
        Me.CancelButton = Me.cmdAbbrechen
        Me.ClientSize = New System.Drawing.Size(281, 88)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdRepairDb)
        Me.Controls.Add(Me.lblPassw)
        Me.Controls.Add(Me.cmdAbbrechen)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.lblNeueEinstellung)
        Me.Controls.Add(Me.inpNeueEinstellung)
        Me.Controls.Add(Me.lblEinstellung)
        Me.Controls.Add(Me.lblBisherigeEinstellung)
        Me.Controls.Add(Me.inpPasswort)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmWechsel"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "frmWechsel"
        Me.Controls.SetChildIndex(Me.inpPasswort, 0)
        Me.Controls.SetChildIndex(Me.lblBisherigeEinstellung, 0)
        Me.Controls.SetChildIndex(Me.lblEinstellung, 0)
        Me.Controls.SetChildIndex(Me.inpNeueEinstellung, 0)
        Me.Controls.SetChildIndex(Me.lblNeueEinstellung, 0)
        Me.Controls.SetChildIndex(Me.cmdOk, 0)
        Me.Controls.SetChildIndex(Me.cmdAbbrechen, 0)
        Me.Controls.SetChildIndex(Me.lblPassw, 0)
        Me.Controls.SetChildIndex(Me.cmdRepairDb, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblBisherigeEinstellung As System.Windows.Forms.Label
    Friend WithEvents lblEinstellung As System.Windows.Forms.Label
    Friend WithEvents inpNeueEinstellung As InputFeld.InputField
    Friend WithEvents lblNeueEinstellung As System.Windows.Forms.Label
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdAbbrechen As System.Windows.Forms.Button
    Friend WithEvents lblPassw As System.Windows.Forms.Label
    Friend WithEvents inpPasswort As InputFeld.InputField
    Friend WithEvents cmdRepairDb As System.Windows.Forms.Button
End Class
