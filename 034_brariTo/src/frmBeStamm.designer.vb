Partial Class frmBeStamm
    Inherits quariRa.hvwStandardForm

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SelObjNr = New InputFeld.InputField()
        Me.SelBeNr = New InputFeld.InputField()
        Me.SelBnNr = New InputFeld.InputField()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblBnName = New System.Windows.Forms.Label()
        Me.lblBnAdresse = New System.Windows.Forms.Label()
        Me.lblBnBezugsDatum = New System.Windows.Forms.Label()
        Me.lblBnAuszugsDatum = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TabControl = New System.Windows.Forms.TabControl()
        Me.tabBeStamm = New System.Windows.Forms.TabPage()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.grpBEArtTypus = New System.Windows.Forms.GroupBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.cmbBeArt = New System.Windows.Forms.ComboBox()
        Me.cmbBeTypus = New System.Windows.Forms.ComboBox()
        Me.inpBeFreiesFeld = New InputFeld.InputField()
        Me.inpBeTelefonNr = New InputFeld.InputField()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.grpWertsich = New System.Windows.Forms.GroupBox()
        Me.inpBeLtztIndexDatum = New InputFeld.InputField()
        Me.cmbBundesland = New System.Windows.Forms.ComboBox()
        Me.cmbEhbJN = New System.Windows.Forms.ComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.inpBeTlProz = New InputFeld.InputField()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.inpBeLtztIndex = New InputFeld.InputField()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.inpBeWsPrfMon = New InputFeld.InputField()
        Me.cmbIndexArt = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.cmbMrgTypus = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.grpBeAdresse = New System.Windows.Forms.GroupBox()
        Me.inpBeOrt = New InputFeld.InputField()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.inpBeNationalitätSymb = New InputFeld.InputField()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.inpBePlz = New InputFeld.InputField()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.inpBeTuerNr = New InputFeld.InputField()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.inpBeStock = New InputFeld.InputField()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.inpBeStiege = New InputFeld.InputField()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.inpBeBlock = New InputFeld.InputField()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.inpBeStrasse = New InputFeld.InputField()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.tabBeVorschr = New System.Windows.Forms.TabPage()
        Me.lblStaffelmieteHeader = New System.Windows.Forms.Label()
        Me.grdStaffelmiete = New System.Windows.Forms.DataGridView()
        Me.DataGridViewTextBoxColumn14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.progBarVoTeilen = New System.Windows.Forms.ProgressBar()
        Me.inpBeRestguth = New InputFeld.InputField()
        Me.lblGutHabenrest = New System.Windows.Forms.Label()
        Me.lblVoBrutto = New System.Windows.Forms.Label()
        Me.lblVoMwst = New System.Windows.Forms.Label()
        Me.lblVoNetto = New System.Windows.Forms.Label()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.lblVoVonBis = New System.Windows.Forms.Label()
        Me.grdVorschr = New System.Windows.Forms.DataGridView()
        Me.colPoPos = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPoNr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPoBezeich = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPoVar = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPoObjSumme = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPoWährung = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPoBetrag = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPoMw = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPoMwst = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPoSchl = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPoSchlBez = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPoSchlBetr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPoFremdW = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colVonDatum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBisDatum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colNeuerBetrag = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colNullsetzung = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.tsVorschreibung = New System.Windows.Forms.MenuStrip()
        Me.mnuVoTeilen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTeilungAufheben = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVonBis1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVonBis2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNeukalk = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsVoNeuKalkAbbr = New System.Windows.Forms.ToolStripButton()
        Me.tsVoNeukalk = New System.Windows.Forms.ToolStripButton()
        Me.tsVoNeuKalkDD = New System.Windows.Forms.ToolStripDropDownButton()
        Me.KalkulationOHNEEndeDatumToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KalkulationMITEndeDatumToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RollungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.StaffelmieteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.AbschlägeBerechnenToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPVAAbschläge = New System.Windows.Forms.ToolStripMenuItem()
        Me.tabWertsich = New System.Windows.Forms.TabPage()
        Me.cmdWsRuecksetzen = New System.Windows.Forms.Button()
        Me.grpKategorien = New System.Windows.Forms.GroupBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cmbBeUrKategorie = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmbBeKategorie = New System.Windows.Forms.ComboBox()
        Me.cmdWsSpaltengrößeAusgeben = New System.Windows.Forms.Button()
        Me.grdWertsicherung = New System.Windows.Forms.DataGridView()
        Me.colWsPoPos = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colWsPoNr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colWsPoBez = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colWsPoBetrag = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colWsVariante = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colWsIndArt = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colWsPrüfmon = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colWsLtztInd = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colWsLtztIndMon = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colWsTolProz = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colWsBlRichtw = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colWsBeLetzteWs = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tabBeSchl = New System.Windows.Forms.TabPage()
        Me.grdBeSchl = New System.Windows.Forms.DataGridView()
        Me.colSchlNr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSchlBez = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colObjSchlSumme = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSchlBetrag = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSchlAbDatum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSchlBisDatum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tabBnStamm = New System.Windows.Forms.TabPage()
        Me.lblAltEinzug = New System.Windows.Forms.Label()
        Me.inpADRTelefonNr = New InputFeld.InputField()
        Me.cmdTestAbgeichAnschriftObj = New System.Windows.Forms.Button()
        Me.grpWaermKosten = New System.Windows.Forms.GroupBox()
        Me.inpBnHKKundenNr = New InputFeld.InputField()
        Me.lblBnHKKundenNrText = New System.Windows.Forms.Label()
        Me.grpVorOption = New System.Windows.Forms.GroupBox()
        Me.cmbBnEmailVersandJN = New System.Windows.Forms.ComboBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.cmbBnVersandAdressZS = New System.Windows.Forms.ComboBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.cmbBnVorschreibArtSymbol = New ComboBoxDisabledItems.ComboBoxEx()
        Me.cmbBnVorschreibArtSymbolRename = New System.Windows.Forms.ComboBox()
        Me.grpKaution = New System.Windows.Forms.GroupBox()
        Me.inpBnBefristungsDatum = New InputFeld.InputField()
        Me.inpBnKautionBetrag = New InputFeld.InputField()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.cmbBnKautionErlagKz = New System.Windows.Forms.ComboBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.inpBnKautionDatum = New InputFeld.InputField()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.inpBnBuergeName = New InputFeld.InputField()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.inpBnFVText = New InputFeld.InputField()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.inpBnFVBLZ = New InputFeld.InputField()
        Me.grpEinAuszug = New System.Windows.Forms.GroupBox()
        Me.inpBnUebergabeDatum = New InputFeld.InputField()
        Me.inpBnBezugsdatum = New InputFeld.InputField()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.inpBnAuszugsdatum = New InputFeld.InputField()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.grpPVASAP = New System.Windows.Forms.GroupBox()
        Me.cmdEntferneZusatzText = New System.Windows.Forms.Button()
        Me.cmdNeuerZusatzText = New System.Windows.Forms.Button()
        Me.lvZusatzTexte = New System.Windows.Forms.ListView()
        Me.colZuTxtNr = New System.Windows.Forms.ColumnHeader()
        Me.colZuTxtTitel = New System.Windows.Forms.ColumnHeader()
        Me.grpBNSteuer = New System.Windows.Forms.GroupBox()
        Me.cmbBnVorsteuerkuerzung = New System.Windows.Forms.ComboBox()
        Me.cmbBnMwstProzent = New System.Windows.Forms.ComboBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.cmbBnMwstAusweis = New System.Windows.Forms.ComboBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.inpBnUID = New InputFeld.InputField()
        Me.cmdAdrÄndern = New System.Windows.Forms.Button()
        Me.lblAdressText = New System.Windows.Forms.Label()
        Me.lblAdrNr = New System.Windows.Forms.Label()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.inpBnEMail = New InputFeld.InputField()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.grpMahnung = New System.Windows.Forms.GroupBox()
        Me.chkBnMahnstufeNullStellen = New System.Windows.Forms.CheckBox()
        Me.lblLetzterMahnSaldo = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.inpBnZahlungsziel = New InputFeld.InputField()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.inpBnMahnanzahl = New InputFeld.InputField()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.inpBnMahnstufe = New InputFeld.InputField()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.inpBnStundDatum = New InputFeld.InputField()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.inpBnStundbetr = New InputFeld.InputField()
        Me.cmbBnMahngebKz = New System.Windows.Forms.ComboBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.cmbBnMahnKz = New System.Windows.Forms.ComboBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.cmbBnAnredeSymbol = New System.Windows.Forms.ComboBox()
        Me.inpBnName2 = New InputFeld.InputField()
        Me.inpBnName = New InputFeld.InputField()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.tsBNStamm = New System.Windows.Forms.MenuStrip()
        Me.mnuBnNeu = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLeerstand = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBnBildkonto = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFaDaten = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBnVorschr = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSAP = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHeizkosten = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSubBn = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsAdmin = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblAdressenObjekt = New AdressLabel.AdressLabel()
        Me.tabVersAdr = New System.Windows.Forms.TabPage()
        Me.lblVersAdressenObjekt = New AdressLabel.AdressLabel()
        Me.cmdVersAdresseÄndern = New System.Windows.Forms.Button()
        Me.lblVersAdrNr = New System.Windows.Forms.Label()
        Me.Label80 = New System.Windows.Forms.Label()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.cmbVersandAnrede = New System.Windows.Forms.ComboBox()
        Me.inpVersandName2 = New InputFeld.InputField()
        Me.inpVersandName = New InputFeld.InputField()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.inpVersandOrt = New InputFeld.InputField()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.inpVersandNationalitätSymb = New InputFeld.InputField()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.inpVersandPlz = New InputFeld.InputField()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.inpVersandTuerNr = New InputFeld.InputField()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.inpVersandStock = New InputFeld.InputField()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.inpVersandStiege = New InputFeld.InputField()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.inpVersandBlock = New InputFeld.InputField()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.inpVersandStrasse = New InputFeld.InputField()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.tsVersandAdr = New System.Windows.Forms.MenuStrip()
        Me.mnuVersAdrAnlegen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVersAdrLöschen = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblVersAdresseText = New System.Windows.Forms.Label()
        Me.tabBankverb = New System.Windows.Forms.TabPage()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.toolstripEinzug = New System.Windows.Forms.ToolStrip()
        Me.tsEzEinzugKz = New System.Windows.Forms.ToolStripSplitButton()
        Me.tsmnuEinzugNein = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmnuEinzugJa = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmnuNurGuthaben = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblEzErwuenschtAmText = New System.Windows.Forms.Label()
        Me.inpEzErwuenschtAm = New InputFeld.InputField()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.lblBankName = New System.Windows.Forms.Label()
        Me.inpEzBelegNr = New InputFeld.InputField()
        Me.cmbEzEinzugKz = New System.Windows.Forms.ComboBox()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.inpEzName = New InputFeld.InputField()
        Me.inpEzIBAN = New InputFeld.InputField()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.inpEzBankltz = New InputFeld.InputField()
        Me.inpEzBankKontoNr = New InputFeld.InputField()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.inpEzBIC = New InputFeld.InputField()
        Me.lblEzErwuenschtAmText2 = New System.Windows.Forms.Label()
        Me.tsBankverbindung = New System.Windows.Forms.MenuStrip()
        Me.mnuBankverbAnlegen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBankverbLöschen = New System.Windows.Forms.ToolStripMenuItem()
        Me.BeFreiVerw1 = New System.Windows.Forms.TabPage()
        Me.inpBeFreiVerw10 = New InputFeld.InputField()
        Me.inpBeFreiVerw9 = New InputFeld.InputField()
        Me.inpBeFreiVerw8 = New InputFeld.InputField()
        Me.inpBeFreiVerw7 = New InputFeld.InputField()
        Me.inpBeFreiVerw6 = New InputFeld.InputField()
        Me.inpBeFreiVerw5 = New InputFeld.InputField()
        Me.inpBeFreiVerw4 = New InputFeld.InputField()
        Me.inpBeFreiVerw3 = New InputFeld.InputField()
        Me.inpBeFreiVerw2 = New InputFeld.InputField()
        Me.inpBeFreiVerw1 = New InputFeld.InputField()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.BeFreiVerw2 = New System.Windows.Forms.TabPage()
        Me.inpBeFreiVerw20 = New InputFeld.InputField()
        Me.inpBeFreiVerw19 = New InputFeld.InputField()
        Me.inpBeFreiVerw18 = New InputFeld.InputField()
        Me.inpBeFreiVerw17 = New InputFeld.InputField()
        Me.inpBeFreiVerw16 = New InputFeld.InputField()
        Me.inpBeFreiVerw15 = New InputFeld.InputField()
        Me.inpBeFreiVerw14 = New InputFeld.InputField()
        Me.inpBeFreiVerw13 = New InputFeld.InputField()
        Me.inpBeFreiVerw12 = New InputFeld.InputField()
        Me.inpBeFreiVerw11 = New InputFeld.InputField()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.tabRatenvereinbarung = New System.Windows.Forms.TabPage()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.grpRatenvereinbarung = New System.Windows.Forms.GroupBox()
        Me.tsRatenzahlungsDaten = New System.Windows.Forms.MenuStrip()
        Me.mnuRatenzAnlegen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRatenzLöschen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRateInVoÜbernehmen = New System.Windows.Forms.ToolStripMenuItem()
        Me.Label88 = New System.Windows.Forms.Label()
        Me.lblDatumLetzteRate = New System.Windows.Forms.Label()
        Me.chkRzdAbgeschlossen = New System.Windows.Forms.CheckBox()
        Me.inpRzdAbDatum = New InputFeld.InputField()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.lblGesamtbetragInklZinsen = New System.Windows.Forms.Label()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.lblIntervallsRate = New System.Windows.Forms.Label()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.inpRzdGesamtkapital = New InputFeld.InputField()
        Me.Label86 = New System.Windows.Forms.Label()
        Me.inpRzdLaufzeitInMonate = New InputFeld.InputField()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.inpRzdZinssatz = New InputFeld.InputField()
        Me.cmbRatenintervall = New System.Windows.Forms.ComboBox()
        Me.lblIntervallHeader = New System.Windows.Forms.Label()
        Me.lblZinssatzHeader = New System.Windows.Forms.Label()
        Me.lblLaufzeitHeader = New System.Windows.Forms.Label()
        Me.lblGesamtkapitalHeader = New System.Windows.Forms.Label()
        Me.grpRatenbriefText = New System.Windows.Forms.GroupBox()
        Me.Label90 = New System.Windows.Forms.Label()
        Me.tbSelektierteTextzeile = New System.Windows.Forms.TextBox()
        Me.tsRatenbriefTexte = New System.Windows.Forms.MenuStrip()
        Me.mnuRatentextZeileHinzufügen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRatentextZeileLöschen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRatenvereinbarungDrucken = New System.Windows.Forms.ToolStripMenuItem()
        Me.lvRatenbriefText = New System.Windows.Forms.ListView()
        Me.colRanking = New System.Windows.Forms.ColumnHeader()
        Me.colText = New System.Windows.Forms.ColumnHeader()
        Me.colTitle = New System.Windows.Forms.ColumnHeader()
        Me.tabBeAusstattung = New System.Windows.Forms.TabPage()
        Me.inpFreieVerwendung = New System.Windows.Forms.TextBox()
        Me.Label104 = New System.Windows.Forms.Label()
        Me.inpgueltigAb = New InputFeld.InputField()
        Me.Label103 = New System.Windows.Forms.Label()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.tsAusstattungNeu = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsAusstattungLöschen = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsAusstattungDrucken = New System.Windows.Forms.ToolStripMenuItem()
        Me.grpVorschau = New System.Windows.Forms.GroupBox()
        Me.picPreview5 = New System.Windows.Forms.PictureBox()
        Me.picPreview4 = New System.Windows.Forms.PictureBox()
        Me.picPreview3 = New System.Windows.Forms.PictureBox()
        Me.picPreview2 = New System.Windows.Forms.PictureBox()
        Me.picPreview1 = New System.Windows.Forms.PictureBox()
        Me.pictureBoxSelected = New System.Windows.Forms.PictureBox()
        Me.ListViewAustattung = New System.Windows.Forms.ListView()
        Me.ListViewLargeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ListViewSmallImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdOpenPfadBildAusstattung = New System.Windows.Forms.Button()
        Me.inpbildPfad = New InputFeld.InputField()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.cmdMarkAsNotAusg = New System.Windows.Forms.Button()
        Me.cmdMarkAsAusg = New System.Windows.Forms.Button()
        Me.cmdLoeschenSchlAusstattung = New System.Windows.Forms.Button()
        Me.cmdNeuSchlAusstattung = New System.Windows.Forms.Button()
        Me.listSchluesselAusg = New System.Windows.Forms.ListBox()
        Me.Label92 = New System.Windows.Forms.Label()
        Me.listSchluessel = New System.Windows.Forms.ListBox()
        Me.Label93 = New System.Windows.Forms.Label()
        Me.lblSchlAusgegben = New System.Windows.Forms.Label()
        Me.Label94 = New System.Windows.Forms.Label()
        Me.lblSchlGes = New System.Windows.Forms.Label()
        Me.Label95 = New System.Windows.Forms.Label()
        Me.grpAbstellplätze = New System.Windows.Forms.GroupBox()
        Me.chkGarage = New System.Windows.Forms.CheckBox()
        Me.chkAbstellplDach = New System.Windows.Forms.CheckBox()
        Me.chkAbstellpl = New System.Windows.Forms.CheckBox()
        Me.inpanzAuto = New InputFeld.InputField()
        Me.Label96 = New System.Windows.Forms.Label()
        Me.grpHeizung = New System.Windows.Forms.GroupBox()
        Me.chkSolar = New System.Windows.Forms.CheckBox()
        Me.chkStrom = New System.Windows.Forms.CheckBox()
        Me.chkfesteBrenn = New System.Windows.Forms.CheckBox()
        Me.chkGas = New System.Windows.Forms.CheckBox()
        Me.chkOel = New System.Windows.Forms.CheckBox()
        Me.chkEtage = New System.Windows.Forms.CheckBox()
        Me.chkZentral = New System.Windows.Forms.CheckBox()
        Me.grpSonstiges = New System.Windows.Forms.GroupBox()
        Me.optNeubau = New System.Windows.Forms.RadioButton()
        Me.optAltbau = New System.Windows.Forms.RadioButton()
        Me.chkWanne = New System.Windows.Forms.CheckBox()
        Me.chkDusche = New System.Windows.Forms.CheckBox()
        Me.chkMoebl = New System.Windows.Forms.CheckBox()
        Me.chkTeilmoebl = New System.Windows.Forms.CheckBox()
        Me.chkGarten = New System.Windows.Forms.CheckBox()
        Me.chkBalkon = New System.Windows.Forms.CheckBox()
        Me.grpBoden = New System.Windows.Forms.GroupBox()
        Me.chkFliesen = New System.Windows.Forms.CheckBox()
        Me.chkKunststoff = New System.Windows.Forms.CheckBox()
        Me.chkLaminat = New System.Windows.Forms.CheckBox()
        Me.chkHolz = New System.Windows.Forms.CheckBox()
        Me.chkParkett = New System.Windows.Forms.CheckBox()
        Me.grpAllgemein = New System.Windows.Forms.GroupBox()
        Me.chkKeller = New System.Windows.Forms.CheckBox()
        Me.inpanzAbstellplatz = New InputFeld.InputField()
        Me.Label97 = New System.Windows.Forms.Label()
        Me.inpanzWC = New InputFeld.InputField()
        Me.Label98 = New System.Windows.Forms.Label()
        Me.inpanzKueche = New InputFeld.InputField()
        Me.Label99 = New System.Windows.Forms.Label()
        Me.inpanzKabinette = New InputFeld.InputField()
        Me.Label100 = New System.Windows.Forms.Label()
        Me.inpanzBad = New InputFeld.InputField()
        Me.Label101 = New System.Windows.Forms.Label()
        Me.inpanzZimmer = New InputFeld.InputField()
        Me.Label102 = New System.Windows.Forms.Label()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.lblObjMonStat = New System.Windows.Forms.Label()
        Me.lblPeriodenAuswahl = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.btnNavigateAllTest = New System.Windows.Forms.Button()
        Me.lblRatenzahlungAktiv = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.Label105 = New System.Windows.Forms.Label()
        Me.inpEzNummer = New InputFeld.InputField()
        Me.Label106 = New System.Windows.Forms.Label()
        Me.inpEzSignatur = New InputFeld.InputField()
        Me.TabControl.SuspendLayout()
        Me.tabBeStamm.SuspendLayout()
        Me.grpBEArtTypus.SuspendLayout()
        Me.grpWertsich.SuspendLayout()
        Me.grpBeAdresse.SuspendLayout()
        Me.tabBeVorschr.SuspendLayout()
        CType(Me.grdStaffelmiete, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.grdVorschr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsVorschreibung.SuspendLayout()
        Me.tabWertsich.SuspendLayout()
        Me.grpKategorien.SuspendLayout()
        CType(Me.grdWertsicherung, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabBeSchl.SuspendLayout()
        CType(Me.grdBeSchl, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabBnStamm.SuspendLayout()
        Me.grpWaermKosten.SuspendLayout()
        Me.grpVorOption.SuspendLayout()
        Me.grpKaution.SuspendLayout()
        Me.grpEinAuszug.SuspendLayout()
        Me.grpPVASAP.SuspendLayout()
        Me.grpBNSteuer.SuspendLayout()
        Me.grpMahnung.SuspendLayout()
        Me.tsBNStamm.SuspendLayout()
        Me.tabVersAdr.SuspendLayout()
        Me.tsVersandAdr.SuspendLayout()
        Me.tabBankverb.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.toolstripEinzug.SuspendLayout()
        Me.tsBankverbindung.SuspendLayout()
        Me.BeFreiVerw1.SuspendLayout()
        Me.BeFreiVerw2.SuspendLayout()
        Me.tabRatenvereinbarung.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.grpRatenvereinbarung.SuspendLayout()
        Me.tsRatenzahlungsDaten.SuspendLayout()
        Me.grpRatenbriefText.SuspendLayout()
        Me.tsRatenbriefTexte.SuspendLayout()
        Me.tabBeAusstattung.SuspendLayout()
        Me.MenuStrip1.SuspendLayout()
        Me.grpVorschau.SuspendLayout()
        CType(Me.picPreview5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPreview4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPreview3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPreview2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPreview1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureBoxSelected, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox4.SuspendLayout()
        Me.grpAbstellplätze.SuspendLayout()
        Me.grpHeizung.SuspendLayout()
        Me.grpSonstiges.SuspendLayout()
        Me.grpBoden.SuspendLayout()
        Me.grpAllgemein.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 14)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "ObjNr"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(69, 14)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(31, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "BeNr"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(116, 14)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(31, 13)
        Me.Label3.TabIndex = 8
        Me.Label3.Text = "BnNr"
        '
        'SelObjNr
        '
        Me.SelObjNr.AnzDezimalzahlen = 0
        Me.SelObjNr.BackColor = System.Drawing.Color.PaleGreen
        Me.SelObjNr.BearbNummer = 0
        Me.SelObjNr.Fehlermeldungen = False
        Me.SelObjNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.SelObjNr.KeinMinus = True
        Me.SelObjNr.KeinTausendPkt = True
        Me.SelObjNr.Location = New System.Drawing.Point(16, 30)
        Me.SelObjNr.MaxWert = 5.0R
        Me.SelObjNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SelObjNr.Name = "SelObjNr"
        Me.SelObjNr.NullerDatumMitBuchungsJahr = 0
        Me.SelObjNr.oldWert = Nothing
        Me.SelObjNr.Size = New System.Drawing.Size(50, 20)
        Me.SelObjNr.TabIndex = 9
        Me.SelObjNr.WertVorStellen = False
        '
        'SelBeNr
        '
        Me.SelBeNr.AnzDezimalzahlen = 0
        Me.SelBeNr.BackColor = System.Drawing.Color.PaleGreen
        Me.SelBeNr.BearbNummer = 0
        Me.SelBeNr.Fehlermeldungen = False
        Me.SelBeNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.SelBeNr.KeinMinus = True
        Me.SelBeNr.KeinTausendPkt = True
        Me.SelBeNr.Location = New System.Drawing.Point(72, 30)
        Me.SelBeNr.MaxWert = 4.0R
        Me.SelBeNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SelBeNr.Name = "SelBeNr"
        Me.SelBeNr.NullerDatumMitBuchungsJahr = 0
        Me.SelBeNr.oldWert = Nothing
        Me.SelBeNr.Size = New System.Drawing.Size(41, 20)
        Me.SelBeNr.TabIndex = 10
        Me.SelBeNr.WertVorStellen = False
        '
        'SelBnNr
        '
        Me.SelBnNr.AnzDezimalzahlen = 0
        Me.SelBnNr.BackColor = System.Drawing.Color.PaleGreen
        Me.SelBnNr.BearbNummer = 0
        Me.SelBnNr.Fehlermeldungen = False
        Me.SelBnNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.SelBnNr.KeinMinus = True
        Me.SelBnNr.KeinTausendPkt = True
        Me.SelBnNr.Location = New System.Drawing.Point(119, 30)
        Me.SelBnNr.MaxWert = 2.0R
        Me.SelBnNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SelBnNr.Name = "SelBnNr"
        Me.SelBnNr.NullerDatumMitBuchungsJahr = 0
        Me.SelBnNr.oldWert = Nothing
        Me.SelBnNr.Size = New System.Drawing.Size(37, 20)
        Me.SelBnNr.TabIndex = 11
        Me.SelBnNr.WertVorStellen = False
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(187, 14)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 13)
        Me.Label4.TabIndex = 12
        Me.Label4.Text = "Name + Anschrift"
        '
        'lblBnName
        '
        Me.lblBnName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBnName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBnName.Location = New System.Drawing.Point(187, 33)
        Me.lblBnName.Name = "lblBnName"
        Me.lblBnName.Size = New System.Drawing.Size(285, 55)
        Me.lblBnName.TabIndex = 13
        Me.lblBnName.Text = "#"
        '
        'lblBnAdresse
        '
        Me.lblBnAdresse.AutoSize = True
        Me.lblBnAdresse.Location = New System.Drawing.Point(17, 74)
        Me.lblBnAdresse.Name = "lblBnAdresse"
        Me.lblBnAdresse.Size = New System.Drawing.Size(14, 13)
        Me.lblBnAdresse.TabIndex = 14
        Me.lblBnAdresse.Text = "#"
        Me.lblBnAdresse.Visible = False
        '
        'lblBnBezugsDatum
        '
        Me.lblBnBezugsDatum.AutoSize = True
        Me.lblBnBezugsDatum.Location = New System.Drawing.Point(6, 35)
        Me.lblBnBezugsDatum.Name = "lblBnBezugsDatum"
        Me.lblBnBezugsDatum.Size = New System.Drawing.Size(14, 13)
        Me.lblBnBezugsDatum.TabIndex = 15
        Me.lblBnBezugsDatum.Text = "#"
        '
        'lblBnAuszugsDatum
        '
        Me.lblBnAuszugsDatum.AutoSize = True
        Me.lblBnAuszugsDatum.Location = New System.Drawing.Point(6, 76)
        Me.lblBnAuszugsDatum.Name = "lblBnAuszugsDatum"
        Me.lblBnAuszugsDatum.Size = New System.Drawing.Size(14, 13)
        Me.lblBnAuszugsDatum.TabIndex = 16
        Me.lblBnAuszugsDatum.Text = "#"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 16)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(71, 13)
        Me.Label5.TabIndex = 17
        Me.Label5.Text = "Bezugsdatum"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 57)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(76, 13)
        Me.Label6.TabIndex = 18
        Me.Label6.Text = "Auszugsdatum"
        '
        'TabControl
        '
        Me.TabControl.Controls.Add(Me.tabBeStamm)
        Me.TabControl.Controls.Add(Me.tabBeVorschr)
        Me.TabControl.Controls.Add(Me.tabWertsich)
        Me.TabControl.Controls.Add(Me.tabBeSchl)
        Me.TabControl.Controls.Add(Me.tabBnStamm)
        Me.TabControl.Controls.Add(Me.tabVersAdr)
        Me.TabControl.Controls.Add(Me.tabBankverb)
        Me.TabControl.Controls.Add(Me.BeFreiVerw1)
        Me.TabControl.Controls.Add(Me.BeFreiVerw2)
        Me.TabControl.Controls.Add(Me.tabRatenvereinbarung)
        Me.TabControl.Controls.Add(Me.tabBeAusstattung)
        Me.TabControl.Location = New System.Drawing.Point(16, 186)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(981, 560)
        Me.TabControl.TabIndex = 19
        '
        'tabBeStamm
        '
        Me.tabBeStamm.BackColor = System.Drawing.Color.Silver
        Me.tabBeStamm.Controls.Add(Me.Label79)
        Me.tabBeStamm.Controls.Add(Me.grpBEArtTypus)
        Me.tabBeStamm.Controls.Add(Me.inpBeFreiesFeld)
        Me.tabBeStamm.Controls.Add(Me.inpBeTelefonNr)
        Me.tabBeStamm.Controls.Add(Me.Label28)
        Me.tabBeStamm.Controls.Add(Me.grpWertsich)
        Me.tabBeStamm.Controls.Add(Me.grpBeAdresse)
        Me.tabBeStamm.Location = New System.Drawing.Point(4, 22)
        Me.tabBeStamm.Name = "tabBeStamm"
        Me.tabBeStamm.Padding = New System.Windows.Forms.Padding(3)
        Me.hlpProvider.SetShowHelp(Me.tabBeStamm, True)
        Me.tabBeStamm.Size = New System.Drawing.Size(973, 534)
        Me.tabBeStamm.TabIndex = 0
        Me.tabBeStamm.Text = "PelmeLio"
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.Location = New System.Drawing.Point(13, 253)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(93, 13)
        Me.Label79.TabIndex = 15
        Me.Label79.Text = "BE-Anmerkungen:"
        '
        'grpBEArtTypus
        '
        Me.grpBEArtTypus.BackColor = System.Drawing.Color.LightGray
        Me.grpBEArtTypus.Controls.Add(Me.Label8)
        Me.grpBEArtTypus.Controls.Add(Me.Label7)
        Me.grpBEArtTypus.Controls.Add(Me.cmbBeArt)
        Me.grpBEArtTypus.Controls.Add(Me.cmbBeTypus)
        Me.grpBEArtTypus.Location = New System.Drawing.Point(15, 13)
        Me.grpBEArtTypus.Name = "grpBEArtTypus"
        Me.grpBEArtTypus.Size = New System.Drawing.Size(389, 62)
        Me.grpBEArtTypus.TabIndex = 14
        Me.grpBEArtTypus.TabStop = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(46, 39)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(55, 13)
        Me.Label8.TabIndex = 2
        Me.Label8.Text = "Be-Typus:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(15, 15)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(90, 13)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "Bestandseinh.Art:"
        '
        'cmbBeArt
        '
        Me.cmbBeArt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBeArt.FormattingEnabled = True
        Me.cmbBeArt.Items.AddRange(New Object() {"Wohnung", "Lokal", "Garage", "Abstellplatz", "Sonst.Einheit", "Garconiere", "Startwohnung", "Wohnplatz", "Büro", "Ordination", "Garage beheizt", "Garage nicht beheizt", "Einstellplatz überdacht", "Einstellplatz nicht überdacht", "Magazin", "Lager", "Halle", "INAKTIVE BESTANDSEINHEIT"})
        Me.cmbBeArt.Location = New System.Drawing.Point(111, 12)
        Me.cmbBeArt.Name = "cmbBeArt"
        Me.cmbBeArt.Size = New System.Drawing.Size(179, 21)
        Me.cmbBeArt.TabIndex = 1
        '
        'cmbBeTypus
        '
        Me.cmbBeTypus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBeTypus.FormattingEnabled = True
        Me.cmbBeTypus.Items.AddRange(New Object() {"Hauptmietvertrag", "Wohnungseigentum", "Hausbesorgerwohnung", "Untermiete", "Eigennutzung ohne Mwst-Autom.", "Eigennutzung mit Mwst-Autom.", "Pacht"})
        Me.cmbBeTypus.Location = New System.Drawing.Point(111, 36)
        Me.cmbBeTypus.Name = "cmbBeTypus"
        Me.cmbBeTypus.Size = New System.Drawing.Size(179, 21)
        Me.cmbBeTypus.TabIndex = 3
        '
        'inpBeFreiesFeld
        '
        Me.inpBeFreiesFeld.AnzDezimalzahlen = 0
        Me.inpBeFreiesFeld.BearbNummer = 0
        Me.inpBeFreiesFeld.Fehlermeldungen = False
        Me.inpBeFreiesFeld.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBeFreiesFeld.KeinMinus = False
        Me.inpBeFreiesFeld.KeinTausendPkt = False
        Me.inpBeFreiesFeld.Location = New System.Drawing.Point(124, 283)
        Me.inpBeFreiesFeld.MaxWert = 100.0R
        Me.inpBeFreiesFeld.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeFreiesFeld.Name = "inpBeFreiesFeld"
        Me.inpBeFreiesFeld.NullerDatumMitBuchungsJahr = 0
        Me.inpBeFreiesFeld.oldWert = Nothing
        Me.inpBeFreiesFeld.Size = New System.Drawing.Size(562, 20)
        Me.inpBeFreiesFeld.TabIndex = 13
        Me.inpBeFreiesFeld.WertVorStellen = False
        '
        'inpBeTelefonNr
        '
        Me.inpBeTelefonNr.AnzDezimalzahlen = 0
        Me.inpBeTelefonNr.BearbNummer = 0
        Me.inpBeTelefonNr.Fehlermeldungen = False
        Me.inpBeTelefonNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBeTelefonNr.KeinMinus = False
        Me.inpBeTelefonNr.KeinTausendPkt = False
        Me.inpBeTelefonNr.Location = New System.Drawing.Point(124, 250)
        Me.inpBeTelefonNr.MaxWert = 70.0R
        Me.inpBeTelefonNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeTelefonNr.Name = "inpBeTelefonNr"
        Me.inpBeTelefonNr.NullerDatumMitBuchungsJahr = 0
        Me.inpBeTelefonNr.oldWert = Nothing
        Me.inpBeTelefonNr.Size = New System.Drawing.Size(562, 20)
        Me.inpBeTelefonNr.TabIndex = 11
        Me.inpBeTelefonNr.WertVorStellen = False
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(13, 286)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(76, 13)
        Me.Label28.TabIndex = 12
        Me.Label28.Text = "Anmerkungen:"
        '
        'grpWertsich
        '
        Me.grpWertsich.Controls.Add(Me.inpBeLtztIndexDatum)
        Me.grpWertsich.Controls.Add(Me.cmbBundesland)
        Me.grpWertsich.Controls.Add(Me.cmbEhbJN)
        Me.grpWertsich.Controls.Add(Me.Label26)
        Me.grpWertsich.Controls.Add(Me.Label25)
        Me.grpWertsich.Controls.Add(Me.Label24)
        Me.grpWertsich.Controls.Add(Me.Label23)
        Me.grpWertsich.Controls.Add(Me.inpBeTlProz)
        Me.grpWertsich.Controls.Add(Me.Label22)
        Me.grpWertsich.Controls.Add(Me.inpBeLtztIndex)
        Me.grpWertsich.Controls.Add(Me.Label21)
        Me.grpWertsich.Controls.Add(Me.inpBeWsPrfMon)
        Me.grpWertsich.Controls.Add(Me.cmbIndexArt)
        Me.grpWertsich.Controls.Add(Me.Label20)
        Me.grpWertsich.Controls.Add(Me.cmbMrgTypus)
        Me.grpWertsich.Controls.Add(Me.Label19)
        Me.grpWertsich.Location = New System.Drawing.Point(673, 415)
        Me.grpWertsich.Name = "grpWertsich"
        Me.grpWertsich.Size = New System.Drawing.Size(294, 19)
        Me.grpWertsich.TabIndex = 9
        Me.grpWertsich.TabStop = False
        Me.grpWertsich.Text = "Wertsicherungsdaten"
        Me.grpWertsich.Visible = False
        '
        'inpBeLtztIndexDatum
        '
        Me.inpBeLtztIndexDatum.AnzDezimalzahlen = 0
        Me.inpBeLtztIndexDatum.BearbNummer = 0
        Me.inpBeLtztIndexDatum.Fehlermeldungen = False
        Me.inpBeLtztIndexDatum.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpBeLtztIndexDatum.KeinMinus = False
        Me.inpBeLtztIndexDatum.KeinTausendPkt = False
        Me.inpBeLtztIndexDatum.Location = New System.Drawing.Point(220, 91)
        Me.inpBeLtztIndexDatum.MaxWert = 7.0R
        Me.inpBeLtztIndexDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeLtztIndexDatum.Name = "inpBeLtztIndexDatum"
        Me.inpBeLtztIndexDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpBeLtztIndexDatum.oldWert = Nothing
        Me.inpBeLtztIndexDatum.Size = New System.Drawing.Size(61, 20)
        Me.inpBeLtztIndexDatum.TabIndex = 15
        Me.inpBeLtztIndexDatum.WertVorStellen = False
        '
        'cmbBundesland
        '
        Me.cmbBundesland.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBundesland.FormattingEnabled = True
        Me.cmbBundesland.Items.AddRange(New Object() {"Allg", "Wien", "NÖ", "OÖ", "Sbg", "Tirol", "Vbg", "Bgld", "Stmk", "Ktn"})
        Me.cmbBundesland.Location = New System.Drawing.Point(220, 114)
        Me.cmbBundesland.Name = "cmbBundesland"
        Me.cmbBundesland.Size = New System.Drawing.Size(61, 21)
        Me.cmbBundesland.TabIndex = 14
        '
        'cmbEhbJN
        '
        Me.cmbEhbJN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbEhbJN.FormattingEnabled = True
        Me.cmbEhbJN.Items.AddRange(New Object() {"Nein", "Ja"})
        Me.cmbEhbJN.Location = New System.Drawing.Point(220, 68)
        Me.cmbEhbJN.Name = "cmbEhbJN"
        Me.cmbEhbJN.Size = New System.Drawing.Size(61, 21)
        Me.cmbEhbJN.TabIndex = 13
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(151, 114)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(63, 26)
        Me.Label26.TabIndex = 12
        Me.Label26.Text = "Bundesland" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Richtwert:"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(147, 85)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(67, 26)
        Me.Label25.TabIndex = 11
        Me.Label25.Text = "letzter Index:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "MM.YY"
        Me.Label25.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(161, 71)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(53, 13)
        Me.Label24.TabIndex = 10
        Me.Label24.Text = "EHB-J/N:"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(13, 117)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(73, 13)
        Me.Label23.TabIndex = 9
        Me.Label23.Text = "Tol.Proz.Satz:"
        '
        'inpBeTlProz
        '
        Me.inpBeTlProz.AnzDezimalzahlen = 2
        Me.inpBeTlProz.BearbNummer = 0
        Me.inpBeTlProz.Fehlermeldungen = False
        Me.inpBeTlProz.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBeTlProz.KeinMinus = True
        Me.inpBeTlProz.KeinTausendPkt = True
        Me.inpBeTlProz.Location = New System.Drawing.Point(92, 114)
        Me.inpBeTlProz.MaxWert = 5.0R
        Me.inpBeTlProz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeTlProz.Name = "inpBeTlProz"
        Me.inpBeTlProz.NullerDatumMitBuchungsJahr = 0
        Me.inpBeTlProz.oldWert = Nothing
        Me.inpBeTlProz.Size = New System.Drawing.Size(40, 20)
        Me.inpBeTlProz.TabIndex = 8
        Me.inpBeTlProz.WertVorStellen = False
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(19, 94)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(67, 13)
        Me.Label22.TabIndex = 7
        Me.Label22.Text = "letzter Index:"
        '
        'inpBeLtztIndex
        '
        Me.inpBeLtztIndex.AnzDezimalzahlen = 2
        Me.inpBeLtztIndex.BearbNummer = 0
        Me.inpBeLtztIndex.Fehlermeldungen = False
        Me.inpBeLtztIndex.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBeLtztIndex.KeinMinus = False
        Me.inpBeLtztIndex.KeinTausendPkt = False
        Me.inpBeLtztIndex.Location = New System.Drawing.Point(92, 91)
        Me.inpBeLtztIndex.MaxWert = 10.0R
        Me.inpBeLtztIndex.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeLtztIndex.Name = "inpBeLtztIndex"
        Me.inpBeLtztIndex.NullerDatumMitBuchungsJahr = 0
        Me.inpBeLtztIndex.oldWert = Nothing
        Me.inpBeLtztIndex.Size = New System.Drawing.Size(40, 20)
        Me.inpBeLtztIndex.TabIndex = 6
        Me.inpBeLtztIndex.WertVorStellen = False
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(6, 71)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(80, 13)
        Me.Label21.TabIndex = 5
        Me.Label21.Text = "Werts.Prüfmon:"
        '
        'inpBeWsPrfMon
        '
        Me.inpBeWsPrfMon.AnzDezimalzahlen = 0
        Me.inpBeWsPrfMon.BearbNummer = 0
        Me.inpBeWsPrfMon.Fehlermeldungen = False
        Me.inpBeWsPrfMon.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBeWsPrfMon.KeinMinus = True
        Me.inpBeWsPrfMon.KeinTausendPkt = True
        Me.inpBeWsPrfMon.Location = New System.Drawing.Point(92, 68)
        Me.inpBeWsPrfMon.MaxWert = 2.0R
        Me.inpBeWsPrfMon.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeWsPrfMon.Name = "inpBeWsPrfMon"
        Me.inpBeWsPrfMon.NullerDatumMitBuchungsJahr = 0
        Me.inpBeWsPrfMon.oldWert = Nothing
        Me.inpBeWsPrfMon.Size = New System.Drawing.Size(40, 20)
        Me.inpBeWsPrfMon.TabIndex = 4
        Me.inpBeWsPrfMon.WertVorStellen = False
        '
        'cmbIndexArt
        '
        Me.cmbIndexArt.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbIndexArt.FormattingEnabled = True
        Me.cmbIndexArt.Location = New System.Drawing.Point(92, 45)
        Me.cmbIndexArt.Name = "cmbIndexArt"
        Me.cmbIndexArt.Size = New System.Drawing.Size(189, 21)
        Me.cmbIndexArt.TabIndex = 3
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(34, 48)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(52, 13)
        Me.Label20.TabIndex = 2
        Me.Label20.Text = "Index-Art:"
        '
        'cmbMrgTypus
        '
        Me.cmbMrgTypus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbMrgTypus.FormattingEnabled = True
        Me.cmbMrgTypus.Items.AddRange(New Object() {"keine Wertsicherung", "Index wertgesicherter Miete", "Kat-Mietz.angehoben", "150 % Kat-Mietzins", "2/3 Kat-Mietzins", "Kat-Mietz.(nicht angeh.)", "derzeit keine Funktion", "Richtwert", "Tol-Punkte", """alte Werts."" mit Nachverr."})
        Me.cmbMrgTypus.Location = New System.Drawing.Point(92, 22)
        Me.cmbMrgTypus.Name = "cmbMrgTypus"
        Me.cmbMrgTypus.Size = New System.Drawing.Size(189, 21)
        Me.cmbMrgTypus.TabIndex = 1
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(6, 25)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(80, 13)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "Werts.Variante:"
        '
        'grpBeAdresse
        '
        Me.grpBeAdresse.BackColor = System.Drawing.Color.LightGray
        Me.grpBeAdresse.Controls.Add(Me.inpBeOrt)
        Me.grpBeAdresse.Controls.Add(Me.Label18)
        Me.grpBeAdresse.Controls.Add(Me.inpBeNationalitätSymb)
        Me.grpBeAdresse.Controls.Add(Me.Label27)
        Me.grpBeAdresse.Controls.Add(Me.Label17)
        Me.grpBeAdresse.Controls.Add(Me.inpBePlz)
        Me.grpBeAdresse.Controls.Add(Me.Label16)
        Me.grpBeAdresse.Controls.Add(Me.inpBeTuerNr)
        Me.grpBeAdresse.Controls.Add(Me.Label15)
        Me.grpBeAdresse.Controls.Add(Me.inpBeStock)
        Me.grpBeAdresse.Controls.Add(Me.Label14)
        Me.grpBeAdresse.Controls.Add(Me.inpBeStiege)
        Me.grpBeAdresse.Controls.Add(Me.Label13)
        Me.grpBeAdresse.Controls.Add(Me.inpBeBlock)
        Me.grpBeAdresse.Controls.Add(Me.Label12)
        Me.grpBeAdresse.Controls.Add(Me.inpBeStrasse)
        Me.grpBeAdresse.Controls.Add(Me.Label11)
        Me.grpBeAdresse.Location = New System.Drawing.Point(15, 92)
        Me.grpBeAdresse.Name = "grpBeAdresse"
        Me.grpBeAdresse.Size = New System.Drawing.Size(389, 147)
        Me.grpBeAdresse.TabIndex = 8
        Me.grpBeAdresse.TabStop = False
        Me.grpBeAdresse.Text = "Bestandseinheits-Anschrift"
        '
        'inpBeOrt
        '
        Me.inpBeOrt.AnzDezimalzahlen = 0
        Me.inpBeOrt.BearbNummer = 0
        Me.inpBeOrt.Fehlermeldungen = False
        Me.inpBeOrt.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBeOrt.KeinMinus = False
        Me.inpBeOrt.KeinTausendPkt = False
        Me.inpBeOrt.Location = New System.Drawing.Point(109, 114)
        Me.inpBeOrt.MaxWert = 40.0R
        Me.inpBeOrt.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeOrt.Name = "inpBeOrt"
        Me.inpBeOrt.NullerDatumMitBuchungsJahr = 0
        Me.inpBeOrt.oldWert = Nothing
        Me.inpBeOrt.Size = New System.Drawing.Size(257, 20)
        Me.inpBeOrt.TabIndex = 15
        Me.inpBeOrt.WertVorStellen = False
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(79, 117)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(24, 13)
        Me.Label18.TabIndex = 14
        Me.Label18.Text = "Ort:"
        '
        'inpBeNationalitätSymb
        '
        Me.inpBeNationalitätSymb.AnzDezimalzahlen = 0
        Me.inpBeNationalitätSymb.BearbNummer = 0
        Me.inpBeNationalitätSymb.Fehlermeldungen = False
        Me.inpBeNationalitätSymb.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBeNationalitätSymb.KeinMinus = False
        Me.inpBeNationalitätSymb.KeinTausendPkt = False
        Me.inpBeNationalitätSymb.Location = New System.Drawing.Point(312, 91)
        Me.inpBeNationalitätSymb.MaxWert = 6.0R
        Me.inpBeNationalitätSymb.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeNationalitätSymb.Name = "inpBeNationalitätSymb"
        Me.inpBeNationalitätSymb.NullerDatumMitBuchungsJahr = 0
        Me.inpBeNationalitätSymb.oldWert = Nothing
        Me.inpBeNationalitätSymb.Size = New System.Drawing.Size(54, 20)
        Me.inpBeNationalitätSymb.TabIndex = 13
        Me.inpBeNationalitätSymb.WertVorStellen = False
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(59, 70)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(46, 13)
        Me.Label27.TabIndex = 10
        Me.Label27.Text = "Telefon:"
        Me.Label27.Visible = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(206, 94)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(100, 13)
        Me.Label17.TabIndex = 12
        Me.Label17.Text = "Nationalitätssymbol:"
        '
        'inpBePlz
        '
        Me.inpBePlz.AnzDezimalzahlen = 0
        Me.inpBePlz.BearbNummer = 0
        Me.inpBePlz.Fehlermeldungen = False
        Me.inpBePlz.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBePlz.KeinMinus = False
        Me.inpBePlz.KeinTausendPkt = False
        Me.inpBePlz.Location = New System.Drawing.Point(109, 90)
        Me.inpBePlz.MaxWert = 5.0R
        Me.inpBePlz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBePlz.Name = "inpBePlz"
        Me.inpBePlz.NullerDatumMitBuchungsJahr = 0
        Me.inpBePlz.oldWert = Nothing
        Me.inpBePlz.Size = New System.Drawing.Size(53, 20)
        Me.inpBePlz.TabIndex = 11
        Me.inpBePlz.WertVorStellen = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(73, 94)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(30, 13)
        Me.Label16.TabIndex = 10
        Me.Label16.Text = "PLZ:"
        '
        'inpBeTuerNr
        '
        Me.inpBeTuerNr.AnzDezimalzahlen = 0
        Me.inpBeTuerNr.BearbNummer = 0
        Me.inpBeTuerNr.Fehlermeldungen = False
        Me.inpBeTuerNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpBeTuerNr.KeinMinus = False
        Me.inpBeTuerNr.KeinTausendPkt = False
        Me.inpBeTuerNr.Location = New System.Drawing.Point(109, 66)
        Me.inpBeTuerNr.MaxWert = 10.0R
        Me.inpBeTuerNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeTuerNr.Name = "inpBeTuerNr"
        Me.inpBeTuerNr.NullerDatumMitBuchungsJahr = 0
        Me.inpBeTuerNr.oldWert = Nothing
        Me.inpBeTuerNr.Size = New System.Drawing.Size(53, 20)
        Me.inpBeTuerNr.TabIndex = 9
        Me.inpBeTuerNr.WertVorStellen = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.InitializeComponentPart2()
        Me.InitializeComponentPart3()
        Me.InitializeComponentPart4()
        Me.InitializeComponentPart5()
    End Sub
End Class
