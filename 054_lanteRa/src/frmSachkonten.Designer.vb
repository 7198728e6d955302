<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSachkonten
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
        Me.inpPeriodeBis = New InputFeld.InputField()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.inpPeriodeAb = New InputFeld.InputField()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkNurSumme = New System.Windows.Forms.CheckBox()
        Me.chkNullsalden = New System.Windows.Forms.CheckBox()
        Me.chkVugSbk = New System.Windows.Forms.CheckBox()
        Me.rdKontenObj = New System.Windows.Forms.RadioButton()
        Me.rdObjKonten = New System.Windows.Forms.RadioButton()
        Me.rdSammelObj = New System.Windows.Forms.RadioButton()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.Designer = New System.Windows.Forms.Button()
        Me.DruckStarten = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.SachKtoAuswahl = New AuswahlObjBeBn.Auswahl()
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
        Me.GroupBox1.Controls.Add(Me.inpPeriodeBis)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.inpPeriodeAb)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 222)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(225, 122)
        Me.GroupBox1.TabIndex = 7
        Me.GroupBox1.TabStop = False
        '
        'inpPeriodeBis
        '
        Me.inpPeriodeBis.AnzDezimalzahlen = 0
        Me.inpPeriodeBis.BearbNummer = 0
        Me.inpPeriodeBis.Fehlermeldungen = False
        Me.inpPeriodeBis.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpPeriodeBis.KeinMinus = False
        Me.inpPeriodeBis.KeinTausendPkt = False
        Me.inpPeriodeBis.Location = New System.Drawing.Point(129, 45)
        Me.inpPeriodeBis.MaxWert = 7.0R
        Me.inpPeriodeBis.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpPeriodeBis.Name = "inpPeriodeBis"
        Me.inpPeriodeBis.NullerDatumMitBuchungsJahr = 0
        Me.inpPeriodeBis.oldWert = Nothing
        Me.inpPeriodeBis.Size = New System.Drawing.Size(90, 20)
        Me.inpPeriodeBis.TabIndex = 17
        Me.inpPeriodeBis.WertVorStellen = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(50, 48)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(73, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "bis (MM.JJJJ):"
        '
        'inpPeriodeAb
        '
        Me.inpPeriodeAb.AnzDezimalzahlen = 0
        Me.inpPeriodeAb.BearbNummer = 0
        Me.inpPeriodeAb.Fehlermeldungen = False
        Me.inpPeriodeAb.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpPeriodeAb.KeinMinus = False
        Me.inpPeriodeAb.KeinTausendPkt = False
        Me.inpPeriodeAb.Location = New System.Drawing.Point(129, 19)
        Me.inpPeriodeAb.MaxWert = 7.0R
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
        Me.Label2.Location = New System.Drawing.Point(12, 22)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(111, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Periode ab (MM.JJJJ):"
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.GroupBox2.Controls.Add(Me.chkNurSumme)
        Me.GroupBox2.Controls.Add(Me.chkNullsalden)
        Me.GroupBox2.Controls.Add(Me.chkVugSbk)
        Me.GroupBox2.Controls.Add(Me.rdKontenObj)
        Me.GroupBox2.Controls.Add(Me.rdObjKonten)
        Me.GroupBox2.Controls.Add(Me.rdSammelObj)
        Me.GroupBox2.Location = New System.Drawing.Point(250, 222)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(220, 121)
        Me.GroupBox2.TabIndex = 8
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Variante"
        '
        'chkNurSumme
        '
        Me.chkNurSumme.AutoSize = True
        Me.chkNurSumme.Location = New System.Drawing.Point(6, 102)
        Me.chkNurSumme.Name = "chkNurSumme"
        Me.chkNurSumme.Size = New System.Drawing.Size(136, 17)
        Me.chkNurSumme.TabIndex = 5
        Me.chkNurSumme.Text = "Nur Summen pro Konto"
        Me.chkNurSumme.UseVisualStyleBackColor = True
        Me.chkNurSumme.Visible = False
        '
        'chkNullsalden
        '
        Me.chkNullsalden.AutoSize = True
        Me.chkNullsalden.Location = New System.Drawing.Point(6, 87)
        Me.chkNullsalden.Name = "chkNullsalden"
        Me.chkNullsalden.Size = New System.Drawing.Size(201, 17)
        Me.chkNullsalden.TabIndex = 4
        Me.chkNullsalden.Text = "Konten mit Nullsalden miteinbeziehen"
        Me.chkNullsalden.UseVisualStyleBackColor = True
        '
        'chkVugSbk
        '
        Me.chkVugSbk.AutoSize = True
        Me.chkVugSbk.Location = New System.Drawing.Point(6, 72)
        Me.chkVugSbk.Name = "chkVugSbk"
        Me.chkVugSbk.Size = New System.Drawing.Size(178, 17)
        Me.chkVugSbk.TabIndex = 3
        Me.chkVugSbk.Text = "Vug/Sbk-Salden miteinbeziehen"
        Me.chkVugSbk.UseVisualStyleBackColor = True
        '
        'rdKontenObj
        '
        Me.rdKontenObj.AutoSize = True
        Me.rdKontenObj.Location = New System.Drawing.Point(6, 49)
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
        Me.rdObjKonten.Location = New System.Drawing.Point(6, 34)
        Me.rdObjKonten.Name = "rdObjKonten"
        Me.rdObjKonten.Size = New System.Drawing.Size(122, 17)
        Me.rdObjKonten.TabIndex = 1
        Me.rdObjKonten.TabStop = True
        Me.rdObjKonten.Text = "nach Objekt/Konten"
        Me.rdObjKonten.UseVisualStyleBackColor = True
        '
        'rdSammelObj
        '
        Me.rdSammelObj.AutoSize = True
        Me.rdSammelObj.Location = New System.Drawing.Point(6, 19)
        Me.rdSammelObj.Name = "rdSammelObj"
        Me.rdSammelObj.Size = New System.Drawing.Size(166, 17)
        Me.rdSammelObj.TabIndex = 0
        Me.rdSammelObj.Text = "nach Sammel-Objektnummern"
        Me.rdSammelObj.UseVisualStyleBackColor = True
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(12, 381)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 57
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(12, 397)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(329, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 56
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(488, 384)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(85, 34)
        Me.Designer.TabIndex = 55
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(347, 384)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(123, 34)
        Me.DruckStarten.TabIndex = 54
        Me.DruckStarten.Text = "Verarbeitung starten"
        Me.DruckStarten.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label1.Location = New System.Drawing.Point(12, 194)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(563, 13)
        Me.Label1.TabIndex = 100001
        Me.Label1.Text = "Druckoptionen  ________________________________________________________________________________"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label6.Location = New System.Drawing.Point(12, 357)
        Me.Label6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(565, 13)
        Me.Label6.TabIndex = 100002
        Me.Label6.Text = "Druckaktivitäten  _______________________________________________________________________________"
        '
        'SachKtoAuswahl
        '
        Me.SachKtoAuswahl.AbDatumEnabled = False
        Me.SachKtoAuswahl.AuftragJN = False
        Me.SachKtoAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.InnerhalbSachkonten
        Me.SachKtoAuswahl.AuswahlNachAdrNr = False
        Me.SachKtoAuswahl.BeBezeichner = "KontoNr"
        Me.SachKtoAuswahl.BisDatumEnabled = False
        Me.SachKtoAuswahl.BnBezeichner = ""
        Me.SachKtoAuswahl.DatumBezeichnerAb = ""
        Me.SachKtoAuswahl.DatumBezeichnerBis = ""
        Me.SachKtoAuswahl.DebitorKontoAuszug = False
        Me.SachKtoAuswahl.DebsAlsBe = False
        Me.SachKtoAuswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.MehrereObjekteEinzeln
        Me.SachKtoAuswahl.HesAlsBe = False
        Me.SachKtoAuswahl.KreditorKontoAuszug = False
        Me.SachKtoAuswahl.KredsAlsBe = False
        Me.SachKtoAuswahl.Location = New System.Drawing.Point(15, 47)
        Me.SachKtoAuswahl.Margin = New System.Windows.Forms.Padding(4)
        Me.SachKtoAuswahl.Name = "SachKtoAuswahl"
        Me.SachKtoAuswahl.ObjBezeichner = "LEER"
        Me.SachKtoAuswahl.OrderParamter = ""
        Me.SachKtoAuswahl.PerDatumBuchungsjahr = 0
        Me.SachKtoAuswahl.SachkontenAlsBe = True
        Me.SachKtoAuswahl.SachkontenAuswahl = False
        Me.SachKtoAuswahl.SachkontenDruck = True
        Me.SachKtoAuswahl.SelectKlausel = ""
        Me.SachKtoAuswahl.Size = New System.Drawing.Size(475, 126)
        Me.SachKtoAuswahl.SubBn = False
        Me.SachKtoAuswahl.TabellenBezeichner = "ObjDaten"
        Me.SachKtoAuswahl.TabIndex = 100003
        Me.SachKtoAuswahl.ZusatzParameter = ""
        '
        'grpAusrichtung
        '
        Me.grpAusrichtung.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.grpAusrichtung.Controls.Add(Me.rdQuerformat)
        Me.grpAusrichtung.Controls.Add(Me.rdHochformat)
        Me.grpAusrichtung.Location = New System.Drawing.Point(477, 222)
        Me.grpAusrichtung.Name = "grpAusrichtung"
        Me.grpAusrichtung.Size = New System.Drawing.Size(96, 121)
        Me.grpAusrichtung.TabIndex = 100004
        Me.grpAusrichtung.TabStop = False
        Me.grpAusrichtung.Text = "Ausrichtung"
        '
        'rdQuerformat
        '
        Me.rdQuerformat.AutoSize = True
        Me.rdQuerformat.Location = New System.Drawing.Point(7, 70)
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
        Me.rdHochformat.Location = New System.Drawing.Point(7, 32)
        Me.rdHochformat.Name = "rdHochformat"
        Me.rdHochformat.Size = New System.Drawing.Size(80, 17)
        Me.rdHochformat.TabIndex = 0
        Me.rdHochformat.TabStop = True
        Me.rdHochformat.Text = "Hochformat"
        Me.rdHochformat.UseVisualStyleBackColor = True
        '
        'frmSachkonten
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(845, 550)
        Me.Controls.Add(Me.grpAusrichtung)
        Me.Controls.Add(Me.SachKtoAuswahl)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.DruckStarten)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmSachkonten"
        Me.Text = "Form1"
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.DruckStarten, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.SachKtoAuswahl, 0)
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
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents inpPeriodeBis As InputFeld.InputField
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents inpPeriodeAb As InputFeld.InputField
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents rdKontenObj As System.Windows.Forms.RadioButton
    Friend WithEvents rdObjKonten As System.Windows.Forms.RadioButton
    Friend WithEvents rdSammelObj As System.Windows.Forms.RadioButton
    Friend WithEvents chkNurSumme As System.Windows.Forms.CheckBox
    Friend WithEvents chkNullsalden As System.Windows.Forms.CheckBox
    Friend WithEvents chkVugSbk As System.Windows.Forms.CheckBox
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents Designer As System.Windows.Forms.Button
    Friend WithEvents DruckStarten As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents SachKtoAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents grpAusrichtung As System.Windows.Forms.GroupBox
    Friend WithEvents rdQuerformat As System.Windows.Forms.RadioButton
    Friend WithEvents rdHochformat As System.Windows.Forms.RadioButton
End Class
