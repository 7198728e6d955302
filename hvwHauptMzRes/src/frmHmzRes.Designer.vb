<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHmzRes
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
        Me.inpJahr = New InputFeld.InputField()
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
        Me.Label1.Text = "Abrechnungsjahr:"
        '
        'inpJahr
        '
        Me.inpJahr.AnzDezimalzahlen = 0
        Me.inpJahr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpJahr.KeinMinus = True
        Me.inpJahr.KeinTausendPkt = True
        Me.inpJahr.Location = New System.Drawing.Point(130, 147)
        Me.inpJahr.MaxWert = 4.0R
        Me.inpJahr.Name = "inpJahr"
        Me.inpJahr.Size = New System.Drawing.Size(60, 20)
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(12, 185)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(120, 25)
        Me.DruckStarten.Text = "Druck starten"
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(140, 185)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(120, 25)
        Me.Designer.Text = "Designer"
        Me.Designer.Visible = False
        '
        'frmHmzRes
        '
        Me.ClientSize = New System.Drawing.Size(740, 225)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.ObjAuswahl, Me.Label1, Me.inpJahr, Me.DruckStarten, Me.Designer})
        Me.Name = "frmHmzRes"
        Me.Text = "Hauptmietzinsreserve-Abrechnung"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ObjAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents Label1 As Label
    Friend WithEvents inpJahr As InputFeld.InputField
    Friend WithEvents DruckStarten As Button
    Friend WithEvents Designer As Button
End Class
