Partial Class frmÜberweis
    Inherits quariRa.hvwStandardForm

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmÜberweis))
        Me.grpUeberwTeil = New System.Windows.Forms.GroupBox()
        Me.grpZusatzTexte = New System.Windows.Forms.GroupBox()
        Me.cmdShowUeTexte = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lblAnzTextsätze = New System.Windows.Forms.Label()
        Me.PanelUeText = New System.Windows.Forms.Panel()
        Me.grpUeErfasssen = New System.Windows.Forms.GroupBox()
        Me.inpUeBetrag = New InputFeld.InputField()
        Me.inpUeDatum = New System.Windows.Forms.DateTimePicker()
        Me.picInfoSkto = New System.Windows.Forms.PictureBox()
        Me.lblÜberweisBetrag = New System.Windows.Forms.Label()
        Me.lblNettoText = New System.Windows.Forms.Label()
        Me.inpUeKundendaten = New InputFeld.InputField()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.inpUeKurzText = New InputFeld.InputField()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.inpUeSktoProz = New InputFeld.InputField()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.inpUeRechnugsBetr = New InputFeld.InputField()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblUeDatumText = New System.Windows.Forms.Label()
        Me.grpEmpfaenger = New System.Windows.Forms.GroupBox()
        Me.lblHinweisAbweichendeKtodaten = New System.Windows.Forms.Label()
        Me.inpUeEmpfObjNr = New InputFeld.InputField()
        Me.inpUeEmpfHeNr = New InputFeld.InputField()
        Me.inpUeEmpfBnNr = New InputFeld.InputField()
        Me.inpUeEmpfBeNr = New InputFeld.InputField()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.inpUeEmpfIBAN = New InputFeld.InputField()
        Me.inpUeEmpfBIC = New InputFeld.InputField()
        Me.inpUeEmpfName = New InputFeld.InputField()
        Me.lblEmpfName = New System.Windows.Forms.Label()
        Me.lblEmpfBankltz = New System.Windows.Forms.Label()
        Me.inpUeEmpfBankKonrBez = New InputFeld.InputField()
        Me.inpUeEmpfBankkonr = New InputFeld.InputField()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.inpUeEmpfBankltz = New InputFeld.InputField()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.inpUeEmpfKreditNr = New InputFeld.InputField()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.grpHausBank = New System.Windows.Forms.GroupBox()
        Me.cmbBnkKnten = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.lblHausObjAnschr = New System.Windows.Forms.Label()
        Me.cmbObjNummern = New System.Windows.Forms.ComboBox()
        Me.inpUeZpflIBAN = New InputFeld.InputField()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.inpUeZpflBIC = New InputFeld.InputField()
        Me.lblZpflBankltz = New System.Windows.Forms.Label()
        Me.lblZpflBankkonrBez = New System.Windows.Forms.Label()
        Me.inpUeZpflBankKonr = New InputFeld.InputField()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.inpUeZpflBankltz = New InputFeld.InputField()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblShowUeTexte = New System.Windows.Forms.Label()
        Me.lblSktoBetrag = New System.Windows.Forms.Label()
        Me.lblSktoText = New System.Windows.Forms.Label()
        Me.lblÜberw = New System.Windows.Forms.Label()
        Me.lblÜberwNr = New System.Windows.Forms.Label()
        Me.grpBuchungsTeil = New System.Windows.Forms.GroupBox()
        Me.optSettingsKontenData = New System.Windows.Forms.CheckBox()
        Me.grpOptionen = New System.Windows.Forms.GroupBox()
        Me.inpSkontoKontoNrObj = New InputFeld.InputField()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.inpSkontoKontoNrKanzl = New InputFeld.InputField()
        Me.optSettingsFelderÜbern = New System.Windows.Forms.CheckBox()
        Me.optSettingsBuErfass = New System.Windows.Forms.CheckBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.cmbSettingsBuchArt = New System.Windows.Forms.ComboBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.lblKreditKtoNrBezeich = New System.Windows.Forms.Label()
        Me.inpUeKreditKtoNr = New InputFeld.InputField()
        Me.inpUeUstBetrag = New InputFeld.InputField()
        Me.lblUstVorstProzentText = New System.Windows.Forms.Label()
        Me.lblUeUstKonrBez = New System.Windows.Forms.Label()
        Me.lblKtoNrBezeich = New System.Windows.Forms.Label()
        Me.lblGegKtoNrBez = New System.Windows.Forms.Label()
        Me.lblObjAnschr = New System.Windows.Forms.Label()
        Me.lblUeUstKonr = New System.Windows.Forms.Label()
        Me.inpUeBuText2 = New InputFeld.InputField()
        Me.inpUeBuText1 = New InputFeld.InputField()
        Me.inpUeUstProz = New InputFeld.InputField()
        Me.inpUeKtonr = New InputFeld.InputField()
        Me.inpUeGegKtonr = New InputFeld.InputField()
        Me.inpUeObnr = New InputFeld.InputField()
        Me.inpUeBelegNr = New InputFeld.InputField()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.lblUstVorstBetragText = New System.Windows.Forms.Label()
        Me.lblUstVorstKontoNrText = New System.Windows.Forms.Label()
        Me.lblKtoNrTxt = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblAnzÜberweisungen = New System.Windows.Forms.Label()
        Me.lblAnzÜberweisungenTxt = New System.Windows.Forms.Label()
        Me.lblLeerInfo = New System.Windows.Forms.Label()
        Me.lblVorratsÜberwNr = New System.Windows.Forms.Label()
        Me.lblVorratsÜberwNrText = New System.Windows.Forms.Label()
        Me.inpUeDurchfMerkmal = New InputFeld.InputField()
        Me.lblVorratsÜberw = New System.Windows.Forms.Label()
        Me.SelÜberwNr = New InputFeld.InputField()
        Me.lblÜberweis = New System.Windows.Forms.Label()
        Me.lblUeNrText = New System.Windows.Forms.Label()
        Me.cmbUeBuchArt = New ComboBoxDisabledItems.ComboBoxEx()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.lblUeVorratPaket = New System.Windows.Forms.Label()
        Me.grpUeberwTeil.SuspendLayout()
        Me.grpZusatzTexte.SuspendLayout()
        Me.grpUeErfasssen.SuspendLayout()
        CType(Me.picInfoSkto, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpEmpfaenger.SuspendLayout()
        Me.grpHausBank.SuspendLayout()
        Me.grpBuchungsTeil.SuspendLayout()
        Me.grpOptionen.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ImageStream = CType(resources.GetObject("imgToolstrip.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgToolstrip.Images.SetKeyName(0, "Addnew.png")
        Me.imgToolstrip.Images.SetKeyName(1, "DeleteDS.png")
        Me.imgToolstrip.Images.SetKeyName(2, "Speichern.png")
        Me.imgToolstrip.Images.SetKeyName(3, "FirstDS.png")
        Me.imgToolstrip.Images.SetKeyName(4, "PrevDS.png")
        Me.imgToolstrip.Images.SetKeyName(5, "NextDS.png")
        Me.imgToolstrip.Images.SetKeyName(6, "LastDS.png")
        Me.imgToolstrip.Images.SetKeyName(7, "AuswahlHilfe.png")
        Me.imgToolstrip.Images.SetKeyName(8, "ok.png")
        '
        'grpUeberwTeil
        '
        Me.grpUeberwTeil.Controls.Add(Me.grpZusatzTexte)
        Me.grpUeberwTeil.Controls.Add(Me.grpUeErfasssen)
        Me.grpUeberwTeil.Controls.Add(Me.grpEmpfaenger)
        Me.grpUeberwTeil.Controls.Add(Me.grpHausBank)
        Me.grpUeberwTeil.Location = New System.Drawing.Point(12, 82)
        Me.grpUeberwTeil.Name = "grpUeberwTeil"
        Me.grpUeberwTeil.Size = New System.Drawing.Size(1036, 350)
        Me.grpUeberwTeil.TabIndex = 100001
        Me.grpUeberwTeil.TabStop = False
        Me.grpUeberwTeil.Text = "Überweisungsteil"
        '
        'grpZusatzTexte
        '
        Me.grpZusatzTexte.Controls.Add(Me.cmdShowUeTexte)
        Me.grpZusatzTexte.Controls.Add(Me.Label12)
        Me.grpZusatzTexte.Controls.Add(Me.lblAnzTextsätze)
        Me.grpZusatzTexte.Controls.Add(Me.PanelUeText)
        Me.grpZusatzTexte.Location = New System.Drawing.Point(454, 174)
        Me.grpZusatzTexte.Name = "grpZusatzTexte"
        Me.grpZusatzTexte.Size = New System.Drawing.Size(556, 153)
        Me.grpZusatzTexte.TabIndex = 100020
        Me.grpZusatzTexte.TabStop = False
        Me.grpZusatzTexte.Text = "Überweisungs-Texte erfassen/ändern:"
        '
        'cmdShowUeTexte
        '
        Me.cmdShowUeTexte.Image = CType(resources.GetObject("cmdShowUeTexte.Image"), System.Drawing.Image)
        Me.cmdShowUeTexte.Location = New System.Drawing.Point(18, 23)
        Me.cmdShowUeTexte.Name = "cmdShowUeTexte"
        Me.cmdShowUeTexte.Size = New System.Drawing.Size(34, 29)
        Me.cmdShowUeTexte.TabIndex = 100039
        Me.cmdShowUeTexte.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdShowUeTexte.UseVisualStyleBackColor = True
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.Label12.Location = New System.Drawing.Point(57, 31)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(93, 13)
        Me.Label12.TabIndex = 30
        Me.Label12.Text = "Anzahl Textzeilen:"
        '
        'lblAnzTextsätze
        '
        Me.lblAnzTextsätze.AutoSize = True
        Me.lblAnzTextsätze.ForeColor = System.Drawing.SystemColors.HotTrack
        Me.lblAnzTextsätze.Location = New System.Drawing.Point(156, 31)
        Me.lblAnzTextsätze.Name = "lblAnzTextsätze"
        Me.lblAnzTextsätze.Size = New System.Drawing.Size(14, 13)
        Me.lblAnzTextsätze.TabIndex = 31
        Me.lblAnzTextsätze.Text = "#"
        '
        'PanelUeText
        '
        Me.PanelUeText.AutoScroll = True
        Me.PanelUeText.Location = New System.Drawing.Point(6, 77)
        Me.PanelUeText.Name = "PanelUeText"
        Me.PanelUeText.Size = New System.Drawing.Size(547, 70)
        Me.PanelUeText.TabIndex = 100021
        '
        'grpUeErfasssen
        '
        Me.grpUeErfasssen.Controls.Add(Me.inpUeBetrag)
        Me.grpUeErfasssen.Controls.Add(Me.inpUeDatum)
        Me.grpUeErfasssen.Controls.Add(Me.picInfoSkto)
        Me.grpUeErfasssen.Controls.Add(Me.lblÜberweisBetrag)
        Me.grpUeErfasssen.Controls.Add(Me.lblNettoText)
        Me.grpUeErfasssen.Controls.Add(Me.inpUeKundendaten)
        Me.grpUeErfasssen.Controls.Add(Me.Label11)
        Me.grpUeErfasssen.Controls.Add(Me.inpUeKurzText)
        Me.grpUeErfasssen.Controls.Add(Me.Label10)
        Me.grpUeErfasssen.Controls.Add(Me.inpUeSktoProz)
        Me.grpUeErfasssen.Controls.Add(Me.Label9)
        Me.grpUeErfasssen.Controls.Add(Me.inpUeRechnugsBetr)
        Me.grpUeErfasssen.Controls.Add(Me.Label8)
        Me.grpUeErfasssen.Controls.Add(Me.lblUeDatumText)
        Me.grpUeErfasssen.Location = New System.Drawing.Point(16, 170)
        Me.grpUeErfasssen.Name = "grpUeErfasssen"
        Me.grpUeErfasssen.Size = New System.Drawing.Size(422, 157)
        Me.grpUeErfasssen.TabIndex = 41
        Me.grpUeErfasssen.TabStop = False
        Me.grpUeErfasssen.Text = "Überweisung erfassen"
        '
        'inpUeBetrag
        '
        Me.inpUeBetrag.AnzDezimalzahlen = 2
        Me.inpUeBetrag.BearbNummer = 0
        Me.inpUeBetrag.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.inpUeBetrag.Fehlermeldungen = False
        Me.inpUeBetrag.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpUeBetrag.KeinMinus = True
        Me.inpUeBetrag.KeinTausendPkt = False
        Me.inpUeBetrag.Location = New System.Drawing.Point(166, 85)
        Me.inpUeBetrag.MaxWert = New Decimal(0)
        Me.inpUeBetrag.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUeBetrag.Name = "inpUeBetrag"
        Me.inpUeBetrag.NullerDatumMitBuchungsJahr = 0
        Me.inpUeBetrag.oldWert = Nothing
        Me.inpUeBetrag.ReadOnly = True
        Me.inpUeBetrag.Size = New System.Drawing.Size(105, 13)
        Me.inpUeBetrag.TabIndex = 100018
        Me.inpUeBetrag.TabStop = False
        Me.inpUeBetrag.Text = "0,00"
        Me.inpUeBetrag.WertVorStellen = False
        '
        'inpUeDatum
        '
        Me.inpUeDatum.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        Me.inpUeDatum.Location = New System.Drawing.Point(163, 19)
        Me.inpUeDatum.Name = "inpUeDatum"
        Me.inpUeDatum.Size = New System.Drawing.Size(105, 20)
        Me.inpUeDatum.TabIndex = 12
        '
        'picInfoSkto
        '
        Me.picInfoSkto.Image = CType(resources.GetObject("picInfoSkto.Image"), System.Drawing.Image)
        Me.picInfoSkto.Location = New System.Drawing.Point(274, 62)
        Me.picInfoSkto.Name = "picInfoSkto"
        Me.picInfoSkto.Size = New System.Drawing.Size(25, 20)
        Me.picInfoSkto.SizeMode = System.Windows.Forms.PictureBoxSizeMode.StretchImage
        Me.picInfoSkto.TabIndex = 100017
        Me.picInfoSkto.TabStop = False
        '
        'lblÜberweisBetrag
        '
        Me.lblÜberweisBetrag.Location = New System.Drawing.Point(160, 85)
        Me.lblÜberweisBetrag.Name = "lblÜberweisBetrag"
        Me.lblÜberweisBetrag.Size = New System.Drawing.Size(96, 13)
        Me.lblÜberweisBetrag.TabIndex = 53
        Me.lblÜberweisBetrag.Text = "#"
        Me.lblÜberweisBetrag.Visible = False
        '
        'lblNettoText
        '
        Me.lblNettoText.AutoSize = True
        Me.lblNettoText.Location = New System.Drawing.Point(11, 87)
        Me.lblNettoText.Name = "lblNettoText"
        Me.lblNettoText.Size = New System.Drawing.Size(111, 13)
        Me.lblNettoText.TabIndex = 51
        Me.lblNettoText.Text = "Überweisungs-Betrag:"
        '
        'inpUeKundendaten
        '
        Me.inpUeKundendaten.AnzDezimalzahlen = 0
        Me.inpUeKundendaten.BearbNummer = 0
        Me.inpUeKundendaten.Fehlermeldungen = False
        Me.inpUeKundendaten.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpUeKundendaten.KeinMinus = True
        Me.inpUeKundendaten.KeinTausendPkt = True
        Me.inpUeKundendaten.Location = New System.Drawing.Point(163, 127)
        Me.inpUeKundendaten.MaxWert = New Decimal(12)
        Me.inpUeKundendaten.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUeKundendaten.Name = "inpUeKundendaten"
        Me.inpUeKundendaten.NullerDatumMitBuchungsJahr = 0
        Me.inpUeKundendaten.oldWert = Nothing
        Me.inpUeKundendaten.Size = New System.Drawing.Size(79, 20)
        Me.inpUeKundendaten.TabIndex = 16
        Me.inpUeKundendaten.Text = "0"
        Me.inpUeKundendaten.WertVorStellen = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(11, 130)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(76, 13)
        Me.Label11.TabIndex = 48
        Me.Label11.Text = "Identifikat.-Nr.:"
        '
        'inpUeKurzText
        '
        Me.inpUeKurzText.AnzDezimalzahlen = 0
        Me.inpUeKurzText.BearbNummer = 0
        Me.inpUeKurzText.Fehlermeldungen = False
        Me.inpUeKurzText.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpUeKurzText.KeinMinus = False
        Me.inpUeKurzText.KeinTausendPkt = False
        Me.inpUeKurzText.Location = New System.Drawing.Point(163, 105)
        Me.inpUeKurzText.MaxWert = New Decimal(28)
        Me.inpUeKurzText.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUeKurzText.Name = "inpUeKurzText"
        Me.inpUeKurzText.NullerDatumMitBuchungsJahr = 0
        Me.inpUeKurzText.oldWert = Nothing
        Me.inpUeKurzText.Size = New System.Drawing.Size(209, 20)
        Me.inpUeKurzText.TabIndex = 15
        Me.inpUeKurzText.WertVorStellen = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(11, 108)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(130, 13)
        Me.Label10.TabIndex = 46
        Me.Label10.Text = "Kurz-Verwendungszweck:"
        '
        'inpUeSktoProz
        '
        Me.inpUeSktoProz.AnzDezimalzahlen = 2
        Me.inpUeSktoProz.BearbNummer = 0
        Me.inpUeSktoProz.Fehlermeldungen = False
        Me.inpUeSktoProz.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpUeSktoProz.KeinMinus = False
        Me.inpUeSktoProz.KeinTausendPkt = False
        Me.inpUeSktoProz.Location = New System.Drawing.Point(163, 62)
        Me.inpUeSktoProz.MaxWert = New Decimal(10)
        Me.inpUeSktoProz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUeSktoProz.Name = "inpUeSktoProz"
        Me.inpUeSktoProz.NullerDatumMitBuchungsJahr = 0
        Me.inpUeSktoProz.oldWert = Nothing
        Me.inpUeSktoProz.Size = New System.Drawing.Size(105, 20)
        Me.inpUeSktoProz.TabIndex = 14
        Me.inpUeSktoProz.Text = "0,00"
        Me.inpUeSktoProz.WertVorStellen = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(11, 65)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(81, 13)
        Me.Label9.TabIndex = 43
        Me.Label9.Text = "Skonto/Rabatt:"
        '
        'inpUeRechnugsBetr
        '
        Me.inpUeRechnugsBetr.AnzDezimalzahlen = 2
        Me.inpUeRechnugsBetr.BearbNummer = 0
        Me.inpUeRechnugsBetr.Fehlermeldungen = False
        Me.inpUeRechnugsBetr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpUeRechnugsBetr.KeinMinus = True
        Me.inpUeRechnugsBetr.KeinTausendPkt = False
        Me.inpUeRechnugsBetr.Location = New System.Drawing.Point(163, 40)
        Me.inpUeRechnugsBetr.MaxWert = New Decimal(15)
        Me.inpUeRechnugsBetr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUeRechnugsBetr.Name = "inpUeRechnugsBetr"
        Me.inpUeRechnugsBetr.NullerDatumMitBuchungsJahr = 0
        Me.inpUeRechnugsBetr.oldWert = Nothing
        Me.inpUeRechnugsBetr.Size = New System.Drawing.Size(105, 20)
        Me.inpUeRechnugsBetr.TabIndex = 13
        Me.inpUeRechnugsBetr.Text = "0,00"
        Me.inpUeRechnugsBetr.WertVorStellen = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(11, 43)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(99, 13)
        Me.Label8.TabIndex = 42
        Me.Label8.Text = "Rechnungs-Betrag:"
        '
        'lblUeDatumText
        '
        Me.lblUeDatumText.AutoSize = True
        Me.lblUeDatumText.Location = New System.Drawing.Point(11, 21)
        Me.lblUeDatumText.Name = "lblUeDatumText"
        Me.lblUeDatumText.Size = New System.Drawing.Size(41, 13)
        Me.lblUeDatumText.TabIndex = 41
        Me.lblUeDatumText.Text = "Datum:"
        '
        'grpEmpfaenger
        '
        Me.grpEmpfaenger.Controls.Add(Me.lblHinweisAbweichendeKtodaten)
        Me.grpEmpfaenger.Controls.Add(Me.inpUeEmpfObjNr)
        Me.grpEmpfaenger.Controls.Add(Me.inpUeEmpfHeNr)
        Me.grpEmpfaenger.Controls.Add(Me.inpUeEmpfBnNr)
        Me.grpEmpfaenger.Controls.Add(Me.inpUeEmpfBeNr)
        Me.grpEmpfaenger.Controls.Add(Me.Label13)
        Me.grpEmpfaenger.Controls.Add(Me.inpUeEmpfIBAN)
        Me.grpEmpfaenger.Controls.Add(Me.inpUeEmpfBIC)
        Me.grpEmpfaenger.Controls.Add(Me.inpUeEmpfName)
        Me.grpEmpfaenger.Controls.Add(Me.lblEmpfName)
        Me.grpEmpfaenger.Controls.Add(Me.lblEmpfBankltz)
        Me.grpEmpfaenger.Controls.Add(Me.inpUeEmpfBankKonrBez)
        Me.grpEmpfaenger.Controls.Add(Me.inpUeEmpfBankkonr)
        Me.grpEmpfaenger.Controls.Add(Me.Label7)
        Me.grpEmpfaenger.Controls.Add(Me.inpUeEmpfBankltz)
        Me.grpEmpfaenger.Controls.Add(Me.Label6)
        Me.grpEmpfaenger.Controls.Add(Me.inpUeEmpfKreditNr)
        Me.grpEmpfaenger.Controls.Add(Me.Label5)
        Me.grpEmpfaenger.Location = New System.Drawing.Point(454, 19)
        Me.grpEmpfaenger.Name = "grpEmpfaenger"
        Me.grpEmpfaenger.Size = New System.Drawing.Size(556, 149)
        Me.grpEmpfaenger.TabIndex = 39
        Me.grpEmpfaenger.TabStop = False
        Me.grpEmpfaenger.Text = "Empfänger"
        '
        'lblHinweisAbweichendeKtodaten
        '
        Me.lblHinweisAbweichendeKtodaten.AutoSize = True
        Me.lblHinweisAbweichendeKtodaten.ForeColor = System.Drawing.Color.Red
        Me.lblHinweisAbweichendeKtodaten.Location = New System.Drawing.Point(386, 117)
        Me.lblHinweisAbweichendeKtodaten.Name = "lblHinweisAbweichendeKtodaten"
        Me.lblHinweisAbweichendeKtodaten.Size = New System.Drawing.Size(139, 13)
        Me.lblHinweisAbweichendeKtodaten.TabIndex = 51
        Me.lblHinweisAbweichendeKtodaten.Text = "Abweichende Kontodetails !"
        Me.lblHinweisAbweichendeKtodaten.Visible = False
        '
        'inpUeEmpfObjNr
        '
        Me.inpUeEmpfObjNr.AnzDezimalzahlen = 0
        Me.inpUeEmpfObjNr.BearbNummer = 0
        Me.inpUeEmpfObjNr.Fehlermeldungen = False
        Me.inpUeEmpfObjNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpUeEmpfObjNr.KeinMinus = True
        Me.inpUeEmpfObjNr.KeinTausendPkt = True
        Me.inpUeEmpfObjNr.Location = New System.Drawing.Point(169, 22)
        Me.inpUeEmpfObjNr.MaxWert = New Decimal(5)
        Me.inpUeEmpfObjNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUeEmpfObjNr.Name = "inpUeEmpfObjNr"
        Me.inpUeEmpfObjNr.NullerDatumMitBuchungsJahr = 0
        Me.inpUeEmpfObjNr.oldWert = Nothing
        Me.inpUeEmpfObjNr.Size = New System.Drawing.Size(62, 20)
        Me.inpUeEmpfObjNr.TabIndex = 6
        Me.inpUeEmpfObjNr.Visible = False
        Me.inpUeEmpfObjNr.WertVorStellen = False
        '
        'inpUeEmpfHeNr
        '
        Me.inpUeEmpfHeNr.AnzDezimalzahlen = 0
        Me.inpUeEmpfHeNr.BearbNummer = 0
        Me.inpUeEmpfHeNr.Fehlermeldungen = False
        Me.inpUeEmpfHeNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpUeEmpfHeNr.KeinMinus = True
        Me.inpUeEmpfHeNr.KeinTausendPkt = True
        Me.inpUeEmpfHeNr.Location = New System.Drawing.Point(238, 22)
        Me.inpUeEmpfHeNr.MaxWert = New Decimal(4)
        Me.inpUeEmpfHeNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUeEmpfHeNr.Name = "inpUeEmpfHeNr"
        Me.inpUeEmpfHeNr.NullerDatumMitBuchungsJahr = 0
        Me.inpUeEmpfHeNr.oldWert = Nothing
        Me.inpUeEmpfHeNr.Size = New System.Drawing.Size(37, 20)
        Me.inpUeEmpfHeNr.TabIndex = 7
        Me.inpUeEmpfHeNr.Visible = False
        Me.inpUeEmpfHeNr.WertVorStellen = False
        '
        'inpUeEmpfBnNr
        '
        Me.inpUeEmpfBnNr.AnzDezimalzahlen = 0
        Me.inpUeEmpfBnNr.BearbNummer = 0
        Me.inpUeEmpfBnNr.Fehlermeldungen = False
        Me.inpUeEmpfBnNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpUeEmpfBnNr.KeinMinus = True
        Me.inpUeEmpfBnNr.KeinTausendPkt = True
        Me.inpUeEmpfBnNr.Location = New System.Drawing.Point(281, 22)
        Me.inpUeEmpfBnNr.MaxWert = New Decimal(2)
        Me.inpUeEmpfBnNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUeEmpfBnNr.Name = "inpUeEmpfBnNr"
        Me.inpUeEmpfBnNr.NullerDatumMitBuchungsJahr = 0
        Me.inpUeEmpfBnNr.oldWert = Nothing
        Me.inpUeEmpfBnNr.Size = New System.Drawing.Size(29, 20)
        Me.inpUeEmpfBnNr.TabIndex = 8
        Me.inpUeEmpfBnNr.Visible = False
        Me.inpUeEmpfBnNr.WertVorStellen = False
        '
        'inpUeEmpfBeNr
        '
        Me.inpUeEmpfBeNr.AnzDezimalzahlen = 0
        Me.inpUeEmpfBeNr.BearbNummer = 0
        Me.inpUeEmpfBeNr.Fehlermeldungen = False
        Me.inpUeEmpfBeNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpUeEmpfBeNr.KeinMinus = True
        Me.inpUeEmpfBeNr.KeinTausendPkt = True
        Me.inpUeEmpfBeNr.Location = New System.Drawing.Point(238, 22)
        Me.inpUeEmpfBeNr.MaxWert = New Decimal(4)
        Me.inpUeEmpfBeNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUeEmpfBeNr.Name = "inpUeEmpfBeNr"
        Me.inpUeEmpfBeNr.NullerDatumMitBuchungsJahr = 0
        Me.inpUeEmpfBeNr.oldWert = Nothing
        Me.inpUeEmpfBeNr.Size = New System.Drawing.Size(37, 20)
        Me.inpUeEmpfBeNr.TabIndex = 7
        Me.inpUeEmpfBeNr.Visible = False
        Me.inpUeEmpfBeNr.WertVorStellen = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(18, 116)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(89, 13)
        Me.Label13.TabIndex = 50
        Me.Label13.Text = "Empfänger IBAN:"
        '
        'inpUeEmpfIBAN
        '
        Me.inpUeEmpfIBAN.AnzDezimalzahlen = 0
        Me.inpUeEmpfIBAN.BearbNummer = 0
        Me.inpUeEmpfIBAN.Fehlermeldungen = False
        Me.inpUeEmpfIBAN.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpUeEmpfIBAN.KeinMinus = False
        Me.inpUeEmpfIBAN.KeinTausendPkt = False
        Me.inpUeEmpfIBAN.Location = New System.Drawing.Point(170, 113)
        Me.inpUeEmpfIBAN.MaxWert = New Decimal(35)
        Me.inpUeEmpfIBAN.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUeEmpfIBAN.Name = "inpUeEmpfIBAN"
        Me.inpUeEmpfIBAN.NullerDatumMitBuchungsJahr = 0
        Me.inpUeEmpfIBAN.oldWert = Nothing
        Me.inpUeEmpfIBAN.Size = New System.Drawing.Size(209, 20)
        Me.inpUeEmpfIBAN.TabIndex = 11
        Me.inpUeEmpfIBAN.Text = "0"
        Me.inpUeEmpfIBAN.WertVorStellen = False
        '
        'inpUeEmpfBIC
        '
        Me.inpUeEmpfBIC.AnzDezimalzahlen = 0
        Me.inpUeEmpfBIC.BearbNummer = 0
        Me.inpUeEmpfBIC.Fehlermeldungen = False
        Me.inpUeEmpfBIC.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpUeEmpfBIC.KeinMinus = False
        Me.inpUeEmpfBIC.KeinTausendPkt = False
        Me.inpUeEmpfBIC.Location = New System.Drawing.Point(238, 69)
        Me.inpUeEmpfBIC.MaxWert = New Decimal(11)
        Me.inpUeEmpfBIC.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUeEmpfBIC.Name = "inpUeEmpfBIC"
        Me.inpUeEmpfBIC.NullerDatumMitBuchungsJahr = 0
        Me.inpUeEmpfBIC.oldWert = Nothing
        Me.inpUeEmpfBIC.Size = New System.Drawing.Size(109, 20)
        Me.inpUeEmpfBIC.TabIndex = 8
        Me.inpUeEmpfBIC.Text = "0"
        Me.inpUeEmpfBIC.WertVorStellen = False
        '
        'inpUeEmpfName
        '
        Me.inpUeEmpfName.AnzDezimalzahlen = 0
        Me.inpUeEmpfName.BearbNummer = 0
        Me.inpUeEmpfName.Fehlermeldungen = False
        Me.inpUeEmpfName.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpUeEmpfName.KeinMinus = False
        Me.inpUeEmpfName.KeinTausendPkt = False
        Me.inpUeEmpfName.Location = New System.Drawing.Point(281, 22)
        Me.inpUeEmpfName.MaxWert = New Decimal(38)
        Me.inpUeEmpfName.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUeEmpfName.Name = "inpUeEmpfName"
        Me.inpUeEmpfName.NullerDatumMitBuchungsJahr = 0
        Me.inpUeEmpfName.oldWert = Nothing
        Me.inpUeEmpfName.Size = New System.Drawing.Size(265, 20)
        Me.inpUeEmpfName.TabIndex = 6
        Me.inpUeEmpfName.Visible = False
        Me.inpUeEmpfName.WertVorStellen = False
        '
        'lblEmpfName
        '
        Me.lblEmpfName.AutoSize = True
        Me.lblEmpfName.Location = New System.Drawing.Point(285, 25)
        Me.lblEmpfName.Name = "lblEmpfName"
        Me.lblEmpfName.Size = New System.Drawing.Size(14, 13)
        Me.lblEmpfName.TabIndex = 49
        Me.lblEmpfName.Text = "#"
        '
        'lblEmpfBankltz
        '
        Me.lblEmpfBankltz.AutoSize = True
        Me.lblEmpfBankltz.Location = New System.Drawing.Point(167, 46)
        Me.lblEmpfBankltz.Name = "lblEmpfBankltz"
        Me.lblEmpfBankltz.Size = New System.Drawing.Size(14, 13)
        Me.lblEmpfBankltz.TabIndex = 48
        Me.lblEmpfBankltz.Text = "#"
        '
        'inpUeEmpfBankKonrBez
        '
        Me.inpUeEmpfBankKonrBez.AnzDezimalzahlen = 0
        Me.inpUeEmpfBankKonrBez.BearbNummer = 0
        Me.inpUeEmpfBankKonrBez.Fehlermeldungen = False
        Me.inpUeEmpfBankKonrBez.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpUeEmpfBankKonrBez.KeinMinus = False
        Me.inpUeEmpfBankKonrBez.KeinTausendPkt = False
        Me.inpUeEmpfBankKonrBez.Location = New System.Drawing.Point(281, 91)
        Me.inpUeEmpfBankKonrBez.MaxWert = New Decimal(40)
        Me.inpUeEmpfBankKonrBez.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUeEmpfBankKonrBez.Name = "inpUeEmpfBankKonrBez"
        Me.inpUeEmpfBankKonrBez.NullerDatumMitBuchungsJahr = 0
        Me.inpUeEmpfBankKonrBez.oldWert = Nothing
        Me.inpUeEmpfBankKonrBez.Size = New System.Drawing.Size(265, 20)
        Me.inpUeEmpfBankKonrBez.TabIndex = 10
        Me.inpUeEmpfBankKonrBez.WertVorStellen = False
        '
        'inpUeEmpfBankkonr
        '
        Me.inpUeEmpfBankkonr.AnzDezimalzahlen = 0
        Me.inpUeEmpfBankkonr.BearbNummer = 0
        Me.inpUeEmpfBankkonr.Fehlermeldungen = False
        Me.inpUeEmpfBankkonr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpUeEmpfBankkonr.KeinMinus = True
        Me.inpUeEmpfBankkonr.KeinTausendPkt = True
        Me.inpUeEmpfBankkonr.Location = New System.Drawing.Point(170, 91)
        Me.inpUeEmpfBankkonr.MaxWert = New Decimal(11)
        Me.inpUeEmpfBankkonr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUeEmpfBankkonr.Name = "inpUeEmpfBankkonr"
        Me.inpUeEmpfBankkonr.NullerDatumMitBuchungsJahr = 0
        Me.inpUeEmpfBankkonr.oldWert = Nothing
        Me.inpUeEmpfBankkonr.Size = New System.Drawing.Size(105, 20)
        Me.inpUeEmpfBankkonr.TabIndex = 9
        Me.inpUeEmpfBankkonr.Text = "0"
        Me.inpUeEmpfBankkonr.WertVorStellen = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(18, 94)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(146, 13)
        Me.Label7.TabIndex = 43
        Me.Label7.Text = "Empfänger KontoNr/Bezeich:"
        '
        'inpUeEmpfBankltz
        '
        Me.inpUeEmpfBankltz.AnzDezimalzahlen = 0
        Me.inpUeEmpfBankltz.BearbNummer = 0
        Me.inpUeEmpfBankltz.Fehlermeldungen = False
        Me.inpUeEmpfBankltz.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpUeEmpfBankltz.KeinMinus = True
        Me.inpUeEmpfBankltz.KeinTausendPkt = True
        Me.inpUeEmpfBankltz.Location = New System.Drawing.Point(170, 69)
        Me.inpUeEmpfBankltz.MaxWert = New Decimal(5)
        Me.inpUeEmpfBankltz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUeEmpfBankltz.Name = "inpUeEmpfBankltz"
        Me.inpUeEmpfBankltz.NullerDatumMitBuchungsJahr = 0
        Me.inpUeEmpfBankltz.oldWert = Nothing
        Me.inpUeEmpfBankltz.Size = New System.Drawing.Size(62, 20)
        Me.inpUeEmpfBankltz.TabIndex = 7
        Me.inpUeEmpfBankltz.Text = "0"
        Me.inpUeEmpfBankltz.WertVorStellen = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(18, 72)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(106, 13)
        Me.Label6.TabIndex = 40
        Me.Label6.Text = "Empfänger BLZ/BIC:"
        '
        'inpUeEmpfKreditNr
        '
        Me.inpUeEmpfKreditNr.AnzDezimalzahlen = 0
        Me.inpUeEmpfKreditNr.BearbNummer = 0
        Me.inpUeEmpfKreditNr.Fehlermeldungen = False
        Me.inpUeEmpfKreditNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpUeEmpfKreditNr.KeinMinus = True
        Me.inpUeEmpfKreditNr.KeinTausendPkt = True
        Me.inpUeEmpfKreditNr.Location = New System.Drawing.Point(169, 22)
        Me.inpUeEmpfKreditNr.MaxWert = New Decimal(15)
        Me.inpUeEmpfKreditNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUeEmpfKreditNr.Name = "inpUeEmpfKreditNr"
        Me.inpUeEmpfKreditNr.NullerDatumMitBuchungsJahr = 0
        Me.inpUeEmpfKreditNr.oldWert = Nothing
        Me.inpUeEmpfKreditNr.Size = New System.Drawing.Size(105, 20)
        Me.inpUeEmpfKreditNr.TabIndex = 5
        Me.inpUeEmpfKreditNr.Text = "0"
        Me.inpUeEmpfKreditNr.WertVorStellen = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(18, 26)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(108, 13)
        Me.Label5.TabIndex = 38
        Me.Label5.Text = "Empfänger Nr/Name:"
        '
        'grpHausBank
        '
        Me.grpHausBank.Controls.Add(Me.cmbBnkKnten)
        Me.grpHausBank.Controls.Add(Me.Label14)
        Me.grpHausBank.Controls.Add(Me.lblHausObjAnschr)
        Me.grpHausBank.Controls.Add(Me.cmbObjNummern)
        Me.grpHausBank.Controls.Add(Me.inpUeZpflIBAN)
        Me.grpHausBank.Controls.Add(Me.Label1)
        Me.grpHausBank.Controls.Add(Me.inpUeZpflBIC)
        Me.grpHausBank.Controls.Add(Me.lblZpflBankltz)
        Me.grpHausBank.Controls.Add(Me.lblZpflBankkonrBez)
        Me.grpHausBank.Controls.Add(Me.inpUeZpflBankKonr)
        Me.grpHausBank.Controls.Add(Me.Label3)
        Me.grpHausBank.Controls.Add(Me.inpUeZpflBankltz)
        Me.grpHausBank.Controls.Add(Me.Label2)
        Me.grpHausBank.Location = New System.Drawing.Point(16, 28)
        Me.grpHausBank.Name = "grpHausBank"
        Me.grpHausBank.Size = New System.Drawing.Size(422, 125)
        Me.grpHausBank.TabIndex = 38
        Me.grpHausBank.TabStop = False
        Me.grpHausBank.Text = "HausBank"
        '
        'cmbBnkKnten
        '
        Me.cmbBnkKnten.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBnkKnten.FormattingEnabled = True
        Me.cmbBnkKnten.Location = New System.Drawing.Point(519, 65)
        Me.cmbBnkKnten.Name = "cmbBnkKnten"
        Me.cmbBnkKnten.Size = New System.Drawing.Size(41, 21)
        Me.cmbBnkKnten.TabIndex = 46
        Me.cmbBnkKnten.TabStop = False
        Me.cmbBnkKnten.Visible = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(476, 95)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(110, 13)
        Me.Label14.TabIndex = 45
        Me.Label14.Text = "Hausbank Objekt-Nr.:"
        Me.Label14.Visible = False
        '
        'lblHausObjAnschr
        '
        Me.lblHausObjAnschr.AutoSize = True
        Me.lblHausObjAnschr.Location = New System.Drawing.Point(566, 73)
        Me.lblHausObjAnschr.Name = "lblHausObjAnschr"
        Me.lblHausObjAnschr.Size = New System.Drawing.Size(14, 13)
        Me.lblHausObjAnschr.TabIndex = 44
        Me.lblHausObjAnschr.Text = "#"
        Me.lblHausObjAnschr.Visible = False
        '
        'cmbObjNummern
        '
        Me.cmbObjNummern.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbObjNummern.FormattingEnabled = True
        Me.cmbObjNummern.Location = New System.Drawing.Point(479, 65)
        Me.cmbObjNummern.Name = "cmbObjNummern"
        Me.cmbObjNummern.Size = New System.Drawing.Size(34, 21)
        Me.cmbObjNummern.TabIndex = 43
        Me.cmbObjNummern.TabStop = False
        Me.cmbObjNummern.Visible = False
        '
        'inpUeZpflIBAN
        '
        Me.inpUeZpflIBAN.AnzDezimalzahlen = 0
        Me.inpUeZpflIBAN.BearbNummer = 0
        Me.inpUeZpflIBAN.Fehlermeldungen = False
        Me.inpUeZpflIBAN.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpUeZpflIBAN.KeinMinus = False
        Me.inpUeZpflIBAN.KeinTausendPkt = False
        Me.inpUeZpflIBAN.Location = New System.Drawing.Point(163, 91)
        Me.inpUeZpflIBAN.MaxWert = New Decimal(35)
        Me.inpUeZpflIBAN.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUeZpflIBAN.Name = "inpUeZpflIBAN"
        Me.inpUeZpflIBAN.NullerDatumMitBuchungsJahr = 0
        Me.inpUeZpflIBAN.oldWert = Nothing
        Me.inpUeZpflIBAN.Size = New System.Drawing.Size(209, 20)
        Me.inpUeZpflIBAN.TabIndex = 4
        Me.inpUeZpflIBAN.Text = "0"
        Me.inpUeZpflIBAN.WertVorStellen = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(11, 94)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(87, 13)
        Me.Label1.TabIndex = 42
        Me.Label1.Text = "Hausbank IBAN:"
        '
        'inpUeZpflBIC
        '
        Me.inpUeZpflBIC.AnzDezimalzahlen = 0
        Me.inpUeZpflBIC.BearbNummer = 0
        Me.inpUeZpflBIC.Fehlermeldungen = False
        Me.inpUeZpflBIC.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpUeZpflBIC.KeinMinus = False
        Me.inpUeZpflBIC.KeinTausendPkt = False
        Me.inpUeZpflBIC.Location = New System.Drawing.Point(231, 48)
        Me.inpUeZpflBIC.MaxWert = New Decimal(11)
        Me.inpUeZpflBIC.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUeZpflBIC.Name = "inpUeZpflBIC"
        Me.inpUeZpflBIC.NullerDatumMitBuchungsJahr = 0
        Me.inpUeZpflBIC.oldWert = Nothing
        Me.inpUeZpflBIC.Size = New System.Drawing.Size(109, 20)
        Me.inpUeZpflBIC.TabIndex = 2
        Me.inpUeZpflBIC.Text = "0"
        Me.inpUeZpflBIC.WertVorStellen = False
        '
        'lblZpflBankltz
        '
        Me.lblZpflBankltz.AutoSize = True
        Me.lblZpflBankltz.Location = New System.Drawing.Point(160, 29)
        Me.lblZpflBankltz.Name = "lblZpflBankltz"
        Me.lblZpflBankltz.Size = New System.Drawing.Size(14, 13)
        Me.lblZpflBankltz.TabIndex = 41
        Me.lblZpflBankltz.Text = "#"
        '
        'lblZpflBankkonrBez
        '
        Me.lblZpflBankkonrBez.AutoSize = True
        Me.lblZpflBankkonrBez.Location = New System.Drawing.Point(271, 75)
        Me.lblZpflBankkonrBez.Name = "lblZpflBankkonrBez"
        Me.lblZpflBankkonrBez.Size = New System.Drawing.Size(14, 13)
        Me.lblZpflBankkonrBez.TabIndex = 40
        Me.lblZpflBankkonrBez.Text = "#"
        '
        'inpUeZpflBankKonr
        '
        Me.inpUeZpflBankKonr.AnzDezimalzahlen = 0
        Me.inpUeZpflBankKonr.BearbNummer = 0
        Me.inpUeZpflBankKonr.Fehlermeldungen = False
        Me.inpUeZpflBankKonr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpUeZpflBankKonr.KeinMinus = True
        Me.inpUeZpflBankKonr.KeinTausendPkt = True
        Me.inpUeZpflBankKonr.Location = New System.Drawing.Point(163, 70)
        Me.inpUeZpflBankKonr.MaxWert = New Decimal(11)
        Me.inpUeZpflBankKonr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUeZpflBankKonr.Name = "inpUeZpflBankKonr"
        Me.inpUeZpflBankKonr.NullerDatumMitBuchungsJahr = 0
        Me.inpUeZpflBankKonr.oldWert = Nothing
        Me.inpUeZpflBankKonr.Size = New System.Drawing.Size(105, 20)
        Me.inpUeZpflBankKonr.TabIndex = 3
        Me.inpUeZpflBankKonr.Text = "0"
        Me.inpUeZpflBankKonr.WertVorStellen = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(11, 73)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(104, 13)
        Me.Label3.TabIndex = 36
        Me.Label3.Text = "Hausbank KontoNr.:"
        '
        'inpUeZpflBankltz
        '
        Me.inpUeZpflBankltz.AnzDezimalzahlen = 0
        Me.inpUeZpflBankltz.BearbNummer = 0
        Me.inpUeZpflBankltz.Fehlermeldungen = False
        Me.inpUeZpflBankltz.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpUeZpflBankltz.KeinMinus = True
        Me.inpUeZpflBankltz.KeinTausendPkt = True
        Me.inpUeZpflBankltz.Location = New System.Drawing.Point(163, 48)
        Me.inpUeZpflBankltz.MaxWert = New Decimal(5)
        Me.inpUeZpflBankltz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUeZpflBankltz.Name = "inpUeZpflBankltz"
        Me.inpUeZpflBankltz.NullerDatumMitBuchungsJahr = 0
        Me.inpUeZpflBankltz.oldWert = Nothing
        Me.inpUeZpflBankltz.Size = New System.Drawing.Size(62, 20)
        Me.inpUeZpflBankltz.TabIndex = 1
        Me.inpUeZpflBankltz.Text = "0"
        Me.inpUeZpflBankltz.WertVorStellen = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(11, 51)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(104, 13)
        Me.Label2.TabIndex = 34
        Me.Label2.Text = "Hausbank BLZ/BIC:"
        '
        'lblShowUeTexte
        '
        Me.lblShowUeTexte.Image = CType(resources.GetObject("lblShowUeTexte.Image"), System.Drawing.Image)
        Me.lblShowUeTexte.ImageAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblShowUeTexte.Location = New System.Drawing.Point(1072, 344)
        Me.lblShowUeTexte.Name = "lblShowUeTexte"
        Me.lblShowUeTexte.Size = New System.Drawing.Size(29, 26)
        Me.lblShowUeTexte.TabIndex = 100019
        Me.lblShowUeTexte.Visible = False
        '
        'lblSktoBetrag
        '
        Me.lblSktoBetrag.Location = New System.Drawing.Point(1159, 323)
        Me.lblSktoBetrag.Name = "lblSktoBetrag"
        Me.lblSktoBetrag.Size = New System.Drawing.Size(96, 13)
        Me.lblSktoBetrag.TabIndex = 100016
        Me.lblSktoBetrag.Text = "#"
        Me.lblSktoBetrag.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblSktoBetrag.Visible = False
        '
        'lblSktoText
        '
        Me.lblSktoText.AutoSize = True
        Me.lblSktoText.Location = New System.Drawing.Point(1075, 323)
        Me.lblSktoText.Name = "lblSktoText"
        Me.lblSktoText.Size = New System.Drawing.Size(74, 13)
        Me.lblSktoText.TabIndex = 100015
        Me.lblSktoText.Text = "Skontobetrag:"
        Me.lblSktoText.Visible = False
        '
        'lblÜberw
        '
        Me.lblÜberw.AutoSize = True
        Me.lblÜberw.Location = New System.Drawing.Point(1072, 310)
        Me.lblÜberw.Name = "lblÜberw"
        Me.lblÜberw.Size = New System.Drawing.Size(45, 13)
        Me.lblÜberw.TabIndex = 100013
        Me.lblÜberw.Text = "Label14"
        Me.lblÜberw.Visible = False
        '
        'lblÜberwNr
        '
        Me.lblÜberwNr.AutoSize = True
        Me.lblÜberwNr.Location = New System.Drawing.Point(1072, 295)
        Me.lblÜberwNr.Name = "lblÜberwNr"
        Me.lblÜberwNr.Size = New System.Drawing.Size(45, 13)
        Me.lblÜberwNr.TabIndex = 100014
        Me.lblÜberwNr.Text = "Label14"
        Me.lblÜberwNr.Visible = False
        '
        'grpBuchungsTeil
        '
        Me.grpBuchungsTeil.Controls.Add(Me.optSettingsKontenData)
        Me.grpBuchungsTeil.Controls.Add(Me.grpOptionen)
        Me.grpBuchungsTeil.Controls.Add(Me.lblKreditKtoNrBezeich)
        Me.grpBuchungsTeil.Controls.Add(Me.inpUeKreditKtoNr)
        Me.grpBuchungsTeil.Controls.Add(Me.inpUeUstBetrag)
        Me.grpBuchungsTeil.Controls.Add(Me.lblUstVorstProzentText)
        Me.grpBuchungsTeil.Controls.Add(Me.lblUeUstKonrBez)
        Me.grpBuchungsTeil.Controls.Add(Me.lblKtoNrBezeich)
        Me.grpBuchungsTeil.Controls.Add(Me.lblGegKtoNrBez)
        Me.grpBuchungsTeil.Controls.Add(Me.lblObjAnschr)
        Me.grpBuchungsTeil.Controls.Add(Me.lblUeUstKonr)
        Me.grpBuchungsTeil.Controls.Add(Me.inpUeBuText2)
        Me.grpBuchungsTeil.Controls.Add(Me.inpUeBuText1)
        Me.grpBuchungsTeil.Controls.Add(Me.inpUeUstProz)
        Me.grpBuchungsTeil.Controls.Add(Me.inpUeKtonr)
        Me.grpBuchungsTeil.Controls.Add(Me.inpUeGegKtonr)
        Me.grpBuchungsTeil.Controls.Add(Me.inpUeObnr)
        Me.grpBuchungsTeil.Controls.Add(Me.inpUeBelegNr)
        Me.grpBuchungsTeil.Controls.Add(Me.Label23)
        Me.grpBuchungsTeil.Controls.Add(Me.lblUstVorstBetragText)
        Me.grpBuchungsTeil.Controls.Add(Me.lblUstVorstKontoNrText)
        Me.grpBuchungsTeil.Controls.Add(Me.lblKtoNrTxt)
        Me.grpBuchungsTeil.Controls.Add(Me.Label19)
        Me.grpBuchungsTeil.Controls.Add(Me.Label18)
        Me.grpBuchungsTeil.Controls.Add(Me.Label17)
        Me.grpBuchungsTeil.Location = New System.Drawing.Point(12, 438)
        Me.grpBuchungsTeil.Name = "grpBuchungsTeil"
        Me.grpBuchungsTeil.Size = New System.Drawing.Size(1094, 255)
        Me.grpBuchungsTeil.TabIndex = 100002
        Me.grpBuchungsTeil.TabStop = False
        Me.grpBuchungsTeil.Text = "Buchungsteil"
        '
        'optSettingsKontenData
        '
        Me.optSettingsKontenData.AutoSize = True
        Me.optSettingsKontenData.Location = New System.Drawing.Point(711, 238)
        Me.optSettingsKontenData.Name = "optSettingsKontenData"
        Me.optSettingsKontenData.Size = New System.Drawing.Size(248, 17)
        Me.optSettingsKontenData.TabIndex = 42
        Me.optSettingsKontenData.TabStop = False
        Me.optSettingsKontenData.Text = "Nicht vorhandene Bankkontendaten speichern"
        Me.optSettingsKontenData.UseVisualStyleBackColor = True
        Me.optSettingsKontenData.Visible = False
        '
        'grpOptionen
        '
        Me.grpOptionen.Controls.Add(Me.inpSkontoKontoNrObj)
        Me.grpOptionen.Controls.Add(Me.Label15)
        Me.grpOptionen.Controls.Add(Me.inpSkontoKontoNrKanzl)
        Me.grpOptionen.Controls.Add(Me.optSettingsFelderÜbern)
        Me.grpOptionen.Controls.Add(Me.optSettingsBuErfass)
        Me.grpOptionen.Controls.Add(Me.Label37)
        Me.grpOptionen.Controls.Add(Me.cmbSettingsBuchArt)
        Me.grpOptionen.Controls.Add(Me.Label36)
        Me.grpOptionen.Location = New System.Drawing.Point(563, 51)
        Me.grpOptionen.Name = "grpOptionen"
        Me.grpOptionen.Size = New System.Drawing.Size(511, 184)
        Me.grpOptionen.TabIndex = 32
        Me.grpOptionen.TabStop = False
        Me.grpOptionen.Text = "Optionen"
        '
        'inpSkontoKontoNrObj
        '
        Me.inpSkontoKontoNrObj.AnzDezimalzahlen = 0
        Me.inpSkontoKontoNrObj.BearbNummer = 0
        Me.inpSkontoKontoNrObj.Fehlermeldungen = False
        Me.inpSkontoKontoNrObj.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpSkontoKontoNrObj.KeinMinus = True
        Me.inpSkontoKontoNrObj.KeinTausendPkt = True
        Me.inpSkontoKontoNrObj.Location = New System.Drawing.Point(235, 105)
        Me.inpSkontoKontoNrObj.MaxWert = New Decimal(10)
        Me.inpSkontoKontoNrObj.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSkontoKontoNrObj.Name = "inpSkontoKontoNrObj"
        Me.inpSkontoKontoNrObj.NullerDatumMitBuchungsJahr = 0
        Me.inpSkontoKontoNrObj.oldWert = Nothing
        Me.inpSkontoKontoNrObj.Size = New System.Drawing.Size(122, 20)
        Me.inpSkontoKontoNrObj.TabIndex = 41
        Me.inpSkontoKontoNrObj.TabStop = False
        Me.inpSkontoKontoNrObj.WertVorStellen = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(9, 112)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(152, 13)
        Me.Label15.TabIndex = 40
        Me.Label15.Text = "Skonto-Kontonummer Objekte:"
        '
        'inpSkontoKontoNrKanzl
        '
        Me.inpSkontoKontoNrKanzl.AnzDezimalzahlen = 0
        Me.inpSkontoKontoNrKanzl.BearbNummer = 0
        Me.inpSkontoKontoNrKanzl.Fehlermeldungen = False
        Me.inpSkontoKontoNrKanzl.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpSkontoKontoNrKanzl.KeinMinus = True
        Me.inpSkontoKontoNrKanzl.KeinTausendPkt = True
        Me.inpSkontoKontoNrKanzl.Location = New System.Drawing.Point(235, 81)
        Me.inpSkontoKontoNrKanzl.MaxWert = New Decimal(10)
        Me.inpSkontoKontoNrKanzl.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSkontoKontoNrKanzl.Name = "inpSkontoKontoNrKanzl"
        Me.inpSkontoKontoNrKanzl.NullerDatumMitBuchungsJahr = 0
        Me.inpSkontoKontoNrKanzl.oldWert = Nothing
        Me.inpSkontoKontoNrKanzl.Size = New System.Drawing.Size(122, 20)
        Me.inpSkontoKontoNrKanzl.TabIndex = 39
        Me.inpSkontoKontoNrKanzl.TabStop = False
        Me.inpSkontoKontoNrKanzl.WertVorStellen = False
        '
        'optSettingsFelderÜbern
        '
        Me.optSettingsFelderÜbern.Location = New System.Drawing.Point(12, 138)
        Me.optSettingsFelderÜbern.Name = "optSettingsFelderÜbern"
        Me.optSettingsFelderÜbern.Size = New System.Drawing.Size(488, 36)
        Me.optSettingsFelderÜbern.TabIndex = 37
        Me.optSettingsFelderÜbern.TabStop = False
        Me.optSettingsFelderÜbern.Text = "die Felder ""Hausbank Bankleitz, Hausbank Kontonr und Überw.datum"" in nächste Überweisung über" &
    "nehmen und vorschlagen "
        Me.optSettingsFelderÜbern.UseVisualStyleBackColor = True
        '
        'optSettingsBuErfass
        '
        Me.optSettingsBuErfass.Location = New System.Drawing.Point(12, 23)
        Me.optSettingsBuErfass.Name = "optSettingsBuErfass"
        Me.optSettingsBuErfass.Size = New System.Drawing.Size(418, 25)
        Me.optSettingsBuErfass.TabIndex = 36
        Me.optSettingsBuErfass.TabStop = False
        Me.optSettingsBuErfass.Text = "Buchungsautomatik aktiv (Buchungsdaten mit Überweisung miterfassen)"
        Me.optSettingsBuErfass.UseVisualStyleBackColor = True
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(9, 84)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(149, 13)
        Me.Label37.TabIndex = 34
        Me.Label37.Text = "Skonto-Kontonummer Kanzlei:"
        '
        'cmbSettingsBuchArt
        '
        Me.cmbSettingsBuchArt.FormattingEnabled = True
        Me.cmbSettingsBuchArt.Location = New System.Drawing.Point(235, 54)
        Me.cmbSettingsBuchArt.Name = "cmbSettingsBuchArt"
        Me.cmbSettingsBuchArt.Size = New System.Drawing.Size(209, 21)
        Me.cmbSettingsBuchArt.TabIndex = 33
        Me.cmbSettingsBuchArt.TabStop = False
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(9, 57)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(213, 13)
        Me.Label36.TabIndex = 32
        Me.Label36.Text = "Überwiegende Buchungsart: (für Vorschlag)"
        '
        'lblKreditKtoNrBezeich
        '
        Me.lblKreditKtoNrBezeich.AutoSize = True
        Me.lblKreditKtoNrBezeich.Location = New System.Drawing.Point(283, 123)
        Me.lblKreditKtoNrBezeich.Name = "lblKreditKtoNrBezeich"
        Me.lblKreditKtoNrBezeich.Size = New System.Drawing.Size(14, 13)
        Me.lblKreditKtoNrBezeich.TabIndex = 31
        Me.lblKreditKtoNrBezeich.Text = "#"
        Me.lblKreditKtoNrBezeich.Visible = False
        '
        'inpUeKreditKtoNr
        '
        Me.inpUeKreditKtoNr.AnzDezimalzahlen = 0
        Me.inpUeKreditKtoNr.BearbNummer = 0
        Me.inpUeKreditKtoNr.Fehlermeldungen = False
        Me.inpUeKreditKtoNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpUeKreditKtoNr.KeinMinus = False
        Me.inpUeKreditKtoNr.KeinTausendPkt = False
        Me.inpUeKreditKtoNr.Location = New System.Drawing.Point(164, 120)
        Me.inpUeKreditKtoNr.MaxWert = New Decimal(9)
        Me.inpUeKreditKtoNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUeKreditKtoNr.Name = "inpUeKreditKtoNr"
        Me.inpUeKreditKtoNr.NullerDatumMitBuchungsJahr = 0
        Me.inpUeKreditKtoNr.oldWert = Nothing
        Me.inpUeKreditKtoNr.Size = New System.Drawing.Size(105, 20)
        Me.inpUeKreditKtoNr.TabIndex = 21
        Me.inpUeKreditKtoNr.Text = "0"
        Me.inpUeKreditKtoNr.Visible = False
        Me.inpUeKreditKtoNr.WertVorStellen = False
        '
        'inpUeUstBetrag
        '
        Me.inpUeUstBetrag.AnzDezimalzahlen = 2
        Me.inpUeUstBetrag.BearbNummer = 0
        Me.inpUeUstBetrag.Fehlermeldungen = False
        Me.inpUeUstBetrag.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpUeUstBetrag.KeinMinus = False
        Me.inpUeUstBetrag.KeinTausendPkt = False
        Me.inpUeUstBetrag.Location = New System.Drawing.Point(286, 167)
        Me.inpUeUstBetrag.MaxWert = New Decimal(12)
        Me.inpUeUstBetrag.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUeUstBetrag.Name = "inpUeUstBetrag"
        Me.inpUeUstBetrag.NullerDatumMitBuchungsJahr = 0
        Me.inpUeUstBetrag.oldWert = Nothing
        Me.inpUeUstBetrag.Size = New System.Drawing.Size(79, 20)
        Me.inpUeUstBetrag.TabIndex = 24
        Me.inpUeUstBetrag.Text = "0,00"
        Me.inpUeUstBetrag.WertVorStellen = False
        '
        'lblUstVorstProzentText
        '
        Me.lblUstVorstProzentText.AutoSize = True
        Me.lblUstVorstProzentText.Location = New System.Drawing.Point(212, 170)
        Me.lblUstVorstProzentText.Name = "lblUstVorstProzentText"
        Me.lblUstVorstProzentText.Size = New System.Drawing.Size(68, 13)
        Me.lblUstVorstProzentText.TabIndex = 28
        Me.lblUstVorstProzentText.Text = "Vorst.Betrag:"
        '
        'lblUeUstKonrBez
        '
        Me.lblUeUstKonrBez.AutoSize = True
        Me.lblUeUstKonrBez.Location = New System.Drawing.Point(283, 146)
        Me.lblUeUstKonrBez.Name = "lblUeUstKonrBez"
        Me.lblUeUstKonrBez.Size = New System.Drawing.Size(14, 13)
        Me.lblUeUstKonrBez.TabIndex = 27
        Me.lblUeUstKonrBez.Text = "#"
        '
        'lblKtoNrBezeich
        '
        Me.lblKtoNrBezeich.AutoSize = True
        Me.lblKtoNrBezeich.Location = New System.Drawing.Point(283, 123)
        Me.lblKtoNrBezeich.Name = "lblKtoNrBezeich"
        Me.lblKtoNrBezeich.Size = New System.Drawing.Size(14, 13)
        Me.lblKtoNrBezeich.TabIndex = 26
        Me.lblKtoNrBezeich.Text = "#"
        '
        'lblGegKtoNrBez
        '
        Me.lblGegKtoNrBez.AutoSize = True
        Me.lblGegKtoNrBez.Location = New System.Drawing.Point(283, 99)
        Me.lblGegKtoNrBez.Name = "lblGegKtoNrBez"
        Me.lblGegKtoNrBez.Size = New System.Drawing.Size(14, 13)
        Me.lblGegKtoNrBez.TabIndex = 25
        Me.lblGegKtoNrBez.Text = "#"
        '
        'lblObjAnschr
        '
        Me.lblObjAnschr.AutoSize = True
        Me.lblObjAnschr.Location = New System.Drawing.Point(283, 75)
        Me.lblObjAnschr.Name = "lblObjAnschr"
        Me.lblObjAnschr.Size = New System.Drawing.Size(14, 13)
        Me.lblObjAnschr.TabIndex = 24
        Me.lblObjAnschr.Text = "#"
        '
        'lblUeUstKonr
        '
        Me.lblUeUstKonr.AutoSize = True
        Me.lblUeUstKonr.Location = New System.Drawing.Point(161, 146)
        Me.lblUeUstKonr.Name = "lblUeUstKonr"
        Me.lblUeUstKonr.Size = New System.Drawing.Size(14, 13)
        Me.lblUeUstKonr.TabIndex = 23
        Me.lblUeUstKonr.Text = "#"
        '
        'inpUeBuText2
        '
        Me.inpUeBuText2.AnzDezimalzahlen = 0
        Me.inpUeBuText2.BearbNummer = 0
        Me.inpUeBuText2.Fehlermeldungen = False
        Me.inpUeBuText2.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpUeBuText2.KeinMinus = False
        Me.inpUeBuText2.KeinTausendPkt = False
        Me.inpUeBuText2.Location = New System.Drawing.Point(164, 212)
        Me.inpUeBuText2.MaxWert = New Decimal(40)
        Me.inpUeBuText2.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUeBuText2.Name = "inpUeBuText2"
        Me.inpUeBuText2.NullerDatumMitBuchungsJahr = 0
        Me.inpUeBuText2.oldWert = Nothing
        Me.inpUeBuText2.Size = New System.Drawing.Size(375, 20)
        Me.inpUeBuText2.TabIndex = 26
        Me.inpUeBuText2.WertVorStellen = False
        '
        'inpUeBuText1
        '
        Me.inpUeBuText1.AnzDezimalzahlen = 0
        Me.inpUeBuText1.BearbNummer = 0
        Me.inpUeBuText1.Fehlermeldungen = False
        Me.inpUeBuText1.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpUeBuText1.KeinMinus = False
        Me.inpUeBuText1.KeinTausendPkt = False
        Me.inpUeBuText1.Location = New System.Drawing.Point(164, 191)
        Me.inpUeBuText1.MaxWert = New Decimal(80)
        Me.inpUeBuText1.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUeBuText1.Name = "inpUeBuText1"
        Me.inpUeBuText1.NullerDatumMitBuchungsJahr = 0
        Me.inpUeBuText1.oldWert = Nothing
        Me.inpUeBuText1.Size = New System.Drawing.Size(375, 20)
        Me.inpUeBuText1.TabIndex = 25
        Me.inpUeBuText1.WertVorStellen = False
        '
        'inpUeUstProz
        '
        Me.inpUeUstProz.AnzDezimalzahlen = 2
        Me.inpUeUstProz.BearbNummer = 0
        Me.inpUeUstProz.Fehlermeldungen = False
        Me.inpUeUstProz.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpUeUstProz.KeinMinus = True
        Me.inpUeUstProz.KeinTausendPkt = True
        Me.inpUeUstProz.Location = New System.Drawing.Point(164, 167)
        Me.inpUeUstProz.MaxWert = New Decimal(5)
        Me.inpUeUstProz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUeUstProz.Name = "inpUeUstProz"
        Me.inpUeUstProz.NullerDatumMitBuchungsJahr = 0
        Me.inpUeUstProz.oldWert = Nothing
        Me.inpUeUstProz.Size = New System.Drawing.Size(41, 20)
        Me.inpUeUstProz.TabIndex = 23
        Me.inpUeUstProz.Text = "0,00"
        Me.inpUeUstProz.WertVorStellen = False
        '
        'inpUeKtonr
        '
        Me.inpUeKtonr.AnzDezimalzahlen = 0
        Me.inpUeKtonr.BearbNummer = 0
        Me.inpUeKtonr.Fehlermeldungen = False
        Me.inpUeKtonr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpUeKtonr.KeinMinus = False
        Me.inpUeKtonr.KeinTausendPkt = False
        Me.inpUeKtonr.Location = New System.Drawing.Point(164, 120)
        Me.inpUeKtonr.MaxWert = New Decimal(6)
        Me.inpUeKtonr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUeKtonr.Name = "inpUeKtonr"
        Me.inpUeKtonr.NullerDatumMitBuchungsJahr = 0
        Me.inpUeKtonr.oldWert = Nothing
        Me.inpUeKtonr.Size = New System.Drawing.Size(105, 20)
        Me.inpUeKtonr.TabIndex = 22
        Me.inpUeKtonr.WertVorStellen = False
        '
        'inpUeGegKtonr
        '
        Me.inpUeGegKtonr.AnzDezimalzahlen = 0
        Me.inpUeGegKtonr.BearbNummer = 0
        Me.inpUeGegKtonr.Fehlermeldungen = False
        Me.inpUeGegKtonr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpUeGegKtonr.KeinMinus = False
        Me.inpUeGegKtonr.KeinTausendPkt = False
        Me.inpUeGegKtonr.Location = New System.Drawing.Point(164, 96)
        Me.inpUeGegKtonr.MaxWert = New Decimal(6)
        Me.inpUeGegKtonr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUeGegKtonr.Name = "inpUeGegKtonr"
        Me.inpUeGegKtonr.NullerDatumMitBuchungsJahr = 0
        Me.inpUeGegKtonr.oldWert = Nothing
        Me.inpUeGegKtonr.Size = New System.Drawing.Size(105, 20)
        Me.inpUeGegKtonr.TabIndex = 20
        Me.inpUeGegKtonr.Text = "0"
        Me.inpUeGegKtonr.WertVorStellen = False
        '
        'inpUeObnr
        '
        Me.inpUeObnr.AnzDezimalzahlen = 0
        Me.inpUeObnr.BearbNummer = 0
        Me.inpUeObnr.Fehlermeldungen = False
        Me.inpUeObnr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpUeObnr.KeinMinus = True
        Me.inpUeObnr.KeinTausendPkt = True
        Me.inpUeObnr.Location = New System.Drawing.Point(164, 72)
        Me.inpUeObnr.MaxWert = New Decimal(5)
        Me.inpUeObnr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUeObnr.Name = "inpUeObnr"
        Me.inpUeObnr.NullerDatumMitBuchungsJahr = 0
        Me.inpUeObnr.oldWert = Nothing
        Me.inpUeObnr.Size = New System.Drawing.Size(62, 20)
        Me.inpUeObnr.TabIndex = 19
        Me.inpUeObnr.Text = "0"
        Me.inpUeObnr.WertVorStellen = False
        '
        'inpUeBelegNr
        '
        Me.inpUeBelegNr.AnzDezimalzahlen = 0
        Me.inpUeBelegNr.BearbNummer = 0
        Me.inpUeBelegNr.Fehlermeldungen = False
        Me.inpUeBelegNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpUeBelegNr.KeinMinus = True
        Me.inpUeBelegNr.KeinTausendPkt = True
        Me.inpUeBelegNr.Location = New System.Drawing.Point(164, 48)
        Me.inpUeBelegNr.MaxWert = New Decimal(5)
        Me.inpUeBelegNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUeBelegNr.Name = "inpUeBelegNr"
        Me.inpUeBelegNr.NullerDatumMitBuchungsJahr = 0
        Me.inpUeBelegNr.oldWert = Nothing
        Me.inpUeBelegNr.Size = New System.Drawing.Size(62, 20)
        Me.inpUeBelegNr.TabIndex = 18
        Me.inpUeBelegNr.Text = "0"
        Me.inpUeBelegNr.WertVorStellen = False
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(12, 194)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(75, 13)
        Me.Label23.TabIndex = 14
        Me.Label23.Text = "Buchungstext:"
        '
        'lblUstVorstBetragText
        '
        Me.lblUstVorstBetragText.AutoSize = True
        Me.lblUstVorstBetragText.Location = New System.Drawing.Point(12, 170)
        Me.lblUstVorstBetragText.Name = "lblUstVorstBetragText"
        Me.lblUstVorstBetragText.Size = New System.Drawing.Size(73, 13)
        Me.lblUstVorstBetragText.TabIndex = 12
        Me.lblUstVorstBetragText.Text = "Vorst.Prozent:"
        '
        'lblUstVorstKontoNrText
        '
        Me.lblUstVorstKontoNrText.AutoSize = True
        Me.lblUstVorstKontoNrText.Location = New System.Drawing.Point(12, 146)
        Me.lblUstVorstKontoNrText.Name = "lblUstVorstKontoNrText"
        Me.lblUstVorstKontoNrText.Size = New System.Drawing.Size(76, 13)
        Me.lblUstVorstKontoNrText.TabIndex = 10
        Me.lblUstVorstKontoNrText.Text = "Vorst.KontoNr:"
        '
        'lblKtoNrTxt
        '
        Me.lblKtoNrTxt.AutoSize = True
        Me.lblKtoNrTxt.Location = New System.Drawing.Point(12, 123)
        Me.lblKtoNrTxt.Name = "lblKtoNrTxt"
        Me.lblKtoNrTxt.Size = New System.Drawing.Size(76, 13)
        Me.lblKtoNrTxt.TabIndex = 8
        Me.lblKtoNrTxt.Text = "SachkontoNr.:"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(12, 99)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(111, 13)
        Me.Label19.TabIndex = 6
        Me.Label19.Text = "Bank GegenkontoNr.:"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(12, 75)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(78, 13)
        Me.Label18.TabIndex = 4
        Me.Label18.Text = "Objektnummer:"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(12, 51)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(37, 13)
        Me.Label17.TabIndex = 2
        Me.Label17.Text = "Beleg:"
        '
        'lblAnzÜberweisungen
        '
        Me.lblAnzÜberweisungen.AutoSize = True
        Me.lblAnzÜberweisungen.Location = New System.Drawing.Point(1034, 54)
        Me.lblAnzÜberweisungen.Name = "lblAnzÜberweisungen"
        Me.lblAnzÜberweisungen.Size = New System.Drawing.Size(14, 13)
        Me.lblAnzÜberweisungen.TabIndex = 100005
        Me.lblAnzÜberweisungen.Text = "#"
        Me.lblAnzÜberweisungen.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblAnzÜberweisungenTxt
        '
        Me.lblAnzÜberweisungenTxt.AutoSize = True
        Me.lblAnzÜberweisungenTxt.Location = New System.Drawing.Point(914, 54)
        Me.lblAnzÜberweisungenTxt.Name = "lblAnzÜberweisungenTxt"
        Me.lblAnzÜberweisungenTxt.Size = New System.Drawing.Size(119, 13)
        Me.lblAnzÜberweisungenTxt.TabIndex = 100004
        Me.lblAnzÜberweisungenTxt.Text = "Anzahl Überweisungen:"
        '
        'lblLeerInfo
        '
        Me.lblLeerInfo.AutoSize = True
        Me.lblLeerInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblLeerInfo.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLeerInfo.Location = New System.Drawing.Point(829, 54)
        Me.lblLeerInfo.Name = "lblLeerInfo"
        Me.lblLeerInfo.Size = New System.Drawing.Size(67, 13)
        Me.lblLeerInfo.TabIndex = 100003
        Me.lblLeerInfo.Text = "lblLeerInfo"
        Me.lblLeerInfo.Visible = False
        '
        'lblVorratsÜberwNr
        '
        Me.lblVorratsÜberwNr.AutoSize = True
        Me.lblVorratsÜberwNr.Location = New System.Drawing.Point(410, 57)
        Me.lblVorratsÜberwNr.Name = "lblVorratsÜberwNr"
        Me.lblVorratsÜberwNr.Size = New System.Drawing.Size(14, 13)
        Me.lblVorratsÜberwNr.TabIndex = 100011
        Me.lblVorratsÜberwNr.Text = "#"
        '
        'lblVorratsÜberwNrText
        '
        Me.lblVorratsÜberwNrText.AutoSize = True
        Me.lblVorratsÜberwNrText.Location = New System.Drawing.Point(321, 57)
        Me.lblVorratsÜberwNrText.Name = "lblVorratsÜberwNrText"
        Me.lblVorratsÜberwNrText.Size = New System.Drawing.Size(83, 13)
        Me.lblVorratsÜberwNrText.TabIndex = 100010
        Me.lblVorratsÜberwNrText.Text = "Überw.Nummer:"
        '
        'inpUeDurchfMerkmal
        '
        Me.inpUeDurchfMerkmal.AnzDezimalzahlen = 0
        Me.inpUeDurchfMerkmal.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.inpUeDurchfMerkmal.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.inpUeDurchfMerkmal.BearbNummer = 0
        Me.inpUeDurchfMerkmal.Fehlermeldungen = False
        Me.inpUeDurchfMerkmal.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpUeDurchfMerkmal.KeinMinus = True
        Me.inpUeDurchfMerkmal.KeinTausendPkt = True
        Me.inpUeDurchfMerkmal.Location = New System.Drawing.Point(144, 54)
        Me.inpUeDurchfMerkmal.MaxWert = New Decimal(20)
        Me.inpUeDurchfMerkmal.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpUeDurchfMerkmal.Name = "inpUeDurchfMerkmal"
        Me.inpUeDurchfMerkmal.NullerDatumMitBuchungsJahr = 0
        Me.inpUeDurchfMerkmal.oldWert = Nothing
        Me.inpUeDurchfMerkmal.Size = New System.Drawing.Size(173, 20)
        Me.inpUeDurchfMerkmal.TabIndex = 100009
        Me.inpUeDurchfMerkmal.WertVorStellen = False
        '
        'lblVorratsÜberw
        '
        Me.lblVorratsÜberw.AutoSize = True
        Me.lblVorratsÜberw.Location = New System.Drawing.Point(24, 57)
        Me.lblVorratsÜberw.Name = "lblVorratsÜberw"
        Me.lblVorratsÜberw.Size = New System.Drawing.Size(114, 13)
        Me.lblVorratsÜberw.TabIndex = 100008
        Me.lblVorratsÜberw.Text = "Überw.Bestandsname:"
        '
        'SelÜberwNr
        '
        Me.SelÜberwNr.AnzDezimalzahlen = 0
        Me.SelÜberwNr.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.SelÜberwNr.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.CustomSource
        Me.SelÜberwNr.BackColor = System.Drawing.SystemColors.Window
        Me.SelÜberwNr.BearbNummer = 0
        Me.SelÜberwNr.Fehlermeldungen = False
        Me.SelÜberwNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.SelÜberwNr.ForeColor = System.Drawing.SystemColors.Window
        Me.SelÜberwNr.KeinMinus = True
        Me.SelÜberwNr.KeinTausendPkt = True
        Me.SelÜberwNr.Location = New System.Drawing.Point(142, 54)
        Me.SelÜberwNr.MaxWert = New Decimal(15)
        Me.SelÜberwNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SelÜberwNr.Name = "SelÜberwNr"
        Me.SelÜberwNr.NullerDatumMitBuchungsJahr = 0
        Me.SelÜberwNr.oldWert = Nothing
        Me.SelÜberwNr.Size = New System.Drawing.Size(78, 20)
        Me.SelÜberwNr.TabIndex = 100007
        Me.SelÜberwNr.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        Me.SelÜberwNr.WertVorStellen = False
        '
        'lblÜberweis
        '
        Me.lblÜberweis.AutoSize = True
        Me.lblÜberweis.Location = New System.Drawing.Point(22, 57)
        Me.lblÜberweis.Name = "lblÜberweis"
        Me.lblÜberweis.Size = New System.Drawing.Size(114, 13)
        Me.lblÜberweis.TabIndex = 100006
        Me.lblÜberweis.Text = "Überweisungsnummer:"
        '
        'lblUeNrText
        '
        Me.lblUeNrText.AutoSize = True
        Me.lblUeNrText.Location = New System.Drawing.Point(25, 57)
        Me.lblUeNrText.Name = "lblUeNrText"
        Me.lblUeNrText.Size = New System.Drawing.Size(114, 13)
        Me.lblUeNrText.TabIndex = 100012
        Me.lblUeNrText.Text = "Überweisungsnummer:"
        '
        'cmbUeBuchArt
        '
        Me.cmbUeBuchArt.DisabledItems = CType(resources.GetObject("cmbUeBuchArt.DisabledItems"), System.Collections.Generic.List(Of String))
        Me.cmbUeBuchArt.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbUeBuchArt.FormattingEnabled = True
        Me.cmbUeBuchArt.IsDisabled = CType(resources.GetObject("cmbUeBuchArt.IsDisabled"), System.Collections.Generic.List(Of Boolean))
        Me.cmbUeBuchArt.Location = New System.Drawing.Point(582, 54)
        Me.cmbUeBuchArt.Name = "cmbUeBuchArt"
        Me.cmbUeBuchArt.Size = New System.Drawing.Size(210, 21)
        Me.cmbUeBuchArt.TabIndex = 100021
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(503, 57)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(70, 13)
        Me.Label16.TabIndex = 100020
        Me.Label16.Text = "Buchungsart:"
        '
        'lblUeVorratPaket
        '
        Me.lblUeVorratPaket.AutoSize = True
        Me.lblUeVorratPaket.Location = New System.Drawing.Point(227, 57)
        Me.lblUeVorratPaket.Name = "lblUeVorratPaket"
        Me.lblUeVorratPaket.Size = New System.Drawing.Size(99, 13)
        Me.lblUeVorratPaket.TabIndex = 100022
        Me.lblUeVorratPaket.Text = "{{ UeVorratPaket }}"
        Me.lblUeVorratPaket.Visible = False
        '
        'frmÜberweis
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1134, 703)
        Me.Controls.Add(Me.lblUeVorratPaket)
        Me.Controls.Add(Me.cmbUeBuchArt)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.lblUeNrText)
        Me.Controls.Add(Me.lblVorratsÜberwNr)
        Me.Controls.Add(Me.lblVorratsÜberwNrText)
        Me.Controls.Add(Me.lblSktoBetrag)
        Me.Controls.Add(Me.inpUeDurchfMerkmal)
        Me.Controls.Add(Me.lblSktoText)
        Me.Controls.Add(Me.lblVorratsÜberw)
        Me.Controls.Add(Me.lblÜberw)
        Me.Controls.Add(Me.SelÜberwNr)
        Me.Controls.Add(Me.lblÜberwNr)
        Me.Controls.Add(Me.lblÜberweis)
        Me.Controls.Add(Me.lblAnzÜberweisungen)
        Me.Controls.Add(Me.lblAnzÜberweisungenTxt)
        Me.Controls.Add(Me.lblLeerInfo)
        Me.Controls.Add(Me.grpBuchungsTeil)
        Me.Controls.Add(Me.grpUeberwTeil)
        Me.Controls.Add(Me.lblShowUeTexte)
        Me.Name = "frmÜberweis"
        Me.Text = "frmÜberweis"
        Me.Controls.SetChildIndex(Me.lblShowUeTexte, 0)
        Me.Controls.SetChildIndex(Me.grpUeberwTeil, 0)
        Me.Controls.SetChildIndex(Me.grpBuchungsTeil, 0)
        Me.Controls.SetChildIndex(Me.lblLeerInfo, 0)
        Me.Controls.SetChildIndex(Me.lblAnzÜberweisungenTxt, 0)
        Me.Controls.SetChildIndex(Me.lblAnzÜberweisungen, 0)
        Me.Controls.SetChildIndex(Me.lblÜberweis, 0)
        Me.Controls.SetChildIndex(Me.lblÜberwNr, 0)
        Me.Controls.SetChildIndex(Me.SelÜberwNr, 0)
        Me.Controls.SetChildIndex(Me.lblÜberw, 0)
        Me.Controls.SetChildIndex(Me.lblVorratsÜberw, 0)
        Me.Controls.SetChildIndex(Me.lblSktoText, 0)
        Me.Controls.SetChildIndex(Me.inpUeDurchfMerkmal, 0)
        Me.Controls.SetChildIndex(Me.lblSktoBetrag, 0)
        Me.Controls.SetChildIndex(Me.lblVorratsÜberwNrText, 0)
        Me.Controls.SetChildIndex(Me.lblVorratsÜberwNr, 0)
        Me.Controls.SetChildIndex(Me.lblUeNrText, 0)
        Me.Controls.SetChildIndex(Me.Label16, 0)
        Me.Controls.SetChildIndex(Me.cmbUeBuchArt, 0)
        Me.Controls.SetChildIndex(Me.lblUeVorratPaket, 0)
        Me.grpUeberwTeil.ResumeLayout(False)
        Me.grpZusatzTexte.ResumeLayout(False)
        Me.grpZusatzTexte.PerformLayout()
        Me.grpUeErfasssen.ResumeLayout(False)
        Me.grpUeErfasssen.PerformLayout()
        CType(Me.picInfoSkto, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpEmpfaenger.ResumeLayout(False)
        Me.grpEmpfaenger.PerformLayout()
        Me.grpHausBank.ResumeLayout(False)
        Me.grpHausBank.PerformLayout()
        Me.grpBuchungsTeil.ResumeLayout(False)
        Me.grpBuchungsTeil.PerformLayout()
        Me.grpOptionen.ResumeLayout(False)
        Me.grpOptionen.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
