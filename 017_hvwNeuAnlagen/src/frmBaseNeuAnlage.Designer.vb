<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBaseNeuAnlage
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
        Me.grpAdrWahl = New System.Windows.Forms.GroupBox()
        Me.optVorhandenenBn = New System.Windows.Forms.RadioButton()
        Me.optNeuenBn = New System.Windows.Forms.RadioButton()
        Me.lblBnNrHeader = New System.Windows.Forms.Label()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdAbbrechen = New System.Windows.Forms.Button()
        Me.lblBeNrHeader = New System.Windows.Forms.Label()
        Me.lblObjNrHeader = New System.Windows.Forms.Label()
        Me.lblNummernHeader = New System.Windows.Forms.Label()
        Me.lblInfoText = New System.Windows.Forms.Label()
        Me.inpObjNr = New InputFeld.InputField()
        Me.inpBeNr = New InputFeld.InputField()
        Me.inpBnNr = New InputFeld.InputField()
        Me.grpAdrWahl.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpAdrWahl
        '
        Me.grpAdrWahl.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.grpAdrWahl.Controls.Add(Me.optVorhandenenBn)
        Me.grpAdrWahl.Controls.Add(Me.optNeuenBn)
        Me.grpAdrWahl.Location = New System.Drawing.Point(42, 132)
        Me.grpAdrWahl.Name = "grpAdrWahl"
        Me.grpAdrWahl.Size = New System.Drawing.Size(238, 72)
        Me.grpAdrWahl.TabIndex = 22
        Me.grpAdrWahl.TabStop = False
        Me.grpAdrWahl.Text = "Bestandnehmer soll..."
        '
        'optVorhandenenBn
        '
        Me.optVorhandenenBn.AutoSize = True
        Me.optVorhandenenBn.Checked = True
        Me.optVorhandenenBn.Location = New System.Drawing.Point(14, 42)
        Me.optVorhandenenBn.Name = "optVorhandenenBn"
        Me.optVorhandenenBn.Size = New System.Drawing.Size(151, 17)
        Me.optVorhandenenBn.TabIndex = 4
        Me.optVorhandenenBn.TabStop = True
        Me.optVorhandenenBn.Text = "...vorhandenen auswählen"
        Me.optVorhandenenBn.UseVisualStyleBackColor = True
        '
        'optNeuenBn
        '
        Me.optNeuenBn.AutoSize = True
        Me.optNeuenBn.Location = New System.Drawing.Point(14, 19)
        Me.optNeuenBn.Name = "optNeuenBn"
        Me.optNeuenBn.Size = New System.Drawing.Size(137, 17)
        Me.optNeuenBn.TabIndex = 3
        Me.optNeuenBn.TabStop = True
        Me.optNeuenBn.Text = "...neu angelegt werden."
        Me.optNeuenBn.UseVisualStyleBackColor = True
        '
        'lblBnNrHeader
        '
        Me.lblBnNrHeader.AutoSize = True
        Me.lblBnNrHeader.Location = New System.Drawing.Point(242, 78)
        Me.lblBnNrHeader.Name = "lblBnNrHeader"
        Me.lblBnNrHeader.Size = New System.Drawing.Size(31, 13)
        Me.lblBnNrHeader.TabIndex = 18
        Me.lblBnNrHeader.Text = "BnNr"
        Me.lblBnNrHeader.Visible = False
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(42, 210)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(80, 27)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'cmdAbbrechen
        '
        Me.cmdAbbrechen.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdAbbrechen.Location = New System.Drawing.Point(200, 210)
        Me.cmdAbbrechen.Name = "cmdAbbrechen"
        Me.cmdAbbrechen.Size = New System.Drawing.Size(80, 27)
        Me.cmdAbbrechen.TabIndex = 6
        Me.cmdAbbrechen.Text = "Abbrechen"
        Me.cmdAbbrechen.UseVisualStyleBackColor = True
        '
        'lblBeNrHeader
        '
        Me.lblBeNrHeader.AutoSize = True
        Me.lblBeNrHeader.Location = New System.Drawing.Point(175, 78)
        Me.lblBeNrHeader.Name = "lblBeNrHeader"
        Me.lblBeNrHeader.Size = New System.Drawing.Size(31, 13)
        Me.lblBeNrHeader.TabIndex = 14
        Me.lblBeNrHeader.Text = "BeNr"
        '
        'lblObjNrHeader
        '
        Me.lblObjNrHeader.AutoSize = True
        Me.lblObjNrHeader.Location = New System.Drawing.Point(113, 78)
        Me.lblObjNrHeader.Name = "lblObjNrHeader"
        Me.lblObjNrHeader.Size = New System.Drawing.Size(34, 13)
        Me.lblObjNrHeader.TabIndex = 13
        Me.lblObjNrHeader.Text = "ObjNr"
        '
        'lblNummernHeader
        '
        Me.lblNummernHeader.AutoSize = True
        Me.lblNummernHeader.Location = New System.Drawing.Point(37, 97)
        Me.lblNummernHeader.Name = "lblNummernHeader"
        Me.lblNummernHeader.Size = New System.Drawing.Size(78, 13)
        Me.lblNummernHeader.TabIndex = 12
        Me.lblNummernHeader.Text = "Neue Nummer:"
        '
        'lblInfoText
        '
        Me.lblInfoText.Location = New System.Drawing.Point(39, 9)
        Me.lblInfoText.Name = "lblInfoText"
        Me.lblInfoText.Size = New System.Drawing.Size(241, 57)
        Me.lblInfoText.TabIndex = 11
        Me.lblInfoText.Text = "Um eine Bestandseinheit zu eröffnen," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " geben Sie" &
    " bitte eine gültige Objekt-" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "und Bestandseinheitsnummer ein:"
        Me.lblInfoText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'inpObjNr
        '
        Me.inpObjNr.AnzDezimalzahlen = 0
        Me.inpObjNr.BearbNummer = 0
        Me.inpObjNr.Fehlermeldungen = False
        Me.inpObjNr.FeldType = CType(0, InputFeld.InputField.EFeldType)
        Me.inpObjNr.KeinMinus = True
        Me.inpObjNr.KeinTausendPkt = True
        Me.inpObjNr.Location = New System.Drawing.Point(116, 94)
        Me.inpObjNr.MaxWert = 5R
        Me.inpObjNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjNr.Name = "inpObjNr"
        Me.inpObjNr.NullerDatumMitBuchungsJahr = 0
        Me.inpObjNr.oldWert = Nothing
        Me.inpObjNr.Size = New System.Drawing.Size(51, 20)
        Me.inpObjNr.TabIndex = 0
        Me.inpObjNr.WertVorStellen = False
        '
        'inpBeNr
        '
        Me.inpBeNr.AnzDezimalzahlen = 0
        Me.inpBeNr.BearbNummer = 0
        Me.inpBeNr.Fehlermeldungen = False
        Me.inpBeNr.FeldType = CType(0, InputFeld.InputField.EFeldType)
        Me.inpBeNr.KeinMinus = True
        Me.inpBeNr.KeinTausendPkt = True
        Me.inpBeNr.Location = New System.Drawing.Point(178, 94)
        Me.inpBeNr.MaxWert = 4R
        Me.inpBeNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeNr.Name = "inpBeNr"
        Me.inpBeNr.NullerDatumMitBuchungsJahr = 0
        Me.inpBeNr.oldWert = Nothing
        Me.inpBeNr.Size = New System.Drawing.Size(53, 20)
        Me.inpBeNr.TabIndex = 1
        Me.inpBeNr.WertVorStellen = False
        '
        'inpBnNr
        '
        Me.inpBnNr.AnzDezimalzahlen = 0
        Me.inpBnNr.BearbNummer = 0
        Me.inpBnNr.Fehlermeldungen = False
        Me.inpBnNr.FeldType = CType(0, InputFeld.InputField.EFeldType)
        Me.inpBnNr.KeinMinus = True
        Me.inpBnNr.KeinTausendPkt = True
        Me.inpBnNr.Location = New System.Drawing.Point(245, 94)
        Me.inpBnNr.MaxWert = 2R
        Me.inpBnNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBnNr.Name = "inpBnNr"
        Me.inpBnNr.NullerDatumMitBuchungsJahr = 0
        Me.inpBnNr.oldWert = Nothing
        Me.inpBnNr.Size = New System.Drawing.Size(35, 20)
        Me.inpBnNr.TabIndex = 2
        Me.inpBnNr.WertVorStellen = False
        '
        'frmBaseNeuAnlage
        '
        Me.AcceptButton = Me.cmdOK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdAbbrechen
        Me.ClientSize = New System.Drawing.Size(332, 290)
        Me.ControlBox = False
        Me.Controls.Add(Me.inpBnNr)
        Me.Controls.Add(Me.inpBeNr)
        Me.Controls.Add(Me.inpObjNr)
        Me.Controls.Add(Me.grpAdrWahl)
        Me.Controls.Add(Me.lblBnNrHeader)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdAbbrechen)
        Me.Controls.Add(Me.lblBeNrHeader)
        Me.Controls.Add(Me.lblObjNrHeader)
        Me.Controls.Add(Me.lblNummernHeader)
        Me.Controls.Add(Me.lblInfoText)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.KeyPreview = True
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmBaseNeuAnlage"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Neuanlage"
        Me.grpAdrWahl.ResumeLayout(False)
        Me.grpAdrWahl.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpAdrWahl As GroupBox
    Friend WithEvents optVorhandenenBn As RadioButton
    Friend WithEvents optNeuenBn As RadioButton
    Friend WithEvents lblBnNrHeader As Label
    Friend WithEvents cmdOK As Button
    Friend WithEvents cmdAbbrechen As Button
    Friend WithEvents lblBeNrHeader As Label
    Friend WithEvents lblObjNrHeader As Label
    Friend WithEvents lblNummernHeader As Label
    Friend WithEvents lblInfoText As Label
    Friend WithEvents inpObjNr As InputFeld.InputField
    Friend WithEvents inpBeNr As InputFeld.InputField
    Friend WithEvents inpBnNr As InputFeld.InputField
End Class
