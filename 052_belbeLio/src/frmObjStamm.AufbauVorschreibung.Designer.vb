Partial Class frmObjStamm
    Inherits quariRa.hvwStandardForm

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart3()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmObjStamm))
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle20 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle21 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle22 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle23 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle24 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle25 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tsSlNeukalk.Image = CType(resources.GetObject("tsSlNeukalk.Image"), System.Drawing.Image)
        Me.tsSlNeukalk.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSlNeukalk.Name = "tsSlNeukalk"
        Me.tsSlNeukalk.Size = New System.Drawing.Size(72, 28)
        Me.tsSlNeukalk.Text = "Starten"
        '
        'tsSlNeubilden
        '
        Me.tsSlNeubilden.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsSlNeubilden.BackColor = System.Drawing.Color.Transparent
        Me.tsSlNeubilden.Image = CType(resources.GetObject("tsSlNeubilden.Image"), System.Drawing.Image)
        Me.tsSlNeubilden.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSlNeubilden.Name = "tsSlNeubilden"
        Me.tsSlNeubilden.Size = New System.Drawing.Size(139, 28)
        Me.tsSlNeubilden.Text = "Schlüssel neubilden"
        '
        'tsSlPosWechsel
        '
        Me.tsSlPosWechsel.BackColor = System.Drawing.Color.LightSteelBlue
        Me.tsSlPosWechsel.Image = CType(resources.GetObject("tsSlPosWechsel.Image"), System.Drawing.Image)
        Me.tsSlPosWechsel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSlPosWechsel.Name = "tsSlPosWechsel"
        Me.tsSlPosWechsel.Size = New System.Drawing.Size(153, 28)
        Me.tsSlPosWechsel.Text = "Zeilennummer ändern"
        Me.tsSlPosWechsel.Visible = False
        '
        'lblObjSchlErklärung
        '
        Me.lblObjSchlErklärung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblObjSchlErklärung.ForeColor = System.Drawing.Color.DarkGreen
        Me.lblObjSchlErklärung.Location = New System.Drawing.Point(14, 236)
        Me.lblObjSchlErklärung.Name = "lblObjSchlErklärung"
        Me.lblObjSchlErklärung.Size = New System.Drawing.Size(471, 108)
        Me.lblObjSchlErklärung.TabIndex = 17
        '
        'grpÖNSchlüssel
        '
        Me.grpÖNSchlüssel.BackColor = System.Drawing.SystemColors.Control
        Me.grpÖNSchlüssel.Controls.Add(Me.Label66)
        Me.grpÖNSchlüssel.Controls.Add(Me.Label64)
        Me.grpÖNSchlüssel.Controls.Add(Me.Label63)
        Me.grpÖNSchlüssel.Controls.Add(Me.inpObjAllgAufteilSchlNr)
        Me.grpÖNSchlüssel.Controls.Add(Me.inpObjAnteileSchlNr)
        Me.grpÖNSchlüssel.Controls.Add(Me.inpObjNutzflSchlNr)
        Me.grpÖNSchlüssel.Location = New System.Drawing.Point(647, 236)
        Me.grpÖNSchlüssel.Name = "grpÖNSchlüssel"
        Me.grpÖNSchlüssel.Size = New System.Drawing.Size(198, 108)
        Me.grpÖNSchlüssel.TabIndex = 12
        Me.grpÖNSchlüssel.TabStop = False
        Me.grpÖNSchlüssel.Text = "ÖN A4000-Schlüsseldefinitionen"
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(9, 83)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(128, 13)
        Me.Label66.TabIndex = 5
        Me.Label66.Text = "Allg. Aufteilungsschlüssel:"
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(95, 57)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(42, 13)
        Me.Label64.TabIndex = 4
        Me.Label64.Text = "Anteile:"
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(76, 31)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(61, 13)
        Me.Label63.TabIndex = 3
        Me.Label63.Text = "Nutzfläche:"
        '
        'inpObjAllgAufteilSchlNr
        '
        Me.inpObjAllgAufteilSchlNr.AnzDezimalzahlen = 0
        Me.inpObjAllgAufteilSchlNr.BearbNummer = 0
        Me.inpObjAllgAufteilSchlNr.Fehlermeldungen = False
        Me.inpObjAllgAufteilSchlNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpObjAllgAufteilSchlNr.KeinMinus = True
        Me.inpObjAllgAufteilSchlNr.KeinTausendPkt = True
        Me.inpObjAllgAufteilSchlNr.Location = New System.Drawing.Point(143, 80)
        Me.inpObjAllgAufteilSchlNr.MaxWert = 5.0R
        Me.inpObjAllgAufteilSchlNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjAllgAufteilSchlNr.Name = "inpObjAllgAufteilSchlNr"
        Me.inpObjAllgAufteilSchlNr.NullerDatumMitBuchungsJahr = 0
        Me.inpObjAllgAufteilSchlNr.oldWert = Nothing
        Me.inpObjAllgAufteilSchlNr.Size = New System.Drawing.Size(46, 20)
        Me.inpObjAllgAufteilSchlNr.TabIndex = 2
        Me.inpObjAllgAufteilSchlNr.WertVorStellen = False
        '
        'inpObjAnteileSchlNr
        '
        Me.inpObjAnteileSchlNr.AnzDezimalzahlen = 0
        Me.inpObjAnteileSchlNr.BearbNummer = 0
        Me.inpObjAnteileSchlNr.Fehlermeldungen = False
        Me.inpObjAnteileSchlNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpObjAnteileSchlNr.KeinMinus = True
        Me.inpObjAnteileSchlNr.KeinTausendPkt = True
        Me.inpObjAnteileSchlNr.Location = New System.Drawing.Point(143, 54)
        Me.inpObjAnteileSchlNr.MaxWert = 5.0R
        Me.inpObjAnteileSchlNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjAnteileSchlNr.Name = "inpObjAnteileSchlNr"
        Me.inpObjAnteileSchlNr.NullerDatumMitBuchungsJahr = 0
        Me.inpObjAnteileSchlNr.oldWert = Nothing
        Me.inpObjAnteileSchlNr.Size = New System.Drawing.Size(46, 20)
        Me.inpObjAnteileSchlNr.TabIndex = 1
        Me.inpObjAnteileSchlNr.WertVorStellen = False
        '
        'inpObjNutzflSchlNr
        '
        Me.inpObjNutzflSchlNr.AnzDezimalzahlen = 0
        Me.inpObjNutzflSchlNr.BearbNummer = 0
        Me.inpObjNutzflSchlNr.Fehlermeldungen = False
        Me.inpObjNutzflSchlNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpObjNutzflSchlNr.KeinMinus = True
        Me.inpObjNutzflSchlNr.KeinTausendPkt = True
        Me.inpObjNutzflSchlNr.Location = New System.Drawing.Point(143, 28)
        Me.inpObjNutzflSchlNr.MaxWert = 5.0R
        Me.inpObjNutzflSchlNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjNutzflSchlNr.Name = "inpObjNutzflSchlNr"
        Me.inpObjNutzflSchlNr.NullerDatumMitBuchungsJahr = 0
        Me.inpObjNutzflSchlNr.oldWert = Nothing
        Me.inpObjNutzflSchlNr.Size = New System.Drawing.Size(46, 20)
        Me.inpObjNutzflSchlNr.TabIndex = 0
        Me.inpObjNutzflSchlNr.WertVorStellen = False
        '
        'lblSchlKalkObj
        '
        Me.lblSchlKalkObj.Location = New System.Drawing.Point(498, 214)
        Me.lblSchlKalkObj.Name = "lblSchlKalkObj"
        Me.lblSchlKalkObj.RightToLeft = System.Windows.Forms.RightToLeft.Yes
        Me.lblSchlKalkObj.Size = New System.Drawing.Size(129, 19)
        Me.lblSchlKalkObj.TabIndex = 11
        Me.lblSchlKalkObj.Text = ":Verarbeite Obj"
        Me.lblSchlKalkObj.Visible = False
        '
        'prgSchlKalk
        '
        Me.prgSchlKalk.Location = New System.Drawing.Point(633, 214)
        Me.prgSchlKalk.Name = "prgSchlKalk"
        Me.prgSchlKalk.Size = New System.Drawing.Size(212, 16)
        Me.prgSchlKalk.TabIndex = 10
        Me.prgSchlKalk.Visible = False
        '
        'grdObjSchlDaten
        '
        Me.grdObjSchlDaten.AllowUserToAddRows = False
        Me.grdObjSchlDaten.AllowUserToDeleteRows = False
        Me.grdObjSchlDaten.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.AllCells
        DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle14.BackColor = System.Drawing.Color.Khaki
        DataGridViewCellStyle14.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdObjSchlDaten.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle14
        Me.grdObjSchlDaten.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdObjSchlDaten.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colSchlüssel, Me.colSchlBezeichnung, Me.colSchlSumme, Me.colKalkArtSchl, Me.colVonSchl, Me.colNeuerSchlBetrag, Me.colVonSchlüssel})
        Me.grdObjSchlDaten.EnableHeadersVisualStyles = False
        Me.grdObjSchlDaten.Location = New System.Drawing.Point(17, 38)
        Me.grdObjSchlDaten.Name = "grdObjSchlDaten"
        Me.grdObjSchlDaten.RowHeadersWidth = 62
        Me.grdObjSchlDaten.Size = New System.Drawing.Size(828, 170)
        Me.grdObjSchlDaten.TabIndex = 0
        '
        'colSchlüssel
        '
        Me.colSchlüssel.Frozen = True
        Me.colSchlüssel.HeaderText = "Schlüssel"
        Me.colSchlüssel.MinimumWidth = 8
        Me.colSchlüssel.Name = "colSchlüssel"
        Me.colSchlüssel.ReadOnly = True
        Me.colSchlüssel.Width = 77
        '
        'colSchlBezeichnung
        '
        DataGridViewCellStyle15.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.colSchlBezeichnung.DefaultCellStyle = DataGridViewCellStyle15
        Me.colSchlBezeichnung.DisplayStyle = System.Windows.Forms.DataGridViewComboBoxDisplayStyle.ComboBox
        Me.colSchlBezeichnung.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.colSchlBezeichnung.Frozen = True
        Me.colSchlBezeichnung.HeaderText = "Schlüsselbezeichnung"
        Me.colSchlBezeichnung.MinimumWidth = 8
        Me.colSchlBezeichnung.Name = "colSchlBezeichnung"
        Me.colSchlBezeichnung.ReadOnly = True
        Me.colSchlBezeichnung.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colSchlBezeichnung.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colSchlBezeichnung.Width = 138
        '
        'colSchlSumme
        '
        Me.colSchlSumme.Frozen = True
        Me.colSchlSumme.HeaderText = "Schlüsselsumme"
        Me.colSchlSumme.MinimumWidth = 8
        Me.colSchlSumme.Name = "colSchlSumme"
        Me.colSchlSumme.ReadOnly = True
        Me.colSchlSumme.Width = 110
        '
        'colKalkArtSchl
        '
        Me.colKalkArtSchl.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        Me.colKalkArtSchl.Frozen = True
        Me.colKalkArtSchl.HeaderText = "Kalkulationsart"
        Me.colKalkArtSchl.Items.AddRange(New Object() {"                                   ", "K      Schlüssel neukalkulieren auf 100%-Summen", "N      Schlüssel nullstellen", "Ü      Schlüssel übernehmen", "ÜK    Schlüssel übernehmen und auf 100%-Summen kalkulieren", "D      Direktwert", "AE    Abhängigkeit von übernommenem Schlüssel entfernen"})
        Me.colKalkArtSchl.MinimumWidth = 8
        Me.colKalkArtSchl.Name = "colKalkArtSchl"
        Me.colKalkArtSchl.Visible = False
        Me.colKalkArtSchl.Width = 82
        '
        'colVonSchl
        '
        Me.colVonSchl.Frozen = True
        Me.colVonSchl.HeaderText = "Von Schlüssel"
        Me.colVonSchl.MinimumWidth = 8
        Me.colVonSchl.Name = "colVonSchl"
        Me.colVonSchl.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colVonSchl.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.colVonSchl.Visible = False
        Me.colVonSchl.Width = 122
        '
        'colNeuerSchlBetrag
        '
        Me.colNeuerSchlBetrag.Frozen = True
        Me.colNeuerSchlBetrag.HeaderText = "Neuer Betrag"
        Me.colNeuerSchlBetrag.MinimumWidth = 8
        Me.colNeuerSchlBetrag.Name = "colNeuerSchlBetrag"
        Me.colNeuerSchlBetrag.Visible = False
        Me.colNeuerSchlBetrag.Width = 145
        '
        'colVonSchlüssel
        '
        Me.colVonSchlüssel.Frozen = True
        Me.colVonSchlüssel.HeaderText = "Von Schlüssel"
        Me.colVonSchlüssel.MinimumWidth = 8
        Me.colVonSchlüssel.Name = "colVonSchlüssel"
        Me.colVonSchlüssel.ReadOnly = True
        Me.colVonSchlüssel.Width = 99
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.Silver
        Me.TabPage3.Controls.Add(Me.lblVoVonBis)
        Me.TabPage3.Controls.Add(Me.grdVoSummen)
        Me.TabPage3.Controls.Add(Me.tsVorschreibung)
        Me.TabPage3.Controls.Add(Me.lblPosten)
        Me.TabPage3.Controls.Add(Me.lblVerarbeitung)
        Me.TabPage3.Controls.Add(Me.prgPosten)
        Me.TabPage3.Controls.Add(Me.Label74)
        Me.TabPage3.Controls.Add(Me.lblPoSummeMwst)
        Me.TabPage3.Controls.Add(Me.Label70)
        Me.TabPage3.Controls.Add(Me.lblPoSummeBrutto)
        Me.TabPage3.Controls.Add(Me.Label68)
        Me.TabPage3.Controls.Add(Me.lblPoSummeNetto)
        Me.TabPage3.Controls.Add(Me.grdObjVorschr)
        Me.TabPage3.Controls.Add(Me.cmdPoNeuKalk)
        Me.TabPage3.Controls.Add(Me.PostenAuswahl)
        Me.TabPage3.Controls.Add(Me.cmdPoDel)
        Me.TabPage3.Controls.Add(Me.cmdPoNeu)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(864, 528)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Vorschreibung"
        '
        'lblVoVonBis
        '
        Me.lblVoVonBis.AutoSize = True
        Me.lblVoVonBis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVoVonBis.Location = New System.Drawing.Point(9, 32)
        Me.lblVoVonBis.Name = "lblVoVonBis"
        Me.lblVoVonBis.Size = New System.Drawing.Size(74, 13)
        Me.lblVoVonBis.TabIndex = 17
        Me.lblVoVonBis.Text = "lblVoVonBis"
        '
        'grdVoSummen
        '
        Me.grdVoSummen.AllowUserToAddRows = False
        Me.grdVoSummen.AllowUserToDeleteRows = False
        Me.grdVoSummen.AllowUserToResizeColumns = False
        Me.grdVoSummen.AllowUserToResizeRows = False
        Me.grdVoSummen.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdVoSummen.ColumnHeadersVisible = False
        Me.grdVoSummen.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column1, Me.colSummen})
        Me.grdVoSummen.Location = New System.Drawing.Point(9, 274)
        Me.grdVoSummen.Name = "grdVoSummen"
        Me.grdVoSummen.RowHeadersWidth = 62
        Me.grdVoSummen.Size = New System.Drawing.Size(840, 73)
        Me.grdVoSummen.TabIndex = 16
        '
        'Column1
        '
        DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.Column1.DefaultCellStyle = DataGridViewCellStyle16
        Me.Column1.Frozen = True
        Me.Column1.HeaderText = "colText"
        Me.Column1.MinimumWidth = 8
        Me.Column1.Name = "Column1"
        Me.Column1.ReadOnly = True
        Me.Column1.Width = 400
        '
        'colSummen
        '
        DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colSummen.DefaultCellStyle = DataGridViewCellStyle17
        Me.colSummen.Frozen = True
        Me.colSummen.HeaderText = "colSummen"
        Me.colSummen.MinimumWidth = 8
        Me.colSummen.Name = "colSummen"
        Me.colSummen.ReadOnly = True
        Me.colSummen.Width = 150
        '
        'tsVorschreibung
        '
        Me.tsVorschreibung.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.tsVorschreibung.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsVoPostenHinzu, Me.tsVoPostenEntf, Me.tsVoAuswahlHilfe, Me.tsVoNeuKalkAbbr, Me.tsVoNeukalk, Me.tsRollung, Me.tsVoNeuKalkDD})
        Me.tsVorschreibung.Location = New System.Drawing.Point(0, 0)
        Me.tsVorschreibung.Name = "tsVorschreibung"
        Me.tsVorschreibung.Padding = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.tsVorschreibung.Size = New System.Drawing.Size(864, 31)
        Me.tsVorschreibung.TabIndex = 15
        Me.tsVorschreibung.Text = "tsVorschreibung"
        '
        'tsVoPostenHinzu
        '
        Me.tsVoPostenHinzu.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tsVoPostenHinzu.Image = CType(resources.GetObject("tsVoPostenHinzu.Image"), System.Drawing.Image)
        Me.tsVoPostenHinzu.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsVoPostenHinzu.Name = "tsVoPostenHinzu"
        Me.tsVoPostenHinzu.Size = New System.Drawing.Size(157, 28)
        Me.tsVoPostenHinzu.Text = "Postenzeile hinzufügen"
        '
        'tsVoPostenEntf
        '
        Me.tsVoPostenEntf.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tsVoPostenEntf.Image = CType(resources.GetObject("tsVoPostenEntf.Image"), System.Drawing.Image)
        Me.tsVoPostenEntf.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsVoPostenEntf.Name = "tsVoPostenEntf"
        Me.tsVoPostenEntf.Size = New System.Drawing.Size(148, 28)
        Me.tsVoPostenEntf.Text = "Postenzeile entfernen"
        '
        'tsVoAuswahlHilfe
        '
        Me.tsVoAuswahlHilfe.Image = CType(resources.GetObject("tsVoAuswahlHilfe.Image"), System.Drawing.Image)
        Me.tsVoAuswahlHilfe.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsVoAuswahlHilfe.Name = "tsVoAuswahlHilfe"
        Me.tsVoAuswahlHilfe.Size = New System.Drawing.Size(103, 28)
        Me.tsVoAuswahlHilfe.Text = "Auswahlhilfe"
        '
        'tsVoNeuKalkAbbr
        '
        Me.tsVoNeuKalkAbbr.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsVoNeuKalkAbbr.BackColor = System.Drawing.Color.Transparent
        Me.tsVoNeuKalkAbbr.Enabled = False
        Me.tsVoNeuKalkAbbr.Image = CType(resources.GetObject("tsVoNeuKalkAbbr.Image"), System.Drawing.Image)
        Me.tsVoNeuKalkAbbr.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsVoNeuKalkAbbr.Name = "tsVoNeuKalkAbbr"
        Me.tsVoNeuKalkAbbr.Size = New System.Drawing.Size(93, 28)
        Me.tsVoNeuKalkAbbr.Text = "Abbrechen"
        '
        'tsVoNeukalk
        '
        Me.tsVoNeukalk.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsVoNeukalk.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tsVoNeukalk.Enabled = False
        Me.tsVoNeukalk.Image = CType(resources.GetObject("tsVoNeukalk.Image"), System.Drawing.Image)
        Me.tsVoNeukalk.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsVoNeukalk.Name = "tsVoNeukalk"
        Me.tsVoNeukalk.Size = New System.Drawing.Size(72, 28)
        Me.tsVoNeukalk.Text = "Starten"
        '
        'tsRollung
        '
        Me.tsRollung.Enabled = False
        Me.tsRollung.Image = CType(resources.GetObject("tsRollung.Image"), System.Drawing.Image)
        Me.tsRollung.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsRollung.Name = "tsRollung"
        Me.tsRollung.Size = New System.Drawing.Size(76, 28)
        Me.tsRollung.Text = "Rollung"
        Me.tsRollung.Visible = False
        '
        'tsVoNeuKalkDD
        '
        Me.tsVoNeuKalkDD.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsVoNeuKalkDD.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.KalkulationOHNEEndeDatumToolStripMenuItem, Me.KalkulationMITEndeDatumToolStripMenuItem, Me.RollungToolStripMenuItem, Me.SonderAbrechnungToolStripMenuItem})
        Me.tsVoNeuKalkDD.Image = CType(resources.GetObject("tsVoNeuKalkDD.Image"), System.Drawing.Image)
        Me.tsVoNeuKalkDD.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsVoNeuKalkDD.Name = "tsVoNeuKalkDD"
        Me.tsVoNeuKalkDD.Size = New System.Drawing.Size(168, 28)
        Me.tsVoNeuKalkDD.Text = "Neukalkulation wählen:"
        '
        'KalkulationOHNEEndeDatumToolStripMenuItem
        '
        Me.KalkulationOHNEEndeDatumToolStripMenuItem.CheckOnClick = True
        Me.KalkulationOHNEEndeDatumToolStripMenuItem.Name = "KalkulationOHNEEndeDatumToolStripMenuItem"
        Me.KalkulationOHNEEndeDatumToolStripMenuItem.Size = New System.Drawing.Size(237, 22)
        Me.KalkulationOHNEEndeDatumToolStripMenuItem.Text = "Kalkulation OHNE Ende Datum"
        '
        'KalkulationMITEndeDatumToolStripMenuItem
        '
        Me.KalkulationMITEndeDatumToolStripMenuItem.CheckOnClick = True
        Me.KalkulationMITEndeDatumToolStripMenuItem.Name = "KalkulationMITEndeDatumToolStripMenuItem"
        Me.KalkulationMITEndeDatumToolStripMenuItem.Size = New System.Drawing.Size(237, 22)
        Me.KalkulationMITEndeDatumToolStripMenuItem.Text = "Zeitraum kalkulieren"
        '
        'RollungToolStripMenuItem
        '
        Me.RollungToolStripMenuItem.CheckOnClick = True
        Me.RollungToolStripMenuItem.Name = "RollungToolStripMenuItem"
        Me.RollungToolStripMenuItem.Size = New System.Drawing.Size(237, 22)
        Me.RollungToolStripMenuItem.Text = "Rollung"
        '
        'SonderAbrechnungToolStripMenuItem
        '
        Me.SonderAbrechnungToolStripMenuItem.Name = "SonderAbrechnungToolStripMenuItem"
        Me.SonderAbrechnungToolStripMenuItem.Size = New System.Drawing.Size(237, 22)
        Me.SonderAbrechnungToolStripMenuItem.Text = "Sonder-Abrechnung"
        '
        'lblPosten
        '
        Me.lblPosten.AutoSize = True
        Me.lblPosten.Location = New System.Drawing.Point(109, 357)
        Me.lblPosten.Name = "lblPosten"
        Me.lblPosten.Size = New System.Drawing.Size(14, 13)
        Me.lblPosten.TabIndex = 14
        Me.lblPosten.Text = "#"
        Me.lblPosten.Visible = False
        '
        'lblVerarbeitung
        '
        Me.lblVerarbeitung.AutoSize = True
        Me.lblVerarbeitung.Location = New System.Drawing.Point(9, 357)
        Me.lblVerarbeitung.Name = "lblVerarbeitung"
        Me.lblVerarbeitung.Size = New System.Drawing.Size(94, 13)
        Me.lblVerarbeitung.TabIndex = 13
        Me.lblVerarbeitung.Text = "Verarbeite Posten:"
        Me.lblVerarbeitung.Visible = False
        '
        'prgPosten
        '
        Me.prgPosten.Location = New System.Drawing.Point(9, 373)
        Me.prgPosten.Name = "prgPosten"
        Me.prgPosten.Size = New System.Drawing.Size(344, 19)
        Me.prgPosten.TabIndex = 12
        Me.prgPosten.Visible = False
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Location = New System.Drawing.Point(381, 422)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(83, 13)
        Me.Label74.TabIndex = 10
        Me.Label74.Text = "Mehrwertsteuer:"
        Me.Label74.Visible = False
        '
        'lblPoSummeMwst
        '
        Me.lblPoSummeMwst.BackColor = System.Drawing.Color.Transparent
        Me.lblPoSummeMwst.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPoSummeMwst.Location = New System.Drawing.Point(470, 421)
        Me.lblPoSummeMwst.Name = "lblPoSummeMwst"
        Me.lblPoSummeMwst.Size = New System.Drawing.Size(94, 15)
        Me.lblPoSummeMwst.TabIndex = 9
        Me.lblPoSummeMwst.Text = "Label68"
        Me.lblPoSummeMwst.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblPoSummeMwst.Visible = False
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(353, 436)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(111, 13)
        Me.Label70.TabIndex = 8
        Me.Label70.Text = "Objektsumme (Brutto):"
        Me.Label70.Visible = False
        '
        'lblPoSummeBrutto
        '
        Me.lblPoSummeBrutto.BackColor = System.Drawing.Color.Transparent
        Me.lblPoSummeBrutto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPoSummeBrutto.Location = New System.Drawing.Point(470, 435)
        Me.lblPoSummeBrutto.Name = "lblPoSummeBrutto"
        Me.lblPoSummeBrutto.Size = New System.Drawing.Size(94, 15)
        Me.lblPoSummeBrutto.TabIndex = 7
        Me.lblPoSummeBrutto.Text = "Label68"
        Me.lblPoSummeBrutto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblPoSummeBrutto.Visible = False
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(355, 408)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(109, 13)
        Me.Label68.TabIndex = 6
        Me.Label68.Text = "Objektsumme (Netto):"
        Me.Label68.Visible = False
        '
        'lblPoSummeNetto
        '
        Me.lblPoSummeNetto.BackColor = System.Drawing.Color.Transparent
        Me.lblPoSummeNetto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblPoSummeNetto.Location = New System.Drawing.Point(470, 407)
        Me.lblPoSummeNetto.Name = "lblPoSummeNetto"
        Me.lblPoSummeNetto.Size = New System.Drawing.Size(94, 15)
        Me.lblPoSummeNetto.TabIndex = 5
        Me.lblPoSummeNetto.Text = "Label68"
        Me.lblPoSummeNetto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.lblPoSummeNetto.Visible = False
        '
        'grdObjVorschr
        '
        Me.grdObjVorschr.AllowUserToAddRows = False
        Me.grdObjVorschr.AllowUserToDeleteRows = False
        DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle18.BackColor = System.Drawing.Color.Khaki
        DataGridViewCellStyle18.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle18.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle18.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle18.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdObjVorschr.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle18
        Me.grdObjVorschr.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdObjVorschr.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colPoPlatzNr, Me.colPoNr, Me.colPoBezeichnung, Me.colPoMwst, Me.colPoSumme, Me.colPoVar, Me.colPoSchlPos, Me.colPoSchlBez, Me.colVonDatum, Me.colBisDatum, Me.colNeuerBetrag, Me.colKalkArtVO})
        Me.grdObjVorschr.EditMode = System.Windows.Forms.DataGridViewEditMode.EditOnEnter
        Me.grdObjVorschr.EnableHeadersVisualStyles = False
        Me.grdObjVorschr.Location = New System.Drawing.Point(9, 48)
        Me.grdObjVorschr.Name = "grdObjVorschr"
        Me.grdObjVorschr.RowHeadersWidth = 62
        Me.grdObjVorschr.Size = New System.Drawing.Size(840, 220)
        Me.grdObjVorschr.TabIndex = 0
        '
        'colPoPlatzNr
        '
        Me.colPoPlatzNr.HeaderText = "Nr"
        Me.colPoPlatzNr.MinimumWidth = 8
        Me.colPoPlatzNr.Name = "colPoPlatzNr"
        Me.colPoPlatzNr.ReadOnly = True
        Me.colPoPlatzNr.Width = 30
        '
        'colPoNr
        '
        DataGridViewCellStyle19.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.colPoNr.DefaultCellStyle = DataGridViewCellStyle19
        Me.colPoNr.HeaderText = "Posten"
        Me.colPoNr.MinimumWidth = 8
        Me.colPoNr.Name = "colPoNr"
        Me.colPoNr.ReadOnly = True
        Me.colPoNr.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colPoNr.Width = 60
        '
        'colPoBezeichnung
        '
        Me.colPoBezeichnung.HeaderText = "Bezeichnung"
        Me.colPoBezeichnung.MinimumWidth = 8
        Me.colPoBezeichnung.Name = "colPoBezeichnung"
        Me.colPoBezeichnung.ReadOnly = True
        Me.colPoBezeichnung.Width = 170
        '
        'colPoMwst
        '
        Me.colPoMwst.HeaderText = "MwSt"
        Me.colPoMwst.MinimumWidth = 8
        Me.colPoMwst.Name = "colPoMwst"
        Me.colPoMwst.ReadOnly = True
        Me.colPoMwst.Width = 60
        '
        'colPoSumme
        '
        DataGridViewCellStyle20.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle20.Format = "C2"
        DataGridViewCellStyle20.NullValue = "0"
        Me.colPoSumme.DefaultCellStyle = DataGridViewCellStyle20
        Me.colPoSumme.HeaderText = "Postensumme"
        Me.colPoSumme.MinimumWidth = 8
        Me.colPoSumme.Name = "colPoSumme"
        Me.colPoSumme.ReadOnly = True
        Me.colPoSumme.Width = 150
        '
        'colPoVar
        '
        Me.colPoVar.HeaderText = "var"
        Me.colPoVar.MinimumWidth = 8
        Me.colPoVar.Name = "colPoVar"
        Me.colPoVar.ReadOnly = True
        Me.colPoVar.Width = 30
        '
        'colPoSchlPos
        '
        DataGridViewCellStyle21.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.colPoSchlPos.DefaultCellStyle = DataGridViewCellStyle21
        Me.colPoSchlPos.HeaderText = "Schlüssel"
        Me.colPoSchlPos.MinimumWidth = 8
        Me.colPoSchlPos.Name = "colPoSchlPos"
        Me.colPoSchlPos.ReadOnly = True
        Me.colPoSchlPos.Width = 60
        '
        'colPoSchlBez
        '
        Me.colPoSchlBez.HeaderText = "Bez."
        Me.colPoSchlBez.MinimumWidth = 8
        Me.colPoSchlBez.Name = "colPoSchlBez"
        Me.colPoSchlBez.ReadOnly = True
        Me.colPoSchlBez.Width = 150
        '
        'colVonDatum
        '
        DataGridViewCellStyle22.Format = "d"
        DataGridViewCellStyle22.NullValue = Nothing
        Me.colVonDatum.DefaultCellStyle = DataGridViewCellStyle22
        Me.colVonDatum.HeaderText = "Von-Datum"
        Me.colVonDatum.MinimumWidth = 8
        Me.colVonDatum.Name = "colVonDatum"
        Me.colVonDatum.ReadOnly = True
        Me.colVonDatum.Width = 150
        '
        'colBisDatum
        '
        DataGridViewCellStyle23.Format = "d"
        DataGridViewCellStyle23.NullValue = Nothing
        Me.colBisDatum.DefaultCellStyle = DataGridViewCellStyle23
        Me.colBisDatum.HeaderText = "Bis-Datum"
        Me.colBisDatum.MinimumWidth = 8
        Me.colBisDatum.Name = "colBisDatum"
        Me.colBisDatum.ReadOnly = True
        Me.colBisDatum.Width = 150
        '
        'colNeuerBetrag
        '
        DataGridViewCellStyle24.BackColor = System.Drawing.Color.White
        DataGridViewCellStyle24.Format = "C2"
        DataGridViewCellStyle24.NullValue = Nothing
        Me.colNeuerBetrag.DefaultCellStyle = DataGridViewCellStyle24
        Me.colNeuerBetrag.HeaderText = "Neuer Betrag"
        Me.colNeuerBetrag.MinimumWidth = 8
        Me.colNeuerBetrag.Name = "colNeuerBetrag"
        Me.colNeuerBetrag.ReadOnly = True
        Me.colNeuerBetrag.Width = 150
        '
        'colKalkArtVO
        '
        Me.colKalkArtVO.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.None
        DataGridViewCellStyle25.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.colKalkArtVO.DefaultCellStyle = DataGridViewCellStyle25
        Me.colKalkArtVO.HeaderText = "K-Art"
        Me.colKalkArtVO.MinimumWidth = 8
        Me.colKalkArtVO.Name = "colKalkArtVO"
        Me.colKalkArtVO.ReadOnly = True
        Me.colKalkArtVO.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colKalkArtVO.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colKalkArtVO.Width = 150
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.Silver
        Me.TabPage2.Controls.Add(Me.grpDiverse)
        Me.TabPage2.Controls.Add(Me.grpGrundbuch)
        Me.TabPage2.Controls.Add(Me.grpEinheitswert)
        Me.TabPage2.Controls.Add(Me.grpVersFrei)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(864, 528)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Zusatzdaten"
        '
        'grpDiverse
        '
        Me.grpDiverse.BackColor = System.Drawing.Color.LightGray
        Me.grpDiverse.Controls.Add(Me.Label36)
        Me.grpDiverse.Controls.Add(Me.inpObjDarlDatum)
        Me.grpDiverse.Controls.Add(Me.inpObjVerwaltDatum)
        Me.grpDiverse.Controls.Add(Me.Label37)
        Me.grpDiverse.Location = New System.Drawing.Point(544, 388)
        Me.grpDiverse.Name = "grpDiverse"
        Me.grpDiverse.Size = New System.Drawing.Size(299, 126)
        Me.grpDiverse.TabIndex = 21
        Me.grpDiverse.TabStop = False
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(29, 22)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(130, 13)
        Me.Label36.TabIndex = 7
        Me.Label36.Text = "Darl.Datum (TT.MM.JJJJ):"
        '
        'inpObjDarlDatum
        '
        Me.inpObjDarlDatum.AnzDezimalzahlen = 0
        Me.inpObjDarlDatum.BearbNummer = 0
        Me.inpObjDarlDatum.Fehlermeldungen = False
        Me.inpObjDarlDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpObjDarlDatum.KeinMinus = False
        Me.inpObjDarlDatum.KeinTausendPkt = False
        Me.inpObjDarlDatum.Location = New System.Drawing.Point(166, 19)
        Me.inpObjDarlDatum.MaxWert = 10.0R
        Me.inpObjDarlDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjDarlDatum.Name = "inpObjDarlDatum"
        Me.inpObjDarlDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpObjDarlDatum.oldWert = Nothing
        Me.inpObjDarlDatum.Size = New System.Drawing.Size(97, 20)
        Me.inpObjDarlDatum.TabIndex = 8
        Me.inpObjDarlDatum.WertVorStellen = False
        '
        'inpObjVerwaltDatum
        '
        Me.inpObjVerwaltDatum.AnzDezimalzahlen = 0
        Me.inpObjVerwaltDatum.BearbNummer = 0
        Me.inpObjVerwaltDatum.Fehlermeldungen = False
        Me.inpObjVerwaltDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpObjVerwaltDatum.KeinMinus = False
        Me.inpObjVerwaltDatum.KeinTausendPkt = False
        Me.inpObjVerwaltDatum.Location = New System.Drawing.Point(166, 45)
        Me.inpObjVerwaltDatum.MaxWert = 10.0R
        Me.inpObjVerwaltDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjVerwaltDatum.Name = "inpObjVerwaltDatum"
        Me.inpObjVerwaltDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpObjVerwaltDatum.oldWert = Nothing
        Me.inpObjVerwaltDatum.Size = New System.Drawing.Size(97, 20)
        Me.inpObjVerwaltDatum.TabIndex = 10
        Me.inpObjVerwaltDatum.WertVorStellen = False
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(21, 48)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(139, 13)
        Me.Label37.TabIndex = 9
        Me.Label37.Text = "verwaltet seit (TT.MM.JJJJ):"
        '
        'grpGrundbuch
        '
        Me.grpGrundbuch.BackColor = System.Drawing.Color.LightGray
        Me.grpGrundbuch.Controls.Add(Me.Label30)
        Me.grpGrundbuch.Controls.Add(Me.inpObjEinlagez)
        Me.grpGrundbuch.Controls.Add(Me.inpObjKatGem)
        Me.grpGrundbuch.Controls.Add(Me.inpObjGrundParz)
        Me.grpGrundbuch.Controls.Add(Me.Label31)
        Me.grpGrundbuch.Controls.Add(Me.Label35)
        Me.grpGrundbuch.Location = New System.Drawing.Point(17, 6)
        Me.grpGrundbuch.Name = "grpGrundbuch"
        Me.grpGrundbuch.Size = New System.Drawing.Size(499, 95)
        Me.grpGrundbuch.TabIndex = 20
        Me.grpGrundbuch.TabStop = False
        Me.grpGrundbuch.Text = "Grundbuchsdaten"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(25, 17)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(53, 13)
        Me.Label30.TabIndex = 0
        Me.Label30.Text = "Einlagez.:"
        '
        'inpObjEinlagez
        '
        Me.inpObjEinlagez.AnzDezimalzahlen = 0
        Me.inpObjEinlagez.BearbNummer = 0
        Me.inpObjEinlagez.Fehlermeldungen = False
        Me.inpObjEinlagez.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjEinlagez.KeinMinus = False
        Me.inpObjEinlagez.KeinTausendPkt = False
        Me.inpObjEinlagez.Location = New System.Drawing.Point(85, 14)
        Me.inpObjEinlagez.MaxWert = 12.0R
        Me.inpObjEinlagez.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjEinlagez.Name = "inpObjEinlagez"
        Me.inpObjEinlagez.NullerDatumMitBuchungsJahr = 0
        Me.inpObjEinlagez.oldWert = Nothing
        Me.inpObjEinlagez.Size = New System.Drawing.Size(174, 20)
        Me.inpObjEinlagez.TabIndex = 2
        Me.inpObjEinlagez.WertVorStellen = False
        '
        'inpObjKatGem
        '
        Me.inpObjKatGem.AnzDezimalzahlen = 0
        Me.inpObjKatGem.BearbNummer = 0
        Me.inpObjKatGem.Fehlermeldungen = False
        Me.inpObjKatGem.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjKatGem.KeinMinus = False
        Me.inpObjKatGem.KeinTausendPkt = False
        Me.inpObjKatGem.Location = New System.Drawing.Point(85, 40)
        Me.inpObjKatGem.MaxWert = 20.0R
        Me.inpObjKatGem.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjKatGem.Name = "inpObjKatGem"
        Me.inpObjKatGem.NullerDatumMitBuchungsJahr = 0
        Me.inpObjKatGem.oldWert = Nothing
        Me.inpObjKatGem.Size = New System.Drawing.Size(174, 20)
        Me.inpObjKatGem.TabIndex = 4
        Me.inpObjKatGem.WertVorStellen = False
        '
        'inpObjGrundParz
        '
        Me.inpObjGrundParz.AnzDezimalzahlen = 0
        Me.inpObjGrundParz.BearbNummer = 0
        Me.inpObjGrundParz.Fehlermeldungen = False
        Me.inpObjGrundParz.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjGrundParz.KeinMinus = False
        Me.inpObjGrundParz.KeinTausendPkt = False
        Me.inpObjGrundParz.Location = New System.Drawing.Point(85, 66)
        Me.inpObjGrundParz.MaxWert = 10.0R
        Me.inpObjGrundParz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjGrundParz.Name = "inpObjGrundParz"
        Me.inpObjGrundParz.NullerDatumMitBuchungsJahr = 0
        Me.inpObjGrundParz.oldWert = Nothing
        Me.inpObjGrundParz.Size = New System.Drawing.Size(174, 20)
        Me.inpObjGrundParz.TabIndex = 6
        Me.inpObjGrundParz.WertVorStellen = False
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(25, 43)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(54, 13)
        Me.Label31.TabIndex = 3
        Me.Label31.Text = "Kat.Gem.:"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(17, 69)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(62, 13)
        Me.Label35.TabIndex = 5
        Me.Label35.Text = "Grundparz.:"
        '
        'grpEinheitswert
        '
        Me.grpEinheitswert.BackColor = System.Drawing.Color.LightGray
        Me.grpEinheitswert.Controls.Add(Me.inpObjBescheid)
        Me.grpEinheitswert.Controls.Add(Me.Label38)
        Me.grpEinheitswert.Controls.Add(Me.grpEinhNeu)
        Me.grpEinheitswert.Controls.Add(Me.Label39)
        Me.grpEinheitswert.Controls.Add(Me.grpEinhAlt)
        Me.grpEinheitswert.Controls.Add(Me.inpObjBescheidDatum)
        Me.grpEinheitswert.Location = New System.Drawing.Point(17, 114)
        Me.grpEinheitswert.Name = "grpEinheitswert"
        Me.grpEinheitswert.Size = New System.Drawing.Size(499, 182)
        Me.grpEinheitswert.TabIndex = 19
        Me.grpEinheitswert.TabStop = False
        Me.grpEinheitswert.Text = "Einheitswertbescheid"
        '
        'inpObjBescheid
        '
        Me.inpObjBescheid.AnzDezimalzahlen = 0
        Me.inpObjBescheid.BearbNummer = 0
        Me.inpObjBescheid.Fehlermeldungen = False
        Me.inpObjBescheid.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjBescheid.KeinMinus = False
        Me.inpObjBescheid.KeinTausendPkt = False
        Me.inpObjBescheid.Location = New System.Drawing.Point(151, 19)
        Me.inpObjBescheid.MaxWert = 20.0R
        Me.inpObjBescheid.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjBescheid.Name = "inpObjBescheid"
        Me.inpObjBescheid.NullerDatumMitBuchungsJahr = 0
        Me.inpObjBescheid.oldWert = Nothing
        Me.inpObjBescheid.Size = New System.Drawing.Size(130, 20)
        Me.inpObjBescheid.TabIndex = 12
        Me.inpObjBescheid.WertVorStellen = False
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(10, 22)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(135, 13)
        Me.Label38.TabIndex = 11
        Me.Label38.Text = "Einheitswert-Aktenzeichen:"
        '
        'grpEinhNeu
        '
        Me.grpEinhNeu.BackColor = System.Drawing.Color.LightGray
        Me.grpEinhNeu.Controls.Add(Me.inpObjEinhWertNeuDatum)
        Me.grpEinhNeu.Controls.Add(Me.Label44)
        Me.grpEinhNeu.Controls.Add(Me.inpObjEinhWertNeu)
        Me.grpEinhNeu.Controls.Add(Me.Label45)
        Me.grpEinhNeu.Location = New System.Drawing.Point(255, 65)
        Me.grpEinhNeu.Name = "grpEinhNeu"
        Me.grpEinhNeu.Size = New System.Drawing.Size(238, 108)
        Me.grpEinhNeu.TabIndex = 17
        Me.grpEinhNeu.TabStop = False
        '
        'inpObjEinhWertNeuDatum
        '
        Me.inpObjEinhWertNeuDatum.AnzDezimalzahlen = 0
        Me.inpObjEinhWertNeuDatum.BearbNummer = 0
        Me.inpObjEinhWertNeuDatum.Fehlermeldungen = False
        Me.inpObjEinhWertNeuDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpObjEinhWertNeuDatum.KeinMinus = False
        Me.inpObjEinhWertNeuDatum.KeinTausendPkt = False
        Me.inpObjEinhWertNeuDatum.Location = New System.Drawing.Point(108, 39)
        Me.inpObjEinhWertNeuDatum.MaxWert = 10.0R
        Me.inpObjEinhWertNeuDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjEinhWertNeuDatum.Name = "inpObjEinhWertNeuDatum"
        Me.inpObjEinhWertNeuDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpObjEinhWertNeuDatum.oldWert = Nothing
        Me.inpObjEinhWertNeuDatum.Size = New System.Drawing.Size(117, 20)
        Me.inpObjEinhWertNeuDatum.TabIndex = 10
        Me.inpObjEinhWertNeuDatum.WertVorStellen = False
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(6, 42)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(96, 13)
        Me.Label44.TabIndex = 9
        Me.Label44.Text = "zum (TT.MM.JJJJ):"
        '
        'inpObjEinhWertNeu
        '
        Me.inpObjEinhWertNeu.AnzDezimalzahlen = 2
        Me.inpObjEinhWertNeu.BearbNummer = 0
        Me.inpObjEinhWertNeu.Fehlermeldungen = False
        Me.inpObjEinhWertNeu.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpObjEinhWertNeu.KeinMinus = False
        Me.inpObjEinhWertNeu.KeinTausendPkt = False
        Me.inpObjEinhWertNeu.Location = New System.Drawing.Point(66, 13)
        Me.inpObjEinhWertNeu.MaxWert = 15.0R
        Me.inpObjEinhWertNeu.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjEinhWertNeu.Name = "inpObjEinhWertNeu"
        Me.inpObjEinhWertNeu.NullerDatumMitBuchungsJahr = 0
        Me.inpObjEinhWertNeu.oldWert = Nothing
        Me.inpObjEinhWertNeu.Size = New System.Drawing.Size(159, 20)
        Me.inpObjEinhWertNeu.TabIndex = 8
        Me.inpObjEinhWertNeu.WertVorStellen = False
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(6, 16)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(63, 13)
        Me.Label45.TabIndex = 7
        Me.Label45.Text = "Einh.w.neu:"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(301, 26)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(108, 13)
        Me.Label39.TabIndex = 13
        Me.Label39.Text = "Datum (TT.MM.JJJJ):"
        '
        'grpEinhAlt
        '
        Me.grpEinhAlt.BackColor = System.Drawing.Color.LightGray
        Me.grpEinhAlt.Controls.Add(Me.Label43)
        Me.grpEinhAlt.Controls.Add(Me.lblAfa)
        Me.grpEinhAlt.Controls.Add(Me.inpObjAfaProz)
        Me.grpEinhAlt.Controls.Add(Me.Label42)
        Me.grpEinhAlt.Controls.Add(Me.inpObjEinhWertAltDatum)
        Me.grpEinhAlt.Controls.Add(Me.Label41)
        Me.grpEinhAlt.Controls.Add(Me.inpObjEinhWertAlt)
        Me.grpEinhAlt.Controls.Add(Me.Label40)
        Me.grpEinhAlt.Location = New System.Drawing.Point(6, 62)
        Me.grpEinhAlt.Name = "grpEinhAlt"
        Me.grpEinhAlt.Size = New System.Drawing.Size(238, 111)
        Me.grpEinhAlt.TabIndex = 16
        Me.grpEinhAlt.TabStop = False
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(73, 90)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(26, 13)
        Me.Label43.TabIndex = 10
        Me.Label43.Text = "Afa:"
        '
        'lblAfa
        '
        Me.lblAfa.AutoSize = True
        Me.lblAfa.Location = New System.Drawing.Point(104, 90)
        Me.lblAfa.Name = "lblAfa"
        Me.lblAfa.Size = New System.Drawing.Size(33, 13)
        Me.lblAfa.TabIndex = 9
        Me.lblAfa.Text = "lblAfa"
        '
        'inpObjAfaProz
        '
        Me.inpObjAfaProz.AnzDezimalzahlen = 2
        Me.inpObjAfaProz.BearbNummer = 0
        Me.inpObjAfaProz.Fehlermeldungen = False
        Me.inpObjAfaProz.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpObjAfaProz.KeinMinus = True
        Me.inpObjAfaProz.KeinTausendPkt = True
        Me.inpObjAfaProz.Location = New System.Drawing.Point(107, 65)
        Me.inpObjAfaProz.MaxWert = 5.0R
        Me.inpObjAfaProz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjAfaProz.Name = "inpObjAfaProz"
        Me.inpObjAfaProz.NullerDatumMitBuchungsJahr = 0
        Me.inpObjAfaProz.oldWert = Nothing
        Me.inpObjAfaProz.Size = New System.Drawing.Size(34, 20)
        Me.inpObjAfaProz.TabIndex = 8
        Me.inpObjAfaProz.WertVorStellen = False
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(62, 68)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(37, 13)
        Me.Label42.TabIndex = 7
        Me.Label42.Text = "Afa-%:"
        '
        'inpObjEinhWertAltDatum
        '
        Me.inpObjEinhWertAltDatum.AnzDezimalzahlen = 0
        Me.inpObjEinhWertAltDatum.BearbNummer = 0
        Me.inpObjEinhWertAltDatum.Fehlermeldungen = False
        Me.inpObjEinhWertAltDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpObjEinhWertAltDatum.KeinMinus = False
        Me.inpObjEinhWertAltDatum.KeinTausendPkt = False
        Me.inpObjEinhWertAltDatum.Location = New System.Drawing.Point(107, 39)
        Me.inpObjEinhWertAltDatum.MaxWert = 10.0R
        Me.inpObjEinhWertAltDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjEinhWertAltDatum.Name = "inpObjEinhWertAltDatum"
        Me.inpObjEinhWertAltDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpObjEinhWertAltDatum.oldWert = Nothing
        Me.inpObjEinhWertAltDatum.Size = New System.Drawing.Size(117, 20)
        Me.inpObjEinhWertAltDatum.TabIndex = 6
        Me.inpObjEinhWertAltDatum.WertVorStellen = False
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(5, 42)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(96, 13)
        Me.Label41.TabIndex = 5
        Me.Label41.Text = "zum (TT.MM.JJJJ):"
        '
        'inpObjEinhWertAlt
        '
        Me.inpObjEinhWertAlt.AnzDezimalzahlen = 2
        Me.inpObjEinhWertAlt.BearbNummer = 0
        Me.inpObjEinhWertAlt.Fehlermeldungen = False
        Me.inpObjEinhWertAlt.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpObjEinhWertAlt.KeinMinus = False
        Me.inpObjEinhWertAlt.KeinTausendPkt = False
        Me.inpObjEinhWertAlt.Location = New System.Drawing.Point(65, 13)
        Me.inpObjEinhWertAlt.MaxWert = 15.0R
        Me.inpObjEinhWertAlt.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjEinhWertAlt.Name = "inpObjEinhWertAlt"
        Me.inpObjEinhWertAlt.NullerDatumMitBuchungsJahr = 0
        Me.inpObjEinhWertAlt.oldWert = Nothing
        Me.inpObjEinhWertAlt.Size = New System.Drawing.Size(159, 20)
        Me.inpObjEinhWertAlt.TabIndex = 4
        Me.inpObjEinhWertAlt.WertVorStellen = False
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(5, 16)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(56, 13)
        Me.Label40.TabIndex = 3
        Me.Label40.Text = "Einh.w.alt:"
        '
        'inpObjBescheidDatum
        '
        Me.inpObjBescheidDatum.AnzDezimalzahlen = 0
        Me.inpObjBescheidDatum.BearbNummer = 0
        Me.inpObjBescheidDatum.Fehlermeldungen = False
        Me.inpObjBescheidDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpObjBescheidDatum.KeinMinus = False
        Me.inpObjBescheidDatum.KeinTausendPkt = False
        Me.inpObjBescheidDatum.Location = New System.Drawing.Point(415, 23)
        Me.inpObjBescheidDatum.MaxWert = 10.0R
        Me.inpObjBescheidDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjBescheidDatum.Name = "inpObjBescheidDatum"
        Me.inpObjBescheidDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpObjBescheidDatum.oldWert = Nothing
        Me.inpObjBescheidDatum.Size = New System.Drawing.Size(68, 20)
        Me.inpObjBescheidDatum.TabIndex = 14
        Me.inpObjBescheidDatum.WertVorStellen = False
        '
        'grpVersFrei
        '
        Me.grpVersFrei.BackColor = System.Drawing.Color.LightGray
        Me.grpVersFrei.Controls.Add(Me.inpObjFreiVerw4)
        Me.grpVersFrei.Controls.Add(Me.inpObjFreiVerw3)
        Me.grpVersFrei.Controls.Add(Me.Label53)
        Me.grpVersFrei.Controls.Add(Me.Label52)
        Me.grpVersFrei.Controls.Add(Me.inpObjFreiVerw2)
        Me.grpVersFrei.Controls.Add(Me.Label51)
        Me.grpVersFrei.Controls.Add(Me.inpObjFreiVerw1)
        Me.grpVersFrei.Controls.Add(Me.Label50)
        Me.grpVersFrei.Controls.Add(Me.inpObjVersich4)
        Me.grpVersFrei.Controls.Add(Me.Label49)
        Me.grpVersFrei.Controls.Add(Me.inpObjVersich3)
        Me.grpVersFrei.Controls.Add(Me.Label48)
        Me.grpVersFrei.Controls.Add(Me.inpObjVersich2)
        Me.grpVersFrei.Controls.Add(Me.Label47)
        Me.grpVersFrei.Controls.Add(Me.inpObjVersich1)
        Me.grpVersFrei.Controls.Add(Me.Label46)
        Me.grpVersFrei.Location = New System.Drawing.Point(17, 302)
        Me.grpVersFrei.Name = "grpVersFrei"
        Me.grpVersFrei.Size = New System.Drawing.Size(499, 213)
        Me.grpVersFrei.TabIndex = 18
        Me.grpVersFrei.TabStop = False
        '
        'inpObjFreiVerw4
        '
        Me.inpObjFreiVerw4.AnzDezimalzahlen = 0
        Me.inpObjFreiVerw4.BearbNummer = 0
        Me.inpObjFreiVerw4.Fehlermeldungen = False
        Me.inpObjFreiVerw4.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjFreiVerw4.KeinMinus = False
        Me.inpObjFreiVerw4.KeinTausendPkt = False
        Me.inpObjFreiVerw4.Location = New System.Drawing.Point(106, 178)
        Me.inpObjFreiVerw4.MaxWert = 50.0R
        Me.inpObjFreiVerw4.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjFreiVerw4.Name = "inpObjFreiVerw4"
        Me.inpObjFreiVerw4.NullerDatumMitBuchungsJahr = 0
        Me.inpObjFreiVerw4.oldWert = Nothing
        Me.inpObjFreiVerw4.Size = New System.Drawing.Size(374, 20)
        Me.inpObjFreiVerw4.TabIndex = 18
        Me.inpObjFreiVerw4.WertVorStellen = False
        '
        'inpObjFreiVerw3
        '
        Me.inpObjFreiVerw3.AnzDezimalzahlen = 0
        Me.inpObjFreiVerw3.BearbNummer = 0
        Me.inpObjFreiVerw3.Fehlermeldungen = False
        Me.inpObjFreiVerw3.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjFreiVerw3.KeinMinus = False
        Me.inpObjFreiVerw3.KeinTausendPkt = False
        Me.inpObjFreiVerw3.Location = New System.Drawing.Point(106, 157)
        Me.inpObjFreiVerw3.MaxWert = 50.0R
        Me.inpObjFreiVerw3.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjFreiVerw3.Name = "inpObjFreiVerw3"
        Me.inpObjFreiVerw3.NullerDatumMitBuchungsJahr = 0
        Me.inpObjFreiVerw3.oldWert = Nothing
        Me.inpObjFreiVerw3.Size = New System.Drawing.Size(374, 20)
        Me.inpObjFreiVerw3.TabIndex = 16
        Me.inpObjFreiVerw3.WertVorStellen = False
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(2, 181)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(98, 13)
        Me.Label53.TabIndex = 17
        Me.Label53.Text = "frei verwendbar (4):"
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(2, 160)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(98, 13)
        Me.Label52.TabIndex = 15
        Me.Label52.Text = "frei verwendbar (3):"
        '
        'inpObjFreiVerw2
        '
        Me.inpObjFreiVerw2.AnzDezimalzahlen = 0
        Me.inpObjFreiVerw2.BearbNummer = 0
        Me.inpObjFreiVerw2.Fehlermeldungen = False
        Me.inpObjFreiVerw2.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjFreiVerw2.KeinMinus = False
        Me.inpObjFreiVerw2.KeinTausendPkt = False
        Me.inpObjFreiVerw2.Location = New System.Drawing.Point(106, 136)
        Me.inpObjFreiVerw2.MaxWert = 50.0R
        Me.inpObjFreiVerw2.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjFreiVerw2.Name = "inpObjFreiVerw2"
        Me.inpObjFreiVerw2.NullerDatumMitBuchungsJahr = 0
        Me.inpObjFreiVerw2.oldWert = Nothing
        Me.inpObjFreiVerw2.Size = New System.Drawing.Size(374, 20)
        Me.inpObjFreiVerw2.TabIndex = 14
        Me.inpObjFreiVerw2.WertVorStellen = False
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(2, 139)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(98, 13)
        Me.Label51.TabIndex = 13
        Me.Label51.Text = "frei verwendbar (2):"
        '
        'inpObjFreiVerw1
        '
        Me.inpObjFreiVerw1.AnzDezimalzahlen = 0
        Me.inpObjFreiVerw1.BearbNummer = 0
        Me.inpObjFreiVerw1.Fehlermeldungen = False
        Me.inpObjFreiVerw1.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjFreiVerw1.KeinMinus = False
        Me.inpObjFreiVerw1.KeinTausendPkt = False
        Me.inpObjFreiVerw1.Location = New System.Drawing.Point(106, 115)
        Me.inpObjFreiVerw1.MaxWert = 50.0R
        Me.inpObjFreiVerw1.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjFreiVerw1.Name = "inpObjFreiVerw1"
        Me.inpObjFreiVerw1.NullerDatumMitBuchungsJahr = 0
        Me.inpObjFreiVerw1.oldWert = Nothing
        Me.inpObjFreiVerw1.Size = New System.Drawing.Size(374, 20)
        Me.inpObjFreiVerw1.TabIndex = 12
        Me.inpObjFreiVerw1.WertVorStellen = False
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(2, 118)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(98, 13)
        Me.Label50.TabIndex = 11
        Me.Label50.Text = "frei verwendbar (1):"
        '
        'inpObjVersich4
        '
        Me.inpObjVersich4.AnzDezimalzahlen = 0
        Me.inpObjVersich4.BearbNummer = 0
        Me.inpObjVersich4.Fehlermeldungen = False
        Me.inpObjVersich4.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjVersich4.KeinMinus = False
        Me.inpObjVersich4.KeinTausendPkt = False
        Me.inpObjVersich4.Location = New System.Drawing.Point(106, 83)
        Me.inpObjVersich4.MaxWert = 50.0R
        Me.inpObjVersich4.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjVersich4.Name = "inpObjVersich4"
        Me.inpObjVersich4.NullerDatumMitBuchungsJahr = 0
        Me.inpObjVersich4.oldWert = Nothing
        Me.inpObjVersich4.Size = New System.Drawing.Size(374, 20)
        Me.inpObjVersich4.TabIndex = 10
        Me.inpObjVersich4.WertVorStellen = False
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(13, 86)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(87, 13)
        Me.Label49.TabIndex = 9
        Me.Label49.Text = "Versicherung (4):"
        '
        'inpObjVersich3
        '
        Me.inpObjVersich3.AnzDezimalzahlen = 0
        Me.inpObjVersich3.BearbNummer = 0
        Me.inpObjVersich3.Fehlermeldungen = False
        Me.inpObjVersich3.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjVersich3.KeinMinus = False
        Me.inpObjVersich3.KeinTausendPkt = False
        Me.inpObjVersich3.Location = New System.Drawing.Point(106, 62)
        Me.inpObjVersich3.MaxWert = 50.0R
        Me.inpObjVersich3.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjVersich3.Name = "inpObjVersich3"

    End Sub

End Class
