Partial Class frmKontenStamm
    Inherits quariRa.hvwStandardForm

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.lblKontoNr = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.inpKontoBmdBuchungsSymbol = New InputFeld.InputField()
        Me.chkBmdKonto = New System.Windows.Forms.CheckBox()
        Me.chckPVAZusatz = New System.Windows.Forms.CheckBox()
        Me.frm_pva = New System.Windows.Forms.GroupBox()
        Me.inpKontoVerdichtKZ = New InputFeld.InputField()
        Me.inpKontoHVSperre = New InputFeld.InputField()
        Me.inpKontoBuchArt = New InputFeld.InputField()
        Me.inpKontoSachKTNr = New InputFeld.InputField()
        Me.inpKontoSAPKtNr2 = New InputFeld.InputField()
        Me.inpKontoSAPKtNr = New InputFeld.InputField()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.cmbKontoRechtsbereich = New System.Windows.Forms.ComboBox()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.inpKontoVSTKuerz = New InputFeld.InputField()
        Me.lblUstKontoBezeich = New System.Windows.Forms.Label()
        Me.lblVorAnm = New System.Windows.Forms.Label()
        Me.lblUstKtoNr = New System.Windows.Forms.Label()
        Me.lblKtoUstProz = New System.Windows.Forms.Label()
        Me.lnlKtoTyp = New System.Windows.Forms.Label()
        Me.lblKtoAnmerkungen = New System.Windows.Forms.Label()
        Me.lblKtobez = New System.Windows.Forms.Label()
        Me.cmbKontoVoranmPos = New System.Windows.Forms.ComboBox()
        Me.inpKontoUstKtoNr = New InputFeld.InputField()
        Me.cmbKontoUstProz = New System.Windows.Forms.ComboBox()
        Me.cmbKontoTypus = New System.Windows.Forms.ComboBox()
        Me.inpKontoAnmerkung2 = New InputFeld.InputField()
        Me.inpKontoAnmerkung1 = New InputFeld.InputField()
        Me.inpKontoBezeichnung = New InputFeld.InputField()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.picPflichtfeldBkEinnAusgDef = New System.Windows.Forms.PictureBox()
        Me.picPflichtfeldBkKtoDef = New System.Windows.Forms.PictureBox()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.cmbEstgPflichtig = New System.Windows.Forms.ComboBox()
        Me.grpBkuOEnorm = New System.Windows.Forms.GroupBox()
        Me.picPflichtfeldBkAbrUstProz = New System.Windows.Forms.PictureBox()
        Me.picPflichtfeldBkBlockAusw = New System.Windows.Forms.PictureBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblAbrUstProz = New System.Windows.Forms.Label()
        Me.lblBkBlockAusw = New System.Windows.Forms.Label()
        Me.cmbBkAbrUstProz = New System.Windows.Forms.ComboBox()
        Me.cmbBkBlockPos = New System.Windows.Forms.ComboBox()
        Me.lblHinweis2 = New System.Windows.Forms.Label()
        Me.lblBkAbrSchl = New System.Windows.Forms.Label()
        Me.lblKtoDarstDef = New System.Windows.Forms.Label()
        Me.lblBKEinAusSV = New System.Windows.Forms.Label()
        Me.lblBKMieEigAbr = New System.Windows.Forms.Label()
        Me.cmbBkAbrVerdichtKz = New System.Windows.Forms.ComboBox()
        Me.cmbBkEinnAusgPos = New System.Windows.Forms.ComboBox()
        Me.cmbBkENAbrDef = New System.Windows.Forms.ComboBox()
        Me.inpAbrSchlPos = New InputFeld.InputField()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmbKostenArt = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbAbrPos2 = New System.Windows.Forms.ComboBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblAbrUstProz2 = New System.Windows.Forms.Label()
        Me.lblBkBlockAusw2 = New System.Windows.Forms.Label()
        Me.cmbBkAbrUstProz2 = New System.Windows.Forms.ComboBox()
        Me.cmbBkBlockPos2 = New System.Windows.Forms.ComboBox()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmbHeAbrVerdichtKz = New System.Windows.Forms.ComboBox()
        Me.cmbHeEinnAusgPos = New System.Windows.Forms.ComboBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmbBeiblVerdichtKz = New System.Windows.Forms.ComboBox()
        Me.cmbBeiblPos = New System.Windows.Forms.ComboBox()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.inpKontoHmzResPos = New InputFeld.InputField()
        Me.cmbKontoHmzResVerdichtKz = New System.Windows.Forms.ComboBox()
        Me.cmbKontoHmzResPos = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.cmbKontoPVAKz = New System.Windows.Forms.ComboBox()
        Me.lblBilPosText = New System.Windows.Forms.Label()
        Me.lblBilPosABCklein = New System.Windows.Forms.Label()
        Me.lblBilPosArab = New System.Windows.Forms.Label()
        Me.lblBilPosRöm = New System.Windows.Forms.Label()
        Me.lblBilPosABC = New System.Windows.Forms.Label()
        Me.lblAktPass = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblBilHv7PosText = New System.Windows.Forms.Label()
        Me.lblEbkKontoNrBezeich = New System.Windows.Forms.Label()
        Me.lblSbkGuvKontoNrBezeich = New System.Windows.Forms.Label()
        Me.cmbKontoAbschlArt = New System.Windows.Forms.ComboBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.inpBilHv7Pos3 = New InputFeld.InputField()
        Me.InputField2 = New InputFeld.InputField()
        Me.inpBilHv7Pos2 = New InputFeld.InputField()
        Me.InputField1 = New InputFeld.InputField()
        Me.inpBilHv7Pos1 = New InputFeld.InputField()
        Me.inpKontoEbkKontoNr = New InputFeld.InputField()
        Me.inpKontoSbkGuvKontoNr = New InputFeld.InputField()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.lblBuchungsjahr = New System.Windows.Forms.Label()
        Me.SelKtoNr = New System.Windows.Forms.TextBox()
        Me.lblKontoBezeichnung = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.frm_pva.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.picPflichtfeldBkEinnAusgDef, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPflichtfeldBkKtoDef, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpBkuOEnorm.SuspendLayout()
        CType(Me.picPflichtfeldBkAbrUstProz, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPflichtfeldBkBlockAusw, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(55, 55)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'lblKontoNr
        '
        Me.lblKontoNr.AutoSize = True
        Me.lblKontoNr.Location = New System.Drawing.Point(12, 10)
        Me.lblKontoNr.Name = "lblKontoNr"
        Me.lblKontoNr.Size = New System.Drawing.Size(77, 13)
        Me.lblKontoNr.TabIndex = 3
        Me.lblKontoNr.Text = "KontoNummer:"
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
        Me.TabControl1.Location = New System.Drawing.Point(4, 73)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(759, 430)
        Me.TabControl1.TabIndex = 214
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Label30)
        Me.TabPage1.Controls.Add(Me.inpKontoBmdBuchungsSymbol)
        Me.TabPage1.Controls.Add(Me.chkBmdKonto)
        Me.TabPage1.Controls.Add(Me.chckPVAZusatz)
        Me.TabPage1.Controls.Add(Me.frm_pva)
        Me.TabPage1.Controls.Add(Me.Label24)
        Me.TabPage1.Controls.Add(Me.cmbKontoRechtsbereich)
        Me.TabPage1.Controls.Add(Me.Label18)
        Me.TabPage1.Controls.Add(Me.inpKontoVSTKuerz)
        Me.TabPage1.Controls.Add(Me.lblUstKontoBezeich)
        Me.TabPage1.Controls.Add(Me.lblVorAnm)
        Me.TabPage1.Controls.Add(Me.lblUstKtoNr)
        Me.TabPage1.Controls.Add(Me.lblKtoUstProz)
        Me.TabPage1.Controls.Add(Me.lnlKtoTyp)
        Me.TabPage1.Controls.Add(Me.lblKtoAnmerkungen)
        Me.TabPage1.Controls.Add(Me.lblKtobez)
        Me.TabPage1.Controls.Add(Me.cmbKontoVoranmPos)
        Me.TabPage1.Controls.Add(Me.inpKontoUstKtoNr)
        Me.TabPage1.Controls.Add(Me.cmbKontoUstProz)
        Me.TabPage1.Controls.Add(Me.cmbKontoTypus)
        Me.TabPage1.Controls.Add(Me.inpKontoAnmerkung2)
        Me.TabPage1.Controls.Add(Me.inpKontoAnmerkung1)
        Me.TabPage1.Controls.Add(Me.inpKontoBezeichnung)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(751, 404)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Allgemein"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'inpKontoBmdBuchungsSymbol
        '
        Me.inpKontoBmdBuchungsSymbol.AnzDezimalzahlen = 0
        Me.inpKontoBmdBuchungsSymbol.BearbNummer = 0
        Me.inpKontoBmdBuchungsSymbol.Fehlermeldungen = False
        Me.inpKontoBmdBuchungsSymbol.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpKontoBmdBuchungsSymbol.KeinMinus = False
        Me.inpKontoBmdBuchungsSymbol.KeinTausendPkt = False
        Me.inpKontoBmdBuchungsSymbol.Location = New System.Drawing.Point(185, 287)
        Me.inpKontoBmdBuchungsSymbol.MaxWert = CType(4.0R, Decimal)
        Me.inpKontoBmdBuchungsSymbol.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKontoBmdBuchungsSymbol.Name = "inpKontoBmdBuchungsSymbol"
        Me.inpKontoBmdBuchungsSymbol.NullerDatumMitBuchungsJahr = 0
        Me.inpKontoBmdBuchungsSymbol.oldWert = Nothing
        Me.inpKontoBmdBuchungsSymbol.Size = New System.Drawing.Size(62, 20)
        Me.inpKontoBmdBuchungsSymbol.TabIndex = 274
        Me.inpKontoBmdBuchungsSymbol.WertVorStellen = False
        '
        'chkBmdKonto
        '
        Me.chkBmdKonto.AutoSize = True
        Me.chkBmdKonto.Location = New System.Drawing.Point(591, 204)
        Me.chkBmdKonto.Name = "chkBmdKonto"
        Me.chkBmdKonto.Size = New System.Drawing.Size(147, 17)
        Me.chkBmdKonto.TabIndex = 273
        Me.chkBmdKonto.Text = "Buchungssymbol in BMD:"
        Me.chkBmdKonto.UseVisualStyleBackColor = True
        Me.chkBmdKonto.Visible = False
        '
        'chckPVAZusatz
        '
        Me.chckPVAZusatz.AutoSize = True
        Me.chckPVAZusatz.Location = New System.Drawing.Point(591, 109)
        Me.chckPVAZusatz.Name = "chckPVAZusatz"
        Me.chckPVAZusatz.Size = New System.Drawing.Size(137, 17)
        Me.chckPVAZusatz.TabIndex = 271
        Me.chckPVAZusatz.Text = "Steuerkonto Zusatzliste"
        Me.chckPVAZusatz.UseVisualStyleBackColor = True
        Me.chckPVAZusatz.Visible = False
        '
        'frm_pva
        '
        Me.frm_pva.Controls.Add(Me.inpKontoVerdichtKZ)
        Me.frm_pva.Controls.Add(Me.inpKontoHVSperre)
        Me.frm_pva.Controls.Add(Me.inpKontoBuchArt)
        Me.frm_pva.Controls.Add(Me.inpKontoSachKTNr)
        Me.frm_pva.Controls.Add(Me.inpKontoSAPKtNr2)
        Me.frm_pva.Controls.Add(Me.inpKontoSAPKtNr)
        Me.frm_pva.Controls.Add(Me.Label29)
        Me.frm_pva.Controls.Add(Me.Label28)
        Me.frm_pva.Controls.Add(Me.Label27)
        Me.frm_pva.Controls.Add(Me.Label26)
        Me.frm_pva.Location = New System.Drawing.Point(15, 317)
        Me.frm_pva.Name = "frm_pva"
        Me.frm_pva.Size = New System.Drawing.Size(563, 75)
        Me.frm_pva.TabIndex = 270
        Me.frm_pva.TabStop = False
        Me.frm_pva.Text = "SAP Definitionen"
        Me.frm_pva.Visible = False
        '
        'inpKontoVerdichtKZ
        '
        Me.inpKontoVerdichtKZ.AnzDezimalzahlen = 0
        Me.inpKontoVerdichtKZ.BearbNummer = 0
        Me.inpKontoVerdichtKZ.Fehlermeldungen = False
        Me.inpKontoVerdichtKZ.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpKontoVerdichtKZ.KeinMinus = False
        Me.inpKontoVerdichtKZ.KeinTausendPkt = False
        Me.inpKontoVerdichtKZ.Location = New System.Drawing.Point(524, 31)
        Me.inpKontoVerdichtKZ.MaxWert = CType(1.0R, Decimal)
        Me.inpKontoVerdichtKZ.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKontoVerdichtKZ.Name = "inpKontoVerdichtKZ"
        Me.inpKontoVerdichtKZ.NullerDatumMitBuchungsJahr = 0
        Me.inpKontoVerdichtKZ.oldWert = Nothing
        Me.inpKontoVerdichtKZ.Size = New System.Drawing.Size(25, 20)
        Me.inpKontoVerdichtKZ.TabIndex = 11
        Me.inpKontoVerdichtKZ.WertVorStellen = False
        '
        'inpKontoHVSperre
        '
        Me.inpKontoHVSperre.AnzDezimalzahlen = 0
        Me.inpKontoHVSperre.BearbNummer = 0
        Me.inpKontoHVSperre.Fehlermeldungen = False
        Me.inpKontoHVSperre.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpKontoHVSperre.KeinMinus = False
        Me.inpKontoHVSperre.KeinTausendPkt = False
        Me.inpKontoHVSperre.Location = New System.Drawing.Point(422, 31)
        Me.inpKontoHVSperre.MaxWert = CType(1.0R, Decimal)
        Me.inpKontoHVSperre.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKontoHVSperre.Name = "inpKontoHVSperre"
        Me.inpKontoHVSperre.NullerDatumMitBuchungsJahr = 0
        Me.inpKontoHVSperre.oldWert = Nothing
        Me.inpKontoHVSperre.Size = New System.Drawing.Size(25, 20)
        Me.inpKontoHVSperre.TabIndex = 10
        Me.inpKontoHVSperre.WertVorStellen = False
        '
        'inpKontoBuchArt
        '
        Me.inpKontoBuchArt.AnzDezimalzahlen = 0
        Me.inpKontoBuchArt.BearbNummer = 0
        Me.inpKontoBuchArt.Fehlermeldungen = False
        Me.inpKontoBuchArt.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpKontoBuchArt.KeinMinus = False
        Me.inpKontoBuchArt.KeinTausendPkt = False
        Me.inpKontoBuchArt.Location = New System.Drawing.Point(327, 31)
        Me.inpKontoBuchArt.MaxWert = CType(2.0R, Decimal)
        Me.inpKontoBuchArt.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKontoBuchArt.Name = "inpKontoBuchArt"
        Me.inpKontoBuchArt.NullerDatumMitBuchungsJahr = 0
        Me.inpKontoBuchArt.oldWert = Nothing
        Me.inpKontoBuchArt.Size = New System.Drawing.Size(25, 20)
        Me.inpKontoBuchArt.TabIndex = 9
        Me.inpKontoBuchArt.WertVorStellen = False
        '
        'inpKontoSachKTNr
        '
        Me.inpKontoSachKTNr.AnzDezimalzahlen = 0
        Me.inpKontoSachKTNr.BearbNummer = 0
        Me.inpKontoSachKTNr.Fehlermeldungen = False
        Me.inpKontoSachKTNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpKontoSachKTNr.KeinMinus = False
        Me.inpKontoSachKTNr.KeinTausendPkt = False
        Me.inpKontoSachKTNr.Location = New System.Drawing.Point(195, 31)
        Me.inpKontoSachKTNr.MaxWert = CType(1.0R, Decimal)
        Me.inpKontoSachKTNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKontoSachKTNr.Name = "inpKontoSachKTNr"
        Me.inpKontoSachKTNr.NullerDatumMitBuchungsJahr = 0
        Me.inpKontoSachKTNr.oldWert = Nothing
        Me.inpKontoSachKTNr.Size = New System.Drawing.Size(51, 20)
        Me.inpKontoSachKTNr.TabIndex = 8
        Me.inpKontoSachKTNr.WertVorStellen = False
        '
        'inpKontoSAPKtNr2
        '
        Me.inpKontoSAPKtNr2.AnzDezimalzahlen = 0
        Me.inpKontoSAPKtNr2.BearbNummer = 0
        Me.inpKontoSAPKtNr2.Fehlermeldungen = False
        Me.inpKontoSAPKtNr2.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpKontoSAPKtNr2.KeinMinus = False
        Me.inpKontoSAPKtNr2.KeinTausendPkt = False
        Me.inpKontoSAPKtNr2.Location = New System.Drawing.Point(138, 31)
        Me.inpKontoSAPKtNr2.MaxWert = CType(3.0R, Decimal)
        Me.inpKontoSAPKtNr2.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKontoSAPKtNr2.Name = "inpKontoSAPKtNr2"
        Me.inpKontoSAPKtNr2.NullerDatumMitBuchungsJahr = 0
        Me.inpKontoSAPKtNr2.oldWert = Nothing
        Me.inpKontoSAPKtNr2.Size = New System.Drawing.Size(51, 20)
        Me.inpKontoSAPKtNr2.TabIndex = 7
        Me.inpKontoSAPKtNr2.WertVorStellen = False
        '
        'inpKontoSAPKtNr
        '
        Me.inpKontoSAPKtNr.AnzDezimalzahlen = 0
        Me.inpKontoSAPKtNr.BearbNummer = 0
        Me.inpKontoSAPKtNr.Fehlermeldungen = False
        Me.inpKontoSAPKtNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpKontoSAPKtNr.KeinMinus = False
        Me.inpKontoSAPKtNr.KeinTausendPkt = False
        Me.inpKontoSAPKtNr.Location = New System.Drawing.Point(81, 31)
        Me.inpKontoSAPKtNr.MaxWert = CType(3.0R, Decimal)
        Me.inpKontoSAPKtNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKontoSAPKtNr.Name = "inpKontoSAPKtNr"
        Me.inpKontoSAPKtNr.NullerDatumMitBuchungsJahr = 0
        Me.inpKontoSAPKtNr.oldWert = Nothing
        Me.inpKontoSAPKtNr.Size = New System.Drawing.Size(51, 20)
        Me.inpKontoSAPKtNr.TabIndex = 6
        Me.inpKontoSAPKtNr.WertVorStellen = False
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(458, 34)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(66, 13)
        Me.Label29.TabIndex = 3
        Me.Label29.Text = "Verdicht-KZ:"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(361, 34)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(59, 13)
        Me.Label28.TabIndex = 2
        Me.Label28.Text = "HV-Sperre:"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(256, 34)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(70, 13)
        Me.Label27.TabIndex = 1
        Me.Label27.Text = "Buchungsart:"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(6, 34)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(71, 13)
        Me.Label26.TabIndex = 0
        Me.Label26.Text = "SAP Kontonr:"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(12, 258)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(79, 13)
        Me.Label24.TabIndex = 269
        Me.Label24.Text = "Rechtsbereich:"
        '
        'cmbKontoRechtsbereich
        '
        Me.cmbKontoRechtsbereich.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKontoRechtsbereich.FormattingEnabled = True
        Me.cmbKontoRechtsbereich.Items.AddRange(New Object() {"Keine Definition", "MRG", "WEG", "MRG (Sub)"})
        Me.cmbKontoRechtsbereich.Location = New System.Drawing.Point(185, 255)
        Me.cmbKontoRechtsbereich.Name = "cmbKontoRechtsbereich"
        Me.cmbKontoRechtsbereich.Size = New System.Drawing.Size(273, 21)
        Me.cmbKontoRechtsbereich.TabIndex = 268
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(12, 205)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(167, 13)
        Me.Label18.TabIndex = 15
        Me.Label18.Text = "Vorsteuerkürzungsschlüssel Zeile:"
        '
        'inpKontoVSTKuerz
        '
        Me.inpKontoVSTKuerz.AnzDezimalzahlen = 0
        Me.inpKontoVSTKuerz.BearbNummer = 0
        Me.inpKontoVSTKuerz.Fehlermeldungen = False
        Me.inpKontoVSTKuerz.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpKontoVSTKuerz.KeinMinus = True
        Me.inpKontoVSTKuerz.KeinTausendPkt = True
        Me.inpKontoVSTKuerz.Location = New System.Drawing.Point(185, 202)
        Me.inpKontoVSTKuerz.MaxLength = 3
        Me.inpKontoVSTKuerz.MaxWert = CType(3.0R, Decimal)
        Me.inpKontoVSTKuerz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKontoVSTKuerz.Name = "inpKontoVSTKuerz"
        Me.inpKontoVSTKuerz.NullerDatumMitBuchungsJahr = 0
        Me.inpKontoVSTKuerz.oldWert = Nothing
        Me.inpKontoVSTKuerz.Size = New System.Drawing.Size(103, 20)
        Me.inpKontoVSTKuerz.TabIndex = 14
        Me.inpKontoVSTKuerz.WertVorStellen = False
        '
        'lblUstKontoBezeich
        '
        Me.lblUstKontoBezeich.AutoSize = True
        Me.lblUstKontoBezeich.Location = New System.Drawing.Point(294, 182)
        Me.lblUstKontoBezeich.Name = "lblUstKontoBezeich"
        Me.lblUstKontoBezeich.Size = New System.Drawing.Size(14, 13)
        Me.lblUstKontoBezeich.TabIndex = 13
        Me.lblUstKontoBezeich.Text = "#"
        '
        'lblVorAnm
        '
        Me.lblVorAnm.AutoSize = True
        Me.lblVorAnm.Location = New System.Drawing.Point(12, 231)
        Me.lblVorAnm.Name = "lblVorAnm"
        Me.lblVorAnm.Size = New System.Drawing.Size(123, 13)
        Me.lblVorAnm.TabIndex = 12
        Me.lblVorAnm.Text = "Voranmeldungs-Position:"
        '
        'lblUstKtoNr
        '
        Me.lblUstKtoNr.AutoSize = True
        Me.lblUstKtoNr.Location = New System.Drawing.Point(12, 182)
        Me.lblUstKtoNr.Name = "lblUstKtoNr"
        Me.lblUstKtoNr.Size = New System.Drawing.Size(124, 13)
        Me.lblUstKtoNr.TabIndex = 11
        Me.lblUstKtoNr.Text = "Konto-UstKontoNummer:"
        '
        'lblKtoUstProz
        '
        Me.lblKtoUstProz.Location = New System.Drawing.Point(12, 142)
        Me.lblKtoUstProz.Name = "lblKtoUstProz"
        Me.lblKtoUstProz.Size = New System.Drawing.Size(133, 28)
        Me.lblKtoUstProz.TabIndex = 10
        Me.lblKtoUstProz.Text = "Konto-UstProzentsatz (Vorsteuer-Vorschlag):"
        '
        'lnlKtoTyp
        '
        Me.lnlKtoTyp.AutoSize = True
        Me.lnlKtoTyp.Location = New System.Drawing.Point(12, 109)
        Me.lnlKtoTyp.Name = "lnlKtoTyp"
        Me.lnlKtoTyp.Size = New System.Drawing.Size(70, 13)
        Me.lnlKtoTyp.TabIndex = 9
        Me.lnlKtoTyp.Text = "Konto-Typus:"
        '
        'lblKtoAnmerkungen
        '
        Me.lblKtoAnmerkungen.Location = New System.Drawing.Point(12, 57)
        Me.lblKtoAnmerkungen.Name = "lblKtoAnmerkungen"
        Me.lblKtoAnmerkungen.Size = New System.Drawing.Size(149, 33)
        Me.lblKtoAnmerkungen.TabIndex = 8
        Me.lblKtoAnmerkungen.Text = "Anmerkungen zur Kontoverwendung:"
        '
        'lblKtobez
        '
        Me.lblKtobez.AutoSize = True
        Me.lblKtobez.Location = New System.Drawing.Point(12, 26)
        Me.lblKtobez.Name = "lblKtobez"
        Me.lblKtobez.Size = New System.Drawing.Size(103, 13)
        Me.lblKtobez.TabIndex = 7
        Me.lblKtobez.Text = "Konto-Bezeichnung:"
        '
        'cmbKontoVoranmPos
        '
        Me.cmbKontoVoranmPos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKontoVoranmPos.FormattingEnabled = True
        Me.cmbKontoVoranmPos.Location = New System.Drawing.Point(185, 228)
        Me.cmbKontoVoranmPos.Name = "cmbKontoVoranmPos"
        Me.cmbKontoVoranmPos.Size = New System.Drawing.Size(211, 21)
        Me.cmbKontoVoranmPos.TabIndex = 6
        '
        'inpKontoUstKtoNr
        '
        Me.inpKontoUstKtoNr.AnzDezimalzahlen = 0
        Me.inpKontoUstKtoNr.BearbNummer = 0
        Me.inpKontoUstKtoNr.Fehlermeldungen = False
        Me.inpKontoUstKtoNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpKontoUstKtoNr.KeinMinus = False
        Me.inpKontoUstKtoNr.KeinTausendPkt = False
        Me.inpKontoUstKtoNr.Location = New System.Drawing.Point(185, 179)
        Me.inpKontoUstKtoNr.MaxWert = CType(6.0R, Decimal)
        Me.inpKontoUstKtoNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKontoUstKtoNr.Name = "inpKontoUstKtoNr"
        Me.inpKontoUstKtoNr.NullerDatumMitBuchungsJahr = 0
        Me.inpKontoUstKtoNr.oldWert = Nothing
        Me.inpKontoUstKtoNr.Size = New System.Drawing.Size(103, 20)
        Me.inpKontoUstKtoNr.TabIndex = 5
        Me.inpKontoUstKtoNr.WertVorStellen = False
        '
        'cmbKontoUstProz
        '
        Me.cmbKontoUstProz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKontoUstProz.FormattingEnabled = True
        Me.cmbKontoUstProz.Location = New System.Drawing.Point(185, 142)
        Me.cmbKontoUstProz.Name = "cmbKontoUstProz"
        Me.cmbKontoUstProz.Size = New System.Drawing.Size(393, 21)
        Me.cmbKontoUstProz.TabIndex = 4
        '
        'cmbKontoTypus
        '
        Me.cmbKontoTypus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKontoTypus.FormattingEnabled = True
        Me.cmbKontoTypus.Location = New System.Drawing.Point(185, 106)
        Me.cmbKontoTypus.Name = "cmbKontoTypus"
        Me.cmbKontoTypus.Size = New System.Drawing.Size(393, 21)
        Me.cmbKontoTypus.TabIndex = 3
        '
        'inpKontoAnmerkung2
        '
        Me.inpKontoAnmerkung2.AnzDezimalzahlen = 0
        Me.inpKontoAnmerkung2.BearbNummer = 0
        Me.inpKontoAnmerkung2.Fehlermeldungen = False
        Me.inpKontoAnmerkung2.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpKontoAnmerkung2.KeinMinus = False
        Me.inpKontoAnmerkung2.KeinTausendPkt = False
        Me.inpKontoAnmerkung2.Location = New System.Drawing.Point(185, 70)
        Me.inpKontoAnmerkung2.MaxWert = CType(80.0R, Decimal)
        Me.inpKontoAnmerkung2.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKontoAnmerkung2.Name = "inpKontoAnmerkung2"
        Me.inpKontoAnmerkung2.NullerDatumMitBuchungsJahr = 0
        Me.inpKontoAnmerkung2.oldWert = Nothing
        Me.inpKontoAnmerkung2.Size = New System.Drawing.Size(393, 20)
        Me.inpKontoAnmerkung2.TabIndex = 2
        Me.inpKontoAnmerkung2.WertVorStellen = False
        '
        'inpKontoAnmerkung1
        '
        Me.inpKontoAnmerkung1.AnzDezimalzahlen = 0
        Me.inpKontoAnmerkung1.BearbNummer = 0
        Me.inpKontoAnmerkung1.Fehlermeldungen = False
        Me.inpKontoAnmerkung1.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpKontoAnmerkung1.KeinMinus = False
        Me.inpKontoAnmerkung1.KeinTausendPkt = False
        Me.inpKontoAnmerkung1.Location = New System.Drawing.Point(185, 49)
        Me.inpKontoAnmerkung1.MaxWert = CType(80.0R, Decimal)
        Me.inpKontoAnmerkung1.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKontoAnmerkung1.Name = "inpKontoAnmerkung1"
        Me.inpKontoAnmerkung1.NullerDatumMitBuchungsJahr = 0
        Me.inpKontoAnmerkung1.oldWert = Nothing
        Me.inpKontoAnmerkung1.Size = New System.Drawing.Size(393, 20)
        Me.inpKontoAnmerkung1.TabIndex = 1
        Me.inpKontoAnmerkung1.WertVorStellen = False
        '
        'inpKontoBezeichnung
        '
        Me.inpKontoBezeichnung.AnzDezimalzahlen = 0
        Me.inpKontoBezeichnung.BearbNummer = 0
        Me.inpKontoBezeichnung.Fehlermeldungen = False
        Me.inpKontoBezeichnung.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpKontoBezeichnung.KeinMinus = False
        Me.inpKontoBezeichnung.KeinTausendPkt = False
        Me.inpKontoBezeichnung.Location = New System.Drawing.Point(185, 23)
        Me.inpKontoBezeichnung.MaxWert = CType(60.0R, Decimal)
        Me.inpKontoBezeichnung.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKontoBezeichnung.Name = "inpKontoBezeichnung"
        Me.inpKontoBezeichnung.NullerDatumMitBuchungsJahr = 0
        Me.inpKontoBezeichnung.oldWert = Nothing
        Me.inpKontoBezeichnung.Size = New System.Drawing.Size(393, 20)
        Me.inpKontoBezeichnung.TabIndex = 0
        Me.inpKontoBezeichnung.WertVorStellen = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.picPflichtfeldBkEinnAusgDef)
        Me.TabPage2.Controls.Add(Me.picPflichtfeldBkKtoDef)
        Me.TabPage2.Controls.Add(Me.Label25)
        Me.TabPage2.Controls.Add(Me.cmbEstgPflichtig)
        Me.TabPage2.Controls.Add(Me.grpBkuOEnorm)
        Me.TabPage2.Controls.Add(Me.lblHinweis2)
        Me.TabPage2.Controls.Add(Me.lblBkAbrSchl)
        Me.TabPage2.Controls.Add(Me.lblKtoDarstDef)
        Me.TabPage2.Controls.Add(Me.lblBKEinAusSV)
        Me.TabPage2.Controls.Add(Me.lblBKMieEigAbr)
        Me.TabPage2.Controls.Add(Me.cmbBkAbrVerdichtKz)
        Me.TabPage2.Controls.Add(Me.cmbBkEinnAusgPos)
        Me.TabPage2.Controls.Add(Me.cmbBkENAbrDef)
        Me.TabPage2.Controls.Add(Me.inpAbrSchlPos)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(751, 372)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "BkAbr-Definitionen"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'picPflichtfeldBkEinnAusgDef
        '
        Me.picPflichtfeldBkEinnAusgDef.Image = My.Resources.Resources.exclamation_red
        Me.picPflichtfeldBkEinnAusgDef.Location = New System.Drawing.Point(447, 70)
        Me.picPflichtfeldBkEinnAusgDef.Name = "picPflichtfeldBkEinnAusgDef"
        Me.picPflichtfeldBkEinnAusgDef.Size = New System.Drawing.Size(16, 16)
        Me.picPflichtfeldBkEinnAusgDef.TabIndex = 13
        Me.picPflichtfeldBkEinnAusgDef.TabStop = False
        Me.picPflichtfeldBkEinnAusgDef.Visible = False
        '
        'picPflichtfeldBkKtoDef
        '
        Me.picPflichtfeldBkKtoDef.Image = My.Resources.Resources.exclamation_red
        Me.picPflichtfeldBkKtoDef.Location = New System.Drawing.Point(447, 34)
        Me.picPflichtfeldBkKtoDef.Name = "picPflichtfeldBkKtoDef"
        Me.picPflichtfeldBkKtoDef.Size = New System.Drawing.Size(16, 16)
        Me.picPflichtfeldBkKtoDef.TabIndex = 12
        Me.picPflichtfeldBkKtoDef.TabStop = False
        Me.picPflichtfeldBkKtoDef.Visible = False
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(468, 70)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(72, 13)
        Me.Label25.TabIndex = 11
        Me.Label25.Text = "EstG-pflichtig:"
        '
        'cmbEstgPflichtig
        '
        Me.cmbEstgPflichtig.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEstgPflichtig.Enabled = False
        Me.cmbEstgPflichtig.FormattingEnabled = True
        Me.cmbEstgPflichtig.Location = New System.Drawing.Point(545, 67)
        Me.cmbEstgPflichtig.Name = "cmbEstgPflichtig"
        Me.cmbEstgPflichtig.Size = New System.Drawing.Size(121, 21)
        Me.cmbEstgPflichtig.TabIndex = 10
        '
        'grpBkuOEnorm
        '
        Me.grpBkuOEnorm.Controls.Add(Me.picPflichtfeldBkAbrUstProz)
        Me.grpBkuOEnorm.Controls.Add(Me.picPflichtfeldBkBlockAusw)
        Me.grpBkuOEnorm.Controls.Add(Me.Label3)
        Me.grpBkuOEnorm.Controls.Add(Me.Label4)
        Me.grpBkuOEnorm.Controls.Add(Me.lblAbrUstProz)
        Me.grpBkuOEnorm.Controls.Add(Me.lblBkBlockAusw)
        Me.grpBkuOEnorm.Controls.Add(Me.cmbBkAbrUstProz)
        Me.grpBkuOEnorm.Controls.Add(Me.cmbBkBlockPos)
        Me.grpBkuOEnorm.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.grpBkuOEnorm.Location = New System.Drawing.Point(3, 258)
        Me.grpBkuOEnorm.Name = "grpBkuOEnorm"
        Me.grpBkuOEnorm.Size = New System.Drawing.Size(745, 111)
        Me.grpBkuOEnorm.TabIndex = 9
        Me.grpBkuOEnorm.TabStop = False
        Me.grpBkuOEnorm.Text = "gemeinsame Daten für BK- und Önorm-Abrechnung "
        '
        'picPflichtfeldBkAbrUstProz
        '
        Me.picPflichtfeldBkAbrUstProz.Image = My.Resources.Resources.exclamation_red
        Me.picPflichtfeldBkAbrUstProz.Location = New System.Drawing.Point(662, 71)
        Me.picPflichtfeldBkAbrUstProz.Name = "picPflichtfeldBkAbrUstProz"
        Me.picPflichtfeldBkAbrUstProz.Size = New System.Drawing.Size(16, 16)
        Me.picPflichtfeldBkAbrUstProz.TabIndex = 14
        Me.picPflichtfeldBkAbrUstProz.TabStop = False
        Me.picPflichtfeldBkAbrUstProz.Visible = False
        '
        'picPflichtfeldBkBlockAusw
        '
        Me.picPflichtfeldBkBlockAusw.Image = My.Resources.Resources.exclamation_red
        Me.picPflichtfeldBkBlockAusw.Location = New System.Drawing.Point(662, 34)
        Me.picPflichtfeldBkBlockAusw.Name = "picPflichtfeldBkBlockAusw"
        Me.picPflichtfeldBkBlockAusw.Size = New System.Drawing.Size(16, 16)
        Me.picPflichtfeldBkBlockAusw.TabIndex = 14
        Me.picPflichtfeldBkBlockAusw.TabStop = False
        Me.picPflichtfeldBkBlockAusw.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.ForeColor = System.Drawing.Color.Blue
        Me.Label3.Location = New System.Drawing.Point(458, 73)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(198, 13)
        Me.Label3.TabIndex = 7
        Me.Label3.Text = "[Ust-Satz des Kontos in BK-Abrechnung]"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.Color.Blue
        Me.Label4.Location = New System.Drawing.Point(458, 34)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(198, 13)
        Me.Label4.TabIndex = 6
        Me.Label4.Text = "[BK-Block: Blockbez. (Önorm-Schlüssel)]"
        '
        'lblAbrUstProz
        '
        Me.lblAbrUstProz.AutoSize = True
        Me.lblAbrUstProz.Location = New System.Drawing.Point(13, 73)
        Me.lblAbrUstProz.Name = "lblAbrUstProz"
        Me.lblAbrUstProz.Size = New System.Drawing.Size(103, 13)
        Me.lblAbrUstProz.TabIndex = 3
        Me.lblAbrUstProz.Text = "Abr.-UstProzentsatz:"
        '
        'lblBkBlockAusw
        '
        Me.lblBkBlockAusw.AutoSize = True
        Me.lblBkBlockAusw.Location = New System.Drawing.Point(13, 34)
        Me.lblBkBlockAusw.Name = "lblBkBlockAusw"
        Me.lblBkBlockAusw.Size = New System.Drawing.Size(97, 13)
        Me.lblBkBlockAusw.TabIndex = 2
        Me.lblBkBlockAusw.Text = "BK-Block-Auswahl:"
        '
        'cmbBkAbrUstProz
        '
        Me.cmbBkAbrUstProz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBkAbrUstProz.FormattingEnabled = True
        Me.cmbBkAbrUstProz.Location = New System.Drawing.Point(128, 70)
        Me.cmbBkAbrUstProz.Name = "cmbBkAbrUstProz"
        Me.cmbBkAbrUstProz.Size = New System.Drawing.Size(324, 21)
        Me.cmbBkAbrUstProz.TabIndex = 1
        '
        'cmbBkBlockPos
        '
        Me.cmbBkBlockPos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBkBlockPos.FormattingEnabled = True
        Me.cmbBkBlockPos.Location = New System.Drawing.Point(128, 31)
        Me.cmbBkBlockPos.Name = "cmbBkBlockPos"
        Me.cmbBkBlockPos.Size = New System.Drawing.Size(324, 21)
        Me.cmbBkBlockPos.TabIndex = 0
        '
        'lblHinweis2
        '
        Me.lblHinweis2.AutoSize = True
        Me.lblHinweis2.ForeColor = System.Drawing.Color.MediumBlue
        Me.lblHinweis2.Location = New System.Drawing.Point(224, 149)
        Me.lblHinweis2.Name = "lblHinweis2"
        Me.lblHinweis2.Size = New System.Drawing.Size(339, 13)
        Me.lblHinweis2.TabIndex = 8
        Me.lblHinweis2.Text = "[NOTWENDIG für die Aufteilung dieses Kontos in der BK-Abrechnung]"
        '
        'lblBkAbrSchl
        '
        Me.lblBkAbrSchl.Location = New System.Drawing.Point(15, 146)
        Me.lblBkAbrSchl.Name = "lblBkAbrSchl"
        Me.lblBkAbrSchl.Size = New System.Drawing.Size(150, 34)
        Me.lblBkAbrSchl.TabIndex = 7
        Me.lblBkAbrSchl.Text = "Bk-Abr-Aufteilungsschlüssel (Obj-Stamm/Obj-Schlüssel):"
        '
        'lblKtoDarstDef
        '
        Me.lblKtoDarstDef.Location = New System.Drawing.Point(15, 106)
        Me.lblKtoDarstDef.Name = "lblKtoDarstDef"
        Me.lblKtoDarstDef.Size = New System.Drawing.Size(136, 31)
        Me.lblKtoDarstDef.TabIndex = 5
        Me.lblKtoDarstDef.Text = "Bk-Konto-Darstellung-Def in Abrechnung:"
        '
        'lblBKEinAusSV
        '
        Me.lblBKEinAusSV.AutoSize = True
        Me.lblBKEinAusSV.Location = New System.Drawing.Point(15, 70)
        Me.lblBKEinAusSV.Name = "lblBKEinAusSV"
        Me.lblBKEinAusSV.Size = New System.Drawing.Size(121, 13)
        Me.lblBKEinAusSV.TabIndex = 4
        Me.lblBKEinAusSV.Text = "Bk-Einn-/Ausg-/SV-Def:"
        '
        'lblBKMieEigAbr
        '
        Me.lblBKMieEigAbr.AutoSize = True
        Me.lblBKMieEigAbr.Location = New System.Drawing.Point(15, 34)
        Me.lblBKMieEigAbr.Name = "lblBKMieEigAbr"
        Me.lblBKMieEigAbr.Size = New System.Drawing.Size(136, 13)
        Me.lblBKMieEigAbr.TabIndex = 3
        Me.lblBKMieEigAbr.Text = "BK-Mieter-/Eigentümer-Abr:"
        '
        'cmbBkAbrVerdichtKz
        '
        Me.cmbBkAbrVerdichtKz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBkAbrVerdichtKz.FormattingEnabled = True
        Me.cmbBkAbrVerdichtKz.Location = New System.Drawing.Point(171, 106)
        Me.cmbBkAbrVerdichtKz.Name = "cmbBkAbrVerdichtKz"
        Me.cmbBkAbrVerdichtKz.Size = New System.Drawing.Size(270, 21)
        Me.cmbBkAbrVerdichtKz.TabIndex = 2
        '
        'cmbBkEinnAusgPos
        '
        Me.cmbBkEinnAusgPos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBkEinnAusgPos.FormattingEnabled = True
        Me.cmbBkEinnAusgPos.Location = New System.Drawing.Point(171, 67)
        Me.cmbBkEinnAusgPos.Name = "cmbBkEinnAusgPos"
        Me.cmbBkEinnAusgPos.Size = New System.Drawing.Size(270, 21)
        Me.cmbBkEinnAusgPos.TabIndex = 1
        '
        'cmbBkENAbrDef
        '
        Me.cmbBkENAbrDef.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBkENAbrDef.FormattingEnabled = True
        Me.cmbBkENAbrDef.Location = New System.Drawing.Point(171, 31)
        Me.cmbBkENAbrDef.Name = "cmbBkENAbrDef"
        Me.cmbBkENAbrDef.Size = New System.Drawing.Size(270, 21)
        Me.cmbBkENAbrDef.TabIndex = 0
        '
        'inpAbrSchlPos
        '
        Me.inpAbrSchlPos.AnzDezimalzahlen = 0
        Me.inpAbrSchlPos.BearbNummer = 0
        Me.inpAbrSchlPos.Fehlermeldungen = False
        Me.inpAbrSchlPos.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpAbrSchlPos.KeinMinus = True
        Me.inpAbrSchlPos.KeinTausendPkt = True
        Me.inpAbrSchlPos.Location = New System.Drawing.Point(171, 146)
        Me.inpAbrSchlPos.MaxWert = CType(3.0R, Decimal)
        Me.inpAbrSchlPos.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAbrSchlPos.Name = "inpAbrSchlPos"
        Me.inpAbrSchlPos.NullerDatumMitBuchungsJahr = 0
        Me.inpAbrSchlPos.oldWert = Nothing
        Me.inpAbrSchlPos.Size = New System.Drawing.Size(47, 20)
        Me.inpAbrSchlPos.TabIndex = 6
        Me.inpAbrSchlPos.WertVorStellen = False
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Label6)
        Me.TabPage3.Controls.Add(Me.cmbKostenArt)
        Me.TabPage3.Controls.Add(Me.Label5)
        Me.TabPage3.Controls.Add(Me.cmbAbrPos2)
        Me.TabPage3.Controls.Add(Me.GroupBox1)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(751, 372)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "ÖN-A4000-Definitionen"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(25, 86)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(57, 13)
        Me.Label6.TabIndex = 14
        Me.Label6.Text = "KontenArt:"
        '
        'cmbKostenArt
        '
        Me.cmbKostenArt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKostenArt.FormattingEnabled = True
        Me.cmbKostenArt.Location = New System.Drawing.Point(183, 83)
        Me.cmbKostenArt.Name = "cmbKostenArt"
        Me.cmbKostenArt.Size = New System.Drawing.Size(289, 21)
        Me.cmbKostenArt.TabIndex = 13
        '
        'Label5
        '
        Me.Label5.Location = New System.Drawing.Point(25, 34)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(152, 35)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "ÖNORM A4000-Abrechnung Konto-Abrech.Position:"
        '
        'cmbAbrPos2
        '
        Me.cmbAbrPos2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAbrPos2.FormattingEnabled = True
        Me.cmbAbrPos2.Location = New System.Drawing.Point(183, 34)
        Me.cmbAbrPos2.Name = "cmbAbrPos2"
        Me.cmbAbrPos2.Size = New System.Drawing.Size(484, 21)
        Me.cmbAbrPos2.TabIndex = 11
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.lblAbrUstProz2)
        Me.GroupBox1.Controls.Add(Me.lblBkBlockAusw2)
        Me.GroupBox1.Controls.Add(Me.cmbBkAbrUstProz2)
        Me.GroupBox1.Controls.Add(Me.cmbBkBlockPos2)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.GroupBox1.Location = New System.Drawing.Point(3, 258)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(745, 111)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "gemeinsame Daten für BK- und Önorm-Abrechnung "
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.Color.MediumBlue
        Me.Label2.Location = New System.Drawing.Point(466, 73)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(198, 13)
        Me.Label2.TabIndex = 5
        Me.Label2.Text = "[Ust-Satz des Kontos in BK-Abrechnung]"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.Color.MediumBlue
        Me.Label1.Location = New System.Drawing.Point(466, 34)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(198, 13)
        Me.Label1.TabIndex = 4
        Me.Label1.Text = "[BK-Block: Blockbez. (Önorm-Schlüssel)]"
        '
        'lblAbrUstProz2
        '
        Me.lblAbrUstProz2.AutoSize = True
        Me.lblAbrUstProz2.Location = New System.Drawing.Point(13, 73)
        Me.lblAbrUstProz2.Name = "lblAbrUstProz2"
        Me.lblAbrUstProz2.Size = New System.Drawing.Size(103, 13)
        Me.lblAbrUstProz2.TabIndex = 3
        Me.lblAbrUstProz2.Text = "Abr.-UstProzentsatz:"
        '
        'lblBkBlockAusw2
        '
        Me.lblBkBlockAusw2.AutoSize = True
        Me.lblBkBlockAusw2.Location = New System.Drawing.Point(13, 34)
        Me.lblBkBlockAusw2.Name = "lblBkBlockAusw2"
        Me.lblBkBlockAusw2.Size = New System.Drawing.Size(97, 13)
        Me.lblBkBlockAusw2.TabIndex = 2
        Me.lblBkBlockAusw2.Text = "BK-Block-Auswahl:"
        '
        'cmbBkAbrUstProz2
        '
        Me.cmbBkAbrUstProz2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBkAbrUstProz2.FormattingEnabled = True
        Me.cmbBkAbrUstProz2.Location = New System.Drawing.Point(128, 70)
        Me.cmbBkAbrUstProz2.Name = "cmbBkAbrUstProz2"
        Me.cmbBkAbrUstProz2.Size = New System.Drawing.Size(324, 21)
        Me.cmbBkAbrUstProz2.TabIndex = 1
        '
        'cmbBkBlockPos2
        '
        Me.cmbBkBlockPos2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBkBlockPos2.FormattingEnabled = True
        Me.cmbBkBlockPos2.Location = New System.Drawing.Point(128, 31)
        Me.cmbBkBlockPos2.Name = "cmbBkBlockPos2"
        Me.cmbBkBlockPos2.Size = New System.Drawing.Size(324, 21)
        Me.cmbBkBlockPos2.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Label8)
        Me.TabPage4.Controls.Add(Me.Label7)
        Me.TabPage4.Controls.Add(Me.cmbHeAbrVerdichtKz)
        Me.TabPage4.Controls.Add(Me.cmbHeEinnAusgPos)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(751, 372)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "HeAbr-Definitionen"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Label8
        '
        Me.Label8.Location = New System.Drawing.Point(24, 79)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(165, 33)
        Me.Label8.TabIndex = 3
        Me.Label8.Text = "He-Konto-Darstellung-Def in Hauseigentümer-Abrechnung:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(24, 32)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(100, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "He-Einn-/Ausg-Def:"
        '
        'cmbHeAbrVerdichtKz
        '
        Me.cmbHeAbrVerdichtKz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHeAbrVerdichtKz.FormattingEnabled = True
        Me.cmbHeAbrVerdichtKz.Location = New System.Drawing.Point(190, 79)
        Me.cmbHeAbrVerdichtKz.Name = "cmbHeAbrVerdichtKz"
        Me.cmbHeAbrVerdichtKz.Size = New System.Drawing.Size(370, 21)
        Me.cmbHeAbrVerdichtKz.TabIndex = 1
        '
        'cmbHeEinnAusgPos
        '
        Me.cmbHeEinnAusgPos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHeEinnAusgPos.FormattingEnabled = True
        Me.cmbHeEinnAusgPos.Location = New System.Drawing.Point(190, 29)
        Me.cmbHeEinnAusgPos.Name = "cmbHeEinnAusgPos"
        Me.cmbHeEinnAusgPos.Size = New System.Drawing.Size(370, 21)
        Me.cmbHeEinnAusgPos.TabIndex = 0
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Label10)
        Me.TabPage5.Controls.Add(Me.Label9)
        Me.TabPage5.Controls.Add(Me.cmbBeiblVerdichtKz)
        Me.TabPage5.Controls.Add(Me.cmbBeiblPos)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(751, 372)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Beibl-Definitionen"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'Label10
        '
        Me.Label10.Location = New System.Drawing.Point(31, 84)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(159, 30)
        Me.Label10.TabIndex = 3
        Me.Label10.Text = "Definition der Konto-Darstellung in Beiblatt-Objektteil:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(31, 42)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(112, 13)
        Me.Label9.TabIndex = 2
        Me.Label9.Text = "Konto-Beiblattposition:"
        '
        'cmbBeiblVerdichtKz
        '
        Me.cmbBeiblVerdichtKz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBeiblVerdichtKz.FormattingEnabled = True
        Me.cmbBeiblVerdichtKz.Location = New System.Drawing.Point(226, 84)
        Me.cmbBeiblVerdichtKz.Name = "cmbBeiblVerdichtKz"
        Me.cmbBeiblVerdichtKz.Size = New System.Drawing.Size(211, 21)
        Me.cmbBeiblVerdichtKz.TabIndex = 1
        '
        'cmbBeiblPos
        '
        Me.cmbBeiblPos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBeiblPos.FormattingEnabled = True
        Me.cmbBeiblPos.Location = New System.Drawing.Point(226, 39)
        Me.cmbBeiblPos.Name = "cmbBeiblPos"
        Me.cmbBeiblPos.Size = New System.Drawing.Size(326, 21)
        Me.cmbBeiblPos.TabIndex = 0
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.inpKontoHmzResPos)
        Me.TabPage6.Controls.Add(Me.cmbKontoHmzResVerdichtKz)
        Me.TabPage6.Controls.Add(Me.cmbKontoHmzResPos)
        Me.TabPage6.Controls.Add(Me.Label12)
        Me.TabPage6.Controls.Add(Me.Label11)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(751, 372)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "HMZ-Definitionen"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'inpKontoHmzResPos
        '
        Me.inpKontoHmzResPos.AnzDezimalzahlen = 0
        Me.inpKontoHmzResPos.BearbNummer = 0
        Me.inpKontoHmzResPos.Fehlermeldungen = False
        Me.inpKontoHmzResPos.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpKontoHmzResPos.KeinMinus = True
        Me.inpKontoHmzResPos.KeinTausendPkt = True
        Me.inpKontoHmzResPos.Location = New System.Drawing.Point(577, 47)
        Me.inpKontoHmzResPos.MaxWert = CType(3.0R, Decimal)
        Me.inpKontoHmzResPos.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKontoHmzResPos.Name = "inpKontoHmzResPos"
        Me.inpKontoHmzResPos.NullerDatumMitBuchungsJahr = 0
        Me.inpKontoHmzResPos.oldWert = Nothing
        Me.inpKontoHmzResPos.Size = New System.Drawing.Size(36, 20)
        Me.inpKontoHmzResPos.TabIndex = 4
        Me.inpKontoHmzResPos.Visible = False
        Me.inpKontoHmzResPos.WertVorStellen = False
        '
        'cmbKontoHmzResVerdichtKz
        '
        Me.cmbKontoHmzResVerdichtKz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKontoHmzResVerdichtKz.FormattingEnabled = True
        Me.cmbKontoHmzResVerdichtKz.Location = New System.Drawing.Point(185, 96)
        Me.cmbKontoHmzResVerdichtKz.Name = "cmbKontoHmzResVerdichtKz"
        Me.cmbKontoHmzResVerdichtKz.Size = New System.Drawing.Size(306, 21)
        Me.cmbKontoHmzResVerdichtKz.TabIndex = 3
        '
        'cmbKontoHmzResPos
        '
        Me.cmbKontoHmzResPos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKontoHmzResPos.FormattingEnabled = True
        Me.cmbKontoHmzResPos.Location = New System.Drawing.Point(185, 43)
        Me.cmbKontoHmzResPos.Name = "cmbKontoHmzResPos"
        Me.cmbKontoHmzResPos.Size = New System.Drawing.Size(368, 21)
        Me.cmbKontoHmzResPos.TabIndex = 2
        '
        'Label12
        '
        Me.Label12.Location = New System.Drawing.Point(36, 99)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(125, 32)
        Me.Label12.TabIndex = 1
        Me.Label12.Text = "Hmz-Konto-Darstellung in Hauptmietzinsreserve:"
        '
        'Label11
        '
        Me.Label11.Location = New System.Drawing.Point(36, 43)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(125, 33)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Hauptmietzinsreserve- Position:"
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.cmbKontoPVAKz)
        Me.TabPage7.Controls.Add(Me.lblBilPosText)
        Me.TabPage7.Controls.Add(Me.lblBilPosABCklein)
        Me.TabPage7.Controls.Add(Me.lblBilPosArab)
        Me.TabPage7.Controls.Add(Me.lblBilPosRöm)
        Me.TabPage7.Controls.Add(Me.lblBilPosABC)
        Me.TabPage7.Controls.Add(Me.lblAktPass)
        Me.TabPage7.Controls.Add(Me.Label23)
        Me.TabPage7.Controls.Add(Me.Label22)
        Me.TabPage7.Controls.Add(Me.Label21)
        Me.TabPage7.Controls.Add(Me.Label20)
        Me.TabPage7.Controls.Add(Me.Label19)
        Me.TabPage7.Controls.Add(Me.Label17)
        Me.TabPage7.Controls.Add(Me.lblBilHv7PosText)
        Me.TabPage7.Controls.Add(Me.lblEbkKontoNrBezeich)
        Me.TabPage7.Controls.Add(Me.lblSbkGuvKontoNrBezeich)
        Me.TabPage7.Controls.Add(Me.cmbKontoAbschlArt)
        Me.TabPage7.Controls.Add(Me.Label16)
        Me.TabPage7.Controls.Add(Me.Label15)
        Me.TabPage7.Controls.Add(Me.Label14)
        Me.TabPage7.Controls.Add(Me.Label13)
        Me.TabPage7.Controls.Add(Me.inpBilHv7Pos3)
        Me.TabPage7.Controls.Add(Me.InputField2)
        Me.TabPage7.Controls.Add(Me.inpBilHv7Pos2)
        Me.TabPage7.Controls.Add(Me.InputField1)
        Me.TabPage7.Controls.Add(Me.inpBilHv7Pos1)
        Me.TabPage7.Controls.Add(Me.inpKontoEbkKontoNr)
        Me.TabPage7.Controls.Add(Me.inpKontoSbkGuvKontoNr)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(751, 372)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Text = "Abschl-Definitionen"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'cmbKontoPVAKz
        '
        Me.cmbKontoPVAKz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKontoPVAKz.FormattingEnabled = True
        Me.cmbKontoPVAKz.Location = New System.Drawing.Point(416, 33)
        Me.cmbKontoPVAKz.Name = "cmbKontoPVAKz"
        Me.cmbKontoPVAKz.Size = New System.Drawing.Size(116, 21)
        Me.cmbKontoPVAKz.TabIndex = 30
        Me.cmbKontoPVAKz.Visible = False
        '
        'lblBilPosText
        '
        Me.lblBilPosText.Location = New System.Drawing.Point(138, 293)
        Me.lblBilPosText.Name = "lblBilPosText"
        Me.lblBilPosText.Size = New System.Drawing.Size(415, 50)
        Me.lblBilPosText.TabIndex = 29
        Me.lblBilPosText.Text = "#"
        '
        'lblBilPosABCklein
        '
        Me.lblBilPosABCklein.AutoSize = True
        Me.lblBilPosABCklein.Location = New System.Drawing.Point(325, 263)
        Me.lblBilPosABCklein.Name = "lblBilPosABCklein"
        Me.lblBilPosABCklein.Size = New System.Drawing.Size(14, 13)
        Me.lblBilPosABCklein.TabIndex = 28
        Me.lblBilPosABCklein.Text = "#"
        '
        'lblBilPosArab
        '
        Me.lblBilPosArab.AutoSize = True
        Me.lblBilPosArab.Location = New System.Drawing.Point(288, 263)
        Me.lblBilPosArab.Name = "lblBilPosArab"
        Me.lblBilPosArab.Size = New System.Drawing.Size(14, 13)
        Me.lblBilPosArab.TabIndex = 27
        Me.lblBilPosArab.Text = "#"
        '
        'lblBilPosRöm
        '
        Me.lblBilPosRöm.AutoSize = True
        Me.lblBilPosRöm.Location = New System.Drawing.Point(251, 263)
        Me.lblBilPosRöm.Name = "lblBilPosRöm"
        Me.lblBilPosRöm.Size = New System.Drawing.Size(14, 13)
        Me.lblBilPosRöm.TabIndex = 26
        Me.lblBilPosRöm.Text = "#"
        '
        'lblBilPosABC
        '
        Me.lblBilPosABC.AutoSize = True
        Me.lblBilPosABC.Location = New System.Drawing.Point(211, 263)
        Me.lblBilPosABC.Name = "lblBilPosABC"
        Me.lblBilPosABC.Size = New System.Drawing.Size(14, 13)
        Me.lblBilPosABC.TabIndex = 25
        Me.lblBilPosABC.Text = "#"
        '
        'lblAktPass
        '
        Me.lblAktPass.AutoSize = True
        Me.lblAktPass.Location = New System.Drawing.Point(133, 263)
        Me.lblAktPass.Name = "lblAktPass"
        Me.lblAktPass.Size = New System.Drawing.Size(51, 13)
        Me.lblAktPass.TabIndex = 24
        Me.lblAktPass.Text = "Akt/Pass"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(325, 237)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(31, 13)
        Me.Label23.TabIndex = 23
        Me.Label23.Text = "a,b,c"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(288, 237)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(31, 13)
        Me.Label22.TabIndex = 22
        Me.Label22.Text = "1,2,3"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(251, 237)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(31, 13)
        Me.Label21.TabIndex = 21
        Me.Label21.Text = "I,II,III"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(211, 237)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(34, 13)
        Me.Label20.TabIndex = 20
        Me.Label20.Text = "A,B,C"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(133, 237)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(72, 13)
        Me.Label19.TabIndex = 19
        Me.Label19.Text = "Akt,Pass,Guv"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(16, 237)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(78, 13)
        Me.Label17.TabIndex = 18
        Me.Label17.Text = "Bilanz-Position:"
        '
        'lblBilHv7PosText
        '
        Me.lblBilHv7PosText.Location = New System.Drawing.Point(133, 166)
        Me.lblBilHv7PosText.Name = "lblBilHv7PosText"
        Me.lblBilHv7PosText.Size = New System.Drawing.Size(531, 16)
        Me.lblBilHv7PosText.TabIndex = 12
        Me.lblBilHv7PosText.Text = "#"
        '
        'lblEbkKontoNrBezeich
        '
        Me.lblEbkKontoNrBezeich.AutoSize = True
        Me.lblEbkKontoNrBezeich.Location = New System.Drawing.Point(239, 94)
        Me.lblEbkKontoNrBezeich.Name = "lblEbkKontoNrBezeich"
        Me.lblEbkKontoNrBezeich.Size = New System.Drawing.Size(14, 13)
        Me.lblEbkKontoNrBezeich.TabIndex = 11
        Me.lblEbkKontoNrBezeich.Text = "#"
        '
        'lblSbkGuvKontoNrBezeich
        '
        Me.lblSbkGuvKontoNrBezeich.AutoSize = True
        Me.lblSbkGuvKontoNrBezeich.Location = New System.Drawing.Point(239, 67)
        Me.lblSbkGuvKontoNrBezeich.Name = "lblSbkGuvKontoNrBezeich"
        Me.lblSbkGuvKontoNrBezeich.Size = New System.Drawing.Size(14, 13)
        Me.lblSbkGuvKontoNrBezeich.TabIndex = 10
        Me.lblSbkGuvKontoNrBezeich.Text = "#"
        '
        'cmbKontoAbschlArt
        '
        Me.cmbKontoAbschlArt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbKontoAbschlArt.FormattingEnabled = True
        Me.cmbKontoAbschlArt.Location = New System.Drawing.Point(136, 33)
        Me.cmbKontoAbschlArt.Name = "cmbKontoAbschlArt"
        Me.cmbKontoAbschlArt.Size = New System.Drawing.Size(237, 21)
        Me.cmbKontoAbschlArt.TabIndex = 4
        '
        'Label16
        '
        Me.Label16.Location = New System.Drawing.Point(16, 123)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(101, 26)
        Me.Label16.TabIndex = 3
        Me.Label16.Text = "Bilanz-Position: (analog HV7)"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(16, 91)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(62, 13)
        Me.Label15.TabIndex = 2
        Me.Label15.Text = "EBK-Konto:"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(16, 67)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(99, 13)
        Me.Label14.TabIndex = 1
        Me.Label14.Text = "SBK- / GUV-Konto:"
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(16, 36)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(101, 13)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "Konto-Abschluß-Art:"
        '
        'inpBilHv7Pos3
        '
        Me.inpBilHv7Pos3.AnzDezimalzahlen = 0
        Me.inpBilHv7Pos3.BearbNummer = 0
        Me.inpBilHv7Pos3.Fehlermeldungen = False
        Me.inpBilHv7Pos3.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBilHv7Pos3.KeinMinus = True
        Me.inpBilHv7Pos3.KeinTausendPkt = True
        Me.inpBilHv7Pos3.Location = New System.Drawing.Point(198, 123)
        Me.inpBilHv7Pos3.MaxWert = CType(3.0R, Decimal)
        Me.inpBilHv7Pos3.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBilHv7Pos3.Name = "inpBilHv7Pos3"
        Me.inpBilHv7Pos3.NullerDatumMitBuchungsJahr = 0
        Me.inpBilHv7Pos3.oldWert = Nothing
        Me.inpBilHv7Pos3.Size = New System.Drawing.Size(25, 20)
        Me.inpBilHv7Pos3.TabIndex = 9
        Me.inpBilHv7Pos3.WertVorStellen = False
        '
        'InputField2
        '
        Me.InputField2.AnzDezimalzahlen = 0
        Me.InputField2.BearbNummer = 0
        Me.InputField2.Fehlermeldungen = False
        Me.InputField2.FeldType = InputFeld.InputField.EFeldType.Text
        Me.InputField2.KeinMinus = False
        Me.InputField2.KeinTausendPkt = False
        Me.InputField2.Location = New System.Drawing.Point(198, 123)
        Me.InputField2.MaxWert = CType(3.0R, Decimal)
        Me.InputField2.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.InputField2.Name = "InputField2"
        Me.InputField2.NullerDatumMitBuchungsJahr = 0
        Me.InputField2.oldWert = Nothing
        Me.InputField2.Size = New System.Drawing.Size(25, 20)
        Me.InputField2.TabIndex = 8
        Me.InputField2.WertVorStellen = False
        '
        'inpBilHv7Pos2
        '
        Me.inpBilHv7Pos2.AnzDezimalzahlen = 0
        Me.inpBilHv7Pos2.BearbNummer = 0
        Me.inpBilHv7Pos2.Fehlermeldungen = False
        Me.inpBilHv7Pos2.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBilHv7Pos2.KeinMinus = True
        Me.inpBilHv7Pos2.KeinTausendPkt = True
        Me.inpBilHv7Pos2.Location = New System.Drawing.Point(167, 123)
        Me.inpBilHv7Pos2.MaxWert = CType(3.0R, Decimal)
        Me.inpBilHv7Pos2.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBilHv7Pos2.Name = "inpBilHv7Pos2"
        Me.inpBilHv7Pos2.NullerDatumMitBuchungsJahr = 0
        Me.inpBilHv7Pos2.oldWert = Nothing
        Me.inpBilHv7Pos2.Size = New System.Drawing.Size(25, 20)
        Me.inpBilHv7Pos2.TabIndex = 8
        Me.inpBilHv7Pos2.WertVorStellen = False
        '
        'InputField1
        '
        Me.InputField1.AnzDezimalzahlen = 0
        Me.InputField1.BearbNummer = 0
        Me.InputField1.Fehlermeldungen = False
        Me.InputField1.FeldType = InputFeld.InputField.EFeldType.Text
        Me.InputField1.KeinMinus = False
        Me.InputField1.KeinTausendPkt = False
        Me.InputField1.Location = New System.Drawing.Point(167, 123)
        Me.InputField1.MaxWert = CType(3.0R, Decimal)
        Me.InputField1.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.InputField1.Name = "InputField1"
        Me.InputField1.NullerDatumMitBuchungsJahr = 0
        Me.InputField1.oldWert = Nothing
        Me.InputField1.Size = New System.Drawing.Size(25, 20)
        Me.InputField1.TabIndex = 7
        Me.InputField1.WertVorStellen = False
        '
        'inpBilHv7Pos1
        '
        Me.inpBilHv7Pos1.AnzDezimalzahlen = 0
        Me.inpBilHv7Pos1.BearbNummer = 0
        Me.inpBilHv7Pos1.Fehlermeldungen = False
        Me.inpBilHv7Pos1.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBilHv7Pos1.KeinMinus = True
        Me.inpBilHv7Pos1.KeinTausendPkt = True
        Me.inpBilHv7Pos1.Location = New System.Drawing.Point(136, 123)
        Me.inpBilHv7Pos1.MaxWert = CType(3.0R, Decimal)
        Me.inpBilHv7Pos1.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBilHv7Pos1.Name = "inpBilHv7Pos1"
        Me.inpBilHv7Pos1.NullerDatumMitBuchungsJahr = 0
        Me.inpBilHv7Pos1.oldWert = Nothing
        Me.inpBilHv7Pos1.Size = New System.Drawing.Size(25, 20)
        Me.inpBilHv7Pos1.TabIndex = 7
        Me.inpBilHv7Pos1.WertVorStellen = False
        '
        'inpKontoEbkKontoNr
        '
        Me.inpKontoEbkKontoNr.AnzDezimalzahlen = 0
        Me.inpKontoEbkKontoNr.BearbNummer = 0
        Me.inpKontoEbkKontoNr.Fehlermeldungen = False
        Me.inpKontoEbkKontoNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpKontoEbkKontoNr.KeinMinus = False
        Me.inpKontoEbkKontoNr.KeinTausendPkt = False
        Me.inpKontoEbkKontoNr.Location = New System.Drawing.Point(136, 91)
        Me.inpKontoEbkKontoNr.MaxWert = CType(6.0R, Decimal)
        Me.inpKontoEbkKontoNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKontoEbkKontoNr.Name = "inpKontoEbkKontoNr"
        Me.inpKontoEbkKontoNr.NullerDatumMitBuchungsJahr = 0
        Me.inpKontoEbkKontoNr.oldWert = Nothing
        Me.inpKontoEbkKontoNr.Size = New System.Drawing.Size(87, 20)
        Me.inpKontoEbkKontoNr.TabIndex = 6
        Me.inpKontoEbkKontoNr.WertVorStellen = False
        '
        'inpKontoSbkGuvKontoNr
        '
        Me.inpKontoSbkGuvKontoNr.AnzDezimalzahlen = 0
        Me.inpKontoSbkGuvKontoNr.BearbNummer = 0
        Me.inpKontoSbkGuvKontoNr.Fehlermeldungen = False
        Me.inpKontoSbkGuvKontoNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpKontoSbkGuvKontoNr.KeinMinus = False
        Me.inpKontoSbkGuvKontoNr.KeinTausendPkt = False
        Me.inpKontoSbkGuvKontoNr.Location = New System.Drawing.Point(136, 63)
        Me.inpKontoSbkGuvKontoNr.MaxWert = CType(6.0R, Decimal)
        Me.inpKontoSbkGuvKontoNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKontoSbkGuvKontoNr.Name = "inpKontoSbkGuvKontoNr"
        Me.inpKontoSbkGuvKontoNr.NullerDatumMitBuchungsJahr = 0
        Me.inpKontoSbkGuvKontoNr.oldWert = Nothing
        Me.inpKontoSbkGuvKontoNr.Size = New System.Drawing.Size(88, 20)
        Me.inpKontoSbkGuvKontoNr.TabIndex = 5
        Me.inpKontoSbkGuvKontoNr.WertVorStellen = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.lblBuchungsjahr)
        Me.Panel2.Controls.Add(Me.SelKtoNr)
        Me.Panel2.Controls.Add(Me.lblKontoBezeichnung)
        Me.Panel2.Controls.Add(Me.lblKontoNr)
        Me.Panel2.Controls.Add(Me.TabControl1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 57)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(1069, 563)
        Me.Panel2.TabIndex = 221
        '
        'lblBuchungsjahr
        '
        Me.lblBuchungsjahr.AutoSize = True
        Me.lblBuchungsjahr.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBuchungsjahr.Location = New System.Drawing.Point(595, 10)
        Me.lblBuchungsjahr.Name = "lblBuchungsjahr"
        Me.lblBuchungsjahr.Size = New System.Drawing.Size(151, 20)
        Me.lblBuchungsjahr.TabIndex = 100032
        Me.lblBuchungsjahr.Text = "Buchungsjahr: 2019"
        Me.lblBuchungsjahr.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'SelKtoNr
        '
        Me.SelKtoNr.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.SelKtoNr.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.SelKtoNr.Location = New System.Drawing.Point(15, 32)
        Me.SelKtoNr.Name = "SelKtoNr"
        Me.SelKtoNr.Size = New System.Drawing.Size(155, 20)
        Me.SelKtoNr.TabIndex = 222
        '
        'lblKontoBezeichnung
        '
        Me.lblKontoBezeichnung.AutoSize = True
        Me.lblKontoBezeichnung.Location = New System.Drawing.Point(176, 35)
        Me.lblKontoBezeichnung.Name = "lblKontoBezeichnung"
        Me.lblKontoBezeichnung.Size = New System.Drawing.Size(45, 13)
        Me.lblKontoBezeichnung.TabIndex = 221
        Me.lblKontoBezeichnung.Text = "Label18"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(14, 290)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(165, 13)
        Me.Label30.TabIndex = 275
        Me.Label30.Text = "Buchungssymbol für BMD-Export:"
        '
        'frmKontenStamm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1069, 620)
        Me.Controls.Add(Me.Panel2)
        Me.Name = "frmKontenStamm"
        Me.Text = "frmKontenStamm"
        Me.Controls.SetChildIndex(Me.Panel2, 0)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.frm_pva.ResumeLayout(False)
        Me.frm_pva.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        CType(Me.picPflichtfeldBkEinnAusgDef, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPflichtfeldBkKtoDef, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpBkuOEnorm.ResumeLayout(False)
        Me.grpBkuOEnorm.PerformLayout()
        CType(Me.picPflichtfeldBkAbrUstProz, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPflichtfeldBkBlockAusw, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage3.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
