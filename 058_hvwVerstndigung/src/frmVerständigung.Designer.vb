<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmVerständigung
    Inherits quariRa.hvwStandardForm

    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.BeAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.btnAddMailAttachments = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.chkKeinVertretenDurch = New System.Windows.Forms.CheckBox()
        Me.cmbSwiftCode = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkIbanDrucken = New System.Windows.Forms.CheckBox()
        Me.inpTextDauerrech = New InputFeld.InputField()
        Me.chkFreiTextEDV = New System.Windows.Forms.CheckBox()
        Me.inpTextEDV = New InputFeld.InputField()
        Me.chkKeineAdresse = New System.Windows.Forms.CheckBox()
        Me.chkKeineAnrede = New System.Windows.Forms.CheckBox()
        Me.chkTextDauerrechnung = New System.Windows.Forms.CheckBox()
        Me.chkTextZusatz = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.inpAnzVorschrMonate = New InputFeld.InputField()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.inpVerstDatum = New InputFeld.InputField()
        Me.chkIndMonStat = New System.Windows.Forms.CheckBox()
        Me.inpMonStatInd = New InputFeld.InputField()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkSubBn = New System.Windows.Forms.CheckBox()
        Me.cmbVerstAuswVorschrArt = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmbAuswVersAdresse = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblAddMailAttachments = New System.Windows.Forms.Label()
        Me.inpAnzLeerzeilen = New System.Windows.Forms.NumericUpDown()
        Me.chkAnzLeerzeilen = New System.Windows.Forms.CheckBox()
        Me.chkPDF = New System.Windows.Forms.CheckBox()
        Me.Designer = New System.Windows.Forms.Button()
        Me.DruckStarten = New System.Windows.Forms.Button()
        Me.ErrorProvider1 = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.fd = New System.Windows.Forms.OpenFileDialog()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.chkSonderVo = New System.Windows.Forms.CheckBox()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        CType(Me.inpAnzLeerzeilen, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.lblProgress.Location = New System.Drawing.Point(10, 703)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 40
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(13, 719)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(417, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 39
        '
        'BeAuswahl
        '
        Me.BeAuswahl.AbDatumEnabled = False
        Me.BeAuswahl.AuftragJN = False
        Me.BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Bezeichner
        Me.BeAuswahl.AuswahlNachAdrNr = False
        Me.BeAuswahl.BeBezeichner = "BeBeNr"
        Me.BeAuswahl.BisDatumEnabled = False
        Me.BeAuswahl.BnBezeichner = ""
        Me.BeAuswahl.DatumBezeichnerAb = ""
        Me.BeAuswahl.DatumBezeichnerBis = ""
        Me.BeAuswahl.DebitorKontoAuszug = False
        Me.BeAuswahl.DebsAlsBe = False
        Me.BeAuswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.BestandnehmerdatenAuswahl
        Me.BeAuswahl.Fix6StellenErlauben = False
        Me.BeAuswahl.HesAlsBe = False
        Me.BeAuswahl.KreditorKontoAuszug = False
        Me.BeAuswahl.KredsAlsBe = False
        Me.BeAuswahl.Location = New System.Drawing.Point(12, 66)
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
        Me.BeAuswahl.Size = New System.Drawing.Size(475, 126)
        Me.BeAuswahl.SubBn = False
        Me.BeAuswahl.TabellenBezeichner = "BestandnehmerDaten"
        Me.BeAuswahl.TabIndex = 35
        Me.BeAuswahl.ZusatzParameter = ""
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.GroupBox5)
        Me.GroupBox1.Controls.Add(Me.GroupBox4)
        Me.GroupBox1.Controls.Add(Me.GroupBox3)
        Me.GroupBox1.Controls.Add(Me.GroupBox2)
        Me.GroupBox1.Controls.Add(Me.lblAddMailAttachments)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 213)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(743, 442)
        Me.GroupBox1.TabIndex = 36
        Me.GroupBox1.TabStop = False
        '
        'GroupBox5
        '
        Me.GroupBox5.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.GroupBox5.Controls.Add(Me.btnAddMailAttachments)
        Me.GroupBox5.Controls.Add(Me.Label1)
        Me.GroupBox5.Location = New System.Drawing.Point(17, 369)
        Me.GroupBox5.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox5.Size = New System.Drawing.Size(694, 53)
        Me.GroupBox5.TabIndex = 42
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Visible = False
        '
        'btnAddMailAttachments
        '
        Me.btnAddMailAttachments.Location = New System.Drawing.Point(188, 20)
        Me.btnAddMailAttachments.Name = "btnAddMailAttachments"
        Me.btnAddMailAttachments.Size = New System.Drawing.Size(28, 20)
        Me.btnAddMailAttachments.TabIndex = 21
        Me.btnAddMailAttachments.Text = "..."
        Me.btnAddMailAttachments.UseVisualStyleBackColor = True
        Me.btnAddMailAttachments.Visible = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(5, 24)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(174, 13)
        Me.Label1.TabIndex = 38
        Me.Label1.Text = "zusätzliche Dokumente auswählen:"
        Me.Label1.Visible = False
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.GroupBox4.Controls.Add(Me.chkKeinVertretenDurch)
        Me.GroupBox4.Controls.Add(Me.cmbSwiftCode)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.chkIbanDrucken)
        Me.GroupBox4.Controls.Add(Me.inpTextDauerrech)
        Me.GroupBox4.Controls.Add(Me.chkFreiTextEDV)
        Me.GroupBox4.Controls.Add(Me.inpTextEDV)
        Me.GroupBox4.Controls.Add(Me.chkKeineAdresse)
        Me.GroupBox4.Controls.Add(Me.chkKeineAnrede)
        Me.GroupBox4.Controls.Add(Me.chkTextDauerrechnung)
        Me.GroupBox4.Controls.Add(Me.chkTextZusatz)
        Me.GroupBox4.Location = New System.Drawing.Point(325, 18)
        Me.GroupBox4.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox4.Size = New System.Drawing.Size(388, 340)
        Me.GroupBox4.TabIndex = 41
        Me.GroupBox4.TabStop = False
        '
        'chkKeinVertretenDurch
        '
        Me.chkKeinVertretenDurch.AutoSize = True
        Me.chkKeinVertretenDurch.Checked = True
        Me.chkKeinVertretenDurch.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkKeinVertretenDurch.Location = New System.Drawing.Point(11, 309)
        Me.chkKeinVertretenDurch.Name = "chkKeinVertretenDurch"
        Me.chkKeinVertretenDurch.Size = New System.Drawing.Size(161, 17)
        Me.chkKeinVertretenDurch.TabIndex = 45
        Me.chkKeinVertretenDurch.Text = """vertreten durch"" weglassen"
        Me.chkKeinVertretenDurch.UseVisualStyleBackColor = True
        Me.chkKeinVertretenDurch.Visible = False
        '
        'cmbSwiftCode
        '
        Me.cmbSwiftCode.FormattingEnabled = True
        Me.cmbSwiftCode.Location = New System.Drawing.Point(99, 275)
        Me.cmbSwiftCode.Name = "cmbSwiftCode"
        Me.cmbSwiftCode.Size = New System.Drawing.Size(89, 21)
        Me.cmbSwiftCode.TabIndex = 20
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 275)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(77, 13)
        Me.Label4.TabIndex = 44
        Me.Label4.Text = "Fremdsprache:"
        '
        'chkIbanDrucken
        '
        Me.chkIbanDrucken.AutoSize = True
        Me.chkIbanDrucken.Location = New System.Drawing.Point(11, 237)
        Me.chkIbanDrucken.Name = "chkIbanDrucken"
        Me.chkIbanDrucken.Size = New System.Drawing.Size(146, 17)
        Me.chkIbanDrucken.TabIndex = 19
        Me.chkIbanDrucken.Text = "IBAN und BIC andrucken"
        Me.chkIbanDrucken.UseVisualStyleBackColor = True
        '
        'inpTextDauerrech
        '
        Me.inpTextDauerrech.AnzDezimalzahlen = 0
        Me.inpTextDauerrech.BearbNummer = 0
        Me.inpTextDauerrech.Fehlermeldungen = False
        Me.inpTextDauerrech.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpTextDauerrech.KeinMinus = False
        Me.inpTextDauerrech.KeinTausendPkt = False
        Me.inpTextDauerrech.Location = New System.Drawing.Point(128, 114)
        Me.inpTextDauerrech.MaxWert = CType(200.0R, Decimal)
        Me.inpTextDauerrech.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpTextDauerrech.Multiline = True
        Me.inpTextDauerrech.Name = "inpTextDauerrech"
        Me.inpTextDauerrech.NullerDatumMitBuchungsJahr = 0
        Me.inpTextDauerrech.oldWert = Nothing
        Me.inpTextDauerrech.Size = New System.Drawing.Size(225, 71)
        Me.inpTextDauerrech.TabIndex = 16
        Me.inpTextDauerrech.Text = "Gilt als Dauerrechnung im Sinne des UStG ab <ABDATUM> bis auf Widerruf,"
        Me.inpTextDauerrech.WertVorStellen = False
        '
        'chkFreiTextEDV
        '
        Me.chkFreiTextEDV.AutoSize = True
        Me.chkFreiTextEDV.Location = New System.Drawing.Point(11, 205)
        Me.chkFreiTextEDV.Name = "chkFreiTextEDV"
        Me.chkFreiTextEDV.Size = New System.Drawing.Size(143, 17)
        Me.chkFreiTextEDV.TabIndex = 17
        Me.chkFreiTextEDV.Text = "Freier Text für ""EDV-Nr:"""
        Me.chkFreiTextEDV.UseVisualStyleBackColor = True
        '
        'inpTextEDV
        '
        Me.inpTextEDV.AnzDezimalzahlen = 0
        Me.inpTextEDV.BearbNummer = 0
        Me.inpTextEDV.Enabled = False
        Me.inpTextEDV.Fehlermeldungen = False
        Me.inpTextEDV.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpTextEDV.KeinMinus = False
        Me.inpTextEDV.KeinTausendPkt = False
        Me.inpTextEDV.Location = New System.Drawing.Point(160, 205)
        Me.inpTextEDV.MaxWert = CType(20.0R, Decimal)
        Me.inpTextEDV.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpTextEDV.Name = "inpTextEDV"
        Me.inpTextEDV.NullerDatumMitBuchungsJahr = 0
        Me.inpTextEDV.oldWert = Nothing
        Me.inpTextEDV.Size = New System.Drawing.Size(97, 20)
        Me.inpTextEDV.TabIndex = 18
        Me.inpTextEDV.WertVorStellen = False
        '
        'chkKeineAdresse
        '
        Me.chkKeineAdresse.Location = New System.Drawing.Point(11, 20)
        Me.chkKeineAdresse.Name = "chkKeineAdresse"
        Me.chkKeineAdresse.Size = New System.Drawing.Size(340, 26)
        Me.chkKeineAdresse.TabIndex = 12
        Me.chkKeineAdresse.Text = "Adressblock Hausverwaltung weglassen (Druck auf Firmenpapier)"
        Me.chkKeineAdresse.UseVisualStyleBackColor = True
        '
        'chkKeineAnrede
        '
        Me.chkKeineAnrede.Location = New System.Drawing.Point(11, 53)
        Me.chkKeineAnrede.Name = "chkKeineAnrede"
        Me.chkKeineAnrede.Size = New System.Drawing.Size(250, 23)
        Me.chkKeineAnrede.TabIndex = 13
        Me.chkKeineAnrede.Text = "keine Anrede vor Mitteilungstext"
        Me.chkKeineAnrede.UseVisualStyleBackColor = True
        '
        'chkTextDauerrechnung
        '
        Me.chkTextDauerrechnung.AutoSize = True
        Me.chkTextDauerrechnung.Location = New System.Drawing.Point(11, 110)
        Me.chkTextDauerrechnung.Name = "chkTextDauerrechnung"
        Me.chkTextDauerrechnung.Size = New System.Drawing.Size(100, 30)
        Me.chkTextDauerrechnung.TabIndex = 15
        Me.chkTextDauerrechnung.Text = "Text für " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Dauerrechnung"
        Me.chkTextDauerrechnung.UseVisualStyleBackColor = True
        '
        'chkTextZusatz
        '
        Me.chkTextZusatz.Location = New System.Drawing.Point(11, 82)
        Me.chkTextZusatz.Name = "chkTextZusatz"
        Me.chkTextZusatz.Size = New System.Drawing.Size(265, 20)
        Me.chkTextZusatz.TabIndex = 14
        Me.chkTextZusatz.Text = "Text ""gilt als Zusatz zum Vertrag"""
        Me.chkTextZusatz.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.GroupBox3.Controls.Add(Me.Label3)
        Me.GroupBox3.Controls.Add(Me.inpAnzVorschrMonate)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.inpVerstDatum)
        Me.GroupBox3.Controls.Add(Me.chkIndMonStat)
        Me.GroupBox3.Controls.Add(Me.inpMonStatInd)
        Me.GroupBox3.Location = New System.Drawing.Point(17, 18)
        Me.GroupBox3.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox3.Size = New System.Drawing.Size(270, 145)
        Me.GroupBox3.TabIndex = 40
        Me.GroupBox3.TabStop = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(5, 67)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(170, 13)
        Me.Label3.TabIndex = 37
        Me.Label3.Text = "Anzahl Monate der Vorschreibung:"
        '
        'inpAnzVorschrMonate
        '
        Me.inpAnzVorschrMonate.AnzDezimalzahlen = 0
        Me.inpAnzVorschrMonate.BearbNummer = 0
        Me.inpAnzVorschrMonate.Fehlermeldungen = False
        Me.inpAnzVorschrMonate.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpAnzVorschrMonate.KeinMinus = True
        Me.inpAnzVorschrMonate.KeinTausendPkt = True
        Me.inpAnzVorschrMonate.Location = New System.Drawing.Point(178, 63)
        Me.inpAnzVorschrMonate.MaxWert = CType(2.0R, Decimal)
        Me.inpAnzVorschrMonate.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAnzVorschrMonate.Name = "inpAnzVorschrMonate"
        Me.inpAnzVorschrMonate.NullerDatumMitBuchungsJahr = 0
        Me.inpAnzVorschrMonate.oldWert = Nothing
        Me.inpAnzVorschrMonate.Size = New System.Drawing.Size(56, 20)
        Me.inpAnzVorschrMonate.TabIndex = 7
        Me.inpAnzVorschrMonate.WertVorStellen = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(5, 108)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(112, 13)
        Me.Label2.TabIndex = 35
        Me.Label2.Text = "Verständigungsdatum:"
        '
        'inpVerstDatum
        '
        Me.inpVerstDatum.AnzDezimalzahlen = 0
        Me.inpVerstDatum.BearbNummer = 0
        Me.inpVerstDatum.Fehlermeldungen = False
        Me.inpVerstDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpVerstDatum.KeinMinus = False
        Me.inpVerstDatum.KeinTausendPkt = False
        Me.inpVerstDatum.Location = New System.Drawing.Point(145, 105)
        Me.inpVerstDatum.MaxWert = CType(10.0R, Decimal)
        Me.inpVerstDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVerstDatum.Name = "inpVerstDatum"
        Me.inpVerstDatum.NullerDatumMitBuchungsJahr = 1
        Me.inpVerstDatum.oldWert = Nothing
        Me.inpVerstDatum.Size = New System.Drawing.Size(89, 20)
        Me.inpVerstDatum.TabIndex = 8
        Me.inpVerstDatum.WertVorStellen = False
        '
        'chkIndMonStat
        '
        Me.chkIndMonStat.AutoSize = True
        Me.chkIndMonStat.Location = New System.Drawing.Point(16, 25)
        Me.chkIndMonStat.Name = "chkIndMonStat"
        Me.chkIndMonStat.Size = New System.Drawing.Size(113, 17)
        Me.chkIndMonStat.TabIndex = 5
        Me.chkIndMonStat.Text = "Ind. Monatsstatus:"
        Me.chkIndMonStat.UseVisualStyleBackColor = True
        '
        'inpMonStatInd
        '
        Me.inpMonStatInd.AnzDezimalzahlen = 0
        Me.inpMonStatInd.BearbNummer = 0
        Me.inpMonStatInd.Enabled = False
        Me.inpMonStatInd.Fehlermeldungen = False
        Me.inpMonStatInd.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpMonStatInd.KeinMinus = False
        Me.inpMonStatInd.KeinTausendPkt = False
        Me.inpMonStatInd.Location = New System.Drawing.Point(145, 23)
        Me.inpMonStatInd.MaxWert = CType(7.0R, Decimal)
        Me.inpMonStatInd.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpMonStatInd.Name = "inpMonStatInd"
        Me.inpMonStatInd.NullerDatumMitBuchungsJahr = 0
        Me.inpMonStatInd.oldWert = Nothing
        Me.inpMonStatInd.Size = New System.Drawing.Size(89, 20)
        Me.inpMonStatInd.TabIndex = 6
        Me.inpMonStatInd.WertVorStellen = False
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.GroupBox2.Controls.Add(Me.chkSonderVo)
        Me.GroupBox2.Controls.Add(Me.chkSubBn)
        Me.GroupBox2.Controls.Add(Me.cmbVerstAuswVorschrArt)
        Me.GroupBox2.Controls.Add(Me.Label10)
        Me.GroupBox2.Controls.Add(Me.cmbAuswVersAdresse)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Location = New System.Drawing.Point(17, 178)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(2)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(2)
        Me.GroupBox2.Size = New System.Drawing.Size(269, 180)
        Me.GroupBox2.TabIndex = 39
        Me.GroupBox2.TabStop = False
        '
        'chkSubBn
        '
        Me.chkSubBn.AutoSize = True
        Me.chkSubBn.Location = New System.Drawing.Point(16, 115)
        Me.chkSubBn.Name = "chkSubBn"
        Me.chkSubBn.Size = New System.Drawing.Size(81, 17)
        Me.chkSubBn.TabIndex = 11
        Me.chkSubBn.Text = "nur SubBns"
        Me.chkSubBn.UseVisualStyleBackColor = False
        '
        'cmbVerstAuswVorschrArt
        '
        Me.cmbVerstAuswVorschrArt.FormattingEnabled = True
        Me.cmbVerstAuswVorschrArt.Items.AddRange(New Object() {"Alle Vorschreibungsarten", "Nur BE mit Einzügen", "Nur BE mit Zahlscheinen (Standard)", "Nur BE mit Daueraufträgen"})
        Me.cmbVerstAuswVorschrArt.Location = New System.Drawing.Point(16, 79)
        Me.cmbVerstAuswVorschrArt.Name = "cmbVerstAuswVorschrArt"
        Me.cmbVerstAuswVorschrArt.Size = New System.Drawing.Size(201, 21)
        Me.cmbVerstAuswVorschrArt.TabIndex = 10
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(13, 63)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(135, 13)
        Me.Label10.TabIndex = 37
        Me.Label10.Text = "Auswahl Vorschreibungsart"
        '
        'cmbAuswVersAdresse
        '
        Me.cmbAuswVersAdresse.FormattingEnabled = True
        Me.cmbAuswVersAdresse.Items.AddRange(New Object() {"Alle ausgewählten BE", "Nur Be mit Versandadressen", "Nur BE ohne Versandadressen"})
        Me.cmbAuswVersAdresse.Location = New System.Drawing.Point(15, 38)
        Me.cmbAuswVersAdresse.Name = "cmbAuswVersAdresse"
        Me.cmbAuswVersAdresse.Size = New System.Drawing.Size(202, 21)
        Me.cmbAuswVersAdresse.TabIndex = 9
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 24)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(136, 13)
        Me.Label8.TabIndex = 35
        Me.Label8.Text = "Auswahl nach Adressarten:"
        '
        'lblAddMailAttachments
        '
        Me.lblAddMailAttachments.AutoSize = True
        Me.lblAddMailAttachments.Location = New System.Drawing.Point(18, 190)
        Me.lblAddMailAttachments.Name = "lblAddMailAttachments"
        Me.lblAddMailAttachments.Size = New System.Drawing.Size(0, 13)
        Me.lblAddMailAttachments.TabIndex = 38
        Me.lblAddMailAttachments.Visible = False
        '
        'inpAnzLeerzeilen
        '
        Me.inpAnzLeerzeilen.Enabled = False
        Me.inpAnzLeerzeilen.Location = New System.Drawing.Point(344, 758)
        Me.inpAnzLeerzeilen.Maximum = New Decimal(New Integer() {5, 0, 0, 0})
        Me.inpAnzLeerzeilen.Name = "inpAnzLeerzeilen"
        Me.inpAnzLeerzeilen.Size = New System.Drawing.Size(38, 20)
        Me.inpAnzLeerzeilen.TabIndex = 47
        Me.inpAnzLeerzeilen.Visible = False
        '
        'chkAnzLeerzeilen
        '
        Me.chkAnzLeerzeilen.AutoSize = True
        Me.chkAnzLeerzeilen.Location = New System.Drawing.Point(151, 759)
        Me.chkAnzLeerzeilen.Name = "chkAnzLeerzeilen"
        Me.chkAnzLeerzeilen.Size = New System.Drawing.Size(190, 17)
        Me.chkAnzLeerzeilen.TabIndex = 45
        Me.chkAnzLeerzeilen.Text = "Anzahl Leerzeilen vor Adress-Kopf:"
        Me.chkAnzLeerzeilen.UseVisualStyleBackColor = True
        Me.chkAnzLeerzeilen.Visible = False
        '
        'chkPDF
        '
        Me.chkPDF.AutoSize = True
        Me.chkPDF.Location = New System.Drawing.Point(13, 759)
        Me.chkPDF.Name = "chkPDF"
        Me.chkPDF.Size = New System.Drawing.Size(117, 17)
        Me.chkPDF.TabIndex = 29
        Me.chkPDF.Text = "Als PDF versenden"
        Me.chkPDF.UseVisualStyleBackColor = True
        Me.chkPDF.Visible = False
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(565, 702)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(123, 41)
        Me.Designer.TabIndex = 23
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(436, 703)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(123, 37)
        Me.DruckStarten.TabIndex = 22
        Me.DruckStarten.Text = "Verarbeitung starten"
        Me.DruckStarten.UseVisualStyleBackColor = True
        '
        'ErrorProvider1
        '
        Me.ErrorProvider1.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.ErrorProvider1.ContainerControl = Me
        '
        'fd
        '
        Me.fd.FileName = "OpenFileDialog1"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label5.Location = New System.Drawing.Point(10, 196)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(767, 13)
        Me.Label5.TabIndex = 100001
        Me.Label5.Text = "Druckoptionen  __________________________________________________________________________________________________________________"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label6.Location = New System.Drawing.Point(10, 676)
        Me.Label6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(763, 13)
        Me.Label6.TabIndex = 100002
        Me.Label6.Text = "Druckaktivitäten  ________________________________________________________________________________________________________________"
        '
        'chkSonderVo
        '
        Me.chkSonderVo.AutoSize = True
        Me.chkSonderVo.Location = New System.Drawing.Point(16, 149)
        Me.chkSonderVo.Name = "chkSonderVo"
        Me.chkSonderVo.Size = New System.Drawing.Size(232, 17)
        Me.chkSonderVo.TabIndex = 47
        Me.chkSonderVo.Text = "nur Sondervorschreibung (Zuschussposten)"
        Me.chkSonderVo.UseVisualStyleBackColor = True
        '
        'frmVerständigung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(932, 924)
        Me.Controls.Add(Me.inpAnzLeerzeilen)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.chkAnzLeerzeilen)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.BeAuswahl)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.DruckStarten)
        Me.Controls.Add(Me.chkPDF)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmVerständigung"
        Me.Text = "frmVerständigung"
        Me.Controls.SetChildIndex(Me.chkPDF, 0)
        Me.Controls.SetChildIndex(Me.DruckStarten, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.BeAuswahl, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.chkAnzLeerzeilen, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.inpAnzLeerzeilen, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.GroupBox5.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        CType(Me.inpAnzLeerzeilen, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ErrorProvider1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Private components As System.ComponentModel.IContainer
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btnAddMailAttachments As System.Windows.Forms.Button
    Friend WithEvents lblAddMailAttachments As System.Windows.Forms.Label
    Friend WithEvents chkAnzLeerzeilen As System.Windows.Forms.CheckBox
    Friend WithEvents inpAnzLeerzeilen As System.Windows.Forms.NumericUpDown
    Friend WithEvents chkPDF As System.Windows.Forms.CheckBox
    Friend WithEvents Designer As System.Windows.Forms.Button
    Friend WithEvents DruckStarten As System.Windows.Forms.Button
    Friend WithEvents ErrorProvider1 As System.Windows.Forms.ErrorProvider
    Friend WithEvents fd As System.Windows.Forms.OpenFileDialog
End Class
