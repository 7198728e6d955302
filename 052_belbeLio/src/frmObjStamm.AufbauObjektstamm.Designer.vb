Partial Public Class frmObjStamm
    Inherits quariRa.hvwStandardForm

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponentPart4()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmObjStamm))
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle
        Me.inpObjVersich3.NullerDatumMitBuchungsJahr = 0
        Me.inpObjVersich3.oldWert = Nothing
        Me.inpObjVersich3.Size = New System.Drawing.Size(374, 20)
        Me.inpObjVersich3.TabIndex = 8
        Me.inpObjVersich3.WertVorStellen = False
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(13, 65)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(87, 13)
        Me.Label48.TabIndex = 7
        Me.Label48.Text = "Versicherung (3):"
        '
        'inpObjVersich2
        '
        Me.inpObjVersich2.AnzDezimalzahlen = 0
        Me.inpObjVersich2.BearbNummer = 0
        Me.inpObjVersich2.Fehlermeldungen = False
        Me.inpObjVersich2.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjVersich2.KeinMinus = False
        Me.inpObjVersich2.KeinTausendPkt = False
        Me.inpObjVersich2.Location = New System.Drawing.Point(106, 41)
        Me.inpObjVersich2.MaxWert = New Decimal(New Integer() {50, 0, 0, 0})
        Me.inpObjVersich2.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjVersich2.Name = "inpObjVersich2"
        Me.inpObjVersich2.NullerDatumMitBuchungsJahr = 0
        Me.inpObjVersich2.oldWert = Nothing
        Me.inpObjVersich2.Size = New System.Drawing.Size(374, 20)
        Me.inpObjVersich2.TabIndex = 6
        Me.inpObjVersich2.WertVorStellen = False
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(13, 44)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(87, 13)
        Me.Label47.TabIndex = 5
        Me.Label47.Text = "Versicherung (2):"
        '
        'inpObjVersich1
        '
        Me.inpObjVersich1.AnzDezimalzahlen = 0
        Me.inpObjVersich1.BearbNummer = 0
        Me.inpObjVersich1.Fehlermeldungen = False
        Me.inpObjVersich1.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjVersich1.KeinMinus = False
        Me.inpObjVersich1.KeinTausendPkt = False
        Me.inpObjVersich1.Location = New System.Drawing.Point(106, 20)
        Me.inpObjVersich1.MaxWert = New Decimal(New Integer() {50, 0, 0, 0})
        Me.inpObjVersich1.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjVersich1.Name = "inpObjVersich1"
        Me.inpObjVersich1.NullerDatumMitBuchungsJahr = 0
        Me.inpObjVersich1.oldWert = Nothing
        Me.inpObjVersich1.Size = New System.Drawing.Size(374, 20)
        Me.inpObjVersich1.TabIndex = 4
        Me.inpObjVersich1.WertVorStellen = False
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(13, 23)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(87, 13)
        Me.Label46.TabIndex = 3
        Me.Label46.Text = "Versicherung (1):"
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.Silver
        Me.TabPage1.Controls.Add(Me.Button1)
        Me.TabPage1.Controls.Add(Me.grpFinanzamt)
        Me.TabPage1.Controls.Add(Me.grpSammelObjekt)
        Me.TabPage1.Controls.Add(Me.hilfDruckart)
        Me.TabPage1.Controls.Add(Me.grpHeDaten)
        Me.TabPage1.Controls.Add(Me.grpBankverbindung)
        Me.TabPage1.Controls.Add(Me.grpAnschrift)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(864, 528)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Objektstamm"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(744, 35)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(75, 23)
        Me.Button1.TabIndex = 16
        Me.Button1.Text = "Button1"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'grpFinanzamt
        '
        Me.grpFinanzamt.BackColor = System.Drawing.Color.LightGray
        Me.grpFinanzamt.Controls.Add(Me.inpObjFaNr)
        Me.grpFinanzamt.Controls.Add(Me.cmbFinanzamt)
        Me.grpFinanzamt.Controls.Add(Me.Label23)
        Me.grpFinanzamt.Controls.Add(Me.cmdRechAnschrift)
        Me.grpFinanzamt.Controls.Add(Me.inpObjReferat)
        Me.grpFinanzamt.Controls.Add(Me.Label22)
        Me.grpFinanzamt.Controls.Add(Me.Label27)
        Me.grpFinanzamt.Controls.Add(Me.cmbDruckAuswahl)
        Me.grpFinanzamt.Controls.Add(Me.cmbVoranmPeriode)
        Me.grpFinanzamt.Controls.Add(Me.Label26)
        Me.grpFinanzamt.Controls.Add(Me.inpObjSteuerNr)
        Me.grpFinanzamt.Controls.Add(Me.Label21)
        Me.grpFinanzamt.Location = New System.Drawing.Point(354, 112)
        Me.grpFinanzamt.Name = "grpFinanzamt"
        Me.grpFinanzamt.Size = New System.Drawing.Size(359, 146)
        Me.grpFinanzamt.TabIndex = 12
        Me.grpFinanzamt.TabStop = False
        Me.grpFinanzamt.Text = "Steuerdaten"
        '
        'cmdRechAnschrift
        '
        Me.cmdRechAnschrift.BackColor = System.Drawing.Color.White
        Me.cmdRechAnschrift.Location = New System.Drawing.Point(120, 113)
        Me.cmdRechAnschrift.Name = "cmdRechAnschrift"
        Me.cmdRechAnschrift.Size = New System.Drawing.Size(227, 26)
        Me.cmdRechAnschrift.TabIndex = 23
        Me.cmdRechAnschrift.Text = "Rechnungsanschrift lt. Steuernummer"
        Me.cmdRechAnschrift.UseVisualStyleBackColor = False
        '
        'inpObjReferat
        '
        Me.inpObjReferat.AnzDezimalzahlen = 0
        Me.inpObjReferat.BearbNummer = 0
        Me.inpObjReferat.Fehlermeldungen = False
        Me.inpObjReferat.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpObjReferat.KeinMinus = True
        Me.inpObjReferat.KeinTausendPkt = True
        Me.inpObjReferat.Location = New System.Drawing.Point(298, 64)
        Me.inpObjReferat.MaxWert = New Decimal(New Integer() {3, 0, 0, 0})
        Me.inpObjReferat.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjReferat.Name = "inpObjReferat"
        Me.inpObjReferat.NullerDatumMitBuchungsJahr = 0
        Me.inpObjReferat.oldWert = Nothing
        Me.inpObjReferat.Size = New System.Drawing.Size(47, 20)
        Me.inpObjReferat.TabIndex = 20
        Me.inpObjReferat.WertVorStellen = False
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(31, 17)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(85, 13)
        Me.Label22.TabIndex = 7
        Me.Label22.Text = "Voranm.Periode:"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(260, 67)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(37, 13)
        Me.Label27.TabIndex = 19
        Me.Label27.Text = "Team:"
        '
        'cmbDruckAuswahl
        '
        Me.cmbDruckAuswahl.FormattingEnabled = True
        Me.cmbDruckAuswahl.Items.AddRange(New Object() {"nur Drucken", "Finanz Online", "n/a"})
        Me.cmbDruckAuswahl.Location = New System.Drawing.Point(122, 88)
        Me.cmbDruckAuswahl.Name = "cmbDruckAuswahl"
        Me.cmbDruckAuswahl.Size = New System.Drawing.Size(223, 21)
        Me.cmbDruckAuswahl.TabIndex = 24
        '
        'cmbVoranmPeriode
        '
        Me.cmbVoranmPeriode.FormattingEnabled = True
        Me.cmbVoranmPeriode.Items.AddRange(New Object() {"keine Definition", "monatlich", "vierteljährlich", "jährlich"})
        Me.cmbVoranmPeriode.Location = New System.Drawing.Point(122, 14)
        Me.cmbVoranmPeriode.Name = "cmbVoranmPeriode"
        Me.cmbVoranmPeriode.Size = New System.Drawing.Size(223, 21)
        Me.cmbVoranmPeriode.TabIndex = 14
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(0, 91)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(118, 13)
        Me.Label26.TabIndex = 5
        Me.Label26.Text = "Umsatzsteuer-Druckart:"
        '
        'inpObjSteuerNr
        '
        Me.inpObjSteuerNr.AnzDezimalzahlen = 0
        Me.inpObjSteuerNr.BearbNummer = 0
        Me.inpObjSteuerNr.Fehlermeldungen = False
        Me.inpObjSteuerNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjSteuerNr.KeinMinus = False
        Me.inpObjSteuerNr.KeinTausendPkt = False
        Me.inpObjSteuerNr.Location = New System.Drawing.Point(165, 64)
        Me.inpObjSteuerNr.MaxWert = New Decimal(New Integer() {8, 0, 0, 0})
        Me.inpObjSteuerNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjSteuerNr.Name = "inpObjSteuerNr"
        Me.inpObjSteuerNr.NullerDatumMitBuchungsJahr = 0
        Me.inpObjSteuerNr.oldWert = Nothing
        Me.inpObjSteuerNr.Size = New System.Drawing.Size(95, 20)
        Me.inpObjSteuerNr.TabIndex = 18
        Me.inpObjSteuerNr.WertVorStellen = False
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(38, 67)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(78, 13)
        Me.Label21.TabIndex = 15
        Me.Label21.Text = "Steuernummer:"
        '
        'grpSammelObjekt
        '
        Me.grpSammelObjekt.BackColor = System.Drawing.Color.LightGray
        Me.grpSammelObjekt.Controls.Add(Me.chkObjBmdExport)
        Me.grpSammelObjekt.Controls.Add(Me.Label29)
        Me.grpSammelObjekt.Controls.Add(Me.Label28)
        Me.grpSammelObjekt.Controls.Add(Me.cmbObjHbDienstwSachbezMwProz)
        Me.grpSammelObjekt.Controls.Add(Me.inpObjHbDienstwSachbezNtto)
        Me.grpSammelObjekt.Controls.Add(Me.inpObjBefrDatumVermerk)
        Me.grpSammelObjekt.Controls.Add(Me.Label32)
        Me.grpSammelObjekt.Controls.Add(Me.inpObjSammelObjNr)
        Me.grpSammelObjekt.Controls.Add(Me.inpObjBefrDatum)
        Me.grpSammelObjekt.Controls.Add(Me.Label33)
        Me.grpSammelObjekt.Controls.Add(Me.Label34)
        Me.grpSammelObjekt.Location = New System.Drawing.Point(354, 262)
        Me.grpSammelObjekt.Name = "grpSammelObjekt"
        Me.grpSammelObjekt.Size = New System.Drawing.Size(359, 153)
        Me.grpSammelObjekt.TabIndex = 15
        Me.grpSammelObjekt.TabStop = False
        '
        'chkObjBmdExport
        '
        Me.chkObjBmdExport.AutoSize = True
        Me.chkObjBmdExport.Location = New System.Drawing.Point(53, 128)
        Me.chkObjBmdExport.Name = "chkObjBmdExport"
        Me.chkObjBmdExport.Size = New System.Drawing.Size(83, 17)
        Me.chkObjBmdExport.TabIndex = 13
        Me.chkObjBmdExport.Text = "BMD Export"
        Me.chkObjBmdExport.UseVisualStyleBackColor = True
        Me.chkObjBmdExport.Visible = False
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Enabled = False
        Me.Label29.Location = New System.Drawing.Point(216, 102)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(63, 13)
        Me.Label29.TabIndex = 9
        Me.Label29.Text = "Hb-Mwst-%:"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Enabled = False
        Me.Label28.Location = New System.Drawing.Point(43, 102)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(88, 13)
        Me.Label28.TabIndex = 8
        Me.Label28.Text = "Hb-Dienstw.Ntto:"
        '
        'cmbObjHbDienstwSachbezMwProz
        '
        Me.cmbObjHbDienstwSachbezMwProz.Enabled = False
        Me.cmbObjHbDienstwSachbezMwProz.FormattingEnabled = True
        Me.cmbObjHbDienstwSachbezMwProz.Items.AddRange(New Object() {"0", "10"})
        Me.cmbObjHbDienstwSachbezMwProz.Location = New System.Drawing.Point(285, 99)
        Me.cmbObjHbDienstwSachbezMwProz.Name = "cmbObjHbDienstwSachbezMwProz"
        Me.cmbObjHbDienstwSachbezMwProz.Size = New System.Drawing.Size(46, 21)
        Me.cmbObjHbDienstwSachbezMwProz.TabIndex = 8
        '
        'inpObjHbDienstwSachbezNtto
        '
        Me.inpObjHbDienstwSachbezNtto.AnzDezimalzahlen = 2
        Me.inpObjHbDienstwSachbezNtto.BearbNummer = 0
        Me.inpObjHbDienstwSachbezNtto.Enabled = False
        Me.inpObjHbDienstwSachbezNtto.Fehlermeldungen = False
        Me.inpObjHbDienstwSachbezNtto.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpObjHbDienstwSachbezNtto.KeinMinus = False
        Me.inpObjHbDienstwSachbezNtto.KeinTausendPkt = False
        Me.inpObjHbDienstwSachbezNtto.Location = New System.Drawing.Point(133, 100)
        Me.inpObjHbDienstwSachbezNtto.MaxWert = New Decimal(New Integer() {15, 0, 0, 0})
        Me.inpObjHbDienstwSachbezNtto.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjHbDienstwSachbezNtto.Name = "inpObjHbDienstwSachbezNtto"
        Me.inpObjHbDienstwSachbezNtto.NullerDatumMitBuchungsJahr = 0
        Me.inpObjHbDienstwSachbezNtto.oldWert = Nothing
        Me.inpObjHbDienstwSachbezNtto.Size = New System.Drawing.Size(75, 20)
        Me.inpObjHbDienstwSachbezNtto.TabIndex = 6
        Me.inpObjHbDienstwSachbezNtto.WertVorStellen = False
        '
        'inpObjBefrDatumVermerk
        '
        Me.inpObjBefrDatumVermerk.AnzDezimalzahlen = 0
        Me.inpObjBefrDatumVermerk.BearbNummer = 0
        Me.inpObjBefrDatumVermerk.Fehlermeldungen = False
        Me.inpObjBefrDatumVermerk.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjBefrDatumVermerk.KeinMinus = False
        Me.inpObjBefrDatumVermerk.KeinTausendPkt = False
        Me.inpObjBefrDatumVermerk.Location = New System.Drawing.Point(133, 74)
        Me.inpObjBefrDatumVermerk.MaxWert = New Decimal(New Integer() {50, 0, 0, 0})
        Me.inpObjBefrDatumVermerk.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjBefrDatumVermerk.Name = "inpObjBefrDatumVermerk"
        Me.inpObjBefrDatumVermerk.NullerDatumMitBuchungsJahr = 0
        Me.inpObjBefrDatumVermerk.oldWert = Nothing
        Me.inpObjBefrDatumVermerk.Size = New System.Drawing.Size(198, 20)
        Me.inpObjBefrDatumVermerk.TabIndex = 5
        Me.inpObjBefrDatumVermerk.WertVorStellen = False
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(31, 77)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(100, 13)
        Me.Label32.TabIndex = 4
        Me.Label32.Text = "Fristdatum Vermerk:"
        '
        'inpObjSammelObjNr
        '
        Me.inpObjSammelObjNr.AnzDezimalzahlen = 0
        Me.inpObjSammelObjNr.BearbNummer = 0
        Me.inpObjSammelObjNr.Fehlermeldungen = False
        Me.inpObjSammelObjNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpObjSammelObjNr.KeinMinus = True
        Me.inpObjSammelObjNr.KeinTausendPkt = True
        Me.inpObjSammelObjNr.Location = New System.Drawing.Point(133, 22)
        Me.inpObjSammelObjNr.MaxWert = New Decimal(New Integer() {5, 0, 0, 0})
        Me.inpObjSammelObjNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjSammelObjNr.Name = "inpObjSammelObjNr"
        Me.inpObjSammelObjNr.NullerDatumMitBuchungsJahr = 0
        Me.inpObjSammelObjNr.oldWert = Nothing
        Me.inpObjSammelObjNr.Size = New System.Drawing.Size(65, 20)
        Me.inpObjSammelObjNr.TabIndex = 3
        Me.inpObjSammelObjNr.WertVorStellen = False
        '
        'inpObjBefrDatum
        '
        Me.inpObjBefrDatum.AnzDezimalzahlen = 0
        Me.inpObjBefrDatum.BearbNummer = 0
        Me.inpObjBefrDatum.Fehlermeldungen = False
        Me.inpObjBefrDatum.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpObjBefrDatum.KeinMinus = False
        Me.inpObjBefrDatum.KeinTausendPkt = False
        Me.inpObjBefrDatum.Location = New System.Drawing.Point(133, 48)
        Me.inpObjBefrDatum.MaxWert = New Decimal(New Integer() {7, 0, 0, 0})
        Me.inpObjBefrDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjBefrDatum.Name = "inpObjBefrDatum"
        Me.inpObjBefrDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpObjBefrDatum.oldWert = Nothing
        Me.inpObjBefrDatum.Size = New System.Drawing.Size(65, 20)
        Me.inpObjBefrDatum.TabIndex = 4
        Me.inpObjBefrDatum.WertVorStellen = False
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(23, 51)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(108, 13)
        Me.Label33.TabIndex = 1
        Me.Label33.Text = "Fristdatum (MM.JJJJ):"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(20, 25)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(116, 13)
        Me.Label34.TabIndex = 0
        Me.Label34.Text = "Sammelobjektnummer: "
        '
        'hilfDruckart
        '
        Me.hilfDruckart.AnzDezimalzahlen = 0
        Me.hilfDruckart.BearbNummer = 0
        Me.hilfDruckart.Fehlermeldungen = False
        Me.hilfDruckart.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.hilfDruckart.KeinMinus = True
        Me.hilfDruckart.KeinTausendPkt = True
        Me.hilfDruckart.Location = New System.Drawing.Point(881, 11)
        Me.hilfDruckart.MaxWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.hilfDruckart.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.hilfDruckart.Name = "hilfDruckart"
        Me.hilfDruckart.NullerDatumMitBuchungsJahr = 0
        Me.hilfDruckart.oldWert = Nothing
        Me.hilfDruckart.Size = New System.Drawing.Size(27, 20)
        Me.hilfDruckart.TabIndex = 11
        Me.hilfDruckart.WertVorStellen = False
        '
        'grpHeDaten
        '
        Me.grpHeDaten.BackColor = System.Drawing.Color.LightGray
        Me.grpHeDaten.Controls.Add(Me.lblHeName)
        Me.grpHeDaten.Controls.Add(Me.cmdHeAuswahlhilfe)
        Me.grpHeDaten.Controls.Add(Me.inpObjHeHeNr)
        Me.grpHeDaten.Controls.Add(Me.Label24)
        Me.grpHeDaten.Controls.Add(Me.inpObjHeObjNr)
        Me.grpHeDaten.Controls.Add(Me.Label25)
        Me.grpHeDaten.Location = New System.Drawing.Point(354, 27)
        Me.grpHeDaten.Name = "grpHeDaten"
        Me.grpHeDaten.Size = New System.Drawing.Size(359, 79)
        Me.grpHeDaten.TabIndex = 4
        Me.grpHeDaten.TabStop = False
        Me.grpHeDaten.Text = "Hauseigentümer"
        '
        'lblHeName
        '
        Me.lblHeName.Location = New System.Drawing.Point(105, 51)
        Me.lblHeName.Name = "lblHeName"
        Me.lblHeName.Size = New System.Drawing.Size(235, 17)
        Me.lblHeName.TabIndex = 14
        Me.lblHeName.TabStop = True
        Me.lblHeName.Text = "#"
        Me.lblHeName.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'inpObjHeHeNr
        '
        Me.inpObjHeHeNr.AnzDezimalzahlen = 0
        Me.inpObjHeHeNr.BearbNummer = 0
        Me.inpObjHeHeNr.Fehlermeldungen = False
        Me.inpObjHeHeNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpObjHeHeNr.KeinMinus = True
        Me.inpObjHeHeNr.KeinTausendPkt = True
        Me.inpObjHeHeNr.Location = New System.Drawing.Point(179, 22)
        Me.inpObjHeHeNr.MaxWert = New Decimal(New Integer() {5, 0, 0, 0})
        Me.inpObjHeHeNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjHeHeNr.Name = "inpObjHeHeNr"
        Me.inpObjHeHeNr.NullerDatumMitBuchungsJahr = 0
        Me.inpObjHeHeNr.oldWert = Nothing
        Me.inpObjHeHeNr.Size = New System.Drawing.Size(53, 20)
        Me.inpObjHeHeNr.TabIndex = 10
        Me.inpObjHeHeNr.WertVorStellen = False
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(11, 51)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(87, 13)
        Me.Label24.TabIndex = 2
        Me.Label24.Text = "Hauseigentümer:"
        '
        'inpObjHeObjNr
        '
        Me.inpObjHeObjNr.AnzDezimalzahlen = 0
        Me.inpObjHeObjNr.BearbNummer = 0
        Me.inpObjHeObjNr.Fehlermeldungen = False
        Me.inpObjHeObjNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpObjHeObjNr.KeinMinus = True
        Me.inpObjHeObjNr.KeinTausendPkt = True
        Me.inpObjHeObjNr.Location = New System.Drawing.Point(108, 22)
        Me.inpObjHeObjNr.MaxWert = New Decimal(New Integer() {5, 0, 0, 0})
        Me.inpObjHeObjNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjHeObjNr.Name = "inpObjHeObjNr"
        Me.inpObjHeObjNr.NullerDatumMitBuchungsJahr = 0
        Me.inpObjHeObjNr.oldWert = Nothing
        Me.inpObjHeObjNr.Size = New System.Drawing.Size(65, 20)
        Me.inpObjHeObjNr.TabIndex = 1
        Me.inpObjHeObjNr.WertVorStellen = False
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(22, 25)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(76, 13)
        Me.Label25.TabIndex = 0
        Me.Label25.Text = "He-Obj/He-Nr:"
        '
        'grpBankverbindung
        '
        Me.grpBankverbindung.BackColor = System.Drawing.Color.LightGray
        Me.grpBankverbindung.Controls.Add(Me.Label6)
        Me.grpBankverbindung.Controls.Add(Me.inpObjMikoCreditorID)
        Me.grpBankverbindung.Controls.Add(Me.cmdBankleitzAuswahlHilfe)
        Me.grpBankverbindung.Controls.Add(Me.lblBankBez)
        Me.grpBankverbindung.Controls.Add(Me.inpObjMiBIC)
        Me.grpBankverbindung.Controls.Add(Me.Label20)
        Me.grpBankverbindung.Controls.Add(Me.inpObjMiIBAN)
        Me.grpBankverbindung.Controls.Add(Me.Label19)
        Me.grpBankverbindung.Controls.Add(Me.inpObjMikoBankltz)
        Me.grpBankverbindung.Controls.Add(Me.Label18)
        Me.grpBankverbindung.Controls.Add(Me.inpObjMiKontoNr)
        Me.grpBankverbindung.Controls.Add(Me.Label17)
        Me.grpBankverbindung.Controls.Add(Me.inpObjMikoBezeich)
        Me.grpBankverbindung.Controls.Add(Me.inpObjMikoKurzbez)
        Me.grpBankverbindung.Controls.Add(Me.Label16)
        Me.grpBankverbindung.Controls.Add(Me.Label15)
        Me.grpBankverbindung.Location = New System.Drawing.Point(9, 194)
        Me.grpBankverbindung.Name = "grpBankverbindung"
        Me.grpBankverbindung.Size = New System.Drawing.Size(339, 221)
        Me.grpBankverbindung.TabIndex = 3
        Me.grpBankverbindung.TabStop = False
        Me.grpBankverbindung.Text = "Bankverbindung"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(26, 181)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(109, 26)
        Me.Label6.TabIndex = 16
        Me.Label6.Text = "Kreditor-Identifikation " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(z.B. für Einzüge):"
        '
        'inpObjMikoCreditorID
        '
        Me.inpObjMikoCreditorID.AnzDezimalzahlen = 0
        Me.inpObjMikoCreditorID.BearbNummer = 0
        Me.inpObjMikoCreditorID.Fehlermeldungen = False
        Me.inpObjMikoCreditorID.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjMikoCreditorID.KeinMinus = False
        Me.inpObjMikoCreditorID.KeinTausendPkt = False
        Me.inpObjMikoCreditorID.Location = New System.Drawing.Point(141, 178)
        Me.inpObjMikoCreditorID.MaxWert = New Decimal(New Integer() {20, 0, 0, 0})
        Me.inpObjMikoCreditorID.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjMikoCreditorID.Name = "inpObjMikoCreditorID"
        Me.inpObjMikoCreditorID.NullerDatumMitBuchungsJahr = 0
        Me.inpObjMikoCreditorID.oldWert = Nothing
        Me.inpObjMikoCreditorID.Size = New System.Drawing.Size(190, 20)
        Me.inpObjMikoCreditorID.TabIndex = 10
        Me.inpObjMikoCreditorID.WertVorStellen = False
        '
        'lblBankBez
        '
        Me.lblBankBez.AutoSize = True
        Me.lblBankBez.Location = New System.Drawing.Point(206, 103)
        Me.lblBankBez.Name = "lblBankBez"
        Me.lblBankBez.Size = New System.Drawing.Size(14, 13)
        Me.lblBankBez.TabIndex = 12
        Me.lblBankBez.Text = "#"
        '
        'inpObjMiBIC
        '
        Me.inpObjMiBIC.AnzDezimalzahlen = 0
        Me.inpObjMiBIC.BearbNummer = 0
        Me.inpObjMiBIC.Fehlermeldungen = False
        Me.inpObjMiBIC.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjMiBIC.KeinMinus = False
        Me.inpObjMiBIC.KeinTausendPkt = False
        Me.inpObjMiBIC.Location = New System.Drawing.Point(141, 152)
        Me.inpObjMiBIC.MaxWert = New Decimal(New Integer() {11, 0, 0, 0})
        Me.inpObjMiBIC.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjMiBIC.Name = "inpObjMiBIC"
        Me.inpObjMiBIC.NullerDatumMitBuchungsJahr = 0
        Me.inpObjMiBIC.oldWert = Nothing
        Me.inpObjMiBIC.Size = New System.Drawing.Size(190, 20)
        Me.inpObjMiBIC.TabIndex = 9
        Me.inpObjMiBIC.WertVorStellen = False
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(70, 155)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(66, 13)
        Me.Label20.TabIndex = 10
        Me.Label20.Text = "BIC/SWIFT:"
        '
        'inpObjMiIBAN
        '
        Me.inpObjMiIBAN.AnzDezimalzahlen = 0
        Me.inpObjMiIBAN.BearbNummer = 0
        Me.inpObjMiIBAN.Fehlermeldungen = False
        Me.inpObjMiIBAN.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjMiIBAN.KeinMinus = False
        Me.inpObjMiIBAN.KeinTausendPkt = False
        Me.inpObjMiIBAN.Location = New System.Drawing.Point(141, 126)
        Me.inpObjMiIBAN.MaxWert = New Decimal(New Integer() {30, 0, 0, 0})
        Me.inpObjMiIBAN.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjMiIBAN.Name = "inpObjMiIBAN"
        Me.inpObjMiIBAN.NullerDatumMitBuchungsJahr = 0
        Me.inpObjMiIBAN.oldWert = Nothing
        Me.inpObjMiIBAN.Size = New System.Drawing.Size(190, 20)
        Me.inpObjMiIBAN.TabIndex = 8
        Me.inpObjMiIBAN.WertVorStellen = False
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(100, 129)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(35, 13)
        Me.Label19.TabIndex = 8
        Me.Label19.Text = "IBAN:"
        '
        'inpObjMikoBankltz
        '
        Me.inpObjMikoBankltz.AnzDezimalzahlen = 0
        Me.inpObjMikoBankltz.BearbNummer = 0
        Me.inpObjMikoBankltz.Fehlermeldungen = False
        Me.inpObjMikoBankltz.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpObjMikoBankltz.KeinMinus = True
        Me.inpObjMikoBankltz.KeinTausendPkt = True
        Me.inpObjMikoBankltz.Location = New System.Drawing.Point(141, 100)
        Me.inpObjMikoBankltz.MaxWert = New Decimal(New Integer() {10, 0, 0, 0})
        Me.inpObjMikoBankltz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjMikoBankltz.Name = "inpObjMikoBankltz"
        Me.inpObjMikoBankltz.NullerDatumMitBuchungsJahr = 0
        Me.inpObjMikoBankltz.oldWert = Nothing
        Me.inpObjMikoBankltz.Size = New System.Drawing.Size(59, 20)
        Me.inpObjMikoBankltz.TabIndex = 7
        Me.inpObjMikoBankltz.WertVorStellen = False
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(68, 103)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(67, 13)
        Me.Label18.TabIndex = 6
        Me.Label18.Text = "Bankleitzahl:"
        '
        'inpObjMiKontoNr
        '
        Me.inpObjMiKontoNr.AnzDezimalzahlen = 0
        Me.inpObjMiKontoNr.BearbNummer = 0
        Me.inpObjMiKontoNr.Fehlermeldungen = False
        Me.inpObjMiKontoNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpObjMiKontoNr.KeinMinus = True
        Me.inpObjMiKontoNr.KeinTausendPkt = True
        Me.inpObjMiKontoNr.Location = New System.Drawing.Point(141, 74)
        Me.inpObjMiKontoNr.MaxWert = New Decimal(New Integer() {11, 0, 0, 0})
        Me.inpObjMiKontoNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjMiKontoNr.Name = "inpObjMiKontoNr"
        Me.inpObjMiKontoNr.NullerDatumMitBuchungsJahr = 0
        Me.inpObjMiKontoNr.oldWert = Nothing
        Me.inpObjMiKontoNr.Size = New System.Drawing.Size(190, 20)
        Me.inpObjMiKontoNr.TabIndex = 5
        Me.inpObjMiKontoNr.WertVorStellen = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(60, 77)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(75, 13)
        Me.Label17.TabIndex = 4
        Me.Label17.Text = "Kontonummer:"
        '
        'inpObjMikoBezeich
        '
        Me.inpObjMikoBezeich.AnzDezimalzahlen = 0
        Me.inpObjMikoBezeich.BearbNummer = 0
        Me.inpObjMikoBezeich.Fehlermeldungen = False
        Me.inpObjMikoBezeich.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjMikoBezeich.KeinMinus = False
        Me.inpObjMikoBezeich.KeinTausendPkt = False
        Me.inpObjMikoBezeich.Location = New System.Drawing.Point(141, 22)
        Me.inpObjMikoBezeich.MaxWert = New Decimal(New Integer() {50, 0, 0, 0})
        Me.inpObjMikoBezeich.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjMikoBezeich.Name = "inpObjMikoBezeich"
        Me.inpObjMikoBezeich.NullerDatumMitBuchungsJahr = 0
        Me.inpObjMikoBezeich.oldWert = Nothing
        Me.inpObjMikoBezeich.Size = New System.Drawing.Size(190, 20)
        Me.inpObjMikoBezeich.TabIndex = 1
        Me.inpObjMikoBezeich.WertVorStellen = False
        '
        'inpObjMikoKurzbez
        '
        Me.inpObjMikoKurzbez.AnzDezimalzahlen = 0
        Me.inpObjMikoKurzbez.BearbNummer = 0
        Me.inpObjMikoKurzbez.Fehlermeldungen = False
        Me.inpObjMikoKurzbez.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjMikoKurzbez.KeinMinus = False
        Me.inpObjMikoKurzbez.KeinTausendPkt = False
        Me.inpObjMikoKurzbez.Location = New System.Drawing.Point(141, 48)
        Me.inpObjMikoKurzbez.MaxWert = New Decimal(New Integer() {20, 0, 0, 0})
        Me.inpObjMikoKurzbez.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjMikoKurzbez.Name = "inpObjMikoKurzbez"
        Me.inpObjMikoKurzbez.NullerDatumMitBuchungsJahr = 0
        Me.inpObjMikoKurzbez.oldWert = Nothing
        Me.inpObjMikoKurzbez.Size = New System.Drawing.Size(190, 20)
        Me.inpObjMikoKurzbez.TabIndex = 2
        Me.inpObjMikoKurzbez.WertVorStellen = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(17, 51)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(119, 13)
        Me.Label16.TabIndex = 1
        Me.Label16.Text = "Kontokurzbezeichnung:"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(36, 25)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(99, 13)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "Kontobezeichnung:"
        '
        'grpAnschrift
        '
        Me.grpAnschrift.BackColor = System.Drawing.Color.LightGray
        Me.grpAnschrift.Controls.Add(Me.cmdTestAdressAenderung)
        Me.grpAnschrift.Controls.Add(Me.Label14)
        Me.grpAnschrift.Controls.Add(Me.inpObjOrt)
        Me.grpAnschrift.Controls.Add(Me.Label13)
        Me.grpAnschrift.Controls.Add(Me.inpObjNationalitätSymb)
        Me.grpAnschrift.Controls.Add(Me.Label12)
        Me.grpAnschrift.Controls.Add(Me.inpObjPlz)
        Me.grpAnschrift.Controls.Add(Me.cmbObjTypus)
        Me.grpAnschrift.Controls.Add(Me.Label9)
        Me.grpAnschrift.Controls.Add(Me.inpObjAnschrift)
        Me.grpAnschrift.Controls.Add(Me.Label11)
        Me.grpAnschrift.Controls.Add(Me.inpObjBezeichnung)
        Me.grpAnschrift.Controls.Add(Me.Label10)
        Me.grpAnschrift.Location = New System.Drawing.Point(9, 27)
        Me.grpAnschrift.Name = "grpAnschrift"
        Me.grpAnschrift.Size = New System.Drawing.Size(339, 161)
        Me.grpAnschrift.TabIndex = 2
        Me.grpAnschrift.TabStop = False
        Me.grpAnschrift.Text = "Anschrift"
        '
        'cmdTestAdressAenderung
        '
        Me.cmdTestAdressAenderung.Location = New System.Drawing.Point(6, 130)
        Me.cmdTestAdressAenderung.Name = "cmdTestAdressAenderung"
        Me.cmdTestAdressAenderung.Size = New System.Drawing.Size(64, 19)
        Me.cmdTestAdressAenderung.TabIndex = 10
        Me.cmdTestAdressAenderung.Text = "AdÄndern"
        Me.cmdTestAdressAenderung.UseVisualStyleBackColor = True
        Me.cmdTestAdressAenderung.Visible = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(74, 136)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(24, 13)
        Me.Label14.TabIndex = 9
        Me.Label14.Text = "Ort:"
        '
        'inpObjOrt
        '
        Me.inpObjOrt.AnzDezimalzahlen = 0
        Me.inpObjOrt.BearbNummer = 0
        Me.inpObjOrt.Fehlermeldungen = False
        Me.inpObjOrt.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjOrt.KeinMinus = False
        Me.inpObjOrt.KeinTausendPkt = False
        Me.inpObjOrt.Location = New System.Drawing.Point(108, 133)
        Me.inpObjOrt.MaxWert = New Decimal(New Integer() {40, 0, 0, 0})
        Me.inpObjOrt.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjOrt.Name = "inpObjOrt"
        Me.inpObjOrt.NullerDatumMitBuchungsJahr = 0
        Me.inpObjOrt.oldWert = Nothing
        Me.inpObjOrt.Size = New System.Drawing.Size(223, 20)
        Me.inpObjOrt.TabIndex = 8
        Me.inpObjOrt.WertVorStellen = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(175, 110)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(100, 13)
        Me.Label13.TabIndex = 7
        Me.Label13.Text = "Nationalitätssymbol:"
        '
        'inpObjNationalitätSymb
        '
        Me.inpObjNationalitätSymb.AnzDezimalzahlen = 0
        Me.inpObjNationalitätSymb.BearbNummer = 0
        Me.inpObjNationalitätSymb.Fehlermeldungen = False
        Me.inpObjNationalitätSymb.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjNationalitätSymb.KeinMinus = False
        Me.inpObjNationalitätSymb.KeinTausendPkt = False
        Me.inpObjNationalitätSymb.Location = New System.Drawing.Point(281, 107)
        Me.inpObjNationalitätSymb.MaxWert = New Decimal(New Integer() {6, 0, 0, 0})
        Me.inpObjNationalitätSymb.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjNationalitätSymb.Name = "inpObjNationalitätSymb"
        Me.inpObjNationalitätSymb.NullerDatumMitBuchungsJahr = 0
        Me.inpObjNationalitätSymb.oldWert = Nothing
        Me.inpObjNationalitätSymb.Size = New System.Drawing.Size(50, 20)
        Me.inpObjNationalitätSymb.TabIndex = 6
        Me.inpObjNationalitätSymb.WertVorStellen = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(68, 110)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(30, 13)
        Me.Label12.TabIndex = 5
        Me.Label12.Text = "PLZ:"
        '
        'inpObjPlz
        '
        Me.inpObjPlz.AnzDezimalzahlen = 0
        Me.inpObjPlz.BearbNummer = 0
        Me.inpObjPlz.Fehlermeldungen = False
        Me.inpObjPlz.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpObjPlz.KeinMinus = True
        Me.inpObjPlz.KeinTausendPkt = True
        Me.inpObjPlz.Location = New System.Drawing.Point(108, 107)
        Me.inpObjPlz.MaxWert = New Decimal(New Integer() {5, 0, 0, 0})
        Me.inpObjPlz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjPlz.Name = "inpObjPlz"
        Me.inpObjPlz.NullerDatumMitBuchungsJahr = 0
        Me.inpObjPlz.oldWert = Nothing
        Me.inpObjPlz.Size = New System.Drawing.Size(50, 20)
        Me.inpObjPlz.TabIndex = 4
        Me.inpObjPlz.WertVorStellen = False
        '
        'cmbObjTypus
        '
        Me.cmbObjTypus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbObjTypus.Items.AddRange(New Object() {"Miethaus", "Eigentumsgemeinschaft", "Genossenschaft", "Untermiethaus", "gemischt genutztes Objekt", "sonstiges Objekt"})
        Me.cmbObjTypus.Location = New System.Drawing.Point(108, 19)
        Me.cmbObjTypus.Name = "cmbObjTypus"
        Me.cmbObjTypus.Size = New System.Drawing.Size(152, 21)
        Me.cmbObjTypus.TabIndex = 1
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(23, 22)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(73, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Objekt-Typus:"
        '
        'inpObjAnschrift
        '
        Me.inpObjAnschrift.AnzDezimalzahlen = 0
        Me.inpObjAnschrift.BearbNummer = 0
        Me.inpObjAnschrift.Fehlermeldungen = False
        Me.inpObjAnschrift.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjAnschrift.KeinMinus = False
        Me.inpObjAnschrift.KeinTausendPkt = False
        Me.inpObjAnschrift.Location = New System.Drawing.Point(108, 81)
        Me.inpObjAnschrift.MaxWert = New Decimal(New Integer() {40, 0, 0, 0})
        Me.inpObjAnschrift.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjAnschrift.Name = "inpObjAnschrift"
        Me.inpObjAnschrift.NullerDatumMitBuchungsJahr = 0
        Me.inpObjAnschrift.oldWert = Nothing
        Me.inpObjAnschrift.Size = New System.Drawing.Size(223, 20)
        Me.inpObjAnschrift.TabIndex = 3
        Me.inpObjAnschrift.WertVorStellen = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(47, 84)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(51, 13)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "Anschrift:"
        '
        'inpObjBezeichnung
        '
        Me.inpObjBezeichnung.AnzDezimalzahlen = 0
        Me.inpObjBezeichnung.BearbNummer = 0
        Me.inpObjBezeichnung.Fehlermeldungen = False
        Me.inpObjBezeichnung.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjBezeichnung.KeinMinus = False
        Me.inpObjBezeichnung.KeinTausendPkt = False
        Me.inpObjBezeichnung.Location = New System.Drawing.Point(108, 55)
        Me.inpObjBezeichnung.MaxWert = New Decimal(New Integer() {20, 0, 0, 0})
        Me.inpObjBezeichnung.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjBezeichnung.Name = "inpObjBezeichnung"
        Me.inpObjBezeichnung.NullerDatumMitBuchungsJahr = 0
        Me.inpObjBezeichnung.oldWert = Nothing
        Me.inpObjBezeichnung.Size = New System.Drawing.Size(223, 20)
        Me.inpObjBezeichnung.TabIndex = 1
        Me.inpObjBezeichnung.WertVorStellen = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(6, 58)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(92, 13)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Kurzbezeichnung:"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Controls.Add(Me.TabPage8)
        Me.TabControl1.Controls.Add(Me.TabPage9)
        Me.TabControl1.Location = New System.Drawing.Point(15, 141)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(872, 554)
        Me.TabControl1.TabIndex = 8
        '
        'TabPage9
        '
        Me.TabPage9.BackColor = System.Drawing.Color.Silver
        Me.TabPage9.Controls.Add(Me.tsHeizkosten)
        Me.TabPage9.Controls.Add(Me.grdHeizlieferanten)
        Me.TabPage9.Location = New System.Drawing.Point(4, 22)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage9.Size = New System.Drawing.Size(864, 528)
        Me.TabPage9.TabIndex = 8
        Me.TabPage9.Text = "Heizkosten"
        '
        'tsHeizkosten
        '
        Me.tsHeizkosten.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tsHeizkosten.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.tsHeizkosten.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsNeuerHeizlieferant})
        Me.tsHeizkosten.Location = New System.Drawing.Point(3, 3)
        Me.tsHeizkosten.Name = "tsHeizkosten"
        Me.tsHeizkosten.Padding = New System.Windows.Forms.Padding(0, 0, 2, 0)
        Me.tsHeizkosten.Size = New System.Drawing.Size(858, 31)
        Me.tsHeizkosten.TabIndex = 1
        Me.tsHeizkosten.Text = "ToolStrip1"
        '
        'tsNeuerHeizlieferant
        '
        Me.tsNeuerHeizlieferant.Image = CType(resources.GetObject("tsNeuerHeizlieferant.Image"), System.Drawing.Image)
        Me.tsNeuerHeizlieferant.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsNeuerHeizlieferant.Name = "tsNeuerHeizlieferant"
        Me.tsNeuerHeizlieferant.Size = New System.Drawing.Size(175, 28)
        Me.tsNeuerHeizlieferant.Text = "Neue Heizlieferanten-Zeile"
        '
        'grdHeizlieferanten
        '
        Me.grdHeizlieferanten.AllowUserToAddRows = False
        Me.grdHeizlieferanten.AllowUserToDeleteRows = False
        DataGridViewCellStyle10.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle10.BackColor = System.Drawing.Color.Khaki
        DataGridViewCellStyle10.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle10.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle10.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle10.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle10.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdHeizlieferanten.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle10
        Me.grdHeizlieferanten.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdHeizlieferanten.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colObjNr, Me.colFirmenname, Me.colBeginnDatum, Me.colEndeDatum, Me.colErstAnlage})
        Me.grdHeizlieferanten.EnableHeadersVisualStyles = False
        Me.grdHeizlieferanten.Location = New System.Drawing.Point(6, 31)
        Me.grdHeizlieferanten.Name = "grdHeizlieferanten"
        Me.grdHeizlieferanten.RowHeadersWidth = 62
        Me.grdHeizlieferanten.Size = New System.Drawing.Size(855, 278)
        Me.grdHeizlieferanten.TabIndex = 0
        '
        'colObjNr
        '
        Me.colObjNr.Frozen = True
        Me.colObjNr.HeaderText = "O"
        Me.colObjNr.MinimumWidth = 8
        Me.colObjNr.Name = "colObjNr"
        Me.colObjNr.Visible = False
        Me.colObjNr.Width = 8
        '
        'colFirmenname
        '
        Me.colFirmenname.Frozen = True
        Me.colFirmenname.HeaderText = "Firmenname"
        Me.colFirmenname.MinimumWidth = 8
        Me.colFirmenname.Name = "colFirmenname"
        Me.colFirmenname.ReadOnly = True
        Me.colFirmenname.Width = 150
        '
        'colBeginnDatum
        '
        Me.colBeginnDatum.Frozen = True
        Me.colBeginnDatum.HeaderText = "Anmelde-Datum"
        Me.colBeginnDatum.MinimumWidth = 8
        Me.colBeginnDatum.Name = "colBeginnDatum"
        Me.colBeginnDatum.Width = 150
        '
        'colEndeDatum
        '
        Me.colEndeDatum.Frozen = True
        Me.colEndeDatum.HeaderText = "Abmelde-Datum"
        Me.colEndeDatum.MinimumWidth = 8
        Me.colEndeDatum.Name = "colEndeDatum"
        Me.colEndeDatum.Width = 150
        '
        'colErstAnlage
        '
        Me.colErstAnlage.Frozen = True
        Me.colErstAnlage.HeaderText = "EA"
        Me.colErstAnlage.MinimumWidth = 8
        Me.colErstAnlage.Name = "colErstAnlage"
        Me.colErstAnlage.Visible = False
        Me.colErstAnlage.Width = 8
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.Color.Gainsboro
        Me.GroupBox2.Controls.Add(Me.lblAnzBe)
        Me.GroupBox2.Controls.Add(Me.Label7)
        Me.GroupBox2.Controls.Add(Me.Label3)
        Me.GroupBox2.Controls.Add(Me.lblMonatsstatusObj)
        Me.GroupBox2.Controls.Add(Me.lblMonatsstatusAllg)
        Me.GroupBox2.Controls.Add(Me.Label8)
        Me.GroupBox2.Location = New System.Drawing.Point(611, 51)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(272, 84)
        Me.GroupBox2.TabIndex = 100001
        Me.GroupBox2.TabStop = False
        '
        'lblAnzBe
        '
        Me.lblAnzBe.AutoSize = True
        Me.lblAnzBe.Location = New System.Drawing.Point(70, 66)
        Me.lblAnzBe.Name = "lblAnzBe"
        Me.lblAnzBe.Size = New System.Drawing.Size(14, 13)
        Me.lblAnzBe.TabIndex = 22
        Me.lblAnzBe.TabStop = True
        Me.lblAnzBe.Text = "#"
        Me.lblAnzBe.VisitedLinkColor = System.Drawing.Color.Blue
        '
        'GroupBox3
        '
        Me.GroupBox3.BackColor = System.Drawing.Color.Gainsboro
        Me.GroupBox3.Controls.Add(Me.Label1)
        Me.GroupBox3.Controls.Add(Me.SelObjNr)
        Me.GroupBox3.Controls.Add(Me.lblObjAnschrift)
        Me.GroupBox3.Controls.Add(Me.lblObjOrt)
        Me.GroupBox3.Controls.Add(Me.Label2)
        Me.GroupBox3.Controls.Add(Me.lblObjPLZ)
        Me.GroupBox3.Controls.Add(Me.Label4)
        Me.GroupBox3.Controls.Add(Me.Label5)
        Me.GroupBox3.Location = New System.Drawing.Point(15, 51)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(590, 65)
        Me.GroupBox3.TabIndex = 100002
        Me.GroupBox3.TabStop = False
        '
        'cmbFinanzamt
        '
        Me.cmbFinanzamt.FormattingEnabled = True
        Me.cmbFinanzamt.Location = New System.Drawing.Point(122, 39)
        Me.cmbFinanzamt.Name = "cmbFinanzamt"
        Me.cmbFinanzamt.Size = New System.Drawing.Size(223, 21)
        Me.cmbFinanzamt.TabIndex = 26
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(58, 42)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(58, 13)
        Me.Label23.TabIndex = 25
        Me.Label23.Text = "Finanzamt:"
        '
        'inpObjFaNr
        '
        Me.inpObjFaNr.AnzDezimalzahlen = 0
        Me.inpObjFaNr.BearbNummer = 0
        Me.inpObjFaNr.Enabled = False
        Me.inpObjFaNr.Fehlermeldungen = False
        Me.inpObjFaNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpObjFaNr.KeinMinus = True
        Me.inpObjFaNr.KeinTausendPkt = True
        Me.inpObjFaNr.Location = New System.Drawing.Point(122, 64)
        Me.inpObjFaNr.MaxWert = New Decimal(New Integer() {4, 0, 0, 0})
        Me.inpObjFaNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjFaNr.Name = "inpObjFaNr"
        Me.inpObjFaNr.NullerDatumMitBuchungsJahr = 0
        Me.inpObjFaNr.oldWert = Nothing
        Me.inpObjFaNr.Size = New System.Drawing.Size(37, 20)
        Me.inpObjFaNr.TabIndex = 100003
        Me.inpObjFaNr.WertVorStellen = False
        '
        'frmObjStamm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(940, 732)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.TabControl1)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "frmObjStamm"
        Me.Text = "Form1"
        Me.Controls.SetChildIndex(Me.TabControl1, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.GroupBox3, 0)
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage8.ResumeLayout(False)
        Me.grpZinslistenÜberschriften.ResumeLayout(False)
        Me.grpZinslistenÜberschriften.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpDiverses.ResumeLayout(False)
        Me.grpDiverses.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.grpHonorarHe.ResumeLayout(False)
        Me.grpHonorarHe.PerformLayout()
        Me.grpHeHonorarArten.ResumeLayout(False)
        Me.grpHeHonorarArten.PerformLayout()
        Me.gprHonorarBk.ResumeLayout(False)
        Me.gprHonorarBk.PerformLayout()
        Me.grpBkHonorarArten.ResumeLayout(False)
        Me.grpBkHonorarArten.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.tsBkKonten.ResumeLayout(False)
        Me.tsBkKonten.PerformLayout()
        CType(Me.grdBkKonten, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.tsKonten.ResumeLayout(False)
        Me.tsKonten.PerformLayout()
        Me.grpKonten.ResumeLayout(False)
        Me.grpKonten.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.tsSchlüssel.ResumeLayout(False)
        Me.tsSchlüssel.PerformLayout()
        Me.grpÖNSchlüssel.ResumeLayout(False)
        Me.grpÖNSchlüssel.PerformLayout()
        CType(Me.grdObjSchlDaten, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        CType(Me.grdVoSummen, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsVorschreibung.ResumeLayout(False)
        Me.tsVorschreibung.PerformLayout()
        CType(Me.grdObjVorschr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.grpDiverse.ResumeLayout(False)
        Me.grpDiverse.PerformLayout()
        Me.grpGrundbuch.ResumeLayout(False)
        Me.grpGrundbuch.PerformLayout()
        Me.grpEinheitswert.ResumeLayout(False)
        Me.grpEinheitswert.PerformLayout()
        Me.grpEinhNeu.ResumeLayout(False)
        Me.grpEinhNeu.PerformLayout()
        Me.grpEinhAlt.ResumeLayout(False)
        Me.grpEinhAlt.PerformLayout()
        Me.grpVersFrei.ResumeLayout(False)
        Me.grpVersFrei.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.grpFinanzamt.ResumeLayout(False)
        Me.grpFinanzamt.PerformLayout()
        Me.grpSammelObjekt.ResumeLayout(False)
        Me.grpSammelObjekt.PerformLayout()
        Me.grpHeDaten.ResumeLayout(False)
        Me.grpHeDaten.PerformLayout()
        Me.grpBankverbindung.ResumeLayout(False)
        Me.grpBankverbindung.PerformLayout()
        Me.grpAnschrift.ResumeLayout(False)
        Me.grpAnschrift.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage9.ResumeLayout(False)
        Me.TabPage9.PerformLayout()
        Me.tsHeizkosten.ResumeLayout(False)
        Me.tsHeizkosten.PerformLayout()
        CType(Me.grdHeizlieferanten, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub


End Class
