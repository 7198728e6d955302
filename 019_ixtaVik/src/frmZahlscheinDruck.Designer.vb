Partial Class frmZahlscheinDruck
    Inherits quariRa.hvwStandardForm

    'WICHTIG: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.BeAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.grpStandardOptions = New System.Windows.Forms.GroupBox()
        Me.chkSubBns = New System.Windows.Forms.CheckBox()
        Me.cmbVerstAuswVorschrArt = New System.Windows.Forms.ComboBox()
        Me.lblVoArtAuswVerstQuer = New System.Windows.Forms.Label()
        Me.cmbAuswVorschrArtWertsich = New System.Windows.Forms.ComboBox()
        Me.lblNormalAuswHeader = New System.Windows.Forms.Label()
        Me.cmbAuswVersAdresse = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.chkKeineAnrede = New System.Windows.Forms.CheckBox()
        Me.chkKeineAdresse = New System.Windows.Forms.CheckBox()
        Me.chkTextDauerrechnung = New System.Windows.Forms.CheckBox()
        Me.chkGuthabenBkNachv = New System.Windows.Forms.CheckBox()
        Me.chkKeinZsDauerauftrag = New System.Windows.Forms.CheckBox()
        Me.chkZsBeiEinzug = New System.Windows.Forms.CheckBox()
        Me.Designer = New System.Windows.Forms.Button()
        Me.DruckStarten = New System.Windows.Forms.Button()
        Me.grpDruckauswahl = New System.Windows.Forms.GroupBox()
        Me.chkIndMonStat = New System.Windows.Forms.CheckBox()
        Me.inpMonStatInd = New InputFeld.InputField()
        Me.rdLeerZs = New System.Windows.Forms.RadioButton()
        Me.rdLeerZsBeDaten = New System.Windows.Forms.RadioButton()
        Me.rdNormalZs = New System.Windows.Forms.RadioButton()
        Me.grpAnzahlAuswahl = New System.Windows.Forms.GroupBox()
        Me.RadioButton15 = New System.Windows.Forms.RadioButton()
        Me.RadioButton14 = New System.Windows.Forms.RadioButton()
        Me.RadioButton13 = New System.Windows.Forms.RadioButton()
        Me.RadioButton12 = New System.Windows.Forms.RadioButton()
        Me.RadioButton11 = New System.Windows.Forms.RadioButton()
        Me.RadioButton10 = New System.Windows.Forms.RadioButton()
        Me.RadioButton9 = New System.Windows.Forms.RadioButton()
        Me.RadioButton8 = New System.Windows.Forms.RadioButton()
        Me.RadioButton7 = New System.Windows.Forms.RadioButton()
        Me.RadioButton6 = New System.Windows.Forms.RadioButton()
        Me.RadioButton5 = New System.Windows.Forms.RadioButton()
        Me.RadioButton4 = New System.Windows.Forms.RadioButton()
        Me.grpZahlschLeer = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.inpAnzLeerZS = New InputFeld.InputField()
        Me.lblVerwZweckHeader = New System.Windows.Forms.Label()
        Me.inpZSVerwendung = New InputFeld.InputField()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.inpZSKontobezeich = New InputFeld.InputField()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.inpZSBIC = New InputFeld.InputField()
        Me.lblZsIbanHeader = New System.Windows.Forms.Label()
        Me.inpZSIBAN = New InputFeld.InputField()
        Me.lblZsBetragHeader = New System.Windows.Forms.Label()
        Me.inpZSBetrag = New InputFeld.InputField()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.grpStandardOptions.SuspendLayout()
        Me.grpDruckauswahl.SuspendLayout()
        Me.grpAnzahlAuswahl.SuspendLayout()
        Me.grpZahlschLeer.SuspendLayout()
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
        Me.lblProgress.Location = New System.Drawing.Point(10, 589)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 34
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(13, 605)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(402, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 33
        '
        'BeAuswahl
        '
        Me.BeAuswahl.AbDatumEnabled = False
        Me.BeAuswahl.AuftragJN = False
        Me.BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.BestandnehmerObjekte
        Me.BeAuswahl.AuswahlNachAdrNr = False
        Me.BeAuswahl.BeBezeichner = "BeBeNr"
        Me.BeAuswahl.BisDatumEnabled = False
        Me.BeAuswahl.BnBezeichner = ""
        Me.BeAuswahl.DatumBezeichnerAb = ""
        Me.BeAuswahl.DatumBezeichnerBis = ""
        Me.BeAuswahl.DebitorKontoAuszug = False
        Me.BeAuswahl.DebsAlsBe = False
        Me.BeAuswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.BEDs
        Me.BeAuswahl.HesAlsBe = False
        Me.BeAuswahl.KreditorKontoAuszug = False
        Me.BeAuswahl.KredsAlsBe = False
        Me.BeAuswahl.Location = New System.Drawing.Point(12, 27)
        Me.BeAuswahl.Margin = New System.Windows.Forms.Padding(4)
        Me.BeAuswahl.Name = "BeAuswahl"
        Me.BeAuswahl.ObjBezeichner = "BeObjNr"
        Me.BeAuswahl.OrderParamter = ""
        Me.BeAuswahl.PerDatumBuchungsjahr = 0
        Me.BeAuswahl.SachkontenAlsBe = False
        Me.BeAuswahl.SachkontenAuswahl = False
        Me.BeAuswahl.SachkontenDruck = False
        Me.BeAuswahl.SelectKlausel = ""
        Me.BeAuswahl.Size = New System.Drawing.Size(563, 126)
        Me.BeAuswahl.SubBn = False
        Me.BeAuswahl.TabellenBezeichner = "BestandnehmerDaten"
        Me.BeAuswahl.TabIndex = 54
        Me.BeAuswahl.ZusatzParameter = ""
        '
        'grpStandardOptions
        '
        Me.grpStandardOptions.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.grpStandardOptions.Controls.Add(Me.chkSubBns)
        Me.grpStandardOptions.Controls.Add(Me.cmbVerstAuswVorschrArt)
        Me.grpStandardOptions.Controls.Add(Me.lblVoArtAuswVerstQuer)
        Me.grpStandardOptions.Controls.Add(Me.cmbAuswVorschrArtWertsich)
        Me.grpStandardOptions.Controls.Add(Me.lblNormalAuswHeader)
        Me.grpStandardOptions.Controls.Add(Me.cmbAuswVersAdresse)
        Me.grpStandardOptions.Controls.Add(Me.Label8)
        Me.grpStandardOptions.Controls.Add(Me.chkKeineAnrede)
        Me.grpStandardOptions.Controls.Add(Me.chkKeineAdresse)
        Me.grpStandardOptions.Controls.Add(Me.chkTextDauerrechnung)
        Me.grpStandardOptions.Controls.Add(Me.chkGuthabenBkNachv)
        Me.grpStandardOptions.Controls.Add(Me.chkKeinZsDauerauftrag)
        Me.grpStandardOptions.Controls.Add(Me.chkZsBeiEinzug)
        Me.grpStandardOptions.Location = New System.Drawing.Point(12, 197)
        Me.grpStandardOptions.Name = "grpStandardOptions"
        Me.grpStandardOptions.Size = New System.Drawing.Size(264, 350)
        Me.grpStandardOptions.TabIndex = 0
        Me.grpStandardOptions.TabStop = False
        Me.grpStandardOptions.Text = "Optionen"
        '
        'chkSubBns
        '
        Me.chkSubBns.Location = New System.Drawing.Point(9, 294)
        Me.chkSubBns.Name = "chkSubBns"
        Me.chkSubBns.Size = New System.Drawing.Size(239, 21)
        Me.chkSubBns.TabIndex = 28
        Me.chkSubBns.Text = "nur SubBns drucken"
        Me.chkSubBns.UseVisualStyleBackColor = True
        '
        'cmbVerstAuswVorschrArt
        '
        Me.cmbVerstAuswVorschrArt.FormattingEnabled = True
        Me.cmbVerstAuswVorschrArt.Items.AddRange(New Object() {"Alle Vorschreibungsarten", "Nur BE mit Einzügen", "Nur BE mit Zahlscheinen (Standard)", "Nur BE mit Daueraufträgen"})
        Me.cmbVerstAuswVorschrArt.Location = New System.Drawing.Point(10, 89)
        Me.cmbVerstAuswVorschrArt.Name = "cmbVerstAuswVorschrArt"
        Me.cmbVerstAuswVorschrArt.Size = New System.Drawing.Size(201, 21)
        Me.cmbVerstAuswVorschrArt.TabIndex = 20
        '
        'lblVoArtAuswVerstQuer
        '
        Me.lblVoArtAuswVerstQuer.AutoSize = True
        Me.lblVoArtAuswVerstQuer.Location = New System.Drawing.Point(7, 73)
        Me.lblVoArtAuswVerstQuer.Name = "lblVoArtAuswVerstQuer"
        Me.lblVoArtAuswVerstQuer.Size = New System.Drawing.Size(135, 13)
        Me.lblVoArtAuswVerstQuer.TabIndex = 22
        Me.lblVoArtAuswVerstQuer.Text = "Auswahl Vorschreibungsart"
        Me.lblVoArtAuswVerstQuer.Visible = False
        '
        'cmbAuswVorschrArtWertsich
        '
        Me.cmbAuswVorschrArtWertsich.FormattingEnabled = True
        Me.cmbAuswVorschrArtWertsich.Items.AddRange(New Object() {"Zahlscheine Normalauswahl", "Zahlscheine wenn Wertsicherung ", "Zahlscheine für BK-Nachverrechnung"})
        Me.cmbAuswVorschrArtWertsich.Location = New System.Drawing.Point(9, 89)
        Me.cmbAuswVorschrArtWertsich.Name = "cmbAuswVorschrArtWertsich"
        Me.cmbAuswVorschrArtWertsich.Size = New System.Drawing.Size(202, 21)
        Me.cmbAuswVorschrArtWertsich.TabIndex = 21
        Me.cmbAuswVorschrArtWertsich.Visible = False
        '
        'lblNormalAuswHeader
        '
        Me.lblNormalAuswHeader.AutoSize = True
        Me.lblNormalAuswHeader.Location = New System.Drawing.Point(6, 73)
        Me.lblNormalAuswHeader.Name = "lblNormalAuswHeader"
        Me.lblNormalAuswHeader.Size = New System.Drawing.Size(157, 13)
        Me.lblNormalAuswHeader.TabIndex = 20
        Me.lblNormalAuswHeader.Text = "Auswahl Normal/Wertsicherung"
        '
        'cmbAuswVersAdresse
        '
        Me.cmbAuswVersAdresse.FormattingEnabled = True
        Me.cmbAuswVersAdresse.Items.AddRange(New Object() {"Alle ausgewählten BE", "Nur Be mit Versandadressen", "Nur BE ohne Versandadressen"})
        Me.cmbAuswVersAdresse.Location = New System.Drawing.Point(9, 49)
        Me.cmbAuswVersAdresse.Name = "cmbAuswVersAdresse"
        Me.cmbAuswVersAdresse.Size = New System.Drawing.Size(202, 21)
        Me.cmbAuswVersAdresse.TabIndex = 19
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 35)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(136, 13)
        Me.Label8.TabIndex = 18
        Me.Label8.Text = "Auswahl nach Adressarten:"
        '
        'chkKeineAnrede
        '
        Me.chkKeineAnrede.Location = New System.Drawing.Point(10, 253)
        Me.chkKeineAnrede.Name = "chkKeineAnrede"
        Me.chkKeineAnrede.Size = New System.Drawing.Size(239, 25)
        Me.chkKeineAnrede.TabIndex = 27
        Me.chkKeineAnrede.Text = "keine Anrede vor Mitteilungstext"
        Me.chkKeineAnrede.UseVisualStyleBackColor = True
        '
        'chkKeineAdresse
        '
        Me.chkKeineAdresse.Location = New System.Drawing.Point(9, 227)
        Me.chkKeineAdresse.Name = "chkKeineAdresse"
        Me.chkKeineAdresse.Size = New System.Drawing.Size(239, 23)
        Me.chkKeineAdresse.TabIndex = 26
        Me.chkKeineAdresse.Text = "keine Adresse auf Allonge"
        Me.chkKeineAdresse.UseVisualStyleBackColor = True
        '
        'chkTextDauerrechnung
        '
        Me.chkTextDauerrechnung.Location = New System.Drawing.Point(9, 193)
        Me.chkTextDauerrechnung.Name = "chkTextDauerrechnung"
        Me.chkTextDauerrechnung.Size = New System.Drawing.Size(239, 38)
        Me.chkTextDauerrechnung.TabIndex = 25
        Me.chkTextDauerrechnung.Text = "Text: ""gilt als Dauerrechnung"""
        Me.chkTextDauerrechnung.UseVisualStyleBackColor = True
        '
        'chkGuthabenBkNachv
        '
        Me.chkGuthabenBkNachv.Location = New System.Drawing.Point(9, 174)
        Me.chkGuthabenBkNachv.Name = "chkGuthabenBkNachv"
        Me.chkGuthabenBkNachv.Size = New System.Drawing.Size(239, 23)
        Me.chkGuthabenBkNachv.TabIndex = 24
        Me.chkGuthabenBkNachv.Text = "Guthaben-ZS bei BK-Nachv. drucken"
        Me.chkGuthabenBkNachv.UseVisualStyleBackColor = True
        '
        'chkKeinZsDauerauftrag
        '
        Me.chkKeinZsDauerauftrag.Location = New System.Drawing.Point(10, 142)
        Me.chkKeinZsDauerauftrag.Name = "chkKeinZsDauerauftrag"
        Me.chkKeinZsDauerauftrag.Size = New System.Drawing.Size(239, 33)
        Me.chkKeinZsDauerauftrag.TabIndex = 23
        Me.chkKeinZsDauerauftrag.Text = "Zahlscheine bei Dauerauftrag nicht drucken"
        Me.chkKeinZsDauerauftrag.UseVisualStyleBackColor = True
        '
        'chkZsBeiEinzug
        '
        Me.chkZsBeiEinzug.Location = New System.Drawing.Point(10, 118)
        Me.chkZsBeiEinzug.Name = "chkZsBeiEinzug"
        Me.chkZsBeiEinzug.Size = New System.Drawing.Size(239, 32)
        Me.chkZsBeiEinzug.TabIndex = 22
        Me.chkZsBeiEinzug.Text = "Zahlschein auch bei Einzug drucken"
        Me.chkZsBeiEinzug.UseVisualStyleBackColor = True
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(556, 589)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(83, 37)
        Me.Designer.TabIndex = 53
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(428, 589)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(123, 37)
        Me.DruckStarten.TabIndex = 52
        Me.DruckStarten.Text = "Verarbeitung starten"
        Me.DruckStarten.UseVisualStyleBackColor = True
        '
        'grpDruckauswahl
        '
        Me.grpDruckauswahl.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.grpDruckauswahl.Controls.Add(Me.chkIndMonStat)
        Me.grpDruckauswahl.Controls.Add(Me.inpMonStatInd)
        Me.grpDruckauswahl.Controls.Add(Me.rdLeerZs)
        Me.grpDruckauswahl.Controls.Add(Me.rdLeerZsBeDaten)
        Me.grpDruckauswahl.Controls.Add(Me.rdNormalZs)
        Me.grpDruckauswahl.Location = New System.Drawing.Point(302, 197)
        Me.grpDruckauswahl.Name = "grpDruckauswahl"
        Me.grpDruckauswahl.Size = New System.Drawing.Size(155, 202)
        Me.grpDruckauswahl.TabIndex = 1
        Me.grpDruckauswahl.TabStop = False
        Me.grpDruckauswahl.Text = "Druckauswahl"
        '
        'chkIndMonStat
        '
        Me.chkIndMonStat.AutoSize = True
        Me.chkIndMonStat.Location = New System.Drawing.Point(9, 144)
        Me.chkIndMonStat.Name = "chkIndMonStat"
        Me.chkIndMonStat.Size = New System.Drawing.Size(113, 17)
        Me.chkIndMonStat.TabIndex = 32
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
        Me.inpMonStatInd.Location = New System.Drawing.Point(9, 170)
        Me.inpMonStatInd.MaxWert = 7.0R
        Me.inpMonStatInd.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpMonStatInd.Name = "inpMonStatInd"
        Me.inpMonStatInd.NullerDatumMitBuchungsJahr = 0
        Me.inpMonStatInd.oldWert = Nothing
        Me.inpMonStatInd.Size = New System.Drawing.Size(110, 20)
        Me.inpMonStatInd.TabIndex = 33
        Me.inpMonStatInd.WertVorStellen = False
        '
        'rdLeerZs
        '
        Me.rdLeerZs.AutoSize = True
        Me.rdLeerZs.Location = New System.Drawing.Point(6, 101)
        Me.rdLeerZs.Name = "rdLeerZs"
        Me.rdLeerZs.Size = New System.Drawing.Size(113, 17)
        Me.rdLeerZs.TabIndex = 31
        Me.rdLeerZs.Text = "Leere Zahlscheine"
        Me.rdLeerZs.UseVisualStyleBackColor = True
        '
        'rdLeerZsBeDaten
        '
        Me.rdLeerZsBeDaten.AutoSize = True
        Me.rdLeerZsBeDaten.Location = New System.Drawing.Point(6, 65)
        Me.rdLeerZsBeDaten.Name = "rdLeerZsBeDaten"
        Me.rdLeerZsBeDaten.Size = New System.Drawing.Size(116, 30)
        Me.rdLeerZsBeDaten.TabIndex = 30
        Me.rdLeerZsBeDaten.Text = "Leere Zahlscheine " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "mit Be-Daten"
        Me.rdLeerZsBeDaten.UseVisualStyleBackColor = True
        '
        'rdNormalZs
        '
        Me.rdNormalZs.AutoSize = True
        Me.rdNormalZs.Checked = True
        Me.rdNormalZs.Location = New System.Drawing.Point(6, 30)
        Me.rdNormalZs.Name = "rdNormalZs"
        Me.rdNormalZs.Size = New System.Drawing.Size(147, 30)
        Me.rdNormalZs.TabIndex = 29
        Me.rdNormalZs.TabStop = True
        Me.rdNormalZs.Text = "Zahlscheine mit Be-Daten" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "= Normalfall"
        Me.rdNormalZs.UseVisualStyleBackColor = True
        '
        'grpAnzahlAuswahl
        '
        Me.grpAnzahlAuswahl.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.grpAnzahlAuswahl.Controls.Add(Me.RadioButton15)
        Me.grpAnzahlAuswahl.Controls.Add(Me.RadioButton14)
        Me.grpAnzahlAuswahl.Controls.Add(Me.RadioButton13)
        Me.grpAnzahlAuswahl.Controls.Add(Me.RadioButton12)
        Me.grpAnzahlAuswahl.Controls.Add(Me.RadioButton11)
        Me.grpAnzahlAuswahl.Controls.Add(Me.RadioButton10)
        Me.grpAnzahlAuswahl.Controls.Add(Me.RadioButton9)
        Me.grpAnzahlAuswahl.Controls.Add(Me.RadioButton8)
        Me.grpAnzahlAuswahl.Controls.Add(Me.RadioButton7)
        Me.grpAnzahlAuswahl.Controls.Add(Me.RadioButton6)
        Me.grpAnzahlAuswahl.Controls.Add(Me.RadioButton5)
        Me.grpAnzahlAuswahl.Controls.Add(Me.RadioButton4)
        Me.grpAnzahlAuswahl.Location = New System.Drawing.Point(302, 417)
        Me.grpAnzahlAuswahl.Name = "grpAnzahlAuswahl"
        Me.grpAnzahlAuswahl.Size = New System.Drawing.Size(153, 131)
        Me.grpAnzahlAuswahl.TabIndex = 2
        Me.grpAnzahlAuswahl.TabStop = False
        Me.grpAnzahlAuswahl.Text = "Anzahl Zahlscheine p. BN"
        '
        'RadioButton15
        '
        Me.RadioButton15.AutoSize = True
        Me.RadioButton15.Location = New System.Drawing.Point(80, 88)
        Me.RadioButton15.Name = "RadioButton15"
        Me.RadioButton15.Size = New System.Drawing.Size(37, 17)
        Me.RadioButton15.TabIndex = 45
        Me.RadioButton15.Text = "12"
        Me.RadioButton15.UseVisualStyleBackColor = True
        '
        'RadioButton14
        '
        Me.RadioButton14.AutoSize = True
        Me.RadioButton14.Location = New System.Drawing.Point(80, 65)
        Me.RadioButton14.Name = "RadioButton14"
        Me.RadioButton14.Size = New System.Drawing.Size(37, 17)
        Me.RadioButton14.TabIndex = 44
        Me.RadioButton14.Text = "11"
        Me.RadioButton14.UseVisualStyleBackColor = True
        '
        'RadioButton13
        '
        Me.RadioButton13.AutoSize = True
        Me.RadioButton13.Location = New System.Drawing.Point(80, 42)
        Me.RadioButton13.Name = "RadioButton13"
        Me.RadioButton13.Size = New System.Drawing.Size(37, 17)
        Me.RadioButton13.TabIndex = 43
        Me.RadioButton13.Text = "10"
        Me.RadioButton13.UseVisualStyleBackColor = True
        '
        'RadioButton12
        '
        Me.RadioButton12.AutoSize = True
        Me.RadioButton12.Location = New System.Drawing.Point(80, 19)
        Me.RadioButton12.Name = "RadioButton12"
        Me.RadioButton12.Size = New System.Drawing.Size(31, 17)
        Me.RadioButton12.TabIndex = 42
        Me.RadioButton12.Text = "9"
        Me.RadioButton12.UseVisualStyleBackColor = True
        '
        'RadioButton11
        '
        Me.RadioButton11.AutoSize = True
        Me.RadioButton11.Location = New System.Drawing.Point(43, 88)
        Me.RadioButton11.Name = "RadioButton11"
        Me.RadioButton11.Size = New System.Drawing.Size(31, 17)
        Me.RadioButton11.TabIndex = 41
        Me.RadioButton11.Text = "8"
        Me.RadioButton11.UseVisualStyleBackColor = True
        '
        'RadioButton10
        '
        Me.RadioButton10.AutoSize = True
        Me.RadioButton10.Location = New System.Drawing.Point(43, 65)
        Me.RadioButton10.Name = "RadioButton10"
        Me.RadioButton10.Size = New System.Drawing.Size(31, 17)
        Me.RadioButton10.TabIndex = 40
        Me.RadioButton10.Text = "7"
        Me.RadioButton10.UseVisualStyleBackColor = True
        '
        'RadioButton9
        '
        Me.RadioButton9.AutoSize = True
        Me.RadioButton9.Location = New System.Drawing.Point(43, 42)
        Me.RadioButton9.Name = "RadioButton9"
        Me.RadioButton9.Size = New System.Drawing.Size(31, 17)
        Me.RadioButton9.TabIndex = 39
        Me.RadioButton9.Text = "6"
        Me.RadioButton9.UseVisualStyleBackColor = True
        '
        'RadioButton8
        '
        Me.RadioButton8.AutoSize = True
        Me.RadioButton8.Location = New System.Drawing.Point(43, 19)
        Me.RadioButton8.Name = "RadioButton8"
        Me.RadioButton8.Size = New System.Drawing.Size(31, 17)
        Me.RadioButton8.TabIndex = 38
        Me.RadioButton8.Text = "5"
        Me.RadioButton8.UseVisualStyleBackColor = True
        '
        'RadioButton7
        '
        Me.RadioButton7.AutoSize = True
        Me.RadioButton7.Location = New System.Drawing.Point(6, 88)
        Me.RadioButton7.Name = "RadioButton7"
        Me.RadioButton7.Size = New System.Drawing.Size(31, 17)
        Me.RadioButton7.TabIndex = 37
        Me.RadioButton7.Text = "4"
        Me.RadioButton7.UseVisualStyleBackColor = True
        '
        'RadioButton6
        '
        Me.RadioButton6.AutoSize = True
        Me.RadioButton6.Location = New System.Drawing.Point(6, 65)
        Me.RadioButton6.Name = "RadioButton6"
        Me.RadioButton6.Size = New System.Drawing.Size(31, 17)
        Me.RadioButton6.TabIndex = 36
        Me.RadioButton6.Text = "3"
        Me.RadioButton6.UseVisualStyleBackColor = True
        '
        'RadioButton5
        '
        Me.RadioButton5.AutoSize = True
        Me.RadioButton5.Location = New System.Drawing.Point(6, 42)
        Me.RadioButton5.Name = "RadioButton5"
        Me.RadioButton5.Size = New System.Drawing.Size(31, 17)
        Me.RadioButton5.TabIndex = 35
        Me.RadioButton5.Text = "2"
        Me.RadioButton5.UseVisualStyleBackColor = True
        '
        'RadioButton4
        '
        Me.RadioButton4.AutoSize = True
        Me.RadioButton4.Checked = True
        Me.RadioButton4.Location = New System.Drawing.Point(6, 19)
        Me.RadioButton4.Name = "RadioButton4"
        Me.RadioButton4.Size = New System.Drawing.Size(31, 17)
        Me.RadioButton4.TabIndex = 34
        Me.RadioButton4.TabStop = True
        Me.RadioButton4.Text = "1"
        Me.RadioButton4.UseVisualStyleBackColor = True
        '
        'grpZahlschLeer
        '
        Me.grpZahlschLeer.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.grpZahlschLeer.Controls.Add(Me.Label7)
        Me.grpZahlschLeer.Controls.Add(Me.inpAnzLeerZS)
        Me.grpZahlschLeer.Controls.Add(Me.lblVerwZweckHeader)
        Me.grpZahlschLeer.Controls.Add(Me.inpZSVerwendung)
        Me.grpZahlschLeer.Controls.Add(Me.Label5)
        Me.grpZahlschLeer.Controls.Add(Me.inpZSKontobezeich)
        Me.grpZahlschLeer.Controls.Add(Me.Label4)
        Me.grpZahlschLeer.Controls.Add(Me.inpZSBIC)
        Me.grpZahlschLeer.Controls.Add(Me.lblZsIbanHeader)
        Me.grpZahlschLeer.Controls.Add(Me.inpZSIBAN)
        Me.grpZahlschLeer.Controls.Add(Me.lblZsBetragHeader)
        Me.grpZahlschLeer.Controls.Add(Me.inpZSBetrag)
        Me.grpZahlschLeer.Location = New System.Drawing.Point(470, 197)
        Me.grpZahlschLeer.Name = "grpZahlschLeer"
        Me.grpZahlschLeer.Size = New System.Drawing.Size(239, 256)
        Me.grpZahlschLeer.TabIndex = 3
        Me.grpZahlschLeer.TabStop = False
        Me.grpZahlschLeer.Text = "Leer-Zahlschein Texteingabe"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 220)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(103, 13)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "Anzahl Zahlscheine:"
        '
        'inpAnzLeerZS
        '
        Me.inpAnzLeerZS.AnzDezimalzahlen = 0
        Me.inpAnzLeerZS.BearbNummer = 0
        Me.inpAnzLeerZS.Fehlermeldungen = False
        Me.inpAnzLeerZS.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpAnzLeerZS.KeinMinus = True
        Me.inpAnzLeerZS.KeinTausendPkt = True
        Me.inpAnzLeerZS.Location = New System.Drawing.Point(165, 211)
        Me.inpAnzLeerZS.MaxWert = 3.0R
        Me.inpAnzLeerZS.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAnzLeerZS.Name = "inpAnzLeerZS"
        Me.inpAnzLeerZS.NullerDatumMitBuchungsJahr = 0
        Me.inpAnzLeerZS.oldWert = Nothing
        Me.inpAnzLeerZS.Size = New System.Drawing.Size(54, 20)
        Me.inpAnzLeerZS.TabIndex = 51
        Me.inpAnzLeerZS.WertVorStellen = False
        '
        'lblVerwZweckHeader
        '
        Me.lblVerwZweckHeader.AutoSize = True
        Me.lblVerwZweckHeader.Location = New System.Drawing.Point(6, 154)
        Me.lblVerwZweckHeader.Name = "lblVerwZweckHeader"
        Me.lblVerwZweckHeader.Size = New System.Drawing.Size(106, 13)
        Me.lblVerwZweckHeader.TabIndex = 9
        Me.lblVerwZweckHeader.Text = "Verwendungszweck:"
        '
        'inpZSVerwendung
        '
        Me.inpZSVerwendung.AnzDezimalzahlen = 0
        Me.inpZSVerwendung.BearbNummer = 0
        Me.inpZSVerwendung.Fehlermeldungen = False
        Me.inpZSVerwendung.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpZSVerwendung.KeinMinus = False
        Me.inpZSVerwendung.KeinTausendPkt = False
        Me.inpZSVerwendung.Location = New System.Drawing.Point(9, 170)
        Me.inpZSVerwendung.MaxWert = 80.0R
        Me.inpZSVerwendung.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpZSVerwendung.Name = "inpZSVerwendung"
        Me.inpZSVerwendung.NullerDatumMitBuchungsJahr = 0
        Me.inpZSVerwendung.oldWert = Nothing
        Me.inpZSVerwendung.Size = New System.Drawing.Size(210, 20)
        Me.inpZSVerwendung.TabIndex = 50
        Me.inpZSVerwendung.WertVorStellen = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 115)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(99, 13)
        Me.Label5.TabIndex = 7
        Me.Label5.Text = "Kontobezeichnung:"
        '
        'inpZSKontobezeich
        '
        Me.inpZSKontobezeich.AnzDezimalzahlen = 0
        Me.inpZSKontobezeich.BearbNummer = 0
        Me.inpZSKontobezeich.Fehlermeldungen = False
        Me.inpZSKontobezeich.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpZSKontobezeich.KeinMinus = False
        Me.inpZSKontobezeich.KeinTausendPkt = False
        Me.inpZSKontobezeich.Location = New System.Drawing.Point(9, 131)
        Me.inpZSKontobezeich.MaxWert = 50.0R
        Me.inpZSKontobezeich.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpZSKontobezeich.Name = "inpZSKontobezeich"
        Me.inpZSKontobezeich.NullerDatumMitBuchungsJahr = 0
        Me.inpZSKontobezeich.oldWert = Nothing
        Me.inpZSKontobezeich.Size = New System.Drawing.Size(210, 20)
        Me.inpZSKontobezeich.TabIndex = 49
        Me.inpZSKontobezeich.WertVorStellen = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 89)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(27, 13)
        Me.Label4.TabIndex = 5
        Me.Label4.Text = "BIC:"
        '
        'inpZSBIC
        '
        Me.inpZSBIC.AnzDezimalzahlen = 0
        Me.inpZSBIC.BearbNummer = 0
        Me.inpZSBIC.Fehlermeldungen = False
        Me.inpZSBIC.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpZSBIC.KeinMinus = False
        Me.inpZSBIC.KeinTausendPkt = False
        Me.inpZSBIC.Location = New System.Drawing.Point(76, 86)
        Me.inpZSBIC.MaxWert = 11.0R
        Me.inpZSBIC.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpZSBIC.Name = "inpZSBIC"
        Me.inpZSBIC.NullerDatumMitBuchungsJahr = 0
        Me.inpZSBIC.oldWert = Nothing
        Me.inpZSBIC.Size = New System.Drawing.Size(143, 20)
        Me.inpZSBIC.TabIndex = 48
        Me.inpZSBIC.WertVorStellen = False
        '
        'lblZsIbanHeader
        '
        Me.lblZsIbanHeader.AutoSize = True
        Me.lblZsIbanHeader.Location = New System.Drawing.Point(6, 62)
        Me.lblZsIbanHeader.Name = "lblZsIbanHeader"
        Me.lblZsIbanHeader.Size = New System.Drawing.Size(35, 13)
        Me.lblZsIbanHeader.TabIndex = 3
        Me.lblZsIbanHeader.Text = "IBAN:"
        '
        'inpZSIBAN
        '
        Me.inpZSIBAN.AnzDezimalzahlen = 0
        Me.inpZSIBAN.BearbNummer = 0
        Me.inpZSIBAN.Fehlermeldungen = False
        Me.inpZSIBAN.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpZSIBAN.KeinMinus = False
        Me.inpZSIBAN.KeinTausendPkt = False
        Me.inpZSIBAN.Location = New System.Drawing.Point(76, 59)
        Me.inpZSIBAN.MaxWert = 35.0R
        Me.inpZSIBAN.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpZSIBAN.Name = "inpZSIBAN"
        Me.inpZSIBAN.NullerDatumMitBuchungsJahr = 0
        Me.inpZSIBAN.oldWert = Nothing
        Me.inpZSIBAN.Size = New System.Drawing.Size(143, 20)
        Me.inpZSIBAN.TabIndex = 47
        Me.inpZSIBAN.WertVorStellen = False
        '
        'lblZsBetragHeader
        '
        Me.lblZsBetragHeader.AutoSize = True
        Me.lblZsBetragHeader.Location = New System.Drawing.Point(6, 35)
        Me.lblZsBetragHeader.Name = "lblZsBetragHeader"
        Me.lblZsBetragHeader.Size = New System.Drawing.Size(41, 13)
        Me.lblZsBetragHeader.TabIndex = 1
        Me.lblZsBetragHeader.Text = "Betrag:"
        '
        'inpZSBetrag
        '
        Me.inpZSBetrag.AnzDezimalzahlen = 2
        Me.inpZSBetrag.BearbNummer = 2
        Me.inpZSBetrag.Fehlermeldungen = False
        Me.inpZSBetrag.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpZSBetrag.KeinMinus = False
        Me.inpZSBetrag.KeinTausendPkt = False
        Me.inpZSBetrag.Location = New System.Drawing.Point(76, 32)
        Me.inpZSBetrag.MaxWert = 10.0R
        Me.inpZSBetrag.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpZSBetrag.Name = "inpZSBetrag"
        Me.inpZSBetrag.NullerDatumMitBuchungsJahr = 0
        Me.inpZSBetrag.oldWert = Nothing
        Me.inpZSBetrag.Size = New System.Drawing.Size(143, 20)
        Me.inpZSBetrag.TabIndex = 46
        Me.inpZSBetrag.WertVorStellen = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label1.Location = New System.Drawing.Point(10, 167)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(725, 13)
        Me.Label1.TabIndex = 100001
        Me.Label1.Text = "Druckoptionen  ___________________________________________________________________________________________________________"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label11.Location = New System.Drawing.Point(10, 557)
        Me.Label11.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(727, 13)
        Me.Label11.TabIndex = 100002
        Me.Label11.Text = "Druckaktivitäten  __________________________________________________________________________________________________________"
        '
        'frmZahlscheinDruck
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(903, 670)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.grpZahlschLeer)
        Me.Controls.Add(Me.grpAnzahlAuswahl)
        Me.Controls.Add(Me.grpDruckauswahl)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.BeAuswahl)
        Me.Controls.Add(Me.grpStandardOptions)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.DruckStarten)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmZahlscheinDruck"
        Me.Text = "frmZahlscheinDruck"
        Me.Controls.SetChildIndex(Me.DruckStarten, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.grpStandardOptions, 0)
        Me.Controls.SetChildIndex(Me.BeAuswahl, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.grpDruckauswahl, 0)
        Me.Controls.SetChildIndex(Me.grpAnzahlAuswahl, 0)
        Me.Controls.SetChildIndex(Me.grpZahlschLeer, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label11, 0)
        Me.grpStandardOptions.ResumeLayout(False)
        Me.grpStandardOptions.PerformLayout()
        Me.grpDruckauswahl.ResumeLayout(False)
        Me.grpDruckauswahl.PerformLayout()
        Me.grpAnzahlAuswahl.ResumeLayout(False)
        Me.grpAnzahlAuswahl.PerformLayout()
        Me.grpZahlschLeer.ResumeLayout(False)
        Me.grpZahlschLeer.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
