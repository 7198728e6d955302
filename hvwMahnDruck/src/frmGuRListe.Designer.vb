<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGuRListe
    Inherits quariRa.hvwStandardForm

    Private Sub InitializeComponent()
        Me.BeAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.lblStichtag = New System.Windows.Forms.Label()
        Me.inpStichtag = New InputFeld.InputField()
        Me.DruckStarten = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'BeAuswahl
        '
        Me.BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Bestandnehmer
        Me.BeAuswahl.TabellenBezeichner = "BestandnehmerDaten"
        Me.BeAuswahl.ObjBezeichner = "BnObjNr"
        Me.BeAuswahl.BeBezeichner = "BnBeNr"
        Me.BeAuswahl.BnBezeichner = "BnBnNr"
        Me.BeAuswahl.OrderParamter = "ORDER BY BnObjNr, BnBeNr, BnBnNr"
        Me.BeAuswahl.Location = New System.Drawing.Point(12, 50)
        Me.BeAuswahl.Name = "BeAuswahl"
        '
        'lblStichtag
        '
        Me.lblStichtag.Location = New System.Drawing.Point(16, 190)
        Me.lblStichtag.Name = "lblStichtag"
        Me.lblStichtag.Size = New System.Drawing.Size(120, 20)
        Me.lblStichtag.Text = "Saldo per Stichtag:"
        '
        'inpStichtag
        '
        Me.inpStichtag.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpStichtag.Location = New System.Drawing.Point(140, 187)
        Me.inpStichtag.MaxWert = 10.0R
        Me.inpStichtag.Name = "inpStichtag"
        Me.inpStichtag.Size = New System.Drawing.Size(80, 20)
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(16, 225)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(118, 39)
        Me.DruckStarten.Text = "Druck starten"
        '
        'frmGuRListe
        '
        Me.ClientSize = New System.Drawing.Size(700, 300)
        Me.Controls.Add(Me.BeAuswahl)
        Me.Controls.Add(Me.lblStichtag)
        Me.Controls.Add(Me.inpStichtag)
        Me.Controls.Add(Me.DruckStarten)
        Me.Name = "frmGuRListe"
        Me.Text = "Guthaben- u. Rückstandsliste"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BeAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents lblStichtag As Label
    Friend WithEvents inpStichtag As InputFeld.InputField
    Friend WithEvents DruckStarten As Button
End Class
