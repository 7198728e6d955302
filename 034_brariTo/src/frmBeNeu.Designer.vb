<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBeNeu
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
        Me.lblInfoText = New System.Windows.Forms.Label()
        Me.inpObjNr = New InputFeld.InputField()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.inpBeNr = New InputFeld.InputField()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmdAbbrechen = New System.Windows.Forms.Button()
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.grpAdrWahl = New System.Windows.Forms.GroupBox()
        Me.optVorhandenenBn = New System.Windows.Forms.RadioButton()
        Me.optNeuenBn = New System.Windows.Forms.RadioButton()
        Me.lblBnNrHeader = New System.Windows.Forms.Label()
        Me.inpBnNr = New InputFeld.InputField()
        Me.grpAdrWahl.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblInfoText
        '
        Me.lblInfoText.Location = New System.Drawing.Point(12, 9)
        Me.lblInfoText.Name = "lblInfoText"
        Me.lblInfoText.Size = New System.Drawing.Size(241, 39)
        Me.lblInfoText.TabIndex = 0
        Me.lblInfoText.Text = "Um eine Bestandseinheit zu eröffnen," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " geben Sie bitte eine " &
    "gültige Objekt-" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "und Bestandseinheitsnummer ein:"
        Me.lblInfoText.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'inpObjNr
        '
        Me.inpObjNr.AnzDezimalzahlen = 0
        Me.inpObjNr.BearbNummer = 0
        Me.inpObjNr.Fehlermeldungen = False
        Me.inpObjNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjNr.KeinMinus = True
        Me.inpObjNr.KeinTausendPkt = True
        Me.inpObjNr.Location = New System.Drawing.Point(89, 76)
        Me.inpObjNr.MaxWert = 5.0R
        Me.inpObjNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjNr.Name = "inpObjNr"
        Me.inpObjNr.oldWert = Nothing
        Me.inpObjNr.Size = New System.Drawing.Size(56, 20)
        Me.inpObjNr.TabIndex = 1
        Me.inpObjNr.WertVorStellen = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 79)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(73, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Neue Obj/Be:"
        '
        'inpBeNr
        '
        Me.inpBeNr.AnzDezimalzahlen = 0
        Me.inpBeNr.BearbNummer = 0
        Me.inpBeNr.Fehlermeldungen = False
        Me.inpBeNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBeNr.KeinMinus = True
        Me.inpBeNr.KeinTausendPkt = True
        Me.inpBeNr.Location = New System.Drawing.Point(151, 76)
        Me.inpBeNr.MaxWert = 4.0R
        Me.inpBeNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeNr.Name = "inpBeNr"
        Me.inpBeNr.oldWert = Nothing
        Me.inpBeNr.Size = New System.Drawing.Size(48, 20)
        Me.inpBeNr.TabIndex = 3
        Me.inpBeNr.WertVorStellen = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(86, 60)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(34, 13)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "ObjNr"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(148, 60)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(31, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "BeNr"
        '
        'cmdAbbrechen
        '
        Me.cmdAbbrechen.Location = New System.Drawing.Point(173, 192)
        Me.cmdAbbrechen.Name = "cmdAbbrechen"
        Me.cmdAbbrechen.Size = New System.Drawing.Size(80, 27)
        Me.cmdAbbrechen.TabIndex = 6
        Me.cmdAbbrechen.Text = "Abbrechen"
        Me.cmdAbbrechen.UseVisualStyleBackColor = True
        '
        'cmdOK
        '
        Me.cmdOK.Location = New System.Drawing.Point(15, 192)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.Size = New System.Drawing.Size(80, 27)
        Me.cmdOK.TabIndex = 7
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = True
        '
        'grpAdrWahl
        '
        Me.grpAdrWahl.Controls.Add(Me.optVorhandenenBn)
        Me.grpAdrWahl.Controls.Add(Me.optNeuenBn)
        Me.grpAdrWahl.Location = New System.Drawing.Point(15, 114)
        Me.grpAdrWahl.Name = "grpAdrWahl"
        Me.grpAdrWahl.Size = New System.Drawing.Size(238, 72)
        Me.grpAdrWahl.TabIndex = 8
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
        Me.optVorhandenenBn.TabIndex = 1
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
        Me.optNeuenBn.TabIndex = 0
        Me.optNeuenBn.Text = "...neu angelegt werden."
        Me.optNeuenBn.UseVisualStyleBackColor = True
        '
        'lblBnNrHeader
        '
        Me.lblBnNrHeader.AutoSize = True
        Me.lblBnNrHeader.Location = New System.Drawing.Point(202, 60)
        Me.lblBnNrHeader.Name = "lblBnNrHeader"
        Me.lblBnNrHeader.Size = New System.Drawing.Size(31, 13)
        Me.lblBnNrHeader.TabIndex = 10
        Me.lblBnNrHeader.Text = "BnNr"
        Me.lblBnNrHeader.Visible = False
        '
        'inpBnNr
        '
        Me.inpBnNr.AnzDezimalzahlen = 0
        Me.inpBnNr.BearbNummer = 0
        Me.inpBnNr.Enabled = False
        Me.inpBnNr.Fehlermeldungen = False
        Me.inpBnNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBnNr.KeinMinus = True
        Me.inpBnNr.KeinTausendPkt = True
        Me.inpBnNr.Location = New System.Drawing.Point(205, 76)
        Me.inpBnNr.MaxWert = 2.0R
        Me.inpBnNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBnNr.Name = "inpBnNr"
        Me.inpBnNr.oldWert = Nothing
        Me.inpBnNr.Size = New System.Drawing.Size(48, 20)
        Me.inpBnNr.TabIndex = 9
        Me.inpBnNr.Visible = False
        Me.inpBnNr.WertVorStellen = False
        '
        'frmBeNeu
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = True
        Me.ClientSize = New System.Drawing.Size(276, 232)
        Me.ControlBox = False
        Me.Controls.Add(Me.lblBnNrHeader)
        Me.Controls.Add(Me.inpBnNr)
        Me.Controls.Add(Me.grpAdrWahl)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdAbbrechen)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.inpBeNr)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.inpObjNr)
        Me.Controls.Add(Me.lblInfoText)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "frmBeNeu"
        Me.Text = "Neue Bestandseinheit anlegen"
        Me.grpAdrWahl.ResumeLayout(False)
        Me.grpAdrWahl.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblInfoText As System.Windows.Forms.Label
    Friend WithEvents inpObjNr As InputFeld.InputField
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents inpBeNr As InputFeld.InputField
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cmdAbbrechen As System.Windows.Forms.Button
    Friend WithEvents cmdOK As System.Windows.Forms.Button
    Friend WithEvents grpAdrWahl As System.Windows.Forms.GroupBox
    Friend WithEvents optVorhandenenBn As System.Windows.Forms.RadioButton
    Friend WithEvents optNeuenBn As System.Windows.Forms.RadioButton
    Friend WithEvents lblBnNrHeader As Label
    Friend WithEvents inpBnNr As InputFeld.InputField
End Class
