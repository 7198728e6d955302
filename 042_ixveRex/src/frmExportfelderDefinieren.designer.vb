<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmExportfelderDefinieren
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmExportfelderDefinieren))
        Me.lblVorschau = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.grpExportFelder = New System.Windows.Forms.GroupBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.tsNeuesFeld = New System.Windows.Forms.ToolStripButton()
        Me.tsFeldLöschen = New System.Windows.Forms.ToolStripButton()
        Me.tsFeldRauf = New System.Windows.Forms.ToolStripButton()
        Me.tsFeldRunter = New System.Windows.Forms.ToolStripButton()
        Me.tsFeldBearbeiten = New System.Windows.Forms.ToolStripButton()
        Me.lstEigendefintionsFelder = New System.Windows.Forms.ListBox()
        Me.lstBuchungsTabFelder = New System.Windows.Forms.ListBox()
        Me.lstExportDef = New System.Windows.Forms.ListBox()
        Me.grpFelddefinitionen = New System.Windows.Forms.GroupBox()
        Me.inpFAuffuell = New InputFeld.InputField()
        Me.cmbFAusrichtung = New System.Windows.Forms.ComboBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cmbDezimaltrennzeichen = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.chkFTausenderpunkt = New System.Windows.Forms.CheckBox()
        Me.cmbFVorzeichen = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.chkFixerText = New System.Windows.Forms.CheckBox()
        Me.inpFFreierText = New InputFeld.InputField()
        Me.cmbFFeld = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.cmbFNachkomma = New System.Windows.Forms.ComboBox()
        Me.lblKommastellenHeader = New System.Windows.Forms.Label()
        Me.cmbFTyp = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.inpFLen = New InputFeld.InputField()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.inpFZUeberschrift = New InputFeld.InputField()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.cmdNeueBuTabelleAnlegen = New System.Windows.Forms.Button()
        Me.grpExportSatz = New System.Windows.Forms.GroupBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmbDefBezeichnung = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cmbBuchungsTabelle = New System.Windows.Forms.ComboBox()
        Me.cmdNeuerExportSatz = New System.Windows.Forms.Button()
        Me.cmdExportsatzLöschen = New System.Windows.Forms.Button()
        Me.tsSaveEditChanges = New System.Windows.Forms.ToolStripButton()
        Me.tsCancelEditNoSave = New System.Windows.Forms.ToolStripButton()
        Me.grpExportFelder.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.grpFelddefinitionen.SuspendLayout()
        Me.grpExportSatz.SuspendLayout()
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
        'lblVorschau
        '
        Me.lblVorschau.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblVorschau.Enabled = False
        Me.lblVorschau.Location = New System.Drawing.Point(48, 727)
        Me.lblVorschau.Name = "lblVorschau"
        Me.lblVorschau.Size = New System.Drawing.Size(1122, 72)
        Me.lblVorschau.TabIndex = 100003
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(45, 704)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(109, 13)
        Me.Label2.TabIndex = 100004
        Me.Label2.Text = "Vorschau Exportzeile:"
        '
        'grpExportFelder
        '
        Me.grpExportFelder.Controls.Add(Me.ToolStrip1)
        Me.grpExportFelder.Controls.Add(Me.lstEigendefintionsFelder)
        Me.grpExportFelder.Controls.Add(Me.lstBuchungsTabFelder)
        Me.grpExportFelder.Controls.Add(Me.lstExportDef)
        Me.grpExportFelder.Location = New System.Drawing.Point(48, 160)
        Me.grpExportFelder.Name = "grpExportFelder"
        Me.grpExportFelder.Size = New System.Drawing.Size(718, 528)
        Me.grpExportFelder.TabIndex = 100008
        Me.grpExportFelder.TabStop = False
        Me.grpExportFelder.Text = "Export-Felder"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsNeuesFeld, Me.tsFeldLöschen, Me.tsFeldRauf, Me.tsFeldRunter, Me.tsFeldBearbeiten, Me.tsSaveEditChanges, Me.tsCancelEditNoSave})
        Me.ToolStrip1.Location = New System.Drawing.Point(3, 16)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(712, 25)
        Me.ToolStrip1.TabIndex = 100011
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'tsNeuesFeld
        '
        Me.tsNeuesFeld.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsNeuesFeld.Image = CType(resources.GetObject("tsNeuesFeld.Image"), System.Drawing.Image)
        Me.tsNeuesFeld.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsNeuesFeld.Name = "tsNeuesFeld"
        Me.tsNeuesFeld.Size = New System.Drawing.Size(23, 22)
        Me.tsNeuesFeld.Text = "Neues Feld"
        '
        'tsFeldLöschen
        '
        Me.tsFeldLöschen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsFeldLöschen.Image = CType(resources.GetObject("tsFeldLöschen.Image"), System.Drawing.Image)
        Me.tsFeldLöschen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsFeldLöschen.Name = "tsFeldLöschen"
        Me.tsFeldLöschen.Size = New System.Drawing.Size(23, 22)
        Me.tsFeldLöschen.Text = "Feld löschen"
        '
        'tsFeldRauf
        '
        Me.tsFeldRauf.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsFeldRauf.Image = CType(resources.GetObject("tsFeldRauf.Image"), System.Drawing.Image)
        Me.tsFeldRauf.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsFeldRauf.Name = "tsFeldRauf"
        Me.tsFeldRauf.Size = New System.Drawing.Size(23, 22)
        Me.tsFeldRauf.Text = "Feld nach oben"
        '
        'tsFeldRunter
        '
        Me.tsFeldRunter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsFeldRunter.Image = CType(resources.GetObject("tsFeldRunter.Image"), System.Drawing.Image)
        Me.tsFeldRunter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsFeldRunter.Name = "tsFeldRunter"
        Me.tsFeldRunter.Size = New System.Drawing.Size(23, 22)
        Me.tsFeldRunter.Text = "Feld nach unten"
        '
        'tsFeldBearbeiten
        '
        Me.tsFeldBearbeiten.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsFeldBearbeiten.Image = CType(resources.GetObject("tsFeldBearbeiten.Image"), System.Drawing.Image)
        Me.tsFeldBearbeiten.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsFeldBearbeiten.Name = "tsFeldBearbeiten"
        Me.tsFeldBearbeiten.Size = New System.Drawing.Size(23, 22)
        Me.tsFeldBearbeiten.Text = "Feld bearbeiten"
        '
        'lstEigendefintionsFelder
        '
        Me.lstEigendefintionsFelder.FormattingEnabled = True
        Me.lstEigendefintionsFelder.Location = New System.Drawing.Point(396, 362)
        Me.lstEigendefintionsFelder.Name = "lstEigendefintionsFelder"
        Me.lstEigendefintionsFelder.Size = New System.Drawing.Size(301, 147)
        Me.lstEigendefintionsFelder.TabIndex = 100010
        '
        'lstBuchungsTabFelder
        '
        Me.lstBuchungsTabFelder.FormattingEnabled = True
        Me.lstBuchungsTabFelder.Location = New System.Drawing.Point(396, 50)
        Me.lstBuchungsTabFelder.Name = "lstBuchungsTabFelder"
        Me.lstBuchungsTabFelder.Size = New System.Drawing.Size(301, 303)
        Me.lstBuchungsTabFelder.TabIndex = 100009
        '
        'lstExportDef
        '
        Me.lstExportDef.FormattingEnabled = True
        Me.lstExportDef.Location = New System.Drawing.Point(19, 50)
        Me.lstExportDef.Name = "lstExportDef"
        Me.lstExportDef.Size = New System.Drawing.Size(361, 459)
        Me.lstExportDef.TabIndex = 100008
        '
        'grpFelddefinitionen
        '
        Me.grpFelddefinitionen.Controls.Add(Me.inpFAuffuell)
        Me.grpFelddefinitionen.Controls.Add(Me.cmbFAusrichtung)
        Me.grpFelddefinitionen.Controls.Add(Me.Label5)
        Me.grpFelddefinitionen.Controls.Add(Me.cmbDezimaltrennzeichen)
        Me.grpFelddefinitionen.Controls.Add(Me.Label4)
        Me.grpFelddefinitionen.Controls.Add(Me.chkFTausenderpunkt)
        Me.grpFelddefinitionen.Controls.Add(Me.cmbFVorzeichen)
        Me.grpFelddefinitionen.Controls.Add(Me.Label3)
        Me.grpFelddefinitionen.Controls.Add(Me.Label21)
        Me.grpFelddefinitionen.Controls.Add(Me.chkFixerText)
        Me.grpFelddefinitionen.Controls.Add(Me.inpFFreierText)
        Me.grpFelddefinitionen.Controls.Add(Me.cmbFFeld)
        Me.grpFelddefinitionen.Controls.Add(Me.Label20)
        Me.grpFelddefinitionen.Controls.Add(Me.cmbFNachkomma)
        Me.grpFelddefinitionen.Controls.Add(Me.lblKommastellenHeader)
        Me.grpFelddefinitionen.Controls.Add(Me.cmbFTyp)
        Me.grpFelddefinitionen.Controls.Add(Me.Label19)
        Me.grpFelddefinitionen.Controls.Add(Me.inpFLen)
        Me.grpFelddefinitionen.Controls.Add(Me.Label18)
        Me.grpFelddefinitionen.Controls.Add(Me.inpFZUeberschrift)
        Me.grpFelddefinitionen.Controls.Add(Me.Label16)
        Me.grpFelddefinitionen.Enabled = False
        Me.grpFelddefinitionen.Location = New System.Drawing.Point(775, 160)
        Me.grpFelddefinitionen.Name = "grpFelddefinitionen"
        Me.grpFelddefinitionen.Size = New System.Drawing.Size(395, 353)
        Me.grpFelddefinitionen.TabIndex = 100009
        Me.grpFelddefinitionen.TabStop = False
        Me.grpFelddefinitionen.Text = "Feldeigenschaften definieren:"
        '
        'inpFAuffuell
        '
        Me.inpFAuffuell.AnzDezimalzahlen = 0
        Me.inpFAuffuell.BearbNummer = 0
        Me.inpFAuffuell.Fehlermeldungen = False
        Me.inpFAuffuell.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpFAuffuell.KeinMinus = True
        Me.inpFAuffuell.KeinTausendPkt = True
        Me.inpFAuffuell.Location = New System.Drawing.Point(343, 238)
        Me.inpFAuffuell.MaxWert = 1.0R
        Me.inpFAuffuell.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpFAuffuell.Name = "inpFAuffuell"
        Me.inpFAuffuell.NullerDatumMitBuchungsJahr = 0
        Me.inpFAuffuell.oldWert = Nothing
        Me.inpFAuffuell.Size = New System.Drawing.Size(30, 20)
        Me.inpFAuffuell.TabIndex = 40
        Me.inpFAuffuell.WertVorStellen = False
        '
        'cmbFAusrichtung
        '
        Me.cmbFAusrichtung.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFAusrichtung.FormattingEnabled = True
        Me.cmbFAusrichtung.Location = New System.Drawing.Point(32, 239)
        Me.cmbFAusrichtung.Name = "cmbFAusrichtung"
        Me.cmbFAusrichtung.Size = New System.Drawing.Size(92, 21)
        Me.cmbFAusrichtung.TabIndex = 39
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(29, 222)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(66, 13)
        Me.Label5.TabIndex = 38
        Me.Label5.Text = "Ausrichtung:"
        '
        'cmbDezimaltrennzeichen
        '
        Me.cmbDezimaltrennzeichen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDezimaltrennzeichen.FormattingEnabled = True
        Me.cmbDezimaltrennzeichen.Location = New System.Drawing.Point(94, 303)
        Me.cmbDezimaltrennzeichen.Name = "cmbDezimaltrennzeichen"
        Me.cmbDezimaltrennzeichen.Size = New System.Drawing.Size(41, 21)
        Me.cmbDezimaltrennzeichen.TabIndex = 37
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(91, 272)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(111, 13)
        Me.Label4.TabIndex = 36
        Me.Label4.Text = "Dezimaltrennzeichen :"
        '
        'chkFTausenderpunkt
        '
        Me.chkFTausenderpunkt.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkFTausenderpunkt.Location = New System.Drawing.Point(295, 285)
        Me.chkFTausenderpunkt.Name = "chkFTausenderpunkt"
        Me.chkFTausenderpunkt.Size = New System.Drawing.Size(78, 44)
        Me.chkFTausenderpunkt.TabIndex = 35
        Me.chkFTausenderpunkt.Text = "Tausender - Punkt:"
        Me.chkFTausenderpunkt.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.chkFTausenderpunkt.UseVisualStyleBackColor = True
        '
        'cmbFVorzeichen
        '
        Me.cmbFVorzeichen.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFVorzeichen.FormattingEnabled = True
        Me.cmbFVorzeichen.Location = New System.Drawing.Point(141, 303)
        Me.cmbFVorzeichen.Name = "cmbFVorzeichen"
        Me.cmbFVorzeichen.Size = New System.Drawing.Size(144, 21)
        Me.cmbFVorzeichen.TabIndex = 34
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(138, 285)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(63, 13)
        Me.Label3.TabIndex = 33
        Me.Label3.Text = "Vorzeichen:"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(292, 222)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(81, 13)
        Me.Label21.TabIndex = 31
        Me.Label21.Text = "Auffüll-Zeichen:"
        '
        'chkFixerText
        '
        Me.chkFixerText.AutoSize = True
        Me.chkFixerText.Location = New System.Drawing.Point(32, 159)
        Me.chkFixerText.Name = "chkFixerText"
        Me.chkFixerText.Size = New System.Drawing.Size(75, 17)
        Me.chkFixerText.TabIndex = 30
        Me.chkFixerText.Text = "Fixer Text:"
        Me.chkFixerText.UseVisualStyleBackColor = True
        '
        'inpFFreierText
        '
        Me.inpFFreierText.AnzDezimalzahlen = 0
        Me.inpFFreierText.BearbNummer = 0
        Me.inpFFreierText.Enabled = False
        Me.inpFFreierText.Fehlermeldungen = False
        Me.inpFFreierText.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpFFreierText.KeinMinus = False
        Me.inpFFreierText.KeinTausendPkt = False
        Me.inpFFreierText.Location = New System.Drawing.Point(32, 182)
        Me.inpFFreierText.MaxWert = 50.0R
        Me.inpFFreierText.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpFFreierText.Name = "inpFFreierText"
        Me.inpFFreierText.NullerDatumMitBuchungsJahr = 0
        Me.inpFFreierText.oldWert = Nothing
        Me.inpFFreierText.Size = New System.Drawing.Size(341, 20)
        Me.inpFFreierText.TabIndex = 29
        Me.inpFFreierText.WertVorStellen = False
        '
        'cmbFFeld
        '
        Me.cmbFFeld.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFFeld.Enabled = False
        Me.cmbFFeld.FormattingEnabled = True
        Me.cmbFFeld.Location = New System.Drawing.Point(32, 110)
        Me.cmbFFeld.Name = "cmbFFeld"
        Me.cmbFFeld.Size = New System.Drawing.Size(253, 21)
        Me.cmbFFeld.TabIndex = 28
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(29, 94)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(77, 13)
        Me.Label20.TabIndex = 27
        Me.Label20.Text = "Feld-Definition:"
        '
        'cmbFNachkomma
        '
        Me.cmbFNachkomma.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFNachkomma.FormattingEnabled = True
        Me.cmbFNachkomma.Location = New System.Drawing.Point(32, 303)
        Me.cmbFNachkomma.Name = "cmbFNachkomma"
        Me.cmbFNachkomma.Size = New System.Drawing.Size(57, 21)
        Me.cmbFNachkomma.TabIndex = 26
        '
        'lblKommastellenHeader
        '
        Me.lblKommastellenHeader.AutoSize = True
        Me.lblKommastellenHeader.Location = New System.Drawing.Point(28, 285)
        Me.lblKommastellenHeader.Name = "lblKommastellenHeader"
        Me.lblKommastellenHeader.Size = New System.Drawing.Size(75, 13)
        Me.lblKommastellenHeader.TabIndex = 25
        Me.lblKommastellenHeader.Text = "Kommastellen:"
        '
        'cmbFTyp
        '
        Me.cmbFTyp.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbFTyp.FormattingEnabled = True
        Me.cmbFTyp.Location = New System.Drawing.Point(141, 239)
        Me.cmbFTyp.Name = "cmbFTyp"
        Me.cmbFTyp.Size = New System.Drawing.Size(144, 21)
        Me.cmbFTyp.TabIndex = 24
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(138, 222)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(42, 13)
        Me.Label19.TabIndex = 23
        Me.Label19.Text = "Format:"
        '
        'inpFLen
        '
        Me.inpFLen.AnzDezimalzahlen = 0
        Me.inpFLen.BearbNummer = 0
        Me.inpFLen.Fehlermeldungen = False
        Me.inpFLen.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpFLen.KeinMinus = True
        Me.inpFLen.KeinTausendPkt = True
        Me.inpFLen.Location = New System.Drawing.Point(343, 110)
        Me.inpFLen.MaxWert = 5.0R
        Me.inpFLen.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpFLen.Name = "inpFLen"
        Me.inpFLen.NullerDatumMitBuchungsJahr = 0
        Me.inpFLen.oldWert = Nothing
        Me.inpFLen.Size = New System.Drawing.Size(30, 20)
        Me.inpFLen.TabIndex = 22
        Me.inpFLen.WertVorStellen = False
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(310, 94)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(63, 13)
        Me.Label18.TabIndex = 21
        Me.Label18.Text = "Feld-Länge:"
        '
        'inpFZUeberschrift
        '
        Me.inpFZUeberschrift.AnzDezimalzahlen = 0
        Me.inpFZUeberschrift.BearbNummer = 0
        Me.inpFZUeberschrift.Fehlermeldungen = False
        Me.inpFZUeberschrift.FeldType = InputFeld.InputField.EFeldType.Text
        Me.inpFZUeberschrift.KeinMinus = False
        Me.inpFZUeberschrift.KeinTausendPkt = False
        Me.inpFZUeberschrift.Location = New System.Drawing.Point(32, 55)
        Me.inpFZUeberschrift.MaxWert = 50.0R
        Me.inpFZUeberschrift.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpFZUeberschrift.Name = "inpFZUeberschrift"
        Me.inpFZUeberschrift.NullerDatumMitBuchungsJahr = 0
        Me.inpFZUeberschrift.oldWert = Nothing
        Me.inpFZUeberschrift.Size = New System.Drawing.Size(341, 20)
        Me.inpFZUeberschrift.TabIndex = 20
        Me.inpFZUeberschrift.WertVorStellen = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(29, 39)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(59, 13)
        Me.Label16.TabIndex = 19
        Me.Label16.Text = "Feld-Inhalt:"
        '
        'cmdNeueBuTabelleAnlegen
        '
        Me.cmdNeueBuTabelleAnlegen.Location = New System.Drawing.Point(1032, 65)
        Me.cmdNeueBuTabelleAnlegen.Name = "cmdNeueBuTabelleAnlegen"
        Me.cmdNeueBuTabelleAnlegen.Size = New System.Drawing.Size(108, 23)
        Me.cmdNeueBuTabelleAnlegen.TabIndex = 100010
        Me.cmdNeueBuTabelleAnlegen.Text = "Neue BU Tabelle"
        Me.cmdNeueBuTabelleAnlegen.UseVisualStyleBackColor = True
        Me.cmdNeueBuTabelleAnlegen.Visible = False
        '
        'grpExportSatz
        '
        Me.grpExportSatz.Controls.Add(Me.Label6)
        Me.grpExportSatz.Controls.Add(Me.cmbDefBezeichnung)
        Me.grpExportSatz.Controls.Add(Me.Label1)
        Me.grpExportSatz.Controls.Add(Me.cmbBuchungsTabelle)
        Me.grpExportSatz.Location = New System.Drawing.Point(48, 72)
        Me.grpExportSatz.Name = "grpExportSatz"
        Me.grpExportSatz.Size = New System.Drawing.Size(978, 75)
        Me.grpExportSatz.TabIndex = 100011
        Me.grpExportSatz.TabStop = False
        Me.grpExportSatz.Text = "Export-Satz"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(16, 20)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 13)
        Me.Label6.TabIndex = 100005
        Me.Label6.Text = "Exportsätze:"
        '
        'cmbDefBezeichnung
        '
        Me.cmbDefBezeichnung.FormattingEnabled = True
        Me.cmbDefBezeichnung.Location = New System.Drawing.Point(19, 41)
        Me.cmbDefBezeichnung.Name = "cmbDefBezeichnung"
        Me.cmbDefBezeichnung.Size = New System.Drawing.Size(361, 21)
        Me.cmbDefBezeichnung.TabIndex = 100004
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(393, 20)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(135, 13)
        Me.Label1.TabIndex = 100003
        Me.Label1.Text = "Exportiere Buchungen aus:"
        '
        'cmbBuchungsTabelle
        '
        Me.cmbBuchungsTabelle.Enabled = False
        Me.cmbBuchungsTabelle.FormattingEnabled = True
        Me.cmbBuchungsTabelle.Location = New System.Drawing.Point(396, 41)
        Me.cmbBuchungsTabelle.Name = "cmbBuchungsTabelle"
        Me.cmbBuchungsTabelle.Size = New System.Drawing.Size(198, 21)
        Me.cmbBuchungsTabelle.TabIndex = 100002
        '
        'cmdNeuerExportSatz
        '
        Me.cmdNeuerExportSatz.Location = New System.Drawing.Point(1032, 124)
        Me.cmdNeuerExportSatz.Name = "cmdNeuerExportSatz"
        Me.cmdNeuerExportSatz.Size = New System.Drawing.Size(116, 23)
        Me.cmdNeuerExportSatz.TabIndex = 100012
        Me.cmdNeuerExportSatz.Text = "Neuer Export-Satz"
        Me.cmdNeuerExportSatz.UseVisualStyleBackColor = True
        '
        'cmdExportsatzLöschen
        '
        Me.cmdExportsatzLöschen.Location = New System.Drawing.Point(1032, 97)
        Me.cmdExportsatzLöschen.Name = "cmdExportsatzLöschen"
        Me.cmdExportsatzLöschen.Size = New System.Drawing.Size(116, 23)
        Me.cmdExportsatzLöschen.TabIndex = 100013
        Me.cmdExportsatzLöschen.Text = "Export-Satz löschen"
        Me.cmdExportsatzLöschen.UseVisualStyleBackColor = True
        '
        'tsSaveEditChanges
        '
        Me.tsSaveEditChanges.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsSaveEditChanges.Enabled = False
        Me.tsSaveEditChanges.Image = CType(resources.GetObject("tsSaveEditChanges.Image"), System.Drawing.Image)
        Me.tsSaveEditChanges.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsSaveEditChanges.Name = "tsSaveEditChanges"
        Me.tsSaveEditChanges.Size = New System.Drawing.Size(23, 22)
        Me.tsSaveEditChanges.Text = "Änderungen speichern"
        '
        'tsCancelEditNoSave
        '
        Me.tsCancelEditNoSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsCancelEditNoSave.Enabled = False
        Me.tsCancelEditNoSave.Image = CType(resources.GetObject("tsCancelEditNoSave.Image"), System.Drawing.Image)
        Me.tsCancelEditNoSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsCancelEditNoSave.Name = "tsCancelEditNoSave"
        Me.tsCancelEditNoSave.Size = New System.Drawing.Size(23, 22)
        Me.tsCancelEditNoSave.Text = "Änderungen verwerfen"
        '
        'frmExportfelderDefinieren
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1228, 822)
        Me.Controls.Add(Me.cmdExportsatzLöschen)
        Me.Controls.Add(Me.cmdNeuerExportSatz)
        Me.Controls.Add(Me.grpExportSatz)
        Me.Controls.Add(Me.cmdNeueBuTabelleAnlegen)
        Me.Controls.Add(Me.grpFelddefinitionen)
        Me.Controls.Add(Me.grpExportFelder)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.lblVorschau)
        Me.Name = "frmExportfelderDefinieren"
        Me.Text = "frmExportfelderDefinieren"
        Me.Controls.SetChildIndex(Me.lblVorschau, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.grpExportFelder, 0)
        Me.Controls.SetChildIndex(Me.grpFelddefinitionen, 0)
        Me.Controls.SetChildIndex(Me.cmdNeueBuTabelleAnlegen, 0)
        Me.Controls.SetChildIndex(Me.grpExportSatz, 0)
        Me.Controls.SetChildIndex(Me.cmdNeuerExportSatz, 0)
        Me.Controls.SetChildIndex(Me.cmdExportsatzLöschen, 0)
        Me.grpExportFelder.ResumeLayout(False)
        Me.grpExportFelder.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.grpFelddefinitionen.ResumeLayout(False)
        Me.grpFelddefinitionen.PerformLayout()
        Me.grpExportSatz.ResumeLayout(False)
        Me.grpExportSatz.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblVorschau As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents grpExportFelder As System.Windows.Forms.GroupBox
    Friend WithEvents lstEigendefintionsFelder As System.Windows.Forms.ListBox
    Friend WithEvents lstBuchungsTabFelder As System.Windows.Forms.ListBox
    Friend WithEvents lstExportDef As System.Windows.Forms.ListBox
    Friend WithEvents grpFelddefinitionen As System.Windows.Forms.GroupBox
    Friend WithEvents cmbDezimaltrennzeichen As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents chkFTausenderpunkt As System.Windows.Forms.CheckBox
    Friend WithEvents cmbFVorzeichen As System.Windows.Forms.ComboBox
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents chkFixerText As System.Windows.Forms.CheckBox
    Friend WithEvents inpFFreierText As InputFeld.InputField
    Friend WithEvents cmbFFeld As System.Windows.Forms.ComboBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents cmbFNachkomma As System.Windows.Forms.ComboBox
    Friend WithEvents lblKommastellenHeader As System.Windows.Forms.Label
    Friend WithEvents cmbFTyp As System.Windows.Forms.ComboBox
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents inpFLen As InputFeld.InputField
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents inpFZUeberschrift As InputFeld.InputField
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents cmbFAusrichtung As System.Windows.Forms.ComboBox
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents inpFAuffuell As InputFeld.InputField
    Friend WithEvents cmdNeueBuTabelleAnlegen As System.Windows.Forms.Button
    Friend WithEvents grpExportSatz As System.Windows.Forms.GroupBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents cmbDefBezeichnung As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cmbBuchungsTabelle As System.Windows.Forms.ComboBox
    Friend WithEvents cmdNeuerExportSatz As System.Windows.Forms.Button
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents tsNeuesFeld As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsFeldLöschen As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsFeldRauf As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsFeldRunter As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsFeldBearbeiten As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdExportsatzLöschen As System.Windows.Forms.Button
    Friend WithEvents tsSaveEditChanges As System.Windows.Forms.ToolStripButton
    Friend WithEvents tsCancelEditNoSave As System.Windows.Forms.ToolStripButton
End Class
