<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSlStamm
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
        Me.cmbSchlAnzDezimalen = New System.Windows.Forms.ComboBox()
        Me.inpSchlLangBezeich = New InputFeld.InputField()
        Me.inpSchlKurzBezeich = New InputFeld.InputField()
        Me.lblBezLang = New System.Windows.Forms.Label()
        Me.lblBezKurz = New System.Windows.Forms.Label()
        Me.lblSchlAnzDezimalen = New System.Windows.Forms.Label()
        Me.lblHinweis = New System.Windows.Forms.Label()
        Me.lblSchlNr = New System.Windows.Forms.Label()
        Me.SelSlNr = New ComboBoxInputFeld.ComboBoxSelect()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'cmbSchlAnzDezimalen
        '
        Me.cmbSchlAnzDezimalen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSchlAnzDezimalen.FormattingEnabled = True
        Me.cmbSchlAnzDezimalen.Location = New System.Drawing.Point(221, 141)
        Me.cmbSchlAnzDezimalen.Name = "cmbSchlAnzDezimalen"
        Me.cmbSchlAnzDezimalen.Size = New System.Drawing.Size(70, 21)
        Me.cmbSchlAnzDezimalen.TabIndex = 217
        '
        'inpSchlLangBezeich
        '
        Me.inpSchlLangBezeich.AnzDezimalzahlen = 0
        Me.inpSchlLangBezeich.BearbNummer = 0
        Me.inpSchlLangBezeich.Fehlermeldungen = False
        Me.inpSchlLangBezeich.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpSchlLangBezeich.KeinMinus = False
        Me.inpSchlLangBezeich.KeinTausendPkt = False
        Me.inpSchlLangBezeich.Location = New System.Drawing.Point(221, 78)
        Me.inpSchlLangBezeich.MaxWert = New Decimal(New Integer() {16, 0, 0, 0})
        Me.inpSchlLangBezeich.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSchlLangBezeich.Name = "inpSchlLangBezeich"
        Me.inpSchlLangBezeich.oldWert = Nothing
        Me.inpSchlLangBezeich.Size = New System.Drawing.Size(201, 20)
        Me.inpSchlLangBezeich.TabIndex = 218
        Me.inpSchlLangBezeich.WertVorStellen = False
        '
        'inpSchlKurzBezeich
        '
        Me.inpSchlKurzBezeich.AnzDezimalzahlen = 0
        Me.inpSchlKurzBezeich.BearbNummer = 0
        Me.inpSchlKurzBezeich.Fehlermeldungen = False
        Me.inpSchlKurzBezeich.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpSchlKurzBezeich.KeinMinus = False
        Me.inpSchlKurzBezeich.KeinTausendPkt = False
        Me.inpSchlKurzBezeich.Location = New System.Drawing.Point(221, 108)
        Me.inpSchlKurzBezeich.MaxWert = New Decimal(New Integer() {6, 0, 0, 0})
        Me.inpSchlKurzBezeich.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSchlKurzBezeich.Name = "inpSchlKurzBezeich"
        Me.inpSchlKurzBezeich.oldWert = Nothing
        Me.inpSchlKurzBezeich.Size = New System.Drawing.Size(118, 20)
        Me.inpSchlKurzBezeich.TabIndex = 219
        Me.inpSchlKurzBezeich.WertVorStellen = False
        '
        'lblBezLang
        '
        Me.lblBezLang.AutoSize = True
        Me.lblBezLang.Location = New System.Drawing.Point(13, 81)
        Me.lblBezLang.Name = "lblBezLang"
        Me.lblBezLang.Size = New System.Drawing.Size(193, 13)
        Me.lblBezLang.TabIndex = 220
        Me.lblBezLang.Text = "Schlüssel-Bezeichnung lang (14-stellig):"
        '
        'lblBezKurz
        '
        Me.lblBezKurz.AutoSize = True
        Me.lblBezKurz.Location = New System.Drawing.Point(19, 111)
        Me.lblBezKurz.Name = "lblBezKurz"
        Me.lblBezKurz.Size = New System.Drawing.Size(187, 13)
        Me.lblBezKurz.TabIndex = 221
        Me.lblBezKurz.Text = "Schlüssel-Bezeichnung kurz (6-stellig):"
        '
        'lblSchlAnzDezimalen
        '
        Me.lblSchlAnzDezimalen.AutoSize = True
        Me.lblSchlAnzDezimalen.Location = New System.Drawing.Point(94, 144)
        Me.lblSchlAnzDezimalen.Name = "lblSchlAnzDezimalen"
        Me.lblSchlAnzDezimalen.Size = New System.Drawing.Size(112, 13)
        Me.lblSchlAnzDezimalen.TabIndex = 222
        Me.lblSchlAnzDezimalen.Text = "Anzahl Dezimalstellen:"
        '
        'lblHinweis
        '
        Me.lblHinweis.ForeColor = System.Drawing.Color.MediumBlue
        Me.lblHinweis.Location = New System.Drawing.Point(110, 39)
        Me.lblHinweis.Name = "lblHinweis"
        Me.lblHinweis.Size = New System.Drawing.Size(418, 27)
        Me.lblHinweis.TabIndex = 226
        Me.lblHinweis.Text = "Dies ist NICHT DER SCHLÜSSEL sondern nur eine Zuordnungsnummer für unterschiedlic" & _
    "he Schlüsselbezeichnungen"
        '
        'lblSchlNr
        '
        Me.lblSchlNr.AutoSize = True
        Me.lblSchlNr.Location = New System.Drawing.Point(13, 15)
        Me.lblSchlNr.Name = "lblSchlNr"
        Me.lblSchlNr.Size = New System.Drawing.Size(135, 13)
        Me.lblSchlNr.TabIndex = 227
        Me.lblSchlNr.Text = "Schlüsselbezeichnungs-Nr:"
        '
        'SelSlNr
        '
        Me.SelSlNr.FormattingEnabled = True
        Me.SelSlNr.Location = New System.Drawing.Point(16, 36)
        Me.SelSlNr.Name = "SelSlNr"
        Me.SelSlNr.Size = New System.Drawing.Size(77, 21)
        Me.SelSlNr.TabIndex = 229
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lblSchlNr)
        Me.Panel2.Controls.Add(Me.SelSlNr)
        Me.Panel2.Controls.Add(Me.cmbSchlAnzDezimalen)
        Me.Panel2.Controls.Add(Me.inpSchlLangBezeich)
        Me.Panel2.Controls.Add(Me.lblHinweis)
        Me.Panel2.Controls.Add(Me.inpSchlKurzBezeich)
        Me.Panel2.Controls.Add(Me.lblBezLang)
        Me.Panel2.Controls.Add(Me.lblBezKurz)
        Me.Panel2.Controls.Add(Me.lblSchlAnzDezimalen)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 57)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(613, 201)
        Me.Panel2.TabIndex = 230
        '
        'frmSlStamm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(613, 258)
        Me.Controls.Add(Me.Panel2)
        Me.Name = "frmSlStamm"
        Me.Text = "frmSlStamm"
        Me.Controls.SetChildIndex(Me.Panel2, 0)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmbSchlAnzDezimalen As System.Windows.Forms.ComboBox
    Friend WithEvents inpSchlLangBezeich As InputFeld.InputField
    Friend WithEvents inpSchlKurzBezeich As InputFeld.InputField
    Friend WithEvents lblBezLang As System.Windows.Forms.Label
    Friend WithEvents lblBezKurz As System.Windows.Forms.Label
    Friend WithEvents lblSchlAnzDezimalen As System.Windows.Forms.Label
    Friend WithEvents lblHinweis As System.Windows.Forms.Label
    Friend WithEvents lblSchlNr As System.Windows.Forms.Label
    Friend WithEvents SelSlNr As ComboBoxInputFeld.ComboBoxSelect
    Friend WithEvents Panel2 As System.Windows.Forms.Panel

End Class
