<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmMahnDruck
    Inherits quariRa.hvwStandardForm

    Private Sub InitializeComponent()
        Me.BeAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.lblMahndatum = New System.Windows.Forms.Label()
        Me.inpMahndatum = New InputFeld.InputField()
        Me.lblMindestbetrag = New System.Windows.Forms.Label()
        Me.inpMindestbetrag = New InputFeld.InputField()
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
        Me.BeAuswahl.ZusatzParameter = "BnMahnKz = 1"
        Me.BeAuswahl.OrderParamter = "ORDER BY BnObjNr, BnBeNr, BnBnNr"
        Me.BeAuswahl.Location = New System.Drawing.Point(12, 50)
        Me.BeAuswahl.Name = "BeAuswahl"
        '
        'lblMahndatum
        '
        Me.lblMahndatum.Location = New System.Drawing.Point(16, 190)
        Me.lblMahndatum.Name = "lblMahndatum"
        Me.lblMahndatum.Size = New System.Drawing.Size(120, 20)
        Me.lblMahndatum.Text = "Mahndatum:"
        '
        'inpMahndatum
        '
        Me.inpMahndatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpMahndatum.Location = New System.Drawing.Point(140, 187)
        Me.inpMahndatum.MaxWert = 10.0R
        Me.inpMahndatum.Name = "inpMahndatum"
        Me.inpMahndatum.Size = New System.Drawing.Size(80, 20)
        '
        'lblMindestbetrag
        '
        Me.lblMindestbetrag.Location = New System.Drawing.Point(16, 215)
        Me.lblMindestbetrag.Name = "lblMindestbetrag"
        Me.lblMindestbetrag.Size = New System.Drawing.Size(120, 20)
        Me.lblMindestbetrag.Text = "Mahnen ab Rückstand:"
        '
        'inpMindestbetrag
        '
        Me.inpMindestbetrag.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpMindestbetrag.AnzDezimalzahlen = 2
        Me.inpMindestbetrag.KeinMinus = True
        Me.inpMindestbetrag.Location = New System.Drawing.Point(140, 212)
        Me.inpMindestbetrag.MaxWert = 10.0R
        Me.inpMindestbetrag.Name = "inpMindestbetrag"
        Me.inpMindestbetrag.Size = New System.Drawing.Size(80, 20)
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(16, 250)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(118, 39)
        Me.DruckStarten.Text = "Druck starten"
        '
        'frmMahnDruck
        '
        Me.ClientSize = New System.Drawing.Size(700, 320)
        Me.Controls.Add(Me.BeAuswahl)
        Me.Controls.Add(Me.lblMahndatum)
        Me.Controls.Add(Me.inpMahndatum)
        Me.Controls.Add(Me.lblMindestbetrag)
        Me.Controls.Add(Me.inpMindestbetrag)
        Me.Controls.Add(Me.DruckStarten)
        Me.Name = "frmMahnDruck"
        Me.Text = "Mahnungen"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents BeAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents lblMahndatum As Label
    Friend WithEvents inpMahndatum As InputFeld.InputField
    Friend WithEvents lblMindestbetrag As Label
    Friend WithEvents inpMindestbetrag As InputFeld.InputField
    Friend WithEvents DruckStarten As Button
End Class
