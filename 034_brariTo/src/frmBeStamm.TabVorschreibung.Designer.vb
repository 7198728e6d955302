Partial Class frmBeStamm
    Inherits quariRa.hvwStandardForm

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart2()
        Dim DataGridViewCellStyle46 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle47 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle48 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle49 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle50 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle51 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle52 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle53 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle54 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle55 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmBeStamm))
        Dim DataGridViewCellStyle56 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle57 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle58 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle59 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle60 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle61 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle62 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle63 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle64 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle65 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle66 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.Label15.Location = New System.Drawing.Point(66, 71)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(26, 13)
        Me.Label15.TabIndex = 8
        Me.Label15.Text = "Tür:"
        '
        'inpBeStock
        '
        Me.inpBeStock.AnzDezimalzahlen = 0
        Me.inpBeStock.BearbNummer = 0
        Me.inpBeStock.Fehlermeldungen = False
        Me.inpBeStock.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBeStock.KeinMinus = False
        Me.inpBeStock.KeinTausendPkt = False
        Me.inpBeStock.Location = New System.Drawing.Point(314, 42)
        Me.inpBeStock.MaxWert = New Decimal(New Integer() {4, 0, 0, 0})
        Me.inpBeStock.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeStock.Name = "inpBeStock"
        Me.inpBeStock.NullerDatumMitBuchungsJahr = 0
        Me.inpBeStock.oldWert = Nothing
        Me.inpBeStock.Size = New System.Drawing.Size(52, 20)
        Me.inpBeStock.TabIndex = 7
        Me.inpBeStock.WertVorStellen = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(270, 45)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(38, 13)
        Me.Label14.TabIndex = 6
        Me.Label14.Text = "Stock:"
        '
        'inpBeStiege
        '
        Me.inpBeStiege.AnzDezimalzahlen = 0
        Me.inpBeStiege.BearbNummer = 0
        Me.inpBeStiege.Fehlermeldungen = False
        Me.inpBeStiege.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBeStiege.KeinMinus = False
        Me.inpBeStiege.KeinTausendPkt = False
        Me.inpBeStiege.Location = New System.Drawing.Point(217, 42)
        Me.inpBeStiege.MaxWert = New Decimal(New Integer() {4, 0, 0, 0})
        Me.inpBeStiege.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeStiege.Name = "inpBeStiege"
        Me.inpBeStiege.NullerDatumMitBuchungsJahr = 0
        Me.inpBeStiege.oldWert = Nothing
        Me.inpBeStiege.Size = New System.Drawing.Size(52, 20)
        Me.inpBeStiege.TabIndex = 5
        Me.inpBeStiege.WertVorStellen = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(169, 45)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(40, 13)
        Me.Label13.TabIndex = 4
        Me.Label13.Text = "Stiege:"
        '
        'inpBeBlock
        '
        Me.inpBeBlock.AnzDezimalzahlen = 0
        Me.inpBeBlock.BearbNummer = 0
        Me.inpBeBlock.Fehlermeldungen = False
        Me.inpBeBlock.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBeBlock.KeinMinus = False
        Me.inpBeBlock.KeinTausendPkt = False
        Me.inpBeBlock.Location = New System.Drawing.Point(109, 42)
        Me.inpBeBlock.MaxWert = New Decimal(New Integer() {4, 0, 0, 0})
        Me.inpBeBlock.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeBlock.Name = "inpBeBlock"
        Me.inpBeBlock.NullerDatumMitBuchungsJahr = 0
        Me.inpBeBlock.oldWert = Nothing
        Me.inpBeBlock.Size = New System.Drawing.Size(53, 20)
        Me.inpBeBlock.TabIndex = 3
        Me.inpBeBlock.WertVorStellen = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(68, 45)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(37, 13)
        Me.Label12.TabIndex = 2
        Me.Label12.Text = "Block:"
        '
        'inpBeStrasse
        '
        Me.inpBeStrasse.AnzDezimalzahlen = 0
        Me.inpBeStrasse.BearbNummer = 0
        Me.inpBeStrasse.Fehlermeldungen = False
        Me.inpBeStrasse.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBeStrasse.KeinMinus = False
        Me.inpBeStrasse.KeinTausendPkt = False
        Me.inpBeStrasse.Location = New System.Drawing.Point(109, 19)
        Me.inpBeStrasse.MaxWert = New Decimal(New Integer() {40, 0, 0, 0})
        Me.inpBeStrasse.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeStrasse.Name = "inpBeStrasse"
        Me.inpBeStrasse.NullerDatumMitBuchungsJahr = 0
        Me.inpBeStrasse.oldWert = Nothing
        Me.inpBeStrasse.Size = New System.Drawing.Size(257, 20)
        Me.inpBeStrasse.TabIndex = 1
        Me.inpBeStrasse.WertVorStellen = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(19, 22)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(86, 13)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Straße, HausNr.:"
        '
        'tabBeVorschr
        '
        Me.tabBeVorschr.BackColor = System.Drawing.Color.Silver
        Me.tabBeVorschr.Controls.Add(Me.lblStaffelmieteHeader)
        Me.tabBeVorschr.Controls.Add(Me.grdStaffelmiete)
        Me.tabBeVorschr.Controls.Add(Me.progBarVoTeilen)
        Me.tabBeVorschr.Controls.Add(Me.inpBeRestguth)
        Me.tabBeVorschr.Controls.Add(Me.lblGutHabenrest)
        Me.tabBeVorschr.Controls.Add(Me.lblVoBrutto)
        Me.tabBeVorschr.Controls.Add(Me.lblVoMwst)
        Me.tabBeVorschr.Controls.Add(Me.lblVoNetto)
        Me.tabBeVorschr.Controls.Add(Me.Label78)
        Me.tabBeVorschr.Controls.Add(Me.Label77)
        Me.tabBeVorschr.Controls.Add(Me.Label76)
        Me.tabBeVorschr.Controls.Add(Me.lblVoVonBis)
        Me.tabBeVorschr.Controls.Add(Me.grdVorschr)
        Me.tabBeVorschr.Controls.Add(Me.tsVorschreibung)
        Me.tabBeVorschr.Location = New System.Drawing.Point(4, 22)
        Me.tabBeVorschr.Name = "tabBeVorschr"
        Me.tabBeVorschr.Padding = New System.Windows.Forms.Padding(3)
        Me.tabBeVorschr.Size = New System.Drawing.Size(973, 534)
        Me.tabBeVorschr.TabIndex = 1
        Me.tabBeVorschr.Text = "BE-Vorschreib"
        '
        'lblStaffelmieteHeader
        '
        Me.lblStaffelmieteHeader.AutoSize = True
        Me.lblStaffelmieteHeader.Location = New System.Drawing.Point(194, 326)
        Me.lblStaffelmieteHeader.Name = "lblStaffelmieteHeader"
        Me.lblStaffelmieteHeader.Size = New System.Drawing.Size(65, 13)
        Me.lblStaffelmieteHeader.TabIndex = 13
        Me.lblStaffelmieteHeader.Text = "Staffelmiete:"
        Me.lblStaffelmieteHeader.Visible = False
        '
        'grdStaffelmiete
        '
        Me.grdStaffelmiete.AllowUserToAddRows = False
        Me.grdStaffelmiete.AllowUserToDeleteRows = False
        Me.grdStaffelmiete.AllowUserToResizeColumns = False
        Me.grdStaffelmiete.AllowUserToResizeRows = False
        DataGridViewCellStyle46.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle46.BackColor = System.Drawing.Color.Khaki
        DataGridViewCellStyle46.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle46.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle46.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle46.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle46.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdStaffelmiete.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle46
        Me.grdStaffelmiete.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdStaffelmiete.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn14, Me.DataGridViewTextBoxColumn15, Me.DataGridViewTextBoxColumn7})
        DataGridViewCellStyle47.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle47.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle47.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle47.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle47.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle47.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle47.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdStaffelmiete.DefaultCellStyle = DataGridViewCellStyle47
        Me.grdStaffelmiete.EnableHeadersVisualStyles = False
        Me.grdStaffelmiete.Location = New System.Drawing.Point(277, 326)
        Me.grdStaffelmiete.MultiSelect = False
        Me.grdStaffelmiete.Name = "grdStaffelmiete"
        DataGridViewCellStyle48.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle48.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle48.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle48.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle48.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle48.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle48.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdStaffelmiete.RowHeadersDefaultCellStyle = DataGridViewCellStyle48
        Me.grdStaffelmiete.RowHeadersVisible = False
        Me.grdStaffelmiete.RowHeadersWidth = 62
        Me.grdStaffelmiete.Size = New System.Drawing.Size(364, 122)
        Me.grdStaffelmiete.TabIndex = 12
        Me.grdStaffelmiete.Visible = False
        '
        'DataGridViewTextBoxColumn14
        '
        Me.DataGridViewTextBoxColumn14.HeaderText = "Von-Datum"
        Me.DataGridViewTextBoxColumn14.MinimumWidth = 8
        Me.DataGridViewTextBoxColumn14.Name = "DataGridViewTextBoxColumn14"
        Me.DataGridViewTextBoxColumn14.ReadOnly = True
        '
        'DataGridViewTextBoxColumn15
        '
        Me.DataGridViewTextBoxColumn15.HeaderText = "Bis-Datum"
        Me.DataGridViewTextBoxColumn15.MinimumWidth = 8
        Me.DataGridViewTextBoxColumn15.Name = "DataGridViewTextBoxColumn15"
        Me.DataGridViewTextBoxColumn15.ReadOnly = True
        '
        'DataGridViewTextBoxColumn7
        '
        DataGridViewCellStyle49.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle49.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.DataGridViewTextBoxColumn7.DefaultCellStyle = DataGridViewCellStyle49
        Me.DataGridViewTextBoxColumn7.HeaderText = "Neuer Betrag"
        Me.DataGridViewTextBoxColumn7.MinimumWidth = 8
        Me.DataGridViewTextBoxColumn7.Name = "DataGridViewTextBoxColumn7"
        Me.DataGridViewTextBoxColumn7.Width = 160
        '
        'progBarVoTeilen
        '
        Me.progBarVoTeilen.Location = New System.Drawing.Point(3, 30)
        Me.progBarVoTeilen.Name = "progBarVoTeilen"
        Me.progBarVoTeilen.Size = New System.Drawing.Size(773, 16)
        Me.progBarVoTeilen.Step = 1
        Me.progBarVoTeilen.TabIndex = 11
        Me.progBarVoTeilen.Visible = False
        '
        'inpBeRestguth
        '
        Me.inpBeRestguth.AnzDezimalzahlen = 2
        Me.inpBeRestguth.BearbNummer = 0
        Me.inpBeRestguth.Fehlermeldungen = False
        Me.inpBeRestguth.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBeRestguth.KeinMinus = False
        Me.inpBeRestguth.KeinTausendPkt = False
        Me.inpBeRestguth.Location = New System.Drawing.Point(688, 270)
        Me.inpBeRestguth.MaxWert = New Decimal(New Integer() {8, 0, 0, 0})
        Me.inpBeRestguth.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeRestguth.Name = "inpBeRestguth"
        Me.inpBeRestguth.NullerDatumMitBuchungsJahr = 0
        Me.inpBeRestguth.oldWert = Nothing
        Me.inpBeRestguth.Size = New System.Drawing.Size(102, 20)
        Me.inpBeRestguth.TabIndex = 10
        Me.inpBeRestguth.WertVorStellen = False
        '
        'lblGutHabenrest
        '
        Me.lblGutHabenrest.AutoSize = True
        Me.lblGutHabenrest.Location = New System.Drawing.Point(601, 273)
        Me.lblGutHabenrest.Name = "lblGutHabenrest"
        Me.lblGutHabenrest.Size = New System.Drawing.Size(79, 13)
        Me.lblGutHabenrest.TabIndex = 9
        Me.lblGutHabenrest.Text = "Guthabensrest:"
        Me.lblGutHabenrest.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblVoBrutto
        '
        Me.lblVoBrutto.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.lblVoBrutto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblVoBrutto.Location = New System.Drawing.Point(389, 287)
        Me.lblVoBrutto.Name = "lblVoBrutto"
        Me.lblVoBrutto.Size = New System.Drawing.Size(107, 14)
        Me.lblVoBrutto.TabIndex = 8
        Me.lblVoBrutto.Text = "Vorschreibung Netto:"
        Me.lblVoBrutto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblVoMwst
        '
        Me.lblVoMwst.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.lblVoMwst.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblVoMwst.Location = New System.Drawing.Point(389, 273)
        Me.lblVoMwst.Name = "lblVoMwst"
        Me.lblVoMwst.Size = New System.Drawing.Size(107, 14)
        Me.lblVoMwst.TabIndex = 7
        Me.lblVoMwst.Text = "Vorschreibung Netto:"
        Me.lblVoMwst.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblVoNetto
        '
        Me.lblVoNetto.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.lblVoNetto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblVoNetto.Location = New System.Drawing.Point(389, 259)
        Me.lblVoNetto.Name = "lblVoNetto"
        Me.lblVoNetto.Size = New System.Drawing.Size(107, 14)
        Me.lblVoNetto.TabIndex = 6
        Me.lblVoNetto.Text = "Vorschreibung Netto:"
        Me.lblVoNetto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.Location = New System.Drawing.Point(274, 287)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(109, 13)
        Me.Label78.TabIndex = 5
        Me.Label78.Text = "Vorschreibung Brutto:"
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.Location = New System.Drawing.Point(274, 273)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(106, 13)
        Me.Label77.TabIndex = 4
        Me.Label77.Text = "Vorschreibung Mwst:"
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Location = New System.Drawing.Point(274, 259)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(107, 13)
        Me.Label76.TabIndex = 3
        Me.Label76.Text = "Vorschreibung Netto:"
        '
        'lblVoVonBis
        '
        Me.lblVoVonBis.AutoSize = True
        Me.lblVoVonBis.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVoVonBis.Location = New System.Drawing.Point(6, 36)
        Me.lblVoVonBis.Name = "lblVoVonBis"
        Me.lblVoVonBis.Size = New System.Drawing.Size(52, 13)
        Me.lblVoVonBis.TabIndex = 2
        Me.lblVoVonBis.Text = "Label75"
        '
        'grdVorschr
        '
        Me.grdVorschr.AllowUserToAddRows = False
        Me.grdVorschr.AllowUserToDeleteRows = False
        Me.grdVorschr.AllowUserToResizeColumns = False
        Me.grdVorschr.AllowUserToResizeRows = False
        DataGridViewCellStyle50.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle50.BackColor = System.Drawing.Color.Khaki
        DataGridViewCellStyle50.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle50.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle50.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle50.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle50.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdVorschr.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle50
        Me.grdVorschr.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdVorschr.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colPoPos, Me.colPoNr, Me.colPoBezeich, Me.colPoVar, Me.colPoObjSumme, Me.colPoWährung, Me.colPoBetrag, Me.colPoMw, Me.colPoMwst, Me.colPoSchl, Me.colPoSchlBez, Me.colPoSchlBetr, Me.colPoFremdW, Me.colVonDatum, Me.colBisDatum, Me.colNeuerBetrag, Me.colNullsetzung})
        DataGridViewCellStyle51.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle51.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle51.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle51.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle51.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle51.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle51.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdVorschr.DefaultCellStyle = DataGridViewCellStyle51
        Me.grdVorschr.EnableHeadersVisualStyles = False
        Me.grdVorschr.Location = New System.Drawing.Point(6, 52)
        Me.grdVorschr.Name = "grdVorschr"
        DataGridViewCellStyle52.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle52.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle52.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle52.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle52.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle52.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle52.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdVorschr.RowHeadersDefaultCellStyle = DataGridViewCellStyle52
        Me.grdVorschr.RowHeadersWidth = 62
        Me.grdVorschr.Size = New System.Drawing.Size(921, 204)
        Me.grdVorschr.TabIndex = 0
        '
        'colPoPos
        '
        Me.colPoPos.HeaderText = "PoPos"
        Me.colPoPos.MinimumWidth = 8
        Me.colPoPos.Name = "colPoPos"
        Me.colPoPos.ReadOnly = True
        Me.colPoPos.Width = 45
        '
        'colPoNr
        '
        Me.colPoNr.HeaderText = "PoNr"
        Me.colPoNr.MinimumWidth = 8
        Me.colPoNr.Name = "colPoNr"
        Me.colPoNr.ReadOnly = True
        Me.colPoNr.Width = 45
        '
        'colPoBezeich
        '
        Me.colPoBezeich.HeaderText = "Bezeichnung"
        Me.colPoBezeich.MinimumWidth = 8
        Me.colPoBezeich.Name = "colPoBezeich"
        Me.colPoBezeich.ReadOnly = True
        Me.colPoBezeich.Width = 170
        '
        'colPoVar
        '
        Me.colPoVar.HeaderText = "var"
        Me.colPoVar.MinimumWidth = 8
        Me.colPoVar.Name = "colPoVar"
        Me.colPoVar.ReadOnly = True
        Me.colPoVar.Width = 30
        '
        'colPoObjSumme
        '
        DataGridViewCellStyle53.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colPoObjSumme.DefaultCellStyle = DataGridViewCellStyle53
        Me.colPoObjSumme.HeaderText = "PoObjSumme"
        Me.colPoObjSumme.MinimumWidth = 8
        Me.colPoObjSumme.Name = "colPoObjSumme"
        Me.colPoObjSumme.ReadOnly = True
        Me.colPoObjSumme.Width = 75
        '
        'colPoWährung
        '
        DataGridViewCellStyle54.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.colPoWährung.DefaultCellStyle = DataGridViewCellStyle54
        Me.colPoWährung.HeaderText = "Währung"
        Me.colPoWährung.MinimumWidth = 8
        Me.colPoWährung.Name = "colPoWährung"
        Me.colPoWährung.Width = 55
        '
        'colPoBetrag
        '
        DataGridViewCellStyle55.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle55.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.colPoBetrag.DefaultCellStyle = DataGridViewCellStyle55
        Me.colPoBetrag.HeaderText = "PoBetrag"
        Me.colPoBetrag.MinimumWidth = 8
        Me.colPoBetrag.Name = "colPoBetrag"
        Me.colPoBetrag.Width = 75
        '
        'colPoMw
        '
        Me.colPoMw.HeaderText = "Mw%"
        Me.colPoMw.MinimumWidth = 8
        Me.colPoMw.Name = "colPoMw"
        Me.colPoMw.ReadOnly = True
        Me.colPoMw.Width = 35
        '
        'colPoMwst
        '
        Me.colPoMwst.HeaderText = "PoMwst"
        Me.colPoMwst.MinimumWidth = 8
        Me.colPoMwst.Name = "colPoMwst"
        Me.colPoMwst.ReadOnly = True
        Me.colPoMwst.Width = 75
        '
        'colPoSchl
        '
        Me.colPoSchl.HeaderText = "Schlüssel"
        Me.colPoSchl.MinimumWidth = 8
        Me.colPoSchl.Name = "colPoSchl"
        Me.colPoSchl.ReadOnly = True
        Me.colPoSchl.Width = 60
        '
        'colPoSchlBez
        '
        Me.colPoSchlBez.HeaderText = "SchlBez"
        Me.colPoSchlBez.MinimumWidth = 8
        Me.colPoSchlBez.Name = "colPoSchlBez"
        Me.colPoSchlBez.ReadOnly = True
        Me.colPoSchlBez.Width = 50
        '
        'colPoSchlBetr
        '
        Me.colPoSchlBetr.HeaderText = "SchlBetrag"
        Me.colPoSchlBetr.MinimumWidth = 8
        Me.colPoSchlBetr.Name = "colPoSchlBetr"
        Me.colPoSchlBetr.ReadOnly = True
        Me.colPoSchlBetr.Width = 75
        '
        'colPoFremdW
        '
        Me.colPoFremdW.HeaderText = "FremdWBetrag"
        Me.colPoFremdW.MinimumWidth = 8
        Me.colPoFremdW.Name = "colPoFremdW"
        Me.colPoFremdW.ReadOnly = True
        Me.colPoFremdW.Width = 75
        '
        'colVonDatum
        '
        Me.colVonDatum.HeaderText = "Von-Datum"
        Me.colVonDatum.MinimumWidth = 8
        Me.colVonDatum.Name = "colVonDatum"
        Me.colVonDatum.ReadOnly = True
        Me.colVonDatum.Width = 150
        '
        'colBisDatum
        '
        Me.colBisDatum.HeaderText = "Bis-Datum"
        Me.colBisDatum.MinimumWidth = 8
        Me.colBisDatum.Name = "colBisDatum"
        Me.colBisDatum.ReadOnly = True
        Me.colBisDatum.Width = 150
        '
        'colNeuerBetrag
        '
        Me.colNeuerBetrag.HeaderText = "Neuer Betrag"
        Me.colNeuerBetrag.MinimumWidth = 8
        Me.colNeuerBetrag.Name = "colNeuerBetrag"
        Me.colNeuerBetrag.ReadOnly = True
        Me.colNeuerBetrag.Width = 150
        '
        'colNullsetzung
        '
        Me.colNullsetzung.HeaderText = "Nullsetzung?"
        Me.colNullsetzung.MinimumWidth = 8
        Me.colNullsetzung.Name = "colNullsetzung"
        Me.colNullsetzung.ReadOnly = True
        Me.colNullsetzung.Width = 63
        '
        'tsVorschreibung
        '
        Me.tsVorschreibung.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.tsVorschreibung.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuVoTeilen, Me.mnuTeilungAufheben, Me.mnuVonBis1, Me.mnuVonBis2, Me.mnuNeukalk, Me.tsVoNeuKalkAbbr, Me.tsVoNeukalk, Me.tsVoNeuKalkDD, Me.mnuPVAAbschläge})
        Me.tsVorschreibung.Location = New System.Drawing.Point(3, 3)
        Me.tsVorschreibung.Name = "tsVorschreibung"
        Me.tsVorschreibung.Padding = New System.Windows.Forms.Padding(4, 1, 0, 1)
        Me.tsVorschreibung.Size = New System.Drawing.Size(967, 29)
        Me.tsVorschreibung.TabIndex = 1
        Me.tsVorschreibung.Text = "MenuStrip4"
        '
        'mnuVoTeilen
        '
        Me.mnuVoTeilen.Image = CType(resources.GetObject("mnuVoTeilen.Image"), System.Drawing.Image)
        Me.mnuVoTeilen.Name = "mnuVoTeilen"
        Me.mnuVoTeilen.Size = New System.Drawing.Size(147, 27)
        Me.mnuVoTeilen.Text = "Vorschreibung teilen"
        '
        'mnuTeilungAufheben
        '
        Me.mnuTeilungAufheben.Image = CType(resources.GetObject("mnuTeilungAufheben.Image"), System.Drawing.Image)
        Me.mnuTeilungAufheben.Name = "mnuTeilungAufheben"
        Me.mnuTeilungAufheben.Size = New System.Drawing.Size(130, 27)
        Me.mnuTeilungAufheben.Text = "Teilung aufheben"
        '
        'mnuVonBis1
        '
        Me.mnuVonBis1.Name = "mnuVonBis1"
        Me.mnuVonBis1.Size = New System.Drawing.Size(60, 27)
        Me.mnuVonBis1.Text = "VonBis1"
        '
        'mnuVonBis2
        '
        Me.mnuVonBis2.Name = "mnuVonBis2"
        Me.mnuVonBis2.Size = New System.Drawing.Size(60, 27)
        Me.mnuVonBis2.Text = "VonBis2"
        '
        'mnuNeukalk
        '
        Me.mnuNeukalk.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.mnuNeukalk.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.mnuNeukalk.Image = CType(resources.GetObject("mnuNeukalk.Image"), System.Drawing.Image)
        Me.mnuNeukalk.Name = "mnuNeukalk"
        Me.mnuNeukalk.Size = New System.Drawing.Size(158, 27)
        Me.mnuNeukalk.Text = "Neukalkulation starten"
        Me.mnuNeukalk.Visible = False
        '
        'tsVoNeuKalkAbbr
        '
        Me.tsVoNeuKalkAbbr.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsVoNeuKalkAbbr.BackColor = System.Drawing.Color.Transparent
        Me.tsVoNeuKalkAbbr.Enabled = False
        Me.tsVoNeuKalkAbbr.Image = CType(resources.GetObject("tsVoNeuKalkAbbr.Image"), System.Drawing.Image)
        Me.tsVoNeuKalkAbbr.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsVoNeuKalkAbbr.Name = "tsVoNeuKalkAbbr"
        Me.tsVoNeuKalkAbbr.Size = New System.Drawing.Size(89, 24)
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
        Me.tsVoNeukalk.Size = New System.Drawing.Size(68, 24)
        Me.tsVoNeukalk.Text = "Starten"
        '
        'tsVoNeuKalkDD
        '
        Me.tsVoNeuKalkDD.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.tsVoNeuKalkDD.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.KalkulationOHNEEndeDatumToolStripMenuItem, Me.KalkulationMITEndeDatumToolStripMenuItem, Me.RollungToolStripMenuItem, Me.StaffelmieteToolStripMenuItem, Me.AbschlägeBerechnenToolStripMenuItem})
        Me.tsVoNeuKalkDD.Image = CType(resources.GetObject("tsVoNeuKalkDD.Image"), System.Drawing.Image)
        Me.tsVoNeuKalkDD.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsVoNeuKalkDD.Name = "tsVoNeuKalkDD"
        Me.tsVoNeuKalkDD.Size = New System.Drawing.Size(164, 24)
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
        'StaffelmieteToolStripMenuItem
        '
        Me.StaffelmieteToolStripMenuItem.Name = "StaffelmieteToolStripMenuItem"
        Me.StaffelmieteToolStripMenuItem.Size = New System.Drawing.Size(237, 22)
        Me.StaffelmieteToolStripMenuItem.Text = "Staffelmiete"
        '
        'AbschlägeBerechnenToolStripMenuItem
        '
        Me.AbschlägeBerechnenToolStripMenuItem.Image = CType(resources.GetObject("AbschlägeBerechnenToolStripMenuItem.Image"), System.Drawing.Image)
        Me.AbschlägeBerechnenToolStripMenuItem.Name = "AbschlägeBerechnenToolStripMenuItem"
        Me.AbschlägeBerechnenToolStripMenuItem.Size = New System.Drawing.Size(237, 22)
        Me.AbschlägeBerechnenToolStripMenuItem.Text = "Abschläge berechnen"
        Me.AbschlägeBerechnenToolStripMenuItem.Visible = False
        '
        'mnuPVAAbschläge
        '
        Me.mnuPVAAbschläge.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.mnuPVAAbschläge.Image = CType(resources.GetObject("mnuPVAAbschläge.Image"), System.Drawing.Image)
        Me.mnuPVAAbschläge.Name = "mnuPVAAbschläge"
        Me.mnuPVAAbschläge.Size = New System.Drawing.Size(153, 27)
        Me.mnuPVAAbschläge.Text = "Abschläge berechnen"
        Me.mnuPVAAbschläge.Visible = False
        '
        'tabWertsich
        '
        Me.tabWertsich.BackColor = System.Drawing.Color.Silver
        Me.tabWertsich.Controls.Add(Me.cmdWsRuecksetzen)
        Me.tabWertsich.Controls.Add(Me.grpKategorien)
        Me.tabWertsich.Controls.Add(Me.cmdWsSpaltengrößeAusgeben)
        Me.tabWertsich.Controls.Add(Me.grdWertsicherung)
        Me.tabWertsich.Location = New System.Drawing.Point(4, 22)
        Me.tabWertsich.Name = "tabWertsich"
        Me.tabWertsich.Padding = New System.Windows.Forms.Padding(3)
        Me.tabWertsich.Size = New System.Drawing.Size(973, 534)
        Me.tabWertsich.TabIndex = 8
        Me.tabWertsich.Text = "BE-Wertsicherung"
        '
        'cmdWsRuecksetzen
        '
        Me.cmdWsRuecksetzen.Location = New System.Drawing.Point(813, 86)
        Me.cmdWsRuecksetzen.Name = "cmdWsRuecksetzen"
        Me.cmdWsRuecksetzen.Size = New System.Drawing.Size(132, 23)
        Me.cmdWsRuecksetzen.TabIndex = 13
        Me.cmdWsRuecksetzen.Text = "WS rücksetzen"
        Me.cmdWsRuecksetzen.UseVisualStyleBackColor = True
        Me.cmdWsRuecksetzen.Visible = False
        '
        'grpKategorien
        '
        Me.grpKategorien.BackColor = System.Drawing.Color.LightGray
        Me.grpKategorien.Controls.Add(Me.Label9)
        Me.grpKategorien.Controls.Add(Me.cmbBeUrKategorie)
        Me.grpKategorien.Controls.Add(Me.Label10)
        Me.grpKategorien.Controls.Add(Me.cmbBeKategorie)
        Me.grpKategorien.Location = New System.Drawing.Point(10, 19)
        Me.grpKategorien.Name = "grpKategorien"
        Me.grpKategorien.Size = New System.Drawing.Size(305, 75)
        Me.grpKategorien.TabIndex = 12
        Me.grpKategorien.TabStop = False
        Me.grpKategorien.Text = "Kategorie"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(24, 48)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(69, 13)
        Me.Label9.TabIndex = 10
        Me.Label9.Text = "Ur-Kategorie:"
        '
        'cmbBeUrKategorie
        '
        Me.cmbBeUrKategorie.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBeUrKategorie.FormattingEnabled = True
        Me.cmbBeUrKategorie.Items.AddRange(New Object() {"keine Definition", "A", "B", "C", "D", "N (D neu)"})
        Me.cmbBeUrKategorie.Location = New System.Drawing.Point(103, 45)
        Me.cmbBeUrKategorie.Name = "cmbBeUrKategorie"
        Me.cmbBeUrKategorie.Size = New System.Drawing.Size(179, 21)
        Me.cmbBeUrKategorie.TabIndex = 11
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(38, 24)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(55, 13)
        Me.Label10.TabIndex = 8
        Me.Label10.Text = "Kategorie:"
        '
        'cmbBeKategorie
        '
        Me.cmbBeKategorie.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBeKategorie.FormattingEnabled = True
        Me.cmbBeKategorie.Items.AddRange(New Object() {"keine Definition", "A", "B", "C", "D", "N (D neu)"})
        Me.cmbBeKategorie.Location = New System.Drawing.Point(103, 21)
        Me.cmbBeKategorie.Name = "cmbBeKategorie"
        Me.cmbBeKategorie.Size = New System.Drawing.Size(179, 21)
        Me.cmbBeKategorie.TabIndex = 9
        '
        'cmdWsSpaltengrößeAusgeben
        '
        Me.cmdWsSpaltengrößeAusgeben.Location = New System.Drawing.Point(10, 351)
        Me.cmdWsSpaltengrößeAusgeben.Name = "cmdWsSpaltengrößeAusgeben"
        Me.cmdWsSpaltengrößeAusgeben.Size = New System.Drawing.Size(85, 52)
        Me.cmdWsSpaltengrößeAusgeben.TabIndex = 1
        Me.cmdWsSpaltengrößeAusgeben.Text = "größe ws-spalten ausgeben"
        Me.cmdWsSpaltengrößeAusgeben.UseVisualStyleBackColor = True
        Me.cmdWsSpaltengrößeAusgeben.Visible = False
        '
        'grdWertsicherung
        '
        Me.grdWertsicherung.AllowUserToAddRows = False
        Me.grdWertsicherung.AllowUserToDeleteRows = False
        DataGridViewCellStyle56.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle56.BackColor = System.Drawing.Color.Khaki
        DataGridViewCellStyle56.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle56.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle56.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle56.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle56.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdWertsicherung.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle56
        Me.grdWertsicherung.ColumnHeadersHeight = 34
        Me.grdWertsicherung.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.grdWertsicherung.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colWsPoPos, Me.colWsPoNr, Me.colWsPoBez, Me.colWsPoBetrag, Me.colWsVariante, Me.colWsIndArt, Me.colWsPrüfmon, Me.colWsLtztInd, Me.colWsLtztIndMon, Me.colWsTolProz, Me.colWsBlRichtw, Me.colWsBeLetzteWs})
        Me.grdWertsicherung.EnableHeadersVisualStyles = False
        Me.grdWertsicherung.Location = New System.Drawing.Point(10, 115)
        Me.grdWertsicherung.MultiSelect = False
        Me.grdWertsicherung.Name = "grdWertsicherung"
        Me.grdWertsicherung.RowHeadersWidth = 62
        Me.hlpProvider.SetShowHelp(Me.grdWertsicherung, True)
        Me.grdWertsicherung.Size = New System.Drawing.Size(935, 221)
        Me.grdWertsicherung.TabIndex = 0
        '
        'colWsPoPos
        '
        Me.colWsPoPos.HeaderText = "PoPos"
        Me.colWsPoPos.MinimumWidth = 8
        Me.colWsPoPos.Name = "colWsPoPos"
        Me.colWsPoPos.ReadOnly = True
        Me.colWsPoPos.Width = 45
        '
        'colWsPoNr
        '
        Me.colWsPoNr.HeaderText = "PoNr"
        Me.colWsPoNr.MinimumWidth = 8
        Me.colWsPoNr.Name = "colWsPoNr"
        Me.colWsPoNr.ReadOnly = True
        Me.colWsPoNr.Width = 45
        '
        'colWsPoBez
        '
        Me.colWsPoBez.HeaderText = "Bezeichnung"
        Me.colWsPoBez.MinimumWidth = 8
        Me.colWsPoBez.Name = "colWsPoBez"
        Me.colWsPoBez.ReadOnly = True
        Me.colWsPoBez.Width = 120
        '
        'colWsPoBetrag
        '
        DataGridViewCellStyle57.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colWsPoBetrag.DefaultCellStyle = DataGridViewCellStyle57
        Me.colWsPoBetrag.HeaderText = "Betrag"
        Me.colWsPoBetrag.MinimumWidth = 8
        Me.colWsPoBetrag.Name = "colWsPoBetrag"
        Me.colWsPoBetrag.ReadOnly = True
        Me.colWsPoBetrag.Width = 75
        '
        'colWsVariante
        '
        Me.colWsVariante.HeaderText = "Variante"
        Me.colWsVariante.Items.AddRange(New Object() {"keine Wertsicherung", "Index wertgesicherter Miete", "Kat-Mietz.angehoben", "150 % Kat-Mietzins", "2/3 Kat-Mietzins", "Kat-Mietz.(nicht angeh.)", "derzeit keine Funktion", "Richtwert", "Tol-Punkte", "Wertsicherung m. Nachverr"})
        Me.colWsVariante.MinimumWidth = 8
        Me.colWsVariante.Name = "colWsVariante"
        Me.colWsVariante.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colWsVariante.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colWsVariante.Width = 155
        '
        'colWsIndArt
        '
        Me.colWsIndArt.HeaderText = "Indexart"
        Me.colWsIndArt.MinimumWidth = 8
        Me.colWsIndArt.Name = "colWsIndArt"
        Me.colWsIndArt.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colWsIndArt.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colWsIndArt.Width = 180
        '
        'colWsPrüfmon
        '
        DataGridViewCellStyle58.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        DataGridViewCellStyle58.Format = "N0"
        DataGridViewCellStyle58.NullValue = Nothing
        Me.colWsPrüfmon.DefaultCellStyle = DataGridViewCellStyle58
        Me.colWsPrüfmon.HeaderText = "Prüfmonat"
        Me.colWsPrüfmon.MinimumWidth = 8
        Me.colWsPrüfmon.Name = "colWsPrüfmon"
        Me.colWsPrüfmon.Width = 65
        '
        'colWsLtztInd
        '
        DataGridViewCellStyle59.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle59.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        DataGridViewCellStyle59.Format = "N2"
        DataGridViewCellStyle59.NullValue = Nothing
        Me.colWsLtztInd.DefaultCellStyle = DataGridViewCellStyle59
        Me.colWsLtztInd.HeaderText = "Ltzt. Index"
        Me.colWsLtztInd.MinimumWidth = 8
        Me.colWsLtztInd.Name = "colWsLtztInd"
        Me.colWsLtztInd.Width = 65
        '
        'colWsLtztIndMon
        '
        DataGridViewCellStyle60.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        DataGridViewCellStyle60.NullValue = Nothing
        Me.colWsLtztIndMon.DefaultCellStyle = DataGridViewCellStyle60
        Me.colWsLtztIndMon.HeaderText = "Ltzt. Ind.Monat"
        Me.colWsLtztIndMon.MinimumWidth = 8
        Me.colWsLtztIndMon.Name = "colWsLtztIndMon"
        Me.colWsLtztIndMon.Width = 85
        '
        'colWsTolProz
        '
        DataGridViewCellStyle61.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        DataGridViewCellStyle61.Format = "N4"
        DataGridViewCellStyle61.NullValue = Nothing
        Me.colWsTolProz.DefaultCellStyle = DataGridViewCellStyle61
        Me.colWsTolProz.HeaderText = "Tol.Proz"
        Me.colWsTolProz.MinimumWidth = 8
        Me.colWsTolProz.Name = "colWsTolProz"
        Me.colWsTolProz.Width = 55
        '
        'colWsBlRichtw
        '
        Me.colWsBlRichtw.HeaderText = "Bundesland-Richtwert"
        Me.colWsBlRichtw.Items.AddRange(New Object() {"Allg", "Wien", "NÖ", "OÖ", "Sbg", "Tirol", "Vbg", "Bgld", "Stmk", "Ktn"})
        Me.colWsBlRichtw.MinimumWidth = 8
        Me.colWsBlRichtw.Name = "colWsBlRichtw"
        Me.colWsBlRichtw.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colWsBlRichtw.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colWsBlRichtw.Width = 150
        '
        'colWsBeLetzteWs
        '
        Me.colWsBeLetzteWs.HeaderText = "Ltzt. Lauf"
        Me.colWsBeLetzteWs.MinimumWidth = 8
        Me.colWsBeLetzteWs.Name = "colWsBeLetzteWs"
        Me.colWsBeLetzteWs.ReadOnly = True
        Me.colWsBeLetzteWs.Width = 150
        '
        'tabBeSchl
        '
        Me.tabBeSchl.BackColor = System.Drawing.Color.Silver
        Me.tabBeSchl.Controls.Add(Me.grdBeSchl)
        Me.tabBeSchl.Location = New System.Drawing.Point(4, 22)
        Me.tabBeSchl.Name = "tabBeSchl"
        Me.tabBeSchl.Padding = New System.Windows.Forms.Padding(3)
        Me.tabBeSchl.Size = New System.Drawing.Size(973, 534)
        Me.tabBeSchl.TabIndex = 2
        Me.tabBeSchl.Text = "BE-Schlüssel"
        '
        'grdBeSchl
        '
        Me.grdBeSchl.AllowUserToAddRows = False
        Me.grdBeSchl.AllowUserToDeleteRows = False
        Me.grdBeSchl.AllowUserToResizeColumns = False
        Me.grdBeSchl.AllowUserToResizeRows = False
        DataGridViewCellStyle62.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle62.BackColor = System.Drawing.Color.Khaki
        DataGridViewCellStyle62.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle62.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle62.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle62.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle62.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdBeSchl.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle62
        Me.grdBeSchl.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdBeSchl.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colSchlNr, Me.colSchlBez, Me.colObjSchlSumme, Me.colSchlBetrag, Me.colSchlAbDatum, Me.colSchlBisDatum})
        DataGridViewCellStyle63.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle63.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle63.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle63.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle63.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle63.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle63.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdBeSchl.DefaultCellStyle = DataGridViewCellStyle63
        Me.grdBeSchl.EnableHeadersVisualStyles = False
        Me.grdBeSchl.Location = New System.Drawing.Point(7, 6)
        Me.grdBeSchl.Name = "grdBeSchl"
        DataGridViewCellStyle64.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle64.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle64.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle64.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle64.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle64.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle64.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdBeSchl.RowHeadersDefaultCellStyle = DataGridViewCellStyle64
        Me.grdBeSchl.RowHeadersWidth = 62
        Me.grdBeSchl.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.grdBeSchl.Size = New System.Drawing.Size(679, 234)
        Me.grdBeSchl.TabIndex = 0
        '
        'colSchlNr
        '
        Me.colSchlNr.Frozen = True
        Me.colSchlNr.HeaderText = "Schlüssel"
        Me.colSchlNr.MinimumWidth = 8
        Me.colSchlNr.Name = "colSchlNr"
        Me.colSchlNr.ReadOnly = True
        Me.colSchlNr.Width = 60
        '
        'colSchlBez
        '
        Me.colSchlBez.Frozen = True
        Me.colSchlBez.HeaderText = "Schlüsselbezeichnung"
        Me.colSchlBez.MinimumWidth = 8
        Me.colSchlBez.Name = "colSchlBez"
        Me.colSchlBez.ReadOnly = True
        Me.colSchlBez.Width = 205
        '
        'colObjSchlSumme
        '
        DataGridViewCellStyle65.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle65.Format = "N2"
        DataGridViewCellStyle65.NullValue = "0"
        Me.colObjSchlSumme.DefaultCellStyle = DataGridViewCellStyle65
        Me.colObjSchlSumme.Frozen = True
        Me.colObjSchlSumme.HeaderText = "ObjSchlSumme"
        Me.colObjSchlSumme.MinimumWidth = 8
        Me.colObjSchlSumme.Name = "colObjSchlSumme"
        Me.colObjSchlSumme.ReadOnly = True
        Me.colObjSchlSumme.Width = 80
        '
        'colSchlBetrag
        '
        DataGridViewCellStyle66.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle66.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        DataGridViewCellStyle66.Format = "N2"
        DataGridViewCellStyle66.NullValue = "0"
        Me.colSchlBetrag.DefaultCellStyle = DataGridViewCellStyle66
        Me.colSchlBetrag.Frozen = True
        Me.colSchlBetrag.HeaderText = "SchlBetrag"
        Me.colSchlBetrag.MinimumWidth = 8
        Me.colSchlBetrag.Name = "colSchlBetrag"
        Me.colSchlBetrag.Width = 80
        '
        'colSchlAbDatum
        '
        Me.colSchlAbDatum.HeaderText = "Von-Datum"
        Me.colSchlAbDatum.MinimumWidth = 8
        Me.colSchlAbDatum.Name = "colSchlAbDatum"
        Me.colSchlAbDatum.Width = 150
        '
        'colSchlBisDatum
        '
        Me.colSchlBisDatum.HeaderText = "Bis-Datum"
        Me.colSchlBisDatum.MinimumWidth = 8
        Me.colSchlBisDatum.Name = "colSchlBisDatum"
        Me.colSchlBisDatum.Width = 150
        '
        'tabBnStamm
        '
        Me.tabBnStamm.BackColor = System.Drawing.Color.Silver
        Me.tabBnStamm.Controls.Add(Me.lblAltEinzug)
        Me.tabBnStamm.Controls.Add(Me.inpADRTelefonNr)
        Me.tabBnStamm.Controls.Add(Me.cmdTestAbgeichAnschriftObj)
        Me.tabBnStamm.Controls.Add(Me.grpWaermKosten)
        Me.tabBnStamm.Controls.Add(Me.grpVorOption)
        Me.tabBnStamm.Controls.Add(Me.grpKaution)
        Me.tabBnStamm.Controls.Add(Me.grpEinAuszug)
        Me.tabBnStamm.Controls.Add(Me.grpPVASAP)
        Me.tabBnStamm.Controls.Add(Me.grpBNSteuer)
        Me.tabBnStamm.Controls.Add(Me.cmdAdrÄndern)
        Me.tabBnStamm.Controls.Add(Me.lblAdressText)
        Me.tabBnStamm.Controls.Add(Me.lblAdrNr)
        Me.tabBnStamm.Controls.Add(Me.Label83)
        Me.tabBnStamm.Controls.Add(Me.inpBnEMail)
        Me.tabBnStamm.Controls.Add(Me.Label50)
        Me.tabBnStamm.Controls.Add(Me.grpMahnung)
        Me.tabBnStamm.Controls.Add(Me.Label32)
        Me.tabBnStamm.Controls.Add(Me.cmbBnAnredeSymbol)
        Me.tabBnStamm.Controls.Add(Me.inpBnName2)
        Me.tabBnStamm.Controls.Add(Me.inpBnName)
        Me.tabBnStamm.Controls.Add(Me.Label31)
        Me.tabBnStamm.Controls.Add(Me.tsBNStamm)
        Me.tabBnStamm.Controls.Add(Me.lblAdressenObjekt)
        Me.tabBnStamm.ForeColor = System.Drawing.SystemColors.ControlText
        Me.tabBnStamm.Location = New System.Drawing.Point(4, 22)
        Me.tabBnStamm.Name = "tabBnStamm"
        Me.tabBnStamm.Padding = New System.Windows.Forms.Padding(3)
        Me.tabBnStamm.Size = New System.Drawing.Size(973, 534)
        Me.tabBnStamm.TabIndex = 3
        Me.tabBnStamm.Text = "BN-Stamm"
        '
        'lblAltEinzug
        '
        Me.lblAltEinzug.AutoSize = True
        Me.lblAltEinzug.Location = New System.Drawing.Point(13, 417)
        Me.lblAltEinzug.Name = "lblAltEinzug"
        Me.lblAltEinzug.Size = New System.Drawing.Size(119, 13)
        Me.lblAltEinzug.TabIndex = 100017
        Me.lblAltEinzug.Text = "AltEinzug-Kennzeichen:"
        Me.lblAltEinzug.Visible = False
        '
        'inpADRTelefonNr
        '
        Me.inpADRTelefonNr.AnzDezimalzahlen = 0
        Me.inpADRTelefonNr.BearbNummer = 0
        Me.inpADRTelefonNr.Fehlermeldungen = False
        Me.inpADRTelefonNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpADRTelefonNr.KeinMinus = False
        Me.inpADRTelefonNr.KeinTausendPkt = False
        Me.inpADRTelefonNr.Location = New System.Drawing.Point(12, 154)
        Me.inpADRTelefonNr.MaxWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRTelefonNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRTelefonNr.Name = "inpADRTelefonNr"
        Me.inpADRTelefonNr.NullerDatumMitBuchungsJahr = 0
        Me.inpADRTelefonNr.oldWert = Nothing
        Me.inpADRTelefonNr.ReadOnly = True
        Me.inpADRTelefonNr.Size = New System.Drawing.Size(357, 20)
        Me.inpADRTelefonNr.TabIndex = 96
        Me.inpADRTelefonNr.WertVorStellen = False
        '
        'cmdTestAbgeichAnschriftObj
        '
        Me.cmdTestAbgeichAnschriftObj.Location = New System.Drawing.Point(12, 137)
        Me.cmdTestAbgeichAnschriftObj.Name = "cmdTestAbgeichAnschriftObj"
        Me.cmdTestAbgeichAnschriftObj.Size = New System.Drawing.Size(102, 27)
        Me.cmdTestAbgeichAnschriftObj.TabIndex = 100015
        Me.cmdTestAbgeichAnschriftObj.Text = "Abgleich Anschrift"
        Me.cmdTestAbgeichAnschriftObj.UseVisualStyleBackColor = True
        Me.cmdTestAbgeichAnschriftObj.Visible = False
        '
        'grpWaermKosten
        '
        Me.grpWaermKosten.BackColor = System.Drawing.Color.LightGray
        Me.grpWaermKosten.Controls.Add(Me.inpBnHKKundenNr)
        Me.grpWaermKosten.Controls.Add(Me.lblBnHKKundenNrText)
        Me.grpWaermKosten.Location = New System.Drawing.Point(12, 365)
        Me.grpWaermKosten.Name = "grpWaermKosten"
        Me.grpWaermKosten.Size = New System.Drawing.Size(581, 49)
        Me.grpWaermKosten.TabIndex = 100014
        Me.grpWaermKosten.TabStop = False
        Me.grpWaermKosten.Text = "Wärmekostenverrechnung"
        '
        'inpBnHKKundenNr
        '
        Me.inpBnHKKundenNr.AnzDezimalzahlen = 0
        Me.inpBnHKKundenNr.BearbNummer = 0
        Me.inpBnHKKundenNr.Fehlermeldungen = False
        Me.inpBnHKKundenNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBnHKKundenNr.KeinMinus = False
        Me.inpBnHKKundenNr.KeinTausendPkt = False
        Me.inpBnHKKundenNr.Location = New System.Drawing.Point(115, 19)
        Me.inpBnHKKundenNr.MaxWert = New Decimal(New Integer() {10, 0, 0, 0})
        Me.inpBnHKKundenNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBnHKKundenNr.Name = "inpBnHKKundenNr"
        Me.inpBnHKKundenNr.NullerDatumMitBuchungsJahr = 0
        Me.inpBnHKKundenNr.oldWert = Nothing
        Me.inpBnHKKundenNr.Size = New System.Drawing.Size(186, 20)
        Me.inpBnHKKundenNr.TabIndex = 100007
        Me.inpBnHKKundenNr.WertVorStellen = False
        '
        'lblBnHKKundenNrText
        '
        Me.lblBnHKKundenNrText.AutoSize = True
        Me.lblBnHKKundenNrText.Location = New System.Drawing.Point(18, 22)
        Me.lblBnHKKundenNrText.Name = "lblBnHKKundenNrText"
        Me.lblBnHKKundenNrText.Size = New System.Drawing.Size(91, 13)
        Me.lblBnHKKundenNrText.TabIndex = 100008
        Me.lblBnHKKundenNrText.Text = "Kunden-Nr.(Heiz):"
        '
        'grpVorOption
        '
        Me.grpVorOption.BackColor = System.Drawing.Color.LightGray
        Me.grpVorOption.Controls.Add(Me.cmbBnEmailVersandJN)
        Me.grpVorOption.Controls.Add(Me.Label37)
        Me.grpVorOption.Controls.Add(Me.cmbBnVersandAdressZS)
        Me.grpVorOption.Controls.Add(Me.Label38)
        Me.grpVorOption.Controls.Add(Me.Label85)
        Me.grpVorOption.Controls.Add(Me.cmbBnVorschreibArtSymbol)
        Me.grpVorOption.Controls.Add(Me.cmbBnVorschreibArtSymbolRename)
        Me.grpVorOption.Location = New System.Drawing.Point(12, 301)
        Me.grpVorOption.Name = "grpVorOption"
        Me.grpVorOption.Size = New System.Drawing.Size(581, 56)
        Me.grpVorOption.TabIndex = 100013
        Me.grpVorOption.TabStop = False
        Me.grpVorOption.Text = "Vorschreibungsoptionen"
        '
        'cmbBnEmailVersandJN
        '
        Me.cmbBnEmailVersandJN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBnEmailVersandJN.FormattingEnabled = True
        Me.cmbBnEmailVersandJN.Location = New System.Drawing.Point(309, 24)
        Me.cmbBnEmailVersandJN.Name = "cmbBnEmailVersandJN"
        Me.cmbBnEmailVersandJN.Size = New System.Drawing.Size(52, 21)
        Me.cmbBnEmailVersandJN.TabIndex = 93
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(8, 27)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(95, 13)
        Me.Label37.TabIndex = 15
        Me.Label37.Text = "Vorschreibungsart:"
        '
        'cmbBnVersandAdressZS
        '
        Me.cmbBnVersandAdressZS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBnVersandAdressZS.FormattingEnabled = True
        Me.cmbBnVersandAdressZS.Location = New System.Drawing.Point(477, 27)
        Me.cmbBnVersandAdressZS.Name = "cmbBnVersandAdressZS"
        Me.cmbBnVersandAdressZS.Size = New System.Drawing.Size(62, 21)
        Me.cmbBnVersandAdressZS.TabIndex = 16
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(390, 30)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(81, 13)
        Me.Label38.TabIndex = 17
        Me.Label38.Text = "Vers.Adr. in ZS:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label85
        '
        Me.Label85.AutoSize = True
        Me.Label85.Location = New System.Drawing.Point(207, 19)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(96, 26)
        Me.Label85.TabIndex = 94
        Me.Label85.Text = "Vorschreibung per " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "E-Mail senden:"
        '
        'cmbBnVorschreibArtSymbol
        '
        Me.cmbBnVorschreibArtSymbol.DisabledItems = CType(resources.GetObject("cmbBnVorschreibArtSymbol.DisabledItems"), System.Collections.Generic.List(Of String))
        Me.cmbBnVorschreibArtSymbol.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbBnVorschreibArtSymbol.FormattingEnabled = True
        Me.cmbBnVorschreibArtSymbol.IsDisabled = CType(resources.GetObject("cmbBnVorschreibArtSymbol.IsDisabled"), System.Collections.Generic.List(Of Boolean))
        Me.cmbBnVorschreibArtSymbol.Location = New System.Drawing.Point(109, 22)
        Me.cmbBnVorschreibArtSymbol.Name = "cmbBnVorschreibArtSymbol"
        Me.cmbBnVorschreibArtSymbol.Size = New System.Drawing.Size(85, 21)
        Me.cmbBnVorschreibArtSymbol.TabIndex = 95
        '
        'cmbBnVorschreibArtSymbolRename
        '
        Me.cmbBnVorschreibArtSymbolRename.FormattingEnabled = True
        Me.cmbBnVorschreibArtSymbolRename.Items.AddRange(New Object() {"keine Definition", "Zahlschein", "Dauerauftrag", "Personalbüro", "Einzug", "Überweisung"})
        Me.cmbBnVorschreibArtSymbolRename.Location = New System.Drawing.Point(109, 35)
        Me.cmbBnVorschreibArtSymbolRename.Name = "cmbBnVorschreibArtSymbolRename"
        Me.cmbBnVorschreibArtSymbolRename.Size = New System.Drawing.Size(85, 21)
        Me.cmbBnVorschreibArtSymbolRename.TabIndex = 14
        Me.cmbBnVorschreibArtSymbolRename.Visible = False
        '
        'grpKaution
        '
        Me.grpKaution.BackColor = System.Drawing.Color.LightGray
        Me.grpKaution.Controls.Add(Me.inpBnBefristungsDatum)
        Me.grpKaution.Controls.Add(Me.inpBnKautionBetrag)
        Me.grpKaution.Controls.Add(Me.Label51)
        Me.grpKaution.Controls.Add(Me.cmbBnKautionErlagKz)
        Me.grpKaution.Controls.Add(Me.Label52)
        Me.grpKaution.Controls.Add(Me.inpBnKautionDatum)
        Me.grpKaution.Controls.Add(Me.Label53)
        Me.grpKaution.Controls.Add(Me.Label54)
        Me.grpKaution.Controls.Add(Me.inpBnBuergeName)
        Me.grpKaution.Controls.Add(Me.Label55)
        Me.grpKaution.Controls.Add(Me.Label57)
        Me.grpKaution.Controls.Add(Me.inpBnFVText)
        Me.grpKaution.Controls.Add(Me.Label56)
        Me.grpKaution.Controls.Add(Me.inpBnFVBLZ)
        Me.grpKaution.Location = New System.Drawing.Point(12, 206)
        Me.grpKaution.Name = "grpKaution"
        Me.grpKaution.Size = New System.Drawing.Size(581, 90)
        Me.grpKaution.TabIndex = 100012
        Me.grpKaution.TabStop = False
        Me.grpKaution.Text = "Kaution u. Befristung"
        '
        'inpBnBefristungsDatum
        '
        Me.inpBnBefristungsDatum.AnzDezimalzahlen = 0
        Me.inpBnBefristungsDatum.BearbNummer = 0
        Me.inpBnBefristungsDatum.Fehlermeldungen = False
        Me.inpBnBefristungsDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpBnBefristungsDatum.KeinMinus = False
        Me.inpBnBefristungsDatum.KeinTausendPkt = False
        Me.inpBnBefristungsDatum.Location = New System.Drawing.Point(104, 46)
        Me.inpBnBefristungsDatum.MaxWert = New Decimal(New Integer() {10, 0, 0, 0})
        Me.inpBnBefristungsDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBnBefristungsDatum.Name = "inpBnBefristungsDatum"
        Me.inpBnBefristungsDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpBnBefristungsDatum.oldWert = Nothing
        Me.inpBnBefristungsDatum.Size = New System.Drawing.Size(72, 20)
        Me.inpBnBefristungsDatum.TabIndex = 35
        Me.inpBnBefristungsDatum.WertVorStellen = False
        '
        'inpBnKautionBetrag
        '
        Me.inpBnKautionBetrag.AnzDezimalzahlen = 2
        Me.inpBnKautionBetrag.BearbNummer = 0
        Me.inpBnKautionBetrag.Fehlermeldungen = False
        Me.inpBnKautionBetrag.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBnKautionBetrag.KeinMinus = True
        Me.inpBnKautionBetrag.KeinTausendPkt = False
        Me.inpBnKautionBetrag.Location = New System.Drawing.Point(104, 12)
        Me.inpBnKautionBetrag.MaxWert = New Decimal(New Integer() {12, 0, 0, 0})
        Me.inpBnKautionBetrag.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBnKautionBetrag.Name = "inpBnKautionBetrag"
        Me.inpBnKautionBetrag.NullerDatumMitBuchungsJahr = 0
        Me.inpBnKautionBetrag.oldWert = Nothing
        Me.inpBnKautionBetrag.Size = New System.Drawing.Size(72, 20)
        Me.inpBnKautionBetrag.TabIndex = 28
        Me.inpBnKautionBetrag.WertVorStellen = False
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(17, 15)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(81, 13)
        Me.Label51.TabIndex = 29
        Me.Label51.Text = "Kautionsbetrag:"
        '
        'cmbBnKautionErlagKz
        '
        Me.cmbBnKautionErlagKz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBnKautionErlagKz.FormattingEnabled = True
        Me.cmbBnKautionErlagKz.Location = New System.Drawing.Point(226, 12)
        Me.cmbBnKautionErlagKz.Name = "cmbBnKautionErlagKz"
        Me.cmbBnKautionErlagKz.Size = New System.Drawing.Size(79, 21)
        Me.cmbBnKautionErlagKz.TabIndex = 30
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(197, 15)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(23, 13)
    End Sub

End Class
