<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdressenSplitter
    Inherits quariRa.hvwStandardForm

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdressenSplitter))
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.lbRootAdressen = New System.Windows.Forms.ListBox()
        Me.lbVergleichsAdressen = New System.Windows.Forms.ListBox()
        Me.grpKontaktDaten = New System.Windows.Forms.GroupBox()
        Me.cmbAdrAnredeSymbol = New System.Windows.Forms.ComboBox()
        Me.inpADRName = New InputFeld.InputField()
        Me.inpADRName2 = New InputFeld.InputField()
        Me.inpADRName3 = New InputFeld.InputField()
        Me.grpAnschriftsDaten = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.inpADRNation = New InputFeld.InputField()
        Me.inpADRStrasse = New InputFeld.InputField()
        Me.inpADRPlz = New InputFeld.InputField()
        Me.inpADROrt = New InputFeld.InputField()
        Me.inpADRTuerNr = New InputFeld.InputField()
        Me.inpADRStock = New InputFeld.InputField()
        Me.inpADRBlock = New InputFeld.InputField()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.inpADRStiege = New InputFeld.InputField()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.grpKontaktDaten.SuspendLayout()
        Me.grpAnschriftsDaten.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ImageStream = CType(resources.GetObject("imgToolstrip.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgToolstrip.Images.SetKeyName(0, "Addnew.png")
        Me.imgToolstrip.Images.SetKeyName(1, "DeleteDS.png")
        Me.imgToolstrip.Images.SetKeyName(2, "Speichern.png")
        Me.imgToolstrip.Images.SetKeyName(3, "FirstDS.png")
        Me.imgToolstrip.Images.SetKeyName(4, "PrevDS.png")
        Me.imgToolstrip.Images.SetKeyName(5, "NextDS.png")
        Me.imgToolstrip.Images.SetKeyName(6, "LastDS.png")
        Me.imgToolstrip.Images.SetKeyName(7, "AuswahlHilfe.png")
        Me.imgToolstrip.Images.SetKeyName(8, "ok.png")
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(24, 143)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 100003
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(27, 160)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(352, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 100002
        '
        'lbRootAdressen
        '
        Me.lbRootAdressen.FormattingEnabled = True
        Me.lbRootAdressen.Location = New System.Drawing.Point(426, 75)
        Me.lbRootAdressen.Name = "lbRootAdressen"
        Me.lbRootAdressen.Size = New System.Drawing.Size(118, 173)
        Me.lbRootAdressen.TabIndex = 100004
        '
        'lbVergleichsAdressen
        '
        Me.lbVergleichsAdressen.FormattingEnabled = True
        Me.lbVergleichsAdressen.Location = New System.Drawing.Point(550, 75)
        Me.lbVergleichsAdressen.Name = "lbVergleichsAdressen"
        Me.lbVergleichsAdressen.Size = New System.Drawing.Size(130, 173)
        Me.lbVergleichsAdressen.TabIndex = 100005
        '
        'grpKontaktDaten
        '
        Me.grpKontaktDaten.Controls.Add(Me.cmbAdrAnredeSymbol)
        Me.grpKontaktDaten.Controls.Add(Me.inpADRName)
        Me.grpKontaktDaten.Controls.Add(Me.inpADRName2)
        Me.grpKontaktDaten.Controls.Add(Me.inpADRName3)
        Me.grpKontaktDaten.Location = New System.Drawing.Point(49, 282)
        Me.grpKontaktDaten.Name = "grpKontaktDaten"
        Me.grpKontaktDaten.Size = New System.Drawing.Size(384, 160)
        Me.grpKontaktDaten.TabIndex = 100026
        Me.grpKontaktDaten.TabStop = False
        Me.grpKontaktDaten.Text = "Kontakt"
        '
        'cmbAdrAnredeSymbol
        '
        Me.cmbAdrAnredeSymbol.FormattingEnabled = True
        Me.cmbAdrAnredeSymbol.Location = New System.Drawing.Point(17, 41)
        Me.cmbAdrAnredeSymbol.Name = "cmbAdrAnredeSymbol"
        Me.cmbAdrAnredeSymbol.Size = New System.Drawing.Size(240, 21)
        Me.cmbAdrAnredeSymbol.TabIndex = 100020
        '
        'inpADRName
        '
        Me.inpADRName.AnzDezimalzahlen = 0
        Me.inpADRName.BearbNummer = 0
        Me.inpADRName.Fehlermeldungen = False
        Me.inpADRName.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpADRName.KeinMinus = False
        Me.inpADRName.KeinTausendPkt = False
        Me.inpADRName.Location = New System.Drawing.Point(17, 68)
        Me.inpADRName.MaxWert = 80
        Me.inpADRName.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRName.Name = "inpADRName"
        Me.inpADRName.oldWert = Nothing
        Me.inpADRName.Size = New System.Drawing.Size(351, 20)
        Me.inpADRName.TabIndex = 100017
        Me.inpADRName.WertVorStellen = False
        '
        'inpADRName2
        '
        Me.inpADRName2.AnzDezimalzahlen = 0
        Me.inpADRName2.BearbNummer = 0
        Me.inpADRName2.Fehlermeldungen = False
        Me.inpADRName2.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpADRName2.KeinMinus = False
        Me.inpADRName2.KeinTausendPkt = False
        Me.inpADRName2.Location = New System.Drawing.Point(17, 99)
        Me.inpADRName2.MaxWert = 80
        Me.inpADRName2.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRName2.Name = "inpADRName2"
        Me.inpADRName2.oldWert = Nothing
        Me.inpADRName2.Size = New System.Drawing.Size(351, 20)
        Me.inpADRName2.TabIndex = 100018
        Me.inpADRName2.WertVorStellen = False
        '
        'inpADRName3
        '
        Me.inpADRName3.AnzDezimalzahlen = 0
        Me.inpADRName3.BearbNummer = 0
        Me.inpADRName3.Fehlermeldungen = False
        Me.inpADRName3.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpADRName3.KeinMinus = False
        Me.inpADRName3.KeinTausendPkt = False
        Me.inpADRName3.Location = New System.Drawing.Point(17, 128)
        Me.inpADRName3.MaxWert = 80
        Me.inpADRName3.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRName3.Name = "inpADRName3"
        Me.inpADRName3.oldWert = Nothing
        Me.inpADRName3.Size = New System.Drawing.Size(351, 20)
        Me.inpADRName3.TabIndex = 100019
        Me.inpADRName3.WertVorStellen = False
        '
        'grpAnschriftsDaten
        '
        Me.grpAnschriftsDaten.Controls.Add(Me.Label3)
        Me.grpAnschriftsDaten.Controls.Add(Me.inpADRNation)
        Me.grpAnschriftsDaten.Controls.Add(Me.inpADRStrasse)
        Me.grpAnschriftsDaten.Controls.Add(Me.inpADRPlz)
        Me.grpAnschriftsDaten.Controls.Add(Me.inpADROrt)
        Me.grpAnschriftsDaten.Controls.Add(Me.inpADRTuerNr)
        Me.grpAnschriftsDaten.Controls.Add(Me.inpADRStock)
        Me.grpAnschriftsDaten.Controls.Add(Me.inpADRBlock)
        Me.grpAnschriftsDaten.Controls.Add(Me.Label11)
        Me.grpAnschriftsDaten.Controls.Add(Me.inpADRStiege)
        Me.grpAnschriftsDaten.Controls.Add(Me.Label10)
        Me.grpAnschriftsDaten.Controls.Add(Me.Label9)
        Me.grpAnschriftsDaten.Controls.Add(Me.Label8)
        Me.grpAnschriftsDaten.Controls.Add(Me.Label7)
        Me.grpAnschriftsDaten.Controls.Add(Me.Label6)
        Me.grpAnschriftsDaten.Controls.Add(Me.Label5)
        Me.grpAnschriftsDaten.Location = New System.Drawing.Point(471, 282)
        Me.grpAnschriftsDaten.Name = "grpAnschriftsDaten"
        Me.grpAnschriftsDaten.Size = New System.Drawing.Size(438, 160)
        Me.grpAnschriftsDaten.TabIndex = 100027
        Me.grpAnschriftsDaten.TabStop = False
        Me.grpAnschriftsDaten.Text = "Anschrift"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(24, 112)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 13)
        Me.Label3.TabIndex = 100041
        Me.Label3.Text = "Nationen-Kz:"
        '
        'inpADRNation
        '
        Me.inpADRNation.AnzDezimalzahlen = 0
        Me.inpADRNation.BearbNummer = 0
        Me.inpADRNation.Fehlermeldungen = False
        Me.inpADRNation.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpADRNation.KeinMinus = False
        Me.inpADRNation.KeinTausendPkt = False
        Me.inpADRNation.Location = New System.Drawing.Point(27, 128)
        Me.inpADRNation.MaxWert = 6
        Me.inpADRNation.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRNation.Name = "inpADRNation"
        Me.inpADRNation.oldWert = Nothing
        Me.inpADRNation.Size = New System.Drawing.Size(67, 20)
        Me.inpADRNation.TabIndex = 100040
        Me.inpADRNation.Text = "WWWWWW"
        Me.inpADRNation.WertVorStellen = False
        '
        'inpADRStrasse
        '
        Me.inpADRStrasse.AnzDezimalzahlen = 0
        Me.inpADRStrasse.BearbNummer = 0
        Me.inpADRStrasse.Fehlermeldungen = False
        Me.inpADRStrasse.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpADRStrasse.KeinMinus = False
        Me.inpADRStrasse.KeinTausendPkt = False
        Me.inpADRStrasse.Location = New System.Drawing.Point(24, 39)
        Me.inpADRStrasse.MaxWert = 100
        Me.inpADRStrasse.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRStrasse.Name = "inpADRStrasse"
        Me.inpADRStrasse.oldWert = Nothing
        Me.inpADRStrasse.Size = New System.Drawing.Size(390, 20)
        Me.inpADRStrasse.TabIndex = 100026
        Me.inpADRStrasse.WertVorStellen = False
        '
        'inpADRPlz
        '
        Me.inpADRPlz.AnzDezimalzahlen = 0
        Me.inpADRPlz.BearbNummer = 0
        Me.inpADRPlz.Fehlermeldungen = False
        Me.inpADRPlz.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpADRPlz.KeinMinus = True
        Me.inpADRPlz.KeinTausendPkt = True
        Me.inpADRPlz.Location = New System.Drawing.Point(130, 128)
        Me.inpADRPlz.MaxWert = 5
        Me.inpADRPlz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRPlz.Name = "inpADRPlz"
        Me.inpADRPlz.oldWert = Nothing
        Me.inpADRPlz.Size = New System.Drawing.Size(82, 20)
        Me.inpADRPlz.TabIndex = 100027
        Me.inpADRPlz.WertVorStellen = False
        '
        'inpADROrt
        '
        Me.inpADROrt.AnzDezimalzahlen = 0
        Me.inpADROrt.BearbNummer = 0
        Me.inpADROrt.Fehlermeldungen = False
        Me.inpADROrt.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpADROrt.KeinMinus = False
        Me.inpADROrt.KeinTausendPkt = False
        Me.inpADROrt.Location = New System.Drawing.Point(233, 128)
        Me.inpADROrt.MaxWert = 40
        Me.inpADROrt.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADROrt.Name = "inpADROrt"
        Me.inpADROrt.oldWert = Nothing
        Me.inpADROrt.Size = New System.Drawing.Size(173, 20)
        Me.inpADROrt.TabIndex = 100028
        Me.inpADROrt.WertVorStellen = False
        '
        'inpADRTuerNr
        '
        Me.inpADRTuerNr.AnzDezimalzahlen = 0
        Me.inpADRTuerNr.BearbNummer = 0
        Me.inpADRTuerNr.Fehlermeldungen = False
        Me.inpADRTuerNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpADRTuerNr.KeinMinus = False
        Me.inpADRTuerNr.KeinTausendPkt = False
        Me.inpADRTuerNr.Location = New System.Drawing.Point(24, 86)
        Me.inpADRTuerNr.MaxWert = 10
        Me.inpADRTuerNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRTuerNr.Name = "inpADRTuerNr"
        Me.inpADRTuerNr.oldWert = Nothing
        Me.inpADRTuerNr.Size = New System.Drawing.Size(70, 20)
        Me.inpADRTuerNr.TabIndex = 100029
        Me.inpADRTuerNr.WertVorStellen = False
        '
        'inpADRStock
        '
        Me.inpADRStock.AnzDezimalzahlen = 0
        Me.inpADRStock.BearbNummer = 0
        Me.inpADRStock.Fehlermeldungen = False
        Me.inpADRStock.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpADRStock.KeinMinus = False
        Me.inpADRStock.KeinTausendPkt = False
        Me.inpADRStock.Location = New System.Drawing.Point(130, 86)
        Me.inpADRStock.MaxWert = 10
        Me.inpADRStock.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRStock.Name = "inpADRStock"
        Me.inpADRStock.oldWert = Nothing
        Me.inpADRStock.Size = New System.Drawing.Size(70, 20)
        Me.inpADRStock.TabIndex = 100030
        Me.inpADRStock.WertVorStellen = False
        '
        'inpADRBlock
        '
        Me.inpADRBlock.AnzDezimalzahlen = 0
        Me.inpADRBlock.BearbNummer = 0
        Me.inpADRBlock.Fehlermeldungen = False
        Me.inpADRBlock.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpADRBlock.KeinMinus = False
        Me.inpADRBlock.KeinTausendPkt = False
        Me.inpADRBlock.Location = New System.Drawing.Point(233, 86)
        Me.inpADRBlock.MaxWert = 10
        Me.inpADRBlock.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRBlock.Name = "inpADRBlock"
        Me.inpADRBlock.oldWert = Nothing
        Me.inpADRBlock.Size = New System.Drawing.Size(70, 20)
        Me.inpADRBlock.TabIndex = 100031
        Me.inpADRBlock.WertVorStellen = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(236, 112)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(24, 13)
        Me.Label11.TabIndex = 100039
        Me.Label11.Text = "Ort:"
        '
        'inpADRStiege
        '
        Me.inpADRStiege.AnzDezimalzahlen = 0
        Me.inpADRStiege.BearbNummer = 0
        Me.inpADRStiege.Fehlermeldungen = False
        Me.inpADRStiege.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpADRStiege.KeinMinus = False
        Me.inpADRStiege.KeinTausendPkt = False
        Me.inpADRStiege.Location = New System.Drawing.Point(336, 86)
        Me.inpADRStiege.MaxWert = 10
        Me.inpADRStiege.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRStiege.Name = "inpADRStiege"
        Me.inpADRStiege.oldWert = Nothing
        Me.inpADRStiege.Size = New System.Drawing.Size(70, 20)
        Me.inpADRStiege.TabIndex = 100032
        Me.inpADRStiege.WertVorStellen = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(127, 112)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(30, 13)
        Me.Label10.TabIndex = 100038
        Me.Label10.Text = "PLZ:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(21, 70)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(37, 13)
        Me.Label9.TabIndex = 100037
        Me.Label9.Text = "TürNr:"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(236, 70)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(37, 13)
        Me.Label8.TabIndex = 100036
        Me.Label8.Text = "Block:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(127, 70)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(38, 13)
        Me.Label7.TabIndex = 100035
        Me.Label7.Text = "Stock:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(335, 70)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 13)
        Me.Label6.TabIndex = 100034
        Me.Label6.Text = "Stiege:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(21, 23)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(112, 13)
        Me.Label5.TabIndex = 100033
        Me.Label5.Text = "Strasse/Hausnummer:"
        '
        'frmAdressenSplitter
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1443, 860)
        Me.Controls.Add(Me.grpAnschriftsDaten)
        Me.Controls.Add(Me.grpKontaktDaten)
        Me.Controls.Add(Me.lbVergleichsAdressen)
        Me.Controls.Add(Me.lbRootAdressen)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Name = "frmAdressenSplitter"
        Me.Text = "frmAdressenSplitter"
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.lbRootAdressen, 0)
        Me.Controls.SetChildIndex(Me.lbVergleichsAdressen, 0)
        Me.Controls.SetChildIndex(Me.grpKontaktDaten, 0)
        Me.Controls.SetChildIndex(Me.grpAnschriftsDaten, 0)
        Me.grpKontaktDaten.ResumeLayout(False)
        Me.grpKontaktDaten.PerformLayout()
        Me.grpAnschriftsDaten.ResumeLayout(False)
        Me.grpAnschriftsDaten.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblProgress As Label
    Friend WithEvents progBar As ProgressBar
    Friend WithEvents lbRootAdressen As ListBox
    Friend WithEvents lbVergleichsAdressen As ListBox
    Friend WithEvents grpKontaktDaten As GroupBox
    Friend WithEvents cmbAdrAnredeSymbol As ComboBox
    Friend WithEvents inpADRName As InputFeld.InputField
    Friend WithEvents inpADRName2 As InputFeld.InputField
    Friend WithEvents inpADRName3 As InputFeld.InputField
    Friend WithEvents grpAnschriftsDaten As GroupBox
    Friend WithEvents Label3 As Label
    Friend WithEvents inpADRNation As InputFeld.InputField
    Friend WithEvents inpADRStrasse As InputFeld.InputField
    Friend WithEvents inpADRPlz As InputFeld.InputField
    Friend WithEvents inpADROrt As InputFeld.InputField
    Friend WithEvents inpADRTuerNr As InputFeld.InputField
    Friend WithEvents inpADRStock As InputFeld.InputField
    Friend WithEvents inpADRBlock As InputFeld.InputField
    Friend WithEvents Label11 As Label
    Friend WithEvents inpADRStiege As InputFeld.InputField
    Friend WithEvents Label10 As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Label5 As Label
End Class
