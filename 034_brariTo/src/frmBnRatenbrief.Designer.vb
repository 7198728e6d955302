<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBnRatenbrief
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
        Me.DruckStarten = New System.Windows.Forms.Button()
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
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(12, 130)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(120, 25)
        Me.DruckStarten.Text = "Druck starten"
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.RvAuswahl, Me.DruckStarten})
        '
        'frmBnRatenbrief
        '
        Me.ClientSize = New System.Drawing.Size(740, 170)
        Me.Name = "frmBnRatenbrief"
        Me.Text = "Ratenbrief drucken"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents RvAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents DruckStarten As Button
End Class
