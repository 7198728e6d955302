Partial Class frmExport
    Inherits quariRa.hvwStandardForm

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.ObjAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.inpVonDatum = New InputFeld.InputField()
        Me.inpBisDatum = New InputFeld.InputField()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkTrennzeichen = New System.Windows.Forms.CheckBox()
        Me.inpTrennzeichen = New InputFeld.InputField()
        Me.lstTabellenVorhanden = New System.Windows.Forms.ListBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.DruckStarten = New System.Windows.Forms.Button()
        Me.Designer = New System.Windows.Forms.Button()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.inpFileName = New InputFeld.InputField()
        Me.cmdFileSpeichern = New System.Windows.Forms.Button()
        Me.SaveFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.cmbKundenAuswahl = New System.Windows.Forms.ComboBox()
        Me.chkTabelleWaehlen = New System.Windows.Forms.CheckBox()
        Me.cmbTabellen = New System.Windows.Forms.ComboBox()
        Me.lblExpParamHeader = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.grpDateiformat = New System.Windows.Forms.GroupBox()
        Me.inpTextdateiEndung = New InputFeld.InputField()
        Me.optExcel = New System.Windows.Forms.RadioButton()
        Me.optTextdatei = New System.Windows.Forms.RadioButton()
        Me.chkMitHeaders = New System.Windows.Forms.CheckBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.chkKeineAuffuellzeichen = New System.Windows.Forms.CheckBox()
        Me.chkObjekteEinzelnSpeichern = New System.Windows.Forms.CheckBox()
        Me.grpDateiformat.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'ObjAuswahl
        '
        Me.ObjAuswahl.AbDatumEnabled = False
        Me.ObjAuswahl.AuftragJN = False
        Me.ObjAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Debitorauswahl
        Me.ObjAuswahl.AuswahlNachAdrNr = False
        Me.ObjAuswahl.BeBezeichner = ""
        Me.ObjAuswahl.BisDatumEnabled = False
        Me.ObjAuswahl.BnBezeichner = ""
        Me.ObjAuswahl.DatumBezeichnerAb = ""
        Me.ObjAuswahl.DatumBezeichnerBis = ""
        Me.ObjAuswahl.DebitorKontoAuszug = False
        Me.ObjAuswahl.DebsAlsBe = False
        Me.ObjAuswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.Suchen
        Me.ObjAuswahl.Fix6StellenErlauben = False
        Me.ObjAuswahl.HesAlsBe = False
        Me.ObjAuswahl.KreditorKontoAuszug = False
        Me.ObjAuswahl.KredsAlsBe = False
        Me.ObjAuswahl.Location = New System.Drawing.Point(12, 24)
        Me.ObjAuswahl.Margin = New System.Windows.Forms.Padding(4)
        Me.ObjAuswahl.Name = "ObjAuswahl"
        Me.ObjAuswahl.ObjBeMit0erHeBeNr = False
        Me.ObjAuswahl.ObjBezeichner = ""
        Me.ObjAuswahl.OrderParamter = ""
        Me.ObjAuswahl.PerDatumBuchungsjahr = 0
        Me.ObjAuswahl.SachkontenAlsBe = False
        Me.ObjAuswahl.SachkontenAuswahl = False
        Me.ObjAuswahl.SachkontenDruck = False
        Me.ObjAuswahl.SelectKlausel = ""
        Me.ObjAuswahl.Size = New System.Drawing.Size(575, 127)
        Me.ObjAuswahl.SubBn = False
        Me.ObjAuswahl.TabellenBezeichner = ""
        Me.ObjAuswahl.TabIndex = 6
        Me.ObjAuswahl.ZusatzParameter = ""
        '
        'inpVonDatum
        '
        Me.inpVonDatum.AnzDezimalzahlen = 0
        Me.inpVonDatum.BearbNummer = 0
        Me.inpVonDatum.Fehlermeldungen = False
        Me.inpVonDatum.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpVonDatum.KeinMinus = False
        Me.inpVonDatum.KeinTausendPkt = False
        Me.inpVonDatum.Location = New System.Drawing.Point(97, 191)
        Me.inpVonDatum.MaxWert = 7.0R
        Me.inpVonDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVonDatum.Name = "inpVonDatum"
        Me.inpVonDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpVonDatum.oldWert = Nothing
        Me.inpVonDatum.Size = New System.Drawing.Size(71, 20)
        Me.inpVonDatum.TabIndex = 7
        Me.inpVonDatum.WertVorStellen = False
        '
        'inpBisDatum
        '
        Me.inpBisDatum.AnzDezimalzahlen = 0
        Me.inpBisDatum.BearbNummer = 0
        Me.inpBisDatum.Fehlermeldungen = False
        Me.inpBisDatum.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpBisDatum.KeinMinus = False
        Me.inpBisDatum.KeinTausendPkt = False
        Me.inpBisDatum.Location = New System.Drawing.Point(203, 192)
        Me.inpBisDatum.MaxWert = 7.0R
        Me.inpBisDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBisDatum.Name = "inpBisDatum"
        Me.inpBisDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpBisDatum.oldWert = Nothing
        Me.inpBisDatum.Size = New System.Drawing.Size(71, 20)
        Me.inpBisDatum.TabIndex = 8
        Me.inpBisDatum.WertVorStellen = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(19, 194)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(72, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "Zeitraum von:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(174, 195)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(23, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "bis:"
        '
        'chkTrennzeichen
        '
        Me.chkTrennzeichen.AutoSize = True
        Me.chkTrennzeichen.Location = New System.Drawing.Point(21, 437)
        Me.chkTrennzeichen.Name = "chkTrennzeichen"
        Me.chkTrennzeichen.Size = New System.Drawing.Size(147, 17)
        Me.chkTrennzeichen.TabIndex = 11
        Me.chkTrennzeichen.Text = "Trennzeichen verwenden"
        Me.chkTrennzeichen.UseVisualStyleBackColor = True
        '
        'inpTrennzeichen
        '
        Me.inpTrennzeichen.AnzDezimalzahlen = 0
        Me.inpTrennzeichen.BearbNummer = 0
        Me.inpTrennzeichen.Fehlermeldungen = False
        Me.inpTrennzeichen.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpTrennzeichen.KeinMinus = False
        Me.inpTrennzeichen.KeinTausendPkt = False
        Me.inpTrennzeichen.Location = New System.Drawing.Point(172, 434)
        Me.inpTrennzeichen.MaxWert = 50.0R
        Me.inpTrennzeichen.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpTrennzeichen.Name = "inpTrennzeichen"
        Me.inpTrennzeichen.NullerDatumMitBuchungsJahr = 0
        Me.inpTrennzeichen.oldWert = Nothing
        Me.inpTrennzeichen.Size = New System.Drawing.Size(48, 20)
        Me.inpTrennzeichen.TabIndex = 12
        Me.inpTrennzeichen.Text = "vbTab"
        Me.inpTrennzeichen.Visible = False
        Me.inpTrennzeichen.WertVorStellen = False
        '
        'lstTabellenVorhanden
        '
        Me.lstTabellenVorhanden.FormattingEnabled = True
        Me.lstTabellenVorhanden.Location = New System.Drawing.Point(21, 280)
        Me.lstTabellenVorhanden.Name = "lstTabellenVorhanden"
        Me.lstTabellenVorhanden.Size = New System.Drawing.Size(209, 95)
        Me.lstTabellenVorhanden.TabIndex = 13
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(19, 264)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(138, 13)
        Me.Label3.TabIndex = 14
        Me.Label3.Text = "bereits erstellte Exportsätze:"
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(19, 535)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 45
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(21, 551)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(378, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 44
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(485, 535)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(102, 37)
        Me.DruckStarten.TabIndex = 40
        Me.DruckStarten.Text = "Export starten"
        Me.DruckStarten.UseVisualStyleBackColor = True
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(405, 535)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(74, 37)
        Me.Designer.TabIndex = 43
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(19, 474)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(112, 13)
        Me.Label4.TabIndex = 46
        Me.Label4.Text = "Name der Exportdatei:"
        '
        'inpFileName
        '
        Me.inpFileName.AnzDezimalzahlen = 0
        Me.inpFileName.BearbNummer = 0
        Me.inpFileName.Fehlermeldungen = False
        Me.inpFileName.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpFileName.KeinMinus = False
        Me.inpFileName.KeinTausendPkt = False
        Me.inpFileName.Location = New System.Drawing.Point(137, 471)
        Me.inpFileName.MaxWert = 200.0R
        Me.inpFileName.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpFileName.Name = "inpFileName"
        Me.inpFileName.NullerDatumMitBuchungsJahr = 0
        Me.inpFileName.oldWert = Nothing
        Me.inpFileName.Size = New System.Drawing.Size(411, 20)
        Me.inpFileName.TabIndex = 47
        Me.inpFileName.WertVorStellen = False
        '
        'cmdFileSpeichern
        '
        Me.cmdFileSpeichern.Location = New System.Drawing.Point(554, 469)
        Me.cmdFileSpeichern.Name = "cmdFileSpeichern"
        Me.cmdFileSpeichern.Size = New System.Drawing.Size(33, 23)
        Me.cmdFileSpeichern.TabIndex = 48
        Me.cmdFileSpeichern.Text = "..."
        Me.cmdFileSpeichern.UseVisualStyleBackColor = True
        '
        'cmbKundenAuswahl
        '
        Me.cmbKundenAuswahl.FormattingEnabled = True
        Me.cmbKundenAuswahl.Location = New System.Drawing.Point(385, 187)
        Me.cmbKundenAuswahl.Name = "cmbKundenAuswahl"
        Me.cmbKundenAuswahl.Size = New System.Drawing.Size(121, 21)
        Me.cmbKundenAuswahl.TabIndex = 100001
        Me.cmbKundenAuswahl.Visible = False
        '
        'chkTabelleWaehlen
        '
        Me.chkTabelleWaehlen.AutoSize = True
        Me.chkTabelleWaehlen.Location = New System.Drawing.Point(298, 214)
        Me.chkTabelleWaehlen.Name = "chkTabelleWaehlen"
        Me.chkTabelleWaehlen.Size = New System.Drawing.Size(142, 17)
        Me.chkTabelleWaehlen.TabIndex = 100002
        Me.chkTabelleWaehlen.Text = "Buchungen aus Tabelle:"
        Me.chkTabelleWaehlen.UseVisualStyleBackColor = True
        Me.chkTabelleWaehlen.Visible = False
        '
        'cmbTabellen
        '
        Me.cmbTabellen.FormattingEnabled = True
        Me.cmbTabellen.Location = New System.Drawing.Point(435, 204)
        Me.cmbTabellen.Name = "cmbTabellen"
        Me.cmbTabellen.Size = New System.Drawing.Size(140, 21)
        Me.cmbTabellen.TabIndex = 100003
        Me.cmbTabellen.Visible = False
        '
        'lblExpParamHeader
        '
        Me.lblExpParamHeader.AutoSize = True
        Me.lblExpParamHeader.Location = New System.Drawing.Point(295, 190)
        Me.lblExpParamHeader.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.lblExpParamHeader.Name = "lblExpParamHeader"
        Me.lblExpParamHeader.Size = New System.Drawing.Size(87, 13)
        Me.lblExpParamHeader.TabIndex = 100004
        Me.lblExpParamHeader.Text = "Exportparameter:"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.SystemColors.Control
        Me.Label6.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label6.Location = New System.Drawing.Point(19, 155)
        Me.Label6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(568, 13)
        Me.Label6.TabIndex = 100005
        Me.Label6.Text = "Exportzeitraum  _________________________________________________________________________________"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.SystemColors.Control
        Me.Label7.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label7.Location = New System.Drawing.Point(19, 228)
        Me.Label7.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(570, 13)
        Me.Label7.TabIndex = 100006
        Me.Label7.Text = "Exportparameter  ________________________________________________________________________________"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.SystemColors.Control
        Me.Label8.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label8.Location = New System.Drawing.Point(20, 509)
        Me.Label8.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(572, 13)
        Me.Label8.TabIndex = 100007
        Me.Label8.Text = "Exportaktivitäten  ________________________________________________________________________________"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(516, 316)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(59, 46)
        Me.Button1.TabIndex = 100008
        Me.Button1.Text = "ExpFelder Definieren //TEST\\"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'grpDateiformat
        '
        Me.grpDateiformat.Controls.Add(Me.inpTextdateiEndung)
        Me.grpDateiformat.Controls.Add(Me.optExcel)
        Me.grpDateiformat.Controls.Add(Me.optTextdatei)
        Me.grpDateiformat.Location = New System.Drawing.Point(288, 280)
        Me.grpDateiformat.Name = "grpDateiformat"
        Me.grpDateiformat.Size = New System.Drawing.Size(222, 100)
        Me.grpDateiformat.TabIndex = 100009
        Me.grpDateiformat.TabStop = False
        Me.grpDateiformat.Text = "Format der Exportdatei"
        Me.grpDateiformat.Visible = False
        '
        'inpTextdateiEndung
        '
        Me.inpTextdateiEndung.AnzDezimalzahlen = 0
        Me.inpTextdateiEndung.BearbNummer = 0
        Me.inpTextdateiEndung.Fehlermeldungen = False
        Me.inpTextdateiEndung.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpTextdateiEndung.KeinMinus = False
        Me.inpTextdateiEndung.KeinTausendPkt = False
        Me.inpTextdateiEndung.Location = New System.Drawing.Point(171, 26)
        Me.inpTextdateiEndung.MaxWert = 4.0R
        Me.inpTextdateiEndung.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpTextdateiEndung.Name = "inpTextdateiEndung"
        Me.inpTextdateiEndung.NullerDatumMitBuchungsJahr = 0
        Me.inpTextdateiEndung.oldWert = Nothing
        Me.inpTextdateiEndung.Size = New System.Drawing.Size(32, 20)
        Me.inpTextdateiEndung.TabIndex = 2
        Me.inpTextdateiEndung.Text = ".csv"
        Me.inpTextdateiEndung.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.inpTextdateiEndung.WertVorStellen = False
        '
        'optExcel
        '
        Me.optExcel.AutoSize = True
        Me.optExcel.Location = New System.Drawing.Point(19, 59)
        Me.optExcel.Name = "optExcel"
        Me.optExcel.Size = New System.Drawing.Size(99, 17)
        Me.optExcel.TabIndex = 1
        Me.optExcel.Text = "MS Excel (.xlsx)"
        Me.optExcel.UseVisualStyleBackColor = True
        '
        'optTextdatei
        '
        Me.optTextdatei.AutoSize = True
        Me.optTextdatei.Checked = True
        Me.optTextdatei.Location = New System.Drawing.Point(19, 27)
        Me.optTextdatei.Name = "optTextdatei"
        Me.optTextdatei.Size = New System.Drawing.Size(146, 17)
        Me.optTextdatei.TabIndex = 0
        Me.optTextdatei.TabStop = True
        Me.optTextdatei.Text = "Textdatei mit der Endung:"
        Me.optTextdatei.UseVisualStyleBackColor = True
        '
        'chkMitHeaders
        '
        Me.chkMitHeaders.AutoSize = True
        Me.chkMitHeaders.Location = New System.Drawing.Point(288, 401)
        Me.chkMitHeaders.Name = "chkMitHeaders"
        Me.chkMitHeaders.Size = New System.Drawing.Size(203, 17)
        Me.chkMitHeaders.TabIndex = 100010
        Me.chkMitHeaders.Text = "Exportdatei mit Überschriften erstellen"
        Me.chkMitHeaders.UseVisualStyleBackColor = True
        Me.chkMitHeaders.Visible = False
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(516, 264)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(59, 46)
        Me.Button2.TabIndex = 100011
        Me.Button2.Text = "Neuen Export starten //TEST\\"
        Me.Button2.UseVisualStyleBackColor = True
        Me.Button2.Visible = False
        '
        'chkKeineAuffuellzeichen
        '
        Me.chkKeineAuffuellzeichen.AutoSize = True
        Me.chkKeineAuffuellzeichen.Location = New System.Drawing.Point(288, 436)
        Me.chkKeineAuffuellzeichen.Name = "chkKeineAuffuellzeichen"
        Me.chkKeineAuffuellzeichen.Size = New System.Drawing.Size(126, 17)
        Me.chkKeineAuffuellzeichen.TabIndex = 100012
        Me.chkKeineAuffuellzeichen.Text = "keine Auffüll-Zeichen"
        Me.chkKeineAuffuellzeichen.UseVisualStyleBackColor = True
        Me.chkKeineAuffuellzeichen.Visible = False
        '
        'chkObjekteEinzelnSpeichern
        '
        Me.chkObjekteEinzelnSpeichern.AutoSize = True
        Me.chkObjekteEinzelnSpeichern.Location = New System.Drawing.Point(21, 401)
        Me.chkObjekteEinzelnSpeichern.Name = "chkObjekteEinzelnSpeichern"
        Me.chkObjekteEinzelnSpeichern.Size = New System.Drawing.Size(207, 17)
        Me.chkObjekteEinzelnSpeichern.TabIndex = 100013
        Me.chkObjekteEinzelnSpeichern.Text = "Objekte in separate Dateien speichern"
        Me.chkObjekteEinzelnSpeichern.UseVisualStyleBackColor = True
        '
        'frmExport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(650, 633)
        Me.Controls.Add(Me.chkObjekteEinzelnSpeichern)
        Me.Controls.Add(Me.chkKeineAuffuellzeichen)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.chkMitHeaders)
        Me.Controls.Add(Me.grpDateiformat)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.lblExpParamHeader)
        Me.Controls.Add(Me.cmbTabellen)
        Me.Controls.Add(Me.chkTabelleWaehlen)
        Me.Controls.Add(Me.cmbKundenAuswahl)
        Me.Controls.Add(Me.cmdFileSpeichern)
        Me.Controls.Add(Me.inpFileName)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.DruckStarten)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.lstTabellenVorhanden)
        Me.Controls.Add(Me.inpTrennzeichen)
        Me.Controls.Add(Me.chkTrennzeichen)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.inpBisDatum)
        Me.Controls.Add(Me.ObjAuswahl)
        Me.Controls.Add(Me.inpVonDatum)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmExport"
        Me.Text = "frmExport"
        Me.Controls.SetChildIndex(Me.inpVonDatum, 0)
        Me.Controls.SetChildIndex(Me.ObjAuswahl, 0)
        Me.Controls.SetChildIndex(Me.inpBisDatum, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.chkTrennzeichen, 0)
        Me.Controls.SetChildIndex(Me.inpTrennzeichen, 0)
        Me.Controls.SetChildIndex(Me.lstTabellenVorhanden, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.DruckStarten, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.inpFileName, 0)
        Me.Controls.SetChildIndex(Me.cmdFileSpeichern, 0)
        Me.Controls.SetChildIndex(Me.cmbKundenAuswahl, 0)
        Me.Controls.SetChildIndex(Me.chkTabelleWaehlen, 0)
        Me.Controls.SetChildIndex(Me.cmbTabellen, 0)
        Me.Controls.SetChildIndex(Me.lblExpParamHeader, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.Label7, 0)
        Me.Controls.SetChildIndex(Me.Label8, 0)
        Me.Controls.SetChildIndex(Me.Button1, 0)
        Me.Controls.SetChildIndex(Me.grpDateiformat, 0)
        Me.Controls.SetChildIndex(Me.chkMitHeaders, 0)
        Me.Controls.SetChildIndex(Me.Button2, 0)
        Me.Controls.SetChildIndex(Me.chkKeineAuffuellzeichen, 0)
        Me.Controls.SetChildIndex(Me.chkObjekteEinzelnSpeichern, 0)
        Me.grpDateiformat.ResumeLayout(False)
        Me.grpDateiformat.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ObjAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents inpVonDatum As InputFeld.InputField
    Friend WithEvents inpBisDatum As InputFeld.InputField
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chkTrennzeichen As System.Windows.Forms.CheckBox
    Friend WithEvents inpTrennzeichen As InputFeld.InputField
    Friend WithEvents lstTabellenVorhanden As System.Windows.Forms.ListBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblProgress As System.Windows.Forms.Label
    Friend WithEvents progBar As System.Windows.Forms.ProgressBar
    Friend WithEvents DruckStarten As System.Windows.Forms.Button

End Class
