Imports combit.ListLabel24
Imports combit.ListLabel24.Preview
Imports quariRa.clsAllgFunktionen
Imports hvwDBCon.DBConnection
Imports quariRa.db
Imports prileVex.clsBuchen
Imports hvwDBCon
Imports hvwAllgError.clsAllgError
Imports hvwSubBnVerwaltung.clsSubBnVerwaltung
Imports hvwAdressStamm.clsAdressen
Imports hvwAuswahlhilfen.clsAuswahlhilfen
Imports hvwNeuAnlagen.frmBaseNeuAnlage

Partial Class frmSubBnStamm
    Inherits quariRa.hvwStandardForm

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmSubBnStamm))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle10 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle11 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.TabControl = New System.Windows.Forms.TabControl()
        Me.tabSubBnStamm = New System.Windows.Forms.TabPage()
        Me.cmbSubBnEmailVersandJN = New System.Windows.Forms.ComboBox()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.lblAdressenObjekt = New AdressLabel.AdressLabel()
        Me.inpSubBnUebergabeDatum = New InputFeld.InputField()
        Me.cmbSubBnVorschreibArtSymbol = New ComboBoxDisabledItems.ComboBoxEx()
        Me.chkSubaktpas = New System.Windows.Forms.CheckBox()
        Me.Label82 = New System.Windows.Forms.Label()
        Me.inpSubBnKuerzungsproz = New InputFeld.InputField()
        Me.Label84 = New System.Windows.Forms.Label()
        Me.inpSubPersNr = New InputFeld.InputField()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.cmbSubBnVorsteuerkuerzung = New System.Windows.Forms.ComboBox()
        Me.cmdAdrÄndern = New System.Windows.Forms.Button()
        Me.lblAdressText = New System.Windows.Forms.Label()
        Me.lblAdrNr = New System.Windows.Forms.Label()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.inpSubBnFVText = New InputFeld.InputField()
        Me.inpSubBnFVBLZ = New InputFeld.InputField()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.inpSubBnBuergeName = New InputFeld.InputField()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.inpSubBnBefristungsDatum = New InputFeld.InputField()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.inpSubBnKautionDatum = New InputFeld.InputField()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.cmbSubBnKautionErlagKz = New System.Windows.Forms.ComboBox()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.inpSubBnKautionBetrag = New InputFeld.InputField()
        Me.inpSubBnEMail = New InputFeld.InputField()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.inpSubBnUID = New InputFeld.InputField()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.cmbSubBnMwstAusweis = New System.Windows.Forms.ComboBox()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.cmbSubBnMwstProzent = New System.Windows.Forms.ComboBox()
        Me.grpMahnung = New System.Windows.Forms.GroupBox()
        Me.lblLetzterMahnSaldo = New System.Windows.Forms.Label()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.inpSubBnZahlungsziel = New InputFeld.InputField()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.inpSubBnMahnanzahl = New InputFeld.InputField()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.inpSubBnMahnstufe = New InputFeld.InputField()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.inpSubBnStundDatum = New InputFeld.InputField()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.inpSubBnStundbetr = New InputFeld.InputField()
        Me.cmbSubBnMahngebKz = New System.Windows.Forms.ComboBox()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.cmbSubBnMahnKz = New System.Windows.Forms.ComboBox()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.cmbSubBnVersandAdressZS = New System.Windows.Forms.ComboBox()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.cmbSubBnVorschreibArtSymbolalt = New System.Windows.Forms.ComboBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.inpSubBnKostenStelle = New InputFeld.InputField()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.inpSubBnAuszugsdatum = New InputFeld.InputField()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.inpSubBnBezugsdatum = New InputFeld.InputField()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.cmbSubBnAnredeSymbol = New System.Windows.Forms.ComboBox()
        Me.inpSubBnName2 = New InputFeld.InputField()
        Me.inpSubBnName = New InputFeld.InputField()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.tsSubBnStamm = New System.Windows.Forms.MenuStrip()
        Me.mnuSubBnNeu = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuFaDaten = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSubBnBildkonto = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSubBnVorschr = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSAP = New System.Windows.Forms.ToolStripMenuItem()
        Me.tabBeVorschr = New System.Windows.Forms.TabPage()
        Me.progBarVoTeilen = New System.Windows.Forms.ProgressBar()
        Me.inpBeRestguth = New InputFeld.InputField()
        Me.Label79 = New System.Windows.Forms.Label()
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
        Me.tsVorschreibung = New System.Windows.Forms.MenuStrip()
        Me.mnuVoTeilen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTeilungAufheben = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVonBis1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuVonBis2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNeuKalk = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsVoNeuKalkAbbr = New System.Windows.Forms.ToolStripButton()
        Me.tsVoNeukalk = New System.Windows.Forms.ToolStripButton()
        Me.tsVoNeuKalkDD = New System.Windows.Forms.ToolStripDropDownButton()
        Me.KalkulationOHNEEndeDatumToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KalkulationMITEndeDatumToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RollungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tabWertsich = New System.Windows.Forms.TabPage()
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
        Me.tabVersAdr = New System.Windows.Forms.TabPage()
        Me.lblVersAdressenObjekt = New AdressLabel.AdressLabel()
        Me.cmdVersAdresseÄndern = New System.Windows.Forms.Button()
        Me.lblVersAdresseText = New System.Windows.Forms.Label()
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
        Me.tabBankverb = New System.Windows.Forms.TabPage()
        Me.lblBankName = New System.Windows.Forms.Label()
        Me.cmbSubEzEinzugKz = New System.Windows.Forms.ComboBox()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.inpSubEzIBAN = New InputFeld.InputField()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.inpSubEzBankKontoNr = New InputFeld.InputField()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.inpSubEzBIC = New InputFeld.InputField()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.inpSubEzBankltz = New InputFeld.InputField()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.inpSubEzName = New InputFeld.InputField()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.inpSubEzBelegNr = New InputFeld.InputField()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.tsBankverbindung = New System.Windows.Forms.MenuStrip()
        Me.mnuBankverbAnlegen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBankverbLöschen = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblObjMonStat = New System.Windows.Forms.Label()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.lblBnAuszugsDatum = New System.Windows.Forms.Label()
        Me.lblBnBezugsDatum = New System.Windows.Forms.Label()
        Me.lblBnAdresse = New System.Windows.Forms.Label()
        Me.lblBnName = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.SelSubBnNr = New InputFeld.InputField()
        Me.SelBeNr = New InputFeld.InputField()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.SelObjNr = New InputFeld.InputField()
        Me.lblPeriodenAuswahl = New System.Windows.Forms.Label()
        Me.TabControl.SuspendLayout()
        Me.tabSubBnStamm.SuspendLayout()
        Me.grpMahnung.SuspendLayout()
        Me.tsSubBnStamm.SuspendLayout()
        Me.tabBeVorschr.SuspendLayout()
        CType(Me.grdVorschr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsVorschreibung.SuspendLayout()
        Me.tabWertsich.SuspendLayout()
        CType(Me.grdWertsicherung, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabVersAdr.SuspendLayout()
        Me.tsVersandAdr.SuspendLayout()
        Me.tabBankverb.SuspendLayout()
        Me.tsBankverbindung.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ImageStream = CType(resources.GetObject("imgToolstrip.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgToolstrip.Images.SetKeyName(0, "arrow_down_16x16.png")
        Me.imgToolstrip.Images.SetKeyName(1, "arrow_up_16x16.png")
        '
        'TabControl
        '
        Me.TabControl.Controls.Add(Me.tabSubBnStamm)
        Me.TabControl.Controls.Add(Me.tabBeVorschr)
        Me.TabControl.Controls.Add(Me.tabWertsich)
        Me.TabControl.Controls.Add(Me.tabVersAdr)
        Me.TabControl.Controls.Add(Me.tabBankverb)
        Me.TabControl.Location = New System.Drawing.Point(12, 154)
        Me.TabControl.Name = "TabControl"
        Me.TabControl.SelectedIndex = 0
        Me.TabControl.Size = New System.Drawing.Size(950, 402)
        Me.TabControl.TabIndex = 100001
        '
        'tabSubBnStamm
        '
        Me.tabSubBnStamm.Controls.Add(Me.cmbSubBnEmailVersandJN)
        Me.tabSubBnStamm.Controls.Add(Me.Label85)
        Me.tabSubBnStamm.Controls.Add(Me.lblAdressenObjekt)
        Me.tabSubBnStamm.Controls.Add(Me.inpSubBnUebergabeDatum)
        Me.tabSubBnStamm.Controls.Add(Me.cmbSubBnVorschreibArtSymbol)
        Me.tabSubBnStamm.Controls.Add(Me.chkSubaktpas)
        Me.tabSubBnStamm.Controls.Add(Me.Label82)
        Me.tabSubBnStamm.Controls.Add(Me.inpSubBnKuerzungsproz)
        Me.tabSubBnStamm.Controls.Add(Me.Label84)
        Me.tabSubBnStamm.Controls.Add(Me.inpSubPersNr)
        Me.tabSubBnStamm.Controls.Add(Me.Label81)
        Me.tabSubBnStamm.Controls.Add(Me.cmbSubBnVorsteuerkuerzung)
        Me.tabSubBnStamm.Controls.Add(Me.cmdAdrÄndern)
        Me.tabSubBnStamm.Controls.Add(Me.lblAdressText)
        Me.tabSubBnStamm.Controls.Add(Me.lblAdrNr)
        Me.tabSubBnStamm.Controls.Add(Me.Label83)
        Me.tabSubBnStamm.Controls.Add(Me.Label57)
        Me.tabSubBnStamm.Controls.Add(Me.inpSubBnFVText)
        Me.tabSubBnStamm.Controls.Add(Me.inpSubBnFVBLZ)
        Me.tabSubBnStamm.Controls.Add(Me.Label56)
        Me.tabSubBnStamm.Controls.Add(Me.inpSubBnBuergeName)
        Me.tabSubBnStamm.Controls.Add(Me.Label55)
        Me.tabSubBnStamm.Controls.Add(Me.inpSubBnBefristungsDatum)
        Me.tabSubBnStamm.Controls.Add(Me.Label54)
        Me.tabSubBnStamm.Controls.Add(Me.Label53)
        Me.tabSubBnStamm.Controls.Add(Me.inpSubBnKautionDatum)
        Me.tabSubBnStamm.Controls.Add(Me.Label52)
        Me.tabSubBnStamm.Controls.Add(Me.cmbSubBnKautionErlagKz)
        Me.tabSubBnStamm.Controls.Add(Me.Label51)
        Me.tabSubBnStamm.Controls.Add(Me.inpSubBnKautionBetrag)
        Me.tabSubBnStamm.Controls.Add(Me.inpSubBnEMail)
        Me.tabSubBnStamm.Controls.Add(Me.Label50)
        Me.tabSubBnStamm.Controls.Add(Me.inpSubBnUID)
        Me.tabSubBnStamm.Controls.Add(Me.Label49)
        Me.tabSubBnStamm.Controls.Add(Me.Label48)
        Me.tabSubBnStamm.Controls.Add(Me.cmbSubBnMwstAusweis)
        Me.tabSubBnStamm.Controls.Add(Me.Label47)
        Me.tabSubBnStamm.Controls.Add(Me.cmbSubBnMwstProzent)
        Me.tabSubBnStamm.Controls.Add(Me.grpMahnung)
        Me.tabSubBnStamm.Controls.Add(Me.Label38)
        Me.tabSubBnStamm.Controls.Add(Me.cmbSubBnVersandAdressZS)
        Me.tabSubBnStamm.Controls.Add(Me.Label37)
        Me.tabSubBnStamm.Controls.Add(Me.cmbSubBnVorschreibArtSymbolalt)
        Me.tabSubBnStamm.Controls.Add(Me.Label36)
        Me.tabSubBnStamm.Controls.Add(Me.inpSubBnKostenStelle)
        Me.tabSubBnStamm.Controls.Add(Me.Label35)
        Me.tabSubBnStamm.Controls.Add(Me.Label34)
        Me.tabSubBnStamm.Controls.Add(Me.inpSubBnAuszugsdatum)
        Me.tabSubBnStamm.Controls.Add(Me.Label33)
        Me.tabSubBnStamm.Controls.Add(Me.inpSubBnBezugsdatum)
        Me.tabSubBnStamm.Controls.Add(Me.Label32)
        Me.tabSubBnStamm.Controls.Add(Me.cmbSubBnAnredeSymbol)
        Me.tabSubBnStamm.Controls.Add(Me.inpSubBnName2)
        Me.tabSubBnStamm.Controls.Add(Me.inpSubBnName)
        Me.tabSubBnStamm.Controls.Add(Me.Label31)
        Me.tabSubBnStamm.Controls.Add(Me.tsSubBnStamm)
        Me.tabSubBnStamm.Location = New System.Drawing.Point(4, 22)
        Me.tabSubBnStamm.Name = "tabSubBnStamm"
        Me.tabSubBnStamm.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSubBnStamm.Size = New System.Drawing.Size(942, 376)
        Me.tabSubBnStamm.TabIndex = 3
        Me.tabSubBnStamm.Text = "SUBBN-Stamm"
        Me.tabSubBnStamm.UseVisualStyleBackColor = True
        '
        'cmbSubBnEmailVersandJN
        '
        Me.cmbSubBnEmailVersandJN.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSubBnEmailVersandJN.FormattingEnabled = True
        Me.cmbSubBnEmailVersandJN.Items.AddRange(New Object() {"Nein", "Ja"})
        Me.cmbSubBnEmailVersandJN.Location = New System.Drawing.Point(621, 318)
        Me.cmbSubBnEmailVersandJN.Name = "cmbSubBnEmailVersandJN"
        Me.cmbSubBnEmailVersandJN.Size = New System.Drawing.Size(52, 21)
        Me.cmbSubBnEmailVersandJN.TabIndex = 95
        '
        'Label85
        '
        Me.Label85.AutoSize = True
        Me.Label85.Location = New System.Drawing.Point(519, 313)
        Me.Label85.Name = "Label85"
        Me.Label85.Size = New System.Drawing.Size(96, 26)
        Me.Label85.TabIndex = 96
        Me.Label85.Text = "Vorschreibung per " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "E-Mail senden:"
        '
        'lblAdressenObjekt
        '
        Me.lblAdressenObjekt.Adresse = Nothing
        Me.lblAdressenObjekt.AdressName = Nothing
        Me.lblAdressenObjekt.AdressNummer = 0
        Me.lblAdressenObjekt.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.lblAdressenObjekt.BnRow = Nothing
        Me.lblAdressenObjekt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAdressenObjekt.Info = Nothing
        Me.lblAdressenObjekt.InitAnschriftTable = Nothing
        Me.lblAdressenObjekt.Location = New System.Drawing.Point(12, 42)
        Me.lblAdressenObjekt.Name = "lblAdressenObjekt"
        Me.lblAdressenObjekt.Size = New System.Drawing.Size(358, 111)
        Me.lblAdressenObjekt.StammKz = hvwNeuAnlagen.frmBaseNeuAnlage.StammKz.SubBn
        Me.lblAdressenObjekt.TabIndex = 94
        Me.lblAdressenObjekt.VersandAdresse = False
        '
        'inpSubBnUebergabeDatum
        '
        Me.inpSubBnUebergabeDatum.AnzDezimalzahlen = 0
        Me.inpSubBnUebergabeDatum.BearbNummer = 0
        Me.inpSubBnUebergabeDatum.Fehlermeldungen = False
        Me.inpSubBnUebergabeDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpSubBnUebergabeDatum.KeinMinus = False
        Me.inpSubBnUebergabeDatum.KeinTausendPkt = False
        Me.inpSubBnUebergabeDatum.Location = New System.Drawing.Point(130, 215)
        Me.inpSubBnUebergabeDatum.MaxWert = CType(10, Decimal)
        Me.inpSubBnUebergabeDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSubBnUebergabeDatum.Name = "inpSubBnUebergabeDatum"
        Me.inpSubBnUebergabeDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpSubBnUebergabeDatum.oldWert = Nothing
        Me.inpSubBnUebergabeDatum.Size = New System.Drawing.Size(64, 20)
        Me.inpSubBnUebergabeDatum.TabIndex = 9
        Me.inpSubBnUebergabeDatum.WertVorStellen = False
        '
        'cmbSubBnVorschreibArtSymbol
        '
        Me.cmbSubBnVorschreibArtSymbol.DisabledItems = CType(resources.GetObject("cmbSubBnVorschreibArtSymbol.DisabledItems"), System.Collections.Generic.List(Of String))
        Me.cmbSubBnVorschreibArtSymbol.DrawMode = System.Windows.Forms.DrawMode.OwnerDrawFixed
        Me.cmbSubBnVorschreibArtSymbol.FormattingEnabled = True
        Me.cmbSubBnVorschreibArtSymbol.IsDisabled = CType(resources.GetObject("cmbSubBnVorschreibArtSymbol.IsDisabled"), System.Collections.Generic.List(Of Boolean))
        Me.cmbSubBnVorschreibArtSymbol.Items.AddRange(New Object() {"keine Definition", "Zahlschein", "Dauerauftrag", "Personalbüro", "Einzug", "Überweisung"})
        Me.cmbSubBnVorschreibArtSymbol.Location = New System.Drawing.Point(130, 238)
        Me.cmbSubBnVorschreibArtSymbol.Name = "cmbSubBnVorschreibArtSymbol"
        Me.cmbSubBnVorschreibArtSymbol.Size = New System.Drawing.Size(110, 21)
        Me.cmbSubBnVorschreibArtSymbol.TabIndex = 93
        '
        'chkSubaktpas
        '
        Me.chkSubaktpas.AutoSize = True
        Me.chkSubaktpas.Location = New System.Drawing.Point(539, 242)
        Me.chkSubaktpas.Name = "chkSubaktpas"
        Me.chkSubaktpas.Size = New System.Drawing.Size(49, 17)
        Me.chkSubaktpas.TabIndex = 92
        Me.chkSubaktpas.Text = "aktiv"
        Me.chkSubaktpas.UseVisualStyleBackColor = True
        '
        'Label82
        '
        Me.Label82.AutoSize = True
        Me.Label82.Location = New System.Drawing.Point(380, 266)
        Me.Label82.Name = "Label82"
        Me.Label82.Size = New System.Drawing.Size(77, 13)
        Me.Label82.TabIndex = 91
        Me.Label82.Text = "Kürzungsproz.:"
        '
        'inpSubBnKuerzungsproz
        '
        Me.inpSubBnKuerzungsproz.AnzDezimalzahlen = 0
        Me.inpSubBnKuerzungsproz.BearbNummer = 0
        Me.inpSubBnKuerzungsproz.Fehlermeldungen = False
        Me.inpSubBnKuerzungsproz.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpSubBnKuerzungsproz.KeinMinus = True
        Me.inpSubBnKuerzungsproz.KeinTausendPkt = True
        Me.inpSubBnKuerzungsproz.Location = New System.Drawing.Point(471, 263)
        Me.inpSubBnKuerzungsproz.MaxWert = CType(2, Decimal)
        Me.inpSubBnKuerzungsproz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSubBnKuerzungsproz.Name = "inpSubBnKuerzungsproz"
        Me.inpSubBnKuerzungsproz.NullerDatumMitBuchungsJahr = 0
        Me.inpSubBnKuerzungsproz.oldWert = Nothing
        Me.inpSubBnKuerzungsproz.Size = New System.Drawing.Size(58, 20)
        Me.inpSubBnKuerzungsproz.TabIndex = 90
        Me.inpSubBnKuerzungsproz.WertVorStellen = False
        '
        'Label84
        '
        Me.Label84.AutoSize = True
        Me.Label84.Location = New System.Drawing.Point(378, 243)
        Me.Label84.Name = "Label84"
        Me.Label84.Size = New System.Drawing.Size(87, 13)
        Me.Label84.TabIndex = 89
        Me.Label84.Text = "SAP-Personalnr.:"
        '
        'inpSubPersNr
        '
        Me.inpSubPersNr.AnzDezimalzahlen = 0
        Me.inpSubPersNr.BearbNummer = 0
        Me.inpSubPersNr.Fehlermeldungen = False
        Me.inpSubPersNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpSubPersNr.KeinMinus = False
        Me.inpSubPersNr.KeinTausendPkt = False
        Me.inpSubPersNr.Location = New System.Drawing.Point(471, 240)
        Me.inpSubPersNr.MaxWert = CType(8, Decimal)
        Me.inpSubPersNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSubPersNr.Name = "inpSubPersNr"
        Me.inpSubPersNr.NullerDatumMitBuchungsJahr = 0
        Me.inpSubPersNr.oldWert = Nothing
        Me.inpSubPersNr.Size = New System.Drawing.Size(58, 20)
        Me.inpSubPersNr.TabIndex = 88
        Me.inpSubPersNr.WertVorStellen = False
        '
        'Label81
        '
        Me.Label81.AutoSize = True
        Me.Label81.Location = New System.Drawing.Point(379, 217)
        Me.Label81.Name = "Label81"
        Me.Label81.Size = New System.Drawing.Size(93, 13)
        Me.Label81.TabIndex = 87
        Me.Label81.Text = "Vorsteuerkürzung:"
        '
        'cmbSubBnVorsteuerkuerzung
        '
        Me.cmbSubBnVorsteuerkuerzung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSubBnVorsteuerkuerzung.FormattingEnabled = True
        Me.cmbSubBnVorsteuerkuerzung.Items.AddRange(New Object() {"Nein", "Ja"})
        Me.cmbSubBnVorsteuerkuerzung.Location = New System.Drawing.Point(478, 214)
        Me.cmbSubBnVorsteuerkuerzung.Name = "cmbSubBnVorsteuerkuerzung"
        Me.cmbSubBnVorsteuerkuerzung.Size = New System.Drawing.Size(52, 21)
        Me.cmbSubBnVorsteuerkuerzung.TabIndex = 86
        '
        'cmdAdrÄndern
        '
        Me.cmdAdrÄndern.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdAdrÄndern.Location = New System.Drawing.Point(291, 118)
        Me.cmdAdrÄndern.Name = "cmdAdrÄndern"
        Me.cmdAdrÄndern.Size = New System.Drawing.Size(79, 35)
        Me.cmdAdrÄndern.TabIndex = 85
        Me.cmdAdrÄndern.Text = "Ändern"
        Me.cmdAdrÄndern.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAdrÄndern.UseVisualStyleBackColor = True
        '
        'lblAdressText
        '
        Me.lblAdressText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAdressText.Location = New System.Drawing.Point(130, 62)
        Me.lblAdressText.Name = "lblAdressText"
        Me.lblAdressText.Size = New System.Drawing.Size(240, 91)
        Me.lblAdressText.TabIndex = 84
        Me.lblAdressText.Text = "#"
        '
        'lblAdrNr
        '
        Me.lblAdrNr.AutoSize = True
        Me.lblAdrNr.Location = New System.Drawing.Point(130, 43)
        Me.lblAdrNr.Name = "lblAdrNr"
        Me.lblAdrNr.Size = New System.Drawing.Size(45, 13)
        Me.lblAdrNr.TabIndex = 83
        Me.lblAdrNr.Text = "Label30"
        '
        'Label83
        '
        Me.Label83.AutoSize = True
        Me.Label83.Location = New System.Drawing.Point(45, 42)
        Me.Label83.Name = "Label83"
        Me.Label83.Size = New System.Drawing.Size(79, 13)
        Me.Label83.TabIndex = 82
        Me.Label83.Text = "Adressnummer:"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(310, 322)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(50, 13)
        Me.Label57.TabIndex = 81
        Me.Label57.Text = "frei verw:"
        '
        'inpSubBnFVText
        '
        Me.inpSubBnFVText.AnzDezimalzahlen = 0
        Me.inpSubBnFVText.BearbNummer = 0
        Me.inpSubBnFVText.Fehlermeldungen = False
        Me.inpSubBnFVText.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpSubBnFVText.KeinMinus = False
        Me.inpSubBnFVText.KeinTausendPkt = False
        Me.inpSubBnFVText.Location = New System.Drawing.Point(366, 290)
        Me.inpSubBnFVText.MaxWert = CType(40, Decimal)
        Me.inpSubBnFVText.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSubBnFVText.Name = "inpSubBnFVText"
        Me.inpSubBnFVText.NullerDatumMitBuchungsJahr = 0
        Me.inpSubBnFVText.oldWert = Nothing
        Me.inpSubBnFVText.Size = New System.Drawing.Size(129, 20)
        Me.inpSubBnFVText.TabIndex = 80
        Me.inpSubBnFVText.WertVorStellen = False
        '
        'inpSubBnFVBLZ
        '
        Me.inpSubBnFVBLZ.AnzDezimalzahlen = 0
        Me.inpSubBnFVBLZ.BearbNummer = 0
        Me.inpSubBnFVBLZ.Fehlermeldungen = False
        Me.inpSubBnFVBLZ.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpSubBnFVBLZ.KeinMinus = False
        Me.inpSubBnFVBLZ.KeinTausendPkt = False
        Me.inpSubBnFVBLZ.Location = New System.Drawing.Point(252, 319)
        Me.inpSubBnFVBLZ.MaxWert = CType(5, Decimal)
        Me.inpSubBnFVBLZ.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSubBnFVBLZ.Name = "inpSubBnFVBLZ"
        Me.inpSubBnFVBLZ.NullerDatumMitBuchungsJahr = 0
        Me.inpSubBnFVBLZ.oldWert = Nothing
        Me.inpSubBnFVBLZ.Size = New System.Drawing.Size(52, 20)
        Me.inpSubBnFVBLZ.TabIndex = 39
        Me.inpSubBnFVBLZ.WertVorStellen = False
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(216, 322)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(30, 13)
        Me.Label56.TabIndex = 38
        Me.Label56.Text = "BLZ:"
        '
        'inpSubBnBuergeName
        '
        Me.inpSubBnBuergeName.AnzDezimalzahlen = 0
        Me.inpSubBnBuergeName.BearbNummer = 0
        Me.inpSubBnBuergeName.Fehlermeldungen = False
        Me.inpSubBnBuergeName.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpSubBnBuergeName.KeinMinus = False
        Me.inpSubBnBuergeName.KeinTausendPkt = False
        Me.inpSubBnBuergeName.Location = New System.Drawing.Point(252, 319)
        Me.inpSubBnBuergeName.MaxWert = CType(0, Decimal)
        Me.inpSubBnBuergeName.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSubBnBuergeName.Name = "inpSubBnBuergeName"
        Me.inpSubBnBuergeName.NullerDatumMitBuchungsJahr = 0
        Me.inpSubBnBuergeName.oldWert = Nothing
        Me.inpSubBnBuergeName.Size = New System.Drawing.Size(243, 20)
        Me.inpSubBnBuergeName.TabIndex = 37
        Me.inpSubBnBuergeName.WertVorStellen = False
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(208, 322)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(38, 13)
        Me.Label55.TabIndex = 36
        Me.Label55.Text = "Bürge:"
        '
        'inpSubBnBefristungsDatum
        '
        Me.inpSubBnBefristungsDatum.AnzDezimalzahlen = 0
        Me.inpSubBnBefristungsDatum.BearbNummer = 0
        Me.inpSubBnBefristungsDatum.Fehlermeldungen = False
        Me.inpSubBnBefristungsDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpSubBnBefristungsDatum.KeinMinus = False
        Me.inpSubBnBefristungsDatum.KeinTausendPkt = False
        Me.inpSubBnBefristungsDatum.Location = New System.Drawing.Point(130, 319)
        Me.inpSubBnBefristungsDatum.MaxWert = CType(10, Decimal)
        Me.inpSubBnBefristungsDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSubBnBefristungsDatum.Name = "inpSubBnBefristungsDatum"
        Me.inpSubBnBefristungsDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpSubBnBefristungsDatum.oldWert = Nothing
        Me.inpSubBnBefristungsDatum.Size = New System.Drawing.Size(72, 20)
        Me.inpSubBnBefristungsDatum.TabIndex = 35
        Me.inpSubBnBefristungsDatum.WertVorStellen = False
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(48, 322)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(76, 26)
        Me.Label54.TabIndex = 34
        Me.Label54.Text = "Befr.Mietvertr.:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(TT.MM.JJ)"
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(337, 296)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(87, 13)
        Me.Label53.TabIndex = 33
        Me.Label53.Text = "vom (TT.MM.JJ):"
        '
        'inpSubBnKautionDatum
        '
        Me.inpSubBnKautionDatum.AnzDezimalzahlen = 0
        Me.inpSubBnKautionDatum.BearbNummer = 0
        Me.inpSubBnKautionDatum.Fehlermeldungen = False
        Me.inpSubBnKautionDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpSubBnKautionDatum.KeinMinus = False
        Me.inpSubBnKautionDatum.KeinTausendPkt = False
        Me.inpSubBnKautionDatum.Location = New System.Drawing.Point(430, 293)
        Me.inpSubBnKautionDatum.MaxWert = CType(10, Decimal)
        Me.inpSubBnKautionDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSubBnKautionDatum.Name = "inpSubBnKautionDatum"
        Me.inpSubBnKautionDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpSubBnKautionDatum.oldWert = Nothing
        Me.inpSubBnKautionDatum.Size = New System.Drawing.Size(62, 20)
        Me.inpSubBnKautionDatum.TabIndex = 32
        Me.inpSubBnKautionDatum.WertVorStellen = False
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(223, 296)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(23, 13)
        Me.Label52.TabIndex = 31
        Me.Label52.Text = "Art:"
        '
        'cmbSubBnKautionErlagKz
        '
        Me.cmbSubBnKautionErlagKz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSubBnKautionErlagKz.FormattingEnabled = True
        Me.cmbSubBnKautionErlagKz.Items.AddRange(New Object() {"kein Erlag", "Bankerlag", "Kassaerlag", "Bankgarantie", "Spareinlage", "Erlag bei HE", "Bürgschaft"})
        Me.cmbSubBnKautionErlagKz.Location = New System.Drawing.Point(252, 293)
        Me.cmbSubBnKautionErlagKz.Name = "cmbSubBnKautionErlagKz"
        Me.cmbSubBnKautionErlagKz.Size = New System.Drawing.Size(79, 21)
        Me.cmbSubBnKautionErlagKz.TabIndex = 30
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(43, 296)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(81, 13)
        Me.Label51.TabIndex = 29
        Me.Label51.Text = "Kautionsbetrag:"
        '
        'inpSubBnKautionBetrag
        '
        Me.inpSubBnKautionBetrag.AnzDezimalzahlen = 2
        Me.inpSubBnKautionBetrag.BearbNummer = 0
        Me.inpSubBnKautionBetrag.Fehlermeldungen = False
        Me.inpSubBnKautionBetrag.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpSubBnKautionBetrag.KeinMinus = True
        Me.inpSubBnKautionBetrag.KeinTausendPkt = False
        Me.inpSubBnKautionBetrag.Location = New System.Drawing.Point(130, 293)
        Me.inpSubBnKautionBetrag.MaxWert = CType(12, Decimal)
        Me.inpSubBnKautionBetrag.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSubBnKautionBetrag.Name = "inpSubBnKautionBetrag"
        Me.inpSubBnKautionBetrag.NullerDatumMitBuchungsJahr = 0
        Me.inpSubBnKautionBetrag.oldWert = Nothing
        Me.inpSubBnKautionBetrag.Size = New System.Drawing.Size(72, 20)
        Me.inpSubBnKautionBetrag.TabIndex = 28
        Me.inpSubBnKautionBetrag.WertVorStellen = False
        '
        'inpSubBnEMail
        '
        Me.inpSubBnEMail.AnzDezimalzahlen = 0
        Me.inpSubBnEMail.BearbNummer = 0
        Me.inpSubBnEMail.Fehlermeldungen = False
        Me.inpSubBnEMail.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpSubBnEMail.KeinMinus = False
        Me.inpSubBnEMail.KeinTausendPkt = False
        Me.inpSubBnEMail.Location = New System.Drawing.Point(130, 293)
        Me.inpSubBnEMail.MaxWert = CType(255, Decimal)
        Me.inpSubBnEMail.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSubBnEMail.Name = "inpSubBnEMail"
        Me.inpSubBnEMail.NullerDatumMitBuchungsJahr = 0
        Me.inpSubBnEMail.oldWert = Nothing
        Me.inpSubBnEMail.Size = New System.Drawing.Size(240, 20)
        Me.inpSubBnEMail.TabIndex = 26
        Me.inpSubBnEMail.Visible = False
        Me.inpSubBnEMail.WertVorStellen = False
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(44, 296)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(80, 13)
        Me.Label50.TabIndex = 25
        Me.Label50.Text = "E-Mail-Adresse:"
        Me.Label50.Visible = False
        '
        'inpSubBnUID
        '
        Me.inpSubBnUID.AnzDezimalzahlen = 0
        Me.inpSubBnUID.BearbNummer = 0
        Me.inpSubBnUID.Fehlermeldungen = False
        Me.inpSubBnUID.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpSubBnUID.KeinMinus = False
        Me.inpSubBnUID.KeinTausendPkt = False
        Me.inpSubBnUID.Location = New System.Drawing.Point(130, 267)
        Me.inpSubBnUID.MaxWert = CType(15, Decimal)
        Me.inpSubBnUID.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSubBnUID.Name = "inpSubBnUID"
        Me.inpSubBnUID.NullerDatumMitBuchungsJahr = 0
        Me.inpSubBnUID.oldWert = Nothing
        Me.inpSubBnUID.Size = New System.Drawing.Size(240, 20)
        Me.inpSubBnUID.TabIndex = 24
        Me.inpSubBnUID.WertVorStellen = False
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(60, 270)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(64, 13)
        Me.Label49.TabIndex = 23
        Me.Label49.Text = "SubBn-UID:"
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(536, 194)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(77, 13)
        Me.Label48.TabIndex = 22
        Me.Label48.Text = "Mwst-Ausweis:"
        '
        'cmbSubBnMwstAusweis
        '
        Me.cmbSubBnMwstAusweis.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSubBnMwstAusweis.FormattingEnabled = True
        Me.cmbSubBnMwstAusweis.Items.AddRange(New Object() {"Nein", "Ja"})
        Me.cmbSubBnMwstAusweis.Location = New System.Drawing.Point(614, 191)
        Me.cmbSubBnMwstAusweis.Name = "cmbSubBnMwstAusweis"
        Me.cmbSubBnMwstAusweis.Size = New System.Drawing.Size(52, 21)
        Me.cmbSubBnMwstAusweis.TabIndex = 21
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(379, 194)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(78, 13)
        Me.Label47.TabIndex = 20
        Me.Label47.Text = "SubBn-Mwst%:"
        '
        'cmbSubBnMwstProzent
        '
        Me.cmbSubBnMwstProzent.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSubBnMwstProzent.FormattingEnabled = True
        Me.cmbSubBnMwstProzent.Items.AddRange(New Object() {"0", "10", "20", "7", "19"})
        Me.cmbSubBnMwstProzent.Location = New System.Drawing.Point(478, 191)
        Me.cmbSubBnMwstProzent.Name = "cmbSubBnMwstProzent"
        Me.cmbSubBnMwstProzent.Size = New System.Drawing.Size(52, 21)
        Me.cmbSubBnMwstProzent.TabIndex = 19
        '
        'grpMahnung
        '
        Me.grpMahnung.Controls.Add(Me.lblLetzterMahnSaldo)
        Me.grpMahnung.Controls.Add(Me.Label46)
        Me.grpMahnung.Controls.Add(Me.Label45)
        Me.grpMahnung.Controls.Add(Me.inpSubBnZahlungsziel)
        Me.grpMahnung.Controls.Add(Me.Label44)
        Me.grpMahnung.Controls.Add(Me.inpSubBnMahnanzahl)
        Me.grpMahnung.Controls.Add(Me.Label43)
        Me.grpMahnung.Controls.Add(Me.inpSubBnMahnstufe)
        Me.grpMahnung.Controls.Add(Me.Label42)
        Me.grpMahnung.Controls.Add(Me.inpSubBnStundDatum)
        Me.grpMahnung.Controls.Add(Me.Label41)
        Me.grpMahnung.Controls.Add(Me.inpSubBnStundbetr)
        Me.grpMahnung.Controls.Add(Me.cmbSubBnMahngebKz)
        Me.grpMahnung.Controls.Add(Me.Label40)
        Me.grpMahnung.Controls.Add(Me.cmbSubBnMahnKz)
        Me.grpMahnung.Controls.Add(Me.Label39)
        Me.grpMahnung.Location = New System.Drawing.Point(376, 30)
        Me.grpMahnung.Name = "grpMahnung"
        Me.grpMahnung.Size = New System.Drawing.Size(290, 152)
        Me.grpMahnung.TabIndex = 18
        Me.grpMahnung.TabStop = False
        Me.grpMahnung.Text = "Mahnungseinstellungen"
        '
        'lblLetzterMahnSaldo
        '
        Me.lblLetzterMahnSaldo.AutoSize = True
        Me.lblLetzterMahnSaldo.Location = New System.Drawing.Point(8, 134)
        Me.lblLetzterMahnSaldo.Name = "lblLetzterMahnSaldo"
        Me.lblLetzterMahnSaldo.Size = New System.Drawing.Size(14, 13)
        Me.lblLetzterMahnSaldo.TabIndex = 15
        Me.lblLetzterMahnSaldo.Text = "#"
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(125, 113)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(32, 13)
        Me.Label46.TabIndex = 14
        Me.Label46.Text = "Tage"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(8, 113)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(69, 13)
        Me.Label45.TabIndex = 13
        Me.Label45.Text = "Zahlungsziel:"
        '
        'inpSubBnZahlungsziel
        '
        Me.inpSubBnZahlungsziel.AnzDezimalzahlen = 0
        Me.inpSubBnZahlungsziel.BearbNummer = 0
        Me.inpSubBnZahlungsziel.Fehlermeldungen = False
        Me.inpSubBnZahlungsziel.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpSubBnZahlungsziel.KeinMinus = True
        Me.inpSubBnZahlungsziel.KeinTausendPkt = True
        Me.inpSubBnZahlungsziel.Location = New System.Drawing.Point(83, 110)
        Me.inpSubBnZahlungsziel.MaxWert = CType(3, Decimal)
        Me.inpSubBnZahlungsziel.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSubBnZahlungsziel.Name = "inpSubBnZahlungsziel"
        Me.inpSubBnZahlungsziel.NullerDatumMitBuchungsJahr = 0
        Me.inpSubBnZahlungsziel.oldWert = Nothing
        Me.inpSubBnZahlungsziel.Size = New System.Drawing.Size(36, 20)
        Me.inpSubBnZahlungsziel.TabIndex = 12
        Me.inpSubBnZahlungsziel.WertVorStellen = False
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Location = New System.Drawing.Point(143, 90)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(83, 13)
        Me.Label44.TabIndex = 11
        Me.Label44.Text = "Mahnhäufigkeit:"
        '
        'inpSubBnMahnanzahl
        '
        Me.inpSubBnMahnanzahl.AnzDezimalzahlen = 0
        Me.inpSubBnMahnanzahl.BearbNummer = 0
        Me.inpSubBnMahnanzahl.Fehlermeldungen = False
        Me.inpSubBnMahnanzahl.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpSubBnMahnanzahl.KeinMinus = True
        Me.inpSubBnMahnanzahl.KeinTausendPkt = True
        Me.inpSubBnMahnanzahl.Location = New System.Drawing.Point(232, 87)
        Me.inpSubBnMahnanzahl.MaxWert = CType(5, Decimal)
        Me.inpSubBnMahnanzahl.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSubBnMahnanzahl.Name = "inpSubBnMahnanzahl"
        Me.inpSubBnMahnanzahl.NullerDatumMitBuchungsJahr = 0
        Me.inpSubBnMahnanzahl.oldWert = Nothing
        Me.inpSubBnMahnanzahl.Size = New System.Drawing.Size(52, 20)
        Me.inpSubBnMahnanzahl.TabIndex = 10
        Me.inpSubBnMahnanzahl.WertVorStellen = False
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(17, 90)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(60, 13)
        Me.Label43.TabIndex = 9
        Me.Label43.Text = "Mahnstufe:"
        '
        'inpSubBnMahnstufe
        '
        Me.inpSubBnMahnstufe.AnzDezimalzahlen = 0
        Me.inpSubBnMahnstufe.BearbNummer = 0
        Me.inpSubBnMahnstufe.Fehlermeldungen = False
        Me.inpSubBnMahnstufe.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpSubBnMahnstufe.KeinMinus = True
        Me.inpSubBnMahnstufe.KeinTausendPkt = True
        Me.inpSubBnMahnstufe.Location = New System.Drawing.Point(83, 87)
        Me.inpSubBnMahnstufe.MaxWert = CType(5, Decimal)
        Me.inpSubBnMahnstufe.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSubBnMahnstufe.Name = "inpSubBnMahnstufe"
        Me.inpSubBnMahnstufe.NullerDatumMitBuchungsJahr = 0
        Me.inpSubBnMahnstufe.oldWert = Nothing
        Me.inpSubBnMahnstufe.Size = New System.Drawing.Size(36, 20)
        Me.inpSubBnMahnstufe.TabIndex = 8
        Me.inpSubBnMahnstufe.WertVorStellen = False
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Location = New System.Drawing.Point(4, 64)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(73, 13)
        Me.Label42.TabIndex = 7
        Me.Label42.Text = "St. bis MM.JJ:"
        '
        'inpSubBnStundDatum
        '
        Me.inpSubBnStundDatum.AnzDezimalzahlen = 0
        Me.inpSubBnStundDatum.BearbNummer = 0
        Me.inpSubBnStundDatum.Fehlermeldungen = False
        Me.inpSubBnStundDatum.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpSubBnStundDatum.KeinMinus = False
        Me.inpSubBnStundDatum.KeinTausendPkt = False
        Me.inpSubBnStundDatum.Location = New System.Drawing.Point(83, 61)
        Me.inpSubBnStundDatum.MaxWert = CType(7, Decimal)
        Me.inpSubBnStundDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSubBnStundDatum.Name = "inpSubBnStundDatum"
        Me.inpSubBnStundDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpSubBnStundDatum.oldWert = Nothing
        Me.inpSubBnStundDatum.Size = New System.Drawing.Size(83, 20)
        Me.inpSubBnStundDatum.TabIndex = 6
        Me.inpSubBnStundDatum.WertVorStellen = False
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(14, 41)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(63, 13)
        Me.Label41.TabIndex = 5
        Me.Label41.Text = "Stund. Bet.:"
        '
        'inpSubBnStundbetr
        '
        Me.inpSubBnStundbetr.AnzDezimalzahlen = 2
        Me.inpSubBnStundbetr.BearbNummer = 0
        Me.inpSubBnStundbetr.Fehlermeldungen = False
        Me.inpSubBnStundbetr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpSubBnStundbetr.KeinMinus = False
        Me.inpSubBnStundbetr.KeinTausendPkt = False
        Me.inpSubBnStundbetr.Location = New System.Drawing.Point(83, 38)
        Me.inpSubBnStundbetr.MaxWert = CType(13, Decimal)
        Me.inpSubBnStundbetr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSubBnStundbetr.Name = "inpSubBnStundbetr"
        Me.inpSubBnStundbetr.NullerDatumMitBuchungsJahr = 0
        Me.inpSubBnStundbetr.oldWert = Nothing
        Me.inpSubBnStundbetr.Size = New System.Drawing.Size(83, 20)
        Me.inpSubBnStundbetr.TabIndex = 4
        Me.inpSubBnStundbetr.WertVorStellen = False
        '
        'cmbSubBnMahngebKz
        '
        Me.cmbSubBnMahngebKz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSubBnMahngebKz.FormattingEnabled = True
        Me.cmbSubBnMahngebKz.Items.AddRange(New Object() {"Nein", "Ja"})
        Me.cmbSubBnMahngebKz.Location = New System.Drawing.Point(232, 14)
        Me.cmbSubBnMahngebKz.Name = "cmbSubBnMahngebKz"
        Me.cmbSubBnMahngebKz.Size = New System.Drawing.Size(52, 21)
        Me.cmbSubBnMahngebKz.TabIndex = 3
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(155, 17)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(71, 13)
        Me.Label40.TabIndex = 2
        Me.Label40.Text = "Mahngeb JN:"
        '
        'cmbSubBnMahnKz
        '
        Me.cmbSubBnMahnKz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSubBnMahnKz.FormattingEnabled = True
        Me.cmbSubBnMahnKz.Items.AddRange(New Object() {"Nein", "Ja"})
        Me.cmbSubBnMahnKz.Location = New System.Drawing.Point(83, 14)
        Me.cmbSubBnMahnKz.Name = "cmbSubBnMahnKz"
        Me.cmbSubBnMahnKz.Size = New System.Drawing.Size(52, 21)
        Me.cmbSubBnMahnKz.TabIndex = 1
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(6, 17)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(71, 13)
        Me.Label39.TabIndex = 0
        Me.Label39.Text = "Mahnung JN:"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(240, 243)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(66, 13)
        Me.Label38.TabIndex = 17
        Me.Label38.Text = "Versadr. ZS:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'cmbSubBnVersandAdressZS
        '
        Me.cmbSubBnVersandAdressZS.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSubBnVersandAdressZS.FormattingEnabled = True
        Me.cmbSubBnVersandAdressZS.Items.AddRange(New Object() {"Nein", "Ja"})
        Me.cmbSubBnVersandAdressZS.Location = New System.Drawing.Point(308, 240)
        Me.cmbSubBnVersandAdressZS.Name = "cmbSubBnVersandAdressZS"
        Me.cmbSubBnVersandAdressZS.Size = New System.Drawing.Size(62, 21)
        Me.cmbSubBnVersandAdressZS.TabIndex = 16
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(29, 243)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(95, 13)
        Me.Label37.TabIndex = 15
        Me.Label37.Text = "Vorschreibungsart:"
        '
        'cmbSubBnVorschreibArtSymbolalt
        '
        Me.cmbSubBnVorschreibArtSymbolalt.FormattingEnabled = True
        Me.cmbSubBnVorschreibArtSymbolalt.Items.AddRange(New Object() {"keine Definition", "Zahlschein", "Dauerauftrag", "Personalbüro", "Einzug", "Überweisung"})
        Me.cmbSubBnVorschreibArtSymbolalt.Location = New System.Drawing.Point(130, 240)
        Me.cmbSubBnVorschreibArtSymbolalt.Name = "cmbSubBnVorschreibArtSymbolalt"
        Me.cmbSubBnVorschreibArtSymbolalt.Size = New System.Drawing.Size(85, 21)
        Me.cmbSubBnVorschreibArtSymbolalt.TabIndex = 14
        Me.cmbSubBnVorschreibArtSymbolalt.Visible = False
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(200, 217)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(102, 13)
        Me.Label36.TabIndex = 13
        Me.Label36.Text = "SubBn-Kostenstelle:"
        '
        'inpSubBnKostenStelle
        '
        Me.inpSubBnKostenStelle.AnzDezimalzahlen = 0
        Me.inpSubBnKostenStelle.BearbNummer = 0
        Me.inpSubBnKostenStelle.Fehlermeldungen = False
        Me.inpSubBnKostenStelle.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpSubBnKostenStelle.KeinMinus = True
        Me.inpSubBnKostenStelle.KeinTausendPkt = True
        Me.inpSubBnKostenStelle.Location = New System.Drawing.Point(308, 214)
        Me.inpSubBnKostenStelle.MaxWert = CType(6, Decimal)
        Me.inpSubBnKostenStelle.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSubBnKostenStelle.Name = "inpSubBnKostenStelle"
        Me.inpSubBnKostenStelle.NullerDatumMitBuchungsJahr = 0
        Me.inpSubBnKostenStelle.oldWert = Nothing
        Me.inpSubBnKostenStelle.Size = New System.Drawing.Size(62, 20)
        Me.inpSubBnKostenStelle.TabIndex = 10
        Me.inpSubBnKostenStelle.WertVorStellen = False
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(38, 217)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(86, 13)
        Me.Label35.TabIndex = 11
        Me.Label35.Text = "Übergabedatum:"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(223, 194)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(79, 13)
        Me.Label34.TabIndex = 9
        Me.Label34.Text = "Auszugsdatum:"
        '
        'inpSubBnAuszugsdatum
        '
        Me.inpSubBnAuszugsdatum.AnzDezimalzahlen = 0
        Me.inpSubBnAuszugsdatum.BearbNummer = 0
        Me.inpSubBnAuszugsdatum.Fehlermeldungen = False
        Me.inpSubBnAuszugsdatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpSubBnAuszugsdatum.KeinMinus = False
        Me.inpSubBnAuszugsdatum.KeinTausendPkt = False
        Me.inpSubBnAuszugsdatum.Location = New System.Drawing.Point(308, 191)
        Me.inpSubBnAuszugsdatum.MaxWert = CType(10, Decimal)
        Me.inpSubBnAuszugsdatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSubBnAuszugsdatum.Name = "inpSubBnAuszugsdatum"
        Me.inpSubBnAuszugsdatum.NullerDatumMitBuchungsJahr = 0
        Me.inpSubBnAuszugsdatum.oldWert = Nothing
        Me.inpSubBnAuszugsdatum.Size = New System.Drawing.Size(62, 20)
        Me.inpSubBnAuszugsdatum.TabIndex = 8
        Me.inpSubBnAuszugsdatum.WertVorStellen = False
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(48, 194)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(76, 13)
        Me.Label33.TabIndex = 7
        Me.Label33.Text = "Einzugsdatum:"
        '
        'inpSubBnBezugsdatum
        '
        Me.inpSubBnBezugsdatum.AnzDezimalzahlen = 0
        Me.inpSubBnBezugsdatum.BearbNummer = 0
        Me.inpSubBnBezugsdatum.Fehlermeldungen = False
        Me.inpSubBnBezugsdatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpSubBnBezugsdatum.KeinMinus = False
        Me.inpSubBnBezugsdatum.KeinTausendPkt = False
        Me.inpSubBnBezugsdatum.Location = New System.Drawing.Point(130, 191)
        Me.inpSubBnBezugsdatum.MaxWert = CType(10, Decimal)
        Me.inpSubBnBezugsdatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSubBnBezugsdatum.Name = "inpSubBnBezugsdatum"
        Me.inpSubBnBezugsdatum.NullerDatumMitBuchungsJahr = 0
        Me.inpSubBnBezugsdatum.oldWert = Nothing
        Me.inpSubBnBezugsdatum.Size = New System.Drawing.Size(62, 20)
        Me.inpSubBnBezugsdatum.TabIndex = 6
        Me.inpSubBnBezugsdatum.WertVorStellen = False
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(21, 167)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(103, 13)
        Me.Label32.TabIndex = 5
        Me.Label32.Text = "Anrede (Kurz/Lang):"
        Me.Label32.Visible = False
        '
        'cmbSubBnAnredeSymbol
        '
        Me.cmbSubBnAnredeSymbol.FormattingEnabled = True
        Me.cmbSubBnAnredeSymbol.Location = New System.Drawing.Point(130, 164)
        Me.cmbSubBnAnredeSymbol.Name = "cmbSubBnAnredeSymbol"
        Me.cmbSubBnAnredeSymbol.Size = New System.Drawing.Size(240, 21)
        Me.cmbSubBnAnredeSymbol.TabIndex = 4
        Me.cmbSubBnAnredeSymbol.Visible = False
        '
        'inpSubBnName2
        '
        Me.inpSubBnName2.AnzDezimalzahlen = 0
        Me.inpSubBnName2.BearbNummer = 0
        Me.inpSubBnName2.Fehlermeldungen = False
        Me.inpSubBnName2.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpSubBnName2.KeinMinus = False
        Me.inpSubBnName2.KeinTausendPkt = False
        Me.inpSubBnName2.Location = New System.Drawing.Point(130, 62)
        Me.inpSubBnName2.MaxWert = CType(40, Decimal)
        Me.inpSubBnName2.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSubBnName2.Name = "inpSubBnName2"
        Me.inpSubBnName2.NullerDatumMitBuchungsJahr = 0
        Me.inpSubBnName2.oldWert = Nothing
        Me.inpSubBnName2.Size = New System.Drawing.Size(240, 20)
        Me.inpSubBnName2.TabIndex = 3
        Me.inpSubBnName2.Visible = False
        Me.inpSubBnName2.WertVorStellen = False
        '
        'inpSubBnName
        '
        Me.inpSubBnName.AnzDezimalzahlen = 0
        Me.inpSubBnName.BearbNummer = 0
        Me.inpSubBnName.Fehlermeldungen = False
        Me.inpSubBnName.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpSubBnName.KeinMinus = False
        Me.inpSubBnName.KeinTausendPkt = False
        Me.inpSubBnName.Location = New System.Drawing.Point(130, 40)
        Me.inpSubBnName.MaxWert = CType(40, Decimal)
        Me.inpSubBnName.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSubBnName.Name = "inpSubBnName"
        Me.inpSubBnName.NullerDatumMitBuchungsJahr = 0
        Me.inpSubBnName.oldWert = Nothing
        Me.inpSubBnName.Size = New System.Drawing.Size(240, 20)
        Me.inpSubBnName.TabIndex = 2
        Me.inpSubBnName.Visible = False
        Me.inpSubBnName.WertVorStellen = False
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(9, 43)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(115, 13)
        Me.Label31.TabIndex = 0
        Me.Label31.Text = "Bestandnehmer-Name:"
        Me.Label31.Visible = False
        '
        'tsSubBnStamm
        '
        Me.tsSubBnStamm.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.tsSubBnStamm.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuSubBnNeu, Me.mnuFaDaten, Me.mnuSubBnBildkonto, Me.mnuSubBnVorschr, Me.mnuSAP})
        Me.tsSubBnStamm.Location = New System.Drawing.Point(3, 3)
        Me.tsSubBnStamm.Name = "tsSubBnStamm"
        Me.tsSubBnStamm.Size = New System.Drawing.Size(936, 28)
        Me.tsSubBnStamm.TabIndex = 27
        Me.tsSubBnStamm.Text = "MenuStrip2"
        '
        'mnuSubBnNeu
        '
        Me.mnuSubBnNeu.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.mnuSubBnNeu.Image = CType(resources.GetObject("mnuSubBnNeu.Image"), System.Drawing.Image)
        Me.mnuSubBnNeu.Name = "mnuSubBnNeu"
        Me.mnuSubBnNeu.Size = New System.Drawing.Size(233, 24)
        Me.mnuSubBnNeu.Text = "Neuen Sub-Bestandnehmer eröffnen"
        '
        'mnuFaDaten
        '
        Me.mnuFaDaten.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.mnuFaDaten.Image = CType(resources.GetObject("mnuFaDaten.Image"), System.Drawing.Image)
        Me.mnuFaDaten.Name = "mnuFaDaten"
        Me.mnuFaDaten.Size = New System.Drawing.Size(129, 24)
        Me.mnuFaDaten.Text = "Finanzamtsdaten"
        '
        'mnuSubBnBildkonto
        '
        Me.mnuSubBnBildkonto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.mnuSubBnBildkonto.Image = CType(resources.GetObject("mnuSubBnBildkonto.Image"), System.Drawing.Image)
        Me.mnuSubBnBildkonto.Name = "mnuSubBnBildkonto"
        Me.mnuSubBnBildkonto.Size = New System.Drawing.Size(90, 24)
        Me.mnuSubBnBildkonto.Text = "Bildkonto"
        '
        'mnuSubBnVorschr
        '
        Me.mnuSubBnVorschr.Name = "mnuSubBnVorschr"
        Me.mnuSubBnVorschr.Size = New System.Drawing.Size(95, 24)
        Me.mnuSubBnVorschr.Text = "Vorschreibung"
        Me.mnuSubBnVorschr.Visible = False
        '
        'mnuSAP
        '
        Me.mnuSAP.Name = "mnuSAP"
        Me.mnuSAP.Size = New System.Drawing.Size(40, 24)
        Me.mnuSAP.Text = "SAP"
        Me.mnuSAP.Visible = False
        '
        'tabBeVorschr
        '
        Me.tabBeVorschr.Controls.Add(Me.progBarVoTeilen)
        Me.tabBeVorschr.Controls.Add(Me.inpBeRestguth)
        Me.tabBeVorschr.Controls.Add(Me.Label79)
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
        Me.tabBeVorschr.Size = New System.Drawing.Size(942, 376)
        Me.tabBeVorschr.TabIndex = 1
        Me.tabBeVorschr.Text = "SUBBN-Vorschreib"
        Me.tabBeVorschr.UseVisualStyleBackColor = True
        '
        'progBarVoTeilen
        '
        Me.progBarVoTeilen.Location = New System.Drawing.Point(3, 30)
        Me.progBarVoTeilen.Name = "progBarVoTeilen"
        Me.progBarVoTeilen.Size = New System.Drawing.Size(933, 16)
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
        Me.inpBeRestguth.Location = New System.Drawing.Point(565, 270)
        Me.inpBeRestguth.MaxWert = CType(0, Decimal)
        Me.inpBeRestguth.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBeRestguth.Name = "inpBeRestguth"
        Me.inpBeRestguth.NullerDatumMitBuchungsJahr = 0
        Me.inpBeRestguth.oldWert = Nothing
        Me.inpBeRestguth.Size = New System.Drawing.Size(102, 20)
        Me.inpBeRestguth.TabIndex = 10
        Me.inpBeRestguth.WertVorStellen = False
        '
        'Label79
        '
        Me.Label79.AutoSize = True
        Me.Label79.Location = New System.Drawing.Point(478, 273)
        Me.Label79.Name = "Label79"
        Me.Label79.Size = New System.Drawing.Size(79, 13)
        Me.Label79.TabIndex = 9
        Me.Label79.Text = "Guthabensrest:"
        '
        'lblVoBrutto
        '
        Me.lblVoBrutto.BackColor = System.Drawing.SystemColors.ButtonHighlight
        Me.lblVoBrutto.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblVoBrutto.Location = New System.Drawing.Point(266, 287)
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
        Me.lblVoMwst.Location = New System.Drawing.Point(266, 273)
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
        Me.lblVoNetto.Location = New System.Drawing.Point(266, 259)
        Me.lblVoNetto.Name = "lblVoNetto"
        Me.lblVoNetto.Size = New System.Drawing.Size(107, 14)
        Me.lblVoNetto.TabIndex = 6
        Me.lblVoNetto.Text = "Vorschreibung Netto:"
        Me.lblVoNetto.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.Location = New System.Drawing.Point(151, 287)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(109, 13)
        Me.Label78.TabIndex = 5
        Me.Label78.Text = "Vorschreibung Brutto:"
        '
        'Label77
        '
        Me.Label77.AutoSize = True
        Me.Label77.Location = New System.Drawing.Point(151, 273)
        Me.Label77.Name = "Label77"
        Me.Label77.Size = New System.Drawing.Size(106, 13)
        Me.Label77.TabIndex = 4
        Me.Label77.Text = "Vorschreibung Mwst:"
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Location = New System.Drawing.Point(151, 259)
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
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle1.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle1.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdVorschr.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle1
        Me.grdVorschr.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdVorschr.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colPoPos, Me.colPoNr, Me.colPoBezeich, Me.colPoVar, Me.colPoObjSumme, Me.colPoWährung, Me.colPoBetrag, Me.colPoMw, Me.colPoMwst, Me.colPoSchl, Me.colPoSchlBez, Me.colPoSchlBetr, Me.colPoFremdW, Me.colVonDatum, Me.colBisDatum, Me.colNeuerBetrag})
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.grdVorschr.DefaultCellStyle = DataGridViewCellStyle2
        Me.grdVorschr.Location = New System.Drawing.Point(6, 52)
        Me.grdVorschr.MultiSelect = False
        Me.grdVorschr.Name = "grdVorschr"
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.grdVorschr.RowHeadersDefaultCellStyle = DataGridViewCellStyle3
        Me.grdVorschr.Size = New System.Drawing.Size(930, 204)
        Me.grdVorschr.TabIndex = 0
        '
        'colPoPos
        '
        Me.colPoPos.HeaderText = "PoPos"
        Me.colPoPos.Name = "colPoPos"
        Me.colPoPos.ReadOnly = True
        Me.colPoPos.Width = 45
        '
        'colPoNr
        '
        Me.colPoNr.HeaderText = "PoNr"
        Me.colPoNr.Name = "colPoNr"
        Me.colPoNr.ReadOnly = True
        Me.colPoNr.Width = 45
        '
        'colPoBezeich
        '
        Me.colPoBezeich.HeaderText = "Bezeichnung"
        Me.colPoBezeich.Name = "colPoBezeich"
        Me.colPoBezeich.ReadOnly = True
        Me.colPoBezeich.Width = 170
        '
        'colPoVar
        '
        Me.colPoVar.HeaderText = "var"
        Me.colPoVar.Name = "colPoVar"
        Me.colPoVar.ReadOnly = True
        Me.colPoVar.Width = 30
        '
        'colPoObjSumme
        '
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colPoObjSumme.DefaultCellStyle = DataGridViewCellStyle4
        Me.colPoObjSumme.HeaderText = "PoObjSumme"
        Me.colPoObjSumme.Name = "colPoObjSumme"
        Me.colPoObjSumme.ReadOnly = True
        Me.colPoObjSumme.Width = 75
        '
        'colPoWährung
        '
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.colPoWährung.DefaultCellStyle = DataGridViewCellStyle5
        Me.colPoWährung.HeaderText = "Währung"
        Me.colPoWährung.Name = "colPoWährung"
        Me.colPoWährung.Width = 55
        '
        'colPoBetrag
        '
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle6.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.colPoBetrag.DefaultCellStyle = DataGridViewCellStyle6
        Me.colPoBetrag.HeaderText = "PoBetrag"
        Me.colPoBetrag.Name = "colPoBetrag"
        Me.colPoBetrag.Width = 75
        '
        'colPoMw
        '
        Me.colPoMw.HeaderText = "Mw%"
        Me.colPoMw.Name = "colPoMw"
        Me.colPoMw.ReadOnly = True
        Me.colPoMw.Width = 35
        '
        'colPoMwst
        '
        Me.colPoMwst.HeaderText = "PoMwst"
        Me.colPoMwst.Name = "colPoMwst"
        Me.colPoMwst.ReadOnly = True
        Me.colPoMwst.Width = 75
        '
        'colPoSchl
        '
        Me.colPoSchl.HeaderText = "Schlüssel"
        Me.colPoSchl.Name = "colPoSchl"
        Me.colPoSchl.ReadOnly = True
        Me.colPoSchl.Width = 60
        '
        'colPoSchlBez
        '
        Me.colPoSchlBez.HeaderText = "SchlBez"
        Me.colPoSchlBez.Name = "colPoSchlBez"
        Me.colPoSchlBez.ReadOnly = True
        Me.colPoSchlBez.Width = 50
        '
        'colPoSchlBetr
        '
        Me.colPoSchlBetr.HeaderText = "SchlBetrag"
        Me.colPoSchlBetr.Name = "colPoSchlBetr"
        Me.colPoSchlBetr.ReadOnly = True
        Me.colPoSchlBetr.Width = 75
        '
        'colPoFremdW
        '
        Me.colPoFremdW.HeaderText = "FremdWBetrag"
        Me.colPoFremdW.Name = "colPoFremdW"
        Me.colPoFremdW.ReadOnly = True
        Me.colPoFremdW.Width = 75
        '
        'colVonDatum
        '
        Me.colVonDatum.HeaderText = "Von-Datum"
        Me.colVonDatum.Name = "colVonDatum"
        '
        'colBisDatum
        '
        Me.colBisDatum.HeaderText = "Bis-Datum"
        Me.colBisDatum.Name = "colBisDatum"
        '
        'colNeuerBetrag
        '
        Me.colNeuerBetrag.HeaderText = "Neuer Betrag"
        Me.colNeuerBetrag.Name = "colNeuerBetrag"
        Me.colNeuerBetrag.ReadOnly = True
        '
        'tsVorschreibung
        '
        Me.tsVorschreibung.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.tsVorschreibung.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuVoTeilen, Me.mnuTeilungAufheben, Me.mnuVonBis1, Me.mnuVonBis2, Me.mnuNeuKalk, Me.tsVoNeuKalkAbbr, Me.tsVoNeukalk, Me.tsVoNeuKalkDD})
        Me.tsVorschreibung.Location = New System.Drawing.Point(3, 3)
        Me.tsVorschreibung.Name = "tsVorschreibung"
        Me.tsVorschreibung.Size = New System.Drawing.Size(936, 31)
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
        'mnuNeuKalk
        '
        Me.mnuNeuKalk.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        Me.mnuNeuKalk.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.mnuNeuKalk.Image = CType(resources.GetObject("mnuNeuKalk.Image"), System.Drawing.Image)
        Me.mnuNeuKalk.Name = "mnuNeuKalk"
        Me.mnuNeuKalk.Size = New System.Drawing.Size(158, 27)
        Me.mnuNeuKalk.Text = "Neukalkulation starten"
        Me.mnuNeuKalk.Visible = False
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
        Me.tsVoNeuKalkDD.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.KalkulationOHNEEndeDatumToolStripMenuItem, Me.KalkulationMITEndeDatumToolStripMenuItem, Me.RollungToolStripMenuItem})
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
        'tabWertsich
        '
        Me.tabWertsich.Controls.Add(Me.cmdWsSpaltengrößeAusgeben)
        Me.tabWertsich.Controls.Add(Me.grdWertsicherung)
        Me.tabWertsich.Location = New System.Drawing.Point(4, 22)
        Me.tabWertsich.Name = "tabWertsich"
        Me.tabWertsich.Padding = New System.Windows.Forms.Padding(3)
        Me.tabWertsich.Size = New System.Drawing.Size(942, 376)
        Me.tabWertsich.TabIndex = 8
        Me.tabWertsich.Text = "SUBBN-Wertsicherung"
        Me.tabWertsich.UseVisualStyleBackColor = True
        '
        'cmdWsSpaltengrößeAusgeben
        '
        Me.cmdWsSpaltengrößeAusgeben.Location = New System.Drawing.Point(6, 242)
        Me.cmdWsSpaltengrößeAusgeben.Name = "cmdWsSpaltengrößeAusgeben"
        Me.cmdWsSpaltengrößeAusgeben.Size = New System.Drawing.Size(85, 52)
        Me.cmdWsSpaltengrößeAusgeben.TabIndex = 3
        Me.cmdWsSpaltengrößeAusgeben.Text = "größe ws-spalten ausgeben"
        Me.cmdWsSpaltengrößeAusgeben.UseVisualStyleBackColor = True
        Me.cmdWsSpaltengrößeAusgeben.Visible = False
        '
        'grdWertsicherung
        '
        Me.grdWertsicherung.AllowUserToAddRows = False
        Me.grdWertsicherung.AllowUserToDeleteRows = False
        Me.grdWertsicherung.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.grdWertsicherung.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colWsPoPos, Me.colWsPoNr, Me.colWsPoBez, Me.colWsPoBetrag, Me.colWsVariante, Me.colWsIndArt, Me.colWsPrüfmon, Me.colWsLtztInd, Me.colWsLtztIndMon, Me.colWsTolProz, Me.colWsBlRichtw})
        Me.grdWertsicherung.Location = New System.Drawing.Point(6, 15)
        Me.grdWertsicherung.MultiSelect = False
        Me.grdWertsicherung.Name = "grdWertsicherung"
        Me.grdWertsicherung.Size = New System.Drawing.Size(763, 221)
        Me.grdWertsicherung.TabIndex = 2
        '
        'colWsPoPos
        '
        Me.colWsPoPos.HeaderText = "PoPos"
        Me.colWsPoPos.Name = "colWsPoPos"
        Me.colWsPoPos.ReadOnly = True
        Me.colWsPoPos.Width = 45
        '
        'colWsPoNr
        '
        Me.colWsPoNr.HeaderText = "PoNr"
        Me.colWsPoNr.Name = "colWsPoNr"
        Me.colWsPoNr.ReadOnly = True
        Me.colWsPoNr.Width = 45
        '
        'colWsPoBez
        '
        Me.colWsPoBez.HeaderText = "Bezeichnung"
        Me.colWsPoBez.Name = "colWsPoBez"
        Me.colWsPoBez.ReadOnly = True
        Me.colWsPoBez.Width = 120
        '
        'colWsPoBetrag
        '
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colWsPoBetrag.DefaultCellStyle = DataGridViewCellStyle7
        Me.colWsPoBetrag.HeaderText = "Betrag"
        Me.colWsPoBetrag.Name = "colWsPoBetrag"
        Me.colWsPoBetrag.ReadOnly = True
        Me.colWsPoBetrag.Width = 75
        '
        'colWsVariante
        '
        Me.colWsVariante.HeaderText = "Variante"
        Me.colWsVariante.Items.AddRange(New Object() {"keine Wertsicherung", "Index wertgesicherter Miete", "Kat-Mietz.angehoben", "150 % Kat-Mietzins", "2/3 Kat-Mietzins", "Kat-Mietz.(nicht angeh.)", "derzeit keine Funktion", "Richtwert", "Tol-Punkte", "Wertsicherung m. Nachverr"})
        Me.colWsVariante.Name = "colWsVariante"
        Me.colWsVariante.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colWsVariante.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colWsVariante.Width = 155
        '
        'colWsIndArt
        '
        Me.colWsIndArt.HeaderText = "Indexart"
        Me.colWsIndArt.Name = "colWsIndArt"
        Me.colWsIndArt.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colWsIndArt.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        Me.colWsIndArt.Width = 180
        '
        'colWsPrüfmon
        '
        DataGridViewCellStyle8.Format = "N0"
        DataGridViewCellStyle8.NullValue = Nothing
        Me.colWsPrüfmon.DefaultCellStyle = DataGridViewCellStyle8
        Me.colWsPrüfmon.HeaderText = "Prüfmonat"
        Me.colWsPrüfmon.Name = "colWsPrüfmon"
        Me.colWsPrüfmon.Width = 65
        '
        'colWsLtztInd
        '
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle9.Format = "N2"
        DataGridViewCellStyle9.NullValue = Nothing
        Me.colWsLtztInd.DefaultCellStyle = DataGridViewCellStyle9
        Me.colWsLtztInd.HeaderText = "Ltzt. Index"
        Me.colWsLtztInd.Name = "colWsLtztInd"
        Me.colWsLtztInd.Width = 65
        '
        'colWsLtztIndMon
        '
        DataGridViewCellStyle10.NullValue = Nothing
        Me.colWsLtztIndMon.DefaultCellStyle = DataGridViewCellStyle10
        Me.colWsLtztIndMon.HeaderText = "Ltzt. Ind.Monat"
        Me.colWsLtztIndMon.Name = "colWsLtztIndMon"
        Me.colWsLtztIndMon.Width = 85
        '
        'colWsTolProz
        '
        DataGridViewCellStyle11.Format = "N4"
        DataGridViewCellStyle11.NullValue = Nothing
        Me.colWsTolProz.DefaultCellStyle = DataGridViewCellStyle11
        Me.colWsTolProz.HeaderText = "Tol.Proz"
        Me.colWsTolProz.Name = "colWsTolProz"
        Me.colWsTolProz.Width = 55
        '
        'colWsBlRichtw
        '
        Me.colWsBlRichtw.HeaderText = "Bundesland-Richtwert"
        Me.colWsBlRichtw.Items.AddRange(New Object() {"Allg", "Wien", "NÖ", "OÖ", "Sbg", "Tirol", "Vbg", "Bgld", "Stmk", "Ktn"})
        Me.colWsBlRichtw.Name = "colWsBlRichtw"
        Me.colWsBlRichtw.Resizable = System.Windows.Forms.DataGridViewTriState.[True]
        Me.colWsBlRichtw.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.Automatic
        '
        'tabVersAdr
        '
        Me.tabVersAdr.Controls.Add(Me.lblVersAdressenObjekt)
        Me.tabVersAdr.Controls.Add(Me.cmdVersAdresseÄndern)
        Me.tabVersAdr.Controls.Add(Me.lblVersAdresseText)
        Me.tabVersAdr.Controls.Add(Me.lblVersAdrNr)
        Me.tabVersAdr.Controls.Add(Me.Label80)
        Me.tabVersAdr.Controls.Add(Me.Label66)
        Me.tabVersAdr.Controls.Add(Me.cmbVersandAnrede)
        Me.tabVersAdr.Controls.Add(Me.inpVersandName2)
        Me.tabVersAdr.Controls.Add(Me.inpVersandName)
        Me.tabVersAdr.Controls.Add(Me.Label67)
        Me.tabVersAdr.Controls.Add(Me.inpVersandOrt)
        Me.tabVersAdr.Controls.Add(Me.Label58)
        Me.tabVersAdr.Controls.Add(Me.inpVersandNationalitätSymb)
        Me.tabVersAdr.Controls.Add(Me.Label59)
        Me.tabVersAdr.Controls.Add(Me.inpVersandPlz)
        Me.tabVersAdr.Controls.Add(Me.Label60)
        Me.tabVersAdr.Controls.Add(Me.inpVersandTuerNr)
        Me.tabVersAdr.Controls.Add(Me.Label61)
        Me.tabVersAdr.Controls.Add(Me.inpVersandStock)
        Me.tabVersAdr.Controls.Add(Me.Label62)
        Me.tabVersAdr.Controls.Add(Me.inpVersandStiege)
        Me.tabVersAdr.Controls.Add(Me.Label63)
        Me.tabVersAdr.Controls.Add(Me.inpVersandBlock)
        Me.tabVersAdr.Controls.Add(Me.Label64)
        Me.tabVersAdr.Controls.Add(Me.inpVersandStrasse)
        Me.tabVersAdr.Controls.Add(Me.Label65)
        Me.tabVersAdr.Controls.Add(Me.tsVersandAdr)
        Me.tabVersAdr.Location = New System.Drawing.Point(4, 22)
        Me.tabVersAdr.Name = "tabVersAdr"
        Me.tabVersAdr.Padding = New System.Windows.Forms.Padding(3)
        Me.tabVersAdr.Size = New System.Drawing.Size(942, 376)
        Me.tabVersAdr.TabIndex = 4
        Me.tabVersAdr.Text = "SUBBN-VersAdr"
        Me.tabVersAdr.UseVisualStyleBackColor = True
        '
        'lblVersAdressenObjekt
        '
        Me.lblVersAdressenObjekt.Adresse = Nothing
        Me.lblVersAdressenObjekt.AdressName = Nothing
        Me.lblVersAdressenObjekt.AdressNummer = 0
        Me.lblVersAdressenObjekt.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.lblVersAdressenObjekt.BnRow = Nothing
        Me.lblVersAdressenObjekt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblVersAdressenObjekt.Info = Nothing
        Me.lblVersAdressenObjekt.InitAnschriftTable = Nothing
        Me.lblVersAdressenObjekt.Location = New System.Drawing.Point(92, 60)
        Me.lblVersAdressenObjekt.Name = "lblVersAdressenObjekt"
        Me.lblVersAdressenObjekt.Size = New System.Drawing.Size(383, 95)
        Me.lblVersAdressenObjekt.StammKz = hvwNeuAnlagen.frmBaseNeuAnlage.StammKz.SubBn
        Me.lblVersAdressenObjekt.TabIndex = 42
        Me.lblVersAdressenObjekt.VersandAdresse = True
        '
        'cmdVersAdresseÄndern
        '
        Me.cmdVersAdresseÄndern.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdVersAdresseÄndern.Location = New System.Drawing.Point(395, 120)
        Me.cmdVersAdresseÄndern.Name = "cmdVersAdresseÄndern"
        Me.cmdVersAdresseÄndern.Size = New System.Drawing.Size(79, 35)
        Me.cmdVersAdresseÄndern.TabIndex = 40
        Me.cmdVersAdresseÄndern.Text = "Ändern"
        Me.cmdVersAdresseÄndern.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdVersAdresseÄndern.UseVisualStyleBackColor = True
        '
        'lblVersAdresseText
        '
        Me.lblVersAdresseText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblVersAdresseText.Location = New System.Drawing.Point(92, 61)
        Me.lblVersAdresseText.Name = "lblVersAdresseText"
        Me.lblVersAdresseText.Size = New System.Drawing.Size(382, 95)
        Me.lblVersAdresseText.TabIndex = 39
        Me.lblVersAdresseText.Text = "#"
        '
        'lblVersAdrNr
        '
        Me.lblVersAdrNr.AutoSize = True
        Me.lblVersAdrNr.Location = New System.Drawing.Point(92, 38)
        Me.lblVersAdrNr.Name = "lblVersAdrNr"
        Me.lblVersAdrNr.Size = New System.Drawing.Size(45, 13)
        Me.lblVersAdrNr.TabIndex = 38
        Me.lblVersAdrNr.Text = "Label30"
        '
        'Label80
        '
        Me.Label80.AutoSize = True
        Me.Label80.Location = New System.Drawing.Point(7, 38)
        Me.Label80.Name = "Label80"
        Me.Label80.Size = New System.Drawing.Size(79, 13)
        Me.Label80.TabIndex = 37
        Me.Label80.Text = "Adressnummer:"
        '
        'Label66
        '
        Me.Label66.AutoSize = True
        Me.Label66.Location = New System.Drawing.Point(19, 83)
        Me.Label66.Name = "Label66"
        Me.Label66.Size = New System.Drawing.Size(103, 13)
        Me.Label66.TabIndex = 36
        Me.Label66.Text = "Anrede (Kurz/Lang):"
        Me.Label66.Visible = False
        '
        'cmbVersandAnrede
        '
        Me.cmbVersandAnrede.FormattingEnabled = True
        Me.cmbVersandAnrede.Location = New System.Drawing.Point(128, 80)
        Me.cmbVersandAnrede.Name = "cmbVersandAnrede"
        Me.cmbVersandAnrede.Size = New System.Drawing.Size(255, 21)
        Me.cmbVersandAnrede.TabIndex = 35
        Me.cmbVersandAnrede.Visible = False
        '
        'inpVersandName2
        '
        Me.inpVersandName2.AnzDezimalzahlen = 0
        Me.inpVersandName2.BearbNummer = 0
        Me.inpVersandName2.Fehlermeldungen = False
        Me.inpVersandName2.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpVersandName2.KeinMinus = False
        Me.inpVersandName2.KeinTausendPkt = False
        Me.inpVersandName2.Location = New System.Drawing.Point(128, 57)
        Me.inpVersandName2.MaxWert = CType(40, Decimal)
        Me.inpVersandName2.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVersandName2.Name = "inpVersandName2"
        Me.inpVersandName2.NullerDatumMitBuchungsJahr = 0
        Me.inpVersandName2.oldWert = Nothing
        Me.inpVersandName2.Size = New System.Drawing.Size(255, 20)
        Me.inpVersandName2.TabIndex = 34
        Me.inpVersandName2.Visible = False
        Me.inpVersandName2.WertVorStellen = False
        '
        'inpVersandName
        '
        Me.inpVersandName.AnzDezimalzahlen = 0
        Me.inpVersandName.BearbNummer = 0
        Me.inpVersandName.Fehlermeldungen = False
        Me.inpVersandName.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpVersandName.KeinMinus = False
        Me.inpVersandName.KeinTausendPkt = False
        Me.inpVersandName.Location = New System.Drawing.Point(128, 35)
        Me.inpVersandName.MaxWert = CType(40, Decimal)
        Me.inpVersandName.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVersandName.Name = "inpVersandName"
        Me.inpVersandName.NullerDatumMitBuchungsJahr = 0
        Me.inpVersandName.oldWert = Nothing
        Me.inpVersandName.Size = New System.Drawing.Size(255, 20)
        Me.inpVersandName.TabIndex = 33
        Me.inpVersandName.Visible = False
        Me.inpVersandName.WertVorStellen = False
        '
        'Label67
        '
        Me.Label67.AutoSize = True
        Me.Label67.Location = New System.Drawing.Point(7, 38)
        Me.Label67.Name = "Label67"
        Me.Label67.Size = New System.Drawing.Size(115, 13)
        Me.Label67.TabIndex = 32
        Me.Label67.Text = "Bestandnehmer-Name:"
        Me.Label67.Visible = False
        '
        'inpVersandOrt
        '
        Me.inpVersandOrt.AnzDezimalzahlen = 0
        Me.inpVersandOrt.BearbNummer = 0
        Me.inpVersandOrt.Fehlermeldungen = False
        Me.inpVersandOrt.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpVersandOrt.KeinMinus = False
        Me.inpVersandOrt.KeinTausendPkt = False
        Me.inpVersandOrt.Location = New System.Drawing.Point(128, 199)
        Me.inpVersandOrt.MaxWert = CType(40, Decimal)
        Me.inpVersandOrt.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVersandOrt.Name = "inpVersandOrt"
        Me.inpVersandOrt.NullerDatumMitBuchungsJahr = 0
        Me.inpVersandOrt.oldWert = Nothing
        Me.inpVersandOrt.Size = New System.Drawing.Size(255, 20)
        Me.inpVersandOrt.TabIndex = 31
        Me.inpVersandOrt.Visible = False
        Me.inpVersandOrt.WertVorStellen = False
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(98, 202)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(24, 13)
        Me.Label58.TabIndex = 30
        Me.Label58.Text = "Ort:"
        Me.Label58.Visible = False
        '
        'inpVersandNationalitätSymb
        '
        Me.inpVersandNationalitätSymb.AnzDezimalzahlen = 0
        Me.inpVersandNationalitätSymb.BearbNummer = 0
        Me.inpVersandNationalitätSymb.Fehlermeldungen = False
        Me.inpVersandNationalitätSymb.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpVersandNationalitätSymb.KeinMinus = False
        Me.inpVersandNationalitätSymb.KeinTausendPkt = False
        Me.inpVersandNationalitätSymb.Location = New System.Drawing.Point(331, 176)
        Me.inpVersandNationalitätSymb.MaxWert = CType(6, Decimal)
        Me.inpVersandNationalitätSymb.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVersandNationalitätSymb.Name = "inpVersandNationalitätSymb"
        Me.inpVersandNationalitätSymb.NullerDatumMitBuchungsJahr = 0
        Me.inpVersandNationalitätSymb.oldWert = Nothing
        Me.inpVersandNationalitätSymb.Size = New System.Drawing.Size(52, 20)
        Me.inpVersandNationalitätSymb.TabIndex = 29
        Me.inpVersandNationalitätSymb.Visible = False
        Me.inpVersandNationalitätSymb.WertVorStellen = False
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(225, 179)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(100, 13)
        Me.Label59.TabIndex = 28
        Me.Label59.Text = "Nationalitätssymbol:"
        Me.Label59.Visible = False
        '
        'inpVersandPlz
        '
        Me.inpVersandPlz.AnzDezimalzahlen = 0
        Me.inpVersandPlz.BearbNummer = 0
        Me.inpVersandPlz.Fehlermeldungen = False
        Me.inpVersandPlz.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpVersandPlz.KeinMinus = False
        Me.inpVersandPlz.KeinTausendPkt = False
        Me.inpVersandPlz.Location = New System.Drawing.Point(128, 176)
        Me.inpVersandPlz.MaxWert = CType(5, Decimal)
        Me.inpVersandPlz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVersandPlz.Name = "inpVersandPlz"
        Me.inpVersandPlz.NullerDatumMitBuchungsJahr = 0
        Me.inpVersandPlz.oldWert = Nothing
        Me.inpVersandPlz.Size = New System.Drawing.Size(52, 20)
        Me.inpVersandPlz.TabIndex = 27
        Me.inpVersandPlz.Visible = False
        Me.inpVersandPlz.WertVorStellen = False
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(92, 179)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(30, 13)
        Me.Label60.TabIndex = 26
        Me.Label60.Text = "PLZ:"
        Me.Label60.Visible = False
        '
        'inpVersandTuerNr
        '
        Me.inpVersandTuerNr.AnzDezimalzahlen = 0
        Me.inpVersandTuerNr.BearbNummer = 0
        Me.inpVersandTuerNr.Fehlermeldungen = False
        Me.inpVersandTuerNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpVersandTuerNr.KeinMinus = False
        Me.inpVersandTuerNr.KeinTausendPkt = False
        Me.inpVersandTuerNr.Location = New System.Drawing.Point(128, 153)
        Me.inpVersandTuerNr.MaxWert = CType(10, Decimal)
        Me.inpVersandTuerNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVersandTuerNr.Name = "inpVersandTuerNr"
        Me.inpVersandTuerNr.NullerDatumMitBuchungsJahr = 0
        Me.inpVersandTuerNr.oldWert = Nothing
        Me.inpVersandTuerNr.Size = New System.Drawing.Size(52, 20)
        Me.inpVersandTuerNr.TabIndex = 25
        Me.inpVersandTuerNr.Visible = False
        Me.inpVersandTuerNr.WertVorStellen = False
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(96, 156)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(26, 13)
        Me.Label61.TabIndex = 24
        Me.Label61.Text = "Tür:"
        Me.Label61.Visible = False
        '
        'inpVersandStock
        '
        Me.inpVersandStock.AnzDezimalzahlen = 0
        Me.inpVersandStock.BearbNummer = 0
        Me.inpVersandStock.Fehlermeldungen = False
        Me.inpVersandStock.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpVersandStock.KeinMinus = False
        Me.inpVersandStock.KeinTausendPkt = False
        Me.inpVersandStock.Location = New System.Drawing.Point(331, 130)
        Me.inpVersandStock.MaxWert = CType(4, Decimal)
        Me.inpVersandStock.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVersandStock.Name = "inpVersandStock"
        Me.inpVersandStock.NullerDatumMitBuchungsJahr = 0
        Me.inpVersandStock.oldWert = Nothing
        Me.inpVersandStock.Size = New System.Drawing.Size(52, 20)
        Me.inpVersandStock.TabIndex = 23
        Me.inpVersandStock.Visible = False
        Me.inpVersandStock.WertVorStellen = False
        '
        'Label62
        '
        Me.Label62.AutoSize = True
        Me.Label62.Location = New System.Drawing.Point(287, 133)
        Me.Label62.Name = "Label62"
        Me.Label62.Size = New System.Drawing.Size(38, 13)
        Me.Label62.TabIndex = 22
        Me.Label62.Text = "Stock:"
        Me.Label62.Visible = False
        '
        'inpVersandStiege
        '
        Me.inpVersandStiege.AnzDezimalzahlen = 0
        Me.inpVersandStiege.BearbNummer = 0
        Me.inpVersandStiege.Fehlermeldungen = False
        Me.inpVersandStiege.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpVersandStiege.KeinMinus = False
        Me.inpVersandStiege.KeinTausendPkt = False
        Me.inpVersandStiege.Location = New System.Drawing.Point(234, 130)
        Me.inpVersandStiege.MaxWert = CType(4, Decimal)
        Me.inpVersandStiege.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVersandStiege.Name = "inpVersandStiege"
        Me.inpVersandStiege.NullerDatumMitBuchungsJahr = 0
        Me.inpVersandStiege.oldWert = Nothing
        Me.inpVersandStiege.Size = New System.Drawing.Size(52, 20)
        Me.inpVersandStiege.TabIndex = 21
        Me.inpVersandStiege.Visible = False
        Me.inpVersandStiege.WertVorStellen = False
        '
        'Label63
        '
        Me.Label63.AutoSize = True
        Me.Label63.Location = New System.Drawing.Point(186, 133)
        Me.Label63.Name = "Label63"
        Me.Label63.Size = New System.Drawing.Size(40, 13)
        Me.Label63.TabIndex = 20
        Me.Label63.Text = "Stiege:"
        Me.Label63.Visible = False
        '
        'inpVersandBlock
        '
        Me.inpVersandBlock.AnzDezimalzahlen = 0
        Me.inpVersandBlock.BearbNummer = 0
        Me.inpVersandBlock.Fehlermeldungen = False
        Me.inpVersandBlock.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpVersandBlock.KeinMinus = False
        Me.inpVersandBlock.KeinTausendPkt = False
        Me.inpVersandBlock.Location = New System.Drawing.Point(128, 130)
        Me.inpVersandBlock.MaxWert = CType(4, Decimal)
        Me.inpVersandBlock.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVersandBlock.Name = "inpVersandBlock"
        Me.inpVersandBlock.NullerDatumMitBuchungsJahr = 0
        Me.inpVersandBlock.oldWert = Nothing
        Me.inpVersandBlock.Size = New System.Drawing.Size(52, 20)
        Me.inpVersandBlock.TabIndex = 19
        Me.inpVersandBlock.Visible = False
        Me.inpVersandBlock.WertVorStellen = False
        '
        'Label64
        '
        Me.Label64.AutoSize = True
        Me.Label64.Location = New System.Drawing.Point(85, 133)
        Me.Label64.Name = "Label64"
        Me.Label64.Size = New System.Drawing.Size(37, 13)
        Me.Label64.TabIndex = 18
        Me.Label64.Text = "Block:"
        Me.Label64.Visible = False
        '
        'inpVersandStrasse
        '
        Me.inpVersandStrasse.AnzDezimalzahlen = 0
        Me.inpVersandStrasse.BearbNummer = 0
        Me.inpVersandStrasse.Fehlermeldungen = False
        Me.inpVersandStrasse.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpVersandStrasse.KeinMinus = False
        Me.inpVersandStrasse.KeinTausendPkt = False
        Me.inpVersandStrasse.Location = New System.Drawing.Point(128, 107)
        Me.inpVersandStrasse.MaxWert = CType(40, Decimal)
        Me.inpVersandStrasse.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVersandStrasse.Name = "inpVersandStrasse"
        Me.inpVersandStrasse.NullerDatumMitBuchungsJahr = 0
        Me.inpVersandStrasse.oldWert = Nothing
        Me.inpVersandStrasse.Size = New System.Drawing.Size(255, 20)
        Me.inpVersandStrasse.TabIndex = 17
        Me.inpVersandStrasse.Visible = False
        Me.inpVersandStrasse.WertVorStellen = False
        '
        'Label65
        '
        Me.Label65.AutoSize = True
        Me.Label65.Location = New System.Drawing.Point(36, 110)
        Me.Label65.Name = "Label65"
        Me.Label65.Size = New System.Drawing.Size(86, 13)
        Me.Label65.TabIndex = 16
        Me.Label65.Text = "Straße, HausNr.:"
        Me.Label65.Visible = False
        '
        'tsVersandAdr
        '
        Me.tsVersandAdr.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.tsVersandAdr.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuVersAdrAnlegen, Me.mnuVersAdrLöschen})
        Me.tsVersandAdr.Location = New System.Drawing.Point(3, 3)
        Me.tsVersandAdr.Name = "tsVersandAdr"
        Me.tsVersandAdr.Size = New System.Drawing.Size(936, 28)
        Me.tsVersandAdr.TabIndex = 0
        Me.tsVersandAdr.Text = "MenuStrip1"
        '
        'mnuVersAdrAnlegen
        '
        Me.mnuVersAdrAnlegen.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.mnuVersAdrAnlegen.Image = CType(resources.GetObject("mnuVersAdrAnlegen.Image"), System.Drawing.Image)
        Me.mnuVersAdrAnlegen.Name = "mnuVersAdrAnlegen"
        Me.mnuVersAdrAnlegen.Size = New System.Drawing.Size(164, 24)
        Me.mnuVersAdrAnlegen.Text = "Versandadresse anlegen"
        '
        'mnuVersAdrLöschen
        '
        Me.mnuVersAdrLöschen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.mnuVersAdrLöschen.Image = CType(resources.GetObject("mnuVersAdrLöschen.Image"), System.Drawing.Image)
        Me.mnuVersAdrLöschen.Name = "mnuVersAdrLöschen"
        Me.mnuVersAdrLöschen.Size = New System.Drawing.Size(163, 24)
        Me.mnuVersAdrLöschen.Text = "Versandadresse löschen"
        '
        'tabBankverb
        '
        Me.tabBankverb.Controls.Add(Me.lblBankName)
        Me.tabBankverb.Controls.Add(Me.cmbSubEzEinzugKz)
        Me.tabBankverb.Controls.Add(Me.Label74)
        Me.tabBankverb.Controls.Add(Me.inpSubEzIBAN)
        Me.tabBankverb.Controls.Add(Me.Label73)
        Me.tabBankverb.Controls.Add(Me.inpSubEzBankKontoNr)
        Me.tabBankverb.Controls.Add(Me.Label72)
        Me.tabBankverb.Controls.Add(Me.inpSubEzBIC)
        Me.tabBankverb.Controls.Add(Me.Label71)
        Me.tabBankverb.Controls.Add(Me.inpSubEzBankltz)
        Me.tabBankverb.Controls.Add(Me.Label70)
        Me.tabBankverb.Controls.Add(Me.inpSubEzName)
        Me.tabBankverb.Controls.Add(Me.Label69)
        Me.tabBankverb.Controls.Add(Me.inpSubEzBelegNr)
        Me.tabBankverb.Controls.Add(Me.Label68)
        Me.tabBankverb.Controls.Add(Me.tsBankverbindung)
        Me.tabBankverb.Location = New System.Drawing.Point(4, 22)
        Me.tabBankverb.Name = "tabBankverb"
        Me.tabBankverb.Padding = New System.Windows.Forms.Padding(3)
        Me.tabBankverb.Size = New System.Drawing.Size(942, 376)
        Me.tabBankverb.TabIndex = 5
        Me.tabBankverb.Text = "SUBBN-BankVerb"
        Me.tabBankverb.UseVisualStyleBackColor = True
        '
        'lblBankName
        '
        Me.lblBankName.AutoSize = True
        Me.lblBankName.Location = New System.Drawing.Point(187, 106)
        Me.lblBankName.Name = "lblBankName"
        Me.lblBankName.Size = New System.Drawing.Size(0, 13)
        Me.lblBankName.TabIndex = 16
        '
        'cmbSubEzEinzugKz
        '
        Me.cmbSubEzEinzugKz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSubEzEinzugKz.FormattingEnabled = True
        Me.cmbSubEzEinzugKz.Items.AddRange(New Object() {"Nein kein Einzug", "Ja Einzug", "nur GuthabenAuszahlung"})
        Me.cmbSubEzEinzugKz.Location = New System.Drawing.Point(66, 173)
        Me.cmbSubEzEinzugKz.Name = "cmbSubEzEinzugKz"
        Me.cmbSubEzEinzugKz.Size = New System.Drawing.Size(116, 21)
        Me.cmbSubEzEinzugKz.TabIndex = 15
        '
        'Label74
        '
        Me.Label74.AutoSize = True
        Me.Label74.Location = New System.Drawing.Point(18, 176)
        Me.Label74.Name = "Label74"
        Me.Label74.Size = New System.Drawing.Size(42, 13)
        Me.Label74.TabIndex = 14
        Me.Label74.Text = "Einzug:"
        '
        'inpSubEzIBAN
        '
        Me.inpSubEzIBAN.AnzDezimalzahlen = 0
        Me.inpSubEzIBAN.BearbNummer = 0
        Me.inpSubEzIBAN.Fehlermeldungen = False
        Me.inpSubEzIBAN.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpSubEzIBAN.KeinMinus = False
        Me.inpSubEzIBAN.KeinTausendPkt = False
        Me.inpSubEzIBAN.Location = New System.Drawing.Point(66, 147)
        Me.inpSubEzIBAN.MaxWert = CType(34, Decimal)
        Me.inpSubEzIBAN.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSubEzIBAN.Name = "inpSubEzIBAN"
        Me.inpSubEzIBAN.NullerDatumMitBuchungsJahr = 0
        Me.inpSubEzIBAN.oldWert = Nothing
        Me.inpSubEzIBAN.Size = New System.Drawing.Size(173, 20)
        Me.inpSubEzIBAN.TabIndex = 13
        Me.inpSubEzIBAN.WertVorStellen = False
        '
        'Label73
        '
        Me.Label73.AutoSize = True
        Me.Label73.Location = New System.Drawing.Point(25, 150)
        Me.Label73.Name = "Label73"
        Me.Label73.Size = New System.Drawing.Size(35, 13)
        Me.Label73.TabIndex = 12
        Me.Label73.Text = "IBAN:"
        '
        'inpSubEzBankKontoNr
        '
        Me.inpSubEzBankKontoNr.AnzDezimalzahlen = 0
        Me.inpSubEzBankKontoNr.BearbNummer = 0
        Me.inpSubEzBankKontoNr.Fehlermeldungen = False
        Me.inpSubEzBankKontoNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpSubEzBankKontoNr.KeinMinus = True
        Me.inpSubEzBankKontoNr.KeinTausendPkt = True
        Me.inpSubEzBankKontoNr.Location = New System.Drawing.Point(66, 126)
        Me.inpSubEzBankKontoNr.MaxWert = CType(11, Decimal)
        Me.inpSubEzBankKontoNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSubEzBankKontoNr.Name = "inpSubEzBankKontoNr"
        Me.inpSubEzBankKontoNr.NullerDatumMitBuchungsJahr = 0
        Me.inpSubEzBankKontoNr.oldWert = Nothing
        Me.inpSubEzBankKontoNr.Size = New System.Drawing.Size(173, 20)
        Me.inpSubEzBankKontoNr.TabIndex = 11
        Me.inpSubEzBankKontoNr.WertVorStellen = False
        '
        'Label72
        '
        Me.Label72.AutoSize = True
        Me.Label72.Location = New System.Drawing.Point(5, 129)
        Me.Label72.Name = "Label72"
        Me.Label72.Size = New System.Drawing.Size(55, 13)
        Me.Label72.TabIndex = 10
        Me.Label72.Text = "Konto-Nr.:"
        '
        'inpSubEzBIC
        '
        Me.inpSubEzBIC.AnzDezimalzahlen = 0
        Me.inpSubEzBIC.BearbNummer = 0
        Me.inpSubEzBIC.Fehlermeldungen = False
        Me.inpSubEzBIC.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpSubEzBIC.KeinMinus = False
        Me.inpSubEzBIC.KeinTausendPkt = False
        Me.inpSubEzBIC.Location = New System.Drawing.Point(66, 103)
        Me.inpSubEzBIC.MaxWert = CType(11, Decimal)
        Me.inpSubEzBIC.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSubEzBIC.Name = "inpSubEzBIC"
        Me.inpSubEzBIC.NullerDatumMitBuchungsJahr = 0
        Me.inpSubEzBIC.oldWert = Nothing
        Me.inpSubEzBIC.Size = New System.Drawing.Size(115, 20)
        Me.inpSubEzBIC.TabIndex = 9
        Me.inpSubEzBIC.WertVorStellen = False
        '
        'Label71
        '
        Me.Label71.AutoSize = True
        Me.Label71.Location = New System.Drawing.Point(33, 106)
        Me.Label71.Name = "Label71"
        Me.Label71.Size = New System.Drawing.Size(27, 13)
        Me.Label71.TabIndex = 8
        Me.Label71.Text = "BIC:"
        '
        'inpSubEzBankltz
        '
        Me.inpSubEzBankltz.AnzDezimalzahlen = 0
        Me.inpSubEzBankltz.BearbNummer = 0
        Me.inpSubEzBankltz.Fehlermeldungen = False
        Me.inpSubEzBankltz.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpSubEzBankltz.KeinMinus = True
        Me.inpSubEzBankltz.KeinTausendPkt = True
        Me.inpSubEzBankltz.Location = New System.Drawing.Point(66, 82)
        Me.inpSubEzBankltz.MaxWert = CType(10, Decimal)
        Me.inpSubEzBankltz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSubEzBankltz.Name = "inpSubEzBankltz"
        Me.inpSubEzBankltz.NullerDatumMitBuchungsJahr = 0
        Me.inpSubEzBankltz.oldWert = Nothing
        Me.inpSubEzBankltz.Size = New System.Drawing.Size(61, 20)
        Me.inpSubEzBankltz.TabIndex = 7
        Me.inpSubEzBankltz.WertVorStellen = False
        '
        'Label70
        '
        Me.Label70.AutoSize = True
        Me.Label70.Location = New System.Drawing.Point(30, 85)
        Me.Label70.Name = "Label70"
        Me.Label70.Size = New System.Drawing.Size(30, 13)
        Me.Label70.TabIndex = 6
        Me.Label70.Text = "BLZ:"
        '
        'inpSubEzName
        '
        Me.inpSubEzName.AnzDezimalzahlen = 0
        Me.inpSubEzName.BearbNummer = 0
        Me.inpSubEzName.Fehlermeldungen = False
        Me.inpSubEzName.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpSubEzName.KeinMinus = False
        Me.inpSubEzName.KeinTausendPkt = False
        Me.inpSubEzName.Location = New System.Drawing.Point(66, 59)
        Me.inpSubEzName.MaxWert = CType(40, Decimal)
        Me.inpSubEzName.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSubEzName.Name = "inpSubEzName"
        Me.inpSubEzName.NullerDatumMitBuchungsJahr = 0
        Me.inpSubEzName.oldWert = Nothing
        Me.inpSubEzName.Size = New System.Drawing.Size(235, 20)
        Me.inpSubEzName.TabIndex = 5
        Me.inpSubEzName.WertVorStellen = False
        '
        'Label69
        '
        Me.Label69.AutoSize = True
        Me.Label69.Location = New System.Drawing.Point(22, 62)
        Me.Label69.Name = "Label69"
        Me.Label69.Size = New System.Drawing.Size(38, 13)
        Me.Label69.TabIndex = 4
        Me.Label69.Text = "Name:"
        '
        'inpSubEzBelegNr
        '
        Me.inpSubEzBelegNr.AnzDezimalzahlen = 0
        Me.inpSubEzBelegNr.BearbNummer = 0
        Me.inpSubEzBelegNr.Fehlermeldungen = False
        Me.inpSubEzBelegNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpSubEzBelegNr.KeinMinus = True
        Me.inpSubEzBelegNr.KeinTausendPkt = True
        Me.inpSubEzBelegNr.Location = New System.Drawing.Point(66, 36)
        Me.inpSubEzBelegNr.MaxWert = CType(5, Decimal)
        Me.inpSubEzBelegNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpSubEzBelegNr.Name = "inpSubEzBelegNr"
        Me.inpSubEzBelegNr.NullerDatumMitBuchungsJahr = 0
        Me.inpSubEzBelegNr.oldWert = Nothing
        Me.inpSubEzBelegNr.Size = New System.Drawing.Size(61, 20)
        Me.inpSubEzBelegNr.TabIndex = 3
        Me.inpSubEzBelegNr.WertVorStellen = False
        '
        'Label68
        '
        Me.Label68.AutoSize = True
        Me.Label68.Location = New System.Drawing.Point(6, 39)
        Me.Label68.Name = "Label68"
        Me.Label68.Size = New System.Drawing.Size(54, 13)
        Me.Label68.TabIndex = 2
        Me.Label68.Text = "Beleg-Nr.:"
        '
        'tsBankverbindung
        '
        Me.tsBankverbindung.BackColor = System.Drawing.SystemColors.Control
        Me.tsBankverbindung.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.tsBankverbindung.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBankverbAnlegen, Me.mnuBankverbLöschen})
        Me.tsBankverbindung.Location = New System.Drawing.Point(3, 3)
        Me.tsBankverbindung.Name = "tsBankverbindung"
        Me.tsBankverbindung.Size = New System.Drawing.Size(936, 28)
        Me.tsBankverbindung.TabIndex = 1
        Me.tsBankverbindung.Text = "MenuStrip3"
        '
        'mnuBankverbAnlegen
        '
        Me.mnuBankverbAnlegen.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.mnuBankverbAnlegen.Image = CType(resources.GetObject("mnuBankverbAnlegen.Image"), System.Drawing.Image)
        Me.mnuBankverbAnlegen.Name = "mnuBankverbAnlegen"
        Me.mnuBankverbAnlegen.Size = New System.Drawing.Size(171, 24)
        Me.mnuBankverbAnlegen.Text = "Bankverbindung anlegen"
        '
        'mnuBankverbLöschen
        '
        Me.mnuBankverbLöschen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.mnuBankverbLöschen.Image = CType(resources.GetObject("mnuBankverbLöschen.Image"), System.Drawing.Image)
        Me.mnuBankverbLöschen.Name = "mnuBankverbLöschen"
        Me.mnuBankverbLöschen.Size = New System.Drawing.Size(170, 24)
        Me.mnuBankverbLöschen.Text = "Bankverbindung löschen"
        '
        'lblObjMonStat
        '
        Me.lblObjMonStat.AutoSize = True
        Me.lblObjMonStat.Location = New System.Drawing.Point(582, 84)
        Me.lblObjMonStat.Name = "lblObjMonStat"
        Me.lblObjMonStat.Size = New System.Drawing.Size(14, 13)
        Me.lblObjMonStat.TabIndex = 100016
        Me.lblObjMonStat.Text = "#"
        '
        'Label75
        '
        Me.Label75.AutoSize = True
        Me.Label75.Location = New System.Drawing.Point(582, 65)
        Me.Label75.Name = "Label75"
        Me.Label75.Size = New System.Drawing.Size(104, 13)
        Me.Label75.TabIndex = 100015
        Me.Label75.Text = "Objekt-Monatsstatus"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(477, 106)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(76, 13)
        Me.Label6.TabIndex = 100014
        Me.Label6.Text = "Auszugsdatum"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(477, 65)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(71, 13)
        Me.Label5.TabIndex = 100013
        Me.Label5.Text = "Bezugsdatum"
        '
        'lblBnAuszugsDatum
        '
        Me.lblBnAuszugsDatum.AutoSize = True
        Me.lblBnAuszugsDatum.Location = New System.Drawing.Point(477, 125)
        Me.lblBnAuszugsDatum.Name = "lblBnAuszugsDatum"
        Me.lblBnAuszugsDatum.Size = New System.Drawing.Size(14, 13)
        Me.lblBnAuszugsDatum.TabIndex = 100012
        Me.lblBnAuszugsDatum.Text = "#"
        '
        'lblBnBezugsDatum
        '
        Me.lblBnBezugsDatum.AutoSize = True
        Me.lblBnBezugsDatum.Location = New System.Drawing.Point(477, 84)
        Me.lblBnBezugsDatum.Name = "lblBnBezugsDatum"
        Me.lblBnBezugsDatum.Size = New System.Drawing.Size(14, 13)
        Me.lblBnBezugsDatum.TabIndex = 100011
        Me.lblBnBezugsDatum.Text = "#"
        '
        'lblBnAdresse
        '
        Me.lblBnAdresse.AutoSize = True
        Me.lblBnAdresse.Location = New System.Drawing.Point(16, 125)
        Me.lblBnAdresse.Name = "lblBnAdresse"
        Me.lblBnAdresse.Size = New System.Drawing.Size(14, 13)
        Me.lblBnAdresse.TabIndex = 100010
        Me.lblBnAdresse.Text = "#"
        Me.lblBnAdresse.Visible = False
        '
        'lblBnName
        '
        Me.lblBnName.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblBnName.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBnName.Location = New System.Drawing.Point(186, 84)
        Me.lblBnName.Name = "lblBnName"
        Me.lblBnName.Size = New System.Drawing.Size(285, 55)
        Me.lblBnName.TabIndex = 100009
        Me.lblBnName.Text = "#"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(186, 65)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(88, 13)
        Me.Label4.TabIndex = 100008
        Me.Label4.Text = "Name + Anschrift"
        '
        'SelSubBnNr
        '
        Me.SelSubBnNr.AnzDezimalzahlen = 0
        Me.SelSubBnNr.BearbNummer = 0
        Me.SelSubBnNr.Enabled = False
        Me.SelSubBnNr.Fehlermeldungen = False
        Me.SelSubBnNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.SelSubBnNr.KeinMinus = True
        Me.SelSubBnNr.KeinTausendPkt = True
        Me.SelSubBnNr.Location = New System.Drawing.Point(118, 81)
        Me.SelSubBnNr.MaxWert = CType(2, Decimal)
        Me.SelSubBnNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SelSubBnNr.Name = "SelSubBnNr"
        Me.SelSubBnNr.NullerDatumMitBuchungsJahr = 0
        Me.SelSubBnNr.oldWert = Nothing
        Me.SelSubBnNr.Size = New System.Drawing.Size(37, 20)
        Me.SelSubBnNr.TabIndex = 100007
        Me.SelSubBnNr.WertVorStellen = False
        '
        'SelBeNr
        '
        Me.SelBeNr.AnzDezimalzahlen = 0
        Me.SelBeNr.BearbNummer = 0
        Me.SelBeNr.Fehlermeldungen = False
        Me.SelBeNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.SelBeNr.KeinMinus = True
        Me.SelBeNr.KeinTausendPkt = True
        Me.SelBeNr.Location = New System.Drawing.Point(71, 81)
        Me.SelBeNr.MaxWert = CType(4, Decimal)
        Me.SelBeNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SelBeNr.Name = "SelBeNr"
        Me.SelBeNr.NullerDatumMitBuchungsJahr = 0
        Me.SelBeNr.oldWert = Nothing
        Me.SelBeNr.Size = New System.Drawing.Size(41, 20)
        Me.SelBeNr.TabIndex = 100006
        Me.SelBeNr.WertVorStellen = False
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(12, 65)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 100002
        Me.Label1.Text = "ObjNr"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(68, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(31, 13)
        Me.Label2.TabIndex = 100003
        Me.Label2.Text = "BeNr"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(115, 65)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(50, 13)
        Me.Label3.TabIndex = 100004
        Me.Label3.Text = "SubBnNr"
        '
        'SelObjNr
        '
        Me.SelObjNr.AnzDezimalzahlen = 0
        Me.SelObjNr.BearbNummer = 0
        Me.SelObjNr.Fehlermeldungen = False
        Me.SelObjNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.SelObjNr.KeinMinus = True
        Me.SelObjNr.KeinTausendPkt = True
        Me.SelObjNr.Location = New System.Drawing.Point(15, 81)
        Me.SelObjNr.MaxWert = CType(5, Decimal)
        Me.SelObjNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SelObjNr.Name = "SelObjNr"
        Me.SelObjNr.NullerDatumMitBuchungsJahr = 0
        Me.SelObjNr.oldWert = Nothing
        Me.SelObjNr.Size = New System.Drawing.Size(50, 20)
        Me.SelObjNr.TabIndex = 100005
        Me.SelObjNr.WertVorStellen = False
        '
        'lblPeriodenAuswahl
        '
        Me.lblPeriodenAuswahl.AutoSize = True
        Me.lblPeriodenAuswahl.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPeriodenAuswahl.ForeColor = System.Drawing.Color.DarkRed
        Me.lblPeriodenAuswahl.Location = New System.Drawing.Point(12, 559)
        Me.lblPeriodenAuswahl.Name = "lblPeriodenAuswahl"
        Me.lblPeriodenAuswahl.Size = New System.Drawing.Size(19, 20)
        Me.lblPeriodenAuswahl.TabIndex = 100017
        Me.lblPeriodenAuswahl.Text = "#"
        Me.lblPeriodenAuswahl.Visible = False
        '
        'frmSubBnStamm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1005, 583)
        Me.Controls.Add(Me.lblPeriodenAuswahl)
        Me.Controls.Add(Me.lblObjMonStat)
        Me.Controls.Add(Me.Label75)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.lblBnAuszugsDatum)
        Me.Controls.Add(Me.lblBnBezugsDatum)
        Me.Controls.Add(Me.lblBnAdresse)
        Me.Controls.Add(Me.lblBnName)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.SelSubBnNr)
        Me.Controls.Add(Me.SelBeNr)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.SelObjNr)
        Me.Controls.Add(Me.TabControl)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmSubBnStamm"
        Me.Text = ""
        Me.Controls.SetChildIndex(Me.TabControl, 0)
        Me.Controls.SetChildIndex(Me.SelObjNr, 0)
        Me.Controls.SetChildIndex(Me.Label3, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.SelBeNr, 0)
        Me.Controls.SetChildIndex(Me.SelSubBnNr, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.lblBnName, 0)
        Me.Controls.SetChildIndex(Me.lblBnAdresse, 0)
        Me.Controls.SetChildIndex(Me.lblBnBezugsDatum, 0)
        Me.Controls.SetChildIndex(Me.lblBnAuszugsDatum, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.Label75, 0)
        Me.Controls.SetChildIndex(Me.lblObjMonStat, 0)
        Me.Controls.SetChildIndex(Me.lblPeriodenAuswahl, 0)
        Me.TabControl.ResumeLayout(False)
        Me.tabSubBnStamm.ResumeLayout(False)
        Me.tabSubBnStamm.PerformLayout()
        Me.grpMahnung.ResumeLayout(False)
        Me.grpMahnung.PerformLayout()
        Me.tsSubBnStamm.ResumeLayout(False)
        Me.tsSubBnStamm.PerformLayout()
        Me.tabBeVorschr.ResumeLayout(False)
        Me.tabBeVorschr.PerformLayout()
        CType(Me.grdVorschr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsVorschreibung.ResumeLayout(False)
        Me.tsVorschreibung.PerformLayout()
        Me.tabWertsich.ResumeLayout(False)
        CType(Me.grdWertsicherung, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabVersAdr.ResumeLayout(False)
        Me.tabVersAdr.PerformLayout()
        Me.tsVersandAdr.ResumeLayout(False)
        Me.tsVersandAdr.PerformLayout()
        Me.tabBankverb.ResumeLayout(False)
        Me.tabBankverb.PerformLayout()
        Me.tsBankverbindung.ResumeLayout(False)
        Me.tsBankverbindung.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
