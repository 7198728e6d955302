Partial Class frmBnKonten
    Inherits quariRa.hvwStandardForm

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.inpMahnAuswahl = New InputFeld.InputField()
        Me.rdMahnAlle = New System.Windows.Forms.RadioButton()
        Me.rdMahnNur = New System.Windows.Forms.RadioButton()
        Me.rdMahnBis = New System.Windows.Forms.RadioButton()
        Me.rdMahnAb = New System.Windows.Forms.RadioButton()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.BeAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.chkAtsAusweisen = New System.Windows.Forms.CheckBox()
        Me.chkFälligkeit = New System.Windows.Forms.CheckBox()
        Me.chkMitKorrekturen = New System.Windows.Forms.CheckBox()
        Me.chkIbanDrucken = New System.Windows.Forms.CheckBox()
        Me.chkMahnNachlaufTxt = New System.Windows.Forms.CheckBox()
        Me.chkMahnVorlaufTxt = New System.Windows.Forms.CheckBox()
        Me.chkAlsMahnung = New System.Windows.Forms.CheckBox()
        Me.chkMahnNichtDrucken = New System.Windows.Forms.CheckBox()
        Me.chkMahnNichtErhöhen = New System.Windows.Forms.CheckBox()
        Me.chkAbNullsaldo = New System.Windows.Forms.CheckBox()
        Me.cmbAuswahlBn = New System.Windows.Forms.ComboBox()
        Me.inpDatumListe = New InputFeld.InputField()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.inpDatumBis = New InputFeld.InputField()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.inpDatumAb = New InputFeld.InputField()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Designer = New System.Windows.Forms.Button()
        Me.DruckStarten = New System.Windows.Forms.Button()
        Me.ExcelExportPfadDialog = New System.Windows.Forms.SaveFileDialog()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.grpBnAuswahl = New System.Windows.Forms.GroupBox()
        Me.rdAlle = New System.Windows.Forms.RadioButton()
        Me.rdAlte = New System.Windows.Forms.RadioButton()
        Me.rdAktuelle = New System.Windows.Forms.RadioButton()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grpBnAuswahl.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'GroupBox4
        '
        Me.GroupBox4.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.GroupBox4.Controls.Add(Me.inpMahnAuswahl)
        Me.GroupBox4.Controls.Add(Me.rdMahnAlle)
        Me.GroupBox4.Controls.Add(Me.rdMahnNur)
        Me.GroupBox4.Controls.Add(Me.rdMahnBis)
        Me.GroupBox4.Controls.Add(Me.rdMahnAb)
        Me.GroupBox4.Location = New System.Drawing.Point(12, 644)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(233, 38)
        Me.GroupBox4.TabIndex = 45
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "Mahnstufenanpassung"
        '
        'inpMahnAuswahl
        '
        Me.inpMahnAuswahl.AnzDezimalzahlen = 0
        Me.inpMahnAuswahl.BearbNummer = 0
        Me.inpMahnAuswahl.Enabled = False
        Me.inpMahnAuswahl.Fehlermeldungen = False
        Me.inpMahnAuswahl.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpMahnAuswahl.KeinMinus = True
        Me.inpMahnAuswahl.KeinTausendPkt = True
        Me.inpMahnAuswahl.Location = New System.Drawing.Point(186, 14)
        Me.inpMahnAuswahl.MaxWert = New Decimal(New Integer() {2, 0, 0, 0})
        Me.inpMahnAuswahl.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpMahnAuswahl.Name = "inpMahnAuswahl"
        Me.inpMahnAuswahl.NullerDatumMitBuchungsJahr = 0
        Me.inpMahnAuswahl.oldWert = Nothing
        Me.inpMahnAuswahl.Size = New System.Drawing.Size(36, 20)
        Me.inpMahnAuswahl.TabIndex = 4
        Me.inpMahnAuswahl.Text = "99"
        Me.inpMahnAuswahl.WertVorStellen = False
        '
        'rdMahnAlle
        '
        Me.rdMahnAlle.AutoSize = True
        Me.rdMahnAlle.Checked = True
        Me.rdMahnAlle.Location = New System.Drawing.Point(6, 15)
        Me.rdMahnAlle.Name = "rdMahnAlle"
        Me.rdMahnAlle.Size = New System.Drawing.Size(41, 17)
        Me.rdMahnAlle.TabIndex = 3
        Me.rdMahnAlle.TabStop = True
        Me.rdMahnAlle.Text = "alle"
        Me.rdMahnAlle.UseVisualStyleBackColor = True
        '
        'rdMahnNur
        '
        Me.rdMahnNur.AutoSize = True
        Me.rdMahnNur.Location = New System.Drawing.Point(140, 15)
        Me.rdMahnNur.Name = "rdMahnNur"
        Me.rdMahnNur.Size = New System.Drawing.Size(40, 17)
        Me.rdMahnNur.TabIndex = 2
        Me.rdMahnNur.Text = "nur"
        Me.rdMahnNur.UseVisualStyleBackColor = True
        '
        'rdMahnBis
        '
        Me.rdMahnBis.AutoSize = True
        Me.rdMahnBis.Location = New System.Drawing.Point(96, 15)
        Me.rdMahnBis.Name = "rdMahnBis"
        Me.rdMahnBis.Size = New System.Drawing.Size(38, 17)
        Me.rdMahnBis.TabIndex = 1
        Me.rdMahnBis.Text = "bis"
        Me.rdMahnBis.UseVisualStyleBackColor = True
        '
        'rdMahnAb
        '
        Me.rdMahnAb.AutoSize = True
        Me.rdMahnAb.Location = New System.Drawing.Point(53, 15)
        Me.rdMahnAb.Name = "rdMahnAb"
        Me.rdMahnAb.Size = New System.Drawing.Size(37, 17)
        Me.rdMahnAb.TabIndex = 0
        Me.rdMahnAb.Text = "ab"
        Me.rdMahnAb.UseVisualStyleBackColor = True
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(9, 739)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 43
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(12, 755)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(384, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 42
        '
        'BeAuswahl
        '
        Me.BeAuswahl.AbDatumEnabled = False
        Me.BeAuswahl.AuftragJN = False
        Me.BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.BestandNehmer
        Me.BeAuswahl.AuswahlNachAdrNr = False
        Me.BeAuswahl.BeBezeichner = "BnBeNr"
        Me.BeAuswahl.BisDatumEnabled = False
        Me.BeAuswahl.BnBezeichner = "BnBnNr"
        Me.BeAuswahl.DatumBezeichnerAb = ""
        Me.BeAuswahl.DatumBezeichnerBis = ""
        Me.BeAuswahl.DebitorKontoAuszug = False
        Me.BeAuswahl.DebsAlsBe = False
        Me.BeAuswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.ObjBn
        Me.BeAuswahl.Fix6StellenErlauben = False
        Me.BeAuswahl.HesAlsBe = False
        Me.BeAuswahl.KreditorKontoAuszug = False
        Me.BeAuswahl.KredsAlsBe = False
        Me.BeAuswahl.Location = New System.Drawing.Point(12, 66)
        Me.BeAuswahl.Margin = New System.Windows.Forms.Padding(4)
        Me.BeAuswahl.Name = "BeAuswahl"
        Me.BeAuswahl.ObjBeMit0erHeBeNr = False
        Me.BeAuswahl.ObjBezeichner = "BnObjNr"
        Me.BeAuswahl.OrderParamter = ""
        Me.BeAuswahl.PerDatumBuchungsjahr = 0
        Me.BeAuswahl.SachkontenAlsBe = False
        Me.BeAuswahl.SachkontenAuswahl = False
        Me.BeAuswahl.SachkontenDruck = False
        Me.BeAuswahl.SelectKlausel = ""
        Me.BeAuswahl.Size = New System.Drawing.Size(475, 126)
        Me.BeAuswahl.SubBn = False
        Me.BeAuswahl.TabellenBezeichner = "BestandnehmerDaten"
        Me.BeAuswahl.TabIndex = 38
        Me.BeAuswahl.ZusatzParameter = ""
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.GroupBox1.Controls.Add(Me.chkAtsAusweisen)
        Me.GroupBox1.Controls.Add(Me.chkFälligkeit)
        Me.GroupBox1.Controls.Add(Me.chkMitKorrekturen)
        Me.GroupBox1.Controls.Add(Me.chkIbanDrucken)
        Me.GroupBox1.Controls.Add(Me.chkMahnNachlaufTxt)
        Me.GroupBox1.Controls.Add(Me.chkMahnVorlaufTxt)
        Me.GroupBox1.Controls.Add(Me.chkAlsMahnung)
        Me.GroupBox1.Controls.Add(Me.chkMahnNichtDrucken)
        Me.GroupBox1.Controls.Add(Me.chkMahnNichtErhöhen)
        Me.GroupBox1.Controls.Add(Me.chkAbNullsaldo)
        Me.GroupBox1.Controls.Add(Me.cmbAuswahlBn)
        Me.GroupBox1.Controls.Add(Me.inpDatumListe)
        Me.GroupBox1.Controls.Add(Me.Label4)
        Me.GroupBox1.Controls.Add(Me.inpDatumBis)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.inpDatumAb)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.GroupBox1.Location = New System.Drawing.Point(12, 368)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(712, 270)
        Me.GroupBox1.TabIndex = 39
        Me.GroupBox1.TabStop = False
        '
        'chkAtsAusweisen
        '
        Me.chkAtsAusweisen.AutoSize = True
        Me.chkAtsAusweisen.Location = New System.Drawing.Point(419, 126)
        Me.chkAtsAusweisen.Name = "chkAtsAusweisen"
        Me.chkAtsAusweisen.Size = New System.Drawing.Size(131, 17)
        Me.chkAtsAusweisen.TabIndex = 100010
        Me.chkAtsAusweisen.Text = "ATS Zeile ausblenden"
        Me.chkAtsAusweisen.UseVisualStyleBackColor = True
        '
        'chkFälligkeit
        '
        Me.chkFälligkeit.AutoSize = True
        Me.chkFälligkeit.Enabled = False
        Me.chkFälligkeit.Location = New System.Drawing.Point(441, 208)
        Me.chkFälligkeit.Name = "chkFälligkeit"
        Me.chkFälligkeit.Size = New System.Drawing.Size(242, 17)
        Me.chkFälligkeit.TabIndex = 100004
        Me.chkFälligkeit.Text = "Zahlungsziel / Erwünscht-Am berücksichtigen"
        Me.chkFälligkeit.UseVisualStyleBackColor = True
        '
        'chkMitKorrekturen
        '
        Me.chkMitKorrekturen.AutoSize = True
        Me.chkMitKorrekturen.Location = New System.Drawing.Point(419, 90)
        Me.chkMitKorrekturen.Name = "chkMitKorrekturen"
        Me.chkMitKorrekturen.Size = New System.Drawing.Size(136, 17)
        Me.chkMitKorrekturen.TabIndex = 100009
        Me.chkMitKorrekturen.Text = "Korrekturen mitdrucken"
        Me.chkMitKorrekturen.UseVisualStyleBackColor = True
        '
        'chkIbanDrucken
        '
        Me.chkIbanDrucken.AutoSize = True
        Me.chkIbanDrucken.Enabled = False
        Me.chkIbanDrucken.Location = New System.Drawing.Point(441, 231)
        Me.chkIbanDrucken.Name = "chkIbanDrucken"
        Me.chkIbanDrucken.Size = New System.Drawing.Size(146, 17)
        Me.chkIbanDrucken.TabIndex = 100008
        Me.chkIbanDrucken.Text = "IBAN und BIC andrucken"
        Me.chkIbanDrucken.UseVisualStyleBackColor = True
        '
        'chkMahnNachlaufTxt
        '
        Me.chkMahnNachlaufTxt.AutoSize = True
        Me.chkMahnNachlaufTxt.Enabled = False
        Me.chkMahnNachlaufTxt.Location = New System.Drawing.Point(212, 231)
        Me.chkMahnNachlaufTxt.Name = "chkMahnNachlaufTxt"
        Me.chkMahnNachlaufTxt.Size = New System.Drawing.Size(210, 17)
        Me.chkMahnNachlaufTxt.TabIndex = 100007
        Me.chkMahnNachlaufTxt.Text = "Mahnstufentext drucken (Nachlauftext)"
        Me.chkMahnNachlaufTxt.UseVisualStyleBackColor = True
        '
        'chkMahnVorlaufTxt
        '
        Me.chkMahnVorlaufTxt.AutoSize = True
        Me.chkMahnVorlaufTxt.Enabled = False
        Me.chkMahnVorlaufTxt.Location = New System.Drawing.Point(212, 208)
        Me.chkMahnVorlaufTxt.Name = "chkMahnVorlaufTxt"
        Me.chkMahnVorlaufTxt.Size = New System.Drawing.Size(201, 17)
        Me.chkMahnVorlaufTxt.TabIndex = 100006
        Me.chkMahnVorlaufTxt.Text = "Mahnung Fixteil drucken (Vorlauftext)"
        Me.chkMahnVorlaufTxt.UseVisualStyleBackColor = True
        '
        'chkAlsMahnung
        '
        Me.chkAlsMahnung.AutoSize = True
        Me.chkAlsMahnung.Location = New System.Drawing.Point(17, 177)
        Me.chkAlsMahnung.Name = "chkAlsMahnung"
        Me.chkAlsMahnung.Size = New System.Drawing.Size(152, 17)
        Me.chkAlsMahnung.TabIndex = 100005
        Me.chkAlsMahnung.Text = "Kontoauszug als Mahnung"
        Me.chkAlsMahnung.UseVisualStyleBackColor = True
        '
        'chkMahnNichtDrucken
        '
        Me.chkMahnNichtDrucken.AutoSize = True
        Me.chkMahnNichtDrucken.Enabled = False
        Me.chkMahnNichtDrucken.Location = New System.Drawing.Point(43, 231)
        Me.chkMahnNichtDrucken.Name = "chkMahnNichtDrucken"
        Me.chkMahnNichtDrucken.Size = New System.Drawing.Size(144, 17)
        Me.chkMahnNichtDrucken.TabIndex = 100003
        Me.chkMahnNichtDrucken.Text = "Mahnstufe nicht drucken"
        Me.chkMahnNichtDrucken.UseVisualStyleBackColor = True
        '
        'chkMahnNichtErhöhen
        '
        Me.chkMahnNichtErhöhen.AutoSize = True
        Me.chkMahnNichtErhöhen.Enabled = False
        Me.chkMahnNichtErhöhen.Location = New System.Drawing.Point(43, 208)
        Me.chkMahnNichtErhöhen.Name = "chkMahnNichtErhöhen"
        Me.chkMahnNichtErhöhen.Size = New System.Drawing.Size(144, 17)
        Me.chkMahnNichtErhöhen.TabIndex = 100002
        Me.chkMahnNichtErhöhen.Text = "Mahnstufe nicht erhöhen"
        Me.chkMahnNichtErhöhen.UseVisualStyleBackColor = True
        '
        'chkAbNullsaldo
        '
        Me.chkAbNullsaldo.AutoSize = True
        Me.chkAbNullsaldo.Location = New System.Drawing.Point(9, 90)
        Me.chkAbNullsaldo.Name = "chkAbNullsaldo"
        Me.chkAbNullsaldo.Size = New System.Drawing.Size(269, 17)
        Me.chkAbNullsaldo.TabIndex = 100001
        Me.chkAbNullsaldo.Text = "Alle Bewegungen ab dem letzten Nullsaldo drucken"
        Me.chkAbNullsaldo.UseVisualStyleBackColor = True
        '
        'cmbAuswahlBn
        '
        Me.cmbAuswahlBn.FormattingEnabled = True
        Me.cmbAuswahlBn.Items.AddRange(New Object() {"Alle Bestandnehmer drucken", "Nur aktuelle Bestandnehmer drucken"})
        Me.cmbAuswahlBn.Location = New System.Drawing.Point(9, 19)
        Me.cmbAuswahlBn.Name = "cmbAuswahlBn"
        Me.cmbAuswahlBn.Size = New System.Drawing.Size(248, 21)
        Me.cmbAuswahlBn.TabIndex = 14
        Me.cmbAuswahlBn.Visible = False
        '
        'inpDatumListe
        '
        Me.inpDatumListe.AnzDezimalzahlen = 0
        Me.inpDatumListe.BearbNummer = 0
        Me.inpDatumListe.Fehlermeldungen = False
        Me.inpDatumListe.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpDatumListe.KeinMinus = False
        Me.inpDatumListe.KeinTausendPkt = False
        Me.inpDatumListe.Location = New System.Drawing.Point(131, 132)
        Me.inpDatumListe.MaxWert = New Decimal(New Integer() {10, 0, 0, 0})
        Me.inpDatumListe.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpDatumListe.Name = "inpDatumListe"
        Me.inpDatumListe.NullerDatumMitBuchungsJahr = 1
        Me.inpDatumListe.oldWert = Nothing
        Me.inpDatumListe.Size = New System.Drawing.Size(90, 20)
        Me.inpDatumListe.TabIndex = 13
        Me.inpDatumListe.WertVorStellen = False
        '
        'Label4
        '
        Me.Label4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(9, 126)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(119, 26)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Datum im Kontoauszug " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(TT.MM.JJJJ):"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'inpDatumBis
        '
        Me.inpDatumBis.AnzDezimalzahlen = 0
        Me.inpDatumBis.BearbNummer = 0
        Me.inpDatumBis.Fehlermeldungen = False
        Me.inpDatumBis.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpDatumBis.KeinMinus = False
        Me.inpDatumBis.KeinTausendPkt = False
        Me.inpDatumBis.Location = New System.Drawing.Point(419, 54)
        Me.inpDatumBis.MaxWert = New Decimal(New Integer() {10, 0, 0, 0})
        Me.inpDatumBis.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpDatumBis.Name = "inpDatumBis"
        Me.inpDatumBis.NullerDatumMitBuchungsJahr = 1
        Me.inpDatumBis.oldWert = Nothing
        Me.inpDatumBis.Size = New System.Drawing.Size(90, 20)
        Me.inpDatumBis.TabIndex = 11
        Me.inpDatumBis.WertVorStellen = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(279, 57)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(134, 13)
        Me.Label3.TabIndex = 10
        Me.Label3.Text = "bis inklusive (TT.MM.JJJJ):"
        '
        'inpDatumAb
        '
        Me.inpDatumAb.AnzDezimalzahlen = 0
        Me.inpDatumAb.BearbNummer = 0
        Me.inpDatumAb.Fehlermeldungen = False
        Me.inpDatumAb.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpDatumAb.KeinMinus = False
        Me.inpDatumAb.KeinTausendPkt = False
        Me.inpDatumAb.Location = New System.Drawing.Point(167, 54)
        Me.inpDatumAb.MaxWert = New Decimal(New Integer() {10, 0, 0, 0})
        Me.inpDatumAb.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpDatumAb.Name = "inpDatumAb"
        Me.inpDatumAb.NullerDatumMitBuchungsJahr = 0
        Me.inpDatumAb.oldWert = Nothing
        Me.inpDatumAb.Size = New System.Drawing.Size(90, 20)
        Me.inpDatumAb.TabIndex = 9
        Me.inpDatumAb.WertVorStellen = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 57)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(155, 13)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Bewegungen ab (TT.MM.JJJJ):"
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(532, 742)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(123, 34)
        Me.Designer.TabIndex = 41
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(403, 742)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(123, 34)
        Me.DruckStarten.TabIndex = 40
        Me.DruckStarten.Text = "Verarbeitung starten"
        Me.DruckStarten.UseVisualStyleBackColor = True
        '
        'ExcelExportPfadDialog
        '
        Me.ExcelExportPfadDialog.DefaultExt = "xls"
        Me.ExcelExportPfadDialog.Filter = """Excel-Dateien|*.xls"""
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label1.Location = New System.Drawing.Point(15, 337)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(713, 13)
        Me.Label1.TabIndex = 100001
        Me.Label1.Text = "Druckoptionen  _________________________________________________________________________________________________________"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label5.Location = New System.Drawing.Point(15, 711)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(709, 13)
        Me.Label5.TabIndex = 100002
        Me.Label5.Text = "Druckaktivitäten  _______________________________________________________________________________________________________"
        '
        'grpBnAuswahl
        '
        Me.grpBnAuswahl.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.grpBnAuswahl.Controls.Add(Me.rdAlle)
        Me.grpBnAuswahl.Controls.Add(Me.rdAlte)
        Me.grpBnAuswahl.Controls.Add(Me.rdAktuelle)
        Me.grpBnAuswahl.Location = New System.Drawing.Point(18, 209)
        Me.grpBnAuswahl.Name = "grpBnAuswahl"
        Me.grpBnAuswahl.Size = New System.Drawing.Size(253, 112)
        Me.grpBnAuswahl.TabIndex = 100003
        Me.grpBnAuswahl.TabStop = False
        Me.grpBnAuswahl.Text = "BN-Auswahlart"
        '
        'rdAlle
        '
        Me.rdAlle.AutoSize = True
        Me.rdAlle.Checked = True
        Me.rdAlle.Location = New System.Drawing.Point(6, 80)
        Me.rdAlle.Name = "rdAlle"
        Me.rdAlle.Size = New System.Drawing.Size(118, 17)
        Me.rdAlle.TabIndex = 2
        Me.rdAlle.TabStop = True
        Me.rdAlle.Text = "alle Bestandnehmer"
        Me.rdAlle.UseVisualStyleBackColor = True
        '
        'rdAlte
        '
        Me.rdAlte.AutoSize = True
        Me.rdAlte.Enabled = False
        Me.rdAlte.Location = New System.Drawing.Point(6, 51)
        Me.rdAlte.Name = "rdAlte"
        Me.rdAlte.Size = New System.Drawing.Size(137, 17)
        Me.rdAlte.TabIndex = 1
        Me.rdAlte.Text = "nur alte Bestandnehmer"
        Me.rdAlte.UseVisualStyleBackColor = True
        '
        'rdAktuelle
        '
        Me.rdAktuelle.AutoSize = True
        Me.rdAktuelle.Location = New System.Drawing.Point(6, 22)
        Me.rdAktuelle.Name = "rdAktuelle"
        Me.rdAktuelle.Size = New System.Drawing.Size(157, 17)
        Me.rdAktuelle.TabIndex = 0
        Me.rdAktuelle.Text = "nur aktuelle Bestandnehmer"
        Me.rdAktuelle.UseVisualStyleBackColor = True
        '
        'frmBnKonten
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(832, 819)
        Me.Controls.Add(Me.grpBnAuswahl)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.BeAuswahl)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.DruckStarten)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmBnKonten"
        Me.Text = "frmBnKonten"
        Me.Controls.SetChildIndex(Me.DruckStarten, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.BeAuswahl, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.GroupBox4, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.grpBnAuswahl, 0)
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpBnAuswahl.ResumeLayout(False)
        Me.grpBnAuswahl.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents inpMahnAuswahl As InputFeld.InputField
    Friend WithEvents rdMahnAlle As System.Windows.Forms.RadioButton
    Friend WithEvents rdMahnNur As System.Windows.Forms.RadioButton
    Friend WithEvents rdMahnBis As System.Windows.Forms.RadioButton
    Friend WithEvents rdMahnAb As System.Windows.Forms.RadioButton
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents BeAuswahl As AuswahlObjBeBn.Auswahl
End Class
