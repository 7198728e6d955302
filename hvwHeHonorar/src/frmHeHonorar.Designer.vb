<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHeHonorar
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
        Me.ObjAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.inpMonat = New InputFeld.InputField()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.inpRechDatum = New InputFeld.InputField()
        Me.DruckStarten = New System.Windows.Forms.Button()
        Me.Designer = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ObjAuswahl
        '
        Me.ObjAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Objekt
        Me.ObjAuswahl.Location = New System.Drawing.Point(12, 12)
        Me.ObjAuswahl.Name = "ObjAuswahl"
        Me.ObjAuswahl.ObjBezeichner = "ObjNummer"
        Me.ObjAuswahl.OrderParamter = "ORDER BY ObjNummer"
        Me.ObjAuswahl.TabellenBezeichner = "ObjDaten"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 150)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Honorarmonat:"
        '
        'inpMonat
        '
        Me.inpMonat.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpMonat.Location = New System.Drawing.Point(130, 147)
        Me.inpMonat.MaxWert = 7.0R
        Me.inpMonat.Name = "inpMonat"
        Me.inpMonat.Size = New System.Drawing.Size(90, 20)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 176)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Rechnungsdatum:"
        '
        'inpRechDatum
        '
        Me.inpRechDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpRechDatum.Location = New System.Drawing.Point(130, 173)
        Me.inpRechDatum.MaxWert = 10.0R
        Me.inpRechDatum.Name = "inpRechDatum"
        Me.inpRechDatum.Size = New System.Drawing.Size(90, 20)
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(12, 210)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(120, 25)
        Me.DruckStarten.Text = "Druck starten"
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(140, 210)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(120, 25)
        Me.Designer.Text = "Designer"
        Me.Designer.Visible = False
        '
        'frmHeHonorar
        '
        Me.ClientSize = New System.Drawing.Size(740, 250)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.ObjAuswahl, Me.Label1, Me.inpMonat, Me.Label2, Me.inpRechDatum, Me.DruckStarten, Me.Designer})
        Me.Name = "frmHeHonorar"
        Me.Text = "Honorarrechnung drucken"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ObjAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents Label1 As Label
    Friend WithEvents inpMonat As InputFeld.InputField
    Friend WithEvents Label2 As Label
    Friend WithEvents inpRechDatum As InputFeld.InputField
    Friend WithEvents DruckStarten As Button
    Friend WithEvents Designer As Button
End Class
