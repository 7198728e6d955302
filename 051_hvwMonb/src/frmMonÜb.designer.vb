Partial Class frmMonÜb
    Inherits quariRa.hvwStandardForm

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMonÜb))
        Me.ObjAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.inpAuswahlMonStat = New InputFeld.InputField()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.inpBelegNr = New InputFeld.InputField()
        Me.inpVerbuchDatum = New InputFeld.InputField()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkMonÜbProtokollJN = New System.Windows.Forms.CheckBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblJournalNr = New System.Windows.Forms.Label()
        Me.lblAnzBu = New System.Windows.Forms.Label()
        Me.cmdStarten = New System.Windows.Forms.Button()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblAktuellMonStat = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblÜberleitMonstat = New System.Windows.Forms.Label()
        Me.grpAusgabe = New System.Windows.Forms.GroupBox()
        Me.optDruckUndPDF = New System.Windows.Forms.RadioButton()
        Me.optNurPDF = New System.Windows.Forms.RadioButton()
        Me.optNurDrucken = New System.Windows.Forms.RadioButton()
        Me.Designer = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.progBar0 = New System.Windows.Forms.ProgressBar()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.BindingNavigator1 = New System.Windows.Forms.BindingNavigator(Me.components)
        Me.BindingNavigatorAddNewItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorCountItem = New System.Windows.Forms.ToolStripLabel()
        Me.BindingNavigatorDeleteItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMoveFirstItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMovePreviousItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorPositionItem = New System.Windows.Forms.ToolStripTextBox()
        Me.BindingNavigatorSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.BindingNavigatorMoveNextItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorMoveLastItem = New System.Windows.Forms.ToolStripButton()
        Me.BindingNavigatorSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.chkHonorare = New System.Windows.Forms.CheckBox()
        Me.cmdDesignerProtokoll = New System.Windows.Forms.Button()
        Me.grpAusgabe.SuspendLayout()
        CType(Me.BindingNavigator1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.BindingNavigator1.SuspendLayout()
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
        Me.ObjAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.objekte
        Me.ObjAuswahl.AuswahlNachAdrNr = False
        Me.ObjAuswahl.BeBezeichner = ""
        Me.ObjAuswahl.BisDatumEnabled = False
        Me.ObjAuswahl.BnBezeichner = ""
        Me.ObjAuswahl.DatumBezeichnerAb = ""
        Me.ObjAuswahl.DatumBezeichnerBis = ""
        Me.ObjAuswahl.DebitorKontoAuszug = False
        Me.ObjAuswahl.DebsAlsBe = False
        Me.ObjAuswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.Liste
        Me.ObjAuswahl.HesAlsBe = False
        Me.ObjAuswahl.KreditorKontoAuszug = False
        Me.ObjAuswahl.KredsAlsBe = False
        Me.ObjAuswahl.Location = New System.Drawing.Point(12, 27)
        Me.ObjAuswahl.Margin = New System.Windows.Forms.Padding(4)
        Me.ObjAuswahl.Name = "ObjAuswahl"
        Me.ObjAuswahl.ObjBezeichner = "ObjNummer"
        Me.ObjAuswahl.OrderParamter = ""
        Me.ObjAuswahl.PerDatumBuchungsjahr = 0
        Me.ObjAuswahl.SachkontenAlsBe = False
        Me.ObjAuswahl.SachkontenAuswahl = False
        Me.ObjAuswahl.SachkontenDruck = False
        Me.ObjAuswahl.SelectKlausel = ""
        Me.ObjAuswahl.Size = New System.Drawing.Size(465, 128)
        Me.ObjAuswahl.SubBn = False
        Me.ObjAuswahl.TabellenBezeichner = "ObjDaten"
        Me.ObjAuswahl.TabIndex = 6
        Me.ObjAuswahl.ZusatzParameter = ""
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 233)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(116, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Auswahl Monatsstatus:"
        '
        'inpAuswahlMonStat
        '
        Me.inpAuswahlMonStat.AnzDezimalzahlen = 0
        Me.inpAuswahlMonStat.BearbNummer = 0
        Me.inpAuswahlMonStat.Fehlermeldungen = False
        Me.inpAuswahlMonStat.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpAuswahlMonStat.KeinMinus = False
        Me.inpAuswahlMonStat.KeinTausendPkt = False
        Me.inpAuswahlMonStat.Location = New System.Drawing.Point(133, 230)
        Me.inpAuswahlMonStat.MaxWert = 7.0R
        Me.inpAuswahlMonStat.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAuswahlMonStat.Name = "inpAuswahlMonStat"
        Me.inpAuswahlMonStat.NullerDatumMitBuchungsJahr = 0
        Me.inpAuswahlMonStat.oldWert = Nothing
        Me.inpAuswahlMonStat.Size = New System.Drawing.Size(62, 20)
        Me.inpAuswahlMonStat.TabIndex = 8
        Me.inpAuswahlMonStat.WertVorStellen = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(50, 280)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(74, 13)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Belegnummer:"
        '
        'inpBelegNr
        '
        Me.inpBelegNr.AnzDezimalzahlen = 0
        Me.inpBelegNr.BearbNummer = 0
        Me.inpBelegNr.Fehlermeldungen = False
        Me.inpBelegNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBelegNr.KeinMinus = True
        Me.inpBelegNr.KeinTausendPkt = True
        Me.inpBelegNr.Location = New System.Drawing.Point(130, 277)
        Me.inpBelegNr.MaxWert = 5.0R
        Me.inpBelegNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBelegNr.Name = "inpBelegNr"
        Me.inpBelegNr.NullerDatumMitBuchungsJahr = 0
        Me.inpBelegNr.oldWert = Nothing
        Me.inpBelegNr.Size = New System.Drawing.Size(62, 20)
        Me.inpBelegNr.TabIndex = 10
        Me.inpBelegNr.WertVorStellen = False
        '
        'inpVerbuchDatum
        '
        Me.inpVerbuchDatum.AnzDezimalzahlen = 0
        Me.inpVerbuchDatum.BearbNummer = 0
        Me.inpVerbuchDatum.Enabled = False
        Me.inpVerbuchDatum.Fehlermeldungen = False
        Me.inpVerbuchDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpVerbuchDatum.KeinMinus = False
        Me.inpVerbuchDatum.KeinTausendPkt = False
        Me.inpVerbuchDatum.Location = New System.Drawing.Point(130, 303)
        Me.inpVerbuchDatum.MaxWert = 10.0R
        Me.inpVerbuchDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVerbuchDatum.Name = "inpVerbuchDatum"
        Me.inpVerbuchDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpVerbuchDatum.oldWert = Nothing
        Me.inpVerbuchDatum.Size = New System.Drawing.Size(62, 20)
        Me.inpVerbuchDatum.TabIndex = 11
        Me.inpVerbuchDatum.WertVorStellen = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(26, 306)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(98, 13)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "Datum in Buchung:"
        '
        'chkMonÜbProtokollJN
        '
        Me.chkMonÜbProtokollJN.AutoSize = True
        Me.chkMonÜbProtokollJN.Location = New System.Drawing.Point(13, 191)
        Me.chkMonÜbProtokollJN.Name = "chkMonÜbProtokollJN"
        Me.chkMonÜbProtokollJN.Size = New System.Drawing.Size(143, 17)
        Me.chkMonÜbProtokollJN.TabIndex = 13
        Me.chkMonÜbProtokollJN.Text = "Kontrollprotokoll drucken"
        Me.chkMonÜbProtokollJN.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(313, 571)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(61, 13)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Journal-Nr.:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(313, 540)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(42, 13)
        Me.Label5.TabIndex = 15
        Me.Label5.Text = "Anzahl:"
        '
        'lblJournalNr
        '
        Me.lblJournalNr.AutoSize = True
        Me.lblJournalNr.Location = New System.Drawing.Point(380, 571)
        Me.lblJournalNr.Name = "lblJournalNr"
        Me.lblJournalNr.Size = New System.Drawing.Size(14, 13)
        Me.lblJournalNr.TabIndex = 16
        Me.lblJournalNr.Text = "#"
        '
        'lblAnzBu
        '
        Me.lblAnzBu.AutoSize = True
        Me.lblAnzBu.Location = New System.Drawing.Point(361, 540)
        Me.lblAnzBu.Name = "lblAnzBu"
        Me.lblAnzBu.Size = New System.Drawing.Size(14, 13)
        Me.lblAnzBu.TabIndex = 17
        Me.lblAnzBu.Text = "#"
        '
        'cmdStarten
        '
        Me.cmdStarten.Location = New System.Drawing.Point(428, 549)
        Me.cmdStarten.Name = "cmdStarten"
        Me.cmdStarten.Size = New System.Drawing.Size(100, 36)
        Me.cmdStarten.TabIndex = 51
        Me.cmdStarten.Text = "Verarbeitung starten"
        Me.cmdStarten.UseVisualStyleBackColor = True
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(8, 548)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 50
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(11, 564)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(293, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 49
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(258, 234)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(117, 13)
        Me.Label7.TabIndex = 52
        Me.Label7.Text = "Aktueller Monatsstatus:"
        '
        'lblAktuellMonStat
        '
        Me.lblAktuellMonStat.AutoSize = True
        Me.lblAktuellMonStat.Location = New System.Drawing.Point(381, 234)
        Me.lblAktuellMonStat.Name = "lblAktuellMonStat"
        Me.lblAktuellMonStat.Size = New System.Drawing.Size(14, 13)
        Me.lblAktuellMonStat.TabIndex = 53
        Me.lblAktuellMonStat.Text = "#"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.ForeColor = System.Drawing.Color.Red
        Me.Label8.Location = New System.Drawing.Point(223, 249)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(152, 13)
        Me.Label8.TabIndex = 54
        Me.Label8.Text = "Monatstatus nach Überleitung:"
        '
        'lblÜberleitMonstat
        '
        Me.lblÜberleitMonstat.AutoSize = True
        Me.lblÜberleitMonstat.ForeColor = System.Drawing.Color.Red
        Me.lblÜberleitMonstat.Location = New System.Drawing.Point(381, 249)
        Me.lblÜberleitMonstat.Name = "lblÜberleitMonstat"
        Me.lblÜberleitMonstat.Size = New System.Drawing.Size(14, 13)
        Me.lblÜberleitMonstat.TabIndex = 55
        Me.lblÜberleitMonstat.Text = "#"
        '
        'grpAusgabe
        '
        Me.grpAusgabe.Controls.Add(Me.optDruckUndPDF)
        Me.grpAusgabe.Controls.Add(Me.optNurPDF)
        Me.grpAusgabe.Controls.Add(Me.optNurDrucken)
        Me.grpAusgabe.Location = New System.Drawing.Point(13, 341)
        Me.grpAusgabe.Name = "grpAusgabe"
        Me.grpAusgabe.Size = New System.Drawing.Size(216, 112)
        Me.grpAusgabe.TabIndex = 100001
        Me.grpAusgabe.TabStop = False
        Me.grpAusgabe.Text = "Ausgabebestimmungen"
        '
        'optDruckUndPDF
        '
        Me.optDruckUndPDF.AutoSize = True
        Me.optDruckUndPDF.Location = New System.Drawing.Point(6, 78)
        Me.optDruckUndPDF.Name = "optDruckUndPDF"
        Me.optDruckUndPDF.Size = New System.Drawing.Size(195, 30)
        Me.optDruckUndPDF.TabIndex = 2
        Me.optDruckUndPDF.Text = "Journale pro Objekt in Dokumenten-" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "verwaltung hinterlegen und drucken"
        Me.optDruckUndPDF.UseVisualStyleBackColor = True
        '
        'optNurPDF
        '
        Me.optNurPDF.AutoSize = True
        Me.optNurPDF.Location = New System.Drawing.Point(6, 42)
        Me.optNurPDF.Name = "optNurPDF"
        Me.optNurPDF.Size = New System.Drawing.Size(195, 30)
        Me.optNurPDF.TabIndex = 1
        Me.optNurPDF.Text = "Journale pro Objekt in Dokumenten-" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "verwaltung hinterlegen"
        Me.optNurPDF.UseVisualStyleBackColor = True
        '
        'optNurDrucken
        '
        Me.optNurDrucken.AutoSize = True
        Me.optNurDrucken.Checked = True
        Me.optNurDrucken.Location = New System.Drawing.Point(6, 19)
        Me.optNurDrucken.Name = "optNurDrucken"
        Me.optNurDrucken.Size = New System.Drawing.Size(125, 17)
        Me.optNurDrucken.TabIndex = 0
        Me.optNurDrucken.TabStop = True
        Me.optNurDrucken.Text = "Journale nur drucken"
        Me.optNurDrucken.UseVisualStyleBackColor = True
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(533, 548)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(89, 37)
        Me.Designer.TabIndex = 100002
        Me.Designer.Text = "Design Echt Journal"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label6.Location = New System.Drawing.Point(9, 159)
        Me.Label6.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(605, 13)
        Me.Label6.TabIndex = 100003
        Me.Label6.Text = "Druckoptionen  _______________________________________________________________________________________"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label9.Location = New System.Drawing.Point(8, 472)
        Me.Label9.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(607, 13)
        Me.Label9.TabIndex = 100004
        Me.Label9.Text = "Druckaktivitäten  ______________________________________________________________________________________"
        '
        'progBar0
        '
        Me.progBar0.ForeColor = System.Drawing.SystemColors.Desktop
        Me.progBar0.Location = New System.Drawing.Point(10, 518)
        Me.progBar0.Margin = New System.Windows.Forms.Padding(2)
        Me.progBar0.Name = "progBar0"
        Me.progBar0.Size = New System.Drawing.Size(293, 17)
        Me.progBar0.TabIndex = 100005
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(10, 502)
        Me.Label10.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(115, 13)
        Me.Label10.TabIndex = 100006
        Me.Label10.Text = "Verarbeitungsfortschritt"
        '
        'BindingNavigator1
        '
        Me.BindingNavigator1.AddNewItem = Me.BindingNavigatorAddNewItem
        Me.BindingNavigator1.CountItem = Me.BindingNavigatorCountItem
        Me.BindingNavigator1.DeleteItem = Me.BindingNavigatorDeleteItem
        Me.BindingNavigator1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.BindingNavigatorMoveFirstItem, Me.BindingNavigatorMovePreviousItem, Me.BindingNavigatorSeparator, Me.BindingNavigatorPositionItem, Me.BindingNavigatorCountItem, Me.BindingNavigatorSeparator1, Me.BindingNavigatorMoveNextItem, Me.BindingNavigatorMoveLastItem, Me.BindingNavigatorSeparator2, Me.BindingNavigatorAddNewItem, Me.BindingNavigatorDeleteItem})
        Me.BindingNavigator1.Location = New System.Drawing.Point(0, 57)
        Me.BindingNavigator1.MoveFirstItem = Me.BindingNavigatorMoveFirstItem
        Me.BindingNavigator1.MoveLastItem = Me.BindingNavigatorMoveLastItem
        Me.BindingNavigator1.MoveNextItem = Me.BindingNavigatorMoveNextItem
        Me.BindingNavigator1.MovePreviousItem = Me.BindingNavigatorMovePreviousItem
        Me.BindingNavigator1.Name = "BindingNavigator1"
        Me.BindingNavigator1.PositionItem = Me.BindingNavigatorPositionItem
        Me.BindingNavigator1.Size = New System.Drawing.Size(693, 25)
        Me.BindingNavigator1.TabIndex = 100007
        Me.BindingNavigator1.Text = "BindingNavigator1"
        Me.BindingNavigator1.Visible = False
        '
        'BindingNavigatorAddNewItem
        '
        Me.BindingNavigatorAddNewItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorAddNewItem.Image = CType(resources.GetObject("BindingNavigatorAddNewItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorAddNewItem.Name = "BindingNavigatorAddNewItem"
        Me.BindingNavigatorAddNewItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorAddNewItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorAddNewItem.Text = "Neu hinzufügen"
        '
        'BindingNavigatorCountItem
        '
        Me.BindingNavigatorCountItem.Name = "BindingNavigatorCountItem"
        Me.BindingNavigatorCountItem.Size = New System.Drawing.Size(44, 22)
        Me.BindingNavigatorCountItem.Text = "von {0}"
        Me.BindingNavigatorCountItem.ToolTipText = "Die Gesamtanzahl der Elemente."
        '
        'BindingNavigatorDeleteItem
        '
        Me.BindingNavigatorDeleteItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorDeleteItem.Image = CType(resources.GetObject("BindingNavigatorDeleteItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorDeleteItem.Name = "BindingNavigatorDeleteItem"
        Me.BindingNavigatorDeleteItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorDeleteItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorDeleteItem.Text = "Löschen"
        '
        'BindingNavigatorMoveFirstItem
        '
        Me.BindingNavigatorMoveFirstItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveFirstItem.Image = CType(resources.GetObject("BindingNavigatorMoveFirstItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveFirstItem.Name = "BindingNavigatorMoveFirstItem"
        Me.BindingNavigatorMoveFirstItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveFirstItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveFirstItem.Text = "Erste verschieben"
        '
        'BindingNavigatorMovePreviousItem
        '
        Me.BindingNavigatorMovePreviousItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMovePreviousItem.Image = CType(resources.GetObject("BindingNavigatorMovePreviousItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMovePreviousItem.Name = "BindingNavigatorMovePreviousItem"
        Me.BindingNavigatorMovePreviousItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMovePreviousItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMovePreviousItem.Text = "Vorherige verschieben"
        '
        'BindingNavigatorSeparator
        '
        Me.BindingNavigatorSeparator.Name = "BindingNavigatorSeparator"
        Me.BindingNavigatorSeparator.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorPositionItem
        '
        Me.BindingNavigatorPositionItem.AccessibleName = "Position"
        Me.BindingNavigatorPositionItem.AutoSize = False
        Me.BindingNavigatorPositionItem.Name = "BindingNavigatorPositionItem"
        Me.BindingNavigatorPositionItem.Size = New System.Drawing.Size(38, 23)
        Me.BindingNavigatorPositionItem.Text = "0"
        Me.BindingNavigatorPositionItem.ToolTipText = "Aktuelle Position"
        '
        'BindingNavigatorSeparator1
        '
        Me.BindingNavigatorSeparator1.Name = "BindingNavigatorSeparator1"
        Me.BindingNavigatorSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'BindingNavigatorMoveNextItem
        '
        Me.BindingNavigatorMoveNextItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveNextItem.Image = CType(resources.GetObject("BindingNavigatorMoveNextItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveNextItem.Name = "BindingNavigatorMoveNextItem"
        Me.BindingNavigatorMoveNextItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveNextItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveNextItem.Text = "Nächste verschieben"
        '
        'BindingNavigatorMoveLastItem
        '
        Me.BindingNavigatorMoveLastItem.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.BindingNavigatorMoveLastItem.Image = CType(resources.GetObject("BindingNavigatorMoveLastItem.Image"), System.Drawing.Image)
        Me.BindingNavigatorMoveLastItem.Name = "BindingNavigatorMoveLastItem"
        Me.BindingNavigatorMoveLastItem.RightToLeftAutoMirrorImage = True
        Me.BindingNavigatorMoveLastItem.Size = New System.Drawing.Size(23, 22)
        Me.BindingNavigatorMoveLastItem.Text = "Letzte verschieben"
        '
        'BindingNavigatorSeparator2
        '
        Me.BindingNavigatorSeparator2.Name = "BindingNavigatorSeparator2"
        Me.BindingNavigatorSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'chkHonorare
        '
        Me.chkHonorare.AutoSize = True
        Me.chkHonorare.Location = New System.Drawing.Point(223, 191)
        Me.chkHonorare.Name = "chkHonorare"
        Me.chkHonorare.Size = New System.Drawing.Size(171, 17)
        Me.chkHonorare.TabIndex = 100008
        Me.chkHonorare.Text = "Honorar-Rechnungen drucken"
        Me.chkHonorare.UseVisualStyleBackColor = True
        '
        'cmdDesignerProtokoll
        '
        Me.cmdDesignerProtokoll.Location = New System.Drawing.Point(628, 547)
        Me.cmdDesignerProtokoll.Name = "cmdDesignerProtokoll"
        Me.cmdDesignerProtokoll.Size = New System.Drawing.Size(82, 37)
        Me.cmdDesignerProtokoll.TabIndex = 100009
        Me.cmdDesignerProtokoll.Text = "Design Protokoll"
        Me.cmdDesignerProtokoll.UseVisualStyleBackColor = True
        Me.cmdDesignerProtokoll.Visible = False
        '
        'frmMonÜb
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(768, 645)
        Me.Controls.Add(Me.cmdDesignerProtokoll)
        Me.Controls.Add(Me.chkHonorare)
        Me.Controls.Add(Me.BindingNavigator1)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.progBar0)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.grpAusgabe)
        Me.Controls.Add(Me.lblÜberleitMonstat)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.lblAktuellMonStat)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.cmdStarten)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.ObjAuswahl)
        Me.Controls.Add(Me.inpBelegNr)
        Me.Controls.Add(Me.lblAnzBu)
        Me.Controls.Add(Me.lblJournalNr)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.chkMonÜbProtokollJN)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.inpVerbuchDatum)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.inpAuswahlMonStat)
        Me.Controls.Add(Me.Label2)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmMonÜb"
        Me.Text = "frmMonÜb"
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.inpAuswahlMonStat, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.inpVerbuchDatum, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.chkMonÜbProtokollJN, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.lblJournalNr, 0)
        Me.Controls.SetChildIndex(Me.lblAnzBu, 0)
        Me.Controls.SetChildIndex(Me.inpBelegNr, 0)
        Me.Controls.SetChildIndex(Me.ObjAuswahl, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.cmdStarten, 0)
        Me.Controls.SetChildIndex(Me.Label7, 0)
        Me.Controls.SetChildIndex(Me.lblAktuellMonStat, 0)
        Me.Controls.SetChildIndex(Me.Label8, 0)
        Me.Controls.SetChildIndex(Me.lblÜberleitMonstat, 0)
        Me.Controls.SetChildIndex(Me.grpAusgabe, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.Label9, 0)
        Me.Controls.SetChildIndex(Me.progBar0, 0)
        Me.Controls.SetChildIndex(Me.Label10, 0)
        Me.Controls.SetChildIndex(Me.BindingNavigator1, 0)
        Me.Controls.SetChildIndex(Me.chkHonorare, 0)
        Me.Controls.SetChildIndex(Me.cmdDesignerProtokoll, 0)
        Me.grpAusgabe.ResumeLayout(False)
        Me.grpAusgabe.PerformLayout()
        CType(Me.BindingNavigator1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.BindingNavigator1.ResumeLayout(False)
        Me.BindingNavigator1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ObjAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents Label1 As Label
End Class
