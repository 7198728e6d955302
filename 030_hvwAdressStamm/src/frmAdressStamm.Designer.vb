<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmAdressStamm
    Inherits quariRa.hvwStandardForm

    'Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmAdressStamm))
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.SelADRNr = New ComboBoxInputFeld.ComboBoxSelect()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Adresse = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.lblKeineStrasse = New System.Windows.Forms.Label()
        Me.cmdDisableBnLock = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.inpADRNation = New InputFeld.InputField()
        Me.inpADRStrasse = New InputFeld.InputField()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.inpADRPlz = New InputFeld.InputField()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.inpADROrt = New InputFeld.InputField()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.inpADRTuerNr = New InputFeld.InputField()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.inpADRStock = New InputFeld.InputField()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.inpADRBlock = New InputFeld.InputField()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.inpADRStiege = New InputFeld.InputField()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.inpADRTelefonNr = New InputFeld.InputField()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.inpADRMobilNr = New InputFeld.InputField()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.inpADRFaxNr = New InputFeld.InputField()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.inpADREmail = New InputFeld.InputField()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.inpADRHomepage = New InputFeld.InputField()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.tabSubVerwaltung = New System.Windows.Forms.TabPage()
        Me.grdSubBns = New System.Windows.Forms.DataGridView()
        Me.colAdrName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colStrasse = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colEinzug = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colAuszug = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSaldo = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colObjNr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colBeNr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colSubBnNr = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.lblSubBnGridHeader = New System.Windows.Forms.Label()
        Me.cmdBildkonto = New System.Windows.Forms.Button()
        Me.lblSubBnKontoHeader = New System.Windows.Forms.Label()
        Me.lblSubMietKonto = New System.Windows.Forms.Label()
        Me.inpAdrSubBnSammelkonto = New InputFeld.InputField()
        Me.tsSubBnVerwaltung = New System.Windows.Forms.MenuStrip()
        Me.mnuBnBildkonto = New System.Windows.Forms.ToolStripMenuItem()
        Me.rtbZuordnung = New System.Windows.Forms.RichTextBox()
        Me.lblZuordnung = New System.Windows.Forms.Label()
        Me.cmbAdrAnredeSymbol = New System.Windows.Forms.ComboBox()
        Me.inpADRName = New InputFeld.InputField()
        Me.inpADRName2 = New InputFeld.InputField()
        Me.lblKontaktZuordnung = New System.Windows.Forms.Label()
        Me.inpADRName3 = New InputFeld.InputField()
        Me.DokumentenverwaltungToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel2.SuspendLayout()
        Me.Adresse.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.tabSubVerwaltung.SuspendLayout()
        CType(Me.grdSubBns, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tsSubBnVerwaltung.SuspendLayout()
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
        Me.Label1.Location = New System.Drawing.Point(9, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(56, 13)
        Me.Label1.TabIndex = 5
        Me.Label1.Text = "Adress-Nr:"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 50)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(73, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "Adress Name:"
        '
        'SelADRNr
        '
        Me.SelADRNr.FormattingEnabled = True
        Me.SelADRNr.LastItemIndex = 0
        Me.SelADRNr.Location = New System.Drawing.Point(13, 26)
        Me.SelADRNr.Name = "SelADRNr"
        Me.SelADRNr.Size = New System.Drawing.Size(109, 21)
        Me.SelADRNr.TabIndex = 18
        '
        'Panel2
        '
        Me.Panel2.AutoScroll = True
        Me.Panel2.BackColor = System.Drawing.Color.Silver
        Me.Panel2.Controls.Add(Me.Adresse)
        Me.Panel2.Controls.Add(Me.rtbZuordnung)
        Me.Panel2.Controls.Add(Me.lblZuordnung)
        Me.Panel2.Controls.Add(Me.cmbAdrAnredeSymbol)
        Me.Panel2.Controls.Add(Me.SelADRNr)
        Me.Panel2.Controls.Add(Me.Label1)
        Me.Panel2.Controls.Add(Me.inpADRName)
        Me.Panel2.Controls.Add(Me.inpADRName2)
        Me.Panel2.Controls.Add(Me.lblKontaktZuordnung)
        Me.Panel2.Controls.Add(Me.inpADRName3)
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 57)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(804, 517)
        Me.Panel2.TabIndex = 235
        '
        'Adresse
        '
        Me.Adresse.Controls.Add(Me.TabPage1)
        Me.Adresse.Controls.Add(Me.TabPage2)
        Me.Adresse.Controls.Add(Me.TabPage3)
        Me.Adresse.Controls.Add(Me.TabPage4)
        Me.Adresse.Controls.Add(Me.tabSubVerwaltung)
        Me.Adresse.Location = New System.Drawing.Point(3, 172)
        Me.Adresse.Name = "Adresse"
        Me.Adresse.SelectedIndex = 0
        Me.Adresse.Size = New System.Drawing.Size(789, 328)
        Me.Adresse.TabIndex = 238
        '
        'TabPage1
        '
        Me.TabPage1.AutoScroll = True
        Me.TabPage1.BackColor = System.Drawing.Color.LightGray
        Me.TabPage1.Controls.Add(Me.lblKeineStrasse)
        Me.TabPage1.Controls.Add(Me.cmdDisableBnLock)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.inpADRNation)
        Me.TabPage1.Controls.Add(Me.inpADRStrasse)
        Me.TabPage1.Controls.Add(Me.Label16)
        Me.TabPage1.Controls.Add(Me.inpADRPlz)
        Me.TabPage1.Controls.Add(Me.Label15)
        Me.TabPage1.Controls.Add(Me.inpADROrt)
        Me.TabPage1.Controls.Add(Me.Label14)
        Me.TabPage1.Controls.Add(Me.inpADRTuerNr)
        Me.TabPage1.Controls.Add(Me.Label13)
        Me.TabPage1.Controls.Add(Me.inpADRStock)
        Me.TabPage1.Controls.Add(Me.Label12)
        Me.TabPage1.Controls.Add(Me.inpADRBlock)
        Me.TabPage1.Controls.Add(Me.Label11)
        Me.TabPage1.Controls.Add(Me.inpADRStiege)
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Label9)
        Me.TabPage1.Controls.Add(Me.inpADRTelefonNr)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.inpADRMobilNr)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.inpADRFaxNr)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.inpADREmail)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.inpADRHomepage)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(781, 302)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Adresse"
        '
        'lblKeineStrasse
        '
        Me.lblKeineStrasse.AutoSize = True
        Me.lblKeineStrasse.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblKeineStrasse.ForeColor = System.Drawing.Color.Red
        Me.lblKeineStrasse.Location = New System.Drawing.Point(447, 19)
        Me.lblKeineStrasse.Name = "lblKeineStrasse"
        Me.lblKeineStrasse.Size = New System.Drawing.Size(223, 13)
        Me.lblKeineStrasse.TabIndex = 255
        Me.lblKeineStrasse.Text = "ACHTUNG: Keine Straße angegeben !"
        Me.lblKeineStrasse.Visible = False
        '
        'cmdDisableBnLock
        '
        Me.cmdDisableBnLock.Location = New System.Drawing.Point(444, 10)
        Me.cmdDisableBnLock.Name = "cmdDisableBnLock"
        Me.cmdDisableBnLock.Size = New System.Drawing.Size(259, 30)
        Me.cmdDisableBnLock.TabIndex = 5
        Me.cmdDisableBnLock.Text = "Adresse bearbeiten (weicht von Obj-Anschrift ab!)"
        Me.cmdDisableBnLock.UseVisualStyleBackColor = True
        Me.cmdDisableBnLock.Visible = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(8, 89)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(68, 13)
        Me.Label3.TabIndex = 254
        Me.Label3.Text = "Nationen-Kz:"
        '
        'inpADRNation
        '
        Me.inpADRNation.AnzDezimalzahlen = 0
        Me.inpADRNation.BearbNummer = 0
        Me.inpADRNation.Fehlermeldungen = False
        Me.inpADRNation.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpADRNation.KeinMinus = False
        Me.inpADRNation.KeinTausendPkt = False
        Me.inpADRNation.Location = New System.Drawing.Point(11, 105)
        Me.inpADRNation.MaxWert = 6.0R
        Me.inpADRNation.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRNation.Name = "inpADRNation"
        Me.inpADRNation.NullerDatumMitBuchungsJahr = 0
        Me.inpADRNation.oldWert = Nothing
        Me.inpADRNation.Size = New System.Drawing.Size(67, 20)
        Me.inpADRNation.TabIndex = 10
        Me.inpADRNation.Text = "WWWWWW"
        Me.inpADRNation.WertVorStellen = False
        '
        'inpADRStrasse
        '
        Me.inpADRStrasse.AnzDezimalzahlen = 0
        Me.inpADRStrasse.BearbNummer = 0
        Me.inpADRStrasse.Fehlermeldungen = False
        Me.inpADRStrasse.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpADRStrasse.KeinMinus = False
        Me.inpADRStrasse.KeinTausendPkt = False
        Me.inpADRStrasse.Location = New System.Drawing.Point(8, 16)
        Me.inpADRStrasse.MaxWert = 100.0R
        Me.inpADRStrasse.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRStrasse.Name = "inpADRStrasse"
        Me.inpADRStrasse.NullerDatumMitBuchungsJahr = 0
        Me.inpADRStrasse.oldWert = Nothing
        Me.inpADRStrasse.Size = New System.Drawing.Size(430, 20)
        Me.inpADRStrasse.TabIndex = 4
        Me.inpADRStrasse.WertVorStellen = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(6, 246)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(62, 13)
        Me.Label16.TabIndex = 252
        Me.Label16.Text = "Homepage:"
        '
        'inpADRPlz
        '
        Me.inpADRPlz.AnzDezimalzahlen = 0
        Me.inpADRPlz.BearbNummer = 0
        Me.inpADRPlz.Fehlermeldungen = False
        Me.inpADRPlz.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpADRPlz.KeinMinus = True
        Me.inpADRPlz.KeinTausendPkt = True
        Me.inpADRPlz.Location = New System.Drawing.Point(114, 105)
        Me.inpADRPlz.MaxWert = 5.0R
        Me.inpADRPlz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRPlz.Name = "inpADRPlz"
        Me.inpADRPlz.NullerDatumMitBuchungsJahr = 0
        Me.inpADRPlz.oldWert = Nothing
        Me.inpADRPlz.Size = New System.Drawing.Size(82, 20)
        Me.inpADRPlz.TabIndex = 11
        Me.inpADRPlz.WertVorStellen = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(359, 207)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(39, 13)
        Me.Label15.TabIndex = 251
        Me.Label15.Text = "E-Mail:"
        '
        'inpADROrt
        '
        Me.inpADROrt.AnzDezimalzahlen = 0
        Me.inpADROrt.BearbNummer = 0
        Me.inpADROrt.Fehlermeldungen = False
        Me.inpADROrt.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpADROrt.KeinMinus = False
        Me.inpADROrt.KeinTausendPkt = False
        Me.inpADROrt.Location = New System.Drawing.Point(217, 105)
        Me.inpADROrt.MaxWert = 40.0R
        Me.inpADROrt.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADROrt.Name = "inpADROrt"
        Me.inpADROrt.NullerDatumMitBuchungsJahr = 0
        Me.inpADROrt.oldWert = Nothing
        Me.inpADROrt.Size = New System.Drawing.Size(173, 20)
        Me.inpADROrt.TabIndex = 12
        Me.inpADROrt.WertVorStellen = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(359, 166)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(41, 13)
        Me.Label14.TabIndex = 250
        Me.Label14.Text = "Fax-Nr:"
        '
        'inpADRTuerNr
        '
        Me.inpADRTuerNr.AnzDezimalzahlen = 0
        Me.inpADRTuerNr.BearbNummer = 0
        Me.inpADRTuerNr.Fehlermeldungen = False
        Me.inpADRTuerNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpADRTuerNr.KeinMinus = False
        Me.inpADRTuerNr.KeinTausendPkt = False
        Me.inpADRTuerNr.Location = New System.Drawing.Point(8, 63)
        Me.inpADRTuerNr.MaxWert = 10.0R
        Me.inpADRTuerNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRTuerNr.Name = "inpADRTuerNr"
        Me.inpADRTuerNr.NullerDatumMitBuchungsJahr = 0
        Me.inpADRTuerNr.oldWert = Nothing
        Me.inpADRTuerNr.Size = New System.Drawing.Size(70, 20)
        Me.inpADRTuerNr.TabIndex = 6
        Me.inpADRTuerNr.WertVorStellen = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 207)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(49, 13)
        Me.Label13.TabIndex = 249
        Me.Label13.Text = "Mobil-Nr:"
        '
        'inpADRStock
        '
        Me.inpADRStock.AnzDezimalzahlen = 0
        Me.inpADRStock.BearbNummer = 0
        Me.inpADRStock.Fehlermeldungen = False
        Me.inpADRStock.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpADRStock.KeinMinus = False
        Me.inpADRStock.KeinTausendPkt = False
        Me.inpADRStock.Location = New System.Drawing.Point(114, 63)
        Me.inpADRStock.MaxWert = 10.0R
        Me.inpADRStock.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRStock.Name = "inpADRStock"
        Me.inpADRStock.NullerDatumMitBuchungsJahr = 0
        Me.inpADRStock.oldWert = Nothing
        Me.inpADRStock.Size = New System.Drawing.Size(70, 20)
        Me.inpADRStock.TabIndex = 7
        Me.inpADRStock.WertVorStellen = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(6, 166)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(60, 13)
        Me.Label12.TabIndex = 248
        Me.Label12.Text = "Telefon-Nr:"
        '
        'inpADRBlock
        '
        Me.inpADRBlock.AnzDezimalzahlen = 0
        Me.inpADRBlock.BearbNummer = 0
        Me.inpADRBlock.Fehlermeldungen = False
        Me.inpADRBlock.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpADRBlock.KeinMinus = False
        Me.inpADRBlock.KeinTausendPkt = False
        Me.inpADRBlock.Location = New System.Drawing.Point(217, 63)
        Me.inpADRBlock.MaxWert = 10.0R
        Me.inpADRBlock.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRBlock.Name = "inpADRBlock"
        Me.inpADRBlock.NullerDatumMitBuchungsJahr = 0
        Me.inpADRBlock.oldWert = Nothing
        Me.inpADRBlock.Size = New System.Drawing.Size(70, 20)
        Me.inpADRBlock.TabIndex = 8
        Me.inpADRBlock.WertVorStellen = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(220, 89)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(24, 13)
        Me.Label11.TabIndex = 247
        Me.Label11.Text = "Ort:"
        '
        'inpADRStiege
        '
        Me.inpADRStiege.AnzDezimalzahlen = 0
        Me.inpADRStiege.BearbNummer = 0
        Me.inpADRStiege.Fehlermeldungen = False
        Me.inpADRStiege.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpADRStiege.KeinMinus = False
        Me.inpADRStiege.KeinTausendPkt = False
        Me.inpADRStiege.Location = New System.Drawing.Point(320, 63)
        Me.inpADRStiege.MaxWert = 10.0R
        Me.inpADRStiege.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRStiege.Name = "inpADRStiege"
        Me.inpADRStiege.NullerDatumMitBuchungsJahr = 0
        Me.inpADRStiege.oldWert = Nothing
        Me.inpADRStiege.Size = New System.Drawing.Size(70, 20)
        Me.inpADRStiege.TabIndex = 9
        Me.inpADRStiege.WertVorStellen = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(111, 89)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(30, 13)
        Me.Label10.TabIndex = 246
        Me.Label10.Text = "PLZ:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(5, 140)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(109, 13)
        Me.Label4.TabIndex = 235
        Me.Label4.Text = "Adress-Kontaktdaten:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(5, 47)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(37, 13)
        Me.Label9.TabIndex = 245
        Me.Label9.Text = "TürNr:"
        '
        'inpADRTelefonNr
        '
        Me.inpADRTelefonNr.AnzDezimalzahlen = 0
        Me.inpADRTelefonNr.BearbNummer = 0
        Me.inpADRTelefonNr.Fehlermeldungen = False
        Me.inpADRTelefonNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpADRTelefonNr.KeinMinus = False
        Me.inpADRTelefonNr.KeinTausendPkt = False
        Me.inpADRTelefonNr.Location = New System.Drawing.Point(9, 182)
        Me.inpADRTelefonNr.MaxWert = 30.0R
        Me.inpADRTelefonNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRTelefonNr.Name = "inpADRTelefonNr"
        Me.inpADRTelefonNr.NullerDatumMitBuchungsJahr = 0
        Me.inpADRTelefonNr.oldWert = Nothing
        Me.inpADRTelefonNr.Size = New System.Drawing.Size(317, 20)
        Me.inpADRTelefonNr.TabIndex = 13
        Me.inpADRTelefonNr.WertVorStellen = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(220, 47)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(37, 13)
        Me.Label8.TabIndex = 244
        Me.Label8.Text = "Block:"
        '
        'inpADRMobilNr
        '
        Me.inpADRMobilNr.AnzDezimalzahlen = 0
        Me.inpADRMobilNr.BearbNummer = 0
        Me.inpADRMobilNr.Fehlermeldungen = False
        Me.inpADRMobilNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpADRMobilNr.KeinMinus = False
        Me.inpADRMobilNr.KeinTausendPkt = False
        Me.inpADRMobilNr.Location = New System.Drawing.Point(9, 223)
        Me.inpADRMobilNr.MaxWert = 30.0R
        Me.inpADRMobilNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRMobilNr.Name = "inpADRMobilNr"
        Me.inpADRMobilNr.NullerDatumMitBuchungsJahr = 0
        Me.inpADRMobilNr.oldWert = Nothing
        Me.inpADRMobilNr.Size = New System.Drawing.Size(318, 20)
        Me.inpADRMobilNr.TabIndex = 15
        Me.inpADRMobilNr.WertVorStellen = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(111, 47)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(38, 13)
        Me.Label7.TabIndex = 243
        Me.Label7.Text = "Stock:"
        '
        'inpADRFaxNr
        '
        Me.inpADRFaxNr.AnzDezimalzahlen = 0
        Me.inpADRFaxNr.BearbNummer = 0
        Me.inpADRFaxNr.Fehlermeldungen = False
        Me.inpADRFaxNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpADRFaxNr.KeinMinus = False
        Me.inpADRFaxNr.KeinTausendPkt = False
        Me.inpADRFaxNr.Location = New System.Drawing.Point(361, 182)
        Me.inpADRFaxNr.MaxWert = 25.0R
        Me.inpADRFaxNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRFaxNr.Name = "inpADRFaxNr"
        Me.inpADRFaxNr.NullerDatumMitBuchungsJahr = 0
        Me.inpADRFaxNr.oldWert = Nothing
        Me.inpADRFaxNr.Size = New System.Drawing.Size(328, 20)
        Me.inpADRFaxNr.TabIndex = 14
        Me.inpADRFaxNr.WertVorStellen = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(319, 47)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 13)
        Me.Label6.TabIndex = 242
        Me.Label6.Text = "Stiege:"
        '
        'inpADREmail
        '
        Me.inpADREmail.AnzDezimalzahlen = 0
        Me.inpADREmail.BearbNummer = 0
        Me.inpADREmail.Fehlermeldungen = False
        Me.inpADREmail.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpADREmail.KeinMinus = False
        Me.inpADREmail.KeinTausendPkt = False
        Me.inpADREmail.Location = New System.Drawing.Point(362, 223)
        Me.inpADREmail.MaxWert = 255.0R
        Me.inpADREmail.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADREmail.Name = "inpADREmail"
        Me.inpADREmail.NullerDatumMitBuchungsJahr = 0
        Me.inpADREmail.oldWert = Nothing
        Me.inpADREmail.Size = New System.Drawing.Size(328, 20)
        Me.inpADREmail.TabIndex = 16
        Me.inpADREmail.WertVorStellen = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(5, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(112, 13)
        Me.Label5.TabIndex = 241
        Me.Label5.Text = "Strasse/Hausnummer:"
        '
        'inpADRHomepage
        '
        Me.inpADRHomepage.AnzDezimalzahlen = 0
        Me.inpADRHomepage.BearbNummer = 0
        Me.inpADRHomepage.Fehlermeldungen = False
        Me.inpADRHomepage.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpADRHomepage.KeinMinus = False
        Me.inpADRHomepage.KeinTausendPkt = False
        Me.inpADRHomepage.Location = New System.Drawing.Point(9, 262)
        Me.inpADRHomepage.MaxWert = 255.0R
        Me.inpADRHomepage.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRHomepage.Name = "inpADRHomepage"
        Me.inpADRHomepage.NullerDatumMitBuchungsJahr = 0
        Me.inpADRHomepage.oldWert = Nothing
        Me.inpADRHomepage.Size = New System.Drawing.Size(681, 20)
        Me.inpADRHomepage.TabIndex = 17
        Me.inpADRHomepage.WertVorStellen = False
        '
        'TabPage2
        '
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(781, 302)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Versandadresse"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(781, 302)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Finanzamt"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(781, 302)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Bankdaten"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'tabSubVerwaltung
        '
        Me.tabSubVerwaltung.Controls.Add(Me.grdSubBns)
        Me.tabSubVerwaltung.Controls.Add(Me.lblSubBnGridHeader)
        Me.tabSubVerwaltung.Controls.Add(Me.cmdBildkonto)
        Me.tabSubVerwaltung.Controls.Add(Me.lblSubBnKontoHeader)
        Me.tabSubVerwaltung.Controls.Add(Me.lblSubMietKonto)
        Me.tabSubVerwaltung.Controls.Add(Me.inpAdrSubBnSammelkonto)
        Me.tabSubVerwaltung.Controls.Add(Me.tsSubBnVerwaltung)
        Me.tabSubVerwaltung.Location = New System.Drawing.Point(4, 22)
        Me.tabSubVerwaltung.Name = "tabSubVerwaltung"
        Me.tabSubVerwaltung.Padding = New System.Windows.Forms.Padding(3)
        Me.tabSubVerwaltung.Size = New System.Drawing.Size(781, 302)
        Me.tabSubVerwaltung.TabIndex = 4
        Me.tabSubVerwaltung.Text = "Sub-Verwaltung"
        Me.tabSubVerwaltung.UseVisualStyleBackColor = True
        '
        'grdSubBns
        '
        Me.grdSubBns.AllowUserToAddRows = False
        Me.grdSubBns.AllowUserToDeleteRows = False
        Me.grdSubBns.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.grdSubBns.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colAdrName, Me.colStrasse, Me.colEinzug, Me.colAuszug, Me.colSaldo, Me.colObjNr, Me.colBeNr, Me.colSubBnNr})
        Me.grdSubBns.Location = New System.Drawing.Point(23, 98)
        Me.grdSubBns.Name = "grdSubBns"
        Me.grdSubBns.ReadOnly = True
        Me.grdSubBns.Size = New System.Drawing.Size(738, 187)
        Me.grdSubBns.TabIndex = 244
        Me.grdSubBns.Visible = False
        '
        'colAdrName
        '
        Me.colAdrName.HeaderText = "Name"
        Me.colAdrName.Name = "colAdrName"
        Me.colAdrName.ReadOnly = True
        Me.colAdrName.Width = 200
        '
        'colStrasse
        '
        Me.colStrasse.HeaderText = "Strasse"
        Me.colStrasse.Name = "colStrasse"
        Me.colStrasse.ReadOnly = True
        Me.colStrasse.Width = 225
        '
        'colEinzug
        '
        Me.colEinzug.HeaderText = "Einzug"
        Me.colEinzug.Name = "colEinzug"
        Me.colEinzug.ReadOnly = True
        Me.colEinzug.Width = 80
        '
        'colAuszug
        '
        Me.colAuszug.HeaderText = "Auszug"
        Me.colAuszug.Name = "colAuszug"
        Me.colAuszug.ReadOnly = True
        Me.colAuszug.Width = 80
        '
        'colSaldo
        '
        DataGridViewCellStyle1.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        Me.colSaldo.DefaultCellStyle = DataGridViewCellStyle1
        Me.colSaldo.HeaderText = "Saldo"
        Me.colSaldo.Name = "colSaldo"
        Me.colSaldo.ReadOnly = True
        '
        'colObjNr
        '
        Me.colObjNr.HeaderText = "ObjNr"
        Me.colObjNr.Name = "colObjNr"
        Me.colObjNr.ReadOnly = True
        Me.colObjNr.Visible = False
        Me.colObjNr.Width = 5
        '
        'colBeNr
        '
        Me.colBeNr.HeaderText = "BeNr"
        Me.colBeNr.Name = "colBeNr"
        Me.colBeNr.ReadOnly = True
        Me.colBeNr.Visible = False
        Me.colBeNr.Width = 5
        '
        'colSubBnNr
        '
        Me.colSubBnNr.HeaderText = "SubBnNr"
        Me.colSubBnNr.Name = "colSubBnNr"
        Me.colSubBnNr.ReadOnly = True
        Me.colSubBnNr.Visible = False
        Me.colSubBnNr.Width = 5
        '
        'lblSubBnGridHeader
        '
        Me.lblSubBnGridHeader.AutoSize = True
        Me.lblSubBnGridHeader.Location = New System.Drawing.Point(20, 82)
        Me.lblSubBnGridHeader.Name = "lblSubBnGridHeader"
        Me.lblSubBnGridHeader.Size = New System.Drawing.Size(111, 13)
        Me.lblSubBnGridHeader.TabIndex = 243
        Me.lblSubBnGridHeader.Text = "Liste aller Untermieter:"
        Me.lblSubBnGridHeader.Visible = False
        '
        'cmdBildkonto
        '
        Me.cmdBildkonto.Location = New System.Drawing.Point(695, 18)
        Me.cmdBildkonto.Margin = New System.Windows.Forms.Padding(2)
        Me.cmdBildkonto.Name = "cmdBildkonto"
        Me.cmdBildkonto.Size = New System.Drawing.Size(66, 26)
        Me.cmdBildkonto.TabIndex = 242
        Me.cmdBildkonto.Text = "Bildkonto"
        Me.cmdBildkonto.UseVisualStyleBackColor = True
        Me.cmdBildkonto.Visible = False
        '
        'lblSubBnKontoHeader
        '
        Me.lblSubBnKontoHeader.AutoSize = True
        Me.lblSubBnKontoHeader.Location = New System.Drawing.Point(20, 41)
        Me.lblSubBnKontoHeader.Name = "lblSubBnKontoHeader"
        Me.lblSubBnKontoHeader.Size = New System.Drawing.Size(95, 13)
        Me.lblSubBnKontoHeader.TabIndex = 239
        Me.lblSubBnKontoHeader.Text = "SUB-Mieter-Konto:"
        Me.lblSubBnKontoHeader.Visible = False
        '
        'lblSubMietKonto
        '
        Me.lblSubMietKonto.AutoSize = True
        Me.lblSubMietKonto.Location = New System.Drawing.Point(193, 41)
        Me.lblSubMietKonto.Name = "lblSubMietKonto"
        Me.lblSubMietKonto.Size = New System.Drawing.Size(14, 13)
        Me.lblSubMietKonto.TabIndex = 241
        Me.lblSubMietKonto.Text = "#"
        Me.lblSubMietKonto.Visible = False
        '
        'inpAdrSubBnSammelkonto
        '
        Me.inpAdrSubBnSammelkonto.AnzDezimalzahlen = 0
        Me.inpAdrSubBnSammelkonto.BearbNummer = 0
        Me.inpAdrSubBnSammelkonto.Fehlermeldungen = False
        Me.inpAdrSubBnSammelkonto.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpAdrSubBnSammelkonto.KeinMinus = False
        Me.inpAdrSubBnSammelkonto.KeinTausendPkt = False
        Me.inpAdrSubBnSammelkonto.Location = New System.Drawing.Point(121, 38)
        Me.inpAdrSubBnSammelkonto.MaxWert = 6.0R
        Me.inpAdrSubBnSammelkonto.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdrSubBnSammelkonto.Name = "inpAdrSubBnSammelkonto"
        Me.inpAdrSubBnSammelkonto.NullerDatumMitBuchungsJahr = 0
        Me.inpAdrSubBnSammelkonto.oldWert = Nothing
        Me.inpAdrSubBnSammelkonto.Size = New System.Drawing.Size(66, 20)
        Me.inpAdrSubBnSammelkonto.TabIndex = 240
        Me.inpAdrSubBnSammelkonto.Visible = False
        Me.inpAdrSubBnSammelkonto.WertVorStellen = False
        '
        'tsSubBnVerwaltung
        '
        Me.tsSubBnVerwaltung.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBnBildkonto, Me.DokumentenverwaltungToolStripMenuItem})
        Me.tsSubBnVerwaltung.Location = New System.Drawing.Point(3, 3)
        Me.tsSubBnVerwaltung.Name = "tsSubBnVerwaltung"
        Me.tsSubBnVerwaltung.Size = New System.Drawing.Size(775, 24)
        Me.tsSubBnVerwaltung.TabIndex = 245
        Me.tsSubBnVerwaltung.Text = "MenuStrip1"
        Me.tsSubBnVerwaltung.Visible = False
        '
        'mnuBnBildkonto
        '
        Me.mnuBnBildkonto.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.mnuBnBildkonto.Image = CType(resources.GetObject("mnuBnBildkonto.Image"), System.Drawing.Image)
        Me.mnuBnBildkonto.Name = "mnuBnBildkonto"
        Me.mnuBnBildkonto.Size = New System.Drawing.Size(86, 20)
        Me.mnuBnBildkonto.Text = "Bildkonto"
        '
        'rtbZuordnung
        '
        Me.rtbZuordnung.BackColor = System.Drawing.Color.LightGray
        Me.rtbZuordnung.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtbZuordnung.Location = New System.Drawing.Point(400, 29)
        Me.rtbZuordnung.Name = "rtbZuordnung"
        Me.rtbZuordnung.ReadOnly = True
        Me.rtbZuordnung.Size = New System.Drawing.Size(326, 137)
        Me.rtbZuordnung.TabIndex = 237
        Me.rtbZuordnung.Text = "Diese Adresse ist zugeordnet bei:"
        '
        'lblZuordnung
        '
        Me.lblZuordnung.AutoSize = True
        Me.lblZuordnung.Location = New System.Drawing.Point(396, 29)
        Me.lblZuordnung.Name = "lblZuordnung"
        Me.lblZuordnung.Size = New System.Drawing.Size(14, 13)
        Me.lblZuordnung.TabIndex = 236
        Me.lblZuordnung.Text = "#"
        '
        'cmbAdrAnredeSymbol
        '
        Me.cmbAdrAnredeSymbol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbAdrAnredeSymbol.FormattingEnabled = True
        Me.cmbAdrAnredeSymbol.Location = New System.Drawing.Point(15, 66)
        Me.cmbAdrAnredeSymbol.Name = "cmbAdrAnredeSymbol"
        Me.cmbAdrAnredeSymbol.Size = New System.Drawing.Size(240, 21)
        Me.cmbAdrAnredeSymbol.TabIndex = 0
        '
        'inpADRName
        '
        Me.inpADRName.AnzDezimalzahlen = 0
        Me.inpADRName.BearbNummer = 0
        Me.inpADRName.Fehlermeldungen = False
        Me.inpADRName.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpADRName.KeinMinus = False
        Me.inpADRName.KeinTausendPkt = False
        Me.inpADRName.Location = New System.Drawing.Point(15, 94)
        Me.inpADRName.MaxWert = 80.0R
        Me.inpADRName.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRName.Name = "inpADRName"
        Me.inpADRName.NullerDatumMitBuchungsJahr = 0
        Me.inpADRName.oldWert = Nothing
        Me.inpADRName.Size = New System.Drawing.Size(351, 20)
        Me.inpADRName.TabIndex = 1
        Me.inpADRName.WertVorStellen = False
        '
        'inpADRName2
        '
        Me.inpADRName2.AnzDezimalzahlen = 0
        Me.inpADRName2.BearbNummer = 0
        Me.inpADRName2.Fehlermeldungen = False
        Me.inpADRName2.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpADRName2.KeinMinus = False
        Me.inpADRName2.KeinTausendPkt = False
        Me.inpADRName2.Location = New System.Drawing.Point(15, 120)
        Me.inpADRName2.MaxWert = 80.0R
        Me.inpADRName2.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRName2.Name = "inpADRName2"
        Me.inpADRName2.NullerDatumMitBuchungsJahr = 0
        Me.inpADRName2.oldWert = Nothing
        Me.inpADRName2.Size = New System.Drawing.Size(351, 20)
        Me.inpADRName2.TabIndex = 2
        Me.inpADRName2.WertVorStellen = False
        '
        'lblKontaktZuordnung
        '
        Me.lblKontaktZuordnung.AutoSize = True
        Me.lblKontaktZuordnung.Location = New System.Drawing.Point(484, 94)
        Me.lblKontaktZuordnung.Name = "lblKontaktZuordnung"
        Me.lblKontaktZuordnung.Size = New System.Drawing.Size(0, 13)
        Me.lblKontaktZuordnung.TabIndex = 231
        '
        'inpADRName3
        '
        Me.inpADRName3.AnzDezimalzahlen = 0
        Me.inpADRName3.BearbNummer = 0
        Me.inpADRName3.Fehlermeldungen = False
        Me.inpADRName3.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpADRName3.KeinMinus = False
        Me.inpADRName3.KeinTausendPkt = False
        Me.inpADRName3.Location = New System.Drawing.Point(15, 146)
        Me.inpADRName3.MaxWert = 80.0R
        Me.inpADRName3.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRName3.Name = "inpADRName3"
        Me.inpADRName3.NullerDatumMitBuchungsJahr = 0
        Me.inpADRName3.oldWert = Nothing
        Me.inpADRName3.Size = New System.Drawing.Size(351, 20)
        Me.inpADRName3.TabIndex = 3
        Me.inpADRName3.WertVorStellen = False
        '
        'DokumentenverwaltungToolStripMenuItem
        '
        Me.DokumentenverwaltungToolStripMenuItem.Name = "DokumentenverwaltungToolStripMenuItem"
        Me.DokumentenverwaltungToolStripMenuItem.Size = New System.Drawing.Size(147, 20)
        Me.DokumentenverwaltungToolStripMenuItem.Text = "Dokumentenverwaltung"
        '
        'frmAdressStamm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(804, 574)
        Me.Controls.Add(Me.Panel2)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4, 5, 4, 5)
        Me.Name = "frmAdressStamm"
        Me.ShowInTaskbar = False
        Me.Text = "frmAdressStamm"
        Me.Controls.SetChildIndex(Me.Panel2, 0)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Adresse.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.tabSubVerwaltung.ResumeLayout(False)
        Me.tabSubVerwaltung.PerformLayout()
        CType(Me.grdSubBns, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tsSubBnVerwaltung.ResumeLayout(False)
        Me.tsSubBnVerwaltung.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents SelADRNr As ComboBoxInputFeld.ComboBoxSelect
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents cmbAdrAnredeSymbol As System.Windows.Forms.ComboBox
    Friend WithEvents lblZuordnung As System.Windows.Forms.Label
    Friend WithEvents Adresse As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents rtbZuordnung As System.Windows.Forms.RichTextBox
    Friend WithEvents inpADRName As InputFeld.InputField
    Friend WithEvents inpADRName2 As InputFeld.InputField
    Friend WithEvents lblKontaktZuordnung As System.Windows.Forms.Label
    Friend WithEvents inpADRName3 As InputFeld.InputField
    Friend WithEvents inpADRStrasse As InputFeld.InputField
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents inpADRPlz As InputFeld.InputField
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents inpADROrt As InputFeld.InputField
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents inpADRTuerNr As InputFeld.InputField
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents inpADRStock As InputFeld.InputField
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents inpADRBlock As InputFeld.InputField
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents inpADRStiege As InputFeld.InputField
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents inpADRTelefonNr As InputFeld.InputField
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents inpADRMobilNr As InputFeld.InputField
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents inpADRFaxNr As InputFeld.InputField
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents inpADREmail As InputFeld.InputField
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents inpADRHomepage As InputFeld.InputField
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents inpADRNation As InputFeld.InputField
    Friend WithEvents cmdDisableBnLock As System.Windows.Forms.Button
    Friend WithEvents lblKeineStrasse As System.Windows.Forms.Label
    Friend WithEvents lblSubMietKonto As System.Windows.Forms.Label
    Friend WithEvents inpAdrSubBnSammelkonto As InputFeld.InputField
    Friend WithEvents lblSubBnKontoHeader As System.Windows.Forms.Label
    Friend WithEvents cmdBildkonto As System.Windows.Forms.Button
    Friend WithEvents tabSubVerwaltung As System.Windows.Forms.TabPage
    Friend WithEvents grdSubBns As System.Windows.Forms.DataGridView
    Friend WithEvents lblSubBnGridHeader As System.Windows.Forms.Label
    Friend WithEvents tsSubBnVerwaltung As System.Windows.Forms.MenuStrip
    Friend WithEvents mnuBnBildkonto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents colAdrName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colStrasse As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEinzug As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colAuszug As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSaldo As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colObjNr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colBeNr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colSubBnNr As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents DokumentenverwaltungToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
