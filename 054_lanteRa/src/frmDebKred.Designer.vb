<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDebKred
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.inpPeriodeAb = New InputFeld.InputField()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkEndsummenzeile = New System.Windows.Forms.CheckBox()
        Me.rdKontenObj = New System.Windows.Forms.RadioButton()
        Me.rdObjKonten = New System.Windows.Forms.RadioButton()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.Designer = New System.Windows.Forms.Button()
        Me.DruckStarten = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.inpObjNrVon = New InputFeld.InputField()
        Me.inpKontoNrVon = New InputFeld.InputField()
        Me.inpKontoNrBis = New InputFeld.InputField()
        Me.inpObjNrBis = New InputFeld.InputField()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.BeAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.grpAusrichtung = New System.Windows.Forms.GroupBox()
        Me.rdQuerformat = New System.Windows.Forms.RadioButton()
        Me.rdHochformat = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.grpAusrichtung.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.GroupBox1.Controls.Add(Me.inpPeriodeAb)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(14, 202)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(225, 82)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        '
        'inpPeriodeAb
        '
        Me.inpPeriodeAb.AnzDezimalzahlen = 0
        Me.inpPeriodeAb.BearbNummer = 0
        Me.inpPeriodeAb.Fehlermeldungen = False
        Me.inpPeriodeAb.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpPeriodeAb.KeinMinus = False
        Me.inpPeriodeAb.KeinTausendPkt = False
        Me.inpPeriodeAb.Location = New System.Drawing.Point(123, 18)
        Me.inpPeriodeAb.MaxWert = 7.0!
        Me.inpPeriodeAb.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpPeriodeAb.Name = "inpPeriodeAb"
        Me.inpPeriodeAb.NullerDatumMitBuchungsJahr = 0
        Me.inpPeriodeAb.oldWert = Nothing
        Me.inpPeriodeAb.Size = New System.Drawing.Size(90, 20)
        Me.inpPeriodeAb.TabIndex = 15
        Me.inpPeriodeAb.WertVorStellen = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 21)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(96, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Periode (MM.JJJJ):"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.GroupBox2.Controls.Add(Me.chkEndsummenzeile)
        Me.GroupBox2.Controls.Add(Me.rdKontenObj)
        Me.GroupBox2.Controls.Add(Me.rdObjKonten)
        Me.GroupBox2.Location = New System.Drawing.Point(262, 202)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(220, 82)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Variante"
        '
        'chkEndsummenzeile
        '
        Me.chkEndsummenzeile.AutoSize = True
        Me.chkEndsummenzeile.Location = New System.Drawing.Point(6, 57)
        Me.chkEndsummenzeile.Name = "chkEndsummenzeile"
        Me.chkEndsummenzeile.Size = New System.Drawing.Size(147, 17)
        Me.chkEndsummenzeile.TabIndex = 3
        Me.chkEndsummenzeile.Text = "Endsummenzeile drucken"
        Me.chkEndsummenzeile.UseVisualStyleBackColor = True
        '
        'rdKontenObj
        '
        Me.rdKontenObj.AutoSize = True
        Me.rdKontenObj.Location = New System.Drawing.Point(6, 34)
        Me.rdKontenObj.Name = "rdKontenObj"
        Me.rdKontenObj.Size = New System.Drawing.Size(122, 17)
        Me.rdKontenObj.TabIndex = 2
        Me.rdKontenObj.Text = "nach Konten/Objekt"
        Me.rdKontenObj.UseVisualStyleBackColor = True
        '
        'rdObjKonten
        '
        Me.rdObjKonten.AutoSize = True
        Me.rdObjKonten.Checked = True
        Me.rdObjKonten.Location = New System.Drawing.Point(6, 19)
        Me.rdObjKonten.Name = "rdObjKonten"
        Me.rdObjKonten.Size = New System.Drawing.Size(122, 17)
        Me.rdObjKonten.TabIndex = 1
        Me.rdObjKonten.TabStop = True
        Me.rdObjKonten.Text = "nach Objekt/Konten"
        Me.rdObjKonten.UseVisualStyleBackColor = True
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(13, 327)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 57
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(13, 342)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(329, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 56
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(494, 329)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(108, 34)
        Me.Designer.TabIndex = 55
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(359, 329)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(123, 34)
        Me.DruckStarten.TabIndex = 54
        Me.DruckStarten.Text = "Verarbeitung starten"
        Me.DruckStarten.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(190, 379)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(102, 13)
        Me.Label4.TabIndex = 58
        Me.Label4.Text = "Von Objekt /  Konto"
        Me.Label4.Visible = False
        '
        'inpObjNrVon
        '
        Me.inpObjNrVon.AnzDezimalzahlen = 0
        Me.inpObjNrVon.BearbNummer = 0
        Me.inpObjNrVon.Fehlermeldungen = False
        Me.inpObjNrVon.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpObjNrVon.KeinMinus = True
        Me.inpObjNrVon.KeinTausendPkt = True
        Me.inpObjNrVon.Location = New System.Drawing.Point(193, 395)
        Me.inpObjNrVon.MaxWert = Global.GlobaleProperties.HvwProperties.hvwProperties.MaxObjNrLength
        Me.inpObjNrVon.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjNrVon.Name = "inpObjNrVon"
        Me.inpObjNrVon.NullerDatumMitBuchungsJahr = 0
        Me.inpObjNrVon.oldWert = Nothing
        Me.inpObjNrVon.Size = New System.Drawing.Size(57, 20)
        Me.inpObjNrVon.TabIndex = 59
        Me.inpObjNrVon.Visible = False
        Me.inpObjNrVon.WertVorStellen = False
        '
        'inpKontoNrVon
        '
        Me.inpKontoNrVon.AnzDezimalzahlen = 0
        Me.inpKontoNrVon.BearbNummer = 0
        Me.inpKontoNrVon.Fehlermeldungen = False
        Me.inpKontoNrVon.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpKontoNrVon.KeinMinus = True
        Me.inpKontoNrVon.KeinTausendPkt = True
        Me.inpKontoNrVon.Location = New System.Drawing.Point(256, 395)
        Me.inpKontoNrVon.MaxWert = 6.0!
        Me.inpKontoNrVon.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKontoNrVon.Name = "inpKontoNrVon"
        Me.inpKontoNrVon.NullerDatumMitBuchungsJahr = 0
        Me.inpKontoNrVon.oldWert = Nothing
        Me.inpKontoNrVon.Size = New System.Drawing.Size(57, 20)
        Me.inpKontoNrVon.TabIndex = 60
        Me.inpKontoNrVon.Visible = False
        Me.inpKontoNrVon.WertVorStellen = False
        '
        'inpKontoNrBis
        '
        Me.inpKontoNrBis.AnzDezimalzahlen = 0
        Me.inpKontoNrBis.BearbNummer = 0
        Me.inpKontoNrBis.Fehlermeldungen = False
        Me.inpKontoNrBis.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpKontoNrBis.KeinMinus = True
        Me.inpKontoNrBis.KeinTausendPkt = True
        Me.inpKontoNrBis.Location = New System.Drawing.Point(256, 434)
        Me.inpKontoNrBis.MaxWert = 6.0!
        Me.inpKontoNrBis.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKontoNrBis.Name = "inpKontoNrBis"
        Me.inpKontoNrBis.NullerDatumMitBuchungsJahr = 0
        Me.inpKontoNrBis.oldWert = Nothing
        Me.inpKontoNrBis.Size = New System.Drawing.Size(57, 20)
        Me.inpKontoNrBis.TabIndex = 63
        Me.inpKontoNrBis.Visible = False
        Me.inpKontoNrBis.WertVorStellen = False
        '
        'inpObjNrBis
        '
        Me.inpObjNrBis.AnzDezimalzahlen = 0
        Me.inpObjNrBis.BearbNummer = 0
        Me.inpObjNrBis.Fehlermeldungen = False
        Me.inpObjNrBis.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpObjNrBis.KeinMinus = True
        Me.inpObjNrBis.KeinTausendPkt = True
        Me.inpObjNrBis.Location = New System.Drawing.Point(193, 434)
        Me.inpObjNrBis.MaxWert = Global.GlobaleProperties.HvwProperties.hvwProperties.MaxObjNrLength
        Me.inpObjNrBis.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjNrBis.Name = "inpObjNrBis"
        Me.inpObjNrBis.NullerDatumMitBuchungsJahr = 0
        Me.inpObjNrBis.oldWert = Nothing
        Me.inpObjNrBis.Size = New System.Drawing.Size(57, 20)
        Me.inpObjNrBis.TabIndex = 62
        Me.inpObjNrBis.Visible = False
        Me.inpObjNrBis.WertVorStellen = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(190, 418)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(100, 13)
        Me.Label5.TabIndex = 61
        Me.Label5.Text = "Bis Objekt  /  Konto"
        Me.Label5.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label1.Location = New System.Drawing.Point(13, 176)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(599, 13)
        Me.Label1.TabIndex = 100001
        Me.Label1.Text = "Druckoptionen  ______________________________________________________________________________________"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label3.Location = New System.Drawing.Point(13, 295)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(601, 13)
        Me.Label3.TabIndex = 100002
        Me.Label3.Text = "Druckaktivitäten  _____________________________________________________________________________________"
        '
        'BeAuswahl
        '
        Me.BeAuswahl.AbDatumEnabled = False
        Me.BeAuswahl.AuftragJN = False
        Me.BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.OBJBEKTO
        Me.BeAuswahl.AuswahlNachAdrNr = False
        Me.BeAuswahl.BeBezeichner = "KontoNr"
        Me.BeAuswahl.BisDatumEnabled = False
        Me.BeAuswahl.BnBezeichner = ""
        Me.BeAuswahl.DatumBezeichnerAb = ""
        Me.BeAuswahl.DatumBezeichnerBis = ""
        Me.BeAuswahl.DebitorKontoAuszug = False
        Me.BeAuswahl.DebsAlsBe = False
        Me.BeAuswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.VonBis
        Me.BeAuswahl.HesAlsBe = False
        Me.BeAuswahl.KreditorKontoAuszug = False
        Me.BeAuswahl.KredsAlsBe = False
        Me.BeAuswahl.Location = New System.Drawing.Point(13, 30)
        Me.BeAuswahl.Margin = New System.Windows.Forms.Padding(4)
        Me.BeAuswahl.Name = "BeAuswahl"
        Me.BeAuswahl.ObjBezeichner = "LEER"
        Me.BeAuswahl.OrderParamter = ""
        Me.BeAuswahl.PerDatumBuchungsjahr = 0
        Me.BeAuswahl.SachkontenAlsBe = True
        Me.BeAuswahl.SachkontenAuswahl = False
        Me.BeAuswahl.SachkontenDruck = True
        Me.BeAuswahl.SelectKlausel = ""
        Me.BeAuswahl.Size = New System.Drawing.Size(475, 126)
        Me.BeAuswahl.SubBn = False
        Me.BeAuswahl.TabellenBezeichner = "ObjKanzleiKontenstamm"
        Me.BeAuswahl.TabIndex = 100003
        Me.BeAuswahl.ZusatzParameter = ""
        '
        'grpAusrichtung
        '
        Me.grpAusrichtung.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.grpAusrichtung.Controls.Add(Me.rdQuerformat)
        Me.grpAusrichtung.Controls.Add(Me.rdHochformat)
        Me.grpAusrichtung.Location = New System.Drawing.Point(506, 202)
        Me.grpAusrichtung.Name = "grpAusrichtung"
        Me.grpAusrichtung.Size = New System.Drawing.Size(96, 82)
        Me.grpAusrichtung.TabIndex = 100005
        Me.grpAusrichtung.TabStop = False
        Me.grpAusrichtung.Text = "Ausrichtung"
        '
        'rdQuerformat
        '
        Me.rdQuerformat.AutoSize = True
        Me.rdQuerformat.Location = New System.Drawing.Point(7, 54)
        Me.rdQuerformat.Name = "rdQuerformat"
        Me.rdQuerformat.Size = New System.Drawing.Size(77, 17)
        Me.rdQuerformat.TabIndex = 1
        Me.rdQuerformat.Text = "Querformat"
        Me.rdQuerformat.UseVisualStyleBackColor = True
        '
        'rdHochformat
        '
        Me.rdHochformat.AutoSize = True
        Me.rdHochformat.Checked = True
        Me.rdHochformat.Location = New System.Drawing.Point(7, 23)
        Me.rdHochformat.Name = "rdHochformat"
        Me.rdHochformat.Size = New System.Drawing.Size(80, 17)
        Me.rdHochformat.TabIndex = 0
        Me.rdHochformat.TabStop = True
        Me.rdHochformat.Text = "Hochformat"
        Me.rdHochformat.UseVisualStyleBackColor = True
        '
        'frmDebKred
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(698, 467)
        Me.Controls.Add(Me.grpAusrichtung)
        Me.Controls.Add(Me.BeAuswahl)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.inpKontoNrBis)
        Me.Controls.Add(Me.inpObjNrBis)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.inpKontoNrVon)
        Me.Controls.Add(Me.inpObjNrVon)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.DruckStarten)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmDebKred"
        Me.Text = "Form1"
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.DruckStarten, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.inpObjNrVon, 0)
        Me.Controls.SetChildIndex(Me.inpKontoNrVon, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.inpObjNrBis, 0)
        Me.Controls.SetChildIndex(Me.inpKontoNrBis, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.BeAuswahl, 0)
        Me.Controls.SetChildIndex(Me.grpAusrichtung, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.grpAusrichtung.ResumeLayout(False)
        Me.grpAusrichtung.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents inpPeriodeAb As InputFeld.InputField
    Friend WithEvents Label2 As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents rdKontenObj As RadioButton
    Friend WithEvents rdObjKonten As RadioButton
    Friend WithEvents lblProgress As Label
    Friend WithEvents progBar As ProgressBar
    Friend WithEvents Designer As Button
    Friend WithEvents DruckStarten As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents inpObjNrVon As InputFeld.InputField
    Friend WithEvents inpKontoNrVon As InputFeld.InputField
    Friend WithEvents inpKontoNrBis As InputFeld.InputField
    Friend WithEvents inpObjNrBis As InputFeld.InputField
    Friend WithEvents Label5 As Label
    Friend WithEvents chkEndsummenzeile As CheckBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents BeAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents grpAusrichtung As GroupBox
    Friend WithEvents rdQuerformat As RadioButton
    Friend WithEvents rdHochformat As RadioButton
End Class
