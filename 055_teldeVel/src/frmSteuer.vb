Imports hvwDBCon
Imports quariRa
Imports hvwAllgError

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmSteuer
    Inherits hvwStandardForm

    ''' <summary>
    ''' With no As clause, the constant takes its type, String, from the literal.
    ''' </summary>
    Const int_vers = "#1#"

    ''' <summary>
    ''' Public, so the code that opens the form can set it before showing it.
    ''' </summary>
    Public ListenArt As Art

    ''' <summary>
    ''' The DataTable fields start as Nothing; only the connection objects are created when the form
    ''' is built.
    ''' </summary>
    Dim FaData As DataTable
    ''' <summary>
    ''' Each table has its own connection instance, created by the field initializers before the
    ''' constructor body runs.
    ''' </summary>
    Dim FaCon As New hvwDBCon.hvwDBConNET
    Dim HeData As DataTable
    Dim HeCon As New hvwDBCon.hvwDBConNET
    Dim AdrData As DataTable
    Dim AdrCon As New hvwDBCon.hvwDBConNET
    Dim KkData As DataTable
    Dim KkCon As New hvwDBCon.hvwDBConNET
    Dim Kk2Data As DataTable
    Dim Kk2Con As New hvwDBCon.hvwDBConNET
    Dim Oo2Data As DataTable
    Dim Oo2Con As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' MaData and ObjData have no connection field of their own, unlike the tables above.
    ''' </summary>
    Dim MaData As DataTable
    Dim ObjData As DataTable

    ''' <summary>
    ''' Each ÜbergabeTabelle field has a PDFÜbergabeTabelle twin below with the same suffix, from
    ''' the plain table through Liste to Seite4.
    ''' </summary>
    Dim ÜbergabeTabelle As DataTable
    Dim VoranmViertel As String
    Dim ÜbergabeTabelleListe As DataTable
    Dim ÜbergabeTabelleDifferenzUst As DataTable
    Dim ÜbergabeTabelleKontoDetail As DataTable
    Dim ÜbergabeTabelleSeite1 As DataTable
    Dim ÜbergabeTabelleSeite2 As DataTable
    Dim ÜbergabeTabelleSeite3 As DataTable
    Dim ÜbergabeTabelleSeite4 As DataTable
    Dim PDFÜbergabeTabelle As DataTable
    Dim PDFÜbergabeTabelleListe As DataTable
    Dim PDFÜbergabeTabelleDifferenzUst As DataTable
    Dim PDFÜbergabeTabelleKontoDetail As DataTable
    Dim PDFÜbergabeTabelleSeite1 As DataTable
    Dim PDFÜbergabeTabelleSeite2 As DataTable
    Dim PDFÜbergabeTabelleSeite3 As DataTable
    Dim PDFÜbergabeTabelleSeite4 As DataTable
    Dim UVAJahr As Integer

    Dim bKanzleiVerarb As Boolean = False
    Dim OO_FileEnde As Boolean = False
    Dim AnzObjekteImSammelObjekt As Integer
    Dim VerarbVoranmPeriode As Integer
    Dim ZeileReferat As String
    Dim ZeileSteuerNr As String
    ''' <summary>
    ''' FaText is declared without bounds, so it is Nothing until assigned or ReDim'd, and indexing
    ''' it earlier throws a NullReferenceException.
    ''' </summary>
    Dim FaText() As String
    Dim ZeileFaAdresse1 As String
    Dim ZeileFaAdresse2 As String
    Dim VerarbObjTypus As String
    ''' <summary>
    ''' Without an As clause this field is typed Object, so its uses are late-bound and not
    ''' type-checked at compile time.
    ''' </summary>
    Dim VoranmPeriodeText


    '**** xml-Export

    Public xmlschalter As Boolean
    Public xmlnot As Boolean
    Public xmlanzahlerklaerungen As Integer
    Public xmlausgabecounter As Integer
    ''' <summary>
    ''' VB array bounds are inclusive, so each of these three arrays holds 1,000,001 elements and is
    ''' allocated whenever the form is created.
    ''' </summary>
    Public xmlausgabe(1000000) As String
    Public xmlerklaerungallgA(1000000) As String
    Public xmlausgabecounterbrak(1000000) As Integer
    ''' <summary>
    ''' Typed Object, since there is no As clause.
    ''' </summary>
    Public xmlexportstandart
    ''' <summary>
    ''' XmlSavePfad and xmlkundeninfo are also typed Object, having no As clause.
    ''' </summary>
    Dim XmlSavePfad
    Dim xmlsatznr As Integer
    Dim xmlfastnr As String
    ''' <summary>
    ''' Date fields hold Date.MinValue until assigned, as do VoranmVonDatum and VoranmBisDatum
    ''' further down.
    ''' </summary>
    Dim xmlvondatum As Date
    Dim xmlbisdatum As Date
    Dim xmlkundeninfo
    Dim xmlclose As Boolean
    Dim xmlmand_stnr As String
    Dim xmlmand_fanr As String

    '****

    Public UStSumme1 As Decimal
    ''' <summary>
    ''' These Decimal totals start at zero and are Public, so other code can read or reset them
    ''' between runs.
    ''' </summary>
    Public UStSumme2 As Decimal
    Public UStSummeAbzug As Decimal
    Public UStSumme3Ueb As Decimal
    Public UStSumme3UebBas As Decimal
    Public UStSumme4Stfrei As Decimal
    Public UStSumme5VST As Decimal
    Public ÜbertragMwst As Decimal
    Public GesamtBemess As Decimal

    ''' <summary>
    ''' Inclusive bounds: UStFrei has indices 0 to 60, UstTab and UstTab1 have 0 to 100.
    ''' </summary>
    Public UStFrei(60) As Decimal
    Public UstTab(100) As Decimal
    Public UstTab1(100) As Decimal
    Public UstFreiGesamt As Decimal
    Public USTSummeInner As Decimal
    Public USTSummeInnerBemes As Decimal
    Public UstSumme3UebBemes As Decimal

    Dim ueberschuss As Boolean
    Dim VoranmVonDatum As Date
    Dim VoranmBisDatum As Date

    ''' <summary>
    ''' Controls exist only after InitializeComponent, so no control may be touched earlier.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base form dispose its handle and controls even if disposing
        ' the component container throws.
        Try
            ' InitializeComponent never assigns components, so this Nothing check keeps Dispose
            ' from calling through a null reference. AndAlso also skips the call when disposing is
            ' False.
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
        Me.ObjAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.chkKanzleiVerarb = New System.Windows.Forms.CheckBox()
        Me.inpVonDatum = New InputFeld.InputField()
        Me.lblVonDatum = New System.Windows.Forms.Label()
        Me.lblPerDatum = New System.Windows.Forms.Label()
        Me.inpPerDatum = New InputFeld.InputField()
        Me.lblBisDatum = New System.Windows.Forms.Label()
        Me.inpBisDatum = New InputFeld.InputField()
        Me.lblVoranmDatum = New System.Windows.Forms.Label()
        Me.inpVoranmDatum = New InputFeld.InputField()
        Me.chkDiffAuszuweisen = New System.Windows.Forms.CheckBox()
        Me.chkXMLExport1 = New System.Windows.Forms.CheckBox()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.Designer = New System.Windows.Forms.Button()
        Me.DruckStarten = New System.Windows.Forms.Button()
        Me.cdlgFile = New System.Windows.Forms.SaveFileDialog()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chkSammelAlsEinzelObj = New System.Windows.Forms.CheckBox()
        Me.chkObjRechAnschrift = New System.Windows.Forms.CheckBox()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'ObjAuswahl
        '
        Me.ObjAuswahl.AbDatumEnabled = False
        Me.ObjAuswahl.AuftragJN = False
        Me.ObjAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.AlleListen
        Me.ObjAuswahl.AuswahlNachAdrNr = False
        Me.ObjAuswahl.BeBezeichner = ""
        Me.ObjAuswahl.BisDatumEnabled = False
        Me.ObjAuswahl.BnBezeichner = ""
        Me.ObjAuswahl.DatumBezeichnerAb = ""
        Me.ObjAuswahl.DatumBezeichnerBis = ""
        Me.ObjAuswahl.DebitorKontoAuszug = False
        Me.ObjAuswahl.DebsAlsBe = False
        Me.ObjAuswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.MehrereBereiche
        Me.ObjAuswahl.Fix6StellenErlauben = False
        Me.ObjAuswahl.HesAlsBe = False
        Me.ObjAuswahl.KreditorKontoAuszug = False
        Me.ObjAuswahl.KredsAlsBe = False
        Me.ObjAuswahl.Location = New System.Drawing.Point(18, 33)
        Me.ObjAuswahl.Margin = New System.Windows.Forms.Padding(4)
        Me.ObjAuswahl.Name = "ObjAuswahl"
        Me.ObjAuswahl.ObjBeMit0erHeBeNr = False
        Me.ObjAuswahl.ObjBezeichner = "ObjNummer"
        Me.ObjAuswahl.OrderParamter = ""
        Me.ObjAuswahl.PerDatumBuchungsjahr = 0
        Me.ObjAuswahl.SachkontenAlsBe = False
        Me.ObjAuswahl.SachkontenAuswahl = False
        Me.ObjAuswahl.SachkontenDruck = False
        Me.ObjAuswahl.SelectKlausel = ""
        Me.ObjAuswahl.Size = New System.Drawing.Size(470, 124)
        Me.ObjAuswahl.SubBn = False
        Me.ObjAuswahl.TabellenBezeichner = "ObjDaten"
        Me.ObjAuswahl.TabIndex = 6
        Me.ObjAuswahl.ZusatzParameter = ""
        '
        'chkKanzleiVerarb
        '
        Me.chkKanzleiVerarb.AutoSize = True
        Me.chkKanzleiVerarb.Location = New System.Drawing.Point(410, 408)
        Me.chkKanzleiVerarb.Name = "chkKanzleiVerarb"
        Me.chkKanzleiVerarb.Size = New System.Drawing.Size(193, 17)
        Me.chkKanzleiVerarb.TabIndex = 7
        Me.chkKanzleiVerarb.Text = "Verarbeitung ""Kanzlei"" durchführen"
        Me.chkKanzleiVerarb.UseVisualStyleBackColor = True
        Me.chkKanzleiVerarb.Visible = False
        '
        'inpVonDatum
        '
        Me.inpVonDatum.AnzDezimalzahlen = 0
        Me.inpVonDatum.BearbNummer = 0
        Me.inpVonDatum.Fehlermeldungen = False
        Me.inpVonDatum.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpVonDatum.KeinMinus = False
        Me.inpVonDatum.KeinTausendPkt = False
        Me.inpVonDatum.Location = New System.Drawing.Point(82, 186)
        Me.inpVonDatum.MaxWert = 7.0R
        Me.inpVonDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVonDatum.Name = "inpVonDatum"
        Me.inpVonDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpVonDatum.oldWert = Nothing
        Me.inpVonDatum.Size = New System.Drawing.Size(56, 20)
        Me.inpVonDatum.TabIndex = 8
        Me.inpVonDatum.WertVorStellen = False
        '
        'lblVonDatum
        '
        Me.lblVonDatum.AutoSize = True
        Me.lblVonDatum.Location = New System.Drawing.Point(15, 189)
        Me.lblVonDatum.Name = "lblVonDatum"
        Me.lblVonDatum.Size = New System.Drawing.Size(61, 13)
        Me.lblVonDatum.TabIndex = 9
        Me.lblVonDatum.Text = "von Monat:"
        '
        'lblPerDatum
        '
        Me.lblPerDatum.AutoSize = True
        Me.lblPerDatum.Location = New System.Drawing.Point(15, 211)
        Me.lblPerDatum.Name = "lblPerDatum"
        Me.lblPerDatum.Size = New System.Drawing.Size(58, 13)
        Me.lblPerDatum.TabIndex = 11
        Me.lblPerDatum.Text = "per Monat:"
        '
        'inpPerDatum
        '
        Me.inpPerDatum.AnzDezimalzahlen = 0
        Me.inpPerDatum.BearbNummer = 0
        Me.inpPerDatum.Fehlermeldungen = False
        Me.inpPerDatum.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpPerDatum.KeinMinus = False
        Me.inpPerDatum.KeinTausendPkt = False
        Me.inpPerDatum.Location = New System.Drawing.Point(82, 209)
        Me.inpPerDatum.MaxWert = 7.0R
        Me.inpPerDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpPerDatum.Name = "inpPerDatum"
        Me.inpPerDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpPerDatum.oldWert = Nothing
        Me.inpPerDatum.Size = New System.Drawing.Size(56, 20)
        Me.inpPerDatum.TabIndex = 10
        Me.inpPerDatum.WertVorStellen = False
        '
        'lblBisDatum
        '
        Me.lblBisDatum.AutoSize = True
        Me.lblBisDatum.Location = New System.Drawing.Point(144, 189)
        Me.lblBisDatum.Name = "lblBisDatum"
        Me.lblBisDatum.Size = New System.Drawing.Size(56, 13)
        Me.lblBisDatum.TabIndex = 12
        Me.lblBisDatum.Text = "bis Monat:"
        '
        'inpBisDatum
        '
        Me.inpBisDatum.AnzDezimalzahlen = 0
        Me.inpBisDatum.BearbNummer = 0
        Me.inpBisDatum.Fehlermeldungen = False
        Me.inpBisDatum.FeldType = InputFeld.InputField.EFeldType.DatumMonat
        Me.inpBisDatum.KeinMinus = False
        Me.inpBisDatum.KeinTausendPkt = False
        Me.inpBisDatum.Location = New System.Drawing.Point(206, 186)
        Me.inpBisDatum.MaxWert = 7.0R
        Me.inpBisDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBisDatum.Name = "inpBisDatum"
        Me.inpBisDatum.NullerDatumMitBuchungsJahr = 0
        Me.inpBisDatum.oldWert = Nothing
        Me.inpBisDatum.Size = New System.Drawing.Size(56, 20)
        Me.inpBisDatum.TabIndex = 9
        Me.inpBisDatum.WertVorStellen = False
        '
        'lblVoranmDatum
        '
        Me.lblVoranmDatum.AutoSize = True
        Me.lblVoranmDatum.Location = New System.Drawing.Point(15, 248)
        Me.lblVoranmDatum.Name = "lblVoranmDatum"
        Me.lblVoranmDatum.Size = New System.Drawing.Size(123, 13)
        Me.lblVoranmDatum.TabIndex = 15
        Me.lblVoranmDatum.Text = "Datum in Voranmeldung:"
        '
        'inpVoranmDatum
        '
        Me.inpVoranmDatum.AnzDezimalzahlen = 0
        Me.inpVoranmDatum.BearbNummer = 0
        Me.inpVoranmDatum.Fehlermeldungen = False
        Me.inpVoranmDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpVoranmDatum.KeinMinus = False
        Me.inpVoranmDatum.KeinTausendPkt = False
        Me.inpVoranmDatum.Location = New System.Drawing.Point(144, 245)
        Me.inpVoranmDatum.MaxWert = 10.0R
        Me.inpVoranmDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpVoranmDatum.Name = "inpVoranmDatum"
        Me.inpVoranmDatum.NullerDatumMitBuchungsJahr = 1
        Me.inpVoranmDatum.oldWert = Nothing
        Me.inpVoranmDatum.Size = New System.Drawing.Size(64, 20)
        Me.inpVoranmDatum.TabIndex = 11
        Me.inpVoranmDatum.WertVorStellen = False
        '
        'chkDiffAuszuweisen
        '
        Me.chkDiffAuszuweisen.AutoSize = True
        Me.chkDiffAuszuweisen.Location = New System.Drawing.Point(18, 285)
        Me.chkDiffAuszuweisen.Name = "chkDiffAuszuweisen"
        Me.chkDiffAuszuweisen.Size = New System.Drawing.Size(197, 17)
        Me.chkDiffAuszuweisen.TabIndex = 16
        Me.chkDiffAuszuweisen.Text = "Mwst-Differenzen in Liste ausweisen"
        Me.chkDiffAuszuweisen.UseVisualStyleBackColor = True
        '
        'chkXMLExport1
        '
        Me.chkXMLExport1.AutoSize = True
        Me.chkXMLExport1.Location = New System.Drawing.Point(17, 309)
        Me.chkXMLExport1.Name = "chkXMLExport1"
        Me.chkXMLExport1.Size = New System.Drawing.Size(97, 17)
        Me.chkXMLExport1.TabIndex = 17
        Me.chkXMLExport1.Text = "mit XML-Export"
        Me.chkXMLExport1.UseVisualStyleBackColor = True
        Me.chkXMLExport1.Visible = False
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(15, 360)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 63
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(15, 376)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(334, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 62
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(490, 360)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(86, 37)
        Me.Designer.TabIndex = 61
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(356, 360)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(123, 37)
        Me.DruckStarten.TabIndex = 60
        Me.DruckStarten.Text = "Verarbeitung starten"
        Me.DruckStarten.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label1.Location = New System.Drawing.Point(16, 162)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(563, 13)
        Me.Label1.TabIndex = 100001
        Me.Label1.Text = "Druckoptionen  ________________________________________________________________________________"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label2.Location = New System.Drawing.Point(15, 337)
        Me.Label2.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(565, 13)
        Me.Label2.TabIndex = 100002
        Me.Label2.Text = "Druckaktivitäten  _______________________________________________________________________________"
        '
        'chkSammelAlsEinzelObj
        '
        Me.chkSammelAlsEinzelObj.AutoSize = True
        Me.chkSammelAlsEinzelObj.Location = New System.Drawing.Point(221, 285)
        Me.chkSammelAlsEinzelObj.Name = "chkSammelAlsEinzelObj"
        Me.chkSammelAlsEinzelObj.Size = New System.Drawing.Size(244, 17)
        Me.chkSammelAlsEinzelObj.TabIndex = 100004
        Me.chkSammelAlsEinzelObj.Text = "Objekte in Sammelobjekten einzeln behandeln"
        Me.chkSammelAlsEinzelObj.UseVisualStyleBackColor = True
        '
        'chkObjRechAnschrift
        '
        Me.chkObjRechAnschrift.AutoSize = True
        Me.chkObjRechAnschrift.Location = New System.Drawing.Point(221, 309)
        Me.chkObjRechAnschrift.Name = "chkObjRechAnschrift"
        Me.chkObjRechAnschrift.Size = New System.Drawing.Size(177, 17)
        Me.chkObjRechAnschrift.TabIndex = 100005
        Me.chkObjRechAnschrift.Text = "Rechnungsanschrift lt. Steuernummer verwenden"
        Me.chkObjRechAnschrift.UseVisualStyleBackColor = True
        '
        'frmSteuer
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(667, 451)
        Me.Controls.Add(Me.chkObjRechAnschrift)
        Me.Controls.Add(Me.chkSammelAlsEinzelObj)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.DruckStarten)
        Me.Controls.Add(Me.chkXMLExport1)
        Me.Controls.Add(Me.chkDiffAuszuweisen)
        Me.Controls.Add(Me.lblVoranmDatum)
        Me.Controls.Add(Me.inpVoranmDatum)
        Me.Controls.Add(Me.inpBisDatum)
        Me.Controls.Add(Me.lblBisDatum)
        Me.Controls.Add(Me.lblPerDatum)
        Me.Controls.Add(Me.inpPerDatum)
        Me.Controls.Add(Me.ObjAuswahl)
        Me.Controls.Add(Me.chkKanzleiVerarb)
        Me.Controls.Add(Me.lblVonDatum)
        Me.Controls.Add(Me.inpVonDatum)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmSteuer"
        Me.Text = "frmSteuer"
        Me.Controls.SetChildIndex(Me.inpVonDatum, 0)
        Me.Controls.SetChildIndex(Me.lblVonDatum, 0)
        Me.Controls.SetChildIndex(Me.chkKanzleiVerarb, 0)
        Me.Controls.SetChildIndex(Me.ObjAuswahl, 0)
        Me.Controls.SetChildIndex(Me.inpPerDatum, 0)
        Me.Controls.SetChildIndex(Me.lblPerDatum, 0)
        Me.Controls.SetChildIndex(Me.lblBisDatum, 0)
        Me.Controls.SetChildIndex(Me.inpBisDatum, 0)
        Me.Controls.SetChildIndex(Me.inpVoranmDatum, 0)
        Me.Controls.SetChildIndex(Me.lblVoranmDatum, 0)
        Me.Controls.SetChildIndex(Me.chkDiffAuszuweisen, 0)
        Me.Controls.SetChildIndex(Me.chkXMLExport1, 0)
        Me.Controls.SetChildIndex(Me.DruckStarten, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label2, 0)
        Me.Controls.SetChildIndex(Me.chkSammelAlsEinzelObj, 0)
        Me.Controls.SetChildIndex(Me.chkObjRechAnschrift, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    ''' <summary>
    ''' InitializeComponent sets it to EingabeArt MehrereBereiche, with TabellenBezeichner ObjDaten
    ''' and ObjBezeichner ObjNummer.
    ''' </summary>
    Friend WithEvents ObjAuswahl As AuswahlObjBeBn.Auswahl
    ''' <summary>
    ''' InitializeComponent sets Visible to False, so the user can tick this only if code shows it.
    ''' </summary>
    Friend WithEvents chkKanzleiVerarb As CheckBox
    ''' <summary>
    ''' TabIndex values 8, 9 and 10 give the tab order von, bis, per. Focus moves from inpVonDatum
    ''' across to inpBisDatum before dropping to inpPerDatum.
    ''' </summary>
    Friend WithEvents inpVonDatum As InputFeld.InputField
    Friend WithEvents lblVonDatum As Label
    Friend WithEvents lblPerDatum As Label
    Friend WithEvents inpPerDatum As InputFeld.InputField
    Friend WithEvents lblBisDatum As Label
    Friend WithEvents inpBisDatum As InputFeld.InputField
    Friend WithEvents lblVoranmDatum As Label
    ''' <summary>
    ''' Unlike the three month fields, this one uses FeldType DatumTag, MaxWert 10 and
    ''' NullerDatumMitBuchungsJahr 1.
    ''' </summary>
    Friend WithEvents inpVoranmDatum As InputFeld.InputField
    Friend WithEvents chkDiffAuszuweisen As CheckBox
    ''' <summary>
    ''' Hidden by InitializeComponent, like chkKanzleiVerarb.
    ''' </summary>
    Friend WithEvents chkXMLExport1 As CheckBox
    Friend WithEvents lblProgress As Label
    ''' <summary>
    ''' Step is 1, and Minimum and Maximum keep their defaults of 0 and 100, so each PerformStep
    ''' advances one unit out of 100.
    ''' </summary>
    Friend WithEvents progBar As ProgressBar
    Friend WithEvents Designer As Button
    ''' <summary>
    ''' Its caption is Verarbeitung starten; WithEvents lets a Handles clause attach its Click
    ''' handler.
    ''' </summary>
    Friend WithEvents DruckStarten As Button
    ''' <summary>
    ''' A SaveFileDialog is a component, not a control, so InitializeComponent creates it but never
    ''' adds it to Controls.
    ''' </summary>
    Friend WithEvents cdlgFile As SaveFileDialog
    ''' <summary>
    ''' TabIndex 100001 and 100002 place Label1 and Label2 after every input in tab order.
    ''' </summary>
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents chkSammelAlsEinzelObj As CheckBox
    ''' <summary>
    ''' The last SetChildIndex call in InitializeComponent moves this checkbox to index 0, so it is
    ''' first in Controls and on top of the z-order.
    ''' </summary>
    Friend WithEvents chkObjRechAnschrift As CheckBox
End Class
