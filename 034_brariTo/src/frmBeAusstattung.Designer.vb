<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmBeAusstattung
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

    'Wichtig für den Designer: Die folgende Prozedur ist erforderlich.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur kann mithilfe des Designers modifiziert werden. 
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lblObjNr = New System.Windows.Forms.Label()
        Me.lblBeNr = New System.Windows.Forms.Label()
        Me.lblAnschrift = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.grpAllgemein = New System.Windows.Forms.GroupBox()
        Me.chkKeller = New System.Windows.Forms.CheckBox()
        Me.inpanzAbstellplatz = New InputFeld.InputField()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.inpanzWC = New InputFeld.InputField()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.inpanzKueche = New InputFeld.InputField()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.inpanzKabinette = New InputFeld.InputField()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.inpanzBad = New InputFeld.InputField()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.inpanzZimmer = New InputFeld.InputField()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.grpBoden = New System.Windows.Forms.GroupBox()
        Me.chkFliesen = New System.Windows.Forms.CheckBox()
        Me.chkKunststoff = New System.Windows.Forms.CheckBox()
        Me.chkLaminat = New System.Windows.Forms.CheckBox()
        Me.chkHolz = New System.Windows.Forms.CheckBox()
        Me.chkParkett = New System.Windows.Forms.CheckBox()
        Me.grpSonstiges = New System.Windows.Forms.GroupBox()
        Me.optNeubau = New System.Windows.Forms.RadioButton()
        Me.optAltbau = New System.Windows.Forms.RadioButton()
        Me.chkWanne = New System.Windows.Forms.CheckBox()
        Me.chkDusche = New System.Windows.Forms.CheckBox()
        Me.chkMoebl = New System.Windows.Forms.CheckBox()
        Me.chkTeilmoebl = New System.Windows.Forms.CheckBox()
        Me.chkGarten = New System.Windows.Forms.CheckBox()
        Me.chkBalkon = New System.Windows.Forms.CheckBox()
        Me.grpHeizung = New System.Windows.Forms.GroupBox()
        Me.chkSolar = New System.Windows.Forms.CheckBox()
        Me.chkStrom = New System.Windows.Forms.CheckBox()
        Me.chkfesteBrenn = New System.Windows.Forms.CheckBox()
        Me.chkGas = New System.Windows.Forms.CheckBox()
        Me.chkOel = New System.Windows.Forms.CheckBox()
        Me.chkEtage = New System.Windows.Forms.CheckBox()
        Me.chkZentral = New System.Windows.Forms.CheckBox()
        Me.grpAbstellplätze = New System.Windows.Forms.GroupBox()
        Me.chkGarage = New System.Windows.Forms.CheckBox()
        Me.chkAbstellplDach = New System.Windows.Forms.CheckBox()
        Me.chkAbstellpl = New System.Windows.Forms.CheckBox()
        Me.inpanzAuto = New InputFeld.InputField()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.inpgueltigAb = New InputFeld.InputField()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.cmdMarkAsNotAusg = New System.Windows.Forms.Button()
        Me.cmdMarkAsAusg = New System.Windows.Forms.Button()
        Me.cmdLoeschen = New System.Windows.Forms.Button()
        Me.cmdNeu = New System.Windows.Forms.Button()
        Me.listSchluesselAusg = New System.Windows.Forms.ListBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.listSchluessel = New System.Windows.Forms.ListBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.lblSchlAusgegben = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.lblSchlGes = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.grpVorschau = New System.Windows.Forms.GroupBox()
        Me.picPreview5 = New System.Windows.Forms.PictureBox()
        Me.picPreview4 = New System.Windows.Forms.PictureBox()
        Me.picPreview3 = New System.Windows.Forms.PictureBox()
        Me.picPreview2 = New System.Windows.Forms.PictureBox()
        Me.picPreview1 = New System.Windows.Forms.PictureBox()
        Me.pictureBoxSelected = New System.Windows.Forms.PictureBox()
        Me.ListView = New System.Windows.Forms.ListView()
        Me.ListViewLargeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.ListViewSmallImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.cmdOpenPfad = New System.Windows.Forms.Button()
        Me.inpbildPfad = New InputFeld.InputField()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.FolderBrowserDialog = New System.Windows.Forms.FolderBrowserDialog()
        Me.grpAllgemein.SuspendLayout()
        Me.grpBoden.SuspendLayout()
        Me.grpSonstiges.SuspendLayout()
        Me.grpHeizung.SuspendLayout()
        Me.grpAbstellplätze.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.grpVorschau.SuspendLayout()
        CType(Me.picPreview5, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPreview4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPreview3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPreview2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.picPreview1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pictureBoxSelected, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.Label1.Location = New System.Drawing.Point(12, 33)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(34, 13)
        Me.Label1.TabIndex = 9
        Me.Label1.Text = "ObjNr"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(68, 33)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(31, 13)
        Me.Label2.TabIndex = 10
        Me.Label2.Text = "BeNr"
        '
        'lblObjNr
        '
        Me.lblObjNr.AutoSize = True
        Me.lblObjNr.Location = New System.Drawing.Point(12, 46)
        Me.lblObjNr.Name = "lblObjNr"
        Me.lblObjNr.Size = New System.Drawing.Size(34, 13)
        Me.lblObjNr.TabIndex = 12
        Me.lblObjNr.Text = "ObjNr"
        '
        'lblBeNr
        '
        Me.lblBeNr.AutoSize = True
        Me.lblBeNr.Location = New System.Drawing.Point(68, 46)
        Me.lblBeNr.Name = "lblBeNr"
        Me.lblBeNr.Size = New System.Drawing.Size(31, 13)
        Me.lblBeNr.TabIndex = 13
        Me.lblBeNr.Text = "BeNr"
        '
        'lblAnschrift
        '
        Me.lblAnschrift.AutoSize = True
        Me.lblAnschrift.Location = New System.Drawing.Point(129, 46)
        Me.lblAnschrift.Name = "lblAnschrift"
        Me.lblAnschrift.Size = New System.Drawing.Size(31, 13)
        Me.lblAnschrift.TabIndex = 15
        Me.lblAnschrift.Text = "BeNr"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(129, 33)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(48, 13)
        Me.Label4.TabIndex = 14
        Me.Label4.Text = "Anschrift"
        '
        'grpAllgemein
        '
        Me.grpAllgemein.Controls.Add(Me.chkKeller)
        Me.grpAllgemein.Controls.Add(Me.inpanzAbstellplatz)
        Me.grpAllgemein.Controls.Add(Me.Label7)
        Me.grpAllgemein.Controls.Add(Me.inpanzWC)
        Me.grpAllgemein.Controls.Add(Me.Label8)
        Me.grpAllgemein.Controls.Add(Me.inpanzKueche)
        Me.grpAllgemein.Controls.Add(Me.Label9)
        Me.grpAllgemein.Controls.Add(Me.inpanzKabinette)
        Me.grpAllgemein.Controls.Add(Me.Label6)
        Me.grpAllgemein.Controls.Add(Me.inpanzBad)
        Me.grpAllgemein.Controls.Add(Me.Label5)
        Me.grpAllgemein.Controls.Add(Me.inpanzZimmer)
        Me.grpAllgemein.Controls.Add(Me.Label3)
        Me.grpAllgemein.Location = New System.Drawing.Point(15, 103)
        Me.grpAllgemein.Name = "grpAllgemein"
        Me.grpAllgemein.Size = New System.Drawing.Size(295, 114)
        Me.grpAllgemein.TabIndex = 16
        Me.grpAllgemein.TabStop = False
        Me.grpAllgemein.Text = "Allgemein"
        '
        'chkKeller
        '
        Me.chkKeller.AutoSize = True
        Me.chkKeller.Location = New System.Drawing.Point(6, 91)
        Me.chkKeller.Name = "chkKeller"
        Me.chkKeller.Size = New System.Drawing.Size(52, 17)
        Me.chkKeller.TabIndex = 12
        Me.chkKeller.Text = "Keller"
        Me.chkKeller.UseVisualStyleBackColor = True
        '
        'inpanzAbstellplatz
        '
        Me.inpanzAbstellplatz.AnzDezimalzahlen = 0
        Me.inpanzAbstellplatz.BearbNummer = 0
        Me.inpanzAbstellplatz.Fehlermeldungen = False
        Me.inpanzAbstellplatz.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpanzAbstellplatz.KeinMinus = True
        Me.inpanzAbstellplatz.KeinTausendPkt = True
        Me.inpanzAbstellplatz.Location = New System.Drawing.Point(249, 65)
        Me.inpanzAbstellplatz.MaxWert = New Decimal(New Integer() {3, 0, 0, 0})
        Me.inpanzAbstellplatz.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpanzAbstellplatz.Name = "inpanzAbstellplatz"
        Me.inpanzAbstellplatz.oldWert = Nothing
        Me.inpanzAbstellplatz.Size = New System.Drawing.Size(33, 20)
        Me.inpanzAbstellplatz.TabIndex = 11
        Me.inpanzAbstellplatz.WertVorStellen = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(138, 68)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(105, 13)
        Me.Label7.TabIndex = 10
        Me.Label7.Text = "Anzahl Abstellräume:"
        '
        'inpanzWC
        '
        Me.inpanzWC.AnzDezimalzahlen = 0
        Me.inpanzWC.BearbNummer = 0
        Me.inpanzWC.Fehlermeldungen = False
        Me.inpanzWC.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpanzWC.KeinMinus = True
        Me.inpanzWC.KeinTausendPkt = True
        Me.inpanzWC.Location = New System.Drawing.Point(249, 42)
        Me.inpanzWC.MaxWert = New Decimal(New Integer() {3, 0, 0, 0})
        Me.inpanzWC.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpanzWC.Name = "inpanzWC"
        Me.inpanzWC.oldWert = Nothing
        Me.inpanzWC.Size = New System.Drawing.Size(33, 20)
        Me.inpanzWC.TabIndex = 9
        Me.inpanzWC.WertVorStellen = False
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(180, 45)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(63, 13)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "Anzahl WC:"
        '
        'inpanzKueche
        '
        Me.inpanzKueche.AnzDezimalzahlen = 0
        Me.inpanzKueche.BearbNummer = 0
        Me.inpanzKueche.Fehlermeldungen = False
        Me.inpanzKueche.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpanzKueche.KeinMinus = True
        Me.inpanzKueche.KeinTausendPkt = True
        Me.inpanzKueche.Location = New System.Drawing.Point(249, 19)
        Me.inpanzKueche.MaxWert = New Decimal(New Integer() {3, 0, 0, 0})
        Me.inpanzKueche.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpanzKueche.Name = "inpanzKueche"
        Me.inpanzKueche.oldWert = Nothing
        Me.inpanzKueche.Size = New System.Drawing.Size(33, 20)
        Me.inpanzKueche.TabIndex = 7
        Me.inpanzKueche.WertVorStellen = False
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(161, 22)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(82, 13)
        Me.Label9.TabIndex = 6
        Me.Label9.Text = "Anzahl Küchen:"
        '
        'inpanzKabinette
        '
        Me.inpanzKabinette.AnzDezimalzahlen = 0
        Me.inpanzKabinette.BearbNummer = 0
        Me.inpanzKabinette.Fehlermeldungen = False
        Me.inpanzKabinette.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpanzKabinette.KeinMinus = True
        Me.inpanzKabinette.KeinTausendPkt = True
        Me.inpanzKabinette.Location = New System.Drawing.Point(99, 65)
        Me.inpanzKabinette.MaxWert = New Decimal(New Integer() {3, 0, 0, 0})
        Me.inpanzKabinette.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpanzKabinette.Name = "inpanzKabinette"
        Me.inpanzKabinette.oldWert = Nothing
        Me.inpanzKabinette.Size = New System.Drawing.Size(33, 20)
        Me.inpanzKabinette.TabIndex = 5
        Me.inpanzKabinette.WertVorStellen = False
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 68)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(90, 13)
        Me.Label6.TabIndex = 4
        Me.Label6.Text = "Anzahl Kabinette:"
        '
        'inpanzBad
        '
        Me.inpanzBad.AnzDezimalzahlen = 0
        Me.inpanzBad.BearbNummer = 0
        Me.inpanzBad.Fehlermeldungen = False
        Me.inpanzBad.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpanzBad.KeinMinus = True
        Me.inpanzBad.KeinTausendPkt = True
        Me.inpanzBad.Location = New System.Drawing.Point(99, 42)
        Me.inpanzBad.MaxWert = New Decimal(New Integer() {3, 0, 0, 0})
        Me.inpanzBad.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpanzBad.Name = "inpanzBad"
        Me.inpanzBad.oldWert = Nothing
        Me.inpanzBad.Size = New System.Drawing.Size(33, 20)
        Me.inpanzBad.TabIndex = 3
        Me.inpanzBad.WertVorStellen = False
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(20, 45)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(73, 13)
        Me.Label5.TabIndex = 2
        Me.Label5.Text = "Anzahl Bäder:"
        '
        'inpanzZimmer
        '
        Me.inpanzZimmer.AnzDezimalzahlen = 0
        Me.inpanzZimmer.BearbNummer = 0
        Me.inpanzZimmer.Fehlermeldungen = False
        Me.inpanzZimmer.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpanzZimmer.KeinMinus = True
        Me.inpanzZimmer.KeinTausendPkt = True
        Me.inpanzZimmer.Location = New System.Drawing.Point(99, 19)
        Me.inpanzZimmer.MaxWert = New Decimal(New Integer() {3, 0, 0, 0})
        Me.inpanzZimmer.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpanzZimmer.Name = "inpanzZimmer"
        Me.inpanzZimmer.oldWert = Nothing
        Me.inpanzZimmer.Size = New System.Drawing.Size(33, 20)
        Me.inpanzZimmer.TabIndex = 1
        Me.inpanzZimmer.WertVorStellen = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(14, 22)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Anzahl Zimmer:"
        '
        'grpBoden
        '
        Me.grpBoden.Controls.Add(Me.chkFliesen)
        Me.grpBoden.Controls.Add(Me.chkKunststoff)
        Me.grpBoden.Controls.Add(Me.chkLaminat)
        Me.grpBoden.Controls.Add(Me.chkHolz)
        Me.grpBoden.Controls.Add(Me.chkParkett)
        Me.grpBoden.Location = New System.Drawing.Point(15, 223)
        Me.grpBoden.Name = "grpBoden"
        Me.grpBoden.Size = New System.Drawing.Size(295, 63)
        Me.grpBoden.TabIndex = 17
        Me.grpBoden.TabStop = False
        Me.grpBoden.Text = "Boden"
        '
        'chkFliesen
        '
        Me.chkFliesen.AutoSize = True
        Me.chkFliesen.Location = New System.Drawing.Point(183, 19)
        Me.chkFliesen.Name = "chkFliesen"
        Me.chkFliesen.Size = New System.Drawing.Size(59, 17)
        Me.chkFliesen.TabIndex = 4
        Me.chkFliesen.Text = "Fliesen"
        Me.chkFliesen.UseVisualStyleBackColor = True
        '
        'chkKunststoff
        '
        Me.chkKunststoff.AutoSize = True
        Me.chkKunststoff.Location = New System.Drawing.Point(82, 42)
        Me.chkKunststoff.Name = "chkKunststoff"
        Me.chkKunststoff.Size = New System.Drawing.Size(73, 17)
        Me.chkKunststoff.TabIndex = 3
        Me.chkKunststoff.Text = "Kunststoff"
        Me.chkKunststoff.UseVisualStyleBackColor = True
        '
        'chkLaminat
        '
        Me.chkLaminat.AutoSize = True
        Me.chkLaminat.Location = New System.Drawing.Point(82, 19)
        Me.chkLaminat.Name = "chkLaminat"
        Me.chkLaminat.Size = New System.Drawing.Size(63, 17)
        Me.chkLaminat.TabIndex = 2
        Me.chkLaminat.Text = "Laminat"
        Me.chkLaminat.UseVisualStyleBackColor = True
        '
        'chkHolz
        '
        Me.chkHolz.AutoSize = True
        Me.chkHolz.Location = New System.Drawing.Point(6, 42)
        Me.chkHolz.Name = "chkHolz"
        Me.chkHolz.Size = New System.Drawing.Size(47, 17)
        Me.chkHolz.TabIndex = 1
        Me.chkHolz.Text = "Holz"
        Me.chkHolz.UseVisualStyleBackColor = True
        '
        'chkParkett
        '
        Me.chkParkett.AutoSize = True
        Me.chkParkett.Location = New System.Drawing.Point(6, 19)
        Me.chkParkett.Name = "chkParkett"
        Me.chkParkett.Size = New System.Drawing.Size(60, 17)
        Me.chkParkett.TabIndex = 0
        Me.chkParkett.Text = "Parkett"
        Me.chkParkett.UseVisualStyleBackColor = True
        '
        'grpSonstiges
        '
        Me.grpSonstiges.Controls.Add(Me.optNeubau)
        Me.grpSonstiges.Controls.Add(Me.optAltbau)
        Me.grpSonstiges.Controls.Add(Me.chkWanne)
        Me.grpSonstiges.Controls.Add(Me.chkDusche)
        Me.grpSonstiges.Controls.Add(Me.chkMoebl)
        Me.grpSonstiges.Controls.Add(Me.chkTeilmoebl)
        Me.grpSonstiges.Controls.Add(Me.chkGarten)
        Me.grpSonstiges.Controls.Add(Me.chkBalkon)
        Me.grpSonstiges.Location = New System.Drawing.Point(15, 292)
        Me.grpSonstiges.Name = "grpSonstiges"
        Me.grpSonstiges.Size = New System.Drawing.Size(295, 86)
        Me.grpSonstiges.TabIndex = 18
        Me.grpSonstiges.TabStop = False
        Me.grpSonstiges.Text = "Sonstiges"
        '
        'optNeubau
        '
        Me.optNeubau.AutoSize = True
        Me.optNeubau.Location = New System.Drawing.Point(82, 18)
        Me.optNeubau.Name = "optNeubau"
        Me.optNeubau.Size = New System.Drawing.Size(63, 17)
        Me.optNeubau.TabIndex = 7
        Me.optNeubau.TabStop = True
        Me.optNeubau.Text = "Neubau"
        Me.optNeubau.UseVisualStyleBackColor = True
        '
        'optAltbau
        '
        Me.optAltbau.AutoSize = True
        Me.optAltbau.Location = New System.Drawing.Point(6, 18)
        Me.optAltbau.Name = "optAltbau"
        Me.optAltbau.Size = New System.Drawing.Size(55, 17)
        Me.optAltbau.TabIndex = 6
        Me.optAltbau.TabStop = True
        Me.optAltbau.Text = "Altbau"
        Me.optAltbau.UseVisualStyleBackColor = True
        '
        'chkWanne
        '
        Me.chkWanne.AutoSize = True
        Me.chkWanne.Location = New System.Drawing.Point(183, 64)
        Me.chkWanne.Name = "chkWanne"
        Me.chkWanne.Size = New System.Drawing.Size(61, 17)
        Me.chkWanne.TabIndex = 5
        Me.chkWanne.Text = "Wanne"
        Me.chkWanne.UseVisualStyleBackColor = True
        '
        'chkDusche
        '
        Me.chkDusche.AutoSize = True
        Me.chkDusche.Location = New System.Drawing.Point(183, 41)
        Me.chkDusche.Name = "chkDusche"
        Me.chkDusche.Size = New System.Drawing.Size(63, 17)
        Me.chkDusche.TabIndex = 4
        Me.chkDusche.Text = "Dusche"
        Me.chkDusche.UseVisualStyleBackColor = True
        '
        'chkMoebl
        '
        Me.chkMoebl.AutoSize = True
        Me.chkMoebl.Location = New System.Drawing.Point(82, 64)
        Me.chkMoebl.Name = "chkMoebl"
        Me.chkMoebl.Size = New System.Drawing.Size(63, 17)
        Me.chkMoebl.TabIndex = 3
        Me.chkMoebl.Text = "Möbliert"
        Me.chkMoebl.UseVisualStyleBackColor = True
        '
        'chkTeilmoebl
        '
        Me.chkTeilmoebl.AutoSize = True
        Me.chkTeilmoebl.Location = New System.Drawing.Point(82, 41)
        Me.chkTeilmoebl.Name = "chkTeilmoebl"
        Me.chkTeilmoebl.Size = New System.Drawing.Size(79, 17)
        Me.chkTeilmoebl.TabIndex = 2
        Me.chkTeilmoebl.Text = "Teilmöbliert"
        Me.chkTeilmoebl.UseVisualStyleBackColor = True
        '
        'chkGarten
        '
        Me.chkGarten.AutoSize = True
        Me.chkGarten.Location = New System.Drawing.Point(6, 64)
        Me.chkGarten.Name = "chkGarten"
        Me.chkGarten.Size = New System.Drawing.Size(58, 17)
        Me.chkGarten.TabIndex = 1
        Me.chkGarten.Text = "Garten"
        Me.chkGarten.UseVisualStyleBackColor = True
        '
        'chkBalkon
        '
        Me.chkBalkon.AutoSize = True
        Me.chkBalkon.Location = New System.Drawing.Point(6, 41)
        Me.chkBalkon.Name = "chkBalkon"
        Me.chkBalkon.Size = New System.Drawing.Size(59, 17)
        Me.chkBalkon.TabIndex = 0
        Me.chkBalkon.Text = "Balkon"
        Me.chkBalkon.UseVisualStyleBackColor = True
        '
        'grpHeizung
        '
        Me.grpHeizung.Controls.Add(Me.chkSolar)
        Me.grpHeizung.Controls.Add(Me.chkStrom)
        Me.grpHeizung.Controls.Add(Me.chkfesteBrenn)
        Me.grpHeizung.Controls.Add(Me.chkGas)
        Me.grpHeizung.Controls.Add(Me.chkOel)
        Me.grpHeizung.Controls.Add(Me.chkEtage)
        Me.grpHeizung.Controls.Add(Me.chkZentral)
        Me.grpHeizung.Location = New System.Drawing.Point(15, 384)
        Me.grpHeizung.Name = "grpHeizung"
        Me.grpHeizung.Size = New System.Drawing.Size(295, 66)
        Me.grpHeizung.TabIndex = 19
        Me.grpHeizung.TabStop = False
        Me.grpHeizung.Text = "Heizung"
        '
        'chkSolar
        '
        Me.chkSolar.AutoSize = True
        Me.chkSolar.Location = New System.Drawing.Point(183, 42)
        Me.chkSolar.Name = "chkSolar"
        Me.chkSolar.Size = New System.Drawing.Size(50, 17)
        Me.chkSolar.TabIndex = 6
        Me.chkSolar.Text = "Solar"
        Me.chkSolar.UseVisualStyleBackColor = True
        '
        'chkStrom
        '
        Me.chkStrom.AutoSize = True
        Me.chkStrom.Location = New System.Drawing.Point(122, 43)
        Me.chkStrom.Name = "chkStrom"
        Me.chkStrom.Size = New System.Drawing.Size(53, 17)
        Me.chkStrom.TabIndex = 5
        Me.chkStrom.Text = "Strom"
        Me.chkStrom.UseVisualStyleBackColor = True
        '
        'chkfesteBrenn
        '
        Me.chkfesteBrenn.AutoSize = True
        Me.chkfesteBrenn.Location = New System.Drawing.Point(122, 19)
        Me.chkfesteBrenn.Name = "chkfesteBrenn"
        Me.chkfesteBrenn.Size = New System.Drawing.Size(109, 17)
        Me.chkfesteBrenn.TabIndex = 4
        Me.chkfesteBrenn.Text = "Feste Brennstoffe"
        Me.chkfesteBrenn.UseVisualStyleBackColor = True
        '
        'chkGas
        '
        Me.chkGas.AutoSize = True
        Me.chkGas.Location = New System.Drawing.Point(71, 42)
        Me.chkGas.Name = "chkGas"
        Me.chkGas.Size = New System.Drawing.Size(45, 17)
        Me.chkGas.TabIndex = 3
        Me.chkGas.Text = "Gas"
        Me.chkGas.UseVisualStyleBackColor = True
        '
        'chkOel
        '
        Me.chkOel.AutoSize = True
        Me.chkOel.Location = New System.Drawing.Point(71, 19)
        Me.chkOel.Name = "chkOel"
        Me.chkOel.Size = New System.Drawing.Size(36, 17)
        Me.chkOel.TabIndex = 2
        Me.chkOel.Text = "Öl"
        Me.chkOel.UseVisualStyleBackColor = True
        '
        'chkEtage
        '
        Me.chkEtage.AutoSize = True
        Me.chkEtage.Location = New System.Drawing.Point(6, 42)
        Me.chkEtage.Name = "chkEtage"
        Me.chkEtage.Size = New System.Drawing.Size(54, 17)
        Me.chkEtage.TabIndex = 1
        Me.chkEtage.Text = "Etage"
        Me.chkEtage.UseVisualStyleBackColor = True
        '
        'chkZentral
        '
        Me.chkZentral.AutoSize = True
        Me.chkZentral.Location = New System.Drawing.Point(6, 19)
        Me.chkZentral.Name = "chkZentral"
        Me.chkZentral.Size = New System.Drawing.Size(59, 17)
        Me.chkZentral.TabIndex = 0
        Me.chkZentral.Text = "Zentral"
        Me.chkZentral.UseVisualStyleBackColor = True
        '
        'grpAbstellplätze
        '
        Me.grpAbstellplätze.Controls.Add(Me.chkGarage)
        Me.grpAbstellplätze.Controls.Add(Me.chkAbstellplDach)
        Me.grpAbstellplätze.Controls.Add(Me.chkAbstellpl)
        Me.grpAbstellplätze.Controls.Add(Me.inpanzAuto)
        Me.grpAbstellplätze.Controls.Add(Me.Label10)
        Me.grpAbstellplätze.Location = New System.Drawing.Point(15, 456)
        Me.grpAbstellplätze.Name = "grpAbstellplätze"
        Me.grpAbstellplätze.Size = New System.Drawing.Size(294, 70)
        Me.grpAbstellplätze.TabIndex = 20
        Me.grpAbstellplätze.TabStop = False
        Me.grpAbstellplätze.Text = "Autoabstellplätze"
        '
        'chkGarage
        '
        Me.chkGarage.AutoSize = True
        Me.chkGarage.Location = New System.Drawing.Point(231, 45)
        Me.chkGarage.Name = "chkGarage"
        Me.chkGarage.Size = New System.Drawing.Size(61, 17)
        Me.chkGarage.TabIndex = 9
        Me.chkGarage.Text = "Garage"
        Me.chkGarage.UseVisualStyleBackColor = True
        '
        'chkAbstellplDach
        '
        Me.chkAbstellplDach.AutoSize = True
        Me.chkAbstellplDach.Location = New System.Drawing.Point(89, 45)
        Me.chkAbstellplDach.Name = "chkAbstellplDach"
        Me.chkAbstellplDach.Size = New System.Drawing.Size(136, 17)
        Me.chkAbstellplDach.TabIndex = 8
        Me.chkAbstellplDach.Text = "Abstellplatz (überdacht)"
        Me.chkAbstellplDach.UseVisualStyleBackColor = True
        '
        'chkAbstellpl
        '
        Me.chkAbstellpl.AutoSize = True
        Me.chkAbstellpl.Location = New System.Drawing.Point(6, 45)
        Me.chkAbstellpl.Name = "chkAbstellpl"
        Me.chkAbstellpl.Size = New System.Drawing.Size(77, 17)
        Me.chkAbstellpl.TabIndex = 7
        Me.chkAbstellpl.Text = "Abstelplatz"
        Me.chkAbstellpl.UseVisualStyleBackColor = True
        '
        'inpanzAuto
        '
        Me.inpanzAuto.AnzDezimalzahlen = 0
        Me.inpanzAuto.BearbNummer = 0
        Me.inpanzAuto.Fehlermeldungen = False
        Me.inpanzAuto.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpanzAuto.KeinMinus = True
        Me.inpanzAuto.KeinTausendPkt = True
        Me.inpanzAuto.Location = New System.Drawing.Point(51, 19)
        Me.inpanzAuto.MaxWert = New Decimal(New Integer() {3, 0, 0, 0})
        Me.inpanzAuto.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpanzAuto.Name = "inpanzAuto"
        Me.inpanzAuto.oldWert = Nothing
        Me.inpanzAuto.Size = New System.Drawing.Size(33, 20)
        Me.inpanzAuto.TabIndex = 6
        Me.inpanzAuto.WertVorStellen = False
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(3, 22)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(42, 13)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "Anzahl:"
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(12, 74)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(96, 13)
        Me.Label11.TabIndex = 21
        Me.Label11.Text = "Gültig ab MM.JJJJ:"
        '
        'inpgueltigAb
        '
        Me.inpgueltigAb.AnzDezimalzahlen = 0
        Me.inpgueltigAb.BearbNummer = 0
        Me.inpgueltigAb.Fehlermeldungen = False
        Me.inpgueltigAb.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpgueltigAb.KeinMinus = False
        Me.inpgueltigAb.KeinTausendPkt = False
        Me.inpgueltigAb.Location = New System.Drawing.Point(114, 71)
        Me.inpgueltigAb.MaxWert = New Decimal(New Integer() {7, 0, 0, 0})
        Me.inpgueltigAb.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpgueltigAb.Name = "inpgueltigAb"
        Me.inpgueltigAb.oldWert = Nothing
        Me.inpgueltigAb.Size = New System.Drawing.Size(61, 20)
        Me.inpgueltigAb.TabIndex = 22
        Me.inpgueltigAb.WertVorStellen = False
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.cmdMarkAsNotAusg)
        Me.GroupBox1.Controls.Add(Me.cmdMarkAsAusg)
        Me.GroupBox1.Controls.Add(Me.cmdLoeschen)
        Me.GroupBox1.Controls.Add(Me.cmdNeu)
        Me.GroupBox1.Controls.Add(Me.listSchluesselAusg)
        Me.GroupBox1.Controls.Add(Me.Label15)
        Me.GroupBox1.Controls.Add(Me.listSchluessel)
        Me.GroupBox1.Controls.Add(Me.Label13)
        Me.GroupBox1.Controls.Add(Me.lblSchlAusgegben)
        Me.GroupBox1.Controls.Add(Me.Label14)
        Me.GroupBox1.Controls.Add(Me.lblSchlGes)
        Me.GroupBox1.Controls.Add(Me.Label12)
        Me.GroupBox1.Location = New System.Drawing.Point(316, 103)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(194, 423)
        Me.GroupBox1.TabIndex = 23
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Schlüssel"
        '
        'cmdMarkAsNotAusg
        '
        Me.cmdMarkAsNotAusg.Location = New System.Drawing.Point(9, 382)
        Me.cmdMarkAsNotAusg.Name = "cmdMarkAsNotAusg"
        Me.cmdMarkAsNotAusg.Size = New System.Drawing.Size(179, 33)
        Me.cmdMarkAsNotAusg.TabIndex = 11
        Me.cmdMarkAsNotAusg.Text = "Als ""nicht Ausgegeben"" markieren"
        Me.cmdMarkAsNotAusg.UseVisualStyleBackColor = True
        '
        'cmdMarkAsAusg
        '
        Me.cmdMarkAsAusg.Location = New System.Drawing.Point(9, 221)
        Me.cmdMarkAsAusg.Name = "cmdMarkAsAusg"
        Me.cmdMarkAsAusg.Size = New System.Drawing.Size(179, 33)
        Me.cmdMarkAsAusg.TabIndex = 10
        Me.cmdMarkAsAusg.Text = "Als ""Ausgegeben"" markieren"
        Me.cmdMarkAsAusg.UseVisualStyleBackColor = True
        '
        'cmdLoeschen
        '
        Me.cmdLoeschen.Location = New System.Drawing.Point(114, 189)
        Me.cmdLoeschen.Name = "cmdLoeschen"
        Me.cmdLoeschen.Size = New System.Drawing.Size(74, 33)
        Me.cmdLoeschen.TabIndex = 9
        Me.cmdLoeschen.Text = "Löschen"
        Me.cmdLoeschen.UseVisualStyleBackColor = True
        '
        'cmdNeu
        '
        Me.cmdNeu.Location = New System.Drawing.Point(9, 189)
        Me.cmdNeu.Name = "cmdNeu"
        Me.cmdNeu.Size = New System.Drawing.Size(74, 33)
        Me.cmdNeu.TabIndex = 8
        Me.cmdNeu.Text = "Neu"
        Me.cmdNeu.UseVisualStyleBackColor = True
        '
        'listSchluesselAusg
        '
        Me.listSchluesselAusg.FormattingEnabled = True
        Me.listSchluesselAusg.Location = New System.Drawing.Point(9, 281)
        Me.listSchluesselAusg.Name = "listSchluesselAusg"
        Me.listSchluesselAusg.Size = New System.Drawing.Size(179, 95)
        Me.listSchluesselAusg.TabIndex = 7
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(6, 262)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(127, 13)
        Me.Label15.TabIndex = 6
        Me.Label15.Text = "Ausgegebenen Schlüssel"
        '
        'listSchluessel
        '
        Me.listSchluessel.FormattingEnabled = True
        Me.listSchluessel.Location = New System.Drawing.Point(9, 91)
        Me.listSchluessel.Name = "listSchluessel"
        Me.listSchluessel.Size = New System.Drawing.Size(179, 95)
        Me.listSchluessel.TabIndex = 5
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(6, 72)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(154, 13)
        Me.Label13.TabIndex = 4
        Me.Label13.Text = "Nicht ausgegebenen Schlüssel"
        '
        'lblSchlAusgegben
        '
        Me.lblSchlAusgegben.AutoSize = True
        Me.lblSchlAusgegben.Location = New System.Drawing.Point(114, 35)
        Me.lblSchlAusgegben.Name = "lblSchlAusgegben"
        Me.lblSchlAusgegben.Size = New System.Drawing.Size(13, 13)
        Me.lblSchlAusgegben.TabIndex = 3
        Me.lblSchlAusgegben.Text = "0"
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(6, 35)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(102, 13)
        Me.Label14.TabIndex = 2
        Me.Label14.Text = "davon ausgegeben:"
        '
        'lblSchlGes
        '
        Me.lblSchlGes.AutoSize = True
        Me.lblSchlGes.Location = New System.Drawing.Point(114, 16)
        Me.lblSchlGes.Name = "lblSchlGes"
        Me.lblSchlGes.Size = New System.Drawing.Size(13, 13)
        Me.lblSchlGes.TabIndex = 1
        Me.lblSchlGes.Text = "0"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(6, 19)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(77, 13)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "Gesamtanzahl:"
        '
        'grpVorschau
        '
        Me.grpVorschau.Controls.Add(Me.picPreview5)
        Me.grpVorschau.Controls.Add(Me.picPreview4)
        Me.grpVorschau.Controls.Add(Me.picPreview3)
        Me.grpVorschau.Controls.Add(Me.picPreview2)
        Me.grpVorschau.Controls.Add(Me.picPreview1)
        Me.grpVorschau.Controls.Add(Me.pictureBoxSelected)
        Me.grpVorschau.Controls.Add(Me.ListView)
        Me.grpVorschau.Controls.Add(Me.cmdOpenPfad)
        Me.grpVorschau.Controls.Add(Me.inpbildPfad)
        Me.grpVorschau.Controls.Add(Me.Label16)
        Me.grpVorschau.Location = New System.Drawing.Point(516, 103)
        Me.grpVorschau.Name = "grpVorschau"
        Me.grpVorschau.Size = New System.Drawing.Size(314, 423)
        Me.grpVorschau.TabIndex = 24
        Me.grpVorschau.TabStop = False
        Me.grpVorschau.Text = "Vorschau"
        '
        'picPreview5
        '
        Me.picPreview5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picPreview5.Location = New System.Drawing.Point(250, 360)
        Me.picPreview5.Name = "picPreview5"
        Me.picPreview5.Size = New System.Drawing.Size(55, 55)
        Me.picPreview5.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picPreview5.TabIndex = 9
        Me.picPreview5.TabStop = False
        '
        'picPreview4
        '
        Me.picPreview4.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picPreview4.Location = New System.Drawing.Point(189, 360)
        Me.picPreview4.Name = "picPreview4"
        Me.picPreview4.Size = New System.Drawing.Size(55, 55)
        Me.picPreview4.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picPreview4.TabIndex = 8
        Me.picPreview4.TabStop = False
        '
        'picPreview3
        '
        Me.picPreview3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picPreview3.Location = New System.Drawing.Point(128, 360)
        Me.picPreview3.Name = "picPreview3"
        Me.picPreview3.Size = New System.Drawing.Size(55, 55)
        Me.picPreview3.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picPreview3.TabIndex = 7
        Me.picPreview3.TabStop = False
        '
        'picPreview2
        '
        Me.picPreview2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picPreview2.Location = New System.Drawing.Point(67, 360)
        Me.picPreview2.Name = "picPreview2"
        Me.picPreview2.Size = New System.Drawing.Size(55, 55)
        Me.picPreview2.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picPreview2.TabIndex = 6
        Me.picPreview2.TabStop = False
        '
        'picPreview1
        '
        Me.picPreview1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.picPreview1.Location = New System.Drawing.Point(6, 360)
        Me.picPreview1.Name = "picPreview1"
        Me.picPreview1.Size = New System.Drawing.Size(55, 55)
        Me.picPreview1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.picPreview1.TabIndex = 5
        Me.picPreview1.TabStop = False
        '
        'pictureBoxSelected
        '
        Me.pictureBoxSelected.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pictureBoxSelected.Location = New System.Drawing.Point(6, 139)
        Me.pictureBoxSelected.Name = "pictureBoxSelected"
        Me.pictureBoxSelected.Size = New System.Drawing.Size(299, 215)
        Me.pictureBoxSelected.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.pictureBoxSelected.TabIndex = 4
        Me.pictureBoxSelected.TabStop = False
        '
        'ListView
        '
        Me.ListView.LargeImageList = Me.ListViewLargeImageList
        Me.ListView.Location = New System.Drawing.Point(6, 45)
        Me.ListView.MultiSelect = False
        Me.ListView.Name = "ListView"
        Me.ListView.Size = New System.Drawing.Size(299, 88)
        Me.ListView.SmallImageList = Me.ListViewSmallImageList
        Me.ListView.TabIndex = 3
        Me.ListView.UseCompatibleStateImageBehavior = False
        Me.ListView.View = System.Windows.Forms.View.SmallIcon
        '
        'ListViewLargeImageList
        '
        Me.ListViewLargeImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ListViewLargeImageList.ImageSize = New System.Drawing.Size(35, 35)
        Me.ListViewLargeImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'ListViewSmallImageList
        '
        Me.ListViewSmallImageList.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ListViewSmallImageList.ImageSize = New System.Drawing.Size(17, 17)
        Me.ListViewSmallImageList.TransparentColor = System.Drawing.Color.Transparent
        '
        'cmdOpenPfad
        '
        Me.cmdOpenPfad.Location = New System.Drawing.Point(282, 18)
        Me.cmdOpenPfad.Name = "cmdOpenPfad"
        Me.cmdOpenPfad.Size = New System.Drawing.Size(23, 20)
        Me.cmdOpenPfad.TabIndex = 2
        Me.cmdOpenPfad.Text = "..."
        Me.cmdOpenPfad.UseVisualStyleBackColor = True
        '
        'inpbildPfad
        '
        Me.inpbildPfad.AnzDezimalzahlen = 0
        Me.inpbildPfad.BearbNummer = 0
        Me.inpbildPfad.Fehlermeldungen = False
        Me.inpbildPfad.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpbildPfad.KeinMinus = False
        Me.inpbildPfad.KeinTausendPkt = False
        Me.inpbildPfad.Location = New System.Drawing.Point(44, 19)
        Me.inpbildPfad.MaxWert = New Decimal(New Integer() {800, 0, 0, 0})
        Me.inpbildPfad.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpbildPfad.Name = "inpbildPfad"
        Me.inpbildPfad.oldWert = Nothing
        Me.inpbildPfad.Size = New System.Drawing.Size(232, 20)
        Me.inpbildPfad.TabIndex = 1
        Me.inpbildPfad.WertVorStellen = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(6, 22)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(32, 13)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "Pfad:"
        '
        'frmBeAusstattung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(841, 533)
        Me.Controls.Add(Me.grpVorschau)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.inpgueltigAb)
        Me.Controls.Add(Me.Label11)
        Me.Controls.Add(Me.grpAbstellplätze)
        Me.Controls.Add(Me.grpHeizung)
        Me.Controls.Add(Me.grpSonstiges)
        Me.Controls.Add(Me.grpBoden)
        Me.Controls.Add(Me.grpAllgemein)
        Me.Controls.Add(Me.lblAnschrift)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.lblObjNr)
        Me.Controls.Add(Me.lblBeNr)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Label2)
        Me.Name = "frmBeAusstattung"
        Me.Text = "Ausstattung Bestandseinheit"
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.lblBeNr, 0)
        Me.Controls.SetChildIndex(Me.lblObjNr, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.lblAnschrift, 0)
        Me.Controls.SetChildIndex(Me.grpAllgemein, 0)
        Me.Controls.SetChildIndex(Me.grpBoden, 0)
        Me.Controls.SetChildIndex(Me.grpSonstiges, 0)
        Me.Controls.SetChildIndex(Me.grpHeizung, 0)
        Me.Controls.SetChildIndex(Me.grpAbstellplätze, 0)
        Me.Controls.SetChildIndex(Me.Label11, 0)
        Me.Controls.SetChildIndex(Me.inpgueltigAb, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.grpVorschau, 0)
        Me.grpAllgemein.ResumeLayout(False)
        Me.grpAllgemein.PerformLayout()
        Me.grpBoden.ResumeLayout(False)
        Me.grpBoden.PerformLayout()
        Me.grpSonstiges.ResumeLayout(False)
        Me.grpSonstiges.PerformLayout()
        Me.grpHeizung.ResumeLayout(False)
        Me.grpHeizung.PerformLayout()
        Me.grpAbstellplätze.ResumeLayout(False)
        Me.grpAbstellplätze.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.grpVorschau.ResumeLayout(False)
        Me.grpVorschau.PerformLayout()
        CType(Me.picPreview5, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPreview4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPreview3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPreview2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.picPreview1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pictureBoxSelected, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents lblObjNr As System.Windows.Forms.Label
    Friend WithEvents lblBeNr As System.Windows.Forms.Label
    Friend WithEvents lblAnschrift As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents grpAllgemein As System.Windows.Forms.GroupBox
    Friend WithEvents chkKeller As System.Windows.Forms.CheckBox
    Friend WithEvents inpanzAbstellplatz As InputFeld.InputField
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents inpanzWC As InputFeld.InputField
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents inpanzKueche As InputFeld.InputField
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents inpanzKabinette As InputFeld.InputField
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents inpanzBad As InputFeld.InputField
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents inpanzZimmer As InputFeld.InputField
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents grpBoden As System.Windows.Forms.GroupBox
    Friend WithEvents chkKunststoff As System.Windows.Forms.CheckBox
    Friend WithEvents chkLaminat As System.Windows.Forms.CheckBox
    Friend WithEvents chkHolz As System.Windows.Forms.CheckBox
    Friend WithEvents chkParkett As System.Windows.Forms.CheckBox
    Friend WithEvents chkFliesen As System.Windows.Forms.CheckBox
    Friend WithEvents grpSonstiges As System.Windows.Forms.GroupBox
    Friend WithEvents optNeubau As System.Windows.Forms.RadioButton
    Friend WithEvents optAltbau As System.Windows.Forms.RadioButton
    Friend WithEvents chkWanne As System.Windows.Forms.CheckBox
    Friend WithEvents chkDusche As System.Windows.Forms.CheckBox
    Friend WithEvents chkMoebl As System.Windows.Forms.CheckBox
    Friend WithEvents chkTeilmoebl As System.Windows.Forms.CheckBox
    Friend WithEvents chkGarten As System.Windows.Forms.CheckBox
    Friend WithEvents chkBalkon As System.Windows.Forms.CheckBox
    Friend WithEvents grpHeizung As System.Windows.Forms.GroupBox
    Friend WithEvents chkStrom As System.Windows.Forms.CheckBox
    Friend WithEvents chkfesteBrenn As System.Windows.Forms.CheckBox
    Friend WithEvents chkGas As System.Windows.Forms.CheckBox
    Friend WithEvents chkOel As System.Windows.Forms.CheckBox
    Friend WithEvents chkEtage As System.Windows.Forms.CheckBox
    Friend WithEvents chkZentral As System.Windows.Forms.CheckBox
    Friend WithEvents chkSolar As System.Windows.Forms.CheckBox
    Friend WithEvents grpAbstellplätze As System.Windows.Forms.GroupBox
    Friend WithEvents inpanzAuto As InputFeld.InputField
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents chkGarage As System.Windows.Forms.CheckBox
    Friend WithEvents chkAbstellplDach As System.Windows.Forms.CheckBox
    Friend WithEvents chkAbstellpl As System.Windows.Forms.CheckBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents inpgueltigAb As InputFeld.InputField
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cmdMarkAsNotAusg As System.Windows.Forms.Button
    Friend WithEvents cmdMarkAsAusg As System.Windows.Forms.Button
    Friend WithEvents cmdLoeschen As System.Windows.Forms.Button
    Friend WithEvents cmdNeu As System.Windows.Forms.Button
    Friend WithEvents listSchluesselAusg As System.Windows.Forms.ListBox
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents listSchluessel As System.Windows.Forms.ListBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents lblSchlAusgegben As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents lblSchlGes As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents grpVorschau As System.Windows.Forms.GroupBox
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cmdOpenPfad As System.Windows.Forms.Button
    Friend WithEvents inpbildPfad As InputFeld.InputField
    Friend WithEvents FolderBrowserDialog As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents ListView As System.Windows.Forms.ListView
    Friend WithEvents ListViewLargeImageList As System.Windows.Forms.ImageList
    Friend WithEvents ListViewSmallImageList As System.Windows.Forms.ImageList
    Friend WithEvents pictureBoxSelected As System.Windows.Forms.PictureBox
    Friend WithEvents picPreview5 As System.Windows.Forms.PictureBox
    Friend WithEvents picPreview4 As System.Windows.Forms.PictureBox
    Friend WithEvents picPreview3 As System.Windows.Forms.PictureBox
    Friend WithEvents picPreview2 As System.Windows.Forms.PictureBox
    Friend WithEvents picPreview1 As System.Windows.Forms.PictureBox

End Class
