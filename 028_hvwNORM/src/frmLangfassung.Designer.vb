<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmLangfassung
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
        Me.Label2 = New System.Windows.Forms.Label()
        Me.inpBkAbrJahr = New InputFeld.InputField()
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
        Me.ObjAuswahl.Location = New System.Drawing.Point(12, 12)
        Me.ObjAuswahl.Name = "ObjAuswahl"
        Me.ObjAuswahl.ObjBezeichner = "ObjNummer"
        Me.ObjAuswahl.OrderParamter = "ORDER BY ObjNummer"
        Me.ObjAuswahl.TabellenBezeichner = "ObjDaten"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 150)
        Me.Label2.Name = "Label2"
        Me.Label2.Text = "Abrechnungsjahr:"
        '
        'inpBkAbrJahr
        '
        Me.inpBkAbrJahr.AnzDezimalzahlen = 0
        Me.inpBkAbrJahr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBkAbrJahr.KeinMinus = True
        Me.inpBkAbrJahr.KeinTausendPkt = True
        Me.inpBkAbrJahr.Location = New System.Drawing.Point(130, 147)
        Me.inpBkAbrJahr.MaxWert = 4.0R
        Me.inpBkAbrJahr.Name = "inpBkAbrJahr"
        Me.inpBkAbrJahr.Size = New System.Drawing.Size(90, 20)
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(12, 176)
        Me.Label3.Name = "Label3"
        Me.Label3.Text = "Datum in Abrechnung:"
        '
        'inpDurchfDatum
        '
        Me.inpDurchfDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpDurchfDatum.Location = New System.Drawing.Point(130, 173)
        Me.inpDurchfDatum.MaxWert = 10.0R
        Me.inpDurchfDatum.Name = "inpDurchfDatum"
        Me.inpDurchfDatum.Size = New System.Drawing.Size(90, 20)
        '
        'lblProgress
        '
        Me.lblProgress.Location = New System.Drawing.Point(12, 205)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(400, 13)
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(12, 222)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(400, 15)
        Me.progBar.Step = 1
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(12, 248)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(120, 25)
        Me.DruckStarten.Text = "Druck starten"
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(140, 248)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(120, 25)
        Me.Designer.Text = "Designer"
        Me.Designer.Visible = False
        '
        'frmLangfassung
        '
        Me.ClientSize = New System.Drawing.Size(620, 290)
        Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.ObjAuswahl, Me.Label2, Me.inpBkAbrJahr, Me.Label3, Me.inpDurchfDatum, Me.lblProgress, Me.progBar, Me.DruckStarten, Me.Designer})
        Me.Name = "frmLangfassung"
        Me.Text = "ÖNORM-Langfassung (Objektabrechnung)"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ObjAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents Label2 As Label
    Friend WithEvents inpBkAbrJahr As InputFeld.InputField
    Friend WithEvents Label3 As Label
    Friend WithEvents inpDurchfDatum As InputFeld.InputField
    Friend WithEvents lblProgress As Label
    Friend WithEvents progBar As ProgressBar
    Friend WithEvents DruckStarten As Button
    Friend WithEvents Designer As Button
End Class
