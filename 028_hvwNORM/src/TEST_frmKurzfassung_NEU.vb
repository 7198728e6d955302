Option Strict On
Option Explicit On
Option Infer Off

Imports quariRa.quariRa
Imports hvwAllgError.hvwAllgError
Imports hvwZwInfo
Imports combit.ListLabel24

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class TEST_frmKurzfassung_NEU
    Inherits quariRa.hvwStandardForm

    '---------------------------------------------------------------------------------------------------------
    Dim AeData As DataTable
    ''' <summary>
    ''' Each DataTable field in this block has its own hvwDBConNET field with the same prefix, for
    ''' example BkPosData with BkPosCon, and every connection object is created when the form is
    ''' constructed, before InitializeComponent runs.
    ''' </summary>
    Private AeCon As New hvwDBCon.hvwDBConNET
    Dim BkPosData As DataTable
    Private BkPosCon As New hvwDBCon.hvwDBConNET
    Dim ObjData As DataTable
    Private ObjCon As New hvwDBCon.hvwDBConNET
    Dim VoData As DataTable
    Private VoCon As New hvwDBCon.hvwDBConNET
    Dim KkDataAllg As DataTable
    Private KkConAllg As New hvwDBCon.hvwDBConNET
    Dim KkDataABW As DataTable
    Private KkConABW As New hvwDBCon.hvwDBConNET
    Dim KkBlockDataAllg As DataTable
    Private KkBlockConAllg As New hvwDBCon.hvwDBConNET
    Dim KkBlockDataABW As DataTable
    Private KkBlockConABW As New hvwDBCon.hvwDBConNET
    Dim ASLData As DataTable
    Private ASLCon As New hvwDBCon.hvwDBConNET
    Dim BSLData As DataTable
    Private BSLCon As New hvwDBCon.hvwDBConNET
    Dim AbrData As DataTable
    Private AbrCon As New hvwDBCon.hvwDBConNET
    Private BKBlockPosData As DataTable
    Private BkBlockPosCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' MaData is the only table in this block without a connection field of its own.
    ''' </summary>
    Dim MaData As DataTable
    '---------------------------------------------------------------------------------------------------------
    Dim ÜbergabeTabelleBasis As DataTable
    ''' <summary>
    ''' The seven ÜbergabeTabelle fields share their suffixes, Basis through ErgebnisUstBasen, with
    ''' the seven PDFÜbergabeTabelle fields below, so adding a table to one set usually means adding
    ''' the matching field to the other.
    ''' </summary>
    Dim ÜbergabeTabelleAufteilungSchlüssel As DataTable
    Dim ÜbergabeTabelleAufstellungKosten As DataTable
    Dim ÜbergabeTabelleGesamtAufwand As DataTable
    Dim ÜbergabeTabelleAkontoVorschreibung As DataTable
    Dim ÜbergabeTabelleGutschrift As DataTable
    Dim ÜbergabeTabelleErgebnisUstBasen As DataTable
    Dim BeData As DataTable
    '---------------------------------------------------------------------------------------------------------
    Dim design2 As Boolean = False 'wenn false dann 'original-Design
    ''' <summary>
    ''' KeinSVVorperiode and NachverrPoInAkonto have the same names as the two checkboxes in the
    ''' Variante group box, chkKeinSvVorperiode and chkNachverrPoInAkonto.
    ''' </summary>
    Dim KeinSVVorperiode As Boolean
    Dim NachverrPoInAkonto As Boolean
    Dim VerarbAbgebrochen As Boolean
    Dim EdvNr As String
    Dim VerarbBuchjahr As Integer
    Dim AbrVonDatum As DateTime
    Dim AbrBisDatum As DateTime
    Dim DurchführDatum As DateTime
    Dim AuswahlMonstatus As DateTime
    Dim AbrBisJJJJ As Integer
    Dim AbrVorJJJJ As Integer
    '-Standard-MwStSätze zu Bearbeitungsbeginn, sind aber unterschiedlich je nach Buchungsjahr lt. Art.7 Abs.4 UStG
    Dim MwstSaetze As quariRa.quariRa.MwstSatzTyp()
    ''' <summary>
    ''' VB array bounds are upper bounds, so this declares seven rates with indices 0 to 6.
    ''' </summary>
    Dim MWSTsatz(6) As Decimal
    ''' <summary>
    ''' This flag is declared next to the two rate arrays above, MwstSaetze and the seven-slot
    ''' MWSTsatz.
    ''' </summary>
    Dim SaetzeVonDBHolen As Boolean
    '---------------------------------------------------------------------------------------------------------
    Private ObjVar As ObjVariablen
    Private BnVar As BnVariablen
    Private Anschrift As AnschrObj
    '---------------------------------------------------------------------------------------------------------
    Private PDFÜbergabeTabelleBasis As DataTable
    Private PDFÜbergabeTabelleAufteilungSchlüssel As DataTable
    Private PDFÜbergabeTabelleAufstellungKosten As DataTable
    Private PDFÜbergabeTabelleGesamtAufwand As DataTable
    Private PDFÜbergabeTabelleAkontoVorschreibung As DataTable
    Private PDFÜbergabeTabelleGutschrift As DataTable
    Private PDFÜbergabeTabelleErgebnisUstBasen As DataTable
    '---------------------------------------------------------------------------------------------------------
    Dim SchlBezeichnung As String
    Dim SchlDezimalAnz As Integer
    Dim SaldoVortrÜbAusgegeben As Boolean
    Dim BlockSchlPos As Integer
    '---------------------------------------------------------------------------------------------------------
    Public Sub New()
        ' InitializeComponent runs after the base constructor, so the inherited imgToolstrip
        ' already exists when its images are keyed.
        MyBase.New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes sure the base form is still disposed even if disposing the
        ' component container throws.
        Try
            ' components stays Nothing when the designer created no components. When disposing is
            ' False, managed objects must not be touched.
            If disposing AndAlso components IsNot Nothing Then
                ' Disposing the container also disposes each component the designer registered in
                ' it.
                components.Dispose()
            End If
        Finally
            ' Passing disposing on lets the base form release its own controls on the explicit
            ' path and skip managed cleanup on the finalizer path.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TEST_frmKurzfassung_NEU))
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Designer = New System.Windows.Forms.Button()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.DruckStarten = New System.Windows.Forms.Button()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkKeinSvVorperiode = New System.Windows.Forms.CheckBox()
        Me.chkNachverrPoInAkonto = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.inpDurchfDatum = New InputFeld.InputField()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.inpBkAbrJahr = New InputFeld.InputField()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.BeAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.Designer2 = New System.Windows.Forms.Button()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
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
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label4.Location = New System.Drawing.Point(9, 272)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(565, 13)
        Me.Label4.TabIndex = 100010
        Me.Label4.Text = "Druckaktivitäten  _______________________________________________________________________________"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label1.Location = New System.Drawing.Point(10, 143)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(563, 13)
        Me.Label1.TabIndex = 100009
        Me.Label1.Text = "Druckoptionen  ________________________________________________________________________________"
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(494, 298)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(76, 34)
        Me.Designer.TabIndex = 100008
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        Me.Designer.Visible = False
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(10, 296)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 100007
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(10, 311)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(338, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 100006
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(357, 298)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(123, 34)
        Me.DruckStarten.TabIndex = 100005
        Me.DruckStarten.Text = "Verarbeitung starten"
        Me.DruckStarten.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.GroupBox2.Controls.Add(Me.chkKeinSvVorperiode)
        Me.GroupBox2.Controls.Add(Me.chkNachverrPoInAkonto)
        Me.GroupBox2.Location = New System.Drawing.Point(243, 172)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(236, 84)
        Me.GroupBox2.TabIndex = 100004
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Variante"
        '
        'chkKeinSvVorperiode
        '
        Me.chkKeinSvVorperiode.AutoSize = True
        Me.chkKeinSvVorperiode.Location = New System.Drawing.Point(6, 55)
        Me.chkKeinSvVorperiode.Name = "chkKeinSvVorperiode"
        Me.chkKeinSvVorperiode.Size = New System.Drawing.Size(220, 17)
        Me.chkKeinSvVorperiode.TabIndex = 5
        Me.chkKeinSvVorperiode.Text = "k e i n  ""Saldo zum Ende der Vorperiode"""
        Me.chkKeinSvVorperiode.UseVisualStyleBackColor = True
        '
        'chkNachverrPoInAkonto
        '
        Me.chkNachverrPoInAkonto.AutoSize = True
        Me.chkNachverrPoInAkonto.Location = New System.Drawing.Point(6, 19)
        Me.chkNachverrPoInAkonto.Name = "chkNachverrPoInAkonto"
        Me.chkNachverrPoInAkonto.Size = New System.Drawing.Size(216, 30)
        Me.chkNachverrPoInAkonto.TabIndex = 4
        Me.chkNachverrPoInAkonto.Text = "Nachverrechnungsposten in" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "BK-Abrechnungs-Akonto miteinbeziehen"
        Me.chkNachverrPoInAkonto.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.GroupBox1.Controls.Add(Me.inpDurchfDatum)
        Me.GroupBox1.Controls.Add(Me.Label3)
        Me.GroupBox1.Controls.Add(Me.inpBkAbrJahr)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Location = New System.Drawing.Point(12, 172)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(225, 85)
        Me.GroupBox1.TabIndex = 100003
        Me.GroupBox1.TabStop = False
        '
        'inpDurchfDatum
        '
        Me.inpDurchfDatum.AnzDezimalzahlen = 0
        Me.inpDurchfDatum.BearbNummer = 0
        Me.inpDurchfDatum.Fehlermeldungen = False
        Me.inpDurchfDatum.FeldType = InputFeld.InputField.EFeldType.DatumTag
        Me.inpDurchfDatum.KeinMinus = False
        Me.inpDurchfDatum.KeinTausendPkt = False
        Me.inpDurchfDatum.Location = New System.Drawing.Point(122, 42)
        Me.inpDurchfDatum.MaxWert = 10.0R
        Me.inpDurchfDatum.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpDurchfDatum.Name = "inpDurchfDatum"
        Me.inpDurchfDatum.NullerDatumMitBuchungsJahr = 1
        Me.inpDurchfDatum.oldWert = Nothing
        Me.inpDurchfDatum.Size = New System.Drawing.Size(90, 20)
        Me.inpDurchfDatum.TabIndex = 17
        Me.inpDurchfDatum.WertVorStellen = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 45)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(113, 13)
        Me.Label3.TabIndex = 16
        Me.Label3.Text = "Datum in Abrechnung:"
        '
        'inpBkAbrJahr
        '
        Me.inpBkAbrJahr.AnzDezimalzahlen = 0
        Me.inpBkAbrJahr.BearbNummer = 0
        Me.inpBkAbrJahr.Fehlermeldungen = False
        Me.inpBkAbrJahr.FeldType = InputFeld.InputField.EFeldType.Betrag
        Me.inpBkAbrJahr.KeinMinus = True
        Me.inpBkAbrJahr.KeinTausendPkt = True
        Me.inpBkAbrJahr.Location = New System.Drawing.Point(122, 16)
        Me.inpBkAbrJahr.MaxWert = 4.0R
        Me.inpBkAbrJahr.MinWert = New Decimal(New Integer() {0, 0, 0, 0})
        Me.inpBkAbrJahr.Name = "inpBkAbrJahr"
        Me.inpBkAbrJahr.NullerDatumMitBuchungsJahr = 0
        Me.inpBkAbrJahr.oldWert = Nothing
        Me.inpBkAbrJahr.Size = New System.Drawing.Size(90, 20)
        Me.inpBkAbrJahr.TabIndex = 15
        Me.inpBkAbrJahr.WertVorStellen = False
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(26, 19)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(90, 13)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Abrechnungsjahr:"
        '
        'BeAuswahl
        '
        Me.BeAuswahl.AbDatumEnabled = False
        Me.BeAuswahl.AuftragJN = False
        Me.BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.m
        Me.BeAuswahl.AuswahlNachAdrNr = False
        Me.BeAuswahl.BeBezeichner = "BeBeNr"
        Me.BeAuswahl.BisDatumEnabled = False
        Me.BeAuswahl.BnBezeichner = "BnBnNr"
        Me.BeAuswahl.DatumBezeichnerAb = ""
        Me.BeAuswahl.DatumBezeichnerBis = ""
        Me.BeAuswahl.DebitorKontoAuszug = False
        Me.BeAuswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.m
        Me.BeAuswahl.KreditorKontoAuszug = False
        Me.BeAuswahl.Location = New System.Drawing.Point(12, 12)
        Me.BeAuswahl.Margin = New System.Windows.Forms.Padding(4)
        Me.BeAuswahl.Name = "BeAuswahl"
        Me.BeAuswahl.ObjBezeichner = "BeObjNr"
        Me.BeAuswahl.OrderParamter = ""
        Me.BeAuswahl.PerDatumBuchungsjahr = 0
        Me.BeAuswahl.SachkontenAlsBe = False
        Me.BeAuswahl.SachkontenAuswahl = False
        Me.BeAuswahl.SachkontenDruck = False
        Me.BeAuswahl.SelectKlausel = ""
        Me.BeAuswahl.Size = New System.Drawing.Size(476, 127)
        Me.BeAuswahl.SubBn = False
        Me.BeAuswahl.TabellenBezeichner = "BestandseinheitsDaten"
        Me.BeAuswahl.TabIndex = 100011
        Me.BeAuswahl.ZusatzParameter = ""
        '
        'Designer2
        '
        Me.Designer2.Location = New System.Drawing.Point(585, 298)
        Me.Designer2.Name = "Designer2"
        Me.Designer2.Size = New System.Drawing.Size(75, 34)
        Me.Designer2.TabIndex = 100012
        Me.Designer2.Text = "Deisgn ORIG"
        Me.Designer2.UseVisualStyleBackColor = True
        Me.Designer2.Visible = False
        '
        'TEST_frmKurzfassung_NEU
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(769, 442)
        Me.Controls.Add(Me.Designer2)
        Me.Controls.Add(Me.BeAuswahl)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.DruckStarten)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Name = "TEST_frmKurzfassung_NEU"
        Me.Text = "TEST_frmKurzfassung_NEU"
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.DruckStarten, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.Controls.SetChildIndex(Me.BeAuswahl, 0)
        Me.Controls.SetChildIndex(Me.Designer2, 0)
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    ''' <summary>
    ''' WithEvents lets event handlers bind through Handles clauses. Because of that, controls must
    ''' be assigned through these fields and not replaced by locals.
    ''' </summary>
    Friend WithEvents Label4 As Label
    ''' <summary>
    ''' Label1 ("Druckoptionen", y 143) and Label4 ("Druckaktivitäten", y 272) are section headings.
    ''' Label1 sits above both group boxes, and Label4 sits above the progress label, the progress
    ''' bar and the buttons.
    ''' </summary>
    Friend WithEvents Label1 As Label
    ''' <summary>
    ''' Both design buttons start with Visible = False, so they appear only if code shows them.
    ''' </summary>
    Friend WithEvents Designer As Button
    ''' <summary>
    ''' lblProgress shows "Warte auf Auswahl..." until code changes its text.
    ''' </summary>
    Friend WithEvents lblProgress As Label
    ''' <summary>
    ''' Step is 1, so with the default range of 0 to 100 each PerformStep call moves the bar by one
    ''' unit.
    ''' </summary>
    Friend WithEvents progBar As ProgressBar
    Friend WithEvents DruckStarten As Button
    ''' <summary>
    ''' GroupBox2 ("Variante") holds the two option checkboxes. GroupBox1 has no caption and holds
    ''' the year and date inputs with their labels.
    ''' </summary>
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents chkKeinSvVorperiode As CheckBox
    Friend WithEvents chkNachverrPoInAkonto As CheckBox
    Friend WithEvents GroupBox1 As GroupBox
    ''' <summary>
    ''' This field is configured as a date input (FeldType Datum). The year field below is an
    ''' integer input with KeinMinus set, so it rejects negative values.
    ''' </summary>
    Friend WithEvents inpDurchfDatum As InputFeld.InputField
    Friend WithEvents Label3 As Label
    ''' <summary>
    ''' The year input uses FeldType Betrag with zero decimals, KeinTausendPkt set and MinWert 0.
    ''' The date input beside it uses FeldType DatumTag and sets NullerDatumMitBuchungsJahr to 1.
    ''' </summary>
    Friend WithEvents inpBkAbrJahr As InputFeld.InputField
    Friend WithEvents Label2 As Label
    Friend WithEvents BeAuswahl As AuswahlObjBeBn.Auswahl
    ''' <summary>
    ''' In InitializeComponent each control is passed to SetChildIndex with index 0 in call order,
    ''' from GroupBox1 first to Designer2 last. Each call moves that control to the front, so
    ''' Designer2 ends frontmost and GroupBox1 rearmost.
    ''' </summary>
    Friend WithEvents Designer2 As Button

    ''' <summary>
    ''' Points each connection at the path in Info.HvDbPfadMand. Each hvwDBConNET is a separate
    ''' instance, so every one needs its own assignment.
    ''' </summary>
    Private Sub DatenbankenOeffnen()
        '-----------------------------------------------------------------------------------------------------------------------------
        BkPosCon.pfad = Info.HvDbPfadMand
        ' The method sets pfad on eleven connections and loads no data itself. Each assignment
        ' reads Info.HvDbPfadMand again, so all connections point at the value it holds while this
        ' method runs.
        ObjCon.pfad = Info.HvDbPfadMand
        KkConAllg.pfad = Info.HvDbPfadMand
        KkConABW.pfad = Info.HvDbPfadMand
        KkBlockConAllg.pfad = Info.HvDbPfadMand
        KkBlockConABW.pfad = Info.HvDbPfadMand
        VoCon.pfad = Info.HvDbPfadMand
        ASLCon.pfad = Info.HvDbPfadMand
        BSLCon.pfad = Info.HvDbPfadMand
        AbrCon.pfad = Info.HvDbPfadMand
        BkBlockPosCon.pfad = Info.HvDbPfadMand
        '-----------------------------------------------------------------------------------------------------------------------------
    End Sub

End Class
