Partial Class frmBkAbr
    Inherits quariRa.hvwStandardForm

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.Auswahl = New AuswahlObjBeBn.Auswahl
        Me.Label1 = New System.Windows.Forms.Label
        Me.inpAbrVonDatum = New InputFeld.InputField
        Me.inpAbrBisDatum = New InputFeld.InputField
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.inpDurchfDatum = New InputFeld.InputField
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.optBuchDetailzeilen = New System.Windows.Forms.RadioButton
        Me.optEinzelbuchungenJeKonto = New System.Windows.Forms.RadioButton
        Me.optSaldenzeileJeKonto = New System.Windows.Forms.RadioButton
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.optAkontoAusBuchh = New System.Windows.Forms.RadioButton
        Me.optAkontoAusVorschr = New System.Windows.Forms.RadioButton
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.chkNegativInstInVO = New System.Windows.Forms.CheckBox
        Me.chckmitGURList = New System.Windows.Forms.CheckBox
        Me.chkNurSaldenausgabe = New System.Windows.Forms.CheckBox
        Me.cmdStart = New System.Windows.Forms.Button
        Me.lblProgress = New System.Windows.Forms.Label
        Me.progBar = New System.Windows.Forms.ProgressBar
        Me.Designer = New System.Windows.Forms.Button
        Me.txtDauerText = New System.Windows.Forms.TextBox
        Me.lblInstand = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.chkDesignExcel = New System.Windows.Forms.CheckBox
        Me.chkNachdrucke = New System.Windows.Forms.CheckBox
        Me.inpUebernDatum = New InputFeld.InputField
        Me.Label6 = New System.Windows.Forms.Label
        Me.chkDuplex = New System.Windows.Forms.CheckBox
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
        'Auswahl
        '
        Me.Auswahl.AbDatumEnabled = False
        Me.Auswahl.AuftragJN = False
        Me.Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.ohne
        Me.Auswahl.AuswahlNachAdrNr = False
        Me.Auswahl.BeBezeichner = ""
        Me.Auswahl.BisDatumEnabled = False
        Me.Auswahl.BnBezeichner = ""
        Me.Auswahl.DatumBezeichnerAb = ""
        Me.Auswahl.DatumBezeichnerBis = ""
        Me.Auswahl.DebitorKontoAuszug = False
        Me.Auswahl.DebsAlsBe = False
        Me.Auswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.Bereich
        Me.Auswahl.Fix6StellenErlauben = False
        Me.Auswahl.HesAlsBe = False
        Me.Auswahl.KreditorKontoAuszug = False
        Me.Auswahl.KredsAlsBe = False
        Me.Auswahl.Location = New System.Drawing.Point(12, 66)
        Me.Auswahl.Margin = New System.Windows.Forms.Padding(4)
        Me.Auswahl.Name = "Auswahl"
        Me.Auswahl.ObjBeMit0erHeBeNr = False
        Me.Auswahl.ObjBezeichner = ""
        Me.Auswahl.OrderParamter = ""
        Me.Auswahl.PerDatumBuchungsjahr = 0
        Me.Auswahl.SachkontenAlsBe = False
        Me.Auswahl.SachkontenAuswahl = False
        Me.Auswahl.SachkontenDruck = False
        Me.Auswahl.SelectKlausel = ""
        Me.Auswahl.Size = New System.Drawing.Size(701, 128)
        Me.Auswahl.SubBn = False
        Me.Auswahl.TabellenBezeichner = ""
        Me.Auswahl.TabIndex = 6
        Me.Auswahl.ZusatzParameter = ""
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(10, 244)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(139, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "Abrechnung von (MM.JJJJ):"
        '
        'inpAbrVonDatum
        '
        Me.inpAbrVonDatum.AnzDezimalzahlen = 0
        Me.inpAbrVonDatum.BearbNummer = 0
        Me.inpAbrVonDatum.Fehlermeldungen = False
        Me.inpAbrVonDatum.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpAbrVonDatum.KeinMinus = False
        Me.inpAbrVonDatum.KeinTausendPkt = False
        Me.inpAbrVonDatum.Location = New System.Drawing.Point(164, 241)
        Me.inpAbrVonDatum.MaxWert = CType(7, Decimal)
        Me.inpAbrVonDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAbrVonDatum.Name = "inpAbrVonDatum"
        Me.inpAbrVonDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpAbrVonDatum.oldWert = Nothing
        Me.inpAbrVonDatum.Size = New System.Drawing.Size(64, 20)
        Me.inpAbrVonDatum.TabIndex = 8
        Me.inpAbrVonDatum.WertVorStellen = False
        '
        'inpAbrBisDatum
        '
        Me.inpAbrBisDatum.AnzDezimalzahlen = 0
        Me.inpAbrBisDatum.BearbNummer = 0
        Me.inpAbrBisDatum.Fehlermeldungen = False
        Me.inpAbrBisDatum.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpAbrBisDatum.KeinMinus = False
        Me.inpAbrBisDatum.KeinTausendPkt = False
        Me.inpAbrBisDatum.Location = New System.Drawing.Point(336, 241)
        Me.inpAbrBisDatum.MaxWert = CType(7, Decimal)
        Me.inpAbrBisDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAbrBisDatum.Name = "inpAbrBisDatum"
        Me.inpAbrBisDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpAbrBisDatum.oldWert = Nothing
        Me.inpAbrBisDatum.Size = New System.Drawing.Size(64, 20)
        Me.inpAbrBisDatum.TabIndex = 9
        Me.inpAbrBisDatum.WertVorStellen = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(245, 244)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(73, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "bis (MM.JJJJ):"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(430, 243)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(113, 13)
        Me.Label3.TabIndex = 11
        Me.Label3.Text = "Datum in Abrechnung:"
        '
        'inpDurchfDatum
        '
        Me.inpDurchfDatum.AnzDezimalzahlen = 0
        Me.inpDurchfDatum.BearbNummer = 0
        Me.inpDurchfDatum.Fehlermeldungen = False
        Me.inpDurchfDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpDurchfDatum.KeinMinus = False
        Me.inpDurchfDatum.KeinTausendPkt = False
        Me.inpDurchfDatum.Location = New System.Drawing.Point(550, 241)
        Me.inpDurchfDatum.MaxWert = CType(10, Decimal)
        Me.inpDurchfDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpDurchfDatum.Name = "inpDurchfDatum"
        Me.inpDurchfDatum.NullerDatumMitBuchungsJahr = 1
        Me.inpDurchfDatum.oldWert = Nothing
        Me.inpDurchfDatum.Size = New System.Drawing.Size(85, 20)
        Me.inpDurchfDatum.TabIndex = 12
        Me.inpDurchfDatum.WertVorStellen = False
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.GroupBox1.Controls.Add(Me.optBuchDetailzeilen)
        Me.GroupBox1.Controls.Add(Me.optEinzelbuchungenJeKonto)
        Me.GroupBox1.Controls.Add(Me.optSaldenzeileJeKonto)
        Me.GroupBox1.Location = New System.Drawing.Point(10, 320)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(174, 109)
        Me.GroupBox1.TabIndex = 13
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Listendarstellung"
        '
        'optBuchDetailzeilen
        '
        Me.optBuchDetailzeilen.AutoSize = True
        Me.optBuchDetailzeilen.Location = New System.Drawing.Point(6, 56)
        Me.optBuchDetailzeilen.Name = "optBuchDetailzeilen"
        Me.optBuchDetailzeilen.Size = New System.Drawing.Size(164, 43)
        Me.optBuchDetailzeilen.TabIndex = 2
        Me.optBuchDetailzeilen.TabStop = True
        Me.optBuchDetailzeilen.Text = "Detailzeilen gemäß Definition " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Kontodarstellung im " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Kontenstamm"
        Me.optBuchDetailzeilen.UseVisualStyleBackColor = True
        '
        'optEinzelbuchungenJeKonto
        '
        Me.optEinzelbuchungenJeKonto.AutoSize = True
        Me.optEinzelbuchungenJeKonto.Location = New System.Drawing.Point(6, 37)
        Me.optEinzelbuchungenJeKonto.Name = "optEinzelbuchungenJeKonto"
        Me.optEinzelbuchungenJeKonto.Size = New System.Drawing.Size(149, 17)
        Me.optEinzelbuchungenJeKonto.TabIndex = 1
        Me.optEinzelbuchungenJeKonto.TabStop = True
        Me.optEinzelbuchungenJeKonto.Text = "Einzelbuchungen je Konto"
        Me.optEinzelbuchungenJeKonto.UseVisualStyleBackColor = True
        '
        'optSaldenzeileJeKonto
        '
        Me.optSaldenzeileJeKonto.AutoSize = True
        Me.optSaldenzeileJeKonto.Location = New System.Drawing.Point(6, 14)
        Me.optSaldenzeileJeKonto.Name = "optSaldenzeileJeKonto"
        Me.optSaldenzeileJeKonto.Size = New System.Drawing.Size(121, 17)
        Me.optSaldenzeileJeKonto.TabIndex = 0
        Me.optSaldenzeileJeKonto.TabStop = True
        Me.optSaldenzeileJeKonto.Text = "Saldenzeile je Konto"
        Me.optSaldenzeileJeKonto.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.GroupBox2.Controls.Add(Me.optAkontoAusBuchh)
        Me.GroupBox2.Controls.Add(Me.optAkontoAusVorschr)
        Me.GroupBox2.Location = New System.Drawing.Point(190, 325)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(244, 50)
        Me.GroupBox2.TabIndex = 14
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Akonto-Entnahme"
        '
        'optAkontoAusBuchh
        '
        Me.optAkontoAusBuchh.AutoSize = True
        Me.optAkontoAusBuchh.Location = New System.Drawing.Point(6, 30)
        Me.optAkontoAusBuchh.Name = "optAkontoAusBuchh"
        Me.optAkontoAusBuchh.Size = New System.Drawing.Size(180, 17)
        Me.optAkontoAusBuchh.TabIndex = 3
        Me.optAkontoAusBuchh.TabStop = True
        Me.optAkontoAusBuchh.Text = "Akonto aus Buchhaltungskonten"
        Me.optAkontoAusBuchh.UseVisualStyleBackColor = True
        '
        'optAkontoAusVorschr
        '
        Me.optAkontoAusVorschr.AutoSize = True
        Me.optAkontoAusVorschr.Location = New System.Drawing.Point(6, 14)
        Me.optAkontoAusVorschr.Name = "optAkontoAusVorschr"
        Me.optAkontoAusVorschr.Size = New System.Drawing.Size(150, 17)
        Me.optAkontoAusVorschr.TabIndex = 2
        Me.optAkontoAusVorschr.TabStop = True
        Me.optAkontoAusVorschr.Text = "Akonto aus Vorschreibung"
        Me.optAkontoAusVorschr.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.GroupBox3.Controls.Add(Me.chkNegativInstInVO)
        Me.GroupBox3.Controls.Add(Me.chckmitGURList)
        Me.GroupBox3.Controls.Add(Me.chkNurSaldenausgabe)
        Me.GroupBox3.Location = New System.Drawing.Point(190, 379)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(244, 86)
        Me.GroupBox3.TabIndex = 15
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Durchführungsbestimmungen"
        '
        'chkNegativInstInVO
        '
        Me.chkNegativInstInVO.AutoSize = True
        Me.chkNegativInstInVO.Enabled = False
        Me.chkNegativInstInVO.Location = New System.Drawing.Point(6, 36)
        Me.chkNegativInstInVO.Name = "chkNegativInstInVO"
        Me.chkNegativInstInVO.Size = New System.Drawing.Size(231, 17)
        Me.chkNegativInstInVO.TabIndex = 2
        Me.chkNegativInstInVO.Text = "negative Instandhaltung in VO übernehmen"
        Me.chkNegativInstInVO.UseVisualStyleBackColor = True
        '
        'chckmitGURList
        '
        Me.chckmitGURList.AutoSize = True
        Me.chckmitGURList.Enabled = False
        Me.chckmitGURList.Location = New System.Drawing.Point(6, 55)
        Me.chckmitGURList.Name = "chckmitGURList"
        Me.chckmitGURList.Size = New System.Drawing.Size(195, 17)
        Me.chckmitGURList.TabIndex = 1
        Me.chckmitGURList.Text = "Guthaben/Rückstandsliste drucken"
        Me.chckmitGURList.UseVisualStyleBackColor = True
        '
        'chkNurSaldenausgabe
        '
        Me.chkNurSaldenausgabe.AutoSize = True
        Me.chkNurSaldenausgabe.Location = New System.Drawing.Point(6, 17)
        Me.chkNurSaldenausgabe.Name = "chkNurSaldenausgabe"
        Me.chkNurSaldenausgabe.Size = New System.Drawing.Size(141, 17)
        Me.chkNurSaldenausgabe.TabIndex = 0
        Me.chkNurSaldenausgabe.Text = "nur Salden-Neuausgabe"
        Me.chkNurSaldenausgabe.UseVisualStyleBackColor = True
        '
        'cmdStart
        '
        Me.cmdStart.Location = New System.Drawing.Point(376, 512)
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.Size = New System.Drawing.Size(116, 37)
        Me.cmdStart.TabIndex = 43
        Me.cmdStart.Text = "Verarbeitung starten"
        Me.cmdStart.UseVisualStyleBackColor = True
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(13, 503)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 45
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(10, 528)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(348, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 44
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(508, 512)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(96, 37)
        Me.Designer.TabIndex = 41
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'txtDauerText
        '
        Me.txtDauerText.Location = New System.Drawing.Point(459, 339)
        Me.txtDauerText.Multiline = True
        Me.txtDauerText.Name = "txtDauerText"
        Me.txtDauerText.Size = New System.Drawing.Size(210, 93)
        Me.txtDauerText.TabIndex = 46
        Me.txtDauerText.Visible = False
        '
        'lblInstand
        '
        Me.lblInstand.AutoSize = True
        Me.lblInstand.Location = New System.Drawing.Point(456, 322)
        Me.lblInstand.Name = "lblInstand"
        Me.lblInstand.Size = New System.Drawing.Size(144, 13)
        Me.lblInstand.TabIndex = 47
        Me.lblInstand.Text = "Text für Instandhaltungsbrief:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label4.Location = New System.Drawing.Point(10, 207)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(629, 13)
        Me.Label4.TabIndex = 100001
        Me.Label4.Text = "Druckoptionen  ___________________________________________________________________________________________"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label5.Location = New System.Drawing.Point(10, 471)
        Me.Label5.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(631, 13)
        Me.Label5.TabIndex = 100002
        Me.Label5.Text = "Druckaktivitäten  __________________________________________________________________________________________"
        '
        'chkDesignExcel
        '
        Me.chkDesignExcel.AutoSize = True
        Me.chkDesignExcel.Location = New System.Drawing.Point(610, 532)
        Me.chkDesignExcel.Name = "chkDesignExcel"
        Me.chkDesignExcel.Size = New System.Drawing.Size(86, 17)
        Me.chkDesignExcel.TabIndex = 100003
        Me.chkDesignExcel.Text = "design Excel"
        Me.chkDesignExcel.UseVisualStyleBackColor = True
        Me.chkDesignExcel.Visible = False
        '
        'chkNachdrucke
        '
        Me.chkNachdrucke.AutoSize = True
        Me.chkNachdrucke.Location = New System.Drawing.Point(459, 448)
        Me.chkNachdrucke.Name = "chkNachdrucke"
        Me.chkNachdrucke.Size = New System.Drawing.Size(79, 17)
        Me.chkNachdrucke.TabIndex = 100004
        Me.chkNachdrucke.Text = "Nachdruck"
        Me.chkNachdrucke.UseVisualStyleBackColor = True
        '
        'inpUebernDatum
        '
        Me.inpUebernDatum.AnzDezimalzahlen = 0
        Me.inpUebernDatum.BearbNummer = 0
        Me.inpUebernDatum.Fehlermeldungen = False
        Me.inpUebernDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpUebernDatum.KeinMinus = False
        Me.inpUebernDatum.KeinTausendPkt = False
        Me.inpUebernDatum.Location = New System.Drawing.Point(550, 277)
        Me.inpUebernDatum.MaxWert = CType(10, Decimal)
        Me.inpUebernDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUebernDatum.Name = "inpUebernDatum"
        Me.inpUebernDatum.NullerDatumMitBuchungsJahr = 1
        Me.inpUebernDatum.oldWert = Nothing
        Me.inpUebernDatum.Size = New System.Drawing.Size(85, 20)
        Me.inpUebernDatum.TabIndex = 13
        Me.inpUebernDatum.WertVorStellen = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(366, 280)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(177, 13)
        Me.Label6.TabIndex = 100005
        Me.Label6.Text = "Vorraussichtliche Übernahme in VO:"
        '
        'chkDuplex
        '
        Me.chkDuplex.AutoSize = True
        Me.chkDuplex.Location = New System.Drawing.Point(578, 448)
        Me.chkDuplex.Name = "chkDuplex"
        Me.chkDuplex.Size = New System.Drawing.Size(91, 17)
        Me.chkDuplex.TabIndex = 100006
        Me.chkDuplex.Text = "Duplex-Druck"
        Me.chkDuplex.UseVisualStyleBackColor = True
        Me.chkDuplex.Visible = False
        '
        'frmBkAbr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(770, 618)
        Me.Controls.Add(Me.chkDuplex)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.inpUebernDatum)
        Me.Controls.Add(Me.chkNachdrucke)
        Me.Controls.Add(Me.chkDesignExcel)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblInstand)
        Me.Controls.Add(Me.txtDauerText)
        Me.Controls.Add(Me.cmdStart)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.inpDurchfDatum)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.inpAbrBisDatum)
        Me.Controls.Add(Me.Auswahl)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.inpAbrVonDatum)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmBkAbr"
        Me.Text = "frmBkAbr"
        Me.Controls.SetChildIndex(Me.inpAbrVonDatum, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Auswahl, 0)
        Me.Controls.SetChildIndex(Me.inpAbrBisDatum, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.inpDurchfDatum, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.GroupBox3, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.cmdStart, 0)
        Me.Controls.SetChildIndex(Me.txtDauerText, 0)
        Me.Controls.SetChildIndex(Me.lblInstand, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.chkDesignExcel, 0)
        Me.Controls.SetChildIndex(Me.chkNachdrucke, 0)
        Me.Controls.SetChildIndex(Me.inpUebernDatum, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.chkDuplex, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Auswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents inpAbrVonDatum As InputFeld.InputField
    Friend WithEvents inpAbrBisDatum As InputFeld.InputField
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents inpDurchfDatum As InputFeld.InputField
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents optBuchDetailzeilen As System.Windows.Forms.RadioButton
    Friend WithEvents optEinzelbuchungenJeKonto As System.Windows.Forms.RadioButton
    Friend WithEvents optSaldenzeileJeKonto As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents optAkontoAusBuchh As System.Windows.Forms.RadioButton
    Friend WithEvents optAkontoAusVorschr As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents chkNurSaldenausgabe As System.Windows.Forms.CheckBox

End Class
