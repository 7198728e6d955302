Partial Class frmZahlscheine
  Inherits quariRa.hvwStandardForm

  'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
  'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
  'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
  <System.Diagnostics.DebuggerStepThrough()>
  Private Sub InitializeComponent()
    Me.progBar = New System.Windows.Forms.ProgressBar()
    Me.cmdStart = New System.Windows.Forms.Button()
    Me.lblProgress = New System.Windows.Forms.Label()
    Me.inpDatumVon = New InputFeld.InputField()
    Me.lblAnzSätzeUnverbuchbar = New System.Windows.Forms.Label()
    Me.lblAnzSätzeVerbuchbar = New System.Windows.Forms.Label()
    Me.Label6 = New System.Windows.Forms.Label()
    Me.lblAnzSätzeGesamt = New System.Windows.Forms.Label()
    Me.Label8 = New System.Windows.Forms.Label()
    Me.inpBuDatum = New InputFeld.InputField()
    Me.Label4 = New System.Windows.Forms.Label()
    Me.Label7 = New System.Windows.Forms.Label()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.inpBelegNr = New InputFeld.InputField()
    Me.Label3 = New System.Windows.Forms.Label()
    Me.Label2 = New System.Windows.Forms.Label()
    Me.inpDatumBis = New InputFeld.InputField()
    Me.Label11 = New System.Windows.Forms.Label()
    Me.inpDateiName = New InputFeld.InputField()
    Me.cmdDeiAuswahl = New System.Windows.Forms.Button()
    Me.FileDialog = New System.Windows.Forms.OpenFileDialog()
    Me.lblDatumHöchstes = New System.Windows.Forms.Label()
    Me.Label10 = New System.Windows.Forms.Label()
    Me.lblDatumNiedrigstes = New System.Windows.Forms.Label()
    Me.Label13 = New System.Windows.Forms.Label()
    Me.Label5 = New System.Windows.Forms.Label()
    Me.Label9 = New System.Windows.Forms.Label()
    Me.Designer = New System.Windows.Forms.Button()
    Me.gbFormat = New System.Windows.Forms.GroupBox()
    Me.rdPva = New System.Windows.Forms.RadioButton()
    Me.rdCmt54 = New System.Windows.Forms.RadioButton()
    Me.cmdResetCsv = New System.Windows.Forms.Button()
    Me.TESTchkBuDatumWieBnBbDatum = New System.Windows.Forms.CheckBox()
    Me.rdCremul = New System.Windows.Forms.RadioButton()
    Me.gbFormat.SuspendLayout()
    Me.SuspendLayout()
    '
    'imgToolstrip
    '
    Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
    Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
    Me.imgToolstrip.ImageStream = Nothing
    '
    'progBar
    '
    Me.progBar.Location = New System.Drawing.Point(18, 474)
    Me.progBar.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
    Me.progBar.Name = "progBar"
    Me.progBar.Size = New System.Drawing.Size(396, 32)
    Me.progBar.Step = 1
    Me.progBar.TabIndex = 53
    '
    'cmdStart
    '
    Me.cmdStart.Location = New System.Drawing.Point(208, 516)
    Me.cmdStart.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
    Me.cmdStart.Name = "cmdStart"
    Me.cmdStart.Size = New System.Drawing.Size(206, 58)
    Me.cmdStart.TabIndex = 6
    Me.cmdStart.Text = "Verarbeitung starten"
    Me.cmdStart.UseVisualStyleBackColor = True
    '
    'lblProgress
    '
    Me.lblProgress.AutoSize = True
    Me.lblProgress.Location = New System.Drawing.Point(18, 449)
    Me.lblProgress.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.lblProgress.Name = "lblProgress"
    Me.lblProgress.Size = New System.Drawing.Size(155, 20)
    Me.lblProgress.TabIndex = 54
    Me.lblProgress.Text = "Warte auf Auswahl..."
    '
    'inpDatumVon
    '
    Me.inpDatumVon.AnzDezimalzahlen = 0
    Me.inpDatumVon.BearbNummer = 0
    Me.inpDatumVon.Fehlermeldungen = False
    Me.inpDatumVon.FeldType = CType(10, InputFeld.InputField.EFeldType)
    Me.inpDatumVon.KeinMinus = False
    Me.inpDatumVon.KeinTausendPkt = False
    Me.inpDatumVon.Location = New System.Drawing.Point(320, 100)
    Me.inpDatumVon.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
    Me.inpDatumVon.MaxWert = New Decimal(New Integer() {10, 0, 0, 0})
    Me.inpDatumVon.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
    Me.inpDatumVon.Name = "inpDatumVon"
    Me.inpDatumVon.NullerDatumMitBuchungsJahr = 1
    Me.inpDatumVon.oldWert = Nothing
    Me.inpDatumVon.Size = New System.Drawing.Size(98, 26)
    Me.inpDatumVon.TabIndex = 0
    Me.inpDatumVon.WertVorStellen = False
    '
    'lblAnzSätzeUnverbuchbar
    '
    Me.lblAnzSätzeUnverbuchbar.AutoSize = True
    Me.lblAnzSätzeUnverbuchbar.Location = New System.Drawing.Point(692, 516)
    Me.lblAnzSätzeUnverbuchbar.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.lblAnzSätzeUnverbuchbar.Name = "lblAnzSätzeUnverbuchbar"
    Me.lblAnzSätzeUnverbuchbar.Size = New System.Drawing.Size(18, 20)
    Me.lblAnzSätzeUnverbuchbar.TabIndex = 47
    Me.lblAnzSätzeUnverbuchbar.Text = "#"
    '
    'lblAnzSätzeVerbuchbar
    '
    Me.lblAnzSätzeVerbuchbar.AutoSize = True
    Me.lblAnzSätzeVerbuchbar.Location = New System.Drawing.Point(692, 496)
    Me.lblAnzSätzeVerbuchbar.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.lblAnzSätzeVerbuchbar.Name = "lblAnzSätzeVerbuchbar"
    Me.lblAnzSätzeVerbuchbar.Size = New System.Drawing.Size(18, 20)
    Me.lblAnzSätzeVerbuchbar.TabIndex = 46
    Me.lblAnzSätzeVerbuchbar.Text = "#"
    '
    'Label6
    '
    Me.Label6.AutoSize = True
    Me.Label6.Location = New System.Drawing.Point(432, 476)
    Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label6.Name = "Label6"
    Me.Label6.Size = New System.Drawing.Size(260, 20)
    Me.Label6.TabIndex = 42
    Me.Label6.Text = "Anzahl Sätze auf Normdatenträger:"
    '
    'lblAnzSätzeGesamt
    '
    Me.lblAnzSätzeGesamt.AutoSize = True
    Me.lblAnzSätzeGesamt.Location = New System.Drawing.Point(692, 476)
    Me.lblAnzSätzeGesamt.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.lblAnzSätzeGesamt.Name = "lblAnzSätzeGesamt"
    Me.lblAnzSätzeGesamt.Size = New System.Drawing.Size(18, 20)
    Me.lblAnzSätzeGesamt.TabIndex = 45
    Me.lblAnzSätzeGesamt.Text = "#"
    '
    'Label8
    '
    Me.Label8.AutoSize = True
    Me.Label8.Location = New System.Drawing.Point(526, 516)
    Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(157, 20)
    Me.Label8.TabIndex = 44
    Me.Label8.Text = "davon unverbuchbar:"
    '
    'inpBuDatum
    '
    Me.inpBuDatum.AnzDezimalzahlen = 0
    Me.inpBuDatum.BearbNummer = 0
    Me.inpBuDatum.Fehlermeldungen = False
    Me.inpBuDatum.FeldType = CType(10, InputFeld.InputField.EFeldType)
    Me.inpBuDatum.KeinMinus = False
    Me.inpBuDatum.KeinTausendPkt = False
    Me.inpBuDatum.Location = New System.Drawing.Point(320, 267)
    Me.inpBuDatum.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
    Me.inpBuDatum.MaxWert = New Decimal(New Integer() {10, 0, 0, 0})
    Me.inpBuDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
    Me.inpBuDatum.Name = "inpBuDatum"
    Me.inpBuDatum.NullerDatumMitBuchungsJahr = 1
    Me.inpBuDatum.oldWert = Nothing
    Me.inpBuDatum.Size = New System.Drawing.Size(98, 26)
    Me.inpBuDatum.TabIndex = 3
    Me.inpBuDatum.WertVorStellen = False
    '
    'Label4
    '
    Me.Label4.AutoSize = True
    Me.Label4.Location = New System.Drawing.Point(18, 342)
    Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label4.Name = "Label4"
    Me.Label4.Size = New System.Drawing.Size(250, 20)
    Me.Label4.TabIndex = 39
    Me.Label4.Text = "Name der zu verbuchenden Datei:"
    '
    'Label7
    '
    Me.Label7.AutoSize = True
    Me.Label7.Location = New System.Drawing.Point(544, 496)
    Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label7.Name = "Label7"
    Me.Label7.Size = New System.Drawing.Size(139, 20)
    Me.Label7.TabIndex = 43
    Me.Label7.Text = "davon verbuchbar:"
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Location = New System.Drawing.Point(36, 105)
    Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(239, 20)
    Me.Label1.TabIndex = 32
    Me.Label1.Text = "Von Buchungstag (TT.MM.JJJJ):"
    '
    'inpBelegNr
    '
    Me.inpBelegNr.AnzDezimalzahlen = 0
    Me.inpBelegNr.BearbNummer = 0
    Me.inpBelegNr.Fehlermeldungen = False
    Me.inpBelegNr.FeldType = CType(0, InputFeld.InputField.EFeldType)
    Me.inpBelegNr.KeinMinus = True
    Me.inpBelegNr.KeinTausendPkt = True
    Me.inpBelegNr.Location = New System.Drawing.Point(320, 183)
    Me.inpBelegNr.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
    Me.inpBelegNr.MaxWert = New Decimal(New Integer() {5, 0, 0, 0})
    Me.inpBelegNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
    Me.inpBelegNr.Name = "inpBelegNr"
    Me.inpBelegNr.NullerDatumMitBuchungsJahr = 0
    Me.inpBelegNr.oldWert = Nothing
    Me.inpBelegNr.Size = New System.Drawing.Size(98, 26)
    Me.inpBelegNr.TabIndex = 2
    Me.inpBelegNr.Text = "0"
    Me.inpBelegNr.WertVorStellen = False
    '
    'Label3
    '
    Me.Label3.AutoSize = True
    Me.Label3.Location = New System.Drawing.Point(18, 263)
    Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label3.Name = "Label3"
    Me.Label3.Size = New System.Drawing.Size(290, 40)
    Me.Label3.TabIndex = 37
    Me.Label3.Text = "Datum in Buchhaltung für" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Gegen- u. Sammelbuchung (TT.MM.JJ):"
    '
    'Label2
    '
    Me.Label2.AutoSize = True
    Me.Label2.Location = New System.Drawing.Point(58, 186)
    Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label2.Name = "Label2"
    Me.Label2.Size = New System.Drawing.Size(214, 20)
    Me.Label2.TabIndex = 34
    Me.Label2.Text = "Belegnummer in Buchungen:"
    '
    'inpDatumBis
    '
    Me.inpDatumBis.AnzDezimalzahlen = 0
    Me.inpDatumBis.BearbNummer = 0
    Me.inpDatumBis.Fehlermeldungen = False
    Me.inpDatumBis.FeldType = CType(10, InputFeld.InputField.EFeldType)
    Me.inpDatumBis.KeinMinus = False
    Me.inpDatumBis.KeinTausendPkt = False
    Me.inpDatumBis.Location = New System.Drawing.Point(320, 129)
    Me.inpDatumBis.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
    Me.inpDatumBis.MaxWert = New Decimal(New Integer() {10, 0, 0, 0})
    Me.inpDatumBis.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
    Me.inpDatumBis.Name = "inpDatumBis"
    Me.inpDatumBis.NullerDatumMitBuchungsJahr = 1
    Me.inpDatumBis.oldWert = Nothing
    Me.inpDatumBis.Size = New System.Drawing.Size(98, 26)
    Me.inpDatumBis.TabIndex = 1
    Me.inpDatumBis.WertVorStellen = False
    '
    'Label11
    '
    Me.Label11.AutoSize = True
    Me.Label11.Location = New System.Drawing.Point(42, 137)
    Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label11.Name = "Label11"
    Me.Label11.Size = New System.Drawing.Size(232, 20)
    Me.Label11.TabIndex = 55
    Me.Label11.Text = "Bis Buchungstag (TT.MM.JJJJ):"
    '
    'inpDateiName
    '
    Me.inpDateiName.AnzDezimalzahlen = 0
    Me.inpDateiName.BearbNummer = 0
    Me.inpDateiName.Fehlermeldungen = False
    Me.inpDateiName.FeldType = CType(20, InputFeld.InputField.EFeldType)
    Me.inpDateiName.KeinMinus = False
    Me.inpDateiName.KeinTausendPkt = False
    Me.inpDateiName.Location = New System.Drawing.Point(320, 336)
    Me.inpDateiName.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
    Me.inpDateiName.MaxWert = New Decimal(New Integer() {32767, 0, 0, 0})
    Me.inpDateiName.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
    Me.inpDateiName.Name = "inpDateiName"
    Me.inpDateiName.NullerDatumMitBuchungsJahr = 0
    Me.inpDateiName.oldWert = Nothing
    Me.inpDateiName.Size = New System.Drawing.Size(526, 26)
    Me.inpDateiName.TabIndex = 4
    Me.inpDateiName.WertVorStellen = False
    '
    'cmdDeiAuswahl
    '
    Me.cmdDeiAuswahl.Location = New System.Drawing.Point(873, 336)
    Me.cmdDeiAuswahl.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
    Me.cmdDeiAuswahl.Name = "cmdDeiAuswahl"
    Me.cmdDeiAuswahl.Size = New System.Drawing.Size(38, 31)
    Me.cmdDeiAuswahl.TabIndex = 5
    Me.cmdDeiAuswahl.Text = "..."
    Me.cmdDeiAuswahl.UseVisualStyleBackColor = True
    '
    'lblDatumHöchstes
    '
    Me.lblDatumHöchstes.AutoSize = True
    Me.lblDatumHöchstes.Location = New System.Drawing.Point(692, 456)
    Me.lblDatumHöchstes.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.lblDatumHöchstes.Name = "lblDatumHöchstes"
    Me.lblDatumHöchstes.Size = New System.Drawing.Size(18, 20)
    Me.lblDatumHöchstes.TabIndex = 62
    Me.lblDatumHöchstes.Text = "#"
    '
    'Label10
    '
    Me.Label10.AutoSize = True
    Me.Label10.Location = New System.Drawing.Point(470, 436)
    Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label10.Name = "Label10"
    Me.Label10.Size = New System.Drawing.Size(221, 20)
    Me.Label10.TabIndex = 59
    Me.Label10.Text = "Niedrigstes gelesenes Datum:"
    '
    'lblDatumNiedrigstes
    '
    Me.lblDatumNiedrigstes.AutoSize = True
    Me.lblDatumNiedrigstes.Location = New System.Drawing.Point(692, 436)
    Me.lblDatumNiedrigstes.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.lblDatumNiedrigstes.Name = "lblDatumNiedrigstes"
    Me.lblDatumNiedrigstes.Size = New System.Drawing.Size(18, 20)
    Me.lblDatumNiedrigstes.TabIndex = 61
    Me.lblDatumNiedrigstes.Text = "#"
    '
    'Label13
    '
    Me.Label13.AutoSize = True
    Me.Label13.Location = New System.Drawing.Point(480, 456)
    Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
    Me.Label13.Name = "Label13"
    Me.Label13.Size = New System.Drawing.Size(210, 20)
    Me.Label13.TabIndex = 60
    Me.Label13.Text = "Höchstes gelesenes Datum:"
    '
    'Label5
    '
    Me.Label5.AutoSize = True
    Me.Label5.ForeColor = System.Drawing.SystemColors.ActiveCaption
    Me.Label5.Location = New System.Drawing.Point(18, 394)
    Me.Label5.Name = "Label5"
    Me.Label5.Size = New System.Drawing.Size(855, 20)
    Me.Label5.TabIndex = 100001
    Me.Label5.Text = "Verarbeitungsaktivitäten  __________________________________________________________________________"
    '
    'Label9
    '
    Me.Label9.AutoSize = True
    Me.Label9.ForeColor = System.Drawing.SystemColors.ActiveCaption
    Me.Label9.Location = New System.Drawing.Point(18, 49)
    Me.Label9.Name = "Label9"
    Me.Label9.Size = New System.Drawing.Size(854, 20)
    Me.Label9.TabIndex = 100002
    Me.Label9.Text = "Verarbeitungsoptionen  ___________________________________________________________________________"
    '
    'Designer
    '
    Me.Designer.Location = New System.Drawing.Point(18, 516)
    Me.Designer.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
    Me.Designer.Name = "Designer"
    Me.Designer.Size = New System.Drawing.Size(142, 57)
    Me.Designer.TabIndex = 100003
    Me.Designer.Text = "Design"
    Me.Designer.UseVisualStyleBackColor = True
    Me.Designer.Visible = False
    '
    'gbFormat
    '
    Me.gbFormat.Controls.Add(Me.rdCremul)
    Me.gbFormat.Controls.Add(Me.rdPva)
    Me.gbFormat.Controls.Add(Me.rdCmt54)
    Me.gbFormat.Location = New System.Drawing.Point(667, 100)
    Me.gbFormat.Name = "gbFormat"
    Me.gbFormat.Size = New System.Drawing.Size(179, 153)
    Me.gbFormat.TabIndex = 100004
    Me.gbFormat.TabStop = False
    Me.gbFormat.Text = "Datenträger-Format:"
    '
    'rdPva
    '
    Me.rdPva.AutoSize = True
    Me.rdPva.Location = New System.Drawing.Point(29, 111)
    Me.rdPva.Name = "rdPva"
    Me.rdPva.Size = New System.Drawing.Size(103, 24)
    Me.rdPva.TabIndex = 1
    Me.rdPva.Text = "PVA CSV"
    Me.rdPva.UseVisualStyleBackColor = True
    Me.rdPva.Visible = False
    '
    'rdCmt54
    '
    Me.rdCmt54.AutoSize = True
    Me.rdCmt54.Location = New System.Drawing.Point(29, 73)
    Me.rdCmt54.Name = "rdCmt54"
    Me.rdCmt54.Size = New System.Drawing.Size(96, 24)
    Me.rdCmt54.TabIndex = 0
    Me.rdCmt54.Text = "CAMT54"
    Me.rdCmt54.UseVisualStyleBackColor = True
    '
    'cmdResetCsv
    '
    Me.cmdResetCsv.Location = New System.Drawing.Point(667, 265)
    Me.cmdResetCsv.Name = "cmdResetCsv"
    Me.cmdResetCsv.Size = New System.Drawing.Size(179, 54)
    Me.cmdResetCsv.TabIndex = 2
    Me.cmdResetCsv.Text = "Buchungen im CSV zurücksetzen"
    Me.cmdResetCsv.UseVisualStyleBackColor = True
    Me.cmdResetCsv.Visible = False
    '
    'TESTchkBuDatumWieBnBbDatum
    '
    Me.TESTchkBuDatumWieBnBbDatum.AutoSize = True
    Me.TESTchkBuDatumWieBnBbDatum.Enabled = False
    Me.TESTchkBuDatumWieBnBbDatum.Location = New System.Drawing.Point(436, 268)
    Me.TESTchkBuDatumWieBnBbDatum.Name = "TESTchkBuDatumWieBnBbDatum"
    Me.TESTchkBuDatumWieBnBbDatum.Size = New System.Drawing.Size(152, 24)
    Me.TESTchkBuDatumWieBnBbDatum.TabIndex = 100005
    Me.TESTchkBuDatumWieBnBbDatum.Text = "wie BN Buchung"
    Me.TESTchkBuDatumWieBnBbDatum.UseVisualStyleBackColor = True
    Me.TESTchkBuDatumWieBnBbDatum.Visible = False
    '
    'rdCremul
    '
    Me.rdCremul.AutoSize = True
    Me.rdCremul.Checked = True
    Me.rdCremul.Location = New System.Drawing.Point(29, 35)
    Me.rdCremul.Name = "rdCremul"
    Me.rdCremul.Size = New System.Drawing.Size(102, 24)
    Me.rdCremul.TabIndex = 2
    Me.rdCremul.TabStop = True
    Me.rdCremul.Text = "CREMUL"
    Me.rdCremul.UseVisualStyleBackColor = True
    '
    'frmZahlscheine
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(9.0!, 20.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(1026, 616)
    Me.Controls.Add(Me.TESTchkBuDatumWieBnBbDatum)
    Me.Controls.Add(Me.cmdResetCsv)
    Me.Controls.Add(Me.gbFormat)
    Me.Controls.Add(Me.Designer)
    Me.Controls.Add(Me.Label9)
    Me.Controls.Add(Me.Label5)
    Me.Controls.Add(Me.lblDatumHöchstes)
    Me.Controls.Add(Me.Label10)
    Me.Controls.Add(Me.lblDatumNiedrigstes)
    Me.Controls.Add(Me.Label13)
    Me.Controls.Add(Me.cmdDeiAuswahl)
    Me.Controls.Add(Me.inpDateiName)
    Me.Controls.Add(Me.inpDatumBis)
    Me.Controls.Add(Me.Label11)
    Me.Controls.Add(Me.progBar)
    Me.Controls.Add(Me.cmdStart)
    Me.Controls.Add(Me.lblProgress)
    Me.Controls.Add(Me.inpDatumVon)
    Me.Controls.Add(Me.lblAnzSätzeUnverbuchbar)
    Me.Controls.Add(Me.lblAnzSätzeVerbuchbar)
    Me.Controls.Add(Me.Label6)
    Me.Controls.Add(Me.lblAnzSätzeGesamt)
    Me.Controls.Add(Me.Label8)
    Me.Controls.Add(Me.inpBuDatum)
    Me.Controls.Add(Me.Label4)
    Me.Controls.Add(Me.Label7)
    Me.Controls.Add(Me.Label1)
    Me.Controls.Add(Me.inpBelegNr)
    Me.Controls.Add(Me.Label3)
    Me.Controls.Add(Me.Label2)
    Me.Margin = New System.Windows.Forms.Padding(6)
    Me.Name = "frmZahlscheine"
    Me.Text = "frmZahlscheine"
    Me.Controls.SetChildIndex(Me.Label2, 0)
    Me.Controls.SetChildIndex(Me.Label3, 0)
    Me.Controls.SetChildIndex(Me.inpBelegNr, 0)
    Me.Controls.SetChildIndex(Me.Label1, 0)
    Me.Controls.SetChildIndex(Me.Label7, 0)
    Me.Controls.SetChildIndex(Me.Label4, 0)
    Me.Controls.SetChildIndex(Me.inpBuDatum, 0)
    Me.Controls.SetChildIndex(Me.Label8, 0)
    Me.Controls.SetChildIndex(Me.lblAnzSätzeGesamt, 0)
    Me.Controls.SetChildIndex(Me.Label6, 0)
    Me.Controls.SetChildIndex(Me.lblAnzSätzeVerbuchbar, 0)
    Me.Controls.SetChildIndex(Me.lblAnzSätzeUnverbuchbar, 0)
    Me.Controls.SetChildIndex(Me.inpDatumVon, 0)
    Me.Controls.SetChildIndex(Me.lblProgress, 0)
    Me.Controls.SetChildIndex(Me.cmdStart, 0)
    Me.Controls.SetChildIndex(Me.progBar, 0)
    Me.Controls.SetChildIndex(Me.Label11, 0)
    Me.Controls.SetChildIndex(Me.inpDatumBis, 0)
    Me.Controls.SetChildIndex(Me.inpDateiName, 0)
    Me.Controls.SetChildIndex(Me.cmdDeiAuswahl, 0)
    Me.Controls.SetChildIndex(Me.Label13, 0)
    Me.Controls.SetChildIndex(Me.lblDatumNiedrigstes, 0)
    Me.Controls.SetChildIndex(Me.Label10, 0)
    Me.Controls.SetChildIndex(Me.lblDatumHöchstes, 0)
    Me.Controls.SetChildIndex(Me.Label5, 0)
    Me.Controls.SetChildIndex(Me.Label9, 0)
    Me.Controls.SetChildIndex(Me.Designer, 0)
    Me.Controls.SetChildIndex(Me.gbFormat, 0)
    Me.Controls.SetChildIndex(Me.cmdResetCsv, 0)
    Me.Controls.SetChildIndex(Me.TESTchkBuDatumWieBnBbDatum, 0)
    Me.gbFormat.ResumeLayout(False)
    Me.gbFormat.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

  Friend WithEvents progBar As System.Windows.Forms.ProgressBar
  Friend WithEvents cmdStart As System.Windows.Forms.Button
  Friend WithEvents lblProgress As System.Windows.Forms.Label
  Friend WithEvents inpDatumVon As InputFeld.InputField
  Friend WithEvents lblAnzSätzeUnverbuchbar As System.Windows.Forms.Label
  Friend WithEvents lblAnzSätzeVerbuchbar As System.Windows.Forms.Label
  Friend WithEvents Label6 As System.Windows.Forms.Label
  Friend WithEvents lblAnzSätzeGesamt As System.Windows.Forms.Label
  Friend WithEvents Label8 As System.Windows.Forms.Label
  Friend WithEvents inpBuDatum As InputFeld.InputField
  Friend WithEvents Label4 As System.Windows.Forms.Label
  Friend WithEvents Label7 As System.Windows.Forms.Label
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents inpBelegNr As InputFeld.InputField
End Class
