<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmNeuAnlage
    Inherits quariRa.hvwStandardForm

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.components = New System.ComponentModel.Container()
        Me.inpADRName = New InputFeld.InputField()
        Me.inpADRName2 = New InputFeld.InputField()
        Me.inpADRName3 = New InputFeld.InputField()
        Me.Label2 = New System.Windows.Forms.Label()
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
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblAdressNr = New System.Windows.Forms.Label()
        Me.cmbAdrAnredeSymbol = New System.Windows.Forms.ComboBox()
        Me.ErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'inpADRName
        '
        Me.inpADRName.AnzDezimalzahlen = 0
        Me.inpADRName.BearbNummer = 0
        Me.inpADRName.Fehlermeldungen = False
        Me.inpADRName.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpADRName.KeinMinus = False
        Me.inpADRName.KeinTausendPkt = False
        Me.inpADRName.Location = New System.Drawing.Point(14, 112)
        Me.inpADRName.MaxWert = CType(80, Long)
        Me.inpADRName.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRName.Name = "inpADRName"
        Me.inpADRName.oldWert = Nothing
        Me.inpADRName.Size = New System.Drawing.Size(351, 20)
        Me.inpADRName.TabIndex = 228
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
        Me.inpADRName2.Location = New System.Drawing.Point(14, 138)
        Me.inpADRName2.MaxWert = CType(80, Long)
        Me.inpADRName2.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRName2.Name = "inpADRName2"
        Me.inpADRName2.oldWert = Nothing
        Me.inpADRName2.Size = New System.Drawing.Size(351, 20)
        Me.inpADRName2.TabIndex = 229
        Me.inpADRName2.WertVorStellen = False
        '
        'inpADRName3
        '
        Me.inpADRName3.AnzDezimalzahlen = 0
        Me.inpADRName3.BearbNummer = 0
        Me.inpADRName3.Fehlermeldungen = False
        Me.inpADRName3.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpADRName3.KeinMinus = False
        Me.inpADRName3.KeinTausendPkt = False
        Me.inpADRName3.Location = New System.Drawing.Point(14, 164)
        Me.inpADRName3.MaxWert = CType(80, Long)
        Me.inpADRName3.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRName3.Name = "inpADRName3"
        Me.inpADRName3.oldWert = Nothing
        Me.inpADRName3.Size = New System.Drawing.Size(351, 20)
        Me.inpADRName3.TabIndex = 230
        Me.inpADRName3.WertVorStellen = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(12, 68)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(38, 13)
        Me.Label2.TabIndex = 231
        Me.Label2.Text = "Name:"
        '
        'inpADRStrasse
        '
        Me.inpADRStrasse.AnzDezimalzahlen = 0
        Me.inpADRStrasse.BearbNummer = 0
        Me.inpADRStrasse.Fehlermeldungen = False
        Me.inpADRStrasse.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpADRStrasse.KeinMinus = False
        Me.inpADRStrasse.KeinTausendPkt = False
        Me.inpADRStrasse.Location = New System.Drawing.Point(14, 203)
        Me.inpADRStrasse.MaxWert = CType(100, Long)
        Me.inpADRStrasse.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRStrasse.Name = "inpADRStrasse"
        Me.inpADRStrasse.oldWert = Nothing
        Me.inpADRStrasse.Size = New System.Drawing.Size(349, 20)
        Me.inpADRStrasse.TabIndex = 233
        Me.inpADRStrasse.WertVorStellen = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(12, 395)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(62, 13)
        Me.Label16.TabIndex = 257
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
        Me.inpADRPlz.Location = New System.Drawing.Point(14, 292)
        Me.inpADRPlz.MaxWert = CType(5, Long)
        Me.inpADRPlz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRPlz.Name = "inpADRPlz"
        Me.inpADRPlz.oldWert = Nothing
        Me.inpADRPlz.Size = New System.Drawing.Size(82, 20)
        Me.inpADRPlz.TabIndex = 234
        Me.inpADRPlz.WertVorStellen = False
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(364, 356)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(39, 13)
        Me.Label15.TabIndex = 256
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
        Me.inpADROrt.Location = New System.Drawing.Point(117, 292)
        Me.inpADROrt.MaxWert = CType(40, Long)
        Me.inpADROrt.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADROrt.Name = "inpADROrt"
        Me.inpADROrt.oldWert = Nothing
        Me.inpADROrt.Size = New System.Drawing.Size(246, 20)
        Me.inpADROrt.TabIndex = 235
        Me.inpADROrt.WertVorStellen = False
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(364, 315)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(41, 13)
        Me.Label14.TabIndex = 255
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
        Me.inpADRTuerNr.Location = New System.Drawing.Point(14, 250)
        Me.inpADRTuerNr.MaxWert = CType(10, Long)
        Me.inpADRTuerNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRTuerNr.Name = "inpADRTuerNr"
        Me.inpADRTuerNr.oldWert = Nothing
        Me.inpADRTuerNr.Size = New System.Drawing.Size(70, 20)
        Me.inpADRTuerNr.TabIndex = 236
        Me.inpADRTuerNr.WertVorStellen = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(11, 356)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(49, 13)
        Me.Label13.TabIndex = 254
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
        Me.inpADRStock.Location = New System.Drawing.Point(106, 250)
        Me.inpADRStock.MaxWert = CType(10, Long)
        Me.inpADRStock.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRStock.Name = "inpADRStock"
        Me.inpADRStock.oldWert = Nothing
        Me.inpADRStock.Size = New System.Drawing.Size(70, 20)
        Me.inpADRStock.TabIndex = 237
        Me.inpADRStock.WertVorStellen = False
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(11, 315)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(60, 13)
        Me.Label12.TabIndex = 253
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
        Me.inpADRBlock.Location = New System.Drawing.Point(200, 250)
        Me.inpADRBlock.MaxWert = CType(10, Long)
        Me.inpADRBlock.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRBlock.Name = "inpADRBlock"
        Me.inpADRBlock.oldWert = Nothing
        Me.inpADRBlock.Size = New System.Drawing.Size(70, 20)
        Me.inpADRBlock.TabIndex = 238
        Me.inpADRBlock.WertVorStellen = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(117, 276)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(24, 13)
        Me.Label11.TabIndex = 252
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
        Me.inpADRStiege.Location = New System.Drawing.Point(293, 250)
        Me.inpADRStiege.MaxWert = CType(10, Long)
        Me.inpADRStiege.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRStiege.Name = "inpADRStiege"
        Me.inpADRStiege.oldWert = Nothing
        Me.inpADRStiege.Size = New System.Drawing.Size(70, 20)
        Me.inpADRStiege.TabIndex = 239
        Me.inpADRStiege.WertVorStellen = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(11, 276)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(30, 13)
        Me.Label10.TabIndex = 251
        Me.Label10.Text = "PLZ:"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(11, 234)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(37, 13)
        Me.Label9.TabIndex = 250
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
        Me.inpADRTelefonNr.Location = New System.Drawing.Point(14, 331)
        Me.inpADRTelefonNr.MaxWert = CType(25, Long)
        Me.inpADRTelefonNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRTelefonNr.Name = "inpADRTelefonNr"
        Me.inpADRTelefonNr.oldWert = Nothing
        Me.inpADRTelefonNr.Size = New System.Drawing.Size(317, 20)
        Me.inpADRTelefonNr.TabIndex = 241
        Me.inpADRTelefonNr.WertVorStellen = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(199, 234)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(37, 13)
        Me.Label8.TabIndex = 249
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
        Me.inpADRMobilNr.Location = New System.Drawing.Point(15, 372)
        Me.inpADRMobilNr.MaxWert = CType(25, Long)
        Me.inpADRMobilNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRMobilNr.Name = "inpADRMobilNr"
        Me.inpADRMobilNr.oldWert = Nothing
        Me.inpADRMobilNr.Size = New System.Drawing.Size(318, 20)
        Me.inpADRMobilNr.TabIndex = 242
        Me.inpADRMobilNr.WertVorStellen = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(103, 234)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(38, 13)
        Me.Label7.TabIndex = 248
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
        Me.inpADRFaxNr.Location = New System.Drawing.Point(366, 331)
        Me.inpADRFaxNr.MaxWert = CType(25, Long)
        Me.inpADRFaxNr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRFaxNr.Name = "inpADRFaxNr"
        Me.inpADRFaxNr.oldWert = Nothing
        Me.inpADRFaxNr.Size = New System.Drawing.Size(328, 20)
        Me.inpADRFaxNr.TabIndex = 243
        Me.inpADRFaxNr.WertVorStellen = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(291, 234)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(40, 13)
        Me.Label6.TabIndex = 247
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
        Me.inpADREmail.Location = New System.Drawing.Point(368, 372)
        Me.inpADREmail.MaxWert = CType(100, Long)
        Me.inpADREmail.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADREmail.Name = "inpADREmail"
        Me.inpADREmail.oldWert = Nothing
        Me.inpADREmail.Size = New System.Drawing.Size(328, 20)
        Me.inpADREmail.TabIndex = 244
        Me.inpADREmail.WertVorStellen = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(11, 187)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(112, 13)
        Me.Label5.TabIndex = 246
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
        Me.inpADRHomepage.Location = New System.Drawing.Point(15, 411)
        Me.inpADRHomepage.MaxWert = CType(255, Long)
        Me.inpADRHomepage.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpADRHomepage.Name = "inpADRHomepage"
        Me.inpADRHomepage.oldWert = Nothing
        Me.inpADRHomepage.Size = New System.Drawing.Size(681, 20)
        Me.inpADRHomepage.TabIndex = 245
        Me.inpADRHomepage.WertVorStellen = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(574, 446)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(121, 39)
        Me.Button1.TabIndex = 258
        Me.Button1.Text = "OK"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.ForeColor = System.Drawing.Color.Red
        Me.Label1.Location = New System.Drawing.Point(12, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(156, 13)
        Me.Label1.TabIndex = 259
        Me.Label1.Text = "Adressnummer bei Anlage:"
        '
        'lblAdressNr
        '
        Me.lblAdressNr.AutoSize = True
        Me.lblAdressNr.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAdressNr.ForeColor = System.Drawing.Color.Red
        Me.lblAdressNr.Location = New System.Drawing.Point(197, 33)
        Me.lblAdressNr.Name = "lblAdressNr"
        Me.lblAdressNr.Size = New System.Drawing.Size(15, 13)
        Me.lblAdressNr.TabIndex = 260
        Me.lblAdressNr.Text = "#"
        '
        'cmbAdrAnredeSymbol
        '
        Me.cmbAdrAnredeSymbol.FormattingEnabled = True
        Me.cmbAdrAnredeSymbol.Location = New System.Drawing.Point(14, 84)
        Me.cmbAdrAnredeSymbol.Name = "cmbAdrAnredeSymbol"
        Me.cmbAdrAnredeSymbol.Size = New System.Drawing.Size(240, 21)
        Me.cmbAdrAnredeSymbol.TabIndex = 262
        '
        'ErrorProvider
        '
        Me.ErrorProvider.ContainerControl = Me
        '
        'frmNeuAnlage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(710, 496)
        Me.Controls.Add(Me.cmbAdrAnredeSymbol)
        Me.Controls.Add(Me.lblAdressNr)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.inpADRName)
        Me.Controls.Add(Me.inpADRName2)
        Me.Controls.Add(Me.inpADRName3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.inpADRStrasse)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.inpADRPlz)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.inpADROrt)
        Me.Controls.Add(Me.Label14)
        Me.Controls.Add(Me.inpADRTuerNr)
        Me.Controls.Add(Me.Label13)
        Me.Controls.Add(Me.inpADRStock)
        Me.Controls.Add(Me.Label12)
        Me.Controls.Add(Me.inpADRBlock)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.inpADRStiege)
        Me.Controls.Add(Me.Label10)
        Me.Controls.Add(Me.Label9)
        Me.Controls.Add(Me.inpADRTelefonNr)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.inpADRMobilNr)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.inpADRFaxNr)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.inpADREmail)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.inpADRHomepage)
        Me.Name = "frmNeuAnlage"
        Me.Text = "frmNeuAnlage"
        Me.Controls.SetChildIndex(Me.inpADRHomepage, 0)
        Me.Controls.SetChildIndex(Me.Label5, 0)
        Me.Controls.SetChildIndex(Me.inpADREmail, 0)
        Me.Controls.SetChildIndex(Me.Label6, 0)
        Me.Controls.SetChildIndex(Me.inpADRFaxNr, 0)
        Me.Controls.SetChildIndex(Me.Label7, 0)
        Me.Controls.SetChildIndex(Me.inpADRMobilNr, 0)
        Me.Controls.SetChildIndex(Me.Label8, 0)
        Me.Controls.SetChildIndex(Me.inpADRTelefonNr, 0)
        Me.Controls.SetChildIndex(Me.Label9, 0)
        Me.Controls.SetChildIndex(Me.Label10, 0)
        Me.Controls.SetChildIndex(Me.inpADRStiege, 0)
        Me.Controls.SetChildIndex(Me.Label11, 0)
        Me.Controls.SetChildIndex(Me.inpADRBlock, 0)
        Me.Controls.SetChildIndex(Me.Label12, 0)
        Me.Controls.SetChildIndex(Me.inpADRStock, 0)
        Me.Controls.SetChildIndex(Me.Label13, 0)
        Me.Controls.SetChildIndex(Me.inpADRTuerNr, 0)
        Me.Controls.SetChildIndex(Me.Label14, 0)
        Me.Controls.SetChildIndex(Me.inpADROrt, 0)
        Me.Controls.SetChildIndex(Me.Label15, 0)
        Me.Controls.SetChildIndex(Me.inpADRPlz, 0)
        Me.Controls.SetChildIndex(Me.Label16, 0)
        Me.Controls.SetChildIndex(Me.inpADRStrasse, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.inpADRName3, 0)
        Me.Controls.SetChildIndex(Me.inpADRName2, 0)
        Me.Controls.SetChildIndex(Me.inpADRName, 0)
        Me.Controls.SetChildIndex(Me.Button1, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.lblAdressNr, 0)
        Me.Controls.SetChildIndex(Me.cmbAdrAnredeSymbol, 0)
        CType(Me.ErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents inpADRName As InputFeld.InputField
    Friend WithEvents inpADRName2 As InputFeld.InputField
    Friend WithEvents inpADRName3 As InputFeld.InputField
    Friend WithEvents Label2 As System.Windows.Forms.Label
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
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblAdressNr As System.Windows.Forms.Label
    Friend WithEvents cmbAdrAnredeSymbol As System.Windows.Forms.ComboBox
    Friend WithEvents ErrorProvider As System.Windows.Forms.ErrorProvider
End Class
