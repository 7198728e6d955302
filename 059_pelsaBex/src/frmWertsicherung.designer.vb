Partial Class frmWertsicherung
    Inherits quariRa.hvwStandardForm

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpWertsichart = New System.Windows.Forms.GroupBox()
        Me.chckHr = New System.Windows.Forms.CheckBox()
        Me.optAlteWS = New System.Windows.Forms.RadioButton()
        Me.optTolPunkte = New System.Windows.Forms.RadioButton()
        Me.optRichtwert = New System.Windows.Forms.RadioButton()
        Me.optKatMzNichtAngehoben = New System.Windows.Forms.RadioButton()
        Me.optKat23 = New System.Windows.Forms.RadioButton()
        Me.optKat150 = New System.Windows.Forms.RadioButton()
        Me.optKatMzAngehoben = New System.Windows.Forms.RadioButton()
        Me.optAngMZ = New System.Windows.Forms.RadioButton()
        Me.optAlleWS = New System.Windows.Forms.RadioButton()
        Me.grpVerarb = New System.Windows.Forms.GroupBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chkMitAdressNamen = New System.Windows.Forms.CheckBox()
        Me.inpAendRichtwMon = New InputFeld.InputField()
        Me.chkAendernRichtwMonat = New System.Windows.Forms.CheckBox()
        Me.chkMonatFIX = New System.Windows.Forms.CheckBox()
        Me.chkNegativWerts = New System.Windows.Forms.CheckBox()
        Me.chkNachverrAnalyse = New System.Windows.Forms.CheckBox()
        Me.chkSubBN = New System.Windows.Forms.CheckBox()
        Me.inpNeuIndexDatum = New InputFeld.InputField()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.inpRWAlt = New InputFeld.InputField()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.grpVerarbart = New System.Windows.Forms.GroupBox()
        Me.optEchteÄnd = New System.Windows.Forms.RadioButton()
        Me.optNurKontrListe = New System.Windows.Forms.RadioButton()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.Designer = New System.Windows.Forms.Button()
        Me.DruckStarten = New System.Windows.Forms.Button()
        Me.grpIndexDat = New System.Windows.Forms.GroupBox()
        Me.inpGueltigAbDatum = New InputFeld.InputField()
        Me.lblGueltigAbDatHeader = New System.Windows.Forms.Label()
        Me.chkMitGueltigAbDatum = New System.Windows.Forms.CheckBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.inpWertsDatum = New InputFeld.InputField()
        Me.Auswahl = New AuswahlObjBeBn.Auswahl()
        Me.lblAnzahlVerarbeitete = New System.Windows.Forms.Label()
        Me.btnTestAuswahl = New System.Windows.Forms.Button()
        Me.chkMitRücksetzen = New System.Windows.Forms.CheckBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.grpWertsichart.SuspendLayout()
        Me.grpVerarb.SuspendLayout()
        Me.grpVerarbart.SuspendLayout()
        Me.grpIndexDat.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'grpWertsichart
        '
        Me.grpWertsichart.BackColor = System.Drawing.Color.LightGray
        Me.grpWertsichart.Controls.Add(Me.chckHr)
        Me.grpWertsichart.Controls.Add(Me.optAlteWS)
        Me.grpWertsichart.Controls.Add(Me.optTolPunkte)
        Me.grpWertsichart.Controls.Add(Me.optRichtwert)
        Me.grpWertsichart.Controls.Add(Me.optKatMzNichtAngehoben)
        Me.grpWertsichart.Controls.Add(Me.optKat23)
        Me.grpWertsichart.Controls.Add(Me.optKat150)
        Me.grpWertsichart.Controls.Add(Me.optKatMzAngehoben)
        Me.grpWertsichart.Controls.Add(Me.optAngMZ)
        Me.grpWertsichart.Controls.Add(Me.optAlleWS)
        Me.grpWertsichart.Location = New System.Drawing.Point(12, 345)
        Me.grpWertsichart.Name = "grpWertsichart"
        Me.grpWertsichart.Size = New System.Drawing.Size(210, 210)
        Me.grpWertsichart.TabIndex = 6
        Me.grpWertsichart.TabStop = False
        Me.grpWertsichart.Text = "Wertsicherungsarten"
        '
        'chckHr
        '
        Me.chckHr.AutoSize = True
        Me.chckHr.Location = New System.Drawing.Point(6, 187)
        Me.chckHr.Name = "chckHr"
        Me.chckHr.Size = New System.Drawing.Size(91, 17)
        Me.chckHr.TabIndex = 16
        Me.chckHr.Text = "Dienstnehmer"
        Me.chckHr.UseVisualStyleBackColor = True
        '
        'optAlteWS
        '
        Me.optAlteWS.AutoSize = True
        Me.optAlteWS.Location = New System.Drawing.Point(6, 168)
        Me.optAlteWS.Name = "optAlteWS"
        Me.optAlteWS.Size = New System.Drawing.Size(176, 17)
        Me.optAlteWS.TabIndex = 15
        Me.optAlteWS.Text = """alte"" Ws mit Nachverrechnung"
        Me.optAlteWS.UseVisualStyleBackColor = True
        '
        'optTolPunkte
        '
        Me.optTolPunkte.AutoSize = True
        Me.optTolPunkte.Location = New System.Drawing.Point(6, 149)
        Me.optTolPunkte.Name = "optTolPunkte"
        Me.optTolPunkte.Size = New System.Drawing.Size(110, 17)
        Me.optTolPunkte.TabIndex = 14
        Me.optTolPunkte.Text = "nach Tol-Punkten"
        Me.optTolPunkte.UseVisualStyleBackColor = True
        '
        'optRichtwert
        '
        Me.optRichtwert.AutoSize = True
        Me.optRichtwert.Location = New System.Drawing.Point(6, 131)
        Me.optRichtwert.Name = "optRichtwert"
        Me.optRichtwert.Size = New System.Drawing.Size(109, 17)
        Me.optRichtwert.TabIndex = 13
        Me.optRichtwert.Text = "nach Richtwerten"
        Me.optRichtwert.UseVisualStyleBackColor = True
        '
        'optKatMzNichtAngehoben
        '
        Me.optKatMzNichtAngehoben.AutoSize = True
        Me.optKatMzNichtAngehoben.Location = New System.Drawing.Point(6, 112)
        Me.optKatMzNichtAngehoben.Name = "optKatMzNichtAngehoben"
        Me.optKatMzNichtAngehoben.Size = New System.Drawing.Size(165, 17)
        Me.optKatMzNichtAngehoben.TabIndex = 12
        Me.optKatMzNichtAngehoben.Text = "Kat-Mietzins nicht angehoben"
        Me.optKatMzNichtAngehoben.UseVisualStyleBackColor = True
        '
        'optKat23
        '
        Me.optKat23.AutoSize = True
        Me.optKat23.Location = New System.Drawing.Point(6, 93)
        Me.optKat23.Name = "optKat23"
        Me.optKat23.Size = New System.Drawing.Size(102, 17)
        Me.optKat23.TabIndex = 11
        Me.optKat23.Text = "2/3-Kat-Mietzins"
        Me.optKat23.UseVisualStyleBackColor = True
        '
        'optKat150
        '
        Me.optKat150.AutoSize = True
        Me.optKat150.Location = New System.Drawing.Point(6, 75)
        Me.optKat150.Name = "optKat150"
        Me.optKat150.Size = New System.Drawing.Size(108, 17)
        Me.optKat150.TabIndex = 10
        Me.optKat150.Text = "150%Kat-Mietzins"
        Me.optKat150.UseVisualStyleBackColor = True
        '
        'optKatMzAngehoben
        '
        Me.optKatMzAngehoben.AutoSize = True
        Me.optKatMzAngehoben.Location = New System.Drawing.Point(6, 56)
        Me.optKatMzAngehoben.Name = "optKatMzAngehoben"
        Me.optKatMzAngehoben.Size = New System.Drawing.Size(139, 17)
        Me.optKatMzAngehoben.TabIndex = 9
        Me.optKatMzAngehoben.Text = "Kat-Mietzins angehoben"
        Me.optKatMzAngehoben.UseVisualStyleBackColor = True
        '
        'optAngMZ
        '
        Me.optAngMZ.AutoSize = True
        Me.optAngMZ.Location = New System.Drawing.Point(6, 37)
        Me.optAngMZ.Name = "optAngMZ"
        Me.optAngMZ.Size = New System.Drawing.Size(101, 17)
        Me.optAngMZ.TabIndex = 8
        Me.optAngMZ.Text = "angem. Mietzins"
        Me.optAngMZ.UseVisualStyleBackColor = True
        '
        'optAlleWS
        '
        Me.optAlleWS.AutoSize = True
        Me.optAlleWS.Checked = True
        Me.optAlleWS.Location = New System.Drawing.Point(6, 19)
        Me.optAlleWS.Name = "optAlleWS"
        Me.optAlleWS.Size = New System.Drawing.Size(171, 17)
        Me.optAlleWS.TabIndex = 7
        Me.optAlleWS.TabStop = True
        Me.optAlleWS.Text = "alle Wertsicherungerungstypen"
        Me.optAlleWS.UseVisualStyleBackColor = True
        '
        'grpVerarb
        '
        Me.grpVerarb.BackColor = System.Drawing.Color.LightGray
        Me.grpVerarb.Controls.Add(Me.Label5)
        Me.grpVerarb.Controls.Add(Me.chkMitAdressNamen)
        Me.grpVerarb.Controls.Add(Me.inpAendRichtwMon)
        Me.grpVerarb.Controls.Add(Me.chkAendernRichtwMonat)
        Me.grpVerarb.Controls.Add(Me.chkMonatFIX)
        Me.grpVerarb.Controls.Add(Me.chkNegativWerts)
        Me.grpVerarb.Controls.Add(Me.chkNachverrAnalyse)
        Me.grpVerarb.Controls.Add(Me.chkSubBN)
        Me.grpVerarb.Location = New System.Drawing.Point(258, 345)
        Me.grpVerarb.Name = "grpVerarb"
        Me.grpVerarb.Size = New System.Drawing.Size(241, 210)
        Me.grpVerarb.TabIndex = 17
        Me.grpVerarb.TabStop = False
        Me.grpVerarb.Text = "Optionen"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.SystemColors.AppWorkspace
        Me.Label5.Location = New System.Drawing.Point(7, 161)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(223, 13)
        Me.Label5.TabIndex = 1000011
        Me.Label5.Text = "____________________________________"
        '
        'chkMitAdressNamen
        '
        Me.chkMitAdressNamen.AutoSize = True
        Me.chkMitAdressNamen.Location = New System.Drawing.Point(6, 185)
        Me.chkMitAdressNamen.Name = "chkMitAdressNamen"
        Me.chkMitAdressNamen.Size = New System.Drawing.Size(139, 17)
        Me.chkMitAdressNamen.TabIndex = 23
        Me.chkMitAdressNamen.Text = "BN-Namen am Protokoll"
        Me.chkMitAdressNamen.UseVisualStyleBackColor = True
        '
        'inpAendRichtwMon
        '
        Me.inpAendRichtwMon.AnzDezimalzahlen = 0
        Me.inpAendRichtwMon.BearbNummer = 0
        Me.inpAendRichtwMon.Enabled = False
        Me.inpAendRichtwMon.Fehlermeldungen = False
        Me.inpAendRichtwMon.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpAendRichtwMon.KeinMinus = True
        Me.inpAendRichtwMon.KeinTausendPkt = True
        Me.inpAendRichtwMon.Location = New System.Drawing.Point(173, 136)
        Me.inpAendRichtwMon.MaxWert = New Decimal(New Integer() {2, 0, 0, 0})
        Me.inpAendRichtwMon.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAendRichtwMon.Name = "inpAendRichtwMon"
        Me.inpAendRichtwMon.NullerDatumMitBuchungsJahr = 0
        Me.inpAendRichtwMon.oldWert = Nothing
        Me.inpAendRichtwMon.Size = New System.Drawing.Size(25, 20)
        Me.inpAendRichtwMon.TabIndex = 23
        Me.inpAendRichtwMon.Text = "5"
        Me.inpAendRichtwMon.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.inpAendRichtwMon.WertVorStellen = False
        '
        'chkAendernRichtwMonat
        '
        Me.chkAendernRichtwMonat.AutoSize = True
        Me.chkAendernRichtwMonat.Location = New System.Drawing.Point(6, 138)
        Me.chkAendernRichtwMonat.Name = "chkAendernRichtwMonat"
        Me.chkAendernRichtwMonat.Size = New System.Drawing.Size(161, 17)
        Me.chkAendernRichtwMonat.TabIndex = 22
        Me.chkAendernRichtwMonat.Text = "Richtwert Monat ändern auf:"
        Me.chkAendernRichtwMonat.UseVisualStyleBackColor = True
        '
        'chkMonatFIX
        '
        Me.chkMonatFIX.AutoSize = True
        Me.chkMonatFIX.Location = New System.Drawing.Point(6, 103)
        Me.chkMonatFIX.Name = "chkMonatFIX"
        Me.chkMonatFIX.Size = New System.Drawing.Size(130, 30)
        Me.chkMonatFIX.TabIndex = 21
        Me.chkMonatFIX.Text = "Alle Wertsicherungen " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "nach fixem Monat"
        Me.chkMonatFIX.UseVisualStyleBackColor = True
        '
        'chkNegativWerts
        '
        Me.chkNegativWerts.AutoSize = True
        Me.chkNegativWerts.Location = New System.Drawing.Point(6, 72)
        Me.chkNegativWerts.Name = "chkNegativWerts"
        Me.chkNegativWerts.Size = New System.Drawing.Size(144, 30)
        Me.chkNegativWerts.TabIndex = 20
        Me.chkNegativWerts.Text = "Negativwertsicherungen " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "mitberücksichtigen"
        Me.chkNegativWerts.UseVisualStyleBackColor = True
        '
        'chkNachverrAnalyse
        '
        Me.chkNachverrAnalyse.AutoSize = True
        Me.chkNachverrAnalyse.Location = New System.Drawing.Point(6, 42)
        Me.chkNachverrAnalyse.Name = "chkNachverrAnalyse"
        Me.chkNachverrAnalyse.Size = New System.Drawing.Size(180, 30)
        Me.chkNachverrAnalyse.TabIndex = 19
        Me.chkNachverrAnalyse.Text = "bei Wertsicherung mit Nachver- " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "rechnung Analysezeilen drucken"
        Me.chkNachverrAnalyse.UseVisualStyleBackColor = True
        '
        'chkSubBN
        '
        Me.chkSubBN.AutoSize = True
        Me.chkSubBN.Location = New System.Drawing.Point(6, 20)
        Me.chkSubBN.Name = "chkSubBN"
        Me.chkSubBN.Size = New System.Drawing.Size(181, 17)
        Me.chkSubBN.TabIndex = 18
        Me.chkSubBN.Text = "SUB-Bestandnehmer verarbeiten"
        Me.chkSubBN.UseVisualStyleBackColor = True
        '
        'inpNeuIndexDatum
        '
        Me.inpNeuIndexDatum.AnzDezimalzahlen = 0
        Me.inpNeuIndexDatum.BearbNummer = 0
        Me.inpNeuIndexDatum.Fehlermeldungen = False
        Me.inpNeuIndexDatum.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpNeuIndexDatum.KeinMinus = False
        Me.inpNeuIndexDatum.KeinTausendPkt = False
        Me.inpNeuIndexDatum.Location = New System.Drawing.Point(144, 16)
        Me.inpNeuIndexDatum.MaxWert = New Decimal(New Integer() {7, 0, 0, 0})
        Me.inpNeuIndexDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpNeuIndexDatum.Name = "inpNeuIndexDatum"
        Me.inpNeuIndexDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpNeuIndexDatum.oldWert = Nothing
        Me.inpNeuIndexDatum.Size = New System.Drawing.Size(103, 20)
        Me.inpNeuIndexDatum.TabIndex = 0
        Me.inpNeuIndexDatum.WertVorStellen = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(18, 21)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(121, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = " letzer Index aus MM.JJ:"
        '
        'inpRWAlt
        '
        Me.inpRWAlt.AnzDezimalzahlen = 2
        Me.inpRWAlt.BearbNummer = 0
        Me.inpRWAlt.Fehlermeldungen = False
        Me.inpRWAlt.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpRWAlt.KeinMinus = False
        Me.inpRWAlt.KeinTausendPkt = False
        Me.inpRWAlt.Location = New System.Drawing.Point(723, 60)
        Me.inpRWAlt.MaxWert = New Decimal(New Integer() {10, 0, 0, 0})
        Me.inpRWAlt.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpRWAlt.Name = "inpRWAlt"
        Me.inpRWAlt.NullerDatumMitBuchungsJahr = 0
        Me.inpRWAlt.oldWert = Nothing
        Me.inpRWAlt.Size = New System.Drawing.Size(103, 20)
        Me.inpRWAlt.TabIndex = 100006
        Me.inpRWAlt.Text = "0,00"
        Me.inpRWAlt.Visible = False
        Me.inpRWAlt.WertVorStellen = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Enabled = False
        Me.Label1.Location = New System.Drawing.Point(597, 65)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 13)
        Me.Label1.TabIndex = 1000007
        Me.Label1.Text = "RW Alt (Standard: 2,18)"
        Me.Label1.Visible = False
        '
        'grpVerarbart
        '
        Me.grpVerarbart.BackColor = System.Drawing.Color.LightGray
        Me.grpVerarbart.Controls.Add(Me.Label6)
        Me.grpVerarbart.Controls.Add(Me.chkMitRücksetzen)
        Me.grpVerarbart.Controls.Add(Me.optEchteÄnd)
        Me.grpVerarbart.Controls.Add(Me.optNurKontrListe)
        Me.grpVerarbart.Location = New System.Drawing.Point(314, 208)
        Me.grpVerarbart.Name = "grpVerarbart"
        Me.grpVerarbart.Size = New System.Drawing.Size(185, 119)
        Me.grpVerarbart.TabIndex = 3
        Me.grpVerarbart.TabStop = False
        Me.grpVerarbart.Text = "Verarbeitungsart"
        '
        'optEchteÄnd
        '
        Me.optEchteÄnd.AutoSize = True
        Me.optEchteÄnd.BackColor = System.Drawing.Color.LightGray
        Me.optEchteÄnd.Location = New System.Drawing.Point(6, 42)
        Me.optEchteÄnd.Name = "optEchteÄnd"
        Me.optEchteÄnd.Size = New System.Drawing.Size(125, 30)
        Me.optEchteÄnd.TabIndex = 5
        Me.optEchteÄnd.Text = "Mit echten Bestands-" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "veränderungen"
        Me.optEchteÄnd.UseVisualStyleBackColor = False
        '
        'optNurKontrListe
        '
        Me.optNurKontrListe.AutoSize = True
        Me.optNurKontrListe.Checked = True
        Me.optNurKontrListe.Location = New System.Drawing.Point(6, 19)
        Me.optNurKontrListe.Name = "optNurKontrListe"
        Me.optNurKontrListe.Size = New System.Drawing.Size(98, 17)
        Me.optNurKontrListe.TabIndex = 4
        Me.optNurKontrListe.TabStop = True
        Me.optNurKontrListe.Text = "Nur Kontrollliste"
        Me.optNurKontrListe.UseVisualStyleBackColor = True
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(10, 587)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 100002
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(12, 604)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(316, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 100001
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(482, 590)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(84, 35)
        Me.Designer.TabIndex = 25
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(334, 591)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(135, 34)
        Me.DruckStarten.TabIndex = 24
        Me.DruckStarten.Text = "Verarbeitung starten"
        Me.DruckStarten.UseVisualStyleBackColor = True
        '
        'grpIndexDat
        '
        Me.grpIndexDat.BackColor = System.Drawing.Color.LightGray
        Me.grpIndexDat.Controls.Add(Me.inpGueltigAbDatum)
        Me.grpIndexDat.Controls.Add(Me.lblGueltigAbDatHeader)
        Me.grpIndexDat.Controls.Add(Me.inpNeuIndexDatum)
        Me.grpIndexDat.Controls.Add(Me.Label3)
        Me.grpIndexDat.Controls.Add(Me.chkMitGueltigAbDatum)
        Me.grpIndexDat.Location = New System.Drawing.Point(12, 208)
        Me.grpIndexDat.Name = "grpIndexDat"
        Me.grpIndexDat.Size = New System.Drawing.Size(285, 119)
        Me.grpIndexDat.TabIndex = 0
        Me.grpIndexDat.TabStop = False
        Me.grpIndexDat.Text = "Indexdatum für Verarbeitung"
        '
        'inpGueltigAbDatum
        '
        Me.inpGueltigAbDatum.AnzDezimalzahlen = 0
        Me.inpGueltigAbDatum.BearbNummer = 0
        Me.inpGueltigAbDatum.Enabled = False
        Me.inpGueltigAbDatum.Fehlermeldungen = False
        Me.inpGueltigAbDatum.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpGueltigAbDatum.KeinMinus = False
        Me.inpGueltigAbDatum.KeinTausendPkt = False
        Me.inpGueltigAbDatum.Location = New System.Drawing.Point(144, 46)
        Me.inpGueltigAbDatum.MaxWert = New Decimal(New Integer() {7, 0, 0, 0})
        Me.inpGueltigAbDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpGueltigAbDatum.Name = "inpGueltigAbDatum"
        Me.inpGueltigAbDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpGueltigAbDatum.oldWert = Nothing
        Me.inpGueltigAbDatum.Size = New System.Drawing.Size(103, 20)
        Me.inpGueltigAbDatum.TabIndex = 2
        Me.inpGueltigAbDatum.WertVorStellen = False
        '
        'lblGueltigAbDatHeader
        '
        Me.lblGueltigAbDatHeader.AutoSize = True
        Me.lblGueltigAbDatHeader.Enabled = False
        Me.lblGueltigAbDatHeader.Location = New System.Drawing.Point(23, 52)
        Me.lblGueltigAbDatHeader.Name = "lblGueltigAbDatHeader"
        Me.lblGueltigAbDatHeader.Size = New System.Drawing.Size(84, 13)
        Me.lblGueltigAbDatHeader.TabIndex = 10
        Me.lblGueltigAbDatHeader.Text = "gültig ab MM.JJ:"
        '
        'chkMitGueltigAbDatum
        '
        Me.chkMitGueltigAbDatum.AutoSize = True
        Me.chkMitGueltigAbDatum.Location = New System.Drawing.Point(9, 53)
        Me.chkMitGueltigAbDatum.Name = "chkMitGueltigAbDatum"
        Me.chkMitGueltigAbDatum.Size = New System.Drawing.Size(15, 14)
        Me.chkMitGueltigAbDatum.TabIndex = 1
        Me.chkMitGueltigAbDatum.UseVisualStyleBackColor = True
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label2.Location = New System.Drawing.Point(9, 566)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(571, 13)
        Me.Label2.TabIndex = 100002
        Me.Label2.Text = "Verarbeitungsaktivitäten  __________________________________________________________________________"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label4.Location = New System.Drawing.Point(10, 176)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(569, 13)
        Me.Label4.TabIndex = 100003
        Me.Label4.Text = "Verarbeitungsoptionen  ___________________________________________________________________________"
        '
        'inpWertsDatum
        '
        Me.inpWertsDatum.AnzDezimalzahlen = 0
        Me.inpWertsDatum.BearbNummer = 0
        Me.inpWertsDatum.Fehlermeldungen = False
        Me.inpWertsDatum.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpWertsDatum.KeinMinus = False
        Me.inpWertsDatum.KeinTausendPkt = False
        Me.inpWertsDatum.Location = New System.Drawing.Point(532, 221)
        Me.inpWertsDatum.MaxWert = New Decimal(New Integer() {7, 0, 0, 0})
        Me.inpWertsDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpWertsDatum.Name = "inpWertsDatum"
        Me.inpWertsDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpWertsDatum.oldWert = Nothing
        Me.inpWertsDatum.Size = New System.Drawing.Size(100, 20)
        Me.inpWertsDatum.TabIndex = 100004
        Me.inpWertsDatum.Visible = False
        Me.inpWertsDatum.WertVorStellen = False
        '
        'Auswahl
        '
        Me.Auswahl.AbDatumEnabled = False
        Me.Auswahl.AuftragJN = False
        Me.Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.andere
        Me.Auswahl.AuswahlNachAdrNr = False
        Me.Auswahl.BackColor = System.Drawing.Color.LightGray
        Me.Auswahl.BeBezeichner = "BeBeNr"
        Me.Auswahl.BisDatumEnabled = False
        Me.Auswahl.BnBezeichner = ""
        Me.Auswahl.DatumBezeichnerAb = ""
        Me.Auswahl.DatumBezeichnerBis = ""
        Me.Auswahl.DebitorKontoAuszug = False
        Me.Auswahl.DebsAlsBe = False
        Me.Auswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.Mehrere
        Me.Auswahl.Fix6StellenErlauben = False
        Me.Auswahl.HesAlsBe = False
        Me.Auswahl.KreditorKontoAuszug = False
        Me.Auswahl.KredsAlsBe = False
        Me.Auswahl.Location = New System.Drawing.Point(12, 27)
        Me.Auswahl.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Auswahl.Name = "Auswahl"
        Me.Auswahl.ObjBeMit0erHeBeNr = False
        Me.Auswahl.ObjBezeichner = "BeObjNr"
        Me.Auswahl.OrderParamter = ""
        Me.Auswahl.PerDatumBuchungsjahr = 0
        Me.Auswahl.SachkontenAlsBe = False
        Me.Auswahl.SachkontenAuswahl = False
        Me.Auswahl.SachkontenDruck = False
        Me.Auswahl.SelectKlausel = ""
        Me.Auswahl.Size = New System.Drawing.Size(470, 122)
        Me.Auswahl.SubBn = False
        Me.Auswahl.TabellenBezeichner = "BestandseinheitsDaten"
        Me.Auswahl.TabIndex = 6
        Me.Auswahl.ZusatzParameter = ""
        '
        'lblAnzahlVerarbeitete
        '
        Me.lblAnzahlVerarbeitete.AutoSize = True
        Me.lblAnzahlVerarbeitete.Location = New System.Drawing.Point(10, 628)
        Me.lblAnzahlVerarbeitete.Name = "lblAnzahlVerarbeitete"
        Me.lblAnzahlVerarbeitete.Size = New System.Drawing.Size(191, 13)
        Me.lblAnzahlVerarbeitete.TabIndex = 100005
        Me.lblAnzahlVerarbeitete.Text = "Anzahl Posten mit Indexverarbeitung: 0"
        Me.lblAnzahlVerarbeitete.Visible = False
        '
        'btnTestAuswahl
        '
        Me.btnTestAuswahl.Location = New System.Drawing.Point(482, 628)
        Me.btnTestAuswahl.Name = "btnTestAuswahl"
        Me.btnTestAuswahl.Size = New System.Drawing.Size(84, 23)
        Me.btnTestAuswahl.TabIndex = 1000008
        Me.btnTestAuswahl.Text = "Test AuswahlObj"
        Me.btnTestAuswahl.UseVisualStyleBackColor = True
        Me.btnTestAuswahl.Visible = False
        '
        'chkMitRücksetzen
        '
        Me.chkMitRücksetzen.AutoSize = True
        Me.chkMitRücksetzen.Location = New System.Drawing.Point(6, 88)
        Me.chkMitRücksetzen.Name = "chkMitRücksetzen"
        Me.chkMitRücksetzen.Size = New System.Drawing.Size(158, 30)
        Me.chkMitRücksetzen.TabIndex = 6
        Me.chkMitRücksetzen.Text = "mit Bestandsveränderungen" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "rücksetzen"
        Me.chkMitRücksetzen.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.ForeColor = System.Drawing.SystemColors.AppWorkspace
        Me.Label6.Location = New System.Drawing.Point(6, 70)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(158, 19)
        Me.Label6.TabIndex = 1000012
        Me.Label6.Text = "__________________________"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmWertsicherung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Silver
        Me.ClientSize = New System.Drawing.Size(910, 674)
        Me.Controls.Add(Me.btnTestAuswahl)
        Me.Controls.Add(Me.lblAnzahlVerarbeitete)
        Me.Controls.Add(Me.inpWertsDatum)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.grpIndexDat)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.DruckStarten)
        Me.Controls.Add(Me.inpRWAlt)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.grpVerarbart)
        Me.Controls.Add(Me.grpVerarb)
        Me.Controls.Add(Me.grpWertsichart)
        Me.Controls.Add(Me.Auswahl)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "frmWertsicherung"
        Me.Text = "frmWertsicherung"
        Me.Controls.SetChildIndex(Me.Auswahl, 0)
        Me.Controls.SetChildIndex(Me.grpWertsichart, 0)
        Me.Controls.SetChildIndex(Me.grpVerarb, 0)
        Me.Controls.SetChildIndex(Me.grpVerarbart, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.inpRWAlt, 0)
        Me.Controls.SetChildIndex(Me.DruckStarten, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.grpIndexDat, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.inpWertsDatum, 0)
        Me.Controls.SetChildIndex(Me.lblAnzahlVerarbeitete, 0)
        Me.Controls.SetChildIndex(Me.btnTestAuswahl, 0)
        Me.grpWertsichart.ResumeLayout(False)
        Me.grpWertsichart.PerformLayout()
        Me.grpVerarb.ResumeLayout(False)
        Me.grpVerarb.PerformLayout()
        Me.grpVerarbart.ResumeLayout(False)
        Me.grpVerarbart.PerformLayout()
        Me.grpIndexDat.ResumeLayout(False)
        Me.grpIndexDat.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents grpWertsichart As System.Windows.Forms.GroupBox
    Friend WithEvents grpVerarb As System.Windows.Forms.GroupBox
    Friend WithEvents grpVerarbart As System.Windows.Forms.GroupBox
    Friend WithEvents grpIndexDat As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents inpAendRichtwMon As InputFeld.InputField
    Friend WithEvents inpWertsDatum As InputFeld.InputField
    Friend WithEvents chkAendernRichtwMonat As System.Windows.Forms.CheckBox
    Friend WithEvents chkMonatFIX As System.Windows.Forms.CheckBox
    Friend WithEvents chkMitRücksetzen As System.Windows.Forms.CheckBox
    Friend WithEvents optNurKontrListe As System.Windows.Forms.RadioButton
    Friend WithEvents DruckStarten As System.Windows.Forms.Button
    Friend WithEvents btnTestAuswahl As System.Windows.Forms.Button
End Class
