<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHeAbr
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
        Me.inpVonDatum = New InputFeld.InputField()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.inpBisDatum = New InputFeld.InputField()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.inpDurchfDatum = New InputFeld.InputField()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.DruckStarten = New System.Windows.Forms.Button()
        Me.Designer = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ObjAuswahl
        '
        Me.ObjAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Objekt
        Me.ObjAuswahl.Location = New System.Drawing.Point(12, 30)
        Me.ObjAuswahl.Name = "ObjAuswahl"
        Me.ObjAuswahl.ObjBezeichner = "ObjNummer"
        Me.ObjAuswahl.OrderParamter = "ORDER BY ObjNummer"
        Me.ObjAuswahl.TabellenBezeichner = "ObjDaten"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 170)
        Me.Label1.Name = "Label1"
        Me.Label1.Text = "Abrechnung von:"
        '
        'inpVonDatum
        '
        Me.inpVonDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpVonDatum.Location = New System.Drawing.Point(130, 167)
        Me.inpVonDatum.MaxWert = 10.0R
        Me.inpVonDatum.Name = "inpVonDatum"
        Me.inpVonDatum.Size = New System.Drawing.Size(90, 20)
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(230, 170)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "bis:"
        '
        'inpBisDatum
        '
        Me.inpBisDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpBisDatum.Location = New System.Drawing.Point(260, 167)
        Me.inpBisDatum.MaxWert = 10.0R
        Me.inpBisDatum.Name = "inpBisDatum"
        Me.inpBisDatum.Size = New System.Drawing.Size(90, 20)
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 196)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Datum in Abrechnung:"
        '
        'inpDurchfDatum
        '
        Me.inpDurchfDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpDurchfDatum.Location = New System.Drawing.Point(130, 193)
        Me.inpDurchfDatum.MaxWert = 10.0R
        Me.inpDurchfDatum.Name = "inpDurchfDatum"
        Me.inpDurchfDatum.Size = New System.Drawing.Size(90, 20)
        '
        'lblProgress
        '
        Me.lblProgress.Location = New System.Drawing.Point(12, 225)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(400, 13)
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(12, 242)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(400, 15)
        Me.progBar.Step = 1
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(12, 268)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(120, 25)
        Me.DruckStarten.Text = "Abrechnung starten"
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(140, 268)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(120, 25)
        Me.Designer.Text = "Designer"
        Me.Designer.Visible = False
        '
        'frmHeAbr
        '
        Me.ClientSize = New System.Drawing.Size(740, 310)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.ObjAuswahl, Me.Label1, Me.inpVonDatum, Me.Label2, Me.inpBisDatum, Me.Label3, Me.inpDurchfDatum, Me.lblProgress, Me.progBar, Me.DruckStarten, Me.Designer})
        Me.Name = "frmHeAbr"
        Me.Text = "Hauseigentümer-Abrechnung"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ObjAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents Label1 As Label
    Friend WithEvents inpVonDatum As InputFeld.InputField
    Friend WithEvents Label2 As Label
    Friend WithEvents inpBisDatum As InputFeld.InputField
    Friend WithEvents Label3 As Label
    Friend WithEvents inpDurchfDatum As InputFeld.InputField
    Friend WithEvents lblProgress As Label
    Friend WithEvents progBar As ProgressBar
    Friend WithEvents DruckStarten As Button
    Friend WithEvents Designer As Button
End Class
