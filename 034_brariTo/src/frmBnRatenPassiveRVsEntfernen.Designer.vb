<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBnRatenPassiveRVsEntfernen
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
        Me.RvAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.cmdSuchen = New System.Windows.Forms.Button()
        Me.cmdLöschen = New System.Windows.Forms.Button()
        Me.grdPassiveRVs = New System.Windows.Forms.DataGridView()
        Me.SuspendLayout()
        '
        'RvAuswahl
        '
        Me.RvAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Bestandnehmer
        Me.RvAuswahl.Location = New System.Drawing.Point(12, 12)
        Me.RvAuswahl.Name = "RvAuswahl"
        Me.RvAuswahl.ObjBezeichner = "RzdObjNr"
        Me.RvAuswahl.BeBezeichner = "RzdBeNr"
        Me.RvAuswahl.BnBezeichner = "RzdBnNr"
        Me.RvAuswahl.TabellenBezeichner = "RatenzahlungsDaten"
        Me.RvAuswahl.OrderParamter = "ORDER BY RzdObjNr, RzdBeNr, RzdBnNr, RzdAbDatum"
        '
        'cmdSuchen
        '
        Me.cmdSuchen.Location = New System.Drawing.Point(12, 105)
        Me.cmdSuchen.Name = "cmdSuchen"
        Me.cmdSuchen.Size = New System.Drawing.Size(120, 25)
        Me.cmdSuchen.Text = "Suchen"
        '
        'cmdLöschen
        '
        Me.cmdLöschen.Location = New System.Drawing.Point(140, 105)
        Me.cmdLöschen.Name = "cmdLöschen"
        Me.cmdLöschen.Size = New System.Drawing.Size(120, 25)
        Me.cmdLöschen.Text = "Löschen"
        '
        'grdPassiveRVs
        '
        Me.grdPassiveRVs.AllowUserToAddRows = False
        Me.grdPassiveRVs.Location = New System.Drawing.Point(12, 140)
        Me.grdPassiveRVs.Name = "grdPassiveRVs"
        Me.grdPassiveRVs.ReadOnly = True
        Me.grdPassiveRVs.Size = New System.Drawing.Size(716, 250)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.RvAuswahl, Me.cmdSuchen, Me.cmdLöschen, Me.grdPassiveRVs})
        '
        'frmBnRatenPassiveRVsEntfernen
        '
        Me.ClientSize = New System.Drawing.Size(740, 400)
        Me.Name = "frmBnRatenPassiveRVsEntfernen"
        Me.Text = "Passive Ratenvereinbarungen löschen"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents RvAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents cmdSuchen As Button
    Friend WithEvents cmdLöschen As Button
    Friend WithEvents grdPassiveRVs As DataGridView
End Class
