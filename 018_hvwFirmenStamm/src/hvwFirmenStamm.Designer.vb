<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class hvwFirmenStamm
    Inherits quariRa.hvwStandardForm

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

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.tabStammdaten = New System.Windows.Forms.TabControl()
        Me.tabAnschrift = New System.Windows.Forms.TabPage()
        Me.inpHVWDOKPfad = New InputFeld.InputField()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.grpFirmenAnschrift = New System.Windows.Forms.GroupBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.inpFiNation = New InputFeld.InputField()
        Me.inpFiOrt = New InputFeld.InputField()
        Me.inpFiPLZ = New InputFeld.InputField()
        Me.inpFiAnschrift = New InputFeld.InputField()
        Me.inpFiName3 = New InputFeld.InputField()
        Me.inpFiName2 = New InputFeld.InputField()
        Me.inpFiName = New InputFeld.InputField()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.tabKATSatz = New System.Windows.Forms.TabPage()
        Me.grpKatSätze = New System.Windows.Forms.GroupBox()
        Me.inpKatDatum = New InputFeld.InputField()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.inpKatNSatz_2_3 = New InputFeld.InputField()
        Me.inpKatDSatz_2_3 = New InputFeld.InputField()
        Me.inpKatCSatz_2_3 = New InputFeld.InputField()
        Me.inpKatBSatz_2_3 = New InputFeld.InputField()
        Me.inpKatASatz_2_3 = New InputFeld.InputField()
        Me.inpKatNSatz_150 = New InputFeld.InputField()
        Me.inpKatDSatz_150 = New InputFeld.InputField()
        Me.inpKatCSatz_150 = New InputFeld.InputField()
        Me.inpKatBSatz_150 = New InputFeld.InputField()
        Me.inpKatASatz_150 = New InputFeld.InputField()
        Me.inpKatNSatz = New InputFeld.InputField()
        Me.inpKatDSatz = New InputFeld.InputField()
        Me.inpKatCSatz = New InputFeld.InputField()
        Me.inpKatBSatz = New InputFeld.InputField()
        Me.inpKatASatz = New InputFeld.InputField()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.tabRichtwert = New System.Windows.Forms.TabPage()
        Me.grpRichtwerte = New System.Windows.Forms.GroupBox()
        Me.inpRichtwProzent = New InputFeld.InputField()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.inpRichtwBetragVbg = New InputFeld.InputField()
        Me.inpRichtwProzentVbg = New InputFeld.InputField()
        Me.inpRichtwBetragTirol = New InputFeld.InputField()
        Me.inpRichtwProzentTirol = New InputFeld.InputField()
        Me.inpRichtwBetragSbg = New InputFeld.InputField()
        Me.inpRichtwProzentSbg = New InputFeld.InputField()
        Me.inpRichtwBetragOOe = New InputFeld.InputField()
        Me.inpRichtwProzentOOe = New InputFeld.InputField()
        Me.inpRichtwBetragKtn = New InputFeld.InputField()
        Me.inpRichtwProzentKtn = New InputFeld.InputField()
        Me.inpRichtwBetragStmk = New InputFeld.InputField()
        Me.inpRichtwProzentStmk = New InputFeld.InputField()
        Me.inpRichtwBetragBgl = New InputFeld.InputField()
        Me.inpRichtwProzentBgl = New InputFeld.InputField()
        Me.inpRichtwBetragNOe = New InputFeld.InputField()
        Me.inpRichtwProzentNOe = New InputFeld.InputField()
        Me.inpRichtwBetragWien = New InputFeld.InputField()
        Me.inpRichtwProzentWien = New InputFeld.InputField()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.inpRichtwDatum = New InputFeld.InputField()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.tabStammdaten.SuspendLayout()
        Me.tabAnschrift.SuspendLayout()
        Me.grpFirmenAnschrift.SuspendLayout()
        Me.tabKATSatz.SuspendLayout()
        Me.grpKatSätze.SuspendLayout()
        Me.tabRichtwert.SuspendLayout()
        Me.grpRichtwerte.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'tabStammdaten
        '
        Me.tabStammdaten.Controls.Add(Me.tabAnschrift)
        Me.tabStammdaten.Controls.Add(Me.tabKATSatz)
        Me.tabStammdaten.Controls.Add(Me.tabRichtwert)
        Me.tabStammdaten.Location = New System.Drawing.Point(12, 13)
        Me.tabStammdaten.Name = "tabStammdaten"
        Me.tabStammdaten.SelectedIndex = 0
        Me.tabStammdaten.Size = New System.Drawing.Size(714, 438)
        Me.tabStammdaten.TabIndex = 0
        '
        'tabAnschrift
        '
        Me.tabAnschrift.Controls.Add(Me.inpHVWDOKPfad)
        Me.tabAnschrift.Controls.Add(Me.Label8)
        Me.tabAnschrift.Controls.Add(Me.grpFirmenAnschrift)
        Me.tabAnschrift.Location = New System.Drawing.Point(4, 22)
        Me.tabAnschrift.Name = "tabAnschrift"
        Me.tabAnschrift.Padding = New System.Windows.Forms.Padding(3)
        Me.tabAnschrift.Size = New System.Drawing.Size(706, 412)
        Me.tabAnschrift.TabIndex = 0
        Me.tabAnschrift.Text = "Anschrift"
        Me.tabAnschrift.UseVisualStyleBackColor = True
        '
        'inpHVWDOKPfad
        '
        Me.inpHVWDOKPfad.AnzDezimalzahlen = 0
        Me.inpHVWDOKPfad.BearbNummer = 0
        Me.inpHVWDOKPfad.Fehlermeldungen = False
        Me.inpHVWDOKPfad.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpHVWDOKPfad.KeinMinus = False
        Me.inpHVWDOKPfad.KeinTausendPkt = False
        Me.inpHVWDOKPfad.Location = New System.Drawing.Point(212, 212)
        Me.inpHVWDOKPfad.MaxWert = 999.0R
        Me.inpHVWDOKPfad.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpHVWDOKPfad.Name = "inpHVWDOKPfad"
        Me.inpHVWDOKPfad.NullerDatumMitBuchungsJahr = 0
        Me.inpHVWDOKPfad.oldWert = Nothing
        Me.inpHVWDOKPfad.Size = New System.Drawing.Size(232, 20)
        Me.inpHVWDOKPfad.TabIndex = 12
        Me.inpHVWDOKPfad.WertVorStellen = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(12, 215)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(84, 13)
        Me.Label8.TabIndex = 1
        Me.Label8.Text = "HVWDOK-Pfad:"
        '
        'grpFirmenAnschrift
        '
        Me.grpFirmenAnschrift.Controls.Add(Me.Label7)
        Me.grpFirmenAnschrift.Controls.Add(Me.inpFiNation)
        Me.grpFirmenAnschrift.Controls.Add(Me.inpFiOrt)
        Me.grpFirmenAnschrift.Controls.Add(Me.inpFiPLZ)
        Me.grpFirmenAnschrift.Controls.Add(Me.inpFiAnschrift)
        Me.grpFirmenAnschrift.Controls.Add(Me.inpFiName3)
        Me.grpFirmenAnschrift.Controls.Add(Me.inpFiName2)
        Me.grpFirmenAnschrift.Controls.Add(Me.inpFiName)
        Me.grpFirmenAnschrift.Controls.Add(Me.Label6)
        Me.grpFirmenAnschrift.Controls.Add(Me.Label5)
        Me.grpFirmenAnschrift.Controls.Add(Me.Label4)
        Me.grpFirmenAnschrift.Controls.Add(Me.Label3)
        Me.grpFirmenAnschrift.Controls.Add(Me.Label2)
        Me.grpFirmenAnschrift.Controls.Add(Me.Label1)
        Me.grpFirmenAnschrift.Location = New System.Drawing.Point(6, 6)
        Me.grpFirmenAnschrift.Name = "grpFirmenAnschrift"
        Me.grpFirmenAnschrift.Size = New System.Drawing.Size(446, 184)
        Me.grpFirmenAnschrift.TabIndex = 0
        Me.grpFirmenAnschrift.TabStop = False
        Me.grpFirmenAnschrift.Text = "Lizenznehmer-Anschrift"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(299, 130)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(105, 13)
        Me.Label7.TabIndex = 13
        Me.Label7.Text = "Nationalitätssysmbol:"
        '
        'inpFiNation
        '
        Me.inpFiNation.AnzDezimalzahlen = 0
        Me.inpFiNation.BearbNummer = 0
        Me.inpFiNation.Fehlermeldungen = False
        Me.inpFiNation.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpFiNation.KeinMinus = False
        Me.inpFiNation.KeinTausendPkt = False
        Me.inpFiNation.Location = New System.Drawing.Point(407, 127)
        Me.inpFiNation.MaxWert = 3.0R
        Me.inpFiNation.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpFiNation.Name = "inpFiNation"
        Me.inpFiNation.NullerDatumMitBuchungsJahr = 0
        Me.inpFiNation.oldWert = Nothing
        Me.inpFiNation.Size = New System.Drawing.Size(31, 20)
        Me.inpFiNation.TabIndex = 12
        Me.inpFiNation.WertVorStellen = False
        '
        'inpFiOrt
        '
        Me.inpFiOrt.AnzDezimalzahlen = 0
        Me.inpFiOrt.BearbNummer = 0
        Me.inpFiOrt.Fehlermeldungen = False
        Me.inpFiOrt.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpFiOrt.KeinMinus = False
        Me.inpFiOrt.KeinTausendPkt = False
        Me.inpFiOrt.Location = New System.Drawing.Point(206, 153)
        Me.inpFiOrt.MaxWert = 40.0R
        Me.inpFiOrt.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpFiOrt.Name = "inpFiOrt"
        Me.inpFiOrt.NullerDatumMitBuchungsJahr = 0
        Me.inpFiOrt.oldWert = Nothing
        Me.inpFiOrt.Size = New System.Drawing.Size(232, 20)
        Me.inpFiOrt.TabIndex = 11
        Me.inpFiOrt.WertVorStellen = False
        '
        'inpFiPLZ
        '
        Me.inpFiPLZ.AnzDezimalzahlen = 0
        Me.inpFiPLZ.BearbNummer = 0
        Me.inpFiPLZ.Fehlermeldungen = False
        Me.inpFiPLZ.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpFiPLZ.KeinMinus = True
        Me.inpFiPLZ.KeinTausendPkt = True
        Me.inpFiPLZ.Location = New System.Drawing.Point(206, 127)
        Me.inpFiPLZ.MaxWert = 4.0R
        Me.inpFiPLZ.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpFiPLZ.Name = "inpFiPLZ"
        Me.inpFiPLZ.NullerDatumMitBuchungsJahr = 0
        Me.inpFiPLZ.oldWert = Nothing
        Me.inpFiPLZ.Size = New System.Drawing.Size(65, 20)
        Me.inpFiPLZ.TabIndex = 10
        Me.inpFiPLZ.WertVorStellen = False
        '
        'inpFiAnschrift
        '
        Me.inpFiAnschrift.AnzDezimalzahlen = 0
        Me.inpFiAnschrift.BearbNummer = 0
        Me.inpFiAnschrift.Fehlermeldungen = False
        Me.inpFiAnschrift.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpFiAnschrift.KeinMinus = False
        Me.inpFiAnschrift.KeinTausendPkt = False
        Me.inpFiAnschrift.Location = New System.Drawing.Point(206, 101)
        Me.inpFiAnschrift.MaxWert = 40.0R
        Me.inpFiAnschrift.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpFiAnschrift.Name = "inpFiAnschrift"
        Me.inpFiAnschrift.NullerDatumMitBuchungsJahr = 0
        Me.inpFiAnschrift.oldWert = Nothing
        Me.inpFiAnschrift.Size = New System.Drawing.Size(232, 20)
        Me.inpFiAnschrift.TabIndex = 9
        Me.inpFiAnschrift.WertVorStellen = False
        '
        'inpFiName3
        '
        Me.inpFiName3.AnzDezimalzahlen = 0
        Me.inpFiName3.BearbNummer = 0
        Me.inpFiName3.Fehlermeldungen = False
        Me.inpFiName3.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpFiName3.KeinMinus = False
        Me.inpFiName3.KeinTausendPkt = False
        Me.inpFiName3.Location = New System.Drawing.Point(206, 75)
        Me.inpFiName3.MaxWert = 40.0R
        Me.inpFiName3.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpFiName3.Name = "inpFiName3"
        Me.inpFiName3.NullerDatumMitBuchungsJahr = 0
        Me.inpFiName3.oldWert = Nothing
        Me.inpFiName3.Size = New System.Drawing.Size(232, 20)
        Me.inpFiName3.TabIndex = 8
        Me.inpFiName3.WertVorStellen = False
        '
        'inpFiName2
        '
        Me.inpFiName2.AnzDezimalzahlen = 0
        Me.inpFiName2.BearbNummer = 0
        Me.inpFiName2.Fehlermeldungen = False
        Me.inpFiName2.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpFiName2.KeinMinus = False
        Me.inpFiName2.KeinTausendPkt = False
        Me.inpFiName2.Location = New System.Drawing.Point(206, 49)
        Me.inpFiName2.MaxWert = 40.0R
        Me.inpFiName2.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpFiName2.Name = "inpFiName2"
        Me.inpFiName2.NullerDatumMitBuchungsJahr = 0
        Me.inpFiName2.oldWert = Nothing
        Me.inpFiName2.Size = New System.Drawing.Size(232, 20)
        Me.inpFiName2.TabIndex = 7
        Me.inpFiName2.WertVorStellen = False
        '
        'inpFiName
        '
        Me.inpFiName.AnzDezimalzahlen = 0
        Me.inpFiName.BearbNummer = 0
        Me.inpFiName.Fehlermeldungen = False
        Me.inpFiName.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpFiName.KeinMinus = False
        Me.inpFiName.KeinTausendPkt = False
        Me.inpFiName.Location = New System.Drawing.Point(206, 23)
        Me.inpFiName.MaxWert = 40.0R
        Me.inpFiName.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpFiName.Name = "inpFiName"
        Me.inpFiName.NullerDatumMitBuchungsJahr = 0
        Me.inpFiName.oldWert = Nothing
        Me.inpFiName.Size = New System.Drawing.Size(232, 20)
        Me.inpFiName.TabIndex = 6
        Me.inpFiName.WertVorStellen = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(6, 156)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(24, 13)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "Ort:"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(6, 130)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(30, 13)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "PLZ:"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(6, 104)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(51, 13)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "Anschrift:"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(6, 78)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(168, 13)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "Firmenname (3. Zeile, 40 Zeichen)"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(6, 52)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(168, 13)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Firmenname (2. Zeile, 40 Zeichen)"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(6, 26)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(168, 13)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Firmenname (1. Zeile, 40 Zeichen)"
        '
        'tabKATSatz
        '
        Me.tabKATSatz.Controls.Add(Me.grpKatSätze)
        Me.tabKATSatz.Location = New System.Drawing.Point(4, 22)
        Me.tabKATSatz.Name = "tabKATSatz"
        Me.tabKATSatz.Padding = New System.Windows.Forms.Padding(3)
        Me.tabKATSatz.Size = New System.Drawing.Size(706, 412)
        Me.tabKATSatz.TabIndex = 1
        Me.tabKATSatz.Text = "Kat-Sätze"
        Me.tabKATSatz.UseVisualStyleBackColor = True
        '
        'grpKatSätze
        '
        Me.grpKatSätze.Controls.Add(Me.inpKatDatum)
        Me.grpKatSätze.Controls.Add(Me.Label17)
        Me.grpKatSätze.Controls.Add(Me.Label16)
        Me.grpKatSätze.Controls.Add(Me.Label15)
        Me.grpKatSätze.Controls.Add(Me.Label14)
        Me.grpKatSätze.Controls.Add(Me.inpKatNSatz_2_3)
        Me.grpKatSätze.Controls.Add(Me.inpKatDSatz_2_3)
        Me.grpKatSätze.Controls.Add(Me.inpKatCSatz_2_3)
        Me.grpKatSätze.Controls.Add(Me.inpKatBSatz_2_3)
        Me.grpKatSätze.Controls.Add(Me.inpKatASatz_2_3)
        Me.grpKatSätze.Controls.Add(Me.inpKatNSatz_150)
        Me.grpKatSätze.Controls.Add(Me.inpKatDSatz_150)
        Me.grpKatSätze.Controls.Add(Me.inpKatCSatz_150)
        Me.grpKatSätze.Controls.Add(Me.inpKatBSatz_150)
        Me.grpKatSätze.Controls.Add(Me.inpKatASatz_150)
        Me.grpKatSätze.Controls.Add(Me.inpKatNSatz)
        Me.grpKatSätze.Controls.Add(Me.inpKatDSatz)
        Me.grpKatSätze.Controls.Add(Me.inpKatCSatz)
        Me.grpKatSätze.Controls.Add(Me.inpKatBSatz)
        Me.grpKatSätze.Controls.Add(Me.inpKatASatz)
        Me.grpKatSätze.Controls.Add(Me.Label13)
        Me.grpKatSätze.Controls.Add(Me.Label12)
        Me.grpKatSätze.Controls.Add(Me.Label11)
        Me.grpKatSätze.Controls.Add(Me.Label10)
        Me.grpKatSätze.Controls.Add(Me.Label9)
        Me.grpKatSätze.Location = New System.Drawing.Point(11, 14)
        Me.grpKatSätze.Name = "grpKatSätze"
        Me.grpKatSätze.Size = New System.Drawing.Size(689, 171)
        Me.grpKatSätze.TabIndex = 0
        Me.grpKatSätze.TabStop = False
        Me.grpKatSätze.Text = "KAT-Sätze"
        '
        'inpKatDatum
        '
        Me.inpKatDatum.AnzDezimalzahlen = 0
        Me.inpKatDatum.BearbNummer = 0
        Me.inpKatDatum.Fehlermeldungen = False
        Me.inpKatDatum.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpKatDatum.KeinMinus = False
        Me.inpKatDatum.KeinTausendPkt = False
        Me.inpKatDatum.Location = New System.Drawing.Point(119, 24)
        Me.inpKatDatum.MaxWert = 7.0R
        Me.inpKatDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKatDatum.Name = "inpKatDatum"
        Me.inpKatDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpKatDatum.oldWert = Nothing
        Me.inpKatDatum.Size = New System.Drawing.Size(74, 20)
        Me.inpKatDatum.TabIndex = 24
        Me.inpKatDatum.WertVorStellen = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(7, 27)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(99, 13)
        Me.Label17.TabIndex = 23
        Me.Label17.Text = "Gültig ab (MM.JJJJ)"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(192, 52)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(33, 13)
        Me.Label16.TabIndex = 22
        Me.Label16.Text = "150%"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(280, 52)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(24, 13)
        Me.Label15.TabIndex = 21
        Me.Label15.Text = "2/3"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(116, 52)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(23, 13)
        Me.Label14.TabIndex = 20
        Me.Label14.Text = "Kat"
        '
        'inpKatNSatz_2_3
        '
        Me.inpKatNSatz_2_3.AnzDezimalzahlen = 2
        Me.inpKatNSatz_2_3.BearbNummer = 0
        Me.inpKatNSatz_2_3.Fehlermeldungen = False
        Me.inpKatNSatz_2_3.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpKatNSatz_2_3.KeinMinus = True
        Me.inpKatNSatz_2_3.KeinTausendPkt = True
        Me.inpKatNSatz_2_3.Location = New System.Drawing.Point(255, 143)
        Me.inpKatNSatz_2_3.MaxWert = 10.0R
        Me.inpKatNSatz_2_3.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKatNSatz_2_3.Name = "inpKatNSatz_2_3"
        Me.inpKatNSatz_2_3.NullerDatumMitBuchungsJahr = 0
        Me.inpKatNSatz_2_3.oldWert = Nothing
        Me.inpKatNSatz_2_3.Size = New System.Drawing.Size(77, 20)
        Me.inpKatNSatz_2_3.TabIndex = 19
        Me.inpKatNSatz_2_3.WertVorStellen = False
        '
        'inpKatDSatz_2_3
        '
        Me.inpKatDSatz_2_3.AnzDezimalzahlen = 2
        Me.inpKatDSatz_2_3.BearbNummer = 0
        Me.inpKatDSatz_2_3.Fehlermeldungen = False
        Me.inpKatDSatz_2_3.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpKatDSatz_2_3.KeinMinus = True
        Me.inpKatDSatz_2_3.KeinTausendPkt = True
        Me.inpKatDSatz_2_3.Location = New System.Drawing.Point(255, 124)
        Me.inpKatDSatz_2_3.MaxWert = 10.0R
        Me.inpKatDSatz_2_3.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKatDSatz_2_3.Name = "inpKatDSatz_2_3"
        Me.inpKatDSatz_2_3.NullerDatumMitBuchungsJahr = 0
        Me.inpKatDSatz_2_3.oldWert = Nothing
        Me.inpKatDSatz_2_3.Size = New System.Drawing.Size(77, 20)
        Me.inpKatDSatz_2_3.TabIndex = 18
        Me.inpKatDSatz_2_3.WertVorStellen = False
        '
        'inpKatCSatz_2_3
        '
        Me.inpKatCSatz_2_3.AnzDezimalzahlen = 2
        Me.inpKatCSatz_2_3.BearbNummer = 0
        Me.inpKatCSatz_2_3.Fehlermeldungen = False
        Me.inpKatCSatz_2_3.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpKatCSatz_2_3.KeinMinus = True
        Me.inpKatCSatz_2_3.KeinTausendPkt = True
        Me.inpKatCSatz_2_3.Location = New System.Drawing.Point(255, 105)
        Me.inpKatCSatz_2_3.MaxWert = 10.0R
        Me.inpKatCSatz_2_3.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKatCSatz_2_3.Name = "inpKatCSatz_2_3"
        Me.inpKatCSatz_2_3.NullerDatumMitBuchungsJahr = 0
        Me.inpKatCSatz_2_3.oldWert = Nothing
        Me.inpKatCSatz_2_3.Size = New System.Drawing.Size(77, 20)
        Me.inpKatCSatz_2_3.TabIndex = 17
        Me.inpKatCSatz_2_3.WertVorStellen = False
        '
        'inpKatBSatz_2_3
        '
        Me.inpKatBSatz_2_3.AnzDezimalzahlen = 2
        Me.inpKatBSatz_2_3.BearbNummer = 0
        Me.inpKatBSatz_2_3.Fehlermeldungen = False
        Me.inpKatBSatz_2_3.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpKatBSatz_2_3.KeinMinus = True
        Me.inpKatBSatz_2_3.KeinTausendPkt = True
        Me.inpKatBSatz_2_3.Location = New System.Drawing.Point(255, 86)
        Me.inpKatBSatz_2_3.MaxWert = 10.0R
        Me.inpKatBSatz_2_3.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKatBSatz_2_3.Name = "inpKatBSatz_2_3"
        Me.inpKatBSatz_2_3.NullerDatumMitBuchungsJahr = 0
        Me.inpKatBSatz_2_3.oldWert = Nothing
        Me.inpKatBSatz_2_3.Size = New System.Drawing.Size(77, 20)
        Me.inpKatBSatz_2_3.TabIndex = 16
        Me.inpKatBSatz_2_3.WertVorStellen = False
        '
        'inpKatASatz_2_3
        '
        Me.inpKatASatz_2_3.AnzDezimalzahlen = 2
        Me.inpKatASatz_2_3.BearbNummer = 0
        Me.inpKatASatz_2_3.Fehlermeldungen = False
        Me.inpKatASatz_2_3.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpKatASatz_2_3.KeinMinus = True
        Me.inpKatASatz_2_3.KeinTausendPkt = True
        Me.inpKatASatz_2_3.Location = New System.Drawing.Point(255, 68)
        Me.inpKatASatz_2_3.MaxWert = 10.0R
        Me.inpKatASatz_2_3.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKatASatz_2_3.Name = "inpKatASatz_2_3"
        Me.inpKatASatz_2_3.NullerDatumMitBuchungsJahr = 0
        Me.inpKatASatz_2_3.oldWert = Nothing
        Me.inpKatASatz_2_3.Size = New System.Drawing.Size(77, 20)
        Me.inpKatASatz_2_3.TabIndex = 15
        Me.inpKatASatz_2_3.WertVorStellen = False
        '
        'inpKatNSatz_150
        '
        Me.inpKatNSatz_150.AnzDezimalzahlen = 2
        Me.inpKatNSatz_150.BearbNummer = 0
        Me.inpKatNSatz_150.Fehlermeldungen = False
        Me.inpKatNSatz_150.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpKatNSatz_150.KeinMinus = True
        Me.inpKatNSatz_150.KeinTausendPkt = True
        Me.inpKatNSatz_150.Location = New System.Drawing.Point(172, 143)
        Me.inpKatNSatz_150.MaxWert = 10.0R
        Me.inpKatNSatz_150.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKatNSatz_150.Name = "inpKatNSatz_150"
        Me.inpKatNSatz_150.NullerDatumMitBuchungsJahr = 0
        Me.inpKatNSatz_150.oldWert = Nothing
        Me.inpKatNSatz_150.Size = New System.Drawing.Size(77, 20)
        Me.inpKatNSatz_150.TabIndex = 14
        Me.inpKatNSatz_150.WertVorStellen = False
        '
        'inpKatDSatz_150
        '
        Me.inpKatDSatz_150.AnzDezimalzahlen = 2
        Me.inpKatDSatz_150.BearbNummer = 0
        Me.inpKatDSatz_150.Fehlermeldungen = False
        Me.inpKatDSatz_150.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpKatDSatz_150.KeinMinus = True
        Me.inpKatDSatz_150.KeinTausendPkt = True
        Me.inpKatDSatz_150.Location = New System.Drawing.Point(172, 124)
        Me.inpKatDSatz_150.MaxWert = 10.0R
        Me.inpKatDSatz_150.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKatDSatz_150.Name = "inpKatDSatz_150"
        Me.inpKatDSatz_150.NullerDatumMitBuchungsJahr = 0
        Me.inpKatDSatz_150.oldWert = Nothing
        Me.inpKatDSatz_150.Size = New System.Drawing.Size(77, 20)
        Me.inpKatDSatz_150.TabIndex = 13
        Me.inpKatDSatz_150.WertVorStellen = False
        '
        'inpKatCSatz_150
        '
        Me.inpKatCSatz_150.AnzDezimalzahlen = 2
        Me.inpKatCSatz_150.BearbNummer = 0
        Me.inpKatCSatz_150.Fehlermeldungen = False
        Me.inpKatCSatz_150.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpKatCSatz_150.KeinMinus = True
        Me.inpKatCSatz_150.KeinTausendPkt = True
        Me.inpKatCSatz_150.Location = New System.Drawing.Point(172, 105)
        Me.inpKatCSatz_150.MaxWert = 10.0R
        Me.inpKatCSatz_150.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKatCSatz_150.Name = "inpKatCSatz_150"
        Me.inpKatCSatz_150.NullerDatumMitBuchungsJahr = 0
        Me.inpKatCSatz_150.oldWert = Nothing
        Me.inpKatCSatz_150.Size = New System.Drawing.Size(77, 20)
        Me.inpKatCSatz_150.TabIndex = 12
        Me.inpKatCSatz_150.WertVorStellen = False
        '
        'inpKatBSatz_150
        '
        Me.inpKatBSatz_150.AnzDezimalzahlen = 2
        Me.inpKatBSatz_150.BearbNummer = 0
        Me.inpKatBSatz_150.Fehlermeldungen = False
        Me.inpKatBSatz_150.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpKatBSatz_150.KeinMinus = True
        Me.inpKatBSatz_150.KeinTausendPkt = True
        Me.inpKatBSatz_150.Location = New System.Drawing.Point(172, 86)
        Me.inpKatBSatz_150.MaxWert = 10.0R
        Me.inpKatBSatz_150.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKatBSatz_150.Name = "inpKatBSatz_150"
        Me.inpKatBSatz_150.NullerDatumMitBuchungsJahr = 0
        Me.inpKatBSatz_150.oldWert = Nothing
        Me.inpKatBSatz_150.Size = New System.Drawing.Size(77, 20)
        Me.inpKatBSatz_150.TabIndex = 11
        Me.inpKatBSatz_150.WertVorStellen = False
        '
        'inpKatASatz_150
        '
        Me.inpKatASatz_150.AnzDezimalzahlen = 2
        Me.inpKatASatz_150.BearbNummer = 0
        Me.inpKatASatz_150.Fehlermeldungen = False
        Me.inpKatASatz_150.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpKatASatz_150.KeinMinus = True
        Me.inpKatASatz_150.KeinTausendPkt = True
        Me.inpKatASatz_150.Location = New System.Drawing.Point(172, 68)
        Me.inpKatASatz_150.MaxWert = 10.0R
        Me.inpKatASatz_150.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKatASatz_150.Name = "inpKatASatz_150"
        Me.inpKatASatz_150.NullerDatumMitBuchungsJahr = 0
        Me.inpKatASatz_150.oldWert = Nothing
        Me.inpKatASatz_150.Size = New System.Drawing.Size(77, 20)
        Me.inpKatASatz_150.TabIndex = 10
        Me.inpKatASatz_150.WertVorStellen = False
        '
        'inpKatNSatz
        '
        Me.inpKatNSatz.AnzDezimalzahlen = 2
        Me.inpKatNSatz.BearbNummer = 0
        Me.inpKatNSatz.Fehlermeldungen = False
        Me.inpKatNSatz.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpKatNSatz.KeinMinus = True
        Me.inpKatNSatz.KeinTausendPkt = True
        Me.inpKatNSatz.Location = New System.Drawing.Point(90, 143)
        Me.inpKatNSatz.MaxWert = 10.0R
        Me.inpKatNSatz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKatNSatz.Name = "inpKatNSatz"
        Me.inpKatNSatz.NullerDatumMitBuchungsJahr = 0
        Me.inpKatNSatz.oldWert = Nothing
        Me.inpKatNSatz.Size = New System.Drawing.Size(77, 20)
        Me.inpKatNSatz.TabIndex = 9
        Me.inpKatNSatz.WertVorStellen = False
        '
        'inpKatDSatz
        '
        Me.inpKatDSatz.AnzDezimalzahlen = 2
        Me.inpKatDSatz.BearbNummer = 0
        Me.inpKatDSatz.Fehlermeldungen = False
        Me.inpKatDSatz.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpKatDSatz.KeinMinus = True
        Me.inpKatDSatz.KeinTausendPkt = True
        Me.inpKatDSatz.Location = New System.Drawing.Point(90, 124)
        Me.inpKatDSatz.MaxWert = 10.0R
        Me.inpKatDSatz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKatDSatz.Name = "inpKatDSatz"
        Me.inpKatDSatz.NullerDatumMitBuchungsJahr = 0
        Me.inpKatDSatz.oldWert = Nothing
        Me.inpKatDSatz.Size = New System.Drawing.Size(77, 20)
        Me.inpKatDSatz.TabIndex = 8
        Me.inpKatDSatz.WertVorStellen = False
        '
        'inpKatCSatz
        '
        Me.inpKatCSatz.AnzDezimalzahlen = 2
        Me.inpKatCSatz.BearbNummer = 0
        Me.inpKatCSatz.Fehlermeldungen = False
        Me.inpKatCSatz.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpKatCSatz.KeinMinus = True
        Me.inpKatCSatz.KeinTausendPkt = True
        Me.inpKatCSatz.Location = New System.Drawing.Point(90, 105)
        Me.inpKatCSatz.MaxWert = 10.0R
        Me.inpKatCSatz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKatCSatz.Name = "inpKatCSatz"
        Me.inpKatCSatz.NullerDatumMitBuchungsJahr = 0
        Me.inpKatCSatz.oldWert = Nothing
        Me.inpKatCSatz.Size = New System.Drawing.Size(77, 20)
        Me.inpKatCSatz.TabIndex = 7
        Me.inpKatCSatz.WertVorStellen = False
        '
        'inpKatBSatz
        '
        Me.inpKatBSatz.AnzDezimalzahlen = 2
        Me.inpKatBSatz.BearbNummer = 0
        Me.inpKatBSatz.Fehlermeldungen = False
        Me.inpKatBSatz.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpKatBSatz.KeinMinus = True
        Me.inpKatBSatz.KeinTausendPkt = True
        Me.inpKatBSatz.Location = New System.Drawing.Point(90, 86)
        Me.inpKatBSatz.MaxWert = 10.0R
        Me.inpKatBSatz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKatBSatz.Name = "inpKatBSatz"
        Me.inpKatBSatz.NullerDatumMitBuchungsJahr = 0
        Me.inpKatBSatz.oldWert = Nothing
        Me.inpKatBSatz.Size = New System.Drawing.Size(77, 20)
        Me.inpKatBSatz.TabIndex = 6
        Me.inpKatBSatz.WertVorStellen = False
        '
        'inpKatASatz
        '
        Me.inpKatASatz.AnzDezimalzahlen = 2
        Me.inpKatASatz.BearbNummer = 0
        Me.inpKatASatz.Fehlermeldungen = False
        Me.inpKatASatz.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpKatASatz.KeinMinus = True
        Me.inpKatASatz.KeinTausendPkt = True
        Me.inpKatASatz.Location = New System.Drawing.Point(90, 68)
        Me.inpKatASatz.MaxWert = 10.0R
        Me.inpKatASatz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpKatASatz.Name = "inpKatASatz"
        Me.inpKatASatz.NullerDatumMitBuchungsJahr = 0
        Me.inpKatASatz.oldWert = Nothing
        Me.inpKatASatz.Size = New System.Drawing.Size(77, 20)
        Me.inpKatASatz.TabIndex = 5
        Me.inpKatASatz.WertVorStellen = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(7, 146)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(58, 13)
        Me.Label13.TabIndex = 4
        Me.Label13.Text = "Kat-N-Satz"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(7, 127)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(58, 13)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "Kat-D-Satz"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(7, 108)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(57, 13)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "Kat-C-Satz"
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(7, 89)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(57, 13)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "Kat-B-Satz"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(7, 71)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(57, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Kat-A-Satz"
        '
        'tabRichtwert
        '
        Me.tabRichtwert.Controls.Add(Me.grpRichtwerte)
        Me.tabRichtwert.Location = New System.Drawing.Point(4, 22)
        Me.tabRichtwert.Name = "tabRichtwert"
        Me.tabRichtwert.Padding = New System.Windows.Forms.Padding(3)
        Me.tabRichtwert.Size = New System.Drawing.Size(706, 412)
        Me.tabRichtwert.TabIndex = 2
        Me.tabRichtwert.Text = "Richtwert"
        Me.tabRichtwert.UseVisualStyleBackColor = True
        '
        'grpRichtwerte
        '
        Me.grpRichtwerte.Controls.Add(Me.inpRichtwProzent)
        Me.grpRichtwerte.Controls.Add(Me.Label34)
        Me.grpRichtwerte.Controls.Add(Me.Label33)
        Me.grpRichtwerte.Controls.Add(Me.Label32)
        Me.grpRichtwerte.Controls.Add(Me.Label31)
        Me.grpRichtwerte.Controls.Add(Me.Label30)
        Me.grpRichtwerte.Controls.Add(Me.inpRichtwBetragVbg)
        Me.grpRichtwerte.Controls.Add(Me.inpRichtwProzentVbg)
        Me.grpRichtwerte.Controls.Add(Me.inpRichtwBetragTirol)
        Me.grpRichtwerte.Controls.Add(Me.inpRichtwProzentTirol)
        Me.grpRichtwerte.Controls.Add(Me.inpRichtwBetragSbg)
        Me.grpRichtwerte.Controls.Add(Me.inpRichtwProzentSbg)
        Me.grpRichtwerte.Controls.Add(Me.inpRichtwBetragOOe)
        Me.grpRichtwerte.Controls.Add(Me.inpRichtwProzentOOe)
        Me.grpRichtwerte.Controls.Add(Me.inpRichtwBetragKtn)
        Me.grpRichtwerte.Controls.Add(Me.inpRichtwProzentKtn)
        Me.grpRichtwerte.Controls.Add(Me.inpRichtwBetragStmk)
        Me.grpRichtwerte.Controls.Add(Me.inpRichtwProzentStmk)
        Me.grpRichtwerte.Controls.Add(Me.inpRichtwBetragBgl)
        Me.grpRichtwerte.Controls.Add(Me.inpRichtwProzentBgl)
        Me.grpRichtwerte.Controls.Add(Me.inpRichtwBetragNOe)
        Me.grpRichtwerte.Controls.Add(Me.inpRichtwProzentNOe)
        Me.grpRichtwerte.Controls.Add(Me.inpRichtwBetragWien)
        Me.grpRichtwerte.Controls.Add(Me.inpRichtwProzentWien)
        Me.grpRichtwerte.Controls.Add(Me.Label28)
        Me.grpRichtwerte.Controls.Add(Me.Label27)
        Me.grpRichtwerte.Controls.Add(Me.Label26)
        Me.grpRichtwerte.Controls.Add(Me.Label25)
        Me.grpRichtwerte.Controls.Add(Me.Label24)
        Me.grpRichtwerte.Controls.Add(Me.Label23)
        Me.grpRichtwerte.Controls.Add(Me.Label22)
        Me.grpRichtwerte.Controls.Add(Me.Label21)
        Me.grpRichtwerte.Controls.Add(Me.Label20)
        Me.grpRichtwerte.Controls.Add(Me.inpRichtwDatum)
        Me.grpRichtwerte.Controls.Add(Me.Label19)
        Me.grpRichtwerte.Location = New System.Drawing.Point(11, 16)
        Me.grpRichtwerte.Name = "grpRichtwerte"
        Me.grpRichtwerte.Size = New System.Drawing.Size(689, 201)
        Me.grpRichtwerte.TabIndex = 2
        Me.grpRichtwerte.TabStop = False
        Me.grpRichtwerte.Text = "Richtwerte"
        '
        'inpRichtwProzent
        '
        Me.inpRichtwProzent.AnzDezimalzahlen = 4
        Me.inpRichtwProzent.BearbNummer = 0
        Me.inpRichtwProzent.Fehlermeldungen = False
        Me.inpRichtwProzent.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpRichtwProzent.KeinMinus = True
        Me.inpRichtwProzent.KeinTausendPkt = True
        Me.inpRichtwProzent.Location = New System.Drawing.Point(348, 27)
        Me.inpRichtwProzent.MaxWert = 10.0R
        Me.inpRichtwProzent.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpRichtwProzent.Name = "inpRichtwProzent"
        Me.inpRichtwProzent.NullerDatumMitBuchungsJahr = 0
        Me.inpRichtwProzent.oldWert = Nothing
        Me.inpRichtwProzent.Size = New System.Drawing.Size(77, 20)
        Me.inpRichtwProzent.TabIndex = 61
        Me.inpRichtwProzent.WertVorStellen = False
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(274, 30)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(46, 13)
        Me.Label34.TabIndex = 60
        Me.Label34.Text = "Prozent:"
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(203, 58)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(38, 13)
        Me.Label33.TabIndex = 59
        Me.Label33.Text = "Betrag"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(445, 58)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(38, 13)
        Me.Label32.TabIndex = 58
        Me.Label32.Text = "Betrag"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(361, 58)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(43, 13)
        Me.Label31.TabIndex = 57
        Me.Label31.Text = "Prozent"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(120, 58)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(43, 13)
        Me.Label30.TabIndex = 56
        Me.Label30.Text = "Prozent"
        '
        'inpRichtwBetragVbg
        '
        Me.inpRichtwBetragVbg.AnzDezimalzahlen = 4
        Me.inpRichtwBetragVbg.BearbNummer = 0
        Me.inpRichtwBetragVbg.Fehlermeldungen = False
        Me.inpRichtwBetragVbg.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpRichtwBetragVbg.KeinMinus = True
        Me.inpRichtwBetragVbg.KeinTausendPkt = False
        Me.inpRichtwBetragVbg.Location = New System.Drawing.Point(430, 146)
        Me.inpRichtwBetragVbg.MaxWert = 10.0R
        Me.inpRichtwBetragVbg.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpRichtwBetragVbg.Name = "inpRichtwBetragVbg"
        Me.inpRichtwBetragVbg.NullerDatumMitBuchungsJahr = 0
        Me.inpRichtwBetragVbg.oldWert = Nothing
        Me.inpRichtwBetragVbg.Size = New System.Drawing.Size(77, 20)
        Me.inpRichtwBetragVbg.TabIndex = 53
        Me.inpRichtwBetragVbg.WertVorStellen = False
        '
        'inpRichtwProzentVbg
        '
        Me.inpRichtwProzentVbg.AnzDezimalzahlen = 4
        Me.inpRichtwProzentVbg.BearbNummer = 0
        Me.inpRichtwProzentVbg.Fehlermeldungen = False
        Me.inpRichtwProzentVbg.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpRichtwProzentVbg.KeinMinus = False
        Me.inpRichtwProzentVbg.KeinTausendPkt = True
        Me.inpRichtwProzentVbg.Location = New System.Drawing.Point(348, 146)
        Me.inpRichtwProzentVbg.MaxWert = 10.0R
        Me.inpRichtwProzentVbg.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpRichtwProzentVbg.Name = "inpRichtwProzentVbg"
        Me.inpRichtwProzentVbg.NullerDatumMitBuchungsJahr = 0
        Me.inpRichtwProzentVbg.oldWert = Nothing
        Me.inpRichtwProzentVbg.Size = New System.Drawing.Size(77, 20)
        Me.inpRichtwProzentVbg.TabIndex = 44
        Me.inpRichtwProzentVbg.WertVorStellen = False
        '
        'inpRichtwBetragTirol
        '
        Me.inpRichtwBetragTirol.AnzDezimalzahlen = 4
        Me.inpRichtwBetragTirol.BearbNummer = 0
        Me.inpRichtwBetragTirol.Fehlermeldungen = False
        Me.inpRichtwBetragTirol.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpRichtwBetragTirol.KeinMinus = True
        Me.inpRichtwBetragTirol.KeinTausendPkt = False
        Me.inpRichtwBetragTirol.Location = New System.Drawing.Point(430, 122)
        Me.inpRichtwBetragTirol.MaxWert = 10.0R
        Me.inpRichtwBetragTirol.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpRichtwBetragTirol.Name = "inpRichtwBetragTirol"
        Me.inpRichtwBetragTirol.NullerDatumMitBuchungsJahr = 0
        Me.inpRichtwBetragTirol.oldWert = Nothing
        Me.inpRichtwBetragTirol.Size = New System.Drawing.Size(77, 20)
        Me.inpRichtwBetragTirol.TabIndex = 52
        Me.inpRichtwBetragTirol.WertVorStellen = False
        '
        'inpRichtwProzentTirol
        '
        Me.inpRichtwProzentTirol.AnzDezimalzahlen = 4
        Me.inpRichtwProzentTirol.BearbNummer = 0
        Me.inpRichtwProzentTirol.Fehlermeldungen = False
        Me.inpRichtwProzentTirol.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpRichtwProzentTirol.KeinMinus = False
        Me.inpRichtwProzentTirol.KeinTausendPkt = True
        Me.inpRichtwProzentTirol.Location = New System.Drawing.Point(348, 122)
        Me.inpRichtwProzentTirol.MaxWert = 10.0R
        Me.inpRichtwProzentTirol.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpRichtwProzentTirol.Name = "inpRichtwProzentTirol"
        Me.inpRichtwProzentTirol.NullerDatumMitBuchungsJahr = 0
        Me.inpRichtwProzentTirol.oldWert = Nothing
        Me.inpRichtwProzentTirol.Size = New System.Drawing.Size(77, 20)
        Me.inpRichtwProzentTirol.TabIndex = 43
        Me.inpRichtwProzentTirol.WertVorStellen = False
        '
        'inpRichtwBetragSbg
        '
        Me.inpRichtwBetragSbg.AnzDezimalzahlen = 4
        Me.inpRichtwBetragSbg.BearbNummer = 0
        Me.inpRichtwBetragSbg.Fehlermeldungen = False
        Me.inpRichtwBetragSbg.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpRichtwBetragSbg.KeinMinus = True
        Me.inpRichtwBetragSbg.KeinTausendPkt = False
        Me.inpRichtwBetragSbg.Location = New System.Drawing.Point(430, 98)
        Me.inpRichtwBetragSbg.MaxWert = 10.0R
        Me.inpRichtwBetragSbg.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpRichtwBetragSbg.Name = "inpRichtwBetragSbg"
        Me.inpRichtwBetragSbg.NullerDatumMitBuchungsJahr = 0
        Me.inpRichtwBetragSbg.oldWert = Nothing
        Me.inpRichtwBetragSbg.Size = New System.Drawing.Size(77, 20)
        Me.inpRichtwBetragSbg.TabIndex = 51
        Me.inpRichtwBetragSbg.WertVorStellen = False
        '
        'inpRichtwProzentSbg
        '
        Me.inpRichtwProzentSbg.AnzDezimalzahlen = 4
        Me.inpRichtwProzentSbg.BearbNummer = 0
        Me.inpRichtwProzentSbg.Fehlermeldungen = False
        Me.inpRichtwProzentSbg.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpRichtwProzentSbg.KeinMinus = False
        Me.inpRichtwProzentSbg.KeinTausendPkt = True
        Me.inpRichtwProzentSbg.Location = New System.Drawing.Point(348, 98)
        Me.inpRichtwProzentSbg.MaxWert = 10.0R
        Me.inpRichtwProzentSbg.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpRichtwProzentSbg.Name = "inpRichtwProzentSbg"
        Me.inpRichtwProzentSbg.NullerDatumMitBuchungsJahr = 0
        Me.inpRichtwProzentSbg.oldWert = Nothing
        Me.inpRichtwProzentSbg.Size = New System.Drawing.Size(77, 20)
        Me.inpRichtwProzentSbg.TabIndex = 42
        Me.inpRichtwProzentSbg.WertVorStellen = False
        '
        'inpRichtwBetragOOe
        '
        Me.inpRichtwBetragOOe.AnzDezimalzahlen = 4
        Me.inpRichtwBetragOOe.BearbNummer = 0
        Me.inpRichtwBetragOOe.Fehlermeldungen = False
        Me.inpRichtwBetragOOe.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpRichtwBetragOOe.KeinMinus = True
        Me.inpRichtwBetragOOe.KeinTausendPkt = False
        Me.inpRichtwBetragOOe.Location = New System.Drawing.Point(430, 74)
        Me.inpRichtwBetragOOe.MaxWert = 10.0R
        Me.inpRichtwBetragOOe.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpRichtwBetragOOe.Name = "inpRichtwBetragOOe"
        Me.inpRichtwBetragOOe.NullerDatumMitBuchungsJahr = 0
        Me.inpRichtwBetragOOe.oldWert = Nothing
        Me.inpRichtwBetragOOe.Size = New System.Drawing.Size(77, 20)
        Me.inpRichtwBetragOOe.TabIndex = 50
        Me.inpRichtwBetragOOe.WertVorStellen = False
        '
        'inpRichtwProzentOOe
        '
        Me.inpRichtwProzentOOe.AnzDezimalzahlen = 4
        Me.inpRichtwProzentOOe.BearbNummer = 0
        Me.inpRichtwProzentOOe.Fehlermeldungen = False
        Me.inpRichtwProzentOOe.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpRichtwProzentOOe.KeinMinus = False
        Me.inpRichtwProzentOOe.KeinTausendPkt = True
        Me.inpRichtwProzentOOe.Location = New System.Drawing.Point(348, 74)
        Me.inpRichtwProzentOOe.MaxWert = 10.0R
        Me.inpRichtwProzentOOe.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpRichtwProzentOOe.Name = "inpRichtwProzentOOe"
        Me.inpRichtwProzentOOe.NullerDatumMitBuchungsJahr = 0
        Me.inpRichtwProzentOOe.oldWert = Nothing
        Me.inpRichtwProzentOOe.Size = New System.Drawing.Size(77, 20)
        Me.inpRichtwProzentOOe.TabIndex = 41
        Me.inpRichtwProzentOOe.WertVorStellen = False
        '
        'inpRichtwBetragKtn
        '
        Me.inpRichtwBetragKtn.AnzDezimalzahlen = 4
        Me.inpRichtwBetragKtn.BearbNummer = 0
        Me.inpRichtwBetragKtn.Fehlermeldungen = False
        Me.inpRichtwBetragKtn.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpRichtwBetragKtn.KeinMinus = True
        Me.inpRichtwBetragKtn.KeinTausendPkt = False
        Me.inpRichtwBetragKtn.Location = New System.Drawing.Point(187, 169)
        Me.inpRichtwBetragKtn.MaxWert = 10.0R
        Me.inpRichtwBetragKtn.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpRichtwBetragKtn.Name = "inpRichtwBetragKtn"
        Me.inpRichtwBetragKtn.NullerDatumMitBuchungsJahr = 0
        Me.inpRichtwBetragKtn.oldWert = Nothing
        Me.inpRichtwBetragKtn.Size = New System.Drawing.Size(77, 20)
        Me.inpRichtwBetragKtn.TabIndex = 49
        Me.inpRichtwBetragKtn.WertVorStellen = False
        '
        'inpRichtwProzentKtn
        '
        Me.inpRichtwProzentKtn.AnzDezimalzahlen = 4
        Me.inpRichtwProzentKtn.BearbNummer = 0
        Me.inpRichtwProzentKtn.Fehlermeldungen = False
        Me.inpRichtwProzentKtn.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpRichtwProzentKtn.KeinMinus = False
        Me.inpRichtwProzentKtn.KeinTausendPkt = True
        Me.inpRichtwProzentKtn.Location = New System.Drawing.Point(105, 169)
        Me.inpRichtwProzentKtn.MaxWert = 10.0R
        Me.inpRichtwProzentKtn.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpRichtwProzentKtn.Name = "inpRichtwProzentKtn"
        Me.inpRichtwProzentKtn.NullerDatumMitBuchungsJahr = 0
        Me.inpRichtwProzentKtn.oldWert = Nothing
        Me.inpRichtwProzentKtn.Size = New System.Drawing.Size(77, 20)
        Me.inpRichtwProzentKtn.TabIndex = 40
        Me.inpRichtwProzentKtn.WertVorStellen = False
        '
        'inpRichtwBetragStmk
        '
        Me.inpRichtwBetragStmk.AnzDezimalzahlen = 4
        Me.inpRichtwBetragStmk.BearbNummer = 0
        Me.inpRichtwBetragStmk.Fehlermeldungen = False
        Me.inpRichtwBetragStmk.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpRichtwBetragStmk.KeinMinus = True
        Me.inpRichtwBetragStmk.KeinTausendPkt = False
        Me.inpRichtwBetragStmk.Location = New System.Drawing.Point(187, 146)
        Me.inpRichtwBetragStmk.MaxWert = 10.0R
        Me.inpRichtwBetragStmk.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpRichtwBetragStmk.Name = "inpRichtwBetragStmk"
        Me.inpRichtwBetragStmk.NullerDatumMitBuchungsJahr = 0
        Me.inpRichtwBetragStmk.oldWert = Nothing
        Me.inpRichtwBetragStmk.Size = New System.Drawing.Size(77, 20)
        Me.inpRichtwBetragStmk.TabIndex = 48
        Me.inpRichtwBetragStmk.WertVorStellen = False
        '
        'inpRichtwProzentStmk
        '
        Me.inpRichtwProzentStmk.AnzDezimalzahlen = 4
        Me.inpRichtwProzentStmk.BearbNummer = 0
        Me.inpRichtwProzentStmk.Fehlermeldungen = False
        Me.inpRichtwProzentStmk.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpRichtwProzentStmk.KeinMinus = False
        Me.inpRichtwProzentStmk.KeinTausendPkt = True
        Me.inpRichtwProzentStmk.Location = New System.Drawing.Point(105, 146)
        Me.inpRichtwProzentStmk.MaxWert = 10.0R
        Me.inpRichtwProzentStmk.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpRichtwProzentStmk.Name = "inpRichtwProzentStmk"
        Me.inpRichtwProzentStmk.NullerDatumMitBuchungsJahr = 0
        Me.inpRichtwProzentStmk.oldWert = Nothing
        Me.inpRichtwProzentStmk.Size = New System.Drawing.Size(77, 20)
        Me.inpRichtwProzentStmk.TabIndex = 39
        Me.inpRichtwProzentStmk.WertVorStellen = False
        '
        'inpRichtwBetragBgl
        '
        Me.inpRichtwBetragBgl.AnzDezimalzahlen = 4
        Me.inpRichtwBetragBgl.BearbNummer = 0
        Me.inpRichtwBetragBgl.Fehlermeldungen = False
        Me.inpRichtwBetragBgl.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpRichtwBetragBgl.KeinMinus = True
        Me.inpRichtwBetragBgl.KeinTausendPkt = False
        Me.inpRichtwBetragBgl.Location = New System.Drawing.Point(187, 122)
        Me.inpRichtwBetragBgl.MaxWert = 10.0R
        Me.inpRichtwBetragBgl.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpRichtwBetragBgl.Name = "inpRichtwBetragBgl"
        Me.inpRichtwBetragBgl.NullerDatumMitBuchungsJahr = 0
        Me.inpRichtwBetragBgl.oldWert = Nothing
        Me.inpRichtwBetragBgl.Size = New System.Drawing.Size(77, 20)
        Me.inpRichtwBetragBgl.TabIndex = 47
        Me.inpRichtwBetragBgl.WertVorStellen = False
        '
        'inpRichtwProzentBgl
        '
        Me.inpRichtwProzentBgl.AnzDezimalzahlen = 4
        Me.inpRichtwProzentBgl.BearbNummer = 0
        Me.inpRichtwProzentBgl.Fehlermeldungen = False
        Me.inpRichtwProzentBgl.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpRichtwProzentBgl.KeinMinus = False
        Me.inpRichtwProzentBgl.KeinTausendPkt = True
        Me.inpRichtwProzentBgl.Location = New System.Drawing.Point(105, 122)
        Me.inpRichtwProzentBgl.MaxWert = 10.0R
        Me.inpRichtwProzentBgl.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpRichtwProzentBgl.Name = "inpRichtwProzentBgl"
        Me.inpRichtwProzentBgl.NullerDatumMitBuchungsJahr = 0
        Me.inpRichtwProzentBgl.oldWert = Nothing
        Me.inpRichtwProzentBgl.Size = New System.Drawing.Size(77, 20)
        Me.inpRichtwProzentBgl.TabIndex = 38
        Me.inpRichtwProzentBgl.WertVorStellen = False
        '
        'inpRichtwBetragNOe
        '
        Me.inpRichtwBetragNOe.AnzDezimalzahlen = 4
        Me.inpRichtwBetragNOe.BearbNummer = 0
        Me.inpRichtwBetragNOe.Fehlermeldungen = False
        Me.inpRichtwBetragNOe.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpRichtwBetragNOe.KeinMinus = True
        Me.inpRichtwBetragNOe.KeinTausendPkt = False
        Me.inpRichtwBetragNOe.Location = New System.Drawing.Point(187, 98)
        Me.inpRichtwBetragNOe.MaxWert = 10.0R
        Me.inpRichtwBetragNOe.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpRichtwBetragNOe.Name = "inpRichtwBetragNOe"
        Me.inpRichtwBetragNOe.NullerDatumMitBuchungsJahr = 0
        Me.inpRichtwBetragNOe.oldWert = Nothing
        Me.inpRichtwBetragNOe.Size = New System.Drawing.Size(77, 20)
        Me.inpRichtwBetragNOe.TabIndex = 46
        Me.inpRichtwBetragNOe.WertVorStellen = False
        '
        'inpRichtwProzentNOe
        '
        Me.inpRichtwProzentNOe.AnzDezimalzahlen = 4
        Me.inpRichtwProzentNOe.BearbNummer = 0
        Me.inpRichtwProzentNOe.Fehlermeldungen = False
        Me.inpRichtwProzentNOe.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpRichtwProzentNOe.KeinMinus = False
        Me.inpRichtwProzentNOe.KeinTausendPkt = True
        Me.inpRichtwProzentNOe.Location = New System.Drawing.Point(105, 98)
        Me.inpRichtwProzentNOe.MaxWert = 10.0R
        Me.inpRichtwProzentNOe.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpRichtwProzentNOe.Name = "inpRichtwProzentNOe"
        Me.inpRichtwProzentNOe.NullerDatumMitBuchungsJahr = 0
        Me.inpRichtwProzentNOe.oldWert = Nothing
        Me.inpRichtwProzentNOe.Size = New System.Drawing.Size(77, 20)
        Me.inpRichtwProzentNOe.TabIndex = 37
        Me.inpRichtwProzentNOe.WertVorStellen = False
        '
        'inpRichtwBetragWien
        '
        Me.inpRichtwBetragWien.AnzDezimalzahlen = 4
        Me.inpRichtwBetragWien.BearbNummer = 0
        Me.inpRichtwBetragWien.Fehlermeldungen = False
        Me.inpRichtwBetragWien.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpRichtwBetragWien.KeinMinus = True
        Me.inpRichtwBetragWien.KeinTausendPkt = False
        Me.inpRichtwBetragWien.Location = New System.Drawing.Point(187, 74)
        Me.inpRichtwBetragWien.MaxWert = 10.0R
        Me.inpRichtwBetragWien.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpRichtwBetragWien.Name = "inpRichtwBetragWien"
        Me.inpRichtwBetragWien.NullerDatumMitBuchungsJahr = 0
        Me.inpRichtwBetragWien.oldWert = Nothing
        Me.inpRichtwBetragWien.Size = New System.Drawing.Size(77, 20)
        Me.inpRichtwBetragWien.TabIndex = 45
        Me.inpRichtwBetragWien.WertVorStellen = False
        '
        'inpRichtwProzentWien
        '
        Me.inpRichtwProzentWien.AnzDezimalzahlen = 4
        Me.inpRichtwProzentWien.BearbNummer = 0
        Me.inpRichtwProzentWien.Fehlermeldungen = False
        Me.inpRichtwProzentWien.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpRichtwProzentWien.KeinMinus = False
        Me.inpRichtwProzentWien.KeinTausendPkt = True
        Me.inpRichtwProzentWien.Location = New System.Drawing.Point(105, 74)
        Me.inpRichtwProzentWien.MaxWert = 10.0R
        Me.inpRichtwProzentWien.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpRichtwProzentWien.Name = "inpRichtwProzentWien"
        Me.inpRichtwProzentWien.NullerDatumMitBuchungsJahr = 0
        Me.inpRichtwProzentWien.oldWert = Nothing
        Me.inpRichtwProzentWien.Size = New System.Drawing.Size(77, 20)
        Me.inpRichtwProzentWien.TabIndex = 36
        Me.inpRichtwProzentWien.WertVorStellen = False
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(274, 149)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(55, 13)
        Me.Label28.TabIndex = 35
        Me.Label28.Text = "Vorarlberg"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(274, 125)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(27, 13)
        Me.Label27.TabIndex = 34
        Me.Label27.Text = "Tirol"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(274, 101)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(48, 13)
        Me.Label26.TabIndex = 33
        Me.Label26.Text = "Salzburg"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(274, 77)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(76, 13)
        Me.Label25.TabIndex = 32
        Me.Label25.Text = "Oberösterreich"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(20, 172)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(44, 13)
        Me.Label24.TabIndex = 31
        Me.Label24.Text = "Kärtnen"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(20, 149)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(57, 13)
        Me.Label23.TabIndex = 30
        Me.Label23.Text = "Steiermark"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(19, 125)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(61, 13)
        Me.Label22.TabIndex = 29
        Me.Label22.Text = "Burgenland"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(19, 101)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(84, 13)
        Me.Label21.TabIndex = 28
        Me.Label21.Text = "Niederösterreich"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(19, 77)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(32, 13)
        Me.Label20.TabIndex = 27
        Me.Label20.Text = "Wien"
        '
        'inpRichtwDatum
        '
        Me.inpRichtwDatum.AnzDezimalzahlen = 0
        Me.inpRichtwDatum.BearbNummer = 0
        Me.inpRichtwDatum.Fehlermeldungen = False
        Me.inpRichtwDatum.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpRichtwDatum.KeinMinus = False
        Me.inpRichtwDatum.KeinTausendPkt = False
        Me.inpRichtwDatum.Location = New System.Drawing.Point(119, 27)
        Me.inpRichtwDatum.MaxWert = 7.0R
        Me.inpRichtwDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpRichtwDatum.Name = "inpRichtwDatum"
        Me.inpRichtwDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpRichtwDatum.oldWert = Nothing
        Me.inpRichtwDatum.Size = New System.Drawing.Size(74, 20)
        Me.inpRichtwDatum.TabIndex = 26
        Me.inpRichtwDatum.WertVorStellen = False
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(7, 30)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(99, 13)
        Me.Label19.TabIndex = 25
        Me.Label19.Text = "Gültig ab (MM.JJJJ)"
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.tabStammdaten)
        Me.Panel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Panel3.Location = New System.Drawing.Point(0, 57)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(743, 503)
        Me.Panel3.TabIndex = 6
        '
        'hvwFirmenStamm
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(743, 560)
        Me.Controls.Add(Me.Panel3)
        Me.Name = "hvwFirmenStamm"
        Me.Text = "Lizenznehmer-Firmenstammdaten"
        Me.Controls.SetChildIndex(Me.Panel3, 0)
        Me.tabStammdaten.ResumeLayout(False)
        Me.tabAnschrift.ResumeLayout(False)
        Me.tabAnschrift.PerformLayout()
        Me.grpFirmenAnschrift.ResumeLayout(False)
        Me.grpFirmenAnschrift.PerformLayout()
        Me.tabKATSatz.ResumeLayout(False)
        Me.grpKatSätze.ResumeLayout(False)
        Me.grpKatSätze.PerformLayout()
        Me.tabRichtwert.ResumeLayout(False)
        Me.grpRichtwerte.ResumeLayout(False)
        Me.grpRichtwerte.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents tabStammdaten As System.Windows.Forms.TabControl
    Friend WithEvents tabAnschrift As System.Windows.Forms.TabPage
    Friend WithEvents tabKATSatz As System.Windows.Forms.TabPage
    Friend WithEvents grpFirmenAnschrift As System.Windows.Forms.GroupBox
    Friend WithEvents inpFiOrt As InputFeld.InputField
    Friend WithEvents inpFiPLZ As InputFeld.InputField
    Friend WithEvents inpFiAnschrift As InputFeld.InputField
    Friend WithEvents inpFiName3 As InputFeld.InputField
    Friend WithEvents inpFiName2 As InputFeld.InputField
    Friend WithEvents inpFiName As InputFeld.InputField
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents inpHVWDOKPfad As InputFeld.InputField
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents inpFiNation As InputFeld.InputField
    Friend WithEvents grpKatSätze As System.Windows.Forms.GroupBox
    Friend WithEvents inpKatASatz As InputFeld.InputField
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents inpKatNSatz_2_3 As InputFeld.InputField
    Friend WithEvents inpKatDSatz_2_3 As InputFeld.InputField
    Friend WithEvents inpKatCSatz_2_3 As InputFeld.InputField
    Friend WithEvents inpKatBSatz_2_3 As InputFeld.InputField
    Friend WithEvents inpKatASatz_2_3 As InputFeld.InputField
    Friend WithEvents inpKatNSatz_150 As InputFeld.InputField
    Friend WithEvents inpKatDSatz_150 As InputFeld.InputField
    Friend WithEvents inpKatCSatz_150 As InputFeld.InputField
    Friend WithEvents inpKatBSatz_150 As InputFeld.InputField
    Friend WithEvents inpKatASatz_150 As InputFeld.InputField
    Friend WithEvents inpKatNSatz As InputFeld.InputField
    Friend WithEvents inpKatDSatz As InputFeld.InputField
    Friend WithEvents inpKatCSatz As InputFeld.InputField
    Friend WithEvents inpKatBSatz As InputFeld.InputField
    Friend WithEvents inpKatDatum As InputFeld.InputField
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents tabRichtwert As System.Windows.Forms.TabPage
    Friend WithEvents grpRichtwerte As System.Windows.Forms.GroupBox
    Friend WithEvents inpRichtwProzent As InputFeld.InputField
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents inpRichtwBetragVbg As InputFeld.InputField
    Friend WithEvents inpRichtwProzentVbg As InputFeld.InputField
    Friend WithEvents inpRichtwBetragTirol As InputFeld.InputField
    Friend WithEvents inpRichtwProzentTirol As InputFeld.InputField
    Friend WithEvents inpRichtwBetragSbg As InputFeld.InputField
    Friend WithEvents inpRichtwProzentSbg As InputFeld.InputField
    Friend WithEvents inpRichtwBetragOOe As InputFeld.InputField
    Friend WithEvents inpRichtwProzentOOe As InputFeld.InputField
    Friend WithEvents inpRichtwBetragKtn As InputFeld.InputField
    Friend WithEvents inpRichtwProzentKtn As InputFeld.InputField
    Friend WithEvents inpRichtwBetragStmk As InputFeld.InputField
    Friend WithEvents inpRichtwProzentStmk As InputFeld.InputField
    Friend WithEvents inpRichtwBetragBgl As InputFeld.InputField
    Friend WithEvents inpRichtwProzentBgl As InputFeld.InputField
    Friend WithEvents inpRichtwBetragNOe As InputFeld.InputField
    Friend WithEvents inpRichtwProzentNOe As InputFeld.InputField
    Friend WithEvents inpRichtwBetragWien As InputFeld.InputField
    Friend WithEvents inpRichtwProzentWien As InputFeld.InputField
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents inpRichtwDatum As InputFeld.InputField
    Friend WithEvents Label19 As System.Windows.Forms.Label
End Class
