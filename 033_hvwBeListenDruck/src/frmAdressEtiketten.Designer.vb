<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdressEtiketten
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
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.BeAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkSubBns = New System.Windows.Forms.CheckBox()
        Me.chkMitAnrede = New System.Windows.Forms.CheckBox()
        Me.optNurWohnadr = New System.Windows.Forms.RadioButton()
        Me.optNurVersandadr = New System.Windows.Forms.RadioButton()
        Me.optVersandVorWohnadr = New System.Windows.Forms.RadioButton()
        Me.inpBeginnReihe = New InputFeld.InputField()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.inpAnzEtikettenJeBe = New InputFeld.InputField()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Designer = New System.Windows.Forms.Button()
        Me.DruckStarten = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.rdNurEigentümer = New System.Windows.Forms.RadioButton()
        Me.rdNurMieter = New System.Windows.Forms.RadioButton()
        Me.rdAlleBn = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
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
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(10, 427)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 29
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(13, 443)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(281, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 28
        '
        'BeAuswahl
        '
        Me.BeAuswahl.AbDatumEnabled = False
        Me.BeAuswahl.AuftragJN = False
        Me.BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Beauswahl
        Me.BeAuswahl.AuswahlNachAdrNr = False
        Me.BeAuswahl.BeBezeichner = "BeBeNr"
        Me.BeAuswahl.BisDatumEnabled = False
        Me.BeAuswahl.BnBezeichner = ""
        Me.BeAuswahl.DatumBezeichnerAb = ""
        Me.BeAuswahl.DatumBezeichnerBis = ""
        Me.BeAuswahl.DebitorKontoAuszug = False
        Me.BeAuswahl.DebsAlsBe = False
        Me.BeAuswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.Umsatzart_ja
        Me.BeAuswahl.Fix6StellenErlauben = False
        Me.BeAuswahl.HesAlsBe = False
        Me.BeAuswahl.KreditorKontoAuszug = False
        Me.BeAuswahl.KredsAlsBe = False
        Me.BeAuswahl.Location = New System.Drawing.Point(12, 12)
        Me.BeAuswahl.Margin = New System.Windows.Forms.Padding(4)
        Me.BeAuswahl.Name = "BeAuswahl"
        Me.BeAuswahl.ObjBeMit0erHeBeNr = False
        Me.BeAuswahl.ObjBezeichner = "BeObjNr"
        Me.BeAuswahl.OrderParamter = ""
        Me.BeAuswahl.PerDatumBuchungsjahr = 0
        Me.BeAuswahl.SachkontenAlsBe = False
        Me.BeAuswahl.SachkontenAuswahl = False
        Me.BeAuswahl.SachkontenDruck = False
        Me.BeAuswahl.SelectKlausel = ""
        Me.BeAuswahl.Size = New System.Drawing.Size(687, 126)
        Me.BeAuswahl.SubBn = False
        Me.BeAuswahl.TabellenBezeichner = "BestandseinheitsDaten"
        Me.BeAuswahl.TabIndex = 24
        Me.BeAuswahl.ZusatzParameter = ""
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.GroupBox1.Controls.Add(Me.chkSubBns)
        Me.GroupBox1.Controls.Add(Me.chkMitAnrede)
        Me.GroupBox1.Controls.Add(Me.optNurWohnadr)
        Me.GroupBox1.Controls.Add(Me.optNurVersandadr)
        Me.GroupBox1.Controls.Add(Me.optVersandVorWohnadr)
        Me.GroupBox1.Controls.Add(Me.inpBeginnReihe)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.inpAnzEtikettenJeBe)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 174)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(316, 219)
        Me.GroupBox1.TabIndex = 25
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Druckoptionen"
        '
        'chkSubBns
        '
        Me.chkSubBns.AutoSize = True
        Me.chkSubBns.Location = New System.Drawing.Point(10, 169)
        Me.chkSubBns.Name = "chkSubBns"
        Me.chkSubBns.Size = New System.Drawing.Size(123, 17)
        Me.chkSubBns.TabIndex = 16
        Me.chkSubBns.Text = "nur SubBns drucken"
        Me.chkSubBns.UseVisualStyleBackColor = True
        '
        'chkMitAnrede
        '
        Me.chkMitAnrede.AutoSize = True
        Me.chkMitAnrede.Location = New System.Drawing.Point(10, 146)
        Me.chkMitAnrede.Name = "chkMitAnrede"
        Me.chkMitAnrede.Size = New System.Drawing.Size(118, 17)
        Me.chkMitAnrede.TabIndex = 15
        Me.chkMitAnrede.Text = "mit Anrede drucken"
        Me.chkMitAnrede.UseVisualStyleBackColor = True
        '
        'optNurWohnadr
        '
        Me.optNurWohnadr.AutoSize = True
        Me.optNurWohnadr.Location = New System.Drawing.Point(10, 121)
        Me.optNurWohnadr.Name = "optNurWohnadr"
        Me.optNurWohnadr.Size = New System.Drawing.Size(117, 17)
        Me.optNurWohnadr.TabIndex = 14
        Me.optNurWohnadr.TabStop = True
        Me.optNurWohnadr.Text = "Nur Wohnadressen"
        Me.optNurWohnadr.UseVisualStyleBackColor = True
        '
        'optNurVersandadr
        '
        Me.optNurVersandadr.AutoSize = True
        Me.optNurVersandadr.Location = New System.Drawing.Point(10, 98)
        Me.optNurVersandadr.Name = "optNurVersandadr"
        Me.optNurVersandadr.Size = New System.Drawing.Size(127, 17)
        Me.optNurVersandadr.TabIndex = 13
        Me.optNurVersandadr.TabStop = True
        Me.optNurVersandadr.Text = "Nur Versandadressen"
        Me.optNurVersandadr.UseVisualStyleBackColor = True
        '
        'optVersandVorWohnadr
        '
        Me.optVersandVorWohnadr.AutoSize = True
        Me.optVersandVorWohnadr.Location = New System.Drawing.Point(10, 49)
        Me.optVersandVorWohnadr.Name = "optVersandVorWohnadr"
        Me.optVersandVorWohnadr.Size = New System.Drawing.Size(190, 43)
        Me.optVersandVorWohnadr.TabIndex = 12
        Me.optVersandVorWohnadr.TabStop = True
        Me.optVersandVorWohnadr.Text = "Wenn Versandadresse vorhanden," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "wird diese verw" & _
    "endet, sonst" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Wohnadresse"
        Me.optVersandVorWohnadr.UseVisualStyleBackColor = True
        '
        'inpBeginnReihe
        '
        Me.inpBeginnReihe.AnzDezimalzahlen = 0
        Me.inpBeginnReihe.BearbNummer = 0
        Me.inpBeginnReihe.Fehlermeldungen = False
        Me.inpBeginnReihe.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBeginnReihe.KeinMinus = True
        Me.inpBeginnReihe.KeinTausendPkt = True
        Me.inpBeginnReihe.Location = New System.Drawing.Point(152, 19)
        Me.inpBeginnReihe.MaxWert = 3
        Me.inpBeginnReihe.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeginnReihe.Name = "inpBeginnReihe"
        Me.inpBeginnReihe.NullerDatumMitBuchungsJahr = 0
        Me.inpBeginnReihe.oldWert = Nothing
        Me.inpBeginnReihe.Size = New System.Drawing.Size(37, 20)
        Me.inpBeginnReihe.TabIndex = 11
        Me.inpBeginnReihe.Text = "1"
        Me.inpBeginnReihe.WertVorStellen = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(7, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(139, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "Beginn ab Etikette in Reihe:"
        '
        'inpAnzEtikettenJeBe
        '
        Me.inpAnzEtikettenJeBe.AnzDezimalzahlen = 0
        Me.inpAnzEtikettenJeBe.BearbNummer = 0
        Me.inpAnzEtikettenJeBe.Fehlermeldungen = False
        Me.inpAnzEtikettenJeBe.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpAnzEtikettenJeBe.KeinMinus = True
        Me.inpAnzEtikettenJeBe.KeinTausendPkt = True
        Me.inpAnzEtikettenJeBe.Location = New System.Drawing.Point(151, 189)
        Me.inpAnzEtikettenJeBe.MaxWert = 3
        Me.inpAnzEtikettenJeBe.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAnzEtikettenJeBe.Name = "inpAnzEtikettenJeBe"
        Me.inpAnzEtikettenJeBe.NullerDatumMitBuchungsJahr = 0
        Me.inpAnzEtikettenJeBe.oldWert = Nothing
        Me.inpAnzEtikettenJeBe.Size = New System.Drawing.Size(37, 20)
        Me.inpAnzEtikettenJeBe.TabIndex = 9
        Me.inpAnzEtikettenJeBe.Text = "1"
        Me.inpAnzEtikettenJeBe.Visible = False
        Me.inpAnzEtikettenJeBe.WertVorStellen = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(23, 193)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(122, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Anzahl Etiketten pro BE:"
        Me.Label2.Visible = False
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(439, 436)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(102, 28)
        Me.Designer.TabIndex = 27
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(300, 436)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(123, 28)
        Me.DruckStarten.TabIndex = 26
        Me.DruckStarten.Text = "Verarbeitung starten"
        Me.DruckStarten.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.GroupBox2.Controls.Add(Me.RadioButton2)
        Me.GroupBox2.Controls.Add(Me.RadioButton1)
        Me.GroupBox2.Location = New System.Drawing.Point(341, 174)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(165, 66)
        Me.GroupBox2.TabIndex = 30
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Etikettenart"
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(6, 42)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(100, 17)
        Me.RadioButton2.TabIndex = 1
        Me.RadioButton2.TabStop = True
        Me.RadioButton2.Text = "Export ins Excel"
        Me.RadioButton2.UseVisualStyleBackColor = True
        Me.RadioButton2.Visible = False
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(6, 19)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(120, 17)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "2 x 8,   99 x 33,8mm"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.GroupBox3.Controls.Add(Me.rdNurEigentümer)
        Me.GroupBox3.Controls.Add(Me.rdNurMieter)
        Me.GroupBox3.Controls.Add(Me.rdAlleBn)
        Me.GroupBox3.Location = New System.Drawing.Point(341, 264)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(165, 128)
        Me.GroupBox3.TabIndex = 100001
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Mieter/Eigentümer"
        '
        'rdNurEigentümer
        '
        Me.rdNurEigentümer.AutoSize = True
        Me.rdNurEigentümer.Location = New System.Drawing.Point(6, 72)
        Me.rdNurEigentümer.Name = "rdNurEigentümer"
        Me.rdNurEigentümer.Size = New System.Drawing.Size(96, 17)
        Me.rdNurEigentümer.TabIndex = 2
        Me.rdNurEigentümer.Text = "nur Eigentümer"
        Me.rdNurEigentümer.UseVisualStyleBackColor = True
        '
        'rdNurMieter
        '
        Me.rdNurMieter.AutoSize = True
        Me.rdNurMieter.Location = New System.Drawing.Point(6, 49)
        Me.rdNurMieter.Name = "rdNurMieter"
        Me.rdNurMieter.Size = New System.Drawing.Size(72, 17)
        Me.rdNurMieter.TabIndex = 1
        Me.rdNurMieter.Text = "nur Mieter"
        Me.rdNurMieter.UseVisualStyleBackColor = True
        '
        'rdAlleBn
        '
        Me.rdAlleBn.AutoSize = True
        Me.rdAlleBn.Checked = True
        Me.rdAlleBn.Location = New System.Drawing.Point(6, 26)
        Me.rdAlleBn.Name = "rdAlleBn"
        Me.rdAlleBn.Size = New System.Drawing.Size(118, 17)
        Me.rdAlleBn.TabIndex = 0
        Me.rdAlleBn.TabStop = True
        Me.rdAlleBn.Text = "alle Bestandnehmer"
        Me.rdAlleBn.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label1.Location = New System.Drawing.Point(10, 142)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(563, 13)
        Me.Label1.TabIndex = 100002
        Me.Label1.Text = "Druckoptionen  ________________________________________________________________________________"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label4.Location = New System.Drawing.Point(10, 405)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(571, 13)
        Me.Label4.TabIndex = 100003
        Me.Label4.Text = "Druckaktivitäten  ________________________________________________________________________________"
        '
        'frmAdressEtiketten
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(712, 475)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.BeAuswahl)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.DruckStarten)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmAdressEtiketten"
        Me.Text = "frmAdressEtiketten"
        Me.Controls.SetChildIndex(Me.DruckStarten, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.BeAuswahl, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.GroupBox3, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents BeAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents inpAnzEtikettenJeBe As InputFeld.InputField
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Designer As System.Windows.Forms.Button
    Friend WithEvents DruckStarten As System.Windows.Forms.Button
    Friend WithEvents optNurWohnadr As System.Windows.Forms.RadioButton
    Friend WithEvents optNurVersandadr As System.Windows.Forms.RadioButton
    Friend WithEvents optVersandVorWohnadr As System.Windows.Forms.RadioButton
    Friend WithEvents inpBeginnReihe As InputFeld.InputField
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkMitAnrede As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents RadioButton2 As System.Windows.Forms.RadioButton
    Friend WithEvents RadioButton1 As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents rdNurEigentümer As System.Windows.Forms.RadioButton
    Friend WithEvents rdNurMieter As System.Windows.Forms.RadioButton
    Friend WithEvents rdAlleBn As System.Windows.Forms.RadioButton
    Friend WithEvents chkSubBns As System.Windows.Forms.CheckBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
End Class
