<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHeAbrBuchen
    Inherits quariRa.hvwStandardForm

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.AbrAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.inpBuchJahr = New InputFeld.InputField()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.inpBuchDatum = New InputFeld.InputField()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'AbrAuswahl
        '
        Me.AbrAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Abrechnung
        Me.AbrAuswahl.BeBezeichner = "AbrHeBeNr"
        Me.AbrAuswahl.HesAlsBe = True
        Me.AbrAuswahl.Location = New System.Drawing.Point(12, 27)
        Me.AbrAuswahl.Name = "AbrAuswahl"
        Me.AbrAuswahl.ObjBezeichner = "AbrObjNr"
        Me.AbrAuswahl.TabellenBezeichner = "AbrErgebnisse"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 163)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Buchungsjahr:"
        '
        'inpBuchJahr
        '
        Me.inpBuchJahr.AnzDezimalzahlen = 0
        Me.inpBuchJahr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBuchJahr.KeinMinus = True
        Me.inpBuchJahr.KeinTausendPkt = True
        Me.inpBuchJahr.Location = New System.Drawing.Point(110, 160)
        Me.inpBuchJahr.MaxWert = 4.0R
        Me.inpBuchJahr.Name = "inpBuchJahr"
        Me.inpBuchJahr.Size = New System.Drawing.Size(60, 20)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 189)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Buchungsdatum:"
        '
        'inpBuchDatum
        '
        Me.inpBuchDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpBuchDatum.Location = New System.Drawing.Point(110, 186)
        Me.inpBuchDatum.MaxWert = 10.0R
        Me.inpBuchDatum.Name = "inpBuchDatum"
        Me.inpBuchDatum.Size = New System.Drawing.Size(90, 20)
        '
        'lblProgress
        '
        Me.lblProgress.Location = New System.Drawing.Point(12, 218)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(400, 13)
        '
        'cmdStart
        '
        Me.cmdStart.Location = New System.Drawing.Point(12, 240)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(140, 28)
        Me.cmdStart.Text = "Ergebnisse buchen"
        '
        'frmHeAbrBuchen
        '
        Me.ClientSize = New System.Drawing.Size(740, 290)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.AbrAuswahl, Me.Label1, Me.inpBuchJahr, Me.Label2, Me.inpBuchDatum, Me.lblProgress, Me.cmdStart})
        Me.Name = "frmHeAbrBuchen"
        Me.Text = "He-Ergebnisse buchen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents AbrAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents Label1 As Label
    Friend WithEvents inpBuchJahr As InputFeld.InputField
    Friend WithEvents Label2 As Label
    Friend WithEvents inpBuchDatum As InputFeld.InputField
    Friend WithEvents lblProgress As Label
    Friend WithEvents cmdStart As Button
End Class
