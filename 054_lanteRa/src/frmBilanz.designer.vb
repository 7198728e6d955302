<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBilanz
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
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chckKonsolBilanz = New System.Windows.Forms.CheckBox()
        Me.chckAlleAusgeben = New System.Windows.Forms.CheckBox()
        Me.chkKeinDetail = New System.Windows.Forms.CheckBox()
        Me.chkKanzlei = New System.Windows.Forms.CheckBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.rdGuV = New System.Windows.Forms.RadioButton()
        Me.rdBilanz = New System.Windows.Forms.RadioButton()
        Me.inpPerDatum = New InputFeld.InputField()
        Me.objAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.DruckenStarten = New System.Windows.Forms.Button()
        Me.Designer = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.grpAusrichtung = New System.Windows.Forms.GroupBox()
        Me.rdQuerformat = New System.Windows.Forms.RadioButton()
        Me.rdHochformat = New System.Windows.Forms.RadioButton()
        Me.GroupBox1.SuspendLayout()
        Me.grpAusrichtung.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'lblProgress
        '
        Me.lblProgress.Location = New System.Drawing.Point(13, 349)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(329, 13)
        Me.lblProgress.TabIndex = 20
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(13, 365)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(329, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 19
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.GroupBox1.Controls.Add(Me.chckKonsolBilanz)
        Me.GroupBox1.Controls.Add(Me.chckAlleAusgeben)
        Me.GroupBox1.Controls.Add(Me.chkKeinDetail)
        Me.GroupBox1.Controls.Add(Me.chkKanzlei)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.rdGuV)
        Me.GroupBox1.Controls.Add(Me.rdBilanz)
        Me.GroupBox1.Controls.Add(Me.inpPerDatum)
        Me.GroupBox1.Location = New System.Drawing.Point(11, 186)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(331, 116)
        Me.GroupBox1.TabIndex = 18
        Me.GroupBox1.TabStop = False
        '
        'chckKonsolBilanz
        '
        Me.chckKonsolBilanz.AutoSize = True
        Me.chckKonsolBilanz.Location = New System.Drawing.Point(172, 79)
        Me.chckKonsolBilanz.Name = "chckKonsolBilanz"
        Me.chckKonsolBilanz.Size = New System.Drawing.Size(116, 17)
        Me.chckKonsolBilanz.TabIndex = 19
        Me.chckKonsolBilanz.Text = "konsolidierte Bilanz"
        Me.chckKonsolBilanz.UseVisualStyleBackColor = True
        '
        'chckAlleAusgeben
        '
        Me.chckAlleAusgeben.AutoSize = True
        Me.chckAlleAusgeben.Location = New System.Drawing.Point(172, 56)
        Me.chckAlleAusgeben.Name = "chckAlleAusgeben"
        Me.chckAlleAusgeben.Size = New System.Drawing.Size(141, 17)
        Me.chckAlleAusgeben.TabIndex = 18
        Me.chckAlleAusgeben.Text = "Auch Nullzeilen drucken"
        Me.chckAlleAusgeben.UseVisualStyleBackColor = True
        '
        'chkKeinDetail
        '
        Me.chkKeinDetail.AutoSize = True
        Me.chkKeinDetail.Location = New System.Drawing.Point(172, 20)
        Me.chkKeinDetail.Name = "chkKeinDetail"
        Me.chkKeinDetail.Size = New System.Drawing.Size(115, 30)
        Me.chkKeinDetail.TabIndex = 17
        Me.chkKeinDetail.Text = "ohne Kontendetail " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(nur Summen)"
        Me.chkKeinDetail.UseVisualStyleBackColor = True
        '
        'chkKanzlei
        '
        Me.chkKanzlei.AutoSize = True
        Me.chkKanzlei.Location = New System.Drawing.Point(6, 65)
        Me.chkKanzlei.Name = "chkKanzlei"
        Me.chkKanzlei.Size = New System.Drawing.Size(141, 17)
        Me.chkKanzlei.TabIndex = 16
        Me.chkKanzlei.Text = "inkl. Kanzleiverarbeitung"
        Me.chkKanzlei.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 89)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(91, 13)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Periodenauswahl:"
        Me.Label1.Visible = False
        '
        'rdGuV
        '
        Me.rdGuV.AutoSize = True
        Me.rdGuV.Location = New System.Drawing.Point(6, 42)
        Me.rdGuV.Name = "optGuV"
        Me.rdGuV.Size = New System.Drawing.Size(46, 17)
        Me.rdGuV.TabIndex = 14
        Me.rdGuV.TabStop = True
        Me.rdGuV.Text = "GuV"
        Me.rdGuV.UseVisualStyleBackColor = True
        '
        'rdBilanz
        '
        Me.rdBilanz.AutoSize = True
        Me.rdBilanz.Checked = True
        Me.rdBilanz.Location = New System.Drawing.Point(6, 19)
        Me.rdBilanz.Name = "optBilanz"
        Me.rdBilanz.Size = New System.Drawing.Size(53, 17)
        Me.rdBilanz.TabIndex = 13
        Me.rdBilanz.TabStop = True
        Me.rdBilanz.Text = "Bilanz"
        Me.rdBilanz.UseVisualStyleBackColor = True
        '
        'inpPerDatum
        '
        Me.inpPerDatum.AnzDezimalzahlen = 0
        Me.inpPerDatum.BearbNummer = 0
        Me.inpPerDatum.Enabled = False
        Me.inpPerDatum.Fehlermeldungen = False
        Me.inpPerDatum.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpPerDatum.KeinMinus = False
        Me.inpPerDatum.KeinTausendPkt = False
        Me.inpPerDatum.Location = New System.Drawing.Point(103, 86)
        Me.inpPerDatum.MaxWert = New Decimal(New Integer() {7, 0, 0, 0})
        Me.inpPerDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpPerDatum.Name = "inpPerDatum"
        Me.inpPerDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpPerDatum.oldWert = Nothing
        Me.inpPerDatum.Size = New System.Drawing.Size(56, 20)
        Me.inpPerDatum.TabIndex = 12
        Me.inpPerDatum.Visible = False
        Me.inpPerDatum.WertVorStellen = False
        '
        'objAuswahl
        '
        Me.objAuswahl.AbDatumEnabled = False
        Me.objAuswahl.AuftragJN = False
        Me.objAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Objekt
        Me.objAuswahl.AuswahlNachAdrNr = False
        Me.objAuswahl.BeBezeichner = ""
        Me.objAuswahl.BisDatumEnabled = False
        Me.objAuswahl.BnBezeichner = ""
        Me.objAuswahl.DatumBezeichnerAb = ""
        Me.objAuswahl.DatumBezeichnerBis = ""
        Me.objAuswahl.DebitorKontoAuszug = False
        Me.objAuswahl.DebsAlsBe = False
        Me.objAuswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.Ohne
        Me.objAuswahl.HesAlsBe = False
        Me.objAuswahl.KreditorKontoAuszug = False
        Me.objAuswahl.KredsAlsBe = False
        Me.objAuswahl.Location = New System.Drawing.Point(12, 27)
        Me.objAuswahl.Margin = New System.Windows.Forms.Padding(4)
        Me.objAuswahl.Name = "objAuswahl"
        Me.objAuswahl.ObjBezeichner = "ObjNummer"
        Me.objAuswahl.OrderParamter = ""
        Me.objAuswahl.PerDatumBuchungsjahr = 0
        Me.objAuswahl.SachkontenAlsBe = False
        Me.objAuswahl.SachkontenAuswahl = False
        Me.objAuswahl.SachkontenDruck = False
        Me.objAuswahl.SelectKlausel = ""
        Me.objAuswahl.Size = New System.Drawing.Size(471, 126)
        Me.objAuswahl.SubBn = False
        Me.objAuswahl.TabellenBezeichner = "ObjDaten"
        Me.objAuswahl.TabIndex = 17
        Me.objAuswahl.ZusatzParameter = ""
        '
        'DruckenStarten
        '
        Me.DruckenStarten.Location = New System.Drawing.Point(347, 349)
        Me.DruckenStarten.Name = "DruckenStarten"
        Me.DruckenStarten.Size = New System.Drawing.Size(118, 37)
        Me.DruckenStarten.TabIndex = 16
        Me.DruckenStarten.Text = "Verarbeitung starten"
        Me.DruckenStarten.UseVisualStyleBackColor = True
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(471, 354)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(91, 32)
        Me.Designer.TabIndex = 21
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label2.Location = New System.Drawing.Point(9, 157)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(569, 13)
        Me.Label2.TabIndex = 100001
        Me.Label2.Text = "Druckoptionen  _________________________________________________________________________________"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label3.Location = New System.Drawing.Point(10, 316)
        Me.Label3.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(565, 13)
        Me.Label3.TabIndex = 100002
        Me.Label3.Text = "Druckaktivitäten  _______________________________________________________________________________"
        '
        'grpAusrichtung
        '
        Me.grpAusrichtung.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.grpAusrichtung.Controls.Add(Me.rdQuerformat)
        Me.grpAusrichtung.Controls.Add(Me.rdHochformat)
        Me.grpAusrichtung.Location = New System.Drawing.Point(359, 186)
        Me.grpAusrichtung.Name = "grpAusrichtung"
        Me.grpAusrichtung.Size = New System.Drawing.Size(124, 121)
        Me.grpAusrichtung.TabIndex = 100005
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
        'frmBilanz
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(594, 425)
        Me.Controls.Add(Me.grpAusrichtung)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.objAuswahl)
        Me.Controls.Add(Me.DruckenStarten)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmBilanz"
        Me.Text = "frmBilanz"
        Me.Controls.SetChildIndex(Me.DruckenStarten, 0)
        Me.Controls.SetChildIndex(Me.objAuswahl, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.grpAusrichtung, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpAusrichtung.ResumeLayout(False)
        Me.grpAusrichtung.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents rdGuV As System.Windows.Forms.RadioButton
    Friend WithEvents rdBilanz As System.Windows.Forms.RadioButton
    Friend WithEvents objAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents DruckenStarten As System.Windows.Forms.Button
    Friend WithEvents Designer As System.Windows.Forms.Button
    Friend WithEvents chckKonsolBilanz As System.Windows.Forms.CheckBox
    Friend WithEvents chckAlleAusgeben As System.Windows.Forms.CheckBox
    Friend WithEvents chkKeinDetail As System.Windows.Forms.CheckBox
    Friend WithEvents chkKanzlei As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents inpPerDatum As InputFeld.InputField
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents grpAusrichtung As System.Windows.Forms.GroupBox
    Friend WithEvents rdQuerformat As System.Windows.Forms.RadioButton
    Friend WithEvents rdHochformat As System.Windows.Forms.RadioButton

End Class
