<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmDebKredStamm
    Inherits quariRa.hvwStandardForm

   Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
   Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
   Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
   Friend WithEvents inpAdBankKto As InputFeld.InputField
   Friend WithEvents inpAdBlz As InputFeld.InputField
   Friend WithEvents Label2 As System.Windows.Forms.Label
   Friend WithEvents Label1 As System.Windows.Forms.Label
   Friend WithEvents inpAdIBAN As InputFeld.InputField
   Friend WithEvents inpAdBIC As InputFeld.InputField
   Friend WithEvents Label3 As System.Windows.Forms.Label
   Friend WithEvents Label4 As System.Windows.Forms.Label
   Friend WithEvents inpAdBankKtoBezeich As InputFeld.InputField
   Friend WithEvents Label5 As System.Windows.Forms.Label
   Friend WithEvents Panel1 As System.Windows.Forms.Panel
   Friend WithEvents cmbAdEinzugCode As System.Windows.Forms.ComboBox
   Friend WithEvents lblÜberwEinz As System.Windows.Forms.Label
   Friend WithEvents Label7 As System.Windows.Forms.Label
   Friend WithEvents lblAdName As System.Windows.Forms.Label
   Friend WithEvents lblBankName As System.Windows.Forms.Label
   Friend WithEvents errProvider As System.Windows.Forms.ErrorProvider
   Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
   Friend WithEvents grpHVWartung As System.Windows.Forms.GroupBox
   Friend WithEvents inpadSoftwartBisDatumHv As InputFeld.InputField
   Friend WithEvents inpadSoftwartVonDatumHv As InputFeld.InputField
   Friend WithEvents Label9 As System.Windows.Forms.Label
   Friend WithEvents Label6 As System.Windows.Forms.Label
   Friend WithEvents inpAdSoftwartAnmerkungHV As InputFeld.InputField
   Friend WithEvents Label12 As System.Windows.Forms.Label
   Friend WithEvents cmbSoftwartIntervallHV As System.Windows.Forms.ComboBox
   Friend WithEvents Label11 As System.Windows.Forms.Label
   Friend WithEvents inpAdSoftwartMonBetrHv As InputFeld.InputField
   Friend WithEvents Label10 As System.Windows.Forms.Label
   Friend WithEvents grpHBWartung As System.Windows.Forms.GroupBox
   Friend WithEvents inpAdSoftwartAnmerkungHB As InputFeld.InputField
   Friend WithEvents Label13 As System.Windows.Forms.Label
   Friend WithEvents cmbSoftwartIntervallHB As System.Windows.Forms.ComboBox
   Friend WithEvents Label14 As System.Windows.Forms.Label
   Friend WithEvents inpAdSoftwartMonBetrHB As InputFeld.InputField
   Friend WithEvents Label15 As System.Windows.Forms.Label
   Friend WithEvents inpAdSoftwartBisDatumHB As InputFeld.InputField
   Friend WithEvents inpAdSoftwartVonDatumHB As InputFeld.InputField
   Friend WithEvents Label16 As System.Windows.Forms.Label
   Friend WithEvents Label17 As System.Windows.Forms.Label
   Friend WithEvents grpMahndaten As System.Windows.Forms.GroupBox
   Friend WithEvents cmbAdMahnUnterdrücken As System.Windows.Forms.ComboBox
   Friend WithEvents Label23 As System.Windows.Forms.Label
   Friend WithEvents Label22 As System.Windows.Forms.Label
   Friend WithEvents Label21 As System.Windows.Forms.Label
   Friend WithEvents Label20 As System.Windows.Forms.Label
   Friend WithEvents Label19 As System.Windows.Forms.Label
   Friend WithEvents Label18 As System.Windows.Forms.Label
   Friend WithEvents inpAdLtztMahnSaldo As InputFeld.InputField
   Friend WithEvents inpAdLtztMahnBewegBisDatum As InputFeld.InputField
   Friend WithEvents inpAdLtztMahndatum As InputFeld.InputField
   Friend WithEvents inpAdMahnHäufigkt As InputFeld.InputField
   Friend WithEvents inpAdMahnstufe As InputFeld.InputField
   Friend WithEvents Label25 As System.Windows.Forms.Label
   Friend WithEvents inpAdAnschrift As InputFeld.InputField
   Friend WithEvents Label24 As System.Windows.Forms.Label
   Friend WithEvents inpAdName3 As InputFeld.InputField
   Friend WithEvents inpAdName2 As InputFeld.InputField
   Friend WithEvents inpAdName As InputFeld.InputField
   Friend WithEvents Label26 As System.Windows.Forms.Label
   Friend WithEvents inpAdPlz As InputFeld.InputField
   Friend WithEvents inpAdOrt As InputFeld.InputField
   Friend WithEvents inpAdVersandZa As InputFeld.InputField
   Friend WithEvents cmbAdAnrKz As System.Windows.Forms.ComboBox
   Friend WithEvents Label28 As System.Windows.Forms.Label
   Friend WithEvents Label27 As System.Windows.Forms.Label
   Friend WithEvents Label29 As System.Windows.Forms.Label
   Friend WithEvents inpAdZustext9 As InputFeld.InputField
   Friend WithEvents inpAdZustext8 As InputFeld.InputField
   Friend WithEvents inpAdTelefaxNr2 As InputFeld.InputField
   Friend WithEvents inpAdTelefaxNr As InputFeld.InputField
   Friend WithEvents inpAdTelefonNr5 As InputFeld.InputField
   Friend WithEvents inpAdTelefonNr4 As InputFeld.InputField
   Friend WithEvents inpAdTelefonNr3 As InputFeld.InputField
   Friend WithEvents inpAdTelefonNr2 As InputFeld.InputField
   Friend WithEvents inpAdTelefonNr As InputFeld.InputField
   Friend WithEvents cmbAdAnmerkungSymbol As System.Windows.Forms.ComboBox
   Friend WithEvents lblKontoNrBezeich As System.Windows.Forms.Label
   Friend WithEvents inpAdKontoNr As InputFeld.InputField
   Friend WithEvents Label33 As System.Windows.Forms.Label
   Friend WithEvents Label32 As System.Windows.Forms.Label
   Friend WithEvents Label31 As System.Windows.Forms.Label
   Friend WithEvents cmbAdKontoTypus As System.Windows.Forms.ComboBox
   Friend WithEvents SelKundennummer As ComboBoxInputFeld.ComboBoxSelect
   Friend WithEvents Panel3 As System.Windows.Forms.Panel
   Friend WithEvents lblAdrNr As System.Windows.Forms.Label
   Friend WithEvents Label8 As System.Windows.Forms.Label
   Friend WithEvents lblAdresseText As System.Windows.Forms.Label
   Friend WithEvents cmdAdresseÄndern As System.Windows.Forms.Button
   Friend WithEvents lblAdressenObjekt As AdressLabel.AdressLabel
   Private components As System.ComponentModel.IContainer

   'Hinzufügungen zur Entsorgung, die sorgfältige Entsorgung nach InitializeComponent() vornehmen.
   <System.Diagnostics.DebuggerNonUserCode()> _
   Protected Overrides Sub Dispose(disposing As Boolean)
      Try
         If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
         End If
      Finally
         MyBase.Dispose(disposing)
      End Try
   End Sub

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.lblAdressenObjekt = New AdressLabel.AdressLabel()
        Me.cmdAdresseÄndern = New System.Windows.Forms.Button()
        Me.lblAdresseText = New System.Windows.Forms.Label()
        Me.lblAdrNr = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.lblKontoNrBezeich = New System.Windows.Forms.Label()
        Me.inpAdKontoNr = New InputFeld.InputField()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.cmbAdKontoTypus = New System.Windows.Forms.ComboBox()
        Me.cmbAdAnmerkungSymbol = New System.Windows.Forms.ComboBox()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.inpAdZustext9 = New InputFeld.InputField()
        Me.inpAdZustext8 = New InputFeld.InputField()
        Me.inpAdTelefaxNr2 = New InputFeld.InputField()
        Me.inpAdTelefaxNr = New InputFeld.InputField()
        Me.inpAdTelefonNr5 = New InputFeld.InputField()
        Me.inpAdTelefonNr4 = New InputFeld.InputField()
        Me.inpAdTelefonNr3 = New InputFeld.InputField()
        Me.inpAdTelefonNr2 = New InputFeld.InputField()
        Me.inpAdTelefonNr = New InputFeld.InputField()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.inpAdVersandZa = New InputFeld.InputField()
        Me.cmbAdAnrKz = New System.Windows.Forms.ComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.inpAdPlz = New InputFeld.InputField()
        Me.inpAdOrt = New InputFeld.InputField()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.inpAdAnschrift = New InputFeld.InputField()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.inpAdName3 = New InputFeld.InputField()
        Me.inpAdName2 = New InputFeld.InputField()
        Me.inpAdName = New InputFeld.InputField()
        Me.grpMahndaten = New System.Windows.Forms.GroupBox()
        Me.cmbAdMahnUnterdrücken = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.inpAdLtztMahnSaldo = New InputFeld.InputField()
        Me.inpAdLtztMahnBewegBisDatum = New InputFeld.InputField()
        Me.inpAdLtztMahndatum = New InputFeld.InputField()
        Me.inpAdMahnHäufigkt = New InputFeld.InputField()
        Me.inpAdMahnstufe = New InputFeld.InputField()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.lblBankName = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cmbAdEinzugCode = New System.Windows.Forms.ComboBox()
        Me.lblÜberwEinz = New System.Windows.Forms.Label()
        Me.inpAdBankKtoBezeich = New InputFeld.InputField()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.inpAdIBAN = New InputFeld.InputField()
        Me.inpAdBIC = New InputFeld.InputField()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.inpAdBankKto = New InputFeld.InputField()
        Me.inpAdBlz = New InputFeld.InputField()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.grpHBWartung = New System.Windows.Forms.GroupBox()
        Me.inpAdSoftwartAnmerkungHB = New InputFeld.InputField()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.cmbSoftwartIntervallHB = New System.Windows.Forms.ComboBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.inpAdSoftwartMonBetrHB = New InputFeld.InputField()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.inpAdSoftwartBisDatumHB = New InputFeld.InputField()
        Me.inpAdSoftwartVonDatumHB = New InputFeld.InputField()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.grpHVWartung = New System.Windows.Forms.GroupBox()
        Me.inpAdSoftwartAnmerkungHV = New InputFeld.InputField()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cmbSoftwartIntervallHV = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.inpAdSoftwartMonBetrHv = New InputFeld.InputField()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.inpadSoftwartBisDatumHv = New InputFeld.InputField()
        Me.inpadSoftwartVonDatumHv = New InputFeld.InputField()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblAdName = New System.Windows.Forms.Label()
        Me.errProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.SelKundennummer = New ComboBoxInputFeld.ComboBoxSelect()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.grpMahndaten.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.grpHBWartung.SuspendLayout()
        Me.grpHVWartung.SuspendLayout()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(18, 78)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(691, 450)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.lblAdressenObjekt)
        Me.TabPage1.Controls.Add(Me.cmdAdresseÄndern)
        Me.TabPage1.Controls.Add(Me.lblAdresseText)
        Me.TabPage1.Controls.Add(Me.lblAdrNr)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.lblKontoNrBezeich)
        Me.TabPage1.Controls.Add(Me.inpAdKontoNr)
        Me.TabPage1.Controls.Add(Me.Label33)
        Me.TabPage1.Controls.Add(Me.Label32)
        Me.TabPage1.Controls.Add(Me.Label31)
        Me.TabPage1.Controls.Add(Me.cmbAdKontoTypus)
        Me.TabPage1.Controls.Add(Me.cmbAdAnmerkungSymbol)
        Me.TabPage1.Controls.Add(Me.Label29)
        Me.TabPage1.Controls.Add(Me.inpAdZustext9)
        Me.TabPage1.Controls.Add(Me.inpAdZustext8)
        Me.TabPage1.Controls.Add(Me.inpAdTelefaxNr2)
        Me.TabPage1.Controls.Add(Me.inpAdTelefaxNr)
        Me.TabPage1.Controls.Add(Me.inpAdTelefonNr5)
        Me.TabPage1.Controls.Add(Me.inpAdTelefonNr4)
        Me.TabPage1.Controls.Add(Me.inpAdTelefonNr3)
        Me.TabPage1.Controls.Add(Me.inpAdTelefonNr2)
        Me.TabPage1.Controls.Add(Me.inpAdTelefonNr)
        Me.TabPage1.Controls.Add(Me.Label28)
        Me.TabPage1.Controls.Add(Me.Label27)
        Me.TabPage1.Controls.Add(Me.inpAdVersandZa)
        Me.TabPage1.Controls.Add(Me.cmbAdAnrKz)
        Me.TabPage1.Controls.Add(Me.Label26)
        Me.TabPage1.Controls.Add(Me.inpAdPlz)
        Me.TabPage1.Controls.Add(Me.inpAdOrt)
        Me.TabPage1.Controls.Add(Me.Label25)
        Me.TabPage1.Controls.Add(Me.inpAdAnschrift)
        Me.TabPage1.Controls.Add(Me.Label24)
        Me.TabPage1.Controls.Add(Me.inpAdName3)
        Me.TabPage1.Controls.Add(Me.inpAdName2)
        Me.TabPage1.Controls.Add(Me.inpAdName)
        Me.TabPage1.Controls.Add(Me.grpMahndaten)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(683, 424)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Allgemein"
        Me.TabPage1.UseVisualStyleBackColor = True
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
        Me.lblAdressenObjekt.Location = New System.Drawing.Point(103, 44)
        Me.lblAdressenObjekt.Name = "lblAdressenObjekt"
        Me.lblAdressenObjekt.Size = New System.Drawing.Size(382, 94)
        Me.lblAdressenObjekt.StammKz = CType(4, Byte)
        Me.lblAdressenObjekt.TabIndex = 38
        Me.lblAdressenObjekt.VersandAdresse = False
        '
        'cmdAdresseÄndern
        '
        Me.cmdAdresseÄndern.Image = My.Resources.Resources.gear
        Me.cmdAdresseÄndern.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.cmdAdresseÄndern.Location = New System.Drawing.Point(406, 104)
        Me.cmdAdresseÄndern.Name = "cmdAdresseÄndern"
        Me.cmdAdresseÄndern.Size = New System.Drawing.Size(79, 35)
        Me.cmdAdresseÄndern.TabIndex = 36
        Me.cmdAdresseÄndern.Text = "Ändern"
        Me.cmdAdresseÄndern.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.cmdAdresseÄndern.UseVisualStyleBackColor = True
        Me.cmdAdresseÄndern.Visible = False
        '
        'lblAdresseText
        '
        Me.lblAdresseText.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblAdresseText.Location = New System.Drawing.Point(103, 45)
        Me.lblAdresseText.Name = "lblAdresseText"
        Me.lblAdresseText.Size = New System.Drawing.Size(382, 94)
        Me.lblAdresseText.TabIndex = 35
        Me.lblAdresseText.Text = "#"
        Me.lblAdresseText.Visible = False
        '
        'lblAdrNr
        '
        Me.lblAdrNr.AutoSize = True
        Me.lblAdrNr.Location = New System.Drawing.Point(103, 22)
        Me.lblAdrNr.Name = "lblAdrNr"
        Me.lblAdrNr.Size = New System.Drawing.Size(45, 13)
        Me.lblAdrNr.TabIndex = 34
        Me.lblAdrNr.Text = "Label30"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(18, 22)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(79, 13)
        Me.Label8.TabIndex = 33
        Me.Label8.Text = "Adressnummer:"
        '
        'lblKontoNrBezeich
        '
        Me.lblKontoNrBezeich.AutoSize = True
        Me.lblKontoNrBezeich.Location = New System.Drawing.Point(196, 401)
        Me.lblKontoNrBezeich.Name = "lblKontoNrBezeich"
        Me.lblKontoNrBezeich.Size = New System.Drawing.Size(14, 13)
        Me.lblKontoNrBezeich.TabIndex = 32
        Me.lblKontoNrBezeich.Text = "#"
        '
        'inpAdKontoNr
        '
        Me.inpAdKontoNr.AnzDezimalzahlen = 0
        Me.inpAdKontoNr.BearbNummer = 0
        Me.inpAdKontoNr.Fehlermeldungen = False
        Me.inpAdKontoNr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpAdKontoNr.KeinMinus = True
        Me.inpAdKontoNr.KeinTausendPkt = True
        Me.inpAdKontoNr.Location = New System.Drawing.Point(103, 398)
        Me.inpAdKontoNr.MaxWert = 0.0R
        Me.inpAdKontoNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdKontoNr.Name = "inpAdKontoNr"
        Me.inpAdKontoNr.NullerDatumMitBuchungsJahr = 0
        Me.inpAdKontoNr.oldWert = Nothing
        Me.inpAdKontoNr.Size = New System.Drawing.Size(87, 20)
        Me.inpAdKontoNr.TabIndex = 31
        Me.inpAdKontoNr.WertVorStellen = False
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(24, 401)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(73, 13)
        Me.Label33.TabIndex = 30
        Me.Label33.Text = "Fibu-Kontonr.:"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(499, 376)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(63, 13)
        Me.Label32.TabIndex = 29
        Me.Label32.Text = "Kontotypus:"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(36, 363)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(61, 26)
        Me.Label31.TabIndex = 28
        Me.Label31.Text = "Anmerkung" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "in Faktura:"
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cmbAdKontoTypus
        '
        Me.cmbAdKontoTypus.FormattingEnabled = True
        Me.cmbAdKontoTypus.Items.AddRange(New Object() {"Kanzleikonto", "Objektkonto"})
        Me.cmbAdKontoTypus.Location = New System.Drawing.Point(566, 373)
        Me.cmbAdKontoTypus.Name = "cmbAdKontoTypus"
        Me.cmbAdKontoTypus.Size = New System.Drawing.Size(109, 21)
        Me.cmbAdKontoTypus.TabIndex = 26
        '
        'cmbAdAnmerkungSymbol
        '
        Me.cmbAdAnmerkungSymbol.FormattingEnabled = True
        Me.cmbAdAnmerkungSymbol.Items.AddRange(New Object() {"keine Anmerkung", "neue Kontonummer verwenden"})
        Me.cmbAdAnmerkungSymbol.Location = New System.Drawing.Point(103, 373)
        Me.cmbAdAnmerkungSymbol.Name = "cmbAdAnmerkungSymbol"
        Me.cmbAdAnmerkungSymbol.Size = New System.Drawing.Size(223, 21)
        Me.cmbAdAnmerkungSymbol.TabIndex = 24
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(15, 172)
        Me.Label29.Name = "Label29"
        Me.Label29.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label29.Size = New System.Drawing.Size(82, 26)
        Me.Label29.TabIndex = 23
        Me.Label29.Text = "Felder zur freien" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Verwendung:"
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'inpAdZustext9
        '
        Me.inpAdZustext9.AnzDezimalzahlen = 0
        Me.inpAdZustext9.BearbNummer = 0
        Me.inpAdZustext9.Fehlermeldungen = False
        Me.inpAdZustext9.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpAdZustext9.KeinMinus = False
        Me.inpAdZustext9.KeinTausendPkt = False
        Me.inpAdZustext9.Location = New System.Drawing.Point(103, 347)
        Me.inpAdZustext9.MaxWert = 60.0R
        Me.inpAdZustext9.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdZustext9.Name = "inpAdZustext9"
        Me.inpAdZustext9.NullerDatumMitBuchungsJahr = 0
        Me.inpAdZustext9.oldWert = Nothing
        Me.inpAdZustext9.Size = New System.Drawing.Size(382, 20)
        Me.inpAdZustext9.TabIndex = 22
        Me.inpAdZustext9.WertVorStellen = False
        '
        'inpAdZustext8
        '
        Me.inpAdZustext8.AnzDezimalzahlen = 0
        Me.inpAdZustext8.BearbNummer = 0
        Me.inpAdZustext8.Fehlermeldungen = False
        Me.inpAdZustext8.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpAdZustext8.KeinMinus = False
        Me.inpAdZustext8.KeinTausendPkt = False
        Me.inpAdZustext8.Location = New System.Drawing.Point(103, 326)
        Me.inpAdZustext8.MaxWert = 60.0R
        Me.inpAdZustext8.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdZustext8.Name = "inpAdZustext8"
        Me.inpAdZustext8.NullerDatumMitBuchungsJahr = 0
        Me.inpAdZustext8.oldWert = Nothing
        Me.inpAdZustext8.Size = New System.Drawing.Size(382, 20)
        Me.inpAdZustext8.TabIndex = 21
        Me.inpAdZustext8.WertVorStellen = False
        '
        'inpAdTelefaxNr2
        '
        Me.inpAdTelefaxNr2.AnzDezimalzahlen = 0
        Me.inpAdTelefaxNr2.BearbNummer = 0
        Me.inpAdTelefaxNr2.Fehlermeldungen = False
        Me.inpAdTelefaxNr2.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpAdTelefaxNr2.KeinMinus = False
        Me.inpAdTelefaxNr2.KeinTausendPkt = False
        Me.inpAdTelefaxNr2.Location = New System.Drawing.Point(103, 305)
        Me.inpAdTelefaxNr2.MaxWert = 60.0R
        Me.inpAdTelefaxNr2.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdTelefaxNr2.Name = "inpAdTelefaxNr2"
        Me.inpAdTelefaxNr2.NullerDatumMitBuchungsJahr = 0
        Me.inpAdTelefaxNr2.oldWert = Nothing
        Me.inpAdTelefaxNr2.Size = New System.Drawing.Size(382, 20)
        Me.inpAdTelefaxNr2.TabIndex = 20
        Me.inpAdTelefaxNr2.WertVorStellen = False
        '
        'inpAdTelefaxNr
        '
        Me.inpAdTelefaxNr.AnzDezimalzahlen = 0
        Me.inpAdTelefaxNr.BearbNummer = 0
        Me.inpAdTelefaxNr.Fehlermeldungen = False
        Me.inpAdTelefaxNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpAdTelefaxNr.KeinMinus = False
        Me.inpAdTelefaxNr.KeinTausendPkt = False
        Me.inpAdTelefaxNr.Location = New System.Drawing.Point(103, 284)
        Me.inpAdTelefaxNr.MaxWert = 60.0R
        Me.inpAdTelefaxNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdTelefaxNr.Name = "inpAdTelefaxNr"
        Me.inpAdTelefaxNr.NullerDatumMitBuchungsJahr = 0
        Me.inpAdTelefaxNr.oldWert = Nothing
        Me.inpAdTelefaxNr.Size = New System.Drawing.Size(382, 20)
        Me.inpAdTelefaxNr.TabIndex = 19
        Me.inpAdTelefaxNr.WertVorStellen = False
        '
        'inpAdTelefonNr5
        '
        Me.inpAdTelefonNr5.AnzDezimalzahlen = 0
        Me.inpAdTelefonNr5.BearbNummer = 0
        Me.inpAdTelefonNr5.Fehlermeldungen = False
        Me.inpAdTelefonNr5.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpAdTelefonNr5.KeinMinus = False
        Me.inpAdTelefonNr5.KeinTausendPkt = False
        Me.inpAdTelefonNr5.Location = New System.Drawing.Point(103, 263)
        Me.inpAdTelefonNr5.MaxWert = 60.0R
        Me.inpAdTelefonNr5.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdTelefonNr5.Name = "inpAdTelefonNr5"
        Me.inpAdTelefonNr5.NullerDatumMitBuchungsJahr = 0
        Me.inpAdTelefonNr5.oldWert = Nothing
        Me.inpAdTelefonNr5.Size = New System.Drawing.Size(382, 20)
        Me.inpAdTelefonNr5.TabIndex = 18
        Me.inpAdTelefonNr5.WertVorStellen = False
        '
        'inpAdTelefonNr4
        '
        Me.inpAdTelefonNr4.AnzDezimalzahlen = 0
        Me.inpAdTelefonNr4.BearbNummer = 0
        Me.inpAdTelefonNr4.Fehlermeldungen = False
        Me.inpAdTelefonNr4.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpAdTelefonNr4.KeinMinus = False
        Me.inpAdTelefonNr4.KeinTausendPkt = False
        Me.inpAdTelefonNr4.Location = New System.Drawing.Point(103, 237)
        Me.inpAdTelefonNr4.MaxWert = 60.0R
        Me.inpAdTelefonNr4.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdTelefonNr4.Name = "inpAdTelefonNr4"
        Me.inpAdTelefonNr4.NullerDatumMitBuchungsJahr = 0
        Me.inpAdTelefonNr4.oldWert = Nothing
        Me.inpAdTelefonNr4.Size = New System.Drawing.Size(382, 20)
        Me.inpAdTelefonNr4.TabIndex = 17
        Me.inpAdTelefonNr4.WertVorStellen = False
        '
        'inpAdTelefonNr3
        '
        Me.inpAdTelefonNr3.AnzDezimalzahlen = 0
        Me.inpAdTelefonNr3.BearbNummer = 0
        Me.inpAdTelefonNr3.Fehlermeldungen = False
        Me.inpAdTelefonNr3.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpAdTelefonNr3.KeinMinus = False
        Me.inpAdTelefonNr3.KeinTausendPkt = False
        Me.inpAdTelefonNr3.Location = New System.Drawing.Point(103, 215)
        Me.inpAdTelefonNr3.MaxWert = 60.0R
        Me.inpAdTelefonNr3.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdTelefonNr3.Name = "inpAdTelefonNr3"
        Me.inpAdTelefonNr3.NullerDatumMitBuchungsJahr = 0
        Me.inpAdTelefonNr3.oldWert = Nothing
        Me.inpAdTelefonNr3.Size = New System.Drawing.Size(382, 20)
        Me.inpAdTelefonNr3.TabIndex = 16
        Me.inpAdTelefonNr3.WertVorStellen = False
        '
        'inpAdTelefonNr2
        '
        Me.inpAdTelefonNr2.AnzDezimalzahlen = 0
        Me.inpAdTelefonNr2.BearbNummer = 0
        Me.inpAdTelefonNr2.Fehlermeldungen = False
        Me.inpAdTelefonNr2.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpAdTelefonNr2.KeinMinus = False
        Me.inpAdTelefonNr2.KeinTausendPkt = False
        Me.inpAdTelefonNr2.Location = New System.Drawing.Point(103, 193)
        Me.inpAdTelefonNr2.MaxWert = 60.0R
        Me.inpAdTelefonNr2.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdTelefonNr2.Name = "inpAdTelefonNr2"
        Me.inpAdTelefonNr2.NullerDatumMitBuchungsJahr = 0
        Me.inpAdTelefonNr2.oldWert = Nothing
        Me.inpAdTelefonNr2.Size = New System.Drawing.Size(382, 20)
        Me.inpAdTelefonNr2.TabIndex = 15
        Me.inpAdTelefonNr2.WertVorStellen = False
        '
        'inpAdTelefonNr
        '
        Me.inpAdTelefonNr.AnzDezimalzahlen = 0
        Me.inpAdTelefonNr.BearbNummer = 0
        Me.inpAdTelefonNr.Fehlermeldungen = False
        Me.inpAdTelefonNr.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpAdTelefonNr.KeinMinus = False
        Me.inpAdTelefonNr.KeinTausendPkt = False
        Me.inpAdTelefonNr.Location = New System.Drawing.Point(103, 171)
        Me.inpAdTelefonNr.MaxWert = 60.0R
        Me.inpAdTelefonNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdTelefonNr.Name = "inpAdTelefonNr"
        Me.inpAdTelefonNr.NullerDatumMitBuchungsJahr = 0
        Me.inpAdTelefonNr.oldWert = Nothing
        Me.inpAdTelefonNr.Size = New System.Drawing.Size(382, 20)
        Me.inpAdTelefonNr.TabIndex = 14
        Me.inpAdTelefonNr.WertVorStellen = False
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(53, 148)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(44, 13)
        Me.Label28.TabIndex = 13
        Me.Label28.Text = "Anrede:"
        Me.Label28.Visible = False
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(332, 148)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(66, 13)
        Me.Label27.TabIndex = 12
        Me.Label27.Text = "Versand-ZA:"
        '
        'inpAdVersandZa
        '
        Me.inpAdVersandZa.AnzDezimalzahlen = 0
        Me.inpAdVersandZa.BearbNummer = 0
        Me.inpAdVersandZa.Fehlermeldungen = False
        Me.inpAdVersandZa.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpAdVersandZa.KeinMinus = True
        Me.inpAdVersandZa.KeinTausendPkt = True
        Me.inpAdVersandZa.Location = New System.Drawing.Point(404, 145)
        Me.inpAdVersandZa.MaxWert = 10.0R
        Me.inpAdVersandZa.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdVersandZa.Name = "inpAdVersandZa"
        Me.inpAdVersandZa.NullerDatumMitBuchungsJahr = 0
        Me.inpAdVersandZa.oldWert = Nothing
        Me.inpAdVersandZa.Size = New System.Drawing.Size(81, 20)
        Me.inpAdVersandZa.TabIndex = 11
        Me.inpAdVersandZa.WertVorStellen = False
        '
        'cmbAdAnrKz
        '
        Me.cmbAdAnrKz.FormattingEnabled = True
        Me.cmbAdAnrKz.Items.AddRange(New Object() {"keine Anrede", "Herr", "Frau", "Frl.", "Firma", "Frau u. Herr"})
        Me.cmbAdAnrKz.Location = New System.Drawing.Point(103, 144)
        Me.cmbAdAnrKz.Name = "cmbAdAnrKz"
        Me.cmbAdAnrKz.Size = New System.Drawing.Size(87, 21)
        Me.cmbAdAnrKz.TabIndex = 10
        Me.cmbAdAnrKz.Visible = False
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(42, 121)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(55, 13)
        Me.Label26.TabIndex = 9
        Me.Label26.Text = "PLZ / Ort:"
        Me.Label26.Visible = False
        '
        'inpAdPlz
        '
        Me.inpAdPlz.AnzDezimalzahlen = 0
        Me.inpAdPlz.BearbNummer = 0
        Me.inpAdPlz.Fehlermeldungen = False
        Me.inpAdPlz.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpAdPlz.KeinMinus = True
        Me.inpAdPlz.KeinTausendPkt = True
        Me.inpAdPlz.Location = New System.Drawing.Point(103, 118)
        Me.inpAdPlz.MaxWert = 5.0R
        Me.inpAdPlz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdPlz.Name = "inpAdPlz"
        Me.inpAdPlz.NullerDatumMitBuchungsJahr = 0
        Me.inpAdPlz.oldWert = Nothing
        Me.inpAdPlz.Size = New System.Drawing.Size(87, 20)
        Me.inpAdPlz.TabIndex = 8
        Me.inpAdPlz.Visible = False
        Me.inpAdPlz.WertVorStellen = False
        '
        'inpAdOrt
        '
        Me.inpAdOrt.AnzDezimalzahlen = 0
        Me.inpAdOrt.BearbNummer = 0
        Me.inpAdOrt.Fehlermeldungen = False
        Me.inpAdOrt.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpAdOrt.KeinMinus = False
        Me.inpAdOrt.KeinTausendPkt = False
        Me.inpAdOrt.Location = New System.Drawing.Point(196, 118)
        Me.inpAdOrt.MaxWert = 40.0R
        Me.inpAdOrt.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdOrt.Name = "inpAdOrt"
        Me.inpAdOrt.NullerDatumMitBuchungsJahr = 0
        Me.inpAdOrt.oldWert = Nothing
        Me.inpAdOrt.Size = New System.Drawing.Size(289, 20)
        Me.inpAdOrt.TabIndex = 7
        Me.inpAdOrt.Visible = False
        Me.inpAdOrt.WertVorStellen = False
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(46, 95)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(51, 13)
        Me.Label25.TabIndex = 6
        Me.Label25.Text = "Anschrift:"
        Me.Label25.Visible = False
        '
        'inpAdAnschrift
        '
        Me.inpAdAnschrift.AnzDezimalzahlen = 0
        Me.inpAdAnschrift.BearbNummer = 0
        Me.inpAdAnschrift.Fehlermeldungen = False
        Me.inpAdAnschrift.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpAdAnschrift.KeinMinus = False
        Me.inpAdAnschrift.KeinTausendPkt = False
        Me.inpAdAnschrift.Location = New System.Drawing.Point(103, 92)
        Me.inpAdAnschrift.MaxWert = 40.0R
        Me.inpAdAnschrift.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdAnschrift.Name = "inpAdAnschrift"
        Me.inpAdAnschrift.NullerDatumMitBuchungsJahr = 0
        Me.inpAdAnschrift.oldWert = Nothing
        Me.inpAdAnschrift.Size = New System.Drawing.Size(382, 20)
        Me.inpAdAnschrift.TabIndex = 5
        Me.inpAdAnschrift.Visible = False
        Me.inpAdAnschrift.WertVorStellen = False
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(59, 25)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(38, 13)
        Me.Label24.TabIndex = 4
        Me.Label24.Text = "Name:"
        Me.Label24.Visible = False
        '
        'inpAdName3
        '
        Me.inpAdName3.AnzDezimalzahlen = 0
        Me.inpAdName3.BearbNummer = 0
        Me.inpAdName3.Fehlermeldungen = False
        Me.inpAdName3.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpAdName3.KeinMinus = False
        Me.inpAdName3.KeinTausendPkt = False
        Me.inpAdName3.Location = New System.Drawing.Point(103, 66)
        Me.inpAdName3.MaxWert = 40.0R
        Me.inpAdName3.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdName3.Name = "inpAdName3"
        Me.inpAdName3.NullerDatumMitBuchungsJahr = 0
        Me.inpAdName3.oldWert = Nothing
        Me.inpAdName3.Size = New System.Drawing.Size(382, 20)
        Me.inpAdName3.TabIndex = 3
        Me.inpAdName3.Visible = False
        Me.inpAdName3.WertVorStellen = False
        '
        'inpAdName2
        '
        Me.inpAdName2.AnzDezimalzahlen = 0
        Me.inpAdName2.BearbNummer = 0
        Me.inpAdName2.Fehlermeldungen = False
        Me.inpAdName2.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpAdName2.KeinMinus = False
        Me.inpAdName2.KeinTausendPkt = False
        Me.inpAdName2.Location = New System.Drawing.Point(103, 44)
        Me.inpAdName2.MaxWert = 40.0R
        Me.inpAdName2.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdName2.Name = "inpAdName2"
        Me.inpAdName2.NullerDatumMitBuchungsJahr = 0
        Me.inpAdName2.oldWert = Nothing
        Me.inpAdName2.Size = New System.Drawing.Size(382, 20)
        Me.inpAdName2.TabIndex = 2
        Me.inpAdName2.Visible = False
        Me.inpAdName2.WertVorStellen = False
        '
        'inpAdName
        '
        Me.inpAdName.AnzDezimalzahlen = 0
        Me.inpAdName.BearbNummer = 0
        Me.inpAdName.Fehlermeldungen = False
        Me.inpAdName.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpAdName.KeinMinus = False
        Me.inpAdName.KeinTausendPkt = False
        Me.inpAdName.Location = New System.Drawing.Point(103, 22)
        Me.inpAdName.MaxWert = 40.0R
        Me.inpAdName.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdName.Name = "inpAdName"
        Me.inpAdName.NullerDatumMitBuchungsJahr = 0
        Me.inpAdName.oldWert = Nothing
        Me.inpAdName.Size = New System.Drawing.Size(382, 20)
        Me.inpAdName.TabIndex = 1
        Me.inpAdName.Visible = False
        Me.inpAdName.WertVorStellen = False
        '
        'grpMahndaten
        '
        Me.grpMahndaten.Controls.Add(Me.cmbAdMahnUnterdrücken)
        Me.grpMahndaten.Controls.Add(Me.Label23)
        Me.grpMahndaten.Controls.Add(Me.Label22)
        Me.grpMahndaten.Controls.Add(Me.Label21)
        Me.grpMahndaten.Controls.Add(Me.Label20)
        Me.grpMahndaten.Controls.Add(Me.Label19)
        Me.grpMahndaten.Controls.Add(Me.Label18)
        Me.grpMahndaten.Controls.Add(Me.inpAdLtztMahnSaldo)
        Me.grpMahndaten.Controls.Add(Me.inpAdLtztMahnBewegBisDatum)
        Me.grpMahndaten.Controls.Add(Me.inpAdLtztMahndatum)
        Me.grpMahndaten.Controls.Add(Me.inpAdMahnHäufigkt)
        Me.grpMahndaten.Controls.Add(Me.inpAdMahnstufe)
        Me.grpMahndaten.Location = New System.Drawing.Point(502, 3)
        Me.grpMahndaten.Name = "grpMahndaten"
        Me.grpMahndaten.Size = New System.Drawing.Size(173, 207)
        Me.grpMahndaten.TabIndex = 0
        Me.grpMahndaten.TabStop = False
        '
        'cmbAdMahnUnterdrücken
        '
        Me.cmbAdMahnUnterdrücken.FormattingEnabled = True
        Me.cmbAdMahnUnterdrücken.Items.AddRange(New Object() {"Nein", "Ja"})
        Me.cmbAdMahnUnterdrücken.Location = New System.Drawing.Point(94, 163)
        Me.cmbAdMahnUnterdrücken.Name = "cmbAdMahnUnterdrücken"
        Me.cmbAdMahnUnterdrücken.Size = New System.Drawing.Size(72, 21)
        Me.cmbAdMahnUnterdrücken.TabIndex = 11
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(15, 158)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(73, 26)
        Me.Label23.TabIndex = 10
        Me.Label23.Text = "Mahnung " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "unterdrücken:"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(6, 123)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(82, 13)
        Me.Label22.TabIndex = 9
        Me.Label22.Text = "Ltzt.Mahnsaldo:"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(6, 97)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(82, 13)
        Me.Label21.TabIndex = 8
        Me.Label21.Text = "Ltzt.Beweg. bis:"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(2, 71)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(86, 13)
        Me.Label20.TabIndex = 7
        Me.Label20.Text = "Ltzt.Mahndatum:"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(5, 45)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(83, 13)
        Me.Label19.TabIndex = 6
        Me.Label19.Text = "Mahnhäufigkeit:"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(28, 19)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(60, 13)
        Me.Label18.TabIndex = 5
        Me.Label18.Text = "Mahnstufe:"
        '
        'inpAdLtztMahnSaldo
        '
        Me.inpAdLtztMahnSaldo.AnzDezimalzahlen = 2
        Me.inpAdLtztMahnSaldo.BearbNummer = 0
        Me.inpAdLtztMahnSaldo.Fehlermeldungen = False
        Me.inpAdLtztMahnSaldo.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpAdLtztMahnSaldo.KeinMinus = True
        Me.inpAdLtztMahnSaldo.KeinTausendPkt = False
        Me.inpAdLtztMahnSaldo.Location = New System.Drawing.Point(94, 120)
        Me.inpAdLtztMahnSaldo.MaxWert = 15.0R
        Me.inpAdLtztMahnSaldo.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdLtztMahnSaldo.Name = "inpAdLtztMahnSaldo"
        Me.inpAdLtztMahnSaldo.NullerDatumMitBuchungsJahr = 0
        Me.inpAdLtztMahnSaldo.oldWert = Nothing
        Me.inpAdLtztMahnSaldo.Size = New System.Drawing.Size(72, 20)
        Me.inpAdLtztMahnSaldo.TabIndex = 4
        Me.inpAdLtztMahnSaldo.WertVorStellen = False
        '
        'inpAdLtztMahnBewegBisDatum
        '
        Me.inpAdLtztMahnBewegBisDatum.AnzDezimalzahlen = 0
        Me.inpAdLtztMahnBewegBisDatum.BearbNummer = 0
        Me.inpAdLtztMahnBewegBisDatum.Fehlermeldungen = False
        Me.inpAdLtztMahnBewegBisDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpAdLtztMahnBewegBisDatum.KeinMinus = False
        Me.inpAdLtztMahnBewegBisDatum.KeinTausendPkt = False
        Me.inpAdLtztMahnBewegBisDatum.Location = New System.Drawing.Point(94, 94)
        Me.inpAdLtztMahnBewegBisDatum.MaxWert = 10.0R
        Me.inpAdLtztMahnBewegBisDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdLtztMahnBewegBisDatum.Name = "inpAdLtztMahnBewegBisDatum"
        Me.inpAdLtztMahnBewegBisDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpAdLtztMahnBewegBisDatum.oldWert = Nothing
        Me.inpAdLtztMahnBewegBisDatum.Size = New System.Drawing.Size(72, 20)
        Me.inpAdLtztMahnBewegBisDatum.TabIndex = 3
        Me.inpAdLtztMahnBewegBisDatum.WertVorStellen = False
        '
        'inpAdLtztMahndatum
        '
        Me.inpAdLtztMahndatum.AnzDezimalzahlen = 0
        Me.inpAdLtztMahndatum.BearbNummer = 0
        Me.inpAdLtztMahndatum.Fehlermeldungen = False
        Me.inpAdLtztMahndatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpAdLtztMahndatum.KeinMinus = False
        Me.inpAdLtztMahndatum.KeinTausendPkt = False
        Me.inpAdLtztMahndatum.Location = New System.Drawing.Point(94, 68)
        Me.inpAdLtztMahndatum.MaxWert = 10.0R
        Me.inpAdLtztMahndatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdLtztMahndatum.Name = "inpAdLtztMahndatum"
        Me.inpAdLtztMahndatum.NullerDatumMitBuchungsJahr = 0
        Me.inpAdLtztMahndatum.oldWert = Nothing
        Me.inpAdLtztMahndatum.Size = New System.Drawing.Size(72, 20)
        Me.inpAdLtztMahndatum.TabIndex = 2
        Me.inpAdLtztMahndatum.WertVorStellen = False
        '
        'inpAdMahnHäufigkt
        '
        Me.inpAdMahnHäufigkt.AnzDezimalzahlen = 0
        Me.inpAdMahnHäufigkt.BearbNummer = 0
        Me.inpAdMahnHäufigkt.Fehlermeldungen = False
        Me.inpAdMahnHäufigkt.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpAdMahnHäufigkt.KeinMinus = True
        Me.inpAdMahnHäufigkt.KeinTausendPkt = True
        Me.inpAdMahnHäufigkt.Location = New System.Drawing.Point(94, 42)
        Me.inpAdMahnHäufigkt.MaxWert = 5.0R
        Me.inpAdMahnHäufigkt.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdMahnHäufigkt.Name = "inpAdMahnHäufigkt"
        Me.inpAdMahnHäufigkt.NullerDatumMitBuchungsJahr = 0
        Me.inpAdMahnHäufigkt.oldWert = Nothing
        Me.inpAdMahnHäufigkt.Size = New System.Drawing.Size(41, 20)
        Me.inpAdMahnHäufigkt.TabIndex = 1
        Me.inpAdMahnHäufigkt.WertVorStellen = False
        '
        'inpAdMahnstufe
        '
        Me.inpAdMahnstufe.AnzDezimalzahlen = 0
        Me.inpAdMahnstufe.BearbNummer = 0
        Me.inpAdMahnstufe.Fehlermeldungen = False
        Me.inpAdMahnstufe.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpAdMahnstufe.KeinMinus = True
        Me.inpAdMahnstufe.KeinTausendPkt = True
        Me.inpAdMahnstufe.Location = New System.Drawing.Point(94, 16)
        Me.inpAdMahnstufe.MaxWert = 5.0R
        Me.inpAdMahnstufe.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdMahnstufe.Name = "inpAdMahnstufe"
        Me.inpAdMahnstufe.NullerDatumMitBuchungsJahr = 0
        Me.inpAdMahnstufe.oldWert = Nothing
        Me.inpAdMahnstufe.Size = New System.Drawing.Size(41, 20)
        Me.inpAdMahnstufe.TabIndex = 0
        Me.inpAdMahnstufe.WertVorStellen = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.lblBankName)
        Me.TabPage2.Controls.Add(Me.Panel1)
        Me.TabPage2.Controls.Add(Me.cmbAdEinzugCode)
        Me.TabPage2.Controls.Add(Me.lblÜberwEinz)
        Me.TabPage2.Controls.Add(Me.inpAdBankKtoBezeich)
        Me.TabPage2.Controls.Add(Me.Label5)
        Me.TabPage2.Controls.Add(Me.inpAdIBAN)
        Me.TabPage2.Controls.Add(Me.inpAdBIC)
        Me.TabPage2.Controls.Add(Me.Label3)
        Me.TabPage2.Controls.Add(Me.Label4)
        Me.TabPage2.Controls.Add(Me.inpAdBankKto)
        Me.TabPage2.Controls.Add(Me.inpAdBlz)
        Me.TabPage2.Controls.Add(Me.Label2)
        Me.TabPage2.Controls.Add(Me.Label1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(683, 424)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Bankdaten"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'lblBankName
        '
        Me.lblBankName.AutoSize = True
        Me.lblBankName.Location = New System.Drawing.Point(167, 82)
        Me.lblBankName.Name = "lblBankName"
        Me.lblBankName.Size = New System.Drawing.Size(14, 13)
        Me.lblBankName.TabIndex = 13
        Me.lblBankName.Text = "#"
        '
        'Panel1
        '
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel1.Location = New System.Drawing.Point(11, 146)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(651, 1)
        Me.Panel1.TabIndex = 12
        '
        'cmbAdEinzugCode
        '
        Me.cmbAdEinzugCode.FormattingEnabled = True
        Me.cmbAdEinzugCode.Location = New System.Drawing.Point(113, 196)
        Me.cmbAdEinzugCode.Name = "cmbAdEinzugCode"
        Me.cmbAdEinzugCode.Size = New System.Drawing.Size(196, 21)
        Me.cmbAdEinzugCode.TabIndex = 11
        '
        'lblÜberwEinz
        '
        Me.lblÜberwEinz.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblÜberwEinz.Location = New System.Drawing.Point(8, 199)
        Me.lblÜberwEinz.Name = "lblÜberwEinz"
        Me.lblÜberwEinz.Size = New System.Drawing.Size(99, 13)
        Me.lblÜberwEinz.TabIndex = 10
        Me.lblÜberwEinz.Text = "Einzug-Code:"
        Me.lblÜberwEinz.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'inpAdBankKtoBezeich
        '
        Me.inpAdBankKtoBezeich.AnzDezimalzahlen = 0
        Me.inpAdBankKtoBezeich.BearbNummer = 0
        Me.inpAdBankKtoBezeich.Fehlermeldungen = False
        Me.inpAdBankKtoBezeich.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpAdBankKtoBezeich.KeinMinus = False
        Me.inpAdBankKtoBezeich.KeinTausendPkt = False
        Me.inpAdBankKtoBezeich.Location = New System.Drawing.Point(113, 163)
        Me.inpAdBankKtoBezeich.MaxWert = 50.0R
        Me.inpAdBankKtoBezeich.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdBankKtoBezeich.Name = "inpAdBankKtoBezeich"
        Me.inpAdBankKtoBezeich.NullerDatumMitBuchungsJahr = 0
        Me.inpAdBankKtoBezeich.oldWert = Nothing
        Me.inpAdBankKtoBezeich.Size = New System.Drawing.Size(264, 20)
        Me.inpAdBankKtoBezeich.TabIndex = 9
        Me.inpAdBankKtoBezeich.WertVorStellen = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 166)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(99, 13)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Kontobezeichnung:"
        '
        'inpAdIBAN
        '
        Me.inpAdIBAN.AnzDezimalzahlen = 0
        Me.inpAdIBAN.BearbNummer = 0
        Me.inpAdIBAN.Fehlermeldungen = False
        Me.inpAdIBAN.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpAdIBAN.KeinMinus = False
        Me.inpAdIBAN.KeinTausendPkt = False
        Me.inpAdIBAN.Location = New System.Drawing.Point(86, 46)
        Me.inpAdIBAN.MaxWert = 36.0R
        Me.inpAdIBAN.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdIBAN.Name = "inpAdIBAN"
        Me.inpAdIBAN.NullerDatumMitBuchungsJahr = 0
        Me.inpAdIBAN.oldWert = Nothing
        Me.inpAdIBAN.Size = New System.Drawing.Size(179, 20)
        Me.inpAdIBAN.TabIndex = 7
        Me.inpAdIBAN.WertVorStellen = False
        '
        'inpAdBIC
        '
        Me.inpAdBIC.AnzDezimalzahlen = 0
        Me.inpAdBIC.BearbNummer = 0
        Me.inpAdBIC.Fehlermeldungen = False
        Me.inpAdBIC.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpAdBIC.KeinMinus = False
        Me.inpAdBIC.KeinTausendPkt = False
        Me.inpAdBIC.Location = New System.Drawing.Point(86, 20)
        Me.inpAdBIC.MaxWert = 11.0R
        Me.inpAdBIC.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdBIC.Name = "inpAdBIC"
        Me.inpAdBIC.NullerDatumMitBuchungsJahr = 0
        Me.inpAdBIC.oldWert = Nothing
        Me.inpAdBIC.Size = New System.Drawing.Size(74, 20)
        Me.inpAdBIC.TabIndex = 6
        Me.inpAdBIC.WertVorStellen = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(47, 49)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(35, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "IBAN:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(55, 23)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(27, 13)
        Me.Label4.TabIndex = 4
        Me.Label4.Text = "BIC:"
        '
        'inpAdBankKto
        '
        Me.inpAdBankKto.AnzDezimalzahlen = 0
        Me.inpAdBankKto.BearbNummer = 0
        Me.inpAdBankKto.Fehlermeldungen = False
        Me.inpAdBankKto.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpAdBankKto.KeinMinus = True
        Me.inpAdBankKto.KeinTausendPkt = True
        Me.inpAdBankKto.Location = New System.Drawing.Point(87, 105)
        Me.inpAdBankKto.MaxWert = 11.0R
        Me.inpAdBankKto.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdBankKto.Name = "inpAdBankKto"
        Me.inpAdBankKto.NullerDatumMitBuchungsJahr = 0
        Me.inpAdBankKto.oldWert = Nothing
        Me.inpAdBankKto.Size = New System.Drawing.Size(179, 20)
        Me.inpAdBankKto.TabIndex = 3
        Me.inpAdBankKto.WertVorStellen = False
        '
        'inpAdBlz
        '
        Me.inpAdBlz.AnzDezimalzahlen = 0
        Me.inpAdBlz.BearbNummer = 0
        Me.inpAdBlz.Fehlermeldungen = False
        Me.inpAdBlz.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpAdBlz.KeinMinus = True
        Me.inpAdBlz.KeinTausendPkt = True
        Me.inpAdBlz.Location = New System.Drawing.Point(87, 79)
        Me.inpAdBlz.MaxWert = 10.0R
        Me.inpAdBlz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdBlz.Name = "inpAdBlz"
        Me.inpAdBlz.NullerDatumMitBuchungsJahr = 0
        Me.inpAdBlz.oldWert = Nothing
        Me.inpAdBlz.Size = New System.Drawing.Size(74, 20)
        Me.inpAdBlz.TabIndex = 2
        Me.inpAdBlz.WertVorStellen = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 105)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(75, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Kontonummer:"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 82)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(67, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Bankleitzahl:"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.grpHBWartung)
        Me.TabPage3.Controls.Add(Me.grpHVWartung)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(683, 424)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Wartung"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'grpHBWartung
        '
        Me.grpHBWartung.Controls.Add(Me.inpAdSoftwartAnmerkungHB)
        Me.grpHBWartung.Controls.Add(Me.Label13)
        Me.grpHBWartung.Controls.Add(Me.cmbSoftwartIntervallHB)
        Me.grpHBWartung.Controls.Add(Me.Label14)
        Me.grpHBWartung.Controls.Add(Me.inpAdSoftwartMonBetrHB)
        Me.grpHBWartung.Controls.Add(Me.Label15)
        Me.grpHBWartung.Controls.Add(Me.inpAdSoftwartBisDatumHB)
        Me.grpHBWartung.Controls.Add(Me.inpAdSoftwartVonDatumHB)
        Me.grpHBWartung.Controls.Add(Me.Label16)
        Me.grpHBWartung.Controls.Add(Me.Label17)
        Me.grpHBWartung.Location = New System.Drawing.Point(11, 101)
        Me.grpHBWartung.Name = "grpHBWartung"
        Me.grpHBWartung.Size = New System.Drawing.Size(527, 83)
        Me.grpHBWartung.TabIndex = 1
        Me.grpHBWartung.TabStop = False
        Me.grpHBWartung.Text = "HB-Wartung"
        '
        'inpAdSoftwartAnmerkungHB
        '
        Me.inpAdSoftwartAnmerkungHB.AnzDezimalzahlen = 0
        Me.inpAdSoftwartAnmerkungHB.BearbNummer = 0
        Me.inpAdSoftwartAnmerkungHB.Fehlermeldungen = False
        Me.inpAdSoftwartAnmerkungHB.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpAdSoftwartAnmerkungHB.KeinMinus = False
        Me.inpAdSoftwartAnmerkungHB.KeinTausendPkt = False
        Me.inpAdSoftwartAnmerkungHB.Location = New System.Drawing.Point(80, 46)
        Me.inpAdSoftwartAnmerkungHB.MaxWert = 100.0R
        Me.inpAdSoftwartAnmerkungHB.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdSoftwartAnmerkungHB.Name = "inpAdSoftwartAnmerkungHB"
        Me.inpAdSoftwartAnmerkungHB.NullerDatumMitBuchungsJahr = 0
        Me.inpAdSoftwartAnmerkungHB.oldWert = Nothing
        Me.inpAdSoftwartAnmerkungHB.Size = New System.Drawing.Size(434, 20)
        Me.inpAdSoftwartAnmerkungHB.TabIndex = 9
        Me.inpAdSoftwartAnmerkungHB.WertVorStellen = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(13, 49)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(64, 13)
        Me.Label13.TabIndex = 8
        Me.Label13.Text = "Anmerkung:"
        '
        'cmbSoftwartIntervallHB
        '
        Me.cmbSoftwartIntervallHB.FormattingEnabled = True
        Me.cmbSoftwartIntervallHB.Items.AddRange(New Object() {"keine Wartung", "monatl.", "quartal", "halbjährl."})
        Me.cmbSoftwartIntervallHB.Location = New System.Drawing.Point(386, 16)
        Me.cmbSoftwartIntervallHB.Name = "cmbSoftwartIntervallHB"
        Me.cmbSoftwartIntervallHB.Size = New System.Drawing.Size(128, 21)
        Me.cmbSoftwartIntervallHB.TabIndex = 7
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(336, 19)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(44, 13)
        Me.Label14.TabIndex = 6
        Me.Label14.Text = "Intervall"
        '
        'inpAdSoftwartMonBetrHB
        '
        Me.inpAdSoftwartMonBetrHB.AnzDezimalzahlen = 2
        Me.inpAdSoftwartMonBetrHB.BearbNummer = 0
        Me.inpAdSoftwartMonBetrHB.Fehlermeldungen = False
        Me.inpAdSoftwartMonBetrHB.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpAdSoftwartMonBetrHB.KeinMinus = True
        Me.inpAdSoftwartMonBetrHB.KeinTausendPkt = False
        Me.inpAdSoftwartMonBetrHB.Location = New System.Drawing.Point(250, 16)
        Me.inpAdSoftwartMonBetrHB.MaxWert = 10.0R
        Me.inpAdSoftwartMonBetrHB.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdSoftwartMonBetrHB.Name = "inpAdSoftwartMonBetrHB"
        Me.inpAdSoftwartMonBetrHB.NullerDatumMitBuchungsJahr = 0
        Me.inpAdSoftwartMonBetrHB.oldWert = Nothing
        Me.inpAdSoftwartMonBetrHB.Size = New System.Drawing.Size(80, 20)
        Me.inpAdSoftwartMonBetrHB.TabIndex = 5
        Me.inpAdSoftwartMonBetrHB.WertVorStellen = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(203, 13)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(41, 26)
        Me.Label15.TabIndex = 4
        Me.Label15.Text = "monatl." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Betrag"
        '
        'inpAdSoftwartBisDatumHB
        '
        Me.inpAdSoftwartBisDatumHB.AnzDezimalzahlen = 0
        Me.inpAdSoftwartBisDatumHB.BearbNummer = 0
        Me.inpAdSoftwartBisDatumHB.Fehlermeldungen = False
        Me.inpAdSoftwartBisDatumHB.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpAdSoftwartBisDatumHB.KeinMinus = False
        Me.inpAdSoftwartBisDatumHB.KeinTausendPkt = False
        Me.inpAdSoftwartBisDatumHB.Location = New System.Drawing.Point(135, 16)
        Me.inpAdSoftwartBisDatumHB.MaxWert = 10.0R
        Me.inpAdSoftwartBisDatumHB.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdSoftwartBisDatumHB.Name = "inpAdSoftwartBisDatumHB"
        Me.inpAdSoftwartBisDatumHB.NullerDatumMitBuchungsJahr = 0
        Me.inpAdSoftwartBisDatumHB.oldWert = Nothing
        Me.inpAdSoftwartBisDatumHB.Size = New System.Drawing.Size(62, 20)
        Me.inpAdSoftwartBisDatumHB.TabIndex = 3
        Me.inpAdSoftwartBisDatumHB.WertVorStellen = False
        '
        'inpAdSoftwartVonDatumHB
        '
        Me.inpAdSoftwartVonDatumHB.AnzDezimalzahlen = 0
        Me.inpAdSoftwartVonDatumHB.BearbNummer = 0
        Me.inpAdSoftwartVonDatumHB.Fehlermeldungen = False
        Me.inpAdSoftwartVonDatumHB.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpAdSoftwartVonDatumHB.KeinMinus = False
        Me.inpAdSoftwartVonDatumHB.KeinTausendPkt = False
        Me.inpAdSoftwartVonDatumHB.Location = New System.Drawing.Point(43, 16)
        Me.inpAdSoftwartVonDatumHB.MaxWert = 10.0R
        Me.inpAdSoftwartVonDatumHB.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdSoftwartVonDatumHB.Name = "inpAdSoftwartVonDatumHB"
        Me.inpAdSoftwartVonDatumHB.NullerDatumMitBuchungsJahr = 0
        Me.inpAdSoftwartVonDatumHB.oldWert = Nothing
        Me.inpAdSoftwartVonDatumHB.Size = New System.Drawing.Size(62, 20)
        Me.inpAdSoftwartVonDatumHB.TabIndex = 2
        Me.inpAdSoftwartVonDatumHB.WertVorStellen = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(111, 19)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(20, 13)
        Me.Label16.TabIndex = 1
        Me.Label16.Text = "bis"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(13, 19)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(25, 13)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "von"
        '
        'grpHVWartung
        '
        Me.grpHVWartung.Controls.Add(Me.inpAdSoftwartAnmerkungHV)
        Me.grpHVWartung.Controls.Add(Me.Label12)
        Me.grpHVWartung.Controls.Add(Me.cmbSoftwartIntervallHV)
        Me.grpHVWartung.Controls.Add(Me.Label11)
        Me.grpHVWartung.Controls.Add(Me.inpAdSoftwartMonBetrHv)
        Me.grpHVWartung.Controls.Add(Me.Label10)
        Me.grpHVWartung.Controls.Add(Me.inpadSoftwartBisDatumHv)
        Me.grpHVWartung.Controls.Add(Me.inpadSoftwartVonDatumHv)
        Me.grpHVWartung.Controls.Add(Me.Label9)
        Me.grpHVWartung.Controls.Add(Me.Label6)
        Me.grpHVWartung.Location = New System.Drawing.Point(11, 12)
        Me.grpHVWartung.Name = "grpHVWartung"
        Me.grpHVWartung.Size = New System.Drawing.Size(527, 83)
        Me.grpHVWartung.TabIndex = 0
        Me.grpHVWartung.TabStop = False
        Me.grpHVWartung.Text = "HV-Wartung"
        '
        'inpAdSoftwartAnmerkungHV
        '
        Me.inpAdSoftwartAnmerkungHV.AnzDezimalzahlen = 0
        Me.inpAdSoftwartAnmerkungHV.BearbNummer = 0
        Me.inpAdSoftwartAnmerkungHV.Fehlermeldungen = False
        Me.inpAdSoftwartAnmerkungHV.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpAdSoftwartAnmerkungHV.KeinMinus = False
        Me.inpAdSoftwartAnmerkungHV.KeinTausendPkt = False
        Me.inpAdSoftwartAnmerkungHV.Location = New System.Drawing.Point(80, 46)
        Me.inpAdSoftwartAnmerkungHV.MaxWert = 100.0R
        Me.inpAdSoftwartAnmerkungHV.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdSoftwartAnmerkungHV.Name = "inpAdSoftwartAnmerkungHV"
        Me.inpAdSoftwartAnmerkungHV.NullerDatumMitBuchungsJahr = 0
        Me.inpAdSoftwartAnmerkungHV.oldWert = Nothing
        Me.inpAdSoftwartAnmerkungHV.Size = New System.Drawing.Size(434, 20)
        Me.inpAdSoftwartAnmerkungHV.TabIndex = 9
        Me.inpAdSoftwartAnmerkungHV.WertVorStellen = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(13, 49)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(64, 13)
        Me.Label12.TabIndex = 8
        Me.Label12.Text = "Anmerkung:"
        '
        'cmbSoftwartIntervallHV
        '
        Me.cmbSoftwartIntervallHV.FormattingEnabled = True
        Me.cmbSoftwartIntervallHV.Items.AddRange(New Object() {"keine Wartung", "monatl.", "quartal", "halbjährl."})
        Me.cmbSoftwartIntervallHV.Location = New System.Drawing.Point(386, 16)
        Me.cmbSoftwartIntervallHV.Name = "cmbSoftwartIntervallHV"
        Me.cmbSoftwartIntervallHV.Size = New System.Drawing.Size(128, 21)
        Me.cmbSoftwartIntervallHV.TabIndex = 7
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(336, 19)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(44, 13)
        Me.Label11.TabIndex = 6
        Me.Label11.Text = "Intervall"
        '
        'inpAdSoftwartMonBetrHv
        '
        Me.inpAdSoftwartMonBetrHv.AnzDezimalzahlen = 2
        Me.inpAdSoftwartMonBetrHv.BearbNummer = 0
        Me.inpAdSoftwartMonBetrHv.Fehlermeldungen = False
        Me.inpAdSoftwartMonBetrHv.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpAdSoftwartMonBetrHv.KeinMinus = True
        Me.inpAdSoftwartMonBetrHv.KeinTausendPkt = False
        Me.inpAdSoftwartMonBetrHv.Location = New System.Drawing.Point(250, 16)
        Me.inpAdSoftwartMonBetrHv.MaxWert = 10.0R
        Me.inpAdSoftwartMonBetrHv.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpAdSoftwartMonBetrHv.Name = "inpAdSoftwartMonBetrHv"
        Me.inpAdSoftwartMonBetrHv.NullerDatumMitBuchungsJahr = 0
        Me.inpAdSoftwartMonBetrHv.oldWert = Nothing
        Me.inpAdSoftwartMonBetrHv.Size = New System.Drawing.Size(80, 20)
        Me.inpAdSoftwartMonBetrHv.TabIndex = 5
        Me.inpAdSoftwartMonBetrHv.WertVorStellen = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(203, 13)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(41, 26)
        Me.Label10.TabIndex = 4
        Me.Label10.Text = "monatl." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "Betrag"
        '
        'inpadSoftwartBisDatumHv
        '
        Me.inpadSoftwartBisDatumHv.AnzDezimalzahlen = 0
        Me.inpadSoftwartBisDatumHv.BearbNummer = 0
        Me.inpadSoftwartBisDatumHv.Fehlermeldungen = False
        Me.inpadSoftwartBisDatumHv.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpadSoftwartBisDatumHv.KeinMinus = False
        Me.inpadSoftwartBisDatumHv.KeinTausendPkt = False
        Me.inpadSoftwartBisDatumHv.Location = New System.Drawing.Point(135, 16)
        Me.inpadSoftwartBisDatumHv.MaxWert = 10.0R
        Me.inpadSoftwartBisDatumHv.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpadSoftwartBisDatumHv.Name = "inpadSoftwartBisDatumHv"
        Me.inpadSoftwartBisDatumHv.NullerDatumMitBuchungsJahr = 0
        Me.inpadSoftwartBisDatumHv.oldWert = Nothing
        Me.inpadSoftwartBisDatumHv.Size = New System.Drawing.Size(62, 20)
        Me.inpadSoftwartBisDatumHv.TabIndex = 3
        Me.inpadSoftwartBisDatumHv.WertVorStellen = False
        '
        'inpadSoftwartVonDatumHv
        '
        Me.inpadSoftwartVonDatumHv.AnzDezimalzahlen = 0
        Me.inpadSoftwartVonDatumHv.BearbNummer = 0
        Me.inpadSoftwartVonDatumHv.Fehlermeldungen = False
        Me.inpadSoftwartVonDatumHv.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpadSoftwartVonDatumHv.KeinMinus = False
        Me.inpadSoftwartVonDatumHv.KeinTausendPkt = False
        Me.inpadSoftwartVonDatumHv.Location = New System.Drawing.Point(43, 16)
        Me.inpadSoftwartVonDatumHv.MaxWert = 10.0R
        Me.inpadSoftwartVonDatumHv.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpadSoftwartVonDatumHv.Name = "inpadSoftwartVonDatumHv"
        Me.inpadSoftwartVonDatumHv.NullerDatumMitBuchungsJahr = 0
        Me.inpadSoftwartVonDatumHv.oldWert = Nothing
        Me.inpadSoftwartVonDatumHv.Size = New System.Drawing.Size(62, 20)
        Me.inpadSoftwartVonDatumHv.TabIndex = 2
        Me.inpadSoftwartVonDatumHv.WertVorStellen = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(111, 19)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(20, 13)
        Me.Label9.TabIndex = 1
        Me.Label9.Text = "bis"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(13, 19)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(25, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "von"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(15, 3)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(81, 13)
        Me.Label7.TabIndex = 2
        Me.Label7.Text = "Kundennummer"
        '
        'lblAdName
        '
        Me.lblAdName.AutoSize = True
        Me.lblAdName.Location = New System.Drawing.Point(105, 23)
        Me.lblAdName.Name = "lblAdName"
        Me.lblAdName.Size = New System.Drawing.Size(14, 13)
        Me.lblAdName.TabIndex = 3
        Me.lblAdName.Text = "#"
        '
        'errProvider
        '
        Me.errProvider.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.errProvider.ContainerControl = Me
        '
        'SelKundennummer
        '
        Me.SelKundennummer.FormattingEnabled = True
        Me.SelKundennummer.LastItemIndex = 0
        Me.SelKundennummer.Location = New System.Drawing.Point(18, 20)
        Me.SelKundennummer.Name = "SelKundennummer"
        Me.SelKundennummer.Size = New System.Drawing.Size(76, 21)
        Me.SelKundennummer.TabIndex = 23
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label7)
        Me.Panel3.Controls.Add(Me.lblAdName)
        Me.Panel3.Controls.Add(Me.TabControl1)
        Me.Panel3.Controls.Add(Me.SelKundennummer)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 57)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(719, 548)
        Me.Panel3.TabIndex = 24
        '
        'frmDebKredStamm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(719, 605)
        Me.Controls.Add(Me.Panel3)
        Me.Name = "frmDebKredStamm"
        Me.Text = "Form1"
        Me.Controls.SetChildIndex(Me.Panel3, 0)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.grpMahndaten.ResumeLayout(False)
        Me.grpMahndaten.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.grpHBWartung.ResumeLayout(False)
        Me.grpHBWartung.PerformLayout()
        Me.grpHVWartung.ResumeLayout(False)
        Me.grpHVWartung.PerformLayout()
        CType(Me.errProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
