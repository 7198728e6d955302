Partial Class frmObjStamm
    Inherits quariRa.hvwStandardForm

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmObjStamm))

        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.optHeTypHalbjahr.Size = New System.Drawing.Size(78, 17)
        Me.optHeTypHalbjahr.TabIndex = 11
        Me.optHeTypHalbjahr.TabStop = True
        Me.optHeTypHalbjahr.Text = "halbjährlich"
        Me.optHeTypHalbjahr.UseVisualStyleBackColor = True
        'optHeTypQuartal
        Me.optHeTypQuartal.AutoSize = True
        Me.optHeTypQuartal.Location = New System.Drawing.Point(151, 19)
        Me.optHeTypQuartal.Name = "optHeTypQuartal"
        Me.optHeTypQuartal.Size = New System.Drawing.Size(59, 17)
        Me.optHeTypQuartal.TabIndex = 10
        Me.optHeTypQuartal.TabStop = True
        Me.optHeTypQuartal.Text = "Quartal"
        Me.optHeTypQuartal.UseVisualStyleBackColor = True
        'optHeTypMonat
        Me.optHeTypMonat.AutoSize = True
        Me.optHeTypMonat.Location = New System.Drawing.Point(28, 19)
        Me.optHeTypMonat.Name = "optHeTypMonat"
        Me.optHeTypMonat.Size = New System.Drawing.Size(70, 17)
        Me.optHeTypMonat.TabIndex = 9
        Me.optHeTypMonat.TabStop = True
        Me.optHeTypMonat.Text = "monatlich"
        Me.optHeTypMonat.UseVisualStyleBackColor = True
        'lblBruttoBetragWert
        Me.lblBruttoBetragWert.AutoSize = True
        Me.lblBruttoBetragWert.Location = New System.Drawing.Point(275, 55)
        Me.lblBruttoBetragWert.Name = "lblBruttoBetragWert"
        Me.lblBruttoBetragWert.Size = New System.Drawing.Size(14, 13)
        Me.lblBruttoBetragWert.TabIndex = 13
        Me.lblBruttoBetragWert.Text = "#"
        'lblHeHonorarErgebnis
        Me.lblHeHonorarErgebnis.AutoSize = True
        Me.lblHeHonorarErgebnis.Location = New System.Drawing.Point(376, 55)
        Me.lblHeHonorarErgebnis.Name = "lblHeHonorarErgebnis"
        Me.lblHeHonorarErgebnis.Size = New System.Drawing.Size(14, 13)
        Me.lblHeHonorarErgebnis.TabIndex = 12
        Me.lblHeHonorarErgebnis.Text = "#"
        'inpObjHeHonorarBttoBetr
        Me.inpObjHeHonorarBttoBetr.AnzDezimalzahlen = 2
        Me.inpObjHeHonorarBttoBetr.BearbNummer = 0
        Me.inpObjHeHonorarBttoBetr.Fehlermeldungen = False
        Me.inpObjHeHonorarBttoBetr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpObjHeHonorarBttoBetr.KeinMinus = True
        Me.inpObjHeHonorarBttoBetr.KeinTausendPkt = False
        Me.inpObjHeHonorarBttoBetr.Location = New System.Drawing.Point(273, 52)
        Me.inpObjHeHonorarBttoBetr.MaxWert = New Decimal(New Integer() {15, 0, 0, 0})
        Me.inpObjHeHonorarBttoBetr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjHeHonorarBttoBetr.Name = "inpObjHeHonorarBttoBetr"
        Me.inpObjHeHonorarBttoBetr.NullerDatumMitBuchungsJahr = 0
        Me.inpObjHeHonorarBttoBetr.oldWert = Nothing
        Me.inpObjHeHonorarBttoBetr.Size = New System.Drawing.Size(97, 20)
        Me.inpObjHeHonorarBttoBetr.TabIndex = 11
        Me.inpObjHeHonorarBttoBetr.WertVorStellen = False
        'lblBruttoBetrag
        Me.lblBruttoBetrag.AutoSize = True
        Me.lblBruttoBetrag.Location = New System.Drawing.Point(199, 55)
        Me.lblBruttoBetrag.Name = "lblBruttoBetrag"
        Me.lblBruttoBetrag.Size = New System.Drawing.Size(68, 13)
        Me.lblBruttoBetrag.TabIndex = 10
        Me.lblBruttoBetrag.Text = "Bruttobetrag:"
        'inpObjHeHonorarProz
        Me.inpObjHeHonorarProz.AnzDezimalzahlen = 2
        Me.inpObjHeHonorarProz.BearbNummer = 0
        Me.inpObjHeHonorarProz.Fehlermeldungen = False
        Me.inpObjHeHonorarProz.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpObjHeHonorarProz.KeinMinus = True
        Me.inpObjHeHonorarProz.KeinTausendPkt = True
        Me.inpObjHeHonorarProz.Location = New System.Drawing.Point(159, 52)
        Me.inpObjHeHonorarProz.MaxWert = New Decimal(New Integer() {5, 0, 0, 0})
        Me.inpObjHeHonorarProz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjHeHonorarProz.Name = "inpObjHeHonorarProz"
        Me.inpObjHeHonorarProz.NullerDatumMitBuchungsJahr = 0
        Me.inpObjHeHonorarProz.oldWert = Nothing
        Me.inpObjHeHonorarProz.Size = New System.Drawing.Size(34, 20)
        Me.inpObjHeHonorarProz.TabIndex = 9
        Me.inpObjHeHonorarProz.WertVorStellen = False
        'lblProzSatz
        Me.lblProzSatz.AutoSize = True
        Me.lblProzSatz.Location = New System.Drawing.Point(88, 55)
        Me.lblProzSatz.Name = "lblProzSatz"
        Me.lblProzSatz.Size = New System.Drawing.Size(65, 13)
        Me.lblProzSatz.TabIndex = 8
        Me.lblProzSatz.Text = "Prozentsatz:"
        'lblHeHonorarKeineDef
        Me.lblHeHonorarKeineDef.AutoSize = True
        Me.lblHeHonorarKeineDef.Location = New System.Drawing.Point(88, 55)
        Me.lblHeHonorarKeineDef.Name = "lblHeHonorarKeineDef"
        Me.lblHeHonorarKeineDef.Size = New System.Drawing.Size(28, 13)
        Me.lblHeHonorarKeineDef.TabIndex = 7
        Me.lblHeHonorarKeineDef.Text = "0,00"
        'inpObjHeHonorarBetr
        Me.inpObjHeHonorarBetr.AnzDezimalzahlen = 2
        Me.inpObjHeHonorarBetr.BearbNummer = 0
        Me.inpObjHeHonorarBetr.Fehlermeldungen = False
        Me.inpObjHeHonorarBetr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpObjHeHonorarBetr.KeinMinus = True
        Me.inpObjHeHonorarBetr.KeinTausendPkt = False
        Me.inpObjHeHonorarBetr.Location = New System.Drawing.Point(88, 52)
        Me.inpObjHeHonorarBetr.MaxWert = New Decimal(New Integer() {15, 0, 0, 0})
        Me.inpObjHeHonorarBetr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjHeHonorarBetr.Name = "inpObjHeHonorarBetr"
        Me.inpObjHeHonorarBetr.NullerDatumMitBuchungsJahr = 0
        Me.inpObjHeHonorarBetr.oldWert = Nothing
        Me.inpObjHeHonorarBetr.Size = New System.Drawing.Size(89, 20)
        Me.inpObjHeHonorarBetr.TabIndex = 6
        Me.inpObjHeHonorarBetr.WertVorStellen = False
        'Label57
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(17, 55)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(65, 13)
        Me.Label57.TabIndex = 5
        Me.Label57.Text = "He-Honorar:"
        'cmbObjHeHonorarArt
        Me.cmbObjHeHonorarArt.FormattingEnabled = True
        Me.cmbObjHeHonorarArt.Items.AddRange(New Object() {"keine Definition", "Honorar von monatlicher Objekt-BruttoMiete (autom.Berech.)", "Honorar ist Prozentsatz vom eingegebenem Bruttobetrag", "Honorar laut eingegebenem Betrag"})
        Me.cmbObjHeHonorarArt.Location = New System.Drawing.Point(88, 23)
        Me.cmbObjHeHonorarArt.Name = "cmbObjHeHonorarArt"
        Me.cmbObjHeHonorarArt.Size = New System.Drawing.Size(279, 21)
        Me.cmbObjHeHonorarArt.TabIndex = 4
        'Label56
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(6, 26)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(77, 13)
        Me.Label56.TabIndex = 3
        Me.Label56.Text = "He-Honorarart:"
        'gprHonorarBk
        Me.gprHonorarBk.BackColor = System.Drawing.Color.LightGray
        Me.gprHonorarBk.Controls.Add(Me.grpBkHonorarArten)
        Me.gprHonorarBk.Controls.Add(Me.inpObjBKHonorarBetr)
        Me.gprHonorarBk.Controls.Add(Me.lblHonorarBkText)
        Me.gprHonorarBk.Controls.Add(Me.cmbObjBkHonorarArt)
        Me.gprHonorarBk.Controls.Add(Me.Label55)
        Me.gprHonorarBk.Controls.Add(Me.Label54)
        Me.gprHonorarBk.Location = New System.Drawing.Point(3, 22)
        Me.gprHonorarBk.Name = "gprHonorarBk"
        Me.gprHonorarBk.Size = New System.Drawing.Size(513, 133)
        Me.gprHonorarBk.TabIndex = 0
        Me.gprHonorarBk.TabStop = False
        Me.gprHonorarBk.Text = "Honorar von Betriebskosten"
        'grpBkHonorarArten
        Me.grpBkHonorarArten.Controls.Add(Me.optBkTypJahr)
        Me.grpBkHonorarArten.Controls.Add(Me.optBkTypHalbjahr)
        Me.grpBkHonorarArten.Controls.Add(Me.optBkTypQuartal)
        Me.grpBkHonorarArten.Controls.Add(Me.optBkTypMonat)
        Me.grpBkHonorarArten.Location = New System.Drawing.Point(9, 79)
        Me.grpBkHonorarArten.Name = "grpBkHonorarArten"
        Me.grpBkHonorarArten.Size = New System.Drawing.Size(485, 46)
        Me.grpBkHonorarArten.TabIndex = 9
        Me.grpBkHonorarArten.TabStop = False
        Me.grpBkHonorarArten.Text = "Verrechnung"
        'optBkTypJahr
        Me.optBkTypJahr.AutoSize = True
        Me.optBkTypJahr.Location = New System.Drawing.Point(388, 19)
        Me.optBkTypJahr.Name = "optBkTypJahr"
        Me.optBkTypJahr.Size = New System.Drawing.Size(58, 17)
        Me.optBkTypJahr.TabIndex = 12
        Me.optBkTypJahr.TabStop = True
        Me.optBkTypJahr.Text = "jährlich"
        Me.optBkTypJahr.UseVisualStyleBackColor = True
        'optBkTypHalbjahr
        Me.optBkTypHalbjahr.AutoSize = True
        Me.optBkTypHalbjahr.Location = New System.Drawing.Point(266, 19)
        Me.optBkTypHalbjahr.Name = "optBkTypHalbjahr"
        Me.optBkTypHalbjahr.Size = New System.Drawing.Size(78, 17)
        Me.optBkTypHalbjahr.TabIndex = 11
        Me.optBkTypHalbjahr.TabStop = True
        Me.optBkTypHalbjahr.Text = "halbjährlich"
        Me.optBkTypHalbjahr.UseVisualStyleBackColor = True
        'optBkTypQuartal
        Me.optBkTypQuartal.AutoSize = True
        Me.optBkTypQuartal.Location = New System.Drawing.Point(151, 19)
        Me.optBkTypQuartal.Name = "optBkTypQuartal"
        Me.optBkTypQuartal.Size = New System.Drawing.Size(59, 17)
        Me.optBkTypQuartal.TabIndex = 10
        Me.optBkTypQuartal.TabStop = True
        Me.optBkTypQuartal.Text = "Quartal"
        Me.optBkTypQuartal.UseVisualStyleBackColor = True
        'optBkTypMonat
        Me.optBkTypMonat.AutoSize = True
        Me.optBkTypMonat.Location = New System.Drawing.Point(28, 19)
        Me.optBkTypMonat.Name = "optBkTypMonat"
        Me.optBkTypMonat.Size = New System.Drawing.Size(70, 17)
        Me.optBkTypMonat.TabIndex = 9
        Me.optBkTypMonat.TabStop = True
        Me.optBkTypMonat.Text = "monatlich"
        Me.optBkTypMonat.UseVisualStyleBackColor = True
        'inpObjBKHonorarBetr
        Me.inpObjBKHonorarBetr.AnzDezimalzahlen = 2
        Me.inpObjBKHonorarBetr.BearbNummer = 0
        Me.inpObjBKHonorarBetr.Fehlermeldungen = False
        Me.inpObjBKHonorarBetr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpObjBKHonorarBetr.KeinMinus = False
        Me.inpObjBKHonorarBetr.KeinTausendPkt = False
        Me.inpObjBKHonorarBetr.Location = New System.Drawing.Point(88, 47)
        Me.inpObjBKHonorarBetr.MaxWert = New Decimal(New Integer() {15, 0, 0, 0})
        Me.inpObjBKHonorarBetr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjBKHonorarBetr.Name = "inpObjBKHonorarBetr"
        Me.inpObjBKHonorarBetr.NullerDatumMitBuchungsJahr = 0
        Me.inpObjBKHonorarBetr.oldWert = Nothing
        Me.inpObjBKHonorarBetr.Size = New System.Drawing.Size(89, 20)
        Me.inpObjBKHonorarBetr.TabIndex = 4
        Me.inpObjBKHonorarBetr.WertVorStellen = False
        'lblHonorarBkText
        Me.lblHonorarBkText.AutoSize = True
        Me.lblHonorarBkText.Location = New System.Drawing.Point(88, 50)
        Me.lblHonorarBkText.Name = "lblHonorarBkText"
        Me.lblHonorarBkText.Size = New System.Drawing.Size(14, 13)
        Me.lblHonorarBkText.TabIndex = 3
        Me.lblHonorarBkText.Text = "#"
        'cmbObjBkHonorarArt
        Me.cmbObjBkHonorarArt.FormattingEnabled = True
        Me.cmbObjBkHonorarArt.Items.AddRange(New Object() {"keine Definition", "Honorar lt.Mrg (KatASatz x m2) autom.Berechnung", "Honorarbetrag lt. Sondervereinbarung"})
        Me.cmbObjBkHonorarArt.Location = New System.Drawing.Point(88, 22)
        Me.cmbObjBkHonorarArt.Name = "cmbObjBkHonorarArt"
        Me.cmbObjBkHonorarArt.Size = New System.Drawing.Size(279, 21)
        Me.cmbObjBkHonorarArt.TabIndex = 2
        'Label55
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(18, 50)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(64, 13)
        Me.Label55.TabIndex = 1
        Me.Label55.Text = "Bk-Honorar:"
        'Label54
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(6, 25)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(76, 13)
        Me.Label54.TabIndex = 0
        Me.Label54.Text = "Bk-Honorarart:"
        'TabPage6
        Me.TabPage6.BackColor = System.Drawing.Color.Silver
        Me.TabPage6.Controls.Add(Me.tsBkKonten)
        Me.TabPage6.Controls.Add(Me.grdBkKonten)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(864, 528)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "Bk-Konten"
        'tsBkKonten
        Me.tsBkKonten.BackColor = System.Drawing.SystemColors.Control
        Me.tsBkKonten.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.tsBkKonten.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsBkPostenHinzu, Me.tsBkPostenEntf, Me.tsBkKontenAuswahl, Me.tsBkKontenÜbernahme})
        Me.tsBkKonten.Location = New System.Drawing.Point(0, 0)
        Me.tsBkKonten.Name = "tsBkKonten"
        Me.tsBkKonten.Padding = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.tsBkKonten.Size = New System.Drawing.Size(864, 31)
        Me.tsBkKonten.TabIndex = 7
        Me.tsBkKonten.Text = "ToolStrip1"
        'tsBkPostenHinzu
        Me.tsBkPostenHinzu.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tsBkPostenHinzu.Image = CType(resources.GetObject("tsBkPostenHinzu.Image"), System.Drawing.Image)
        Me.tsBkPostenHinzu.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBkPostenHinzu.Name = "tsBkPostenHinzu"
        Me.tsBkPostenHinzu.Size = New System.Drawing.Size(157, 28)
        Me.tsBkPostenHinzu.Text = "Postenzeile hinzufügen"
        'tsBkPostenEntf
        Me.tsBkPostenEntf.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tsBkPostenEntf.Image = CType(resources.GetObject("tsBkPostenEntf.Image"), System.Drawing.Image)
        Me.tsBkPostenEntf.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBkPostenEntf.Name = "tsBkPostenEntf"
        Me.tsBkPostenEntf.Size = New System.Drawing.Size(148, 28)
        Me.tsBkPostenEntf.Text = "Postenzeile entfernen"
        'tsBkKontenAuswahl
        Me.tsBkKontenAuswahl.Image = CType(resources.GetObject("tsBkKontenAuswahl.Image"), System.Drawing.Image)
        Me.tsBkKontenAuswahl.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBkKontenAuswahl.Name = "tsBkKontenAuswahl"
        Me.tsBkKontenAuswahl.Size = New System.Drawing.Size(116, 28)
        Me.tsBkKontenAuswahl.Text = "Kontenauswahl"
        'tsBkKontenÜbernahme
        Me.tsBkKontenÜbernahme.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsBkKontenÜbernahme.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.tsBkKontenÜbernahme.Image = CType(resources.GetObject("tsBkKontenÜbernahme.Image"), System.Drawing.Image)
        Me.tsBkKontenÜbernahme.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsBkKontenÜbernahme.Name = "tsBkKontenÜbernahme"
        Me.tsBkKontenÜbernahme.Size = New System.Drawing.Size(228, 28)
        Me.tsBkKontenÜbernahme.Text = "BkblockPos von Objekt übernehmen"
        'grdBkKonten
        Me.grdBkKonten.AllowUserToAddRows = False
        Me.grdBkKonten.AllowUserToDeleteRows = False
        Me.grdBkKonten.AllowUserToResizeRows = False
        Me.grdBkKonten.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        Me.grdBkKonten.AutoSizeRowsMode = System.Windows.Forms.DataGridViewAutoSizeRowsMode.AllCells
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.Khaki
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdBkKonten.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.grdBkKonten.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdBkKonten.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colBkKontenBlockPos, Me.colBkKontenText, Me.colBkKontenV, Me.colBkKontenS, Me.colBkKontenPosArt, Me.colKontoAuslassen})
        Me.grdBkKonten.EnableHeadersVisualStyles = False
        Me.grdBkKonten.Location = New System.Drawing.Point(8, 46)
        Me.grdBkKonten.MultiSelect = False
        Me.grdBkKonten.Name = "grdBkKonten"
        Me.grdBkKonten.RowHeadersWidth = 62
        Me.grdBkKonten.Size = New System.Drawing.Size(849, 412)
        Me.grdBkKonten.TabIndex = 1
        'colBkKontenBlockPos
        Me.colBkKontenBlockPos.HeaderText = "BkBlockPos"
        Me.colBkKontenBlockPos.MinimumWidth = 8
        Me.colBkKontenBlockPos.Name = "colBkKontenBlockPos"
        Me.colBkKontenBlockPos.ReadOnly = True
        Me.colBkKontenBlockPos.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colBkKontenBlockPos.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colBkKontenBlockPos.Width = 71
        'colBkKontenText
        Me.colBkKontenText.HeaderText = "Beschreibung"
        Me.colBkKontenText.MinimumWidth = 8
        Me.colBkKontenText.Name = "colBkKontenText"
        Me.colBkKontenText.ReadOnly = True
        Me.colBkKontenText.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colBkKontenText.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colBkKontenText.Width = 78
        'colBkKontenV
        Me.colBkKontenV.HeaderText = "KontoV"
        Me.colBkKontenV.MinimumWidth = 8
        Me.colBkKontenV.Name = "colBkKontenV"
        Me.colBkKontenV.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colBkKontenV.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colBkKontenV.Width = 48
        'colBkKontenS
        Me.colBkKontenS.HeaderText = "KontoS"
        Me.colBkKontenS.MinimumWidth = 8
        Me.colBkKontenS.Name = "colBkKontenS"
        Me.colBkKontenS.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colBkKontenS.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colBkKontenS.Width = 48
        'colBkKontenPosArt
        Me.colBkKontenPosArt.HeaderText = "Mieter/Eigentümer"
        Me.colBkKontenPosArt.Items.AddRange(New Object() {"Mieter", "Eigentümer"})
        Me.colBkKontenPosArt.MinimumWidth = 8
        Me.colBkKontenPosArt.Name = "colBkKontenPosArt"
        Me.colBkKontenPosArt.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        'colKontoAuslassen
        Me.colKontoAuslassen.HeaderText = "Auslassen"
        Me.colKontoAuslassen.MinimumWidth = 8
        Me.colKontoAuslassen.Name = "colKontoAuslassen"
        Me.colKontoAuslassen.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.colKontoAuslassen.Width = 61
        'miniToolStrip
        Me.miniToolStrip.AutoSize = False
        Me.miniToolStrip.BackColor = System.Drawing.SystemColors.Control
        Me.miniToolStrip.CanOverflow = False
        Me.miniToolStrip.Dock = System.Windows.Forms.DockStyle.None
        Me.miniToolStrip.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.miniToolStrip.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.miniToolStrip.Location = New System.Drawing.Point(406, 3)
        Me.miniToolStrip.Name = "miniToolStrip"
        Me.miniToolStrip.Size = New System.Drawing.Size(864, 25)
        Me.miniToolStrip.TabIndex = 7
        'TabPage5
        Me.TabPage5.BackColor = System.Drawing.Color.Silver
        Me.TabPage5.Controls.Add(Me.tsKonten)
        Me.TabPage5.Controls.Add(Me.cmdKontenSLohn)
        Me.TabPage5.Controls.Add(Me.cmdKontenÜbernahme)
        Me.TabPage5.Controls.Add(Me.grpKonten)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(864, 528)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Konten"
        'tsKonten
        Me.tsKonten.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.tsKonten.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsKontenanlageSlohn, Me.tsKontozuordnungÜbernehmen})
        Me.tsKonten.Location = New System.Drawing.Point(0, 0)
        Me.tsKonten.Name = "tsKonten"
        Me.tsKonten.Padding = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.tsKonten.Size = New System.Drawing.Size(864, 31)
        Me.tsKonten.TabIndex = 4
        Me.tsKonten.Text = "ToolStrip1"
        'tsKontenanlageSlohn
        Me.tsKontenanlageSlohn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsKontenanlageSlohn.Name = "tsKontenanlageSlohn"
        Me.tsKontenanlageSlohn.Size = New System.Drawing.Size(194, 28)
        Me.tsKontenanlageSlohn.Text = "Kontenanlage S-Lohn-Verbuchung"
        'tsKontozuordnungÜbernehmen
        Me.tsKontozuordnungÜbernehmen.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsKontozuordnungÜbernehmen.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.tsKontozuordnungÜbernehmen.Image = CType(resources.GetObject("tsKontozuordnungÜbernehmen.Image"), System.Drawing.Image)
        Me.tsKontozuordnungÜbernehmen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsKontozuordnungÜbernehmen.Name = "tsKontozuordnungÜbernehmen"
        Me.tsKontozuordnungÜbernehmen.Size = New System.Drawing.Size(257, 28)
        Me.tsKontozuordnungÜbernehmen.Text = "Kontozuordnung von Objekt übernehmen"
        'cmdKontenSLohn
        Me.cmdKontenSLohn.Location = New System.Drawing.Point(454, 60)
        Me.cmdKontenSLohn.Name = "cmdKontenSLohn"
        Me.cmdKontenSLohn.Size = New System.Drawing.Size(130, 55)
        Me.cmdKontenSLohn.TabIndex = 3
        Me.cmdKontenSLohn.Text = "Kontenanlage " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "S-Lohn Verbuchung"
        Me.cmdKontenSLohn.UseVisualStyleBackColor = True
        Me.cmdKontenSLohn.Visible = False
        'cmdKontenÜbernahme
        Me.cmdKontenÜbernahme.Location = New System.Drawing.Point(721, 400)
        Me.cmdKontenÜbernahme.Name = "cmdKontenÜbernahme"
        Me.cmdKontenÜbernahme.Size = New System.Drawing.Size(130, 55)
        Me.cmdKontenÜbernahme.TabIndex = 2
        Me.cmdKontenÜbernahme.Text = "Alle Kontozuordnungen eines vorhandenen Objektes übernehmen"
        Me.cmdKontenÜbernahme.UseVisualStyleBackColor = True
        Me.cmdKontenÜbernahme.Visible = False
        'grpKonten
        Me.grpKonten.BackColor = System.Drawing.Color.LightGray
        Me.grpKonten.Controls.Add(Me.lblSAPSammelkonto)
        Me.grpKonten.Controls.Add(Me.inpObjBuKonto32)
        Me.grpKonten.Controls.Add(Me.Label72)
        Me.grpKonten.Controls.Add(Me.cmdKontenAuswahlhilfe)
        Me.grpKonten.Controls.Add(Me.lblHeAbrSaldokonto)
        Me.grpKonten.Controls.Add(Me.inpObjBuKonto17)
        Me.grpKonten.Controls.Add(Me.Label95)
        Me.grpKonten.Controls.Add(Me.lblHeAbrVerrKonto)
        Me.grpKonten.Controls.Add(Me.inpObjBuKonto16)
        Me.grpKonten.Controls.Add(Me.Label93)
        Me.grpKonten.Controls.Add(Me.lblVorstKürzKto)
        Me.grpKonten.Controls.Add(Me.inpObjBuKonto33)
        Me.grpKonten.Controls.Add(Me.Label91)
        Me.grpKonten.Controls.Add(Me.lblLieferungLeistung)
        Me.grpKonten.Controls.Add(Me.inpObjBuKonto31)
        Me.grpKonten.Controls.Add(Me.Label89)
        Me.grpKonten.Controls.Add(Me.lblObjKostenstelle)
        Me.grpKonten.Controls.Add(Me.inpObjKostenStelle)
        Me.grpKonten.Controls.Add(Me.Label87)
        Me.grpKonten.Controls.Add(Me.lblSubMietKonto)
        Me.grpKonten.Controls.Add(Me.inpObjBuKonto29)
        Me.grpKonten.Controls.Add(Me.Label85)
        Me.grpKonten.Controls.Add(Me.lblHBSachbDienstwNetto)
        Me.grpKonten.Controls.Add(Me.inpObjBuKonto25)
        Me.grpKonten.Controls.Add(Me.Label83)
        Me.grpKonten.Controls.Add(Me.lblHBSachbDienstwBrutto)
        Me.grpKonten.Controls.Add(Me.inpObjBuKonto24)
        Me.grpKonten.Controls.Add(Me.Label81)
        Me.grpKonten.Controls.Add(Me.lblHeHonObjAufwKonto)
        Me.grpKonten.Controls.Add(Me.inpObjBuKonto19)
        Me.grpKonten.Controls.Add(Me.Label79)
        Me.grpKonten.Controls.Add(Me.lblHeHonKanzleiKonto)
        Me.grpKonten.Controls.Add(Me.inpObjBuKonto18)
        Me.grpKonten.Controls.Add(Me.Label77)
        Me.grpKonten.Controls.Add(Me.lblBkHonObjAufwKonto)
        Me.grpKonten.Controls.Add(Me.inpObjBuKonto21)
        Me.grpKonten.Controls.Add(Me.Label75)
        Me.grpKonten.Controls.Add(Me.lblBkHonKanzleikonto)
        Me.grpKonten.Controls.Add(Me.inpObjBuKonto20)
        Me.grpKonten.Controls.Add(Me.Label73)
        Me.grpKonten.Controls.Add(Me.lblKrSammelkonto)
        Me.grpKonten.Controls.Add(Me.inpObjBuKonto5)
        Me.grpKonten.Controls.Add(Me.Label71)
        Me.grpKonten.Controls.Add(Me.lblDeSammelkonto)
        Me.grpKonten.Controls.Add(Me.inpObjBuKonto4)
        Me.grpKonten.Controls.Add(Me.Label69)
        Me.grpKonten.Controls.Add(Me.lblHeSammelkonto)
        Me.grpKonten.Controls.Add(Me.inpObjBuKonto3)
        Me.grpKonten.Controls.Add(Me.Label67)
        Me.grpKonten.Controls.Add(Me.lblBankSammelkonto)
        Me.grpKonten.Controls.Add(Me.inpObjBuKonto2)
        Me.grpKonten.Controls.Add(Me.Label65)
        Me.grpKonten.Controls.Add(Me.lblBnSammelkonto)
        Me.grpKonten.Controls.Add(Me.inpObjBuKonto1)
        Me.grpKonten.Controls.Add(Me.Label62)
        Me.grpKonten.Location = New System.Drawing.Point(14, 32)
        Me.grpKonten.Name = "grpKonten"
        Me.grpKonten.Size = New System.Drawing.Size(434, 423)
        Me.grpKonten.TabIndex = 0
        Me.grpKonten.TabStop = False
        'lblSAPSammelkonto
        Me.lblSAPSammelkonto.AutoSize = True
        Me.lblSAPSammelkonto.Location = New System.Drawing.Point(278, 394)
        Me.lblSAPSammelkonto.Name = "lblSAPSammelkonto"
        Me.lblSAPSammelkonto.Size = New System.Drawing.Size(14, 13)
        Me.lblSAPSammelkonto.TabIndex = 53
        Me.lblSAPSammelkonto.Text = "#"
        'inpObjBuKonto32
        Me.inpObjBuKonto32.AnzDezimalzahlen = 0
        Me.inpObjBuKonto32.BearbNummer = 0
        Me.inpObjBuKonto32.Fehlermeldungen = False
        Me.inpObjBuKonto32.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjBuKonto32.KeinMinus = False
        Me.inpObjBuKonto32.KeinTausendPkt = False
        Me.inpObjBuKonto32.Location = New System.Drawing.Point(186, 391)
        Me.inpObjBuKonto32.MaxWert = New Decimal(New Integer() {6, 0, 0, 0})
        Me.inpObjBuKonto32.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjBuKonto32.Name = "inpObjBuKonto32"
        Me.inpObjBuKonto32.NullerDatumMitBuchungsJahr = 0
        Me.inpObjBuKonto32.oldWert = Nothing
        Me.inpObjBuKonto32.Size = New System.Drawing.Size(54, 20)
        Me.inpObjBuKonto32.TabIndex = 52
        Me.inpObjBuKonto32.WertVorStellen = False
        'Label72
        Me.Label72.AutoSize = True
        Me.Label72.Location = New System.Drawing.Point(47, 394)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(130, 13)
        Me.Label72.TabIndex = 51
        Me.Label72.Text = "Sammelkonto SAP-Import:"
        'lblHeAbrSaldokonto
        Me.lblHeAbrSaldokonto.AutoSize = True
        Me.lblHeAbrSaldokonto.Location = New System.Drawing.Point(278, 372)
        Me.lblHeAbrSaldokonto.Name = "lblHeAbrSaldokonto"
        Me.lblHeAbrSaldokonto.Size = New System.Drawing.Size(14, 13)
        Me.lblHeAbrSaldokonto.TabIndex = 50
        Me.lblHeAbrSaldokonto.Text = "#"
        'inpObjBuKonto17
        Me.inpObjBuKonto17.AnzDezimalzahlen = 0
        Me.inpObjBuKonto17.BearbNummer = 0
        Me.inpObjBuKonto17.Fehlermeldungen = False
        Me.inpObjBuKonto17.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjBuKonto17.KeinMinus = False
        Me.inpObjBuKonto17.KeinTausendPkt = False
        Me.inpObjBuKonto17.Location = New System.Drawing.Point(186, 369)
        Me.inpObjBuKonto17.MaxWert = New Decimal(New Integer() {6, 0, 0, 0})
        Me.inpObjBuKonto17.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjBuKonto17.Name = "inpObjBuKonto17"
        Me.inpObjBuKonto17.NullerDatumMitBuchungsJahr = 0
        Me.inpObjBuKonto17.oldWert = Nothing
        Me.inpObjBuKonto17.Size = New System.Drawing.Size(54, 20)
        Me.inpObjBuKonto17.TabIndex = 49
        Me.inpObjBuKonto17.WertVorStellen = False
        'Label95
        Me.Label95.AutoSize = True
        Me.Label95.Location = New System.Drawing.Point(77, 372)
        Me.Label95.Name = "Label95"
        Me.Label95.Size = New System.Drawing.Size(100, 13)
        Me.Label95.TabIndex = 48
        Me.Label95.Text = "He-Abr.Saldokonto:"
        'lblHeAbrVerrKonto
        Me.lblHeAbrVerrKonto.AutoSize = True
        Me.lblHeAbrVerrKonto.Location = New System.Drawing.Point(278, 350)
        Me.lblHeAbrVerrKonto.Name = "lblHeAbrVerrKonto"
        Me.lblHeAbrVerrKonto.Size = New System.Drawing.Size(14, 13)
        Me.lblHeAbrVerrKonto.TabIndex = 47
        Me.lblHeAbrVerrKonto.Text = "#"
        'inpObjBuKonto16
        Me.inpObjBuKonto16.AnzDezimalzahlen = 0
        Me.inpObjBuKonto16.BearbNummer = 0
        Me.inpObjBuKonto16.Fehlermeldungen = False
        Me.inpObjBuKonto16.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjBuKonto16.KeinMinus = False
        Me.inpObjBuKonto16.KeinTausendPkt = False
        Me.inpObjBuKonto16.Location = New System.Drawing.Point(186, 347)
        Me.inpObjBuKonto16.MaxWert = New Decimal(New Integer() {6, 0, 0, 0})
        Me.inpObjBuKonto16.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjBuKonto16.Name = "inpObjBuKonto16"
        Me.inpObjBuKonto16.NullerDatumMitBuchungsJahr = 0
        Me.inpObjBuKonto16.oldWert = Nothing
        Me.inpObjBuKonto16.Size = New System.Drawing.Size(54, 20)
        Me.inpObjBuKonto16.TabIndex = 46
        Me.inpObjBuKonto16.WertVorStellen = False
        'Label93
        Me.Label93.AutoSize = True
        Me.Label93.Location = New System.Drawing.Point(81, 350)
        Me.Label93.Name = "Label93"
        Me.Label93.Size = New System.Drawing.Size(96, 13)
        Me.Label93.TabIndex = 45
        Me.Label93.Text = "He-Abr.Verr.Konto:"
        'lblVorstKürzKto
        Me.lblVorstKürzKto.AutoSize = True
        Me.lblVorstKürzKto.Location = New System.Drawing.Point(278, 328)
        Me.lblVorstKürzKto.Name = "lblVorstKürzKto"
        Me.lblVorstKürzKto.Size = New System.Drawing.Size(14, 13)
        Me.lblVorstKürzKto.TabIndex = 44
        Me.lblVorstKürzKto.Text = "#"
        'inpObjBuKonto33
        Me.inpObjBuKonto33.AnzDezimalzahlen = 0
        Me.inpObjBuKonto33.BearbNummer = 0
        Me.inpObjBuKonto33.Fehlermeldungen = False
        Me.inpObjBuKonto33.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjBuKonto33.KeinMinus = False
        Me.inpObjBuKonto33.KeinTausendPkt = False
        Me.inpObjBuKonto33.Location = New System.Drawing.Point(186, 325)
        Me.inpObjBuKonto33.MaxWert = New Decimal(New Integer() {6, 0, 0, 0})
        Me.inpObjBuKonto33.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjBuKonto33.Name = "inpObjBuKonto33"
        Me.inpObjBuKonto33.NullerDatumMitBuchungsJahr = 0
        Me.inpObjBuKonto33.oldWert = Nothing
        Me.inpObjBuKonto33.Size = New System.Drawing.Size(54, 20)
        Me.inpObjBuKonto33.TabIndex = 43
        Me.inpObjBuKonto33.WertVorStellen = False
        'Label91
        Me.Label91.AutoSize = True
        Me.Label91.Location = New System.Drawing.Point(52, 328)
        Me.Label91.Name = "Label91"
        Me.Label91.Size = New System.Drawing.Size(125, 13)
        Me.Label91.TabIndex = 42
        Me.Label91.Text = "Vorsteuerkürzungskonto:"
        'lblLieferungLeistung
        Me.lblLieferungLeistung.AutoSize = True
        Me.lblLieferungLeistung.Location = New System.Drawing.Point(278, 306)
        Me.lblLieferungLeistung.Name = "lblLieferungLeistung"
        Me.lblLieferungLeistung.Size = New System.Drawing.Size(14, 13)
        Me.lblLieferungLeistung.TabIndex = 41
        Me.lblLieferungLeistung.Text = "#"
        'inpObjBuKonto31
        Me.inpObjBuKonto31.AnzDezimalzahlen = 0
        Me.inpObjBuKonto31.BearbNummer = 0
        Me.inpObjBuKonto31.Fehlermeldungen = False
        Me.inpObjBuKonto31.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjBuKonto31.KeinMinus = False
        Me.inpObjBuKonto31.KeinTausendPkt = False
        Me.inpObjBuKonto31.Location = New System.Drawing.Point(186, 303)
        Me.inpObjBuKonto31.MaxWert = New Decimal(New Integer() {6, 0, 0, 0})
        Me.inpObjBuKonto31.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjBuKonto31.Name = "inpObjBuKonto31"
        Me.inpObjBuKonto31.NullerDatumMitBuchungsJahr = 0
        Me.inpObjBuKonto31.oldWert = Nothing
        Me.inpObjBuKonto31.Size = New System.Drawing.Size(54, 20)
        Me.inpObjBuKonto31.TabIndex = 40
        Me.inpObjBuKonto31.WertVorStellen = False
        'Label89
        Me.Label89.AutoSize = True
        Me.Label89.Location = New System.Drawing.Point(17, 306)
        Me.Label89.Name = "Label89"
        Me.Label89.Size = New System.Drawing.Size(160, 13)
        Me.Label89.TabIndex = 39
        Me.Label89.Text = "Lieferungen und Leistungen EU:"
        'lblObjKostenstelle
        Me.lblObjKostenstelle.AutoSize = True
        Me.lblObjKostenstelle.Location = New System.Drawing.Point(278, 284)
        Me.lblObjKostenstelle.Name = "lblObjKostenstelle"
        Me.lblObjKostenstelle.Size = New System.Drawing.Size(14, 13)
        Me.lblObjKostenstelle.TabIndex = 38
        Me.lblObjKostenstelle.Text = "#"
        'inpObjKostenStelle
        Me.inpObjKostenStelle.AnzDezimalzahlen = 0
        Me.inpObjKostenStelle.BearbNummer = 0
        Me.inpObjKostenStelle.Fehlermeldungen = False
        Me.inpObjKostenStelle.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjKostenStelle.KeinMinus = False
        Me.inpObjKostenStelle.KeinTausendPkt = False
        Me.inpObjKostenStelle.Location = New System.Drawing.Point(186, 281)
        Me.inpObjKostenStelle.MaxWert = New Decimal(New Integer() {6, 0, 0, 0})
        Me.inpObjKostenStelle.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjKostenStelle.Name = "inpObjKostenStelle"
        Me.inpObjKostenStelle.NullerDatumMitBuchungsJahr = 0
        Me.inpObjKostenStelle.oldWert = Nothing
        Me.inpObjKostenStelle.Size = New System.Drawing.Size(54, 20)
        Me.inpObjKostenStelle.TabIndex = 37
        Me.inpObjKostenStelle.WertVorStellen = False
        'Label87
        Me.Label87.AutoSize = True
        Me.Label87.Location = New System.Drawing.Point(76, 284)
        Me.Label87.Name = "Label87"
        Me.Label87.Size = New System.Drawing.Size(101, 13)
        Me.Label87.TabIndex = 36
        Me.Label87.Text = "Objekt-Kostenstelle:"
        'lblSubMietKonto
        Me.lblSubMietKonto.AutoSize = True
        Me.lblSubMietKonto.Location = New System.Drawing.Point(278, 262)
        Me.lblSubMietKonto.Name = "lblSubMietKonto"
        Me.lblSubMietKonto.Size = New System.Drawing.Size(14, 13)
        Me.lblSubMietKonto.TabIndex = 35
        Me.lblSubMietKonto.Text = "#"
        'inpObjBuKonto29
        Me.inpObjBuKonto29.AnzDezimalzahlen = 0
        Me.inpObjBuKonto29.BearbNummer = 0
        Me.inpObjBuKonto29.Fehlermeldungen = False
        Me.inpObjBuKonto29.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjBuKonto29.KeinMinus = False
        Me.inpObjBuKonto29.KeinTausendPkt = False
        Me.inpObjBuKonto29.Location = New System.Drawing.Point(186, 259)
        Me.inpObjBuKonto29.MaxWert = New Decimal(New Integer() {6, 0, 0, 0})
        Me.inpObjBuKonto29.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjBuKonto29.Name = "inpObjBuKonto29"
        Me.inpObjBuKonto29.NullerDatumMitBuchungsJahr = 0
        Me.inpObjBuKonto29.oldWert = Nothing
        Me.inpObjBuKonto29.Size = New System.Drawing.Size(54, 20)
        Me.inpObjBuKonto29.TabIndex = 34
        Me.inpObjBuKonto29.WertVorStellen = False
        'Label85
        Me.Label85.AutoSize = True
        Me.Label85.Location = New System.Drawing.Point(82, 262)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(95, 13)
        Me.Label85.TabIndex = 33
        Me.Label85.Text = "SUB-Mieter-Konto:"
        'lblHBSachbDienstwNetto
        Me.lblHBSachbDienstwNetto.AutoSize = True
        Me.lblHBSachbDienstwNetto.Location = New System.Drawing.Point(278, 240)
        Me.lblHBSachbDienstwNetto.Name = "lblHBSachbDienstwNetto"
        Me.lblHBSachbDienstwNetto.Size = New System.Drawing.Size(14, 13)
        Me.lblHBSachbDienstwNetto.TabIndex = 32
        Me.lblHBSachbDienstwNetto.Text = "#"
        'inpObjBuKonto25
        Me.inpObjBuKonto25.AnzDezimalzahlen = 0
        Me.inpObjBuKonto25.BearbNummer = 0
        Me.inpObjBuKonto25.Fehlermeldungen = False
        Me.inpObjBuKonto25.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjBuKonto25.KeinMinus = False
        Me.inpObjBuKonto25.KeinTausendPkt = False
        Me.inpObjBuKonto25.Location = New System.Drawing.Point(186, 237)
        Me.inpObjBuKonto25.MaxWert = New Decimal(New Integer() {6, 0, 0, 0})
        Me.inpObjBuKonto25.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjBuKonto25.Name = "inpObjBuKonto25"
        Me.inpObjBuKonto25.NullerDatumMitBuchungsJahr = 0
        Me.inpObjBuKonto25.oldWert = Nothing
        Me.inpObjBuKonto25.Size = New System.Drawing.Size(54, 20)
        Me.inpObjBuKonto25.TabIndex = 31
        Me.inpObjBuKonto25.WertVorStellen = False
        'Label83
        Me.Label83.AutoSize = True
        Me.Label83.Location = New System.Drawing.Point(7, 240)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(170, 13)
        Me.Label83.TabIndex = 30
        Me.Label83.Text = "HB-Sachbez.Dienstw.Netto/Mwst:"
        'lblHBSachbDienstwBrutto
        Me.lblHBSachbDienstwBrutto.AutoSize = True
        Me.lblHBSachbDienstwBrutto.Location = New System.Drawing.Point(278, 218)
        Me.lblHBSachbDienstwBrutto.Name = "lblHBSachbDienstwBrutto"
        Me.lblHBSachbDienstwBrutto.Size = New System.Drawing.Size(14, 13)
        Me.lblHBSachbDienstwBrutto.TabIndex = 29
        Me.lblHBSachbDienstwBrutto.Text = "#"
        'inpObjBuKonto24
        Me.inpObjBuKonto24.AnzDezimalzahlen = 0
        Me.inpObjBuKonto24.BearbNummer = 0
        Me.inpObjBuKonto24.Fehlermeldungen = False
        Me.inpObjBuKonto24.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjBuKonto24.KeinMinus = False
        Me.inpObjBuKonto24.KeinTausendPkt = False
        Me.inpObjBuKonto24.Location = New System.Drawing.Point(186, 215)
        Me.inpObjBuKonto24.MaxWert = New Decimal(New Integer() {6, 0, 0, 0})
        Me.inpObjBuKonto24.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjBuKonto24.Name = "inpObjBuKonto24"
        Me.inpObjBuKonto24.NullerDatumMitBuchungsJahr = 0
        Me.inpObjBuKonto24.oldWert = Nothing
        Me.inpObjBuKonto24.Size = New System.Drawing.Size(54, 20)
        Me.inpObjBuKonto24.TabIndex = 28
        Me.inpObjBuKonto24.WertVorStellen = False
        'Label81
        Me.Label81.AutoSize = True
        Me.Label81.Location = New System.Drawing.Point(35, 218)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(142, 13)
        Me.Label81.TabIndex = 27
        Me.Label81.Text = "HB-Sachbez.Dienstw.Brutto:"
        'lblHeHonObjAufwKonto
        Me.lblHeHonObjAufwKonto.AutoSize = True
        Me.lblHeHonObjAufwKonto.Location = New System.Drawing.Point(278, 196)
        Me.lblHeHonObjAufwKonto.Name = "lblHeHonObjAufwKonto"
        Me.lblHeHonObjAufwKonto.Size = New System.Drawing.Size(14, 13)
        Me.lblHeHonObjAufwKonto.TabIndex = 26
        Me.lblHeHonObjAufwKonto.Text = "#"
        'inpObjBuKonto19
        Me.inpObjBuKonto19.AnzDezimalzahlen = 0
        Me.inpObjBuKonto19.BearbNummer = 0
        Me.inpObjBuKonto19.Fehlermeldungen = False
        Me.inpObjBuKonto19.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjBuKonto19.KeinMinus = False
        Me.inpObjBuKonto19.KeinTausendPkt = False
        Me.inpObjBuKonto19.Location = New System.Drawing.Point(186, 193)
        Me.inpObjBuKonto19.MaxWert = New Decimal(New Integer() {6, 0, 0, 0})
        Me.inpObjBuKonto19.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjBuKonto19.Name = "inpObjBuKonto19"
        Me.inpObjBuKonto19.NullerDatumMitBuchungsJahr = 0
        Me.inpObjBuKonto19.oldWert = Nothing
        Me.inpObjBuKonto19.Size = New System.Drawing.Size(54, 20)
        Me.inpObjBuKonto19.TabIndex = 25
        Me.inpObjBuKonto19.WertVorStellen = False
        'Label79
        Me.Label79.AutoSize = True
        Me.Label79.Location = New System.Drawing.Point(21, 196)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(156, 13)
        Me.Label79.TabIndex = 24
        Me.Label79.Text = "He-Honorar-Obj.Aufwandkonto:"
        'lblHeHonKanzleiKonto
        Me.lblHeHonKanzleiKonto.AutoSize = True
        Me.lblHeHonKanzleiKonto.Location = New System.Drawing.Point(278, 174)
        Me.lblHeHonKanzleiKonto.Name = "lblHeHonKanzleiKonto"
        Me.lblHeHonKanzleiKonto.Size = New System.Drawing.Size(14, 13)
        Me.lblHeHonKanzleiKonto.TabIndex = 23
        Me.lblHeHonKanzleiKonto.Text = "#"
        'inpObjBuKonto18
        Me.inpObjBuKonto18.AnzDezimalzahlen = 0
        Me.inpObjBuKonto18.BearbNummer = 0
        Me.inpObjBuKonto18.Fehlermeldungen = False
        Me.inpObjBuKonto18.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjBuKonto18.KeinMinus = False
        Me.inpObjBuKonto18.KeinTausendPkt = False
        Me.inpObjBuKonto18.Location = New System.Drawing.Point(186, 171)
        Me.inpObjBuKonto18.MaxWert = New Decimal(New Integer() {6, 0, 0, 0})
        Me.inpObjBuKonto18.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjBuKonto18.Name = "inpObjBuKonto18"
        Me.inpObjBuKonto18.NullerDatumMitBuchungsJahr = 0
        Me.inpObjBuKonto18.oldWert = Nothing
        Me.inpObjBuKonto18.Size = New System.Drawing.Size(54, 20)
        Me.inpObjBuKonto18.TabIndex = 22
        Me.inpObjBuKonto18.WertVorStellen = False
        'Label77
        Me.Label77.AutoSize = True
        Me.Label77.Location = New System.Drawing.Point(48, 174)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(129, 13)
        Me.Label77.TabIndex = 21
        Me.Label77.Text = "He-Honorar-Kanzleikonto:"
        'lblBkHonObjAufwKonto
        Me.lblBkHonObjAufwKonto.AutoSize = True
        Me.lblBkHonObjAufwKonto.Location = New System.Drawing.Point(278, 152)
        Me.lblBkHonObjAufwKonto.Name = "lblBkHonObjAufwKonto"
        Me.lblBkHonObjAufwKonto.Size = New System.Drawing.Size(14, 13)
        Me.lblBkHonObjAufwKonto.TabIndex = 20
        Me.lblBkHonObjAufwKonto.Text = "#"
        'inpObjBuKonto21
        Me.inpObjBuKonto21.AnzDezimalzahlen = 0
        Me.inpObjBuKonto21.BearbNummer = 0
        Me.inpObjBuKonto21.Fehlermeldungen = False
        Me.inpObjBuKonto21.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjBuKonto21.KeinMinus = False
        Me.inpObjBuKonto21.KeinTausendPkt = False
        Me.inpObjBuKonto21.Location = New System.Drawing.Point(186, 149)
        Me.inpObjBuKonto21.MaxWert = New Decimal(New Integer() {6, 0, 0, 0})
        Me.inpObjBuKonto21.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjBuKonto21.Name = "inpObjBuKonto21"
        Me.inpObjBuKonto21.NullerDatumMitBuchungsJahr = 0
        Me.inpObjBuKonto21.oldWert = Nothing
        Me.inpObjBuKonto21.Size = New System.Drawing.Size(54, 20)
        Me.inpObjBuKonto21.TabIndex = 19
        Me.inpObjBuKonto21.WertVorStellen = False
        'Label75
        Me.Label75.AutoSize = True
        Me.Label75.Location = New System.Drawing.Point(22, 152)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(155, 13)
        Me.Label75.TabIndex = 18
        Me.Label75.Text = "Bk-Honorar-Obj.Aufwandkonto:"
        'lblBkHonKanzleikonto
        Me.lblBkHonKanzleikonto.AutoSize = True
        Me.lblBkHonKanzleikonto.Location = New System.Drawing.Point(278, 130)
        Me.lblBkHonKanzleikonto.Name = "lblBkHonKanzleikonto"
        Me.lblBkHonKanzleikonto.Size = New System.Drawing.Size(14, 13)
        Me.lblBkHonKanzleikonto.TabIndex = 17
        Me.lblBkHonKanzleikonto.Text = "#"
        'inpObjBuKonto20
        Me.inpObjBuKonto20.AnzDezimalzahlen = 0
        Me.inpObjBuKonto20.BearbNummer = 0
        Me.inpObjBuKonto20.Fehlermeldungen = False
        Me.inpObjBuKonto20.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjBuKonto20.KeinMinus = False
        Me.inpObjBuKonto20.KeinTausendPkt = False
        Me.inpObjBuKonto20.Location = New System.Drawing.Point(186, 127)
        Me.inpObjBuKonto20.MaxWert = New Decimal(New Integer() {6, 0, 0, 0})
        Me.inpObjBuKonto20.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjBuKonto20.Name = "inpObjBuKonto20"
        Me.inpObjBuKonto20.NullerDatumMitBuchungsJahr = 0
        Me.inpObjBuKonto20.oldWert = Nothing
        Me.inpObjBuKonto20.Size = New System.Drawing.Size(54, 20)
        Me.inpObjBuKonto20.TabIndex = 16
        Me.inpObjBuKonto20.WertVorStellen = False
        'Label73
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(49, 130)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(128, 13)
        Me.Label73.TabIndex = 15
        Me.Label73.Text = "Bk-Honorar-Kanzleikonto:"
        'lblKrSammelkonto
        Me.lblKrSammelkonto.AutoSize = True
        Me.lblKrSammelkonto.Location = New System.Drawing.Point(278, 108)
        Me.lblKrSammelkonto.Name = "lblKrSammelkonto"
        Me.lblKrSammelkonto.Size = New System.Drawing.Size(14, 13)
        Me.lblKrSammelkonto.TabIndex = 14
        Me.lblKrSammelkonto.Text = "#"
        'inpObjBuKonto5
        Me.inpObjBuKonto5.AnzDezimalzahlen = 0
        Me.inpObjBuKonto5.BearbNummer = 0
        Me.inpObjBuKonto5.Fehlermeldungen = False
        Me.inpObjBuKonto5.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjBuKonto5.KeinMinus = False
        Me.inpObjBuKonto5.KeinTausendPkt = False
        Me.inpObjBuKonto5.Location = New System.Drawing.Point(186, 105)
        Me.inpObjBuKonto5.MaxWert = New Decimal(New Integer() {6, 0, 0, 0})
        Me.inpObjBuKonto5.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjBuKonto5.Name = "inpObjBuKonto5"
        Me.inpObjBuKonto5.NullerDatumMitBuchungsJahr = 0
        Me.inpObjBuKonto5.oldWert = Nothing
        Me.inpObjBuKonto5.Size = New System.Drawing.Size(54, 20)
        Me.inpObjBuKonto5.TabIndex = 13
        Me.inpObjBuKonto5.WertVorStellen = False
        'Label71
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(90, 108)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(87, 13)
        Me.Label71.TabIndex = 12
        Me.Label71.Text = "Kr-Sammelkonto:"
        'lblDeSammelkonto
        Me.lblDeSammelkonto.AutoSize = True
        Me.lblDeSammelkonto.Location = New System.Drawing.Point(278, 86)
        Me.lblDeSammelkonto.Name = "lblDeSammelkonto"
        Me.lblDeSammelkonto.Size = New System.Drawing.Size(14, 13)
        Me.lblDeSammelkonto.TabIndex = 11
        Me.lblDeSammelkonto.Text = "#"
        'inpObjBuKonto4
        Me.inpObjBuKonto4.AnzDezimalzahlen = 0
        Me.inpObjBuKonto4.BearbNummer = 0
        Me.inpObjBuKonto4.Fehlermeldungen = False
        Me.inpObjBuKonto4.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjBuKonto4.KeinMinus = False
        Me.inpObjBuKonto4.KeinTausendPkt = False
        Me.inpObjBuKonto4.Location = New System.Drawing.Point(186, 83)
        Me.inpObjBuKonto4.MaxWert = New Decimal(New Integer() {6, 0, 0, 0})
        Me.inpObjBuKonto4.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjBuKonto4.Name = "inpObjBuKonto4"
        Me.inpObjBuKonto4.NullerDatumMitBuchungsJahr = 0
        Me.inpObjBuKonto4.oldWert = Nothing
        Me.inpObjBuKonto4.Size = New System.Drawing.Size(54, 20)
        Me.inpObjBuKonto4.TabIndex = 10
        Me.inpObjBuKonto4.WertVorStellen = False
        'Label69
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(86, 86)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(91, 13)
        Me.Label69.TabIndex = 9
        Me.Label69.Text = "De-Sammelkonto:"
        'lblHeSammelkonto
        Me.lblHeSammelkonto.AutoSize = True
        Me.lblHeSammelkonto.Location = New System.Drawing.Point(278, 64)
        Me.lblHeSammelkonto.Name = "lblHeSammelkonto"
        Me.lblHeSammelkonto.Size = New System.Drawing.Size(14, 13)
        Me.lblHeSammelkonto.TabIndex = 8
        Me.lblHeSammelkonto.Text = "#"
        'inpObjBuKonto3
        Me.inpObjBuKonto3.AnzDezimalzahlen = 0
        Me.inpObjBuKonto3.BearbNummer = 0
        Me.inpObjBuKonto3.Fehlermeldungen = False
        Me.inpObjBuKonto3.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjBuKonto3.KeinMinus = False
        Me.inpObjBuKonto3.KeinTausendPkt = False
        Me.inpObjBuKonto3.Location = New System.Drawing.Point(186, 61)
        Me.inpObjBuKonto3.MaxWert = New Decimal(New Integer() {6, 0, 0, 0})
        Me.inpObjBuKonto3.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjBuKonto3.Name = "inpObjBuKonto3"
        Me.inpObjBuKonto3.NullerDatumMitBuchungsJahr = 0
        Me.inpObjBuKonto3.oldWert = Nothing
        Me.inpObjBuKonto3.Size = New System.Drawing.Size(54, 20)
        Me.inpObjBuKonto3.TabIndex = 7
        Me.inpObjBuKonto3.WertVorStellen = False
        'Label67
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(86, 64)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(91, 13)
        Me.Label67.TabIndex = 6
        Me.Label67.Text = "He-Sammelkonto:"
        'lblBankSammelkonto
        Me.lblBankSammelkonto.AutoSize = True
        Me.lblBankSammelkonto.Location = New System.Drawing.Point(278, 42)
        Me.lblBankSammelkonto.Name = "lblBankSammelkonto"
        Me.lblBankSammelkonto.Size = New System.Drawing.Size(14, 13)
        Me.lblBankSammelkonto.TabIndex = 5
        Me.lblBankSammelkonto.Text = "#"
        'inpObjBuKonto2
        Me.inpObjBuKonto2.AnzDezimalzahlen = 0
        Me.inpObjBuKonto2.BearbNummer = 0
        Me.inpObjBuKonto2.Fehlermeldungen = False
        Me.inpObjBuKonto2.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjBuKonto2.KeinMinus = False
        Me.inpObjBuKonto2.KeinTausendPkt = False
        Me.inpObjBuKonto2.Location = New System.Drawing.Point(186, 39)
        Me.inpObjBuKonto2.MaxWert = New Decimal(New Integer() {6, 0, 0, 0})
        Me.inpObjBuKonto2.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjBuKonto2.Name = "inpObjBuKonto2"
        Me.inpObjBuKonto2.NullerDatumMitBuchungsJahr = 0
        Me.inpObjBuKonto2.oldWert = Nothing
        Me.inpObjBuKonto2.Size = New System.Drawing.Size(54, 20)
        Me.inpObjBuKonto2.TabIndex = 4
        Me.inpObjBuKonto2.WertVorStellen = False
        'Label65
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(3, 42)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(174, 13)
        Me.Label65.TabIndex = 3
        Me.Label65.Text = "Bank/Zahlungseing.-Sammelkonto:"
        'lblBnSammelkonto
        Me.lblBnSammelkonto.AutoSize = True
        Me.lblBnSammelkonto.Location = New System.Drawing.Point(278, 20)
        Me.lblBnSammelkonto.Name = "lblBnSammelkonto"
        Me.lblBnSammelkonto.Size = New System.Drawing.Size(14, 13)
        Me.lblBnSammelkonto.TabIndex = 2
        Me.lblBnSammelkonto.Text = "#"
        'inpObjBuKonto1
        Me.inpObjBuKonto1.AnzDezimalzahlen = 0
        Me.inpObjBuKonto1.BearbNummer = 0
        Me.inpObjBuKonto1.Fehlermeldungen = False
        Me.inpObjBuKonto1.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjBuKonto1.KeinMinus = False
        Me.inpObjBuKonto1.KeinTausendPkt = False
        Me.inpObjBuKonto1.Location = New System.Drawing.Point(186, 17)
        Me.inpObjBuKonto1.MaxWert = New Decimal(New Integer() {6, 0, 0, 0})
        Me.inpObjBuKonto1.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjBuKonto1.Name = "inpObjBuKonto1"
        Me.inpObjBuKonto1.NullerDatumMitBuchungsJahr = 0
        Me.inpObjBuKonto1.oldWert = Nothing
        Me.inpObjBuKonto1.Size = New System.Drawing.Size(54, 20)
        Me.inpObjBuKonto1.TabIndex = 1
        Me.inpObjBuKonto1.WertVorStellen = False
        'Label62
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(26, 20)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(151, 13)
        Me.Label62.TabIndex = 0
        Me.Label62.Text = "Bestandnehmer-Sammelkonto:"
        'TabPage4
        Me.TabPage4.BackColor = System.Drawing.Color.Silver
        Me.TabPage4.Controls.Add(Me.tsSchlüssel)
        Me.TabPage4.Controls.Add(Me.lblObjSchlErklärung)
        Me.TabPage4.Controls.Add(Me.grpÖNSchlüssel)
        Me.TabPage4.Controls.Add(Me.lblSchlKalkObj)
        Me.TabPage4.Controls.Add(Me.prgSchlKalk)
        Me.TabPage4.Controls.Add(Me.grdObjSchlDaten)
        Me.TabPage4.Controls.Add(Me.cmdSchlBildenStart)
        Me.TabPage4.Controls.Add(Me.cmdSchlBildenAbbruch)
        Me.TabPage4.Controls.Add(Me.cmdSchlBilden)
        Me.TabPage4.Controls.Add(Me.cmdSchlüsselDel)
        Me.TabPage4.Controls.Add(Me.cmdSchlüsselNeu)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(864, 528)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Schlüssel"
        'tsSchlüssel
        Me.tsSchlüssel.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.tsSchlüssel.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsSlHinzu, Me.tsSlEntf, Me.tsSlNeukalkAbbruch, Me.tsSlNeukalk, Me.tsSlNeubilden, Me.tsSlPosWechsel})
        Me.tsSchlüssel.Location = New System.Drawing.Point(0, 0)
        Me.tsSchlüssel.Name = "tsSchlüssel"
        Me.tsSchlüssel.Padding = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.tsSchlüssel.Size = New System.Drawing.Size(864, 31)
        Me.tsSchlüssel.TabIndex = 18
        Me.tsSchlüssel.Text = "ToolStrip2"
        'tsSlHinzu
        Me.tsSlHinzu.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tsSlHinzu.Image = CType(resources.GetObject("tsSlHinzu.Image"), System.Drawing.Image)
        Me.tsSlHinzu.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSlHinzu.Name = "tsSlHinzu"
        Me.tsSlHinzu.Size = New System.Drawing.Size(169, 28)
        Me.tsSlHinzu.Text = "Schlüsselzeile hinzufügen"
        'tsSlEntf
        Me.tsSlEntf.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tsSlEntf.Image = CType(resources.GetObject("tsSlEntf.Image"), System.Drawing.Image)
        Me.tsSlEntf.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSlEntf.Name = "tsSlEntf"
        Me.tsSlEntf.Size = New System.Drawing.Size(150, 28)
        Me.tsSlEntf.Text = "Schlüsselzeile löschen"
        'tsSlNeukalkAbbruch
        Me.tsSlNeukalkAbbruch.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsSlNeukalkAbbruch.BackColor = System.Drawing.Color.Transparent
        Me.tsSlNeukalkAbbruch.Enabled = False
        Me.tsSlNeukalkAbbruch.Image = CType(resources.GetObject("tsSlNeukalkAbbruch.Image"), System.Drawing.Image)
        Me.tsSlNeukalkAbbruch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSlNeukalkAbbruch.Name = "tsSlNeukalkAbbruch"
        Me.tsSlNeukalkAbbruch.Size = New System.Drawing.Size(93, 28)
        Me.tsSlNeukalkAbbruch.Text = "Abbrechen"
        'tsSlNeukalk
        Me.tsSlNeukalk.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsSlNeukalk.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tsSlNeukalk.Enabled = False
    End Sub

End Class
