<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBuchungÜberleiten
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

    Private components As System.ComponentModel.IContainer

    Friend WithEvents BnAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents inpDatumAb As InputFeld.InputField
    Friend WithEvents inpDatumBis As InputFeld.InputField
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents cmdStart As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents inpDatum As InputFeld.InputField

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.inpDatumAb = New InputFeld.InputField()
        Me.inpDatumBis = New InputFeld.InputField()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.inpDatum = New InputFeld.InputField()
        Me.BnAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 151)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(86, 13)
        Me.Label1.TabIndex = 100002
        Me.Label1.Text = "Buchungen von:"
        '
        'inpDatumAb
        '
        Me.inpDatumAb.AnzDezimalzahlen = 0
        Me.inpDatumAb.BearbNummer = 0
        Me.inpDatumAb.Fehlermeldungen = False
        Me.inpDatumAb.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpDatumAb.KeinMinus = False
        Me.inpDatumAb.KeinTausendPkt = False
        Me.inpDatumAb.Location = New System.Drawing.Point(104, 148)
        Me.inpDatumAb.MaxWert = 10.0R
        Me.inpDatumAb.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpDatumAb.Name = "inpDatumAb"
        Me.inpDatumAb.NullerDatumMitBuchungsJahr = 1
        Me.inpDatumAb.oldWert = Nothing
        Me.inpDatumAb.Size = New System.Drawing.Size(68, 20)
        Me.inpDatumAb.TabIndex = 100003
        Me.inpDatumAb.WertVorStellen = False
        '
        'inpDatumBis
        '
        Me.inpDatumBis.AnzDezimalzahlen = 0
        Me.inpDatumBis.BearbNummer = 0
        Me.inpDatumBis.Fehlermeldungen = False
        Me.inpDatumBis.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpDatumBis.KeinMinus = False
        Me.inpDatumBis.KeinTausendPkt = False
        Me.inpDatumBis.Location = New System.Drawing.Point(104, 174)
        Me.inpDatumBis.MaxWert = 10.0R
        Me.inpDatumBis.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpDatumBis.Name = "inpDatumBis"
        Me.inpDatumBis.NullerDatumMitBuchungsJahr = 1
        Me.inpDatumBis.oldWert = Nothing
        Me.inpDatumBis.Size = New System.Drawing.Size(68, 20)
        Me.inpDatumBis.TabIndex = 100004
        Me.inpDatumBis.WertVorStellen = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(75, 177)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(23, 13)
        Me.Label2.TabIndex = 100005
        Me.Label2.Text = "bis:"
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(12, 216)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(151, 13)
        Me.lblProgress.TabIndex = 100008
        Me.lblProgress.Text = "Warte auf Verarbeitungsstart..."
        Me.lblProgress.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(12, 232)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(364, 19)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 100007
        '
        'cmdStart
        '
        Me.cmdStart.Location = New System.Drawing.Point(382, 216)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(103, 35)
        Me.cmdStart.TabIndex = 100006
        Me.cmdStart.Text = "Buchungen überleiten"
        Me.cmdStart.UseVisualStyleBackColor = True
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(229, 151)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(180, 13)
        Me.Label3.TabIndex = 100009
        Me.Label3.Text = "Datum in übergeleiteten Buchungen:"
        '
        'inpDatum
        '
        Me.inpDatum.AnzDezimalzahlen = 0
        Me.inpDatum.BearbNummer = 0
        Me.inpDatum.Fehlermeldungen = False
        Me.inpDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpDatum.KeinMinus = False
        Me.inpDatum.KeinTausendPkt = False
        Me.inpDatum.Location = New System.Drawing.Point(415, 148)
        Me.inpDatum.MaxWert = 10.0R
        Me.inpDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpDatum.Name = "inpDatum"
        Me.inpDatum.NullerDatumMitBuchungsJahr = 1
        Me.inpDatum.oldWert = Nothing
        Me.inpDatum.Size = New System.Drawing.Size(70, 20)
        Me.inpDatum.TabIndex = 100010
        Me.inpDatum.WertVorStellen = False
        '
        'BnAuswahl
        '
        Me.BnAuswahl.AbDatumEnabled = False
        Me.BnAuswahl.AuftragJN = False
        Me.BnAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Bestandnehmer
        Me.BnAuswahl.AuswahlNachAdrNr = False
        Me.BnAuswahl.BeBezeichner = "SubBbBeNr"
        Me.BnAuswahl.BisDatumEnabled = False
        Me.BnAuswahl.BnBezeichner = "SubBbSubBnNr"
        Me.BnAuswahl.DatumBezeichnerAb = ""
        Me.BnAuswahl.DatumBezeichnerBis = ""
        Me.BnAuswahl.DebitorKontoAuszug = False
        Me.BnAuswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.ueberleitung
        Me.BnAuswahl.KreditorKontoAuszug = False
        Me.BnAuswahl.Location = New System.Drawing.Point(12, 14)
        Me.BnAuswahl.Name = "BnAuswahl"
        Me.BnAuswahl.ObjBezeichner = "SubBbObjNr"
        Me.BnAuswahl.OrderParamter = ""
        Me.BnAuswahl.PerDatumBuchungsjahr = 0
        Me.BnAuswahl.SachkontenAlsBe = False
        Me.BnAuswahl.SachkontenAuswahl = False
        Me.BnAuswahl.SachkontenDruck = False
        Me.BnAuswahl.SelectKlausel = ""
        Me.BnAuswahl.Size = New System.Drawing.Size(473, 124)
        Me.BnAuswahl.SubBn = True
        Me.BnAuswahl.TabellenBezeichner = "SubBestandnehmerBuchungen"
        Me.BnAuswahl.TabIndex = 100001
        Me.BnAuswahl.ZusatzParameter = ""
        '
        'frmBuchungÜberleiten
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(500, 254)
        Me.Controls.Add(Me.inpDatum)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.cmdStart)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.inpDatumBis)
        Me.Controls.Add(Me.inpDatumAb)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BnAuswahl)
        Me.Name = "frmBuchungÜberleiten"
        Me.Text = "frmBuchungÜberleiten"
        Me.Controls.SetChildIndex(Me.BnAuswahl, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.inpDatumAb, 0)
        Me.Controls.SetChildIndex(Me.inpDatumBis, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.cmdStart, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.inpDatum, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
