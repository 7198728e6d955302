Partial Public Class frmObjStamm
    Inherits quariRa.hvwStandardForm

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmObjStamm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblObjAnschrift = New System.Windows.Forms.Label()
        Me.lblObjPLZ = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.lblObjOrt = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblMonatsstatusAllg = New System.Windows.Forms.Label()
        Me.lblMonatsstatusObj = New System.Windows.Forms.Label()
        Me.errProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.toolTipButtons = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdKontenAuswahlhilfe = New System.Windows.Forms.Button()
        Me.cmdSchlüsselNeu = New System.Windows.Forms.Button()
        Me.cmdSchlüsselDel = New System.Windows.Forms.Button()
        Me.cmdSchlBilden = New System.Windows.Forms.Button()
        Me.cmdSchlBildenAbbruch = New System.Windows.Forms.Button()
        Me.cmdSchlBildenStart = New System.Windows.Forms.Button()
        Me.cmdPoNeu = New System.Windows.Forms.Button()
        Me.cmdPoDel = New System.Windows.Forms.Button()
        Me.PostenAuswahl = New System.Windows.Forms.Button()
        Me.cmdPoNeuKalk = New System.Windows.Forms.Button()
        Me.cmdBankleitzAuswahlHilfe = New System.Windows.Forms.Button()
        Me.cmdHeAuswahlhilfe = New System.Windows.Forms.Button()
        Me.SelObjNr = New InputFeld.InputField()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.grpZinslistenÜberschriften = New System.Windows.Forms.GroupBox()
        Me.Label78 = New System.Windows.Forms.Label()
        Me.inpObjZinslTextWEG = New InputFeld.InputField()
        Me.inpObjZinslTextMRG = New InputFeld.InputField()
        Me.Label76 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.inpObjFrei10 = New InputFeld.InputField()
        Me.cmdFreieVerw = New System.Windows.Forms.Button()
        Me.inpObjFrei9 = New InputFeld.InputField()
        Me.inpObjFrei8 = New InputFeld.InputField()
        Me.inpObjFrei7 = New InputFeld.InputField()
        Me.inpObjFrei6 = New InputFeld.InputField()
        Me.inpObjFrei5 = New InputFeld.InputField()
        Me.inpObjFrei4 = New InputFeld.InputField()
        Me.inpObjFrei3 = New InputFeld.InputField()
        Me.inpObjFrei2 = New InputFeld.InputField()
        Me.inpObjFrei1 = New InputFeld.InputField()
        Me.grpDiverses = New System.Windows.Forms.GroupBox()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.inpObjGueltigBisDatum = New InputFeld.InputField()
        Me.inpObjGueltigAbDatum = New InputFeld.InputField()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.cmbObjMonÜbKz = New System.Windows.Forms.ComboBox()
        Me.inpObjHvStatusDatum = New InputFeld.InputField()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.grpHonorarHe = New System.Windows.Forms.GroupBox()
        Me.grpHeHonorarArten = New System.Windows.Forms.GroupBox()
        Me.optHeTypJahr = New System.Windows.Forms.RadioButton()
        Me.optHeTypHalbjahr = New System.Windows.Forms.RadioButton()
        Me.optHeTypQuartal = New System.Windows.Forms.RadioButton()
        Me.optHeTypMonat = New System.Windows.Forms.RadioButton()
        Me.lblBruttoBetragWert = New System.Windows.Forms.Label()
        Me.lblHeHonorarErgebnis = New System.Windows.Forms.Label()
        Me.inpObjHeHonorarBttoBetr = New InputFeld.InputField()
        Me.lblBruttoBetrag = New System.Windows.Forms.Label()
        Me.inpObjHeHonorarProz = New InputFeld.InputField()
        Me.lblProzSatz = New System.Windows.Forms.Label()
        Me.lblHeHonorarKeineDef = New System.Windows.Forms.Label()
        Me.inpObjHeHonorarBetr = New InputFeld.InputField()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.cmbObjHeHonorarArt = New System.Windows.Forms.ComboBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.gprHonorarBk = New System.Windows.Forms.GroupBox()
        Me.grpBkHonorarArten = New System.Windows.Forms.GroupBox()
        Me.optBkTypJahr = New System.Windows.Forms.RadioButton()
        Me.optBkTypHalbjahr = New System.Windows.Forms.RadioButton()
        Me.optBkTypQuartal = New System.Windows.Forms.RadioButton()
        Me.optBkTypMonat = New System.Windows.Forms.RadioButton()
        Me.inpObjBKHonorarBetr = New InputFeld.InputField()
        Me.lblHonorarBkText = New System.Windows.Forms.Label()
        Me.cmbObjBkHonorarArt = New System.Windows.Forms.ComboBox()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.tsBkKonten = New System.Windows.Forms.ToolStrip()
        Me.tsBkPostenHinzu = New System.Windows.Forms.ToolStripButton()
        Me.tsBkPostenEntf = New System.Windows.Forms.ToolStripButton()
        Me.tsBkKontenAuswahl = New System.Windows.Forms.ToolStripButton()
        Me.tsBkKontenÜbernahme = New System.Windows.Forms.ToolStripButton()
        Me.grdBkKonten = New System.Windows.Forms.DataGridView()
        Me.colBkKontenBlockPos = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBkKontenText = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBkKontenV = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBkKontenS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBkKontenPosArt = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colKontoAuslassen = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.miniToolStrip = New System.Windows.Forms.ToolStrip()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.tsKonten = New System.Windows.Forms.ToolStrip()
        Me.tsKontenanlageSlohn = New System.Windows.Forms.ToolStripButton()
        Me.tsKontozuordnungÜbernehmen = New System.Windows.Forms.ToolStripButton()
        Me.cmdKontenSLohn = New System.Windows.Forms.Button()
        Me.cmdKontenÜbernahme = New System.Windows.Forms.Button()
        Me.grpKonten = New System.Windows.Forms.GroupBox()
        Me.lblSAPSammelkonto = New System.Windows.Forms.Label()
        Me.inpObjBuKonto32 = New InputFeld.InputField()
        Me.Label72 = New System.Windows.Forms.Label()
        Me.lblHeAbrSaldokonto = New System.Windows.Forms.Label()
        Me.inpObjBuKonto17 = New InputFeld.InputField()
        Me.Label95 = New System.Windows.Forms.Label()
        Me.lblHeAbrVerrKonto = New System.Windows.Forms.Label()
        Me.inpObjBuKonto16 = New InputFeld.InputField()
        Me.Label93 = New System.Windows.Forms.Label()
        Me.lblVorstKürzKto = New System.Windows.Forms.Label()
        Me.inpObjBuKonto33 = New InputFeld.InputField()
        Me.Label91 = New System.Windows.Forms.Label()
        Me.lblLieferungLeistung = New System.Windows.Forms.Label()
        Me.inpObjBuKonto31 = New InputFeld.InputField()
        Me.Label89 = New System.Windows.Forms.Label()
        Me.lblObjKostenstelle = New System.Windows.Forms.Label()
        Me.inpObjKostenStelle = New InputFeld.InputField()
        Me.Label87 = New System.Windows.Forms.Label()
        Me.lblSubMietKonto = New System.Windows.Forms.Label()
        Me.inpObjBuKonto29 = New InputFeld.InputField()
        Me.Label85 = New System.Windows.Forms.Label()
        Me.lblHBSachbDienstwNetto = New System.Windows.Forms.Label()
        Me.inpObjBuKonto25 = New InputFeld.InputField()
        Me.Label83 = New System.Windows.Forms.Label()
        Me.lblHBSachbDienstwBrutto = New System.Windows.Forms.Label()
        Me.inpObjBuKonto24 = New InputFeld.InputField()
        Me.Label81 = New System.Windows.Forms.Label()
        Me.lblHeHonObjAufwKonto = New System.Windows.Forms.Label()
        Me.inpObjBuKonto19 = New InputFeld.InputField()
        Me.Label79 = New System.Windows.Forms.Label()
        Me.lblHeHonKanzleiKonto = New System.Windows.Forms.Label()
        Me.inpObjBuKonto18 = New InputFeld.InputField()
        Me.Label77 = New System.Windows.Forms.Label()
        Me.lblBkHonObjAufwKonto = New System.Windows.Forms.Label()
        Me.inpObjBuKonto21 = New InputFeld.InputField()
        Me.Label75 = New System.Windows.Forms.Label()
        Me.lblBkHonKanzleikonto = New System.Windows.Forms.Label()
        Me.inpObjBuKonto20 = New InputFeld.InputField()
        Me.Label73 = New System.Windows.Forms.Label()
        Me.lblKrSammelkonto = New System.Windows.Forms.Label()
        Me.inpObjBuKonto5 = New InputFeld.InputField()
        Me.Label71 = New System.Windows.Forms.Label()
        Me.lblDeSammelkonto = New System.Windows.Forms.Label()
        Me.inpObjBuKonto4 = New InputFeld.InputField()
        Me.Label69 = New System.Windows.Forms.Label()
        Me.lblHeSammelkonto = New System.Windows.Forms.Label()
        Me.inpObjBuKonto3 = New InputFeld.InputField()
        Me.Label67 = New System.Windows.Forms.Label()
        Me.lblBankSammelkonto = New System.Windows.Forms.Label()
        Me.inpObjBuKonto2 = New InputFeld.InputField()
        Me.Label65 = New System.Windows.Forms.Label()
        Me.lblBnSammelkonto = New System.Windows.Forms.Label()
        Me.inpObjBuKonto1 = New InputFeld.InputField()
        Me.Label62 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.tsSchlüssel = New System.Windows.Forms.ToolStrip()
        Me.tsSlHinzu = New System.Windows.Forms.ToolStripButton()
        Me.tsSlEntf = New System.Windows.Forms.ToolStripButton()
        Me.tsSlNeukalkAbbruch = New System.Windows.Forms.ToolStripButton()
        Me.tsSlNeukalk = New System.Windows.Forms.ToolStripButton()
        Me.tsSlNeubilden = New System.Windows.Forms.ToolStripButton()
        Me.tsSlPosWechsel = New System.Windows.Forms.ToolStripButton()
        Me.lblObjSchlErklärung = New System.Windows.Forms.Label()
        Me.grpÖNSchlüssel = New System.Windows.Forms.GroupBox()
        Me.Label66 = New System.Windows.Forms.Label()
        Me.Label64 = New System.Windows.Forms.Label()
        Me.Label63 = New System.Windows.Forms.Label()
        Me.inpObjAllgAufteilSchlNr = New InputFeld.InputField()
        Me.inpObjAnteileSchlNr = New InputFeld.InputField()
        Me.inpObjNutzflSchlNr = New InputFeld.InputField()
        Me.lblSchlKalkObj = New System.Windows.Forms.Label()
        Me.prgSchlKalk = New System.Windows.Forms.ProgressBar()
        Me.grdObjSchlDaten = New System.Windows.Forms.DataGridView()
        Me.colSchlüssel = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSchlBezeichnung = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colSchlSumme = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colKalkArtSchl = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colVonSchl = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colNeuerSchlBetrag = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colVonSchlüssel = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.lblVoVonBis = New System.Windows.Forms.Label()
        Me.grdVoSummen = New System.Windows.Forms.DataGridView()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSummen = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tsVorschreibung = New System.Windows.Forms.ToolStrip()
        Me.tsVoPostenHinzu = New System.Windows.Forms.ToolStripButton()
        Me.tsVoPostenEntf = New System.Windows.Forms.ToolStripButton()
        Me.tsVoAuswahlHilfe = New System.Windows.Forms.ToolStripButton()
        Me.tsVoNeuKalkAbbr = New System.Windows.Forms.ToolStripButton()
        Me.tsVoNeukalk = New System.Windows.Forms.ToolStripButton()
        Me.tsRollung = New System.Windows.Forms.ToolStripButton()
        Me.tsVoNeuKalkDD = New System.Windows.Forms.ToolStripDropDownButton()
        Me.KalkulationOHNEEndeDatumToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.KalkulationMITEndeDatumToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.RollungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.SonderAbrechnungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblPosten = New System.Windows.Forms.Label()
        Me.lblVerarbeitung = New System.Windows.Forms.Label()
        Me.prgPosten = New System.Windows.Forms.ProgressBar()
        Me.Label74 = New System.Windows.Forms.Label()
        Me.lblPoSummeMwst = New System.Windows.Forms.Label()
        Me.Label70 = New System.Windows.Forms.Label()
        Me.lblPoSummeBrutto = New System.Windows.Forms.Label()
        Me.Label68 = New System.Windows.Forms.Label()
        Me.lblPoSummeNetto = New System.Windows.Forms.Label()
        Me.grdObjVorschr = New System.Windows.Forms.DataGridView()
        Me.colPoPlatzNr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPoNr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPoBezeichnung = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPoMwst = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPoSumme = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPoVar = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPoSchlPos = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colPoSchlBez = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colVonDatum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBisDatum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colNeuerBetrag = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colKalkArtVO = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.grpDiverse = New System.Windows.Forms.GroupBox()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.inpObjDarlDatum = New InputFeld.InputField()
        Me.inpObjVerwaltDatum = New InputFeld.InputField()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.grpGrundbuch = New System.Windows.Forms.GroupBox()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.inpObjEinlagez = New InputFeld.InputField()
        Me.inpObjKatGem = New InputFeld.InputField()
        Me.inpObjGrundParz = New InputFeld.InputField()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.grpEinheitswert = New System.Windows.Forms.GroupBox()
        Me.inpObjBescheid = New InputFeld.InputField()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.grpEinhNeu = New System.Windows.Forms.GroupBox()
        Me.inpObjEinhWertNeuDatum = New InputFeld.InputField()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.inpObjEinhWertNeu = New InputFeld.InputField()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.grpEinhAlt = New System.Windows.Forms.GroupBox()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.lblAfa = New System.Windows.Forms.Label()
        Me.inpObjAfaProz = New InputFeld.InputField()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.inpObjEinhWertAltDatum = New InputFeld.InputField()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.inpObjEinhWertAlt = New InputFeld.InputField()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.inpObjBescheidDatum = New InputFeld.InputField()
        Me.grpVersFrei = New System.Windows.Forms.GroupBox()
        Me.inpObjFreiVerw4 = New InputFeld.InputField()
        Me.inpObjFreiVerw3 = New InputFeld.InputField()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.inpObjFreiVerw2 = New InputFeld.InputField()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.inpObjFreiVerw1 = New InputFeld.InputField()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.inpObjVersich4 = New InputFeld.InputField()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.inpObjVersich3 = New InputFeld.InputField()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.inpObjVersich2 = New InputFeld.InputField()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.inpObjVersich1 = New InputFeld.InputField()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.grpFinanzamt = New System.Windows.Forms.GroupBox()
        Me.cmdRechAnschrift = New System.Windows.Forms.Button()
        Me.inpObjReferat = New InputFeld.InputField()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.cmbDruckAuswahl = New System.Windows.Forms.ComboBox()
        Me.cmbVoranmPeriode = New System.Windows.Forms.ComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.inpObjSteuerNr = New InputFeld.InputField()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.grpSammelObjekt = New System.Windows.Forms.GroupBox()
        Me.chkObjBmdExport = New System.Windows.Forms.CheckBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.cmbObjHbDienstwSachbezMwProz = New System.Windows.Forms.ComboBox()
        Me.inpObjHbDienstwSachbezNtto = New InputFeld.InputField()
        Me.inpObjBefrDatumVermerk = New InputFeld.InputField()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.inpObjSammelObjNr = New InputFeld.InputField()
        Me.inpObjBefrDatum = New InputFeld.InputField()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.hilfDruckart = New InputFeld.InputField()
        Me.grpHeDaten = New System.Windows.Forms.GroupBox()
        Me.lblHeName = New System.Windows.Forms.LinkLabel()
        Me.inpObjHeHeNr = New InputFeld.InputField()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.inpObjHeObjNr = New InputFeld.InputField()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.grpBankverbindung = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.inpObjMikoCreditorID = New InputFeld.InputField()
        Me.lblBankBez = New System.Windows.Forms.Label()
        Me.inpObjMiBIC = New InputFeld.InputField()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.inpObjMiIBAN = New InputFeld.InputField()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.inpObjMikoBankltz = New InputFeld.InputField()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.inpObjMiKontoNr = New InputFeld.InputField()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.inpObjMikoBezeich = New InputFeld.InputField()
        Me.inpObjMikoKurzbez = New InputFeld.InputField()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.grpAnschrift = New System.Windows.Forms.GroupBox()
        Me.cmdTestAdressAenderung = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.inpObjOrt = New InputFeld.InputField()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.inpObjNationalitätSymb = New InputFeld.InputField()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.inpObjPlz = New InputFeld.InputField()
        Me.cmbObjTypus = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.inpObjAnschrift = New InputFeld.InputField()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.inpObjBezeichnung = New InputFeld.InputField()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.tsHeizkosten = New System.Windows.Forms.ToolStrip()
        Me.tsNeuerHeizlieferant = New System.Windows.Forms.ToolStripButton()
        Me.grdHeizlieferanten = New System.Windows.Forms.DataGridView()
        Me.colObjNr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colFirmenname = New System.Windows.Forms.DataGridViewComboBoxColumn()
        Me.colBeginnDatum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEndeDatum = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colErstAnlage = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.lblAnzBe = New System.Windows.Forms.LinkLabel()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.cmbFinanzamt = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.inpObjFaNr = New InputFeld.InputField()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage8.SuspendLayout()
        Me.grpZinslistenÜberschriften.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grpDiverses.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.grpHonorarHe.SuspendLayout()
        Me.grpHeHonorarArten.SuspendLayout()
        Me.gprHonorarBk.SuspendLayout()
        Me.grpBkHonorarArten.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.tsBkKonten.SuspendLayout()
        CType(Me.grdBkKonten, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage5.SuspendLayout()
        Me.tsKonten.SuspendLayout()
        Me.grpKonten.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.tsSchlüssel.SuspendLayout()
        Me.grpÖNSchlüssel.SuspendLayout()
        CType(Me.grdObjSchlDaten, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.grdVoSummen, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsVorschreibung.SuspendLayout()
        CType(Me.grdObjVorschr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.grpDiverse.SuspendLayout()
        Me.grpGrundbuch.SuspendLayout()
        Me.grpEinheitswert.SuspendLayout()
        Me.grpEinhNeu.SuspendLayout()
        Me.grpEinhAlt.SuspendLayout()
        Me.grpVersFrei.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.grpFinanzamt.SuspendLayout()
        Me.grpSammelObjekt.SuspendLayout()
        Me.grpHeDaten.SuspendLayout()
        Me.grpBankverbindung.SuspendLayout()
        Me.grpAnschrift.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        Me.tsHeizkosten.SuspendLayout()
        CType(Me.grdHeizlieferanten, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(80, 80)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(13, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(75, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Objektnummer"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(95, 15)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(78, 13)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Objektanschrift"
        '
        'lblObjAnschrift
        '
        Me.lblObjAnschrift.BackColor = System.Drawing.SystemColors.Control
        Me.lblObjAnschrift.Location = New System.Drawing.Point(93, 31)
        Me.lblObjAnschrift.Name = "lblObjAnschrift"
        Me.lblObjAnschrift.Size = New System.Drawing.Size(246, 20)
        Me.lblObjAnschrift.TabIndex = 3
        Me.lblObjAnschrift.Text = "#"
        '
        'lblObjPLZ
        '
        Me.lblObjPLZ.AutoSize = True
        Me.lblObjPLZ.BackColor = System.Drawing.SystemColors.Control
        Me.lblObjPLZ.Location = New System.Drawing.Point(345, 31)
        Me.lblObjPLZ.Name = "lblObjPLZ"
        Me.lblObjPLZ.Size = New System.Drawing.Size(14, 13)
        Me.lblObjPLZ.TabIndex = 5
        Me.lblObjPLZ.Text = "#"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(345, 15)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(27, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "PLZ"
        '
        'lblObjOrt
        '
        Me.lblObjOrt.AutoSize = True
        Me.lblObjOrt.BackColor = System.Drawing.SystemColors.Control
        Me.lblObjOrt.Location = New System.Drawing.Point(392, 31)
        Me.lblObjOrt.Name = "lblObjOrt"
        Me.lblObjOrt.Size = New System.Drawing.Size(14, 13)
        Me.lblObjOrt.TabIndex = 7
        Me.lblObjOrt.Text = "#"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(392, 15)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(21, 13)
        Me.Label5.TabIndex = 6
        Me.Label5.Text = "Ort"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 66)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(59, 13)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Anzahl BE:"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(6, 16)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(99, 13)
        Me.Label7.TabIndex = 18
        Me.Label7.Text = "Allg. Monatsstatus: "
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(6, 39)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(106, 13)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "Objektmonatsstatus: "
        '
        'lblMonatsstatusAllg
        '
        Me.lblMonatsstatusAllg.Location = New System.Drawing.Point(118, 16)
        Me.lblMonatsstatusAllg.Name = "lblMonatsstatusAllg"
        Me.lblMonatsstatusAllg.Size = New System.Drawing.Size(63, 13)
        Me.lblMonatsstatusAllg.TabIndex = 20
        Me.lblMonatsstatusAllg.Text = "#"
        Me.lblMonatsstatusAllg.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblMonatsstatusObj
        '
        Me.lblMonatsstatusObj.Location = New System.Drawing.Point(118, 40)
        Me.lblMonatsstatusObj.Name = "lblMonatsstatusObj"
        Me.lblMonatsstatusObj.Size = New System.Drawing.Size(63, 12)
        Me.lblMonatsstatusObj.TabIndex = 21
        Me.lblMonatsstatusObj.Text = "#"
        Me.lblMonatsstatusObj.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'errProvider
        '
        Me.errProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.errProvider.ContainerControl = Me
        '
        'cmdKontenAuswahlhilfe
        '
        Me.cmdKontenAuswahlhilfe.Image = CType(resources.GetObject("cmdKontenAuswahlhilfe.Image"), System.Drawing.Image)
        Me.cmdKontenAuswahlhilfe.Location = New System.Drawing.Point(246, 17)
        Me.cmdKontenAuswahlhilfe.Name = "cmdKontenAuswahlhilfe"
        Me.cmdKontenAuswahlhilfe.Size = New System.Drawing.Size(29, 29)
        Me.cmdKontenAuswahlhilfe.TabIndex = 1
        Me.toolTipButtons.SetToolTip(Me.cmdKontenAuswahlhilfe, "Konten--Auswahlhilfe")
        Me.cmdKontenAuswahlhilfe.UseVisualStyleBackColor = True
        '
        'cmdSchlüsselNeu
        '
        Me.cmdSchlüsselNeu.FlatAppearance.BorderSize = 0
        Me.cmdSchlüsselNeu.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSchlüsselNeu.Location = New System.Drawing.Point(15, 214)
        Me.cmdSchlüsselNeu.Name = "cmdSchlüsselNeu"
        Me.cmdSchlüsselNeu.Size = New System.Drawing.Size(44, 32)
        Me.cmdSchlüsselNeu.TabIndex = 4
        Me.toolTipButtons.SetToolTip(Me.cmdSchlüsselNeu, " Hinzufügen einer  Schlüsselzeile")
        Me.cmdSchlüsselNeu.UseVisualStyleBackColor = True
        Me.cmdSchlüsselNeu.Visible = False
        '
        'cmdSchlüsselDel
        '
        Me.cmdSchlüsselDel.FlatAppearance.BorderSize = 0
        Me.cmdSchlüsselDel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSchlüsselDel.Location = New System.Drawing.Point(65, 214)
        Me.cmdSchlüsselDel.Name = "cmdSchlüsselDel"
        Me.cmdSchlüsselDel.Size = New System.Drawing.Size(41, 32)
        Me.cmdSchlüsselDel.TabIndex = 5
        Me.toolTipButtons.SetToolTip(Me.cmdSchlüsselDel, " Entfernen der Schlüsselzeile")
        Me.cmdSchlüsselDel.UseVisualStyleBackColor = True
        Me.cmdSchlüsselDel.Visible = False
        '
        'cmdSchlBilden
        '
        Me.cmdSchlBilden.FlatAppearance.BorderSize = 0
        Me.cmdSchlBilden.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSchlBilden.Location = New System.Drawing.Point(431, 258)
        Me.cmdSchlBilden.Name = "cmdSchlBilden"
        Me.cmdSchlBilden.Size = New System.Drawing.Size(41, 26)
        Me.cmdSchlBilden.TabIndex = 7
        Me.toolTipButtons.SetToolTip(Me.cmdSchlBilden, "Schlüssel neubilden")
        Me.cmdSchlBilden.UseVisualStyleBackColor = True
        Me.cmdSchlBilden.Visible = False
        '
        'cmdSchlBildenAbbruch
        '
        Me.cmdSchlBildenAbbruch.FlatAppearance.BorderSize = 0
        Me.cmdSchlBildenAbbruch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSchlBildenAbbruch.Location = New System.Drawing.Point(516, 258)
        Me.cmdSchlBildenAbbruch.Name = "cmdSchlBildenAbbruch"
        Me.cmdSchlBildenAbbruch.Size = New System.Drawing.Size(40, 39)
        Me.cmdSchlBildenAbbruch.TabIndex = 8
        Me.toolTipButtons.SetToolTip(Me.cmdSchlBildenAbbruch, "Schlüsselkalkulation abbrechen")
        Me.cmdSchlBildenAbbruch.UseVisualStyleBackColor = True
        Me.cmdSchlBildenAbbruch.Visible = False
        '
        'cmdSchlBildenStart
        '
        Me.cmdSchlBildenStart.FlatAppearance.BorderSize = 0
        Me.cmdSchlBildenStart.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdSchlBildenStart.Location = New System.Drawing.Point(478, 258)
        Me.cmdSchlBildenStart.Name = "cmdSchlBildenStart"
        Me.cmdSchlBildenStart.Size = New System.Drawing.Size(32, 39)
        Me.cmdSchlBildenStart.TabIndex = 9
        Me.cmdSchlBildenStart.Text = Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.toolTipButtons.SetToolTip(Me.cmdSchlBildenStart, "Schlüsselkalkulation starten")
        Me.cmdSchlBildenStart.UseVisualStyleBackColor = True
        Me.cmdSchlBildenStart.Visible = False
        '
        'cmdPoNeu
        '
        Me.cmdPoNeu.FlatAppearance.BorderSize = 0
        Me.cmdPoNeu.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPoNeu.Location = New System.Drawing.Point(9, 449)
        Me.cmdPoNeu.Name = "cmdPoNeu"
        Me.cmdPoNeu.Size = New System.Drawing.Size(35, 38)
        Me.cmdPoNeu.TabIndex = 1
        Me.toolTipButtons.SetToolTip(Me.cmdPoNeu, "Hinzufügen einer Postenzeile")
        Me.cmdPoNeu.UseVisualStyleBackColor = True
        Me.cmdPoNeu.Visible = False
        '
        'cmdPoDel
        '
        Me.cmdPoDel.FlatAppearance.BorderSize = 0
        Me.cmdPoDel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPoDel.Location = New System.Drawing.Point(50, 449)
        Me.cmdPoDel.Name = "cmdPoDel"
        Me.cmdPoDel.Size = New System.Drawing.Size(35, 38)
        Me.cmdPoDel.TabIndex = 2
        Me.toolTipButtons.SetToolTip(Me.cmdPoDel, "Entfernen der Postenzeile")
        Me.cmdPoDel.UseVisualStyleBackColor = True
        Me.cmdPoDel.Visible = False
        '
        'PostenAuswahl
        '
        Me.PostenAuswahl.FlatAppearance.BorderSize = 0
        Me.PostenAuswahl.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.PostenAuswahl.Location = New System.Drawing.Point(95, 449)
        Me.PostenAuswahl.Name = "PostenAuswahl"
        Me.PostenAuswahl.Size = New System.Drawing.Size(35, 38)
        Me.PostenAuswahl.TabIndex = 3
        Me.toolTipButtons.SetToolTip(Me.PostenAuswahl, " Allgemeine Postenauswahl")
        Me.PostenAuswahl.UseVisualStyleBackColor = True
        Me.PostenAuswahl.Visible = False
        '
        'cmdPoNeuKalk
        '
        Me.cmdPoNeuKalk.FlatAppearance.BorderSize = 0
        Me.cmdPoNeuKalk.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.cmdPoNeuKalk.Location = New System.Drawing.Point(812, 402)
        Me.cmdPoNeuKalk.Name = "cmdPoNeuKalk"
        Me.cmdPoNeuKalk.Size = New System.Drawing.Size(37, 40)
        Me.cmdPoNeuKalk.TabIndex = 11
        Me.toolTipButtons.SetToolTip(Me.cmdPoNeuKalk, "Neukalkulation starten")
        Me.cmdPoNeuKalk.UseVisualStyleBackColor = True
        Me.cmdPoNeuKalk.Visible = False
        '
        'cmdBankleitzAuswahlHilfe
        '
        Me.cmdBankleitzAuswahlHilfe.Image = CType(resources.GetObject("cmdBankleitzAuswahlHilfe.Image"), System.Drawing.Image)
        Me.cmdBankleitzAuswahlHilfe.Location = New System.Drawing.Point(35, 96)
        Me.cmdBankleitzAuswahlHilfe.Name = "cmdBankleitzAuswahlHilfe"
        Me.cmdBankleitzAuswahlHilfe.Size = New System.Drawing.Size(29, 29)
        Me.cmdBankleitzAuswahlHilfe.TabIndex = 11
        Me.toolTipButtons.SetToolTip(Me.cmdBankleitzAuswahlHilfe, "BLZ-Auswahlhilfe")
        Me.cmdBankleitzAuswahlHilfe.UseVisualStyleBackColor = True
        '
        'cmdHeAuswahlhilfe
        '
        Me.cmdHeAuswahlhilfe.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmdHeAuswahlhilfe.Image = CType(resources.GetObject("cmdHeAuswahlhilfe.Image"), System.Drawing.Image)
        Me.cmdHeAuswahlhilfe.Location = New System.Drawing.Point(238, 19)
        Me.cmdHeAuswahlhilfe.Name = "cmdHeAuswahlhilfe"
        Me.cmdHeAuswahlhilfe.Size = New System.Drawing.Size(29, 29)
        Me.cmdHeAuswahlhilfe.TabIndex = 13
        Me.cmdHeAuswahlhilfe.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.toolTipButtons.SetToolTip(Me.cmdHeAuswahlhilfe, "HE-Auswahlhilfe")
        Me.cmdHeAuswahlhilfe.UseVisualStyleBackColor = True
        '
        'SelObjNr
        '
        Me.SelObjNr.AnzDezimalzahlen = 0
        Me.SelObjNr.BackColor = System.Drawing.Color.PaleGreen
        Me.SelObjNr.BearbNummer = 0
        Me.SelObjNr.Fehlermeldungen = False
        Me.SelObjNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.SelObjNr.KeinMinus = True
        Me.SelObjNr.KeinTausendPkt = True
        Me.SelObjNr.Location = New System.Drawing.Point(12, 31)
        Me.SelObjNr.MaxWert = 5.0R
        Me.SelObjNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.SelObjNr.Name = "SelObjNr"
        Me.SelObjNr.NullerDatumMitBuchungsJahr = 0
        Me.SelObjNr.oldWert = Nothing
        Me.SelObjNr.Size = New System.Drawing.Size(71, 20)
        Me.SelObjNr.TabIndex = 1
        Me.SelObjNr.WertVorStellen = False
        '
        'TabPage8
        '
        Me.TabPage8.BackColor = System.Drawing.Color.Silver
        Me.TabPage8.Controls.Add(Me.grpZinslistenÜberschriften)
        Me.TabPage8.Controls.Add(Me.GroupBox1)
        Me.TabPage8.Controls.Add(Me.grpDiverses)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(864, 528)
        Me.TabPage8.TabIndex = 7
        Me.TabPage8.Text = "Diverse"
        '
        'grpZinslistenÜberschriften
        '
        Me.grpZinslistenÜberschriften.BackColor = System.Drawing.Color.LightGray
        Me.grpZinslistenÜberschriften.Controls.Add(Me.Label78)
        Me.grpZinslistenÜberschriften.Controls.Add(Me.inpObjZinslTextWEG)
        Me.grpZinslistenÜberschriften.Controls.Add(Me.inpObjZinslTextMRG)
        Me.grpZinslistenÜberschriften.Controls.Add(Me.Label76)
        Me.grpZinslistenÜberschriften.Location = New System.Drawing.Point(20, 287)
        Me.grpZinslistenÜberschriften.Name = "grpZinslistenÜberschriften"
        Me.grpZinslistenÜberschriften.Size = New System.Drawing.Size(840, 82)
        Me.grpZinslistenÜberschriften.TabIndex = 3
        Me.grpZinslistenÜberschriften.TabStop = False
        Me.grpZinslistenÜberschriften.Text = "Überschriften für Zins- u. Wohnbeitragslisten"
        '
        'Label78
        '
        Me.Label78.AutoSize = True
        Me.Label78.Location = New System.Drawing.Point(6, 53)
        Me.Label78.Name = "Label78"
        Me.Label78.Size = New System.Drawing.Size(36, 13)
        Me.Label78.TabIndex = 3
        Me.Label78.Text = "WEG:"
        '
        'inpObjZinslTextWEG
        '
        Me.inpObjZinslTextWEG.AnzDezimalzahlen = 0
        Me.inpObjZinslTextWEG.BearbNummer = 0
        Me.inpObjZinslTextWEG.Fehlermeldungen = False
        Me.inpObjZinslTextWEG.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjZinslTextWEG.KeinMinus = False
        Me.inpObjZinslTextWEG.KeinTausendPkt = False
        Me.inpObjZinslTextWEG.Location = New System.Drawing.Point(48, 50)
        Me.inpObjZinslTextWEG.MaxWert = 30.0R
        Me.inpObjZinslTextWEG.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjZinslTextWEG.Name = "inpObjZinslTextWEG"
        Me.inpObjZinslTextWEG.NullerDatumMitBuchungsJahr = 0
        Me.inpObjZinslTextWEG.oldWert = Nothing
        Me.inpObjZinslTextWEG.Size = New System.Drawing.Size(786, 20)
        Me.inpObjZinslTextWEG.TabIndex = 2
        Me.inpObjZinslTextWEG.WertVorStellen = False
        '
        'inpObjZinslTextMRG
        '
        Me.inpObjZinslTextMRG.AnzDezimalzahlen = 0
        Me.inpObjZinslTextMRG.BearbNummer = 0
        Me.inpObjZinslTextMRG.Fehlermeldungen = False
        Me.inpObjZinslTextMRG.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjZinslTextMRG.KeinMinus = False
        Me.inpObjZinslTextMRG.KeinTausendPkt = False
        Me.inpObjZinslTextMRG.Location = New System.Drawing.Point(48, 24)
        Me.inpObjZinslTextMRG.MaxWert = 30.0R
        Me.inpObjZinslTextMRG.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjZinslTextMRG.Name = "inpObjZinslTextMRG"
        Me.inpObjZinslTextMRG.NullerDatumMitBuchungsJahr = 0
        Me.inpObjZinslTextMRG.oldWert = Nothing
        Me.inpObjZinslTextMRG.Size = New System.Drawing.Size(786, 20)
        Me.inpObjZinslTextMRG.TabIndex = 1
        Me.inpObjZinslTextMRG.WertVorStellen = False
        '
        'Label76
        '
        Me.Label76.AutoSize = True
        Me.Label76.Location = New System.Drawing.Point(7, 27)
        Me.Label76.Name = "Label76"
        Me.Label76.Size = New System.Drawing.Size(35, 13)
        Me.Label76.TabIndex = 0
        Me.Label76.Text = "MRG:"
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.LightGray
        Me.GroupBox1.Controls.Add(Me.inpObjFrei10)
        Me.GroupBox1.Controls.Add(Me.cmdFreieVerw)
        Me.GroupBox1.Controls.Add(Me.inpObjFrei9)
        Me.GroupBox1.Controls.Add(Me.inpObjFrei8)
        Me.GroupBox1.Controls.Add(Me.inpObjFrei7)
        Me.GroupBox1.Controls.Add(Me.inpObjFrei6)
        Me.GroupBox1.Controls.Add(Me.inpObjFrei5)
        Me.GroupBox1.Controls.Add(Me.inpObjFrei4)
        Me.GroupBox1.Controls.Add(Me.inpObjFrei3)
        Me.GroupBox1.Controls.Add(Me.inpObjFrei2)
        Me.GroupBox1.Controls.Add(Me.inpObjFrei1)
        Me.GroupBox1.Location = New System.Drawing.Point(266, 30)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(594, 251)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Felder zur freien Verwendung"
        '
        'inpObjFrei10
        '
        Me.inpObjFrei10.AnzDezimalzahlen = 0
        Me.inpObjFrei10.BearbNummer = 0
        Me.inpObjFrei10.Fehlermeldungen = False
        Me.inpObjFrei10.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjFrei10.KeinMinus = False
        Me.inpObjFrei10.KeinTausendPkt = False
        Me.inpObjFrei10.Location = New System.Drawing.Point(6, 220)
        Me.inpObjFrei10.MaxWert = 100.0R
        Me.inpObjFrei10.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjFrei10.Name = "inpObjFrei10"
        Me.inpObjFrei10.NullerDatumMitBuchungsJahr = 0
        Me.inpObjFrei10.oldWert = Nothing
        Me.inpObjFrei10.Size = New System.Drawing.Size(582, 20)
        Me.inpObjFrei10.TabIndex = 19
        Me.inpObjFrei10.WertVorStellen = False
        '
        'cmdFreieVerw
        '
        Me.cmdFreieVerw.Location = New System.Drawing.Point(308, -23)
        Me.cmdFreieVerw.Name = "cmdFreieVerw"
        Me.cmdFreieVerw.Size = New System.Drawing.Size(96, 39)
        Me.cmdFreieVerw.TabIndex = 1
        Me.cmdFreieVerw.Text = "Felder zur freien Verwendung"
        Me.cmdFreieVerw.UseVisualStyleBackColor = True
        Me.cmdFreieVerw.Visible = False
        '
        'inpObjFrei9
        '
        Me.inpObjFrei9.AnzDezimalzahlen = 0
        Me.inpObjFrei9.BearbNummer = 0
        Me.inpObjFrei9.Fehlermeldungen = False
        Me.inpObjFrei9.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjFrei9.KeinMinus = False
        Me.inpObjFrei9.KeinTausendPkt = False
        Me.inpObjFrei9.Location = New System.Drawing.Point(6, 198)
        Me.inpObjFrei9.MaxWert = 100.0R
        Me.inpObjFrei9.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjFrei9.Name = "inpObjFrei9"
        Me.inpObjFrei9.NullerDatumMitBuchungsJahr = 0
        Me.inpObjFrei9.oldWert = Nothing
        Me.inpObjFrei9.Size = New System.Drawing.Size(582, 20)
        Me.inpObjFrei9.TabIndex = 18
        Me.inpObjFrei9.WertVorStellen = False
        '
        'inpObjFrei8
        '
        Me.inpObjFrei8.AnzDezimalzahlen = 0
        Me.inpObjFrei8.BearbNummer = 0
        Me.inpObjFrei8.Fehlermeldungen = False
        Me.inpObjFrei8.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjFrei8.KeinMinus = False
        Me.inpObjFrei8.KeinTausendPkt = False
        Me.inpObjFrei8.Location = New System.Drawing.Point(6, 176)
        Me.inpObjFrei8.MaxWert = 100.0R
        Me.inpObjFrei8.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjFrei8.Name = "inpObjFrei8"
        Me.inpObjFrei8.NullerDatumMitBuchungsJahr = 0
        Me.inpObjFrei8.oldWert = Nothing
        Me.inpObjFrei8.Size = New System.Drawing.Size(582, 20)
        Me.inpObjFrei8.TabIndex = 17
        Me.inpObjFrei8.WertVorStellen = False
        '
        'inpObjFrei7
        '
        Me.inpObjFrei7.AnzDezimalzahlen = 0
        Me.inpObjFrei7.BearbNummer = 0
        Me.inpObjFrei7.Fehlermeldungen = False
        Me.inpObjFrei7.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjFrei7.KeinMinus = False
        Me.inpObjFrei7.KeinTausendPkt = False
        Me.inpObjFrei7.Location = New System.Drawing.Point(6, 154)
        Me.inpObjFrei7.MaxWert = 100.0R
        Me.inpObjFrei7.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjFrei7.Name = "inpObjFrei7"
        Me.inpObjFrei7.NullerDatumMitBuchungsJahr = 0
        Me.inpObjFrei7.oldWert = Nothing
        Me.inpObjFrei7.Size = New System.Drawing.Size(582, 20)
        Me.inpObjFrei7.TabIndex = 16
        Me.inpObjFrei7.WertVorStellen = False
        '
        'inpObjFrei6
        '
        Me.inpObjFrei6.AnzDezimalzahlen = 0
        Me.inpObjFrei6.BearbNummer = 0
        Me.inpObjFrei6.Fehlermeldungen = False
        Me.inpObjFrei6.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjFrei6.KeinMinus = False
        Me.inpObjFrei6.KeinTausendPkt = False
        Me.inpObjFrei6.Location = New System.Drawing.Point(6, 132)
        Me.inpObjFrei6.MaxWert = 100.0R
        Me.inpObjFrei6.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjFrei6.Name = "inpObjFrei6"
        Me.inpObjFrei6.NullerDatumMitBuchungsJahr = 0
        Me.inpObjFrei6.oldWert = Nothing
        Me.inpObjFrei6.Size = New System.Drawing.Size(582, 20)
        Me.inpObjFrei6.TabIndex = 15
        Me.inpObjFrei6.WertVorStellen = False
        '
        'inpObjFrei5
        '
        Me.inpObjFrei5.AnzDezimalzahlen = 0
        Me.inpObjFrei5.BearbNummer = 0
        Me.inpObjFrei5.Fehlermeldungen = False
        Me.inpObjFrei5.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjFrei5.KeinMinus = False
        Me.inpObjFrei5.KeinTausendPkt = False
        Me.inpObjFrei5.Location = New System.Drawing.Point(6, 110)
        Me.inpObjFrei5.MaxWert = 100.0R
        Me.inpObjFrei5.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjFrei5.Name = "inpObjFrei5"
        Me.inpObjFrei5.NullerDatumMitBuchungsJahr = 0
        Me.inpObjFrei5.oldWert = Nothing
        Me.inpObjFrei5.Size = New System.Drawing.Size(582, 20)
        Me.inpObjFrei5.TabIndex = 14
        Me.inpObjFrei5.WertVorStellen = False
        '
        'inpObjFrei4
        '
        Me.inpObjFrei4.AnzDezimalzahlen = 0
        Me.inpObjFrei4.BearbNummer = 0
        Me.inpObjFrei4.Fehlermeldungen = False
        Me.inpObjFrei4.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjFrei4.KeinMinus = False
        Me.inpObjFrei4.KeinTausendPkt = False
        Me.inpObjFrei4.Location = New System.Drawing.Point(6, 88)
        Me.inpObjFrei4.MaxWert = 100.0R
        Me.inpObjFrei4.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjFrei4.Name = "inpObjFrei4"
        Me.inpObjFrei4.NullerDatumMitBuchungsJahr = 0
        Me.inpObjFrei4.oldWert = Nothing
        Me.inpObjFrei4.Size = New System.Drawing.Size(582, 20)
        Me.inpObjFrei4.TabIndex = 13
        Me.inpObjFrei4.WertVorStellen = False
        '
        'inpObjFrei3
        '
        Me.inpObjFrei3.AnzDezimalzahlen = 0
        Me.inpObjFrei3.BearbNummer = 0
        Me.inpObjFrei3.Fehlermeldungen = False
        Me.inpObjFrei3.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjFrei3.KeinMinus = False
        Me.inpObjFrei3.KeinTausendPkt = False
        Me.inpObjFrei3.Location = New System.Drawing.Point(6, 66)
        Me.inpObjFrei3.MaxWert = 100.0R
        Me.inpObjFrei3.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjFrei3.Name = "inpObjFrei3"
        Me.inpObjFrei3.NullerDatumMitBuchungsJahr = 0
        Me.inpObjFrei3.oldWert = Nothing
        Me.inpObjFrei3.Size = New System.Drawing.Size(582, 20)
        Me.inpObjFrei3.TabIndex = 12
        Me.inpObjFrei3.WertVorStellen = False
        '
        'inpObjFrei2
        '
        Me.inpObjFrei2.AnzDezimalzahlen = 0
        Me.inpObjFrei2.BearbNummer = 0
        Me.inpObjFrei2.Fehlermeldungen = False
        Me.inpObjFrei2.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjFrei2.KeinMinus = False
        Me.inpObjFrei2.KeinTausendPkt = False
        Me.inpObjFrei2.Location = New System.Drawing.Point(6, 44)
        Me.inpObjFrei2.MaxWert = 100.0R
        Me.inpObjFrei2.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjFrei2.Name = "inpObjFrei2"
        Me.inpObjFrei2.NullerDatumMitBuchungsJahr = 0
        Me.inpObjFrei2.oldWert = Nothing
        Me.inpObjFrei2.Size = New System.Drawing.Size(582, 20)
        Me.inpObjFrei2.TabIndex = 11
        Me.inpObjFrei2.WertVorStellen = False
        '
        'inpObjFrei1
        '
        Me.inpObjFrei1.AnzDezimalzahlen = 0
        Me.inpObjFrei1.BearbNummer = 0
        Me.inpObjFrei1.Fehlermeldungen = False
        Me.inpObjFrei1.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpObjFrei1.KeinMinus = False
        Me.inpObjFrei1.KeinTausendPkt = False
        Me.inpObjFrei1.Location = New System.Drawing.Point(6, 22)
        Me.inpObjFrei1.MaxWert = 100.0R
        Me.inpObjFrei1.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjFrei1.Name = "inpObjFrei1"
        Me.inpObjFrei1.NullerDatumMitBuchungsJahr = 0
        Me.inpObjFrei1.oldWert = Nothing
        Me.inpObjFrei1.Size = New System.Drawing.Size(582, 20)
        Me.inpObjFrei1.TabIndex = 10
        Me.inpObjFrei1.WertVorStellen = False
        '
        'grpDiverses
        '
        Me.grpDiverses.BackColor = System.Drawing.Color.LightGray
        Me.grpDiverses.Controls.Add(Me.Label61)
        Me.grpDiverses.Controls.Add(Me.Label60)
        Me.grpDiverses.Controls.Add(Me.inpObjGueltigBisDatum)
        Me.grpDiverses.Controls.Add(Me.inpObjGueltigAbDatum)
        Me.grpDiverses.Controls.Add(Me.Label59)
        Me.grpDiverses.Controls.Add(Me.cmbObjMonÜbKz)
        Me.grpDiverses.Controls.Add(Me.inpObjHvStatusDatum)
        Me.grpDiverses.Controls.Add(Me.Label58)
        Me.grpDiverses.Location = New System.Drawing.Point(20, 30)
        Me.grpDiverses.Name = "grpDiverses"
        Me.grpDiverses.Size = New System.Drawing.Size(240, 251)
        Me.grpDiverses.TabIndex = 0
        Me.grpDiverses.TabStop = False
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(57, 141)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(103, 13)
        Me.Label61.TabIndex = 7
        Me.Label61.Text = "Gültig bis (MM.JJJJ):"
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(58, 115)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(102, 13)
        Me.Label60.TabIndex = 6
        Me.Label60.Text = "Gültig ab (MM.JJJJ):"
        '
        'inpObjGueltigBisDatum
        '
        Me.inpObjGueltigBisDatum.AnzDezimalzahlen = 0
        Me.inpObjGueltigBisDatum.BearbNummer = 0
        Me.inpObjGueltigBisDatum.Fehlermeldungen = False
        Me.inpObjGueltigBisDatum.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpObjGueltigBisDatum.KeinMinus = False
        Me.inpObjGueltigBisDatum.KeinTausendPkt = False
        Me.inpObjGueltigBisDatum.Location = New System.Drawing.Point(166, 138)
        Me.inpObjGueltigBisDatum.MaxWert = 7.0R
        Me.inpObjGueltigBisDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjGueltigBisDatum.Name = "inpObjGueltigBisDatum"
        Me.inpObjGueltigBisDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpObjGueltigBisDatum.oldWert = Nothing
        Me.inpObjGueltigBisDatum.Size = New System.Drawing.Size(63, 20)
        Me.inpObjGueltigBisDatum.TabIndex = 5
        Me.inpObjGueltigBisDatum.WertVorStellen = False
        '
        'inpObjGueltigAbDatum
        '
        Me.inpObjGueltigAbDatum.AnzDezimalzahlen = 0
        Me.inpObjGueltigAbDatum.BearbNummer = 0
        Me.inpObjGueltigAbDatum.Fehlermeldungen = False
        Me.inpObjGueltigAbDatum.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpObjGueltigAbDatum.KeinMinus = False
        Me.inpObjGueltigAbDatum.KeinTausendPkt = False
        Me.inpObjGueltigAbDatum.Location = New System.Drawing.Point(166, 112)
        Me.inpObjGueltigAbDatum.MaxWert = 7.0R
        Me.inpObjGueltigAbDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjGueltigAbDatum.Name = "inpObjGueltigAbDatum"
        Me.inpObjGueltigAbDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpObjGueltigAbDatum.oldWert = Nothing
        Me.inpObjGueltigAbDatum.Size = New System.Drawing.Size(63, 20)
        Me.inpObjGueltigAbDatum.TabIndex = 4
        Me.inpObjGueltigAbDatum.WertVorStellen = False
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(27, 65)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(133, 13)
        Me.Label59.TabIndex = 3
        Me.Label59.Text = "Autom. Monatsüberleitung:"
        '
        'cmbObjMonÜbKz
        '
        Me.cmbObjMonÜbKz.FormattingEnabled = True
        Me.cmbObjMonÜbKz.Items.AddRange(New Object() {"Ja", "Nein"})
        Me.cmbObjMonÜbKz.Location = New System.Drawing.Point(166, 62)
        Me.cmbObjMonÜbKz.Name = "cmbObjMonÜbKz"
        Me.cmbObjMonÜbKz.Size = New System.Drawing.Size(63, 21)
        Me.cmbObjMonÜbKz.TabIndex = 2
        '
        'inpObjHvStatusDatum
        '
        Me.inpObjHvStatusDatum.AnzDezimalzahlen = 0
        Me.inpObjHvStatusDatum.BearbNummer = 0
        Me.inpObjHvStatusDatum.Fehlermeldungen = False
        Me.inpObjHvStatusDatum.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpObjHvStatusDatum.KeinMinus = False
        Me.inpObjHvStatusDatum.KeinTausendPkt = False
        Me.inpObjHvStatusDatum.Location = New System.Drawing.Point(166, 22)
        Me.inpObjHvStatusDatum.MaxWert = 7.0R
        Me.inpObjHvStatusDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpObjHvStatusDatum.Name = "inpObjHvStatusDatum"
        Me.inpObjHvStatusDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpObjHvStatusDatum.oldWert = Nothing
        Me.inpObjHvStatusDatum.Size = New System.Drawing.Size(63, 20)
        Me.inpObjHvStatusDatum.TabIndex = 1
        Me.inpObjHvStatusDatum.WertVorStellen = False
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(13, 25)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(147, 26)
        Me.Label58.TabIndex = 0
        Me.Label58.Text = "Objektmonatsstatus MM.JJJJ:" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "(Fälligstellung bis MM.JJJJ)"
        '
        'TabPage7
        '
        Me.TabPage7.BackColor = System.Drawing.Color.Silver
        Me.TabPage7.Controls.Add(Me.grpHonorarHe)
        Me.TabPage7.Controls.Add(Me.gprHonorarBk)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(864, 528)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Text = "Honorare"
        '
        'grpHonorarHe
        '
        Me.grpHonorarHe.BackColor = System.Drawing.Color.LightGray
        Me.grpHonorarHe.Controls.Add(Me.grpHeHonorarArten)
        Me.grpHonorarHe.Controls.Add(Me.lblBruttoBetragWert)
        Me.grpHonorarHe.Controls.Add(Me.lblHeHonorarErgebnis)
        Me.grpHonorarHe.Controls.Add(Me.inpObjHeHonorarBttoBetr)
        Me.grpHonorarHe.Controls.Add(Me.lblBruttoBetrag)
        Me.grpHonorarHe.Controls.Add(Me.inpObjHeHonorarProz)
        Me.grpHonorarHe.Controls.Add(Me.lblProzSatz)
        Me.grpHonorarHe.Controls.Add(Me.lblHeHonorarKeineDef)
        Me.grpHonorarHe.Controls.Add(Me.inpObjHeHonorarBetr)
        Me.grpHonorarHe.Controls.Add(Me.Label57)
        Me.grpHonorarHe.Controls.Add(Me.cmbObjHeHonorarArt)
        Me.grpHonorarHe.Controls.Add(Me.Label56)
        Me.grpHonorarHe.Location = New System.Drawing.Point(3, 175)
        Me.grpHonorarHe.Name = "grpHonorarHe"
        Me.grpHonorarHe.Size = New System.Drawing.Size(513, 133)
        Me.grpHonorarHe.TabIndex = 1
        Me.grpHonorarHe.TabStop = False
        Me.grpHonorarHe.Text = "Honorar von Hauseigentümer"
        '
        'grpHeHonorarArten
        '
        Me.grpHeHonorarArten.Controls.Add(Me.optHeTypJahr)
        Me.grpHeHonorarArten.Controls.Add(Me.optHeTypHalbjahr)
        Me.grpHeHonorarArten.Controls.Add(Me.optHeTypQuartal)
        Me.grpHeHonorarArten.Controls.Add(Me.optHeTypMonat)
        Me.grpHeHonorarArten.Location = New System.Drawing.Point(9, 79)
        Me.grpHeHonorarArten.Name = "grpHeHonorarArten"
        Me.grpHeHonorarArten.Size = New System.Drawing.Size(485, 46)
        Me.grpHeHonorarArten.TabIndex = 14
        Me.grpHeHonorarArten.TabStop = False
        Me.grpHeHonorarArten.Text = "Verrechnung"
        '
        'optHeTypJahr
        '
        Me.optHeTypJahr.AutoSize = True
        Me.optHeTypJahr.Location = New System.Drawing.Point(388, 19)
        Me.optHeTypJahr.Name = "optHeTypJahr"
        Me.optHeTypJahr.Size = New System.Drawing.Size(58, 17)
        Me.optHeTypJahr.TabIndex = 12
        Me.optHeTypJahr.TabStop = True
        Me.optHeTypJahr.Text = "jährlich"
        Me.optHeTypJahr.UseVisualStyleBackColor = True
        '
        'optHeTypHalbjahr
        '
        Me.optHeTypHalbjahr.AutoSize = True
        Me.optHeTypHalbjahr.Location = New System.Drawing.Point(266, 19)
        Me.optHeTypHalbjahr.Name = "optHeTypHalbjahr"
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
    End Sub

End Class
