<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPoStamm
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
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cmbPoRechtsbereich = New System.Windows.Forms.ComboBox()
        Me.grpSAP = New System.Windows.Forms.GroupBox()
        Me.chkPoUeberleitung = New System.Windows.Forms.CheckBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.inpLohncode = New InputFeld.InputField()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cmbBkBlockPos = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblPostengruppenBez = New System.Windows.Forms.Label()
        Me.lblPostengruppe = New System.Windows.Forms.Label()
        Me.cmbPostengruppe = New System.Windows.Forms.ComboBox()
        Me.inpPoÜbKonto5 = New InputFeld.InputField()
        Me.inpPoÜbKonto4 = New InputFeld.InputField()
        Me.inpPoÜbKonto3 = New InputFeld.InputField()
        Me.inpPoÜbKonto2 = New InputFeld.InputField()
        Me.inpPoÜbKonto1 = New InputFeld.InputField()
        Me.inpPoÜbKonto0 = New InputFeld.InputField()
        Me.lblVoSeparat = New System.Windows.Forms.Label()
        Me.cmbPoVorschreibKennz = New System.Windows.Forms.ComboBox()
        Me.lblIndexKennz = New System.Windows.Forms.Label()
        Me.cmbPoIndexKennz = New System.Windows.Forms.ComboBox()
        Me.lblPoVarKz = New System.Windows.Forms.Label()
        Me.cmbPoVarKz = New System.Windows.Forms.ComboBox()
        Me.lblPostenArt = New System.Windows.Forms.Label()
        Me.cmbPoArtKennz = New System.Windows.Forms.ComboBox()
        Me.lblPoMwstProz = New System.Windows.Forms.Label()
        Me.cmbPoMwstProz = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lblPoÜbKontoTxt5 = New System.Windows.Forms.Label()
        Me.lblPoÜbKontoTxt4 = New System.Windows.Forms.Label()
        Me.lblPoÜbKontoTxt3 = New System.Windows.Forms.Label()
        Me.lblPoÜbKontoTxt2 = New System.Windows.Forms.Label()
        Me.lblPoÜbKontoTxt1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lblProz = New System.Windows.Forms.Label()
        Me.lblMonUebempfKto = New System.Windows.Forms.Label()
        Me.lblPoÜbKontoTxt0 = New System.Windows.Forms.Label()
        Me.inpPoKurzBezeich = New InputFeld.InputField()
        Me.lblPoKurzBezeich = New System.Windows.Forms.Label()
        Me.inpPoBezeichnung2 = New InputFeld.InputField()
        Me.lblPoBezeichnung2 = New System.Windows.Forms.Label()
        Me.lblPoBezeichnung = New System.Windows.Forms.Label()
        Me.inpPoBezeichnung = New InputFeld.InputField()
        Me.lblPonr = New System.Windows.Forms.Label()
        Me.SelPoNr = New ComboBoxInputFeld.ComboBoxSelect()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.grpSAP.SuspendLayout()
        Me.Panel2.SuspendLayout()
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
        Me.TabControl1.Location = New System.Drawing.Point(16, 63)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(731, 588)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.AutoScroll = True
        Me.TabPage1.BackColor = System.Drawing.Color.LightGray
        Me.TabPage1.Controls.Add(Me.Label10)
        Me.TabPage1.Controls.Add(Me.cmbPoRechtsbereich)
        Me.TabPage1.Controls.Add(Me.grpSAP)
        Me.TabPage1.Controls.Add(Me.Label8)
        Me.TabPage1.Controls.Add(Me.cmbBkBlockPos)
        Me.TabPage1.Controls.Add(Me.Label7)
        Me.TabPage1.Controls.Add(Me.lblPostengruppenBez)
        Me.TabPage1.Controls.Add(Me.lblPostengruppe)
        Me.TabPage1.Controls.Add(Me.cmbPostengruppe)
        Me.TabPage1.Controls.Add(Me.inpPoÜbKonto5)
        Me.TabPage1.Controls.Add(Me.inpPoÜbKonto4)
        Me.TabPage1.Controls.Add(Me.inpPoÜbKonto3)
        Me.TabPage1.Controls.Add(Me.inpPoÜbKonto2)
        Me.TabPage1.Controls.Add(Me.inpPoÜbKonto1)
        Me.TabPage1.Controls.Add(Me.inpPoÜbKonto0)
        Me.TabPage1.Controls.Add(Me.lblVoSeparat)
        Me.TabPage1.Controls.Add(Me.cmbPoVorschreibKennz)
        Me.TabPage1.Controls.Add(Me.lblIndexKennz)
        Me.TabPage1.Controls.Add(Me.cmbPoIndexKennz)
        Me.TabPage1.Controls.Add(Me.lblPoVarKz)
        Me.TabPage1.Controls.Add(Me.cmbPoVarKz)
        Me.TabPage1.Controls.Add(Me.lblPostenArt)
        Me.TabPage1.Controls.Add(Me.cmbPoArtKennz)
        Me.TabPage1.Controls.Add(Me.lblPoMwstProz)
        Me.TabPage1.Controls.Add(Me.cmbPoMwstProz)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.Label5)
        Me.TabPage1.Controls.Add(Me.Label6)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.lblPoÜbKontoTxt5)
        Me.TabPage1.Controls.Add(Me.lblPoÜbKontoTxt4)
        Me.TabPage1.Controls.Add(Me.lblPoÜbKontoTxt3)
        Me.TabPage1.Controls.Add(Me.lblPoÜbKontoTxt2)
        Me.TabPage1.Controls.Add(Me.lblPoÜbKontoTxt1)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Controls.Add(Me.lblProz)
        Me.TabPage1.Controls.Add(Me.lblMonUebempfKto)
        Me.TabPage1.Controls.Add(Me.lblPoÜbKontoTxt0)
        Me.TabPage1.Controls.Add(Me.inpPoKurzBezeich)
        Me.TabPage1.Controls.Add(Me.lblPoKurzBezeich)
        Me.TabPage1.Controls.Add(Me.inpPoBezeichnung2)
        Me.TabPage1.Controls.Add(Me.lblPoBezeichnung2)
        Me.TabPage1.Controls.Add(Me.lblPoBezeichnung)
        Me.TabPage1.Controls.Add(Me.inpPoBezeichnung)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3, 3, 3, 3)
        Me.TabPage1.Size = New System.Drawing.Size(723, 562)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Allgemein"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(14, 317)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(79, 13)
        Me.Label10.TabIndex = 267
        Me.Label10.Text = "Rechtsbereich:"
        '
        'cmbPoRechtsbereich
        '
        Me.cmbPoRechtsbereich.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPoRechtsbereich.FormattingEnabled = True
        Me.cmbPoRechtsbereich.Items.AddRange(New Object() {"Keine Definition", "MRG", "WEG", "MRG (Sub)"})
        Me.cmbPoRechtsbereich.Location = New System.Drawing.Point(198, 314)
        Me.cmbPoRechtsbereich.Name = "cmbPoRechtsbereich"
        Me.cmbPoRechtsbereich.Size = New System.Drawing.Size(274, 21)
        Me.cmbPoRechtsbereich.TabIndex = 266
        '
        'grpSAP
        '
        Me.grpSAP.Controls.Add(Me.chkPoUeberleitung)
        Me.grpSAP.Controls.Add(Me.Label9)
        Me.grpSAP.Controls.Add(Me.inpLohncode)
        Me.grpSAP.Location = New System.Drawing.Point(502, 16)
        Me.grpSAP.Name = "grpSAP"
        Me.grpSAP.Size = New System.Drawing.Size(215, 76)
        Me.grpSAP.TabIndex = 265
        Me.grpSAP.TabStop = False
        Me.grpSAP.Text = "SAP"
        '
        'chkPoUeberleitung
        '
        Me.chkPoUeberleitung.AutoSize = True
        Me.chkPoUeberleitung.Location = New System.Drawing.Point(70, 45)
        Me.chkPoUeberleitung.Name = "chkPoUeberleitung"
        Me.chkPoUeberleitung.Size = New System.Drawing.Size(86, 17)
        Me.chkPoUeberleitung.TabIndex = 217
        Me.chkPoUeberleitung.Text = "Überleitung?"
        Me.chkPoUeberleitung.UseVisualStyleBackColor = True
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 22)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(58, 13)
        Me.Label9.TabIndex = 216
        Me.Label9.Text = "Lohncode:"
        '
        'inpLohncode
        '
        Me.inpLohncode.AnzDezimalzahlen = 0
        Me.inpLohncode.BearbNummer = 0
        Me.inpLohncode.Fehlermeldungen = False
        Me.inpLohncode.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpLohncode.KeinMinus = False
        Me.inpLohncode.KeinTausendPkt = False
        Me.inpLohncode.Location = New System.Drawing.Point(70, 19)
        Me.inpLohncode.MaxWert = 4.0R
        Me.inpLohncode.MinWert = CType(0, Decimal)
        Me.inpLohncode.Name = "inpLohncode"
        Me.inpLohncode.NullerDatumMitBuchungsJahr = 0
        Me.inpLohncode.oldWert = Nothing
        Me.inpLohncode.Size = New System.Drawing.Size(139, 20)
        Me.inpLohncode.TabIndex = 215
        Me.inpLohncode.WertVorStellen = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 374)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(96, 13)
        Me.Label8.TabIndex = 264
        Me.Label8.Text = "Bk-Block-Auswahl:"
        '
        'cmbBkBlockPos
        '
        Me.cmbBkBlockPos.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBkBlockPos.FormattingEnabled = True
        Me.cmbBkBlockPos.Location = New System.Drawing.Point(199, 371)
        Me.cmbBkBlockPos.Name = "cmbBkBlockPos"
        Me.cmbBkBlockPos.Size = New System.Drawing.Size(426, 21)
        Me.cmbBkBlockPos.TabIndex = 263
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.ForeColor = System.Drawing.Color.MediumBlue
        Me.Label7.Location = New System.Drawing.Point(196, 355)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(429, 13)
        Me.Label7.TabIndex = 262
        Me.Label7.Text = "für BK-ABRECHNUNG Einnahmen aus BK-POSTEN u. Blockbezeichnung ÖNORM 4000"
        '
        'lblPostengruppenBez
        '
        Me.lblPostengruppenBez.AutoSize = True
        Me.lblPostengruppenBez.Location = New System.Drawing.Point(276, 110)
        Me.lblPostengruppenBez.Name = "lblPostengruppenBez"
        Me.lblPostengruppenBez.Size = New System.Drawing.Size(24, 13)
        Me.lblPostengruppenBez.TabIndex = 261
        Me.lblPostengruppenBez.Text = "n/a"
        '
        'lblPostengruppe
        '
        Me.lblPostengruppe.AutoSize = True
        Me.lblPostengruppe.Location = New System.Drawing.Point(14, 110)
        Me.lblPostengruppe.Name = "lblPostengruppe"
        Me.lblPostengruppe.Size = New System.Drawing.Size(137, 13)
        Me.lblPostengruppe.TabIndex = 260
        Me.lblPostengruppe.Text = "Postengruppen-Zuordnung:"
        '
        'cmbPostengruppe
        '
        Me.cmbPostengruppe.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPostengruppe.FormattingEnabled = True
        Me.cmbPostengruppe.Location = New System.Drawing.Point(199, 107)
        Me.cmbPostengruppe.Name = "cmbPostengruppe"
        Me.cmbPostengruppe.Size = New System.Drawing.Size(71, 21)
        Me.cmbPostengruppe.TabIndex = 259
        '
        'inpPoÜbKonto5
        '
        Me.inpPoÜbKonto5.AnzDezimalzahlen = 0
        Me.inpPoÜbKonto5.BearbNummer = 0
        Me.inpPoÜbKonto5.Fehlermeldungen = False
        Me.inpPoÜbKonto5.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpPoÜbKonto5.KeinMinus = False
        Me.inpPoÜbKonto5.KeinTausendPkt = False
        Me.inpPoÜbKonto5.Location = New System.Drawing.Point(414, 505)
        Me.inpPoÜbKonto5.MaxWert = 6.0R
        Me.inpPoÜbKonto5.MinWert = CType(0, Decimal)
        Me.inpPoÜbKonto5.Name = "inpPoÜbKonto5"
        Me.inpPoÜbKonto5.NullerDatumMitBuchungsJahr = 0
        Me.inpPoÜbKonto5.oldWert = Nothing
        Me.inpPoÜbKonto5.Size = New System.Drawing.Size(135, 20)
        Me.inpPoÜbKonto5.TabIndex = 258
        Me.inpPoÜbKonto5.WertVorStellen = False
        '
        'inpPoÜbKonto4
        '
        Me.inpPoÜbKonto4.AnzDezimalzahlen = 0
        Me.inpPoÜbKonto4.BearbNummer = 0
        Me.inpPoÜbKonto4.Fehlermeldungen = False
        Me.inpPoÜbKonto4.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpPoÜbKonto4.KeinMinus = False
        Me.inpPoÜbKonto4.KeinTausendPkt = False
        Me.inpPoÜbKonto4.Location = New System.Drawing.Point(414, 482)
        Me.inpPoÜbKonto4.MaxWert = 6.0R
        Me.inpPoÜbKonto4.MinWert = CType(0, Decimal)
        Me.inpPoÜbKonto4.Name = "inpPoÜbKonto4"
        Me.inpPoÜbKonto4.NullerDatumMitBuchungsJahr = 0
        Me.inpPoÜbKonto4.oldWert = Nothing
        Me.inpPoÜbKonto4.Size = New System.Drawing.Size(135, 20)
        Me.inpPoÜbKonto4.TabIndex = 257
        Me.inpPoÜbKonto4.WertVorStellen = False
        '
        'inpPoÜbKonto3
        '
        Me.inpPoÜbKonto3.AnzDezimalzahlen = 0
        Me.inpPoÜbKonto3.BearbNummer = 0
        Me.inpPoÜbKonto3.Fehlermeldungen = False
        Me.inpPoÜbKonto3.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpPoÜbKonto3.KeinMinus = False
        Me.inpPoÜbKonto3.KeinTausendPkt = False
        Me.inpPoÜbKonto3.Location = New System.Drawing.Point(414, 456)
        Me.inpPoÜbKonto3.MaxWert = 6.0R
        Me.inpPoÜbKonto3.MinWert = CType(0, Decimal)
        Me.inpPoÜbKonto3.Name = "inpPoÜbKonto3"
        Me.inpPoÜbKonto3.NullerDatumMitBuchungsJahr = 0
        Me.inpPoÜbKonto3.oldWert = Nothing
        Me.inpPoÜbKonto3.Size = New System.Drawing.Size(135, 20)
        Me.inpPoÜbKonto3.TabIndex = 256
        Me.inpPoÜbKonto3.WertVorStellen = False
        '
        'inpPoÜbKonto2
        '
        Me.inpPoÜbKonto2.AnzDezimalzahlen = 0
        Me.inpPoÜbKonto2.BearbNummer = 0
        Me.inpPoÜbKonto2.Fehlermeldungen = False
        Me.inpPoÜbKonto2.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpPoÜbKonto2.KeinMinus = False
        Me.inpPoÜbKonto2.KeinTausendPkt = False
        Me.inpPoÜbKonto2.Location = New System.Drawing.Point(52, 505)
        Me.inpPoÜbKonto2.MaxWert = 6.0R
        Me.inpPoÜbKonto2.MinWert = CType(0, Decimal)
        Me.inpPoÜbKonto2.Name = "inpPoÜbKonto2"
        Me.inpPoÜbKonto2.NullerDatumMitBuchungsJahr = 0
        Me.inpPoÜbKonto2.oldWert = Nothing
        Me.inpPoÜbKonto2.Size = New System.Drawing.Size(135, 20)
        Me.inpPoÜbKonto2.TabIndex = 255
        Me.inpPoÜbKonto2.WertVorStellen = False
        '
        'inpPoÜbKonto1
        '
        Me.inpPoÜbKonto1.AnzDezimalzahlen = 0
        Me.inpPoÜbKonto1.BearbNummer = 0
        Me.inpPoÜbKonto1.Fehlermeldungen = False
        Me.inpPoÜbKonto1.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpPoÜbKonto1.KeinMinus = False
        Me.inpPoÜbKonto1.KeinTausendPkt = False
        Me.inpPoÜbKonto1.Location = New System.Drawing.Point(52, 479)
        Me.inpPoÜbKonto1.MaxWert = 6.0R
        Me.inpPoÜbKonto1.MinWert = CType(0, Decimal)
        Me.inpPoÜbKonto1.Name = "inpPoÜbKonto1"
        Me.inpPoÜbKonto1.NullerDatumMitBuchungsJahr = 0
        Me.inpPoÜbKonto1.oldWert = Nothing
        Me.inpPoÜbKonto1.Size = New System.Drawing.Size(135, 20)
        Me.inpPoÜbKonto1.TabIndex = 254
        Me.inpPoÜbKonto1.WertVorStellen = False
        '
        'inpPoÜbKonto0
        '
        Me.inpPoÜbKonto0.AnzDezimalzahlen = 0
        Me.inpPoÜbKonto0.BearbNummer = 0
        Me.inpPoÜbKonto0.Fehlermeldungen = False
        Me.inpPoÜbKonto0.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpPoÜbKonto0.KeinMinus = False
        Me.inpPoÜbKonto0.KeinTausendPkt = False
        Me.inpPoÜbKonto0.Location = New System.Drawing.Point(52, 452)
        Me.inpPoÜbKonto0.MaxWert = 6.0R
        Me.inpPoÜbKonto0.MinWert = CType(0, Decimal)
        Me.inpPoÜbKonto0.Name = "inpPoÜbKonto0"
        Me.inpPoÜbKonto0.NullerDatumMitBuchungsJahr = 0
        Me.inpPoÜbKonto0.oldWert = Nothing
        Me.inpPoÜbKonto0.Size = New System.Drawing.Size(135, 20)
        Me.inpPoÜbKonto0.TabIndex = 253
        Me.inpPoÜbKonto0.WertVorStellen = False
        '
        'lblVoSeparat
        '
        Me.lblVoSeparat.AutoSize = True
        Me.lblVoSeparat.Location = New System.Drawing.Point(15, 281)
        Me.lblVoSeparat.Name = "lblVoSeparat"
        Me.lblVoSeparat.Size = New System.Drawing.Size(147, 13)
        Me.lblVoSeparat.TabIndex = 249
        Me.lblVoSeparat.Text = "Vorschreibung /sonst.Posten:"
        '
        'cmbPoVorschreibKennz
        '
        Me.cmbPoVorschreibKennz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPoVorschreibKennz.FormattingEnabled = True
        Me.cmbPoVorschreibKennz.Location = New System.Drawing.Point(199, 278)
        Me.cmbPoVorschreibKennz.Name = "cmbPoVorschreibKennz"
        Me.cmbPoVorschreibKennz.Size = New System.Drawing.Size(273, 21)
        Me.cmbPoVorschreibKennz.TabIndex = 248
        '
        'lblIndexKennz
        '
        Me.lblIndexKennz.AutoSize = True
        Me.lblIndexKennz.Location = New System.Drawing.Point(15, 248)
        Me.lblIndexKennz.Name = "lblIndexKennz"
        Me.lblIndexKennz.Size = New System.Drawing.Size(109, 13)
        Me.lblIndexKennz.TabIndex = 247
        Me.lblIndexKennz.Text = "Posten wertgesichert:"
        '
        'cmbPoIndexKennz
        '
        Me.cmbPoIndexKennz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPoIndexKennz.FormattingEnabled = True
        Me.cmbPoIndexKennz.Location = New System.Drawing.Point(199, 245)
        Me.cmbPoIndexKennz.Name = "cmbPoIndexKennz"
        Me.cmbPoIndexKennz.Size = New System.Drawing.Size(273, 21)
        Me.cmbPoIndexKennz.TabIndex = 246
        '
        'lblPoVarKz
        '
        Me.lblPoVarKz.AutoSize = True
        Me.lblPoVarKz.Location = New System.Drawing.Point(15, 212)
        Me.lblPoVarKz.Name = "lblPoVarKz"
        Me.lblPoVarKz.Size = New System.Drawing.Size(137, 13)
        Me.lblPoVarKz.TabIndex = 245
        Me.lblPoVarKz.Text = "Verrechnungskennzeichen:"
        '
        'cmbPoVarKz
        '
        Me.cmbPoVarKz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPoVarKz.FormattingEnabled = True
        Me.cmbPoVarKz.Location = New System.Drawing.Point(199, 212)
        Me.cmbPoVarKz.Name = "cmbPoVarKz"
        Me.cmbPoVarKz.Size = New System.Drawing.Size(272, 21)
        Me.cmbPoVarKz.TabIndex = 244
        '
        'lblPostenArt
        '
        Me.lblPostenArt.AutoSize = True
        Me.lblPostenArt.Location = New System.Drawing.Point(14, 176)
        Me.lblPostenArt.Name = "lblPostenArt"
        Me.lblPostenArt.Size = New System.Drawing.Size(108, 13)
        Me.lblPostenArt.TabIndex = 243
        Me.lblPostenArt.Text = "Posten-Art, Kennung:"
        '
        'cmbPoArtKennz
        '
        Me.cmbPoArtKennz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPoArtKennz.FormattingEnabled = True
        Me.cmbPoArtKennz.Location = New System.Drawing.Point(199, 176)
        Me.cmbPoArtKennz.Name = "cmbPoArtKennz"
        Me.cmbPoArtKennz.Size = New System.Drawing.Size(273, 21)
        Me.cmbPoArtKennz.TabIndex = 242
        '
        'lblPoMwstProz
        '
        Me.lblPoMwstProz.AutoSize = True
        Me.lblPoMwstProz.Location = New System.Drawing.Point(12, 140)
        Me.lblPoMwstProz.Name = "lblPoMwstProz"
        Me.lblPoMwstProz.Size = New System.Drawing.Size(110, 13)
        Me.lblPoMwstProz.TabIndex = 240
        Me.lblPoMwstProz.Text = "PostenMwst-Prozent :"
        '
        'cmbPoMwstProz
        '
        Me.cmbPoMwstProz.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbPoMwstProz.FormattingEnabled = True
        Me.cmbPoMwstProz.Location = New System.Drawing.Point(199, 140)
        Me.cmbPoMwstProz.Name = "cmbPoMwstProz"
        Me.cmbPoMwstProz.Size = New System.Drawing.Size(273, 21)
        Me.cmbPoMwstProz.TabIndex = 239
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(381, 508)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(27, 13)
        Me.Label4.TabIndex = 238
        Me.Label4.Text = "20%"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(381, 485)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(27, 13)
        Me.Label5.TabIndex = 237
        Me.Label5.Text = "10%"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(387, 459)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(21, 13)
        Me.Label6.TabIndex = 236
        Me.Label6.Text = "0%"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(416, 423)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(125, 13)
        Me.Label3.TabIndex = 235
        Me.Label3.Text = "Mon.Üb.Leerst.Konto-Nr:"
        '
        'lblPoÜbKontoTxt5
        '
        Me.lblPoÜbKontoTxt5.AutoSize = True
        Me.lblPoÜbKontoTxt5.Location = New System.Drawing.Point(556, 504)
        Me.lblPoÜbKontoTxt5.Name = "lblPoÜbKontoTxt5"
        Me.lblPoÜbKontoTxt5.Size = New System.Drawing.Size(14, 13)
        Me.lblPoÜbKontoTxt5.TabIndex = 234
        Me.lblPoÜbKontoTxt5.Text = "#"
        '
        'lblPoÜbKontoTxt4
        '
        Me.lblPoÜbKontoTxt4.AutoSize = True
        Me.lblPoÜbKontoTxt4.Location = New System.Drawing.Point(556, 481)
        Me.lblPoÜbKontoTxt4.Name = "lblPoÜbKontoTxt4"
        Me.lblPoÜbKontoTxt4.Size = New System.Drawing.Size(14, 13)
        Me.lblPoÜbKontoTxt4.TabIndex = 232
        Me.lblPoÜbKontoTxt4.Text = "#"
        '
        'lblPoÜbKontoTxt3
        '
        Me.lblPoÜbKontoTxt3.AutoSize = True
        Me.lblPoÜbKontoTxt3.Location = New System.Drawing.Point(556, 455)
        Me.lblPoÜbKontoTxt3.Name = "lblPoÜbKontoTxt3"
        Me.lblPoÜbKontoTxt3.Size = New System.Drawing.Size(14, 13)
        Me.lblPoÜbKontoTxt3.TabIndex = 230
        Me.lblPoÜbKontoTxt3.Text = "#"
        '
        'lblPoÜbKontoTxt2
        '
        Me.lblPoÜbKontoTxt2.AutoSize = True
        Me.lblPoÜbKontoTxt2.Location = New System.Drawing.Point(194, 508)
        Me.lblPoÜbKontoTxt2.Name = "lblPoÜbKontoTxt2"
        Me.lblPoÜbKontoTxt2.Size = New System.Drawing.Size(14, 13)
        Me.lblPoÜbKontoTxt2.TabIndex = 228
        Me.lblPoÜbKontoTxt2.Text = "#"
        '
        'lblPoÜbKontoTxt1
        '
        Me.lblPoÜbKontoTxt1.AutoSize = True
        Me.lblPoÜbKontoTxt1.Location = New System.Drawing.Point(193, 482)
        Me.lblPoÜbKontoTxt1.Name = "lblPoÜbKontoTxt1"
        Me.lblPoÜbKontoTxt1.Size = New System.Drawing.Size(14, 13)
        Me.lblPoÜbKontoTxt1.TabIndex = 226
        Me.lblPoÜbKontoTxt1.Text = "#"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(15, 504)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(27, 13)
        Me.Label2.TabIndex = 224
        Me.Label2.Text = "20%"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(16, 481)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(27, 13)
        Me.Label1.TabIndex = 223
        Me.Label1.Text = "10%"
        '
        'lblProz
        '
        Me.lblProz.AutoSize = True
        Me.lblProz.Location = New System.Drawing.Point(24, 455)
        Me.lblProz.Name = "lblProz"
        Me.lblProz.Size = New System.Drawing.Size(21, 13)
        Me.lblProz.TabIndex = 222
        Me.lblProz.Text = "0%"
        '
        'lblMonUebempfKto
        '
        Me.lblMonUebempfKto.AutoSize = True
        Me.lblMonUebempfKto.Location = New System.Drawing.Point(54, 423)
        Me.lblMonUebempfKto.Name = "lblMonUebempfKto"
        Me.lblMonUebempfKto.Size = New System.Drawing.Size(143, 13)
        Me.lblMonUebempfKto.TabIndex = 221
        Me.lblMonUebempfKto.Text = "Mon.Üb.Empfängerkonto-Nr:"
        '
        'lblPoÜbKontoTxt0
        '
        Me.lblPoÜbKontoTxt0.AutoSize = True
        Me.lblPoÜbKontoTxt0.Location = New System.Drawing.Point(193, 455)
        Me.lblPoÜbKontoTxt0.Name = "lblPoÜbKontoTxt0"
        Me.lblPoÜbKontoTxt0.Size = New System.Drawing.Size(14, 13)
        Me.lblPoÜbKontoTxt0.TabIndex = 220
        Me.lblPoÜbKontoTxt0.Text = "#"
        '
        'inpPoKurzBezeich
        '
        Me.inpPoKurzBezeich.AnzDezimalzahlen = 0
        Me.inpPoKurzBezeich.BearbNummer = 0
        Me.inpPoKurzBezeich.Fehlermeldungen = False
        Me.inpPoKurzBezeich.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpPoKurzBezeich.KeinMinus = False
        Me.inpPoKurzBezeich.KeinTausendPkt = False
        Me.inpPoKurzBezeich.Location = New System.Drawing.Point(199, 76)
        Me.inpPoKurzBezeich.MaxWert = 12.0R
        Me.inpPoKurzBezeich.MinWert = CType(0, Decimal)
        Me.inpPoKurzBezeich.Name = "inpPoKurzBezeich"
        Me.inpPoKurzBezeich.NullerDatumMitBuchungsJahr = 0
        Me.inpPoKurzBezeich.oldWert = Nothing
        Me.inpPoKurzBezeich.Size = New System.Drawing.Size(152, 20)
        Me.inpPoKurzBezeich.TabIndex = 218
        Me.inpPoKurzBezeich.WertVorStellen = False
        '
        'lblPoKurzBezeich
        '
        Me.lblPoKurzBezeich.AutoSize = True
        Me.lblPoKurzBezeich.Location = New System.Drawing.Point(12, 79)
        Me.lblPoKurzBezeich.Name = "lblPoKurzBezeich"
        Me.lblPoKurzBezeich.Size = New System.Drawing.Size(181, 13)
        Me.lblPoKurzBezeich.TabIndex = 217
        Me.lblPoKurzBezeich.Text = "Posten-Bezeichnung kurz (12-stellig):"
        '
        'inpPoBezeichnung2
        '
        Me.inpPoBezeichnung2.AnzDezimalzahlen = 0
        Me.inpPoBezeichnung2.BearbNummer = 0
        Me.inpPoBezeichnung2.Fehlermeldungen = False
        Me.inpPoBezeichnung2.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpPoBezeichnung2.KeinMinus = False
        Me.inpPoBezeichnung2.KeinTausendPkt = False
        Me.inpPoBezeichnung2.Location = New System.Drawing.Point(199, 46)
        Me.inpPoBezeichnung2.MaxWert = 25.0R
        Me.inpPoBezeichnung2.MinWert = CType(0, Decimal)
        Me.inpPoBezeichnung2.Name = "inpPoBezeichnung2"
        Me.inpPoBezeichnung2.NullerDatumMitBuchungsJahr = 0
        Me.inpPoBezeichnung2.oldWert = Nothing
        Me.inpPoBezeichnung2.Size = New System.Drawing.Size(282, 20)
        Me.inpPoBezeichnung2.TabIndex = 216
        Me.inpPoBezeichnung2.WertVorStellen = False
        '
        'lblPoBezeichnung2
        '
        Me.lblPoBezeichnung2.AutoSize = True
        Me.lblPoBezeichnung2.Location = New System.Drawing.Point(12, 49)
        Me.lblPoBezeichnung2.Name = "lblPoBezeichnung2"
        Me.lblPoBezeichnung2.Size = New System.Drawing.Size(140, 13)
        Me.lblPoBezeichnung2.TabIndex = 215
        Me.lblPoBezeichnung2.Text = "Posten-Bezeichnung lang 2:"
        '
        'lblPoBezeichnung
        '
        Me.lblPoBezeichnung.AutoSize = True
        Me.lblPoBezeichnung.Location = New System.Drawing.Point(12, 19)
        Me.lblPoBezeichnung.Name = "lblPoBezeichnung"
        Me.lblPoBezeichnung.Size = New System.Drawing.Size(181, 13)
        Me.lblPoBezeichnung.TabIndex = 214
        Me.lblPoBezeichnung.Text = "Posten-Bezeichnung lang (25-stellig):"
        '
        'inpPoBezeichnung
        '
        Me.inpPoBezeichnung.AnzDezimalzahlen = 0
        Me.inpPoBezeichnung.BearbNummer = 0
        Me.inpPoBezeichnung.Fehlermeldungen = False
        Me.inpPoBezeichnung.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpPoBezeichnung.KeinMinus = False
        Me.inpPoBezeichnung.KeinTausendPkt = False
        Me.inpPoBezeichnung.Location = New System.Drawing.Point(199, 16)
        Me.inpPoBezeichnung.MaxWert = 25.0R
        Me.inpPoBezeichnung.MinWert = CType(0, Decimal)
        Me.inpPoBezeichnung.Name = "inpPoBezeichnung"
        Me.inpPoBezeichnung.NullerDatumMitBuchungsJahr = 0
        Me.inpPoBezeichnung.oldWert = Nothing
        Me.inpPoBezeichnung.Size = New System.Drawing.Size(282, 20)
        Me.inpPoBezeichnung.TabIndex = 212
        Me.inpPoBezeichnung.WertVorStellen = False
        '
        'lblPonr
        '
        Me.lblPonr.AutoSize = True
        Me.lblPonr.Location = New System.Drawing.Point(13, 10)
        Me.lblPonr.Name = "lblPonr"
        Me.lblPonr.Size = New System.Drawing.Size(57, 13)
        Me.lblPonr.TabIndex = 211
        Me.lblPonr.Text = "Posten-Nr:"
        '
        'SelPoNr
        '
        Me.SelPoNr.FormattingEnabled = True
        Me.SelPoNr.LastItemIndex = 0
        Me.SelPoNr.Location = New System.Drawing.Point(16, 24)
        Me.SelPoNr.Name = "SelPoNr"
        Me.SelPoNr.Size = New System.Drawing.Size(64, 21)
        Me.SelPoNr.TabIndex = 255
        '
        'Panel2
        '
        Me.Panel2.AutoScroll = True
        Me.Panel2.Controls.Add(Me.lblPonr)
        Me.Panel2.Controls.Add(Me.SelPoNr)
        Me.Panel2.Controls.Add(Me.TabControl1)
        Me.Panel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel2.Location = New System.Drawing.Point(0, 57)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(759, 671)
        Me.Panel2.TabIndex = 256
        '
        'frmPoStamm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(759, 728)
        Me.Controls.Add(Me.Panel2)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "frmPoStamm"
        Me.Text = "Form1"
        Me.Controls.SetChildIndex(Me.Panel2, 0)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.grpSAP.ResumeLayout(False)
        Me.grpSAP.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents lblVoSeparat As System.Windows.Forms.Label
    Friend WithEvents cmbPoVorschreibKennz As System.Windows.Forms.ComboBox
    Friend WithEvents lblIndexKennz As System.Windows.Forms.Label
    Friend WithEvents cmbPoIndexKennz As System.Windows.Forms.ComboBox
    Friend WithEvents lblPoVarKz As System.Windows.Forms.Label
    Friend WithEvents cmbPoVarKz As System.Windows.Forms.ComboBox
    Friend WithEvents lblPostenArt As System.Windows.Forms.Label
    Friend WithEvents cmbPoArtKennz As System.Windows.Forms.ComboBox
    Friend WithEvents lblPoMwstProz As System.Windows.Forms.Label
    Friend WithEvents cmbPoMwstProz As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents lblPoÜbKontoTxt5 As System.Windows.Forms.Label
    Friend WithEvents lblPoÜbKontoTxt4 As System.Windows.Forms.Label
    Friend WithEvents lblPoÜbKontoTxt3 As System.Windows.Forms.Label
    Friend WithEvents lblPoÜbKontoTxt2 As System.Windows.Forms.Label
    Friend WithEvents lblPoÜbKontoTxt1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents lblProz As System.Windows.Forms.Label
    Friend WithEvents lblMonUebempfKto As System.Windows.Forms.Label
    Friend WithEvents lblPoÜbKontoTxt0 As System.Windows.Forms.Label
    Friend WithEvents inpPoKurzBezeich As InputFeld.InputField
    Friend WithEvents lblPoKurzBezeich As System.Windows.Forms.Label
    Friend WithEvents inpPoBezeichnung2 As InputFeld.InputField
    Friend WithEvents lblPoBezeichnung2 As System.Windows.Forms.Label
    Friend WithEvents lblPoBezeichnung As System.Windows.Forms.Label
    Friend WithEvents inpPoBezeichnung As InputFeld.InputField
    Friend WithEvents inpPoÜbKonto0 As InputFeld.InputField
    Friend WithEvents inpPoÜbKonto5 As InputFeld.InputField
    Friend WithEvents inpPoÜbKonto4 As InputFeld.InputField
    Friend WithEvents inpPoÜbKonto3 As InputFeld.InputField
    Friend WithEvents inpPoÜbKonto2 As InputFeld.InputField
    Friend WithEvents inpPoÜbKonto1 As InputFeld.InputField
    Friend WithEvents lblPonr As System.Windows.Forms.Label
    Friend WithEvents cmbPostengruppe As System.Windows.Forms.ComboBox
    Friend WithEvents lblPostengruppe As System.Windows.Forms.Label
    Friend WithEvents lblPostengruppenBez As System.Windows.Forms.Label
    Friend WithEvents SelPoNr As ComboBoxInputFeld.ComboBoxSelect
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents cmbBkBlockPos As System.Windows.Forms.ComboBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents grpSAP As System.Windows.Forms.GroupBox
    Friend WithEvents chkPoUeberleitung As System.Windows.Forms.CheckBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents inpLohncode As InputFeld.InputField
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents cmbPoRechtsbereich As System.Windows.Forms.ComboBox

End Class
