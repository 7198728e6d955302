Option Explicit On

Imports System.Data
Imports hvwDBCon
Imports System.ComponentModel
Imports System.Windows.Forms
Imports quariRa
Imports hvwAllgError
Imports combit.ListLabel24
Imports InputFeld

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class frmKurzfassung
    Inherits hvwStandardForm

    ''' <summary>
    ''' Builds every control through InitializeComponent, so the WithEvents fields below are set
    ''' before the Load handler touches them.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Base disposal sits in Finally, so it still runs if disposing the component container
        ' throws.
        Try
            ' The container stays Nothing when the designer added no components, hence the check;
            ' it is only released on explicit disposal, not during finalisation.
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
        Me.BeAuswahl = New AuswahlObjBeBn.Auswahl()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.inpDurchfDatum = New InputFeld.InputField()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.inpBkAbrJahr = New InputFeld.InputField()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.chkKeinSvVorperiode = New System.Windows.Forms.CheckBox()
        Me.chkNachverrPoInAkonto = New System.Windows.Forms.CheckBox()
        Me.lblProgress = New System.Windows.Forms.Label()
        Me.progBar = New System.Windows.Forms.ProgressBar()
        Me.DruckStarten = New System.Windows.Forms.Button()
        Me.Designer = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.GroupBox1.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.SuspendLayout()
        '
        'imgToolstrip
        '
        Me.imgToolstrip.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.imgToolstrip.ImageSize = New System.Drawing.Size(16, 16)
        Me.imgToolstrip.ImageStream = Nothing
        '
        'BeAuswahl
        '
        Me.BeAuswahl.AbDatumEnabled = False
        Me.BeAuswahl.AuftragJN = False
        Me.BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Details
        Me.BeAuswahl.AuswahlNachAdrNr = False
        Me.BeAuswahl.BeBezeichner = "BeBeNr"
        Me.BeAuswahl.BisDatumEnabled = False
        Me.BeAuswahl.BnBezeichner = "BnBnNr"
        Me.BeAuswahl.DatumBezeichnerAb = ""
        Me.BeAuswahl.DatumBezeichnerBis = ""
        Me.BeAuswahl.DebitorKontoAuszug = False
        Me.BeAuswahl.EingabeArt = AuswahlObjBeBn.Auswahl.EEingabeArt.Bestandseinheit
        Me.BeAuswahl.KreditorKontoAuszug = False
        Me.BeAuswahl.Location = New System.Drawing.Point(12, 12)
        Me.BeAuswahl.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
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
        Me.BeAuswahl.TabIndex = 6
        Me.BeAuswahl.ZusatzParameter = ""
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
        Me.GroupBox1.TabIndex = 8
        Me.GroupBox1.TabStop = False
        '
        'inpDurchfDatum
        '
        Me.inpDurchfDatum.AnzDezimalzahlen = 0
        Me.inpDurchfDatum.BearbNummer = 0
        Me.inpDurchfDatum.Fehlermeldungen = False
        Me.inpDurchfDatum.FeldType = InputFeld.InputField.EFeldType.Datum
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
        Me.inpBkAbrJahr.FeldType = InputFeld.InputField.EFeldType.Vorbesetzt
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
        'GroupBox2
        '
        Me.GroupBox2.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.GroupBox2.Controls.Add(Me.chkKeinSvVorperiode)
        Me.GroupBox2.Controls.Add(Me.chkNachverrPoInAkonto)
        Me.GroupBox2.Location = New System.Drawing.Point(243, 172)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(236, 84)
        Me.GroupBox2.TabIndex = 9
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
        Me.chkNachverrPoInAkonto.Text = "Nachverrechnungsposten in" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "BK-Abrechnungs-Akonto mi" &
    "teinbeziehen"
        Me.chkNachverrPoInAkonto.UseVisualStyleBackColor = True
        '
        'lblProgress
        '
        Me.lblProgress.AutoSize = True
        Me.lblProgress.Location = New System.Drawing.Point(10, 296)
        Me.lblProgress.Name = "lblProgress"
        Me.lblProgress.Size = New System.Drawing.Size(106, 13)
        Me.lblProgress.TabIndex = 60
        Me.lblProgress.Text = "Warte auf Auswahl..."
        '
        'progBar
        '
        Me.progBar.Location = New System.Drawing.Point(10, 311)
        Me.progBar.Name = "progBar"
        Me.progBar.Size = New System.Drawing.Size(338, 21)
        Me.progBar.Step = 1
        Me.progBar.TabIndex = 59
        '
        'DruckStarten
        '
        Me.DruckStarten.Location = New System.Drawing.Point(357, 298)
        Me.DruckStarten.Name = "DruckStarten"
        Me.DruckStarten.Size = New System.Drawing.Size(123, 34)
        Me.DruckStarten.TabIndex = 58
        Me.DruckStarten.Text = "Verarbeitung starten"
        Me.DruckStarten.UseVisualStyleBackColor = True
        '
        'Designer
        '
        Me.Designer.Location = New System.Drawing.Point(494, 298)
        Me.Designer.Name = "Designer"
        Me.Designer.Size = New System.Drawing.Size(76, 34)
        Me.Designer.TabIndex = 61
        Me.Designer.Text = "Design"
        Me.Designer.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label1.Location = New System.Drawing.Point(10, 143)
        Me.Label1.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(563, 13)
        Me.Label1.TabIndex = 100001
        Me.Label1.Text = "Druckoptionen  __________________________________________________________________" &
    "______________"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.ForeColor = System.Drawing.SystemColors.ActiveCaption
        Me.Label4.Location = New System.Drawing.Point(9, 272)
        Me.Label4.Margin = New System.Windows.Forms.Padding(2, 0, 2, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(565, 13)
        Me.Label4.TabIndex = 100002
        Me.Label4.Text = "Druckaktivitäten  ________________________________________________________________" &
    "_______________"
        '
        'frmKurzfassung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(716, 417)
        Me.Controls.Add(Me.Label4)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.Designer)
        Me.Controls.Add(Me.lblProgress)
        Me.Controls.Add(Me.progBar)
        Me.Controls.Add(Me.DruckStarten)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.BeAuswahl)
        Me.Margin = New System.Windows.Forms.Padding(4, 4, 4, 4)
        Me.Name = "frmKurzfassung"
        Me.Text = "frmKurzfassung"
        Me.Controls.SetChildIndex(Me.BeAuswahl, 0)
        Me.Controls.SetChildIndex(Me.GroupBox1, 0)
        Me.Controls.SetChildIndex(Me.GroupBox2, 0)
        Me.Controls.SetChildIndex(Me.DruckStarten, 0)
        Me.Controls.SetChildIndex(Me.progBar, 0)
        Me.Controls.SetChildIndex(Me.lblProgress, 0)
        Me.Controls.SetChildIndex(Me.Designer, 0)
        Me.Controls.SetChildIndex(Me.Label1, 0)
        Me.Controls.SetChildIndex(Me.Label4, 0)
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    ''' <summary>
    ''' Configured by the designer for unit-level input, with the column names BeBeNr, BnBnNr and
    ''' BeObjNr and the table name BestandseinheitsDaten; the Load handler must call its init with
    ''' the session info before it is used.
    ''' </summary>
    Friend WithEvents BeAuswahl As AuswahlObjBeBn.Auswahl
    Friend WithEvents GroupBox1 As GroupBox
    ''' <summary>
    ''' Date-type input; the Load handler pre-fills it with today's date.
    ''' </summary>
    Friend WithEvents inpDurchfDatum As InputFeld.InputField
    Friend WithEvents Label3 As Label
    ''' <summary>
    ''' Pre-filled input that rejects minus signs and thousands separators; the Load handler sets it
    ''' to the session's booking year.
    ''' </summary>
    Friend WithEvents inpBkAbrJahr As InputFeld.InputField
    Friend WithEvents Label2 As Label
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents chkKeinSvVorperiode As CheckBox
    Friend WithEvents chkNachverrPoInAkonto As CheckBox
    ''' <summary>
    ''' Starts with a waiting text and sits above the progress bar.
    ''' </summary>
    Friend WithEvents lblProgress As Label
    ''' <summary>
    ''' Advances by one per step.
    ''' </summary>
    Friend WithEvents progBar As ProgressBar
    ''' <summary>
    ''' Button that starts processing; it stays visible for every user.
    ''' </summary>
    Friend WithEvents DruckStarten As Button
    ''' <summary>
    ''' Layout designer button, visible only to user number 0.
    ''' </summary>
    Friend WithEvents Designer As Button
    Friend WithEvents Label1 As Label
    Friend WithEvents Label4 As Label

#Region "Vereinbarungen der Datenfelder und weitere Informationen"
    '**********************************************************************************************
    '*                                                                                            *
    '* Datum: 23.02.2021
    '*                                                                                            *
    '* Vereinbarung für die Auswahl:                                                              *
    '*
    '* Druck einer eigenen Objekt- oder eigenen Bestandseinheitsgruppe.
    '*                                                                                            *
    '**********************************************************************************************
#End Region

#Region "Globale Programm-Variablen"

    ''' <summary>
    ''' Each DataTable in this region is paired with its own hvwDBConNET connection, so each query
    ''' keeps a separate connection that DatenbankenSchließen closes.
    ''' </summary>
    Private AeData As DataTable
    Private AeCon As New hvwDBConNET
    Private BkPosData As DataTable
    Private BkPosCon As New hvwDBConNET
    Private ObjData As DataTable
    Private ObjCon As New hvwDBConNET
    Private VoData As DataTable
    Private VoCon As New hvwDBConNET

    ' präliminärer Abrechnungsteil:
    Private KkDataAllg As DataTable
    ''' <summary>
    ''' The general and ABW sets of the Kk data come in two forms, plain and block, each with its
    ''' own connection.
    ''' </summary>
    Private KkConAllg As New hvwDBConNET
    Private KkDataABW As DataTable
    Private KkConABW As New hvwDBConNET
    Private KkBlockDataAllg As DataTable
    Private KkBlockConAllg As New hvwDBConNET
    Private KkBlockDataABW As DataTable
    Private KkBlockConABW As New hvwDBConNET
    Private ASLData As DataTable
    Private ASLCon As New hvwDBConNET
    ' Besitzeinheiten
    Private BSLData As DataTable
    Private BSLCon As New hvwDBConNET
    ' Abrechnungskopf
    Private AbrData As DataTable
    Private AbrCon As New hvwDBConNET
    ''' <summary>
    ''' Block positions get their own connection, separate from the plain positions in BkPosCon.
    ''' </summary>
    Private BKBlockPosData As DataTable
    Private BkBlockPosCon As New hvwDBConNET

    'Basisdaten / allgemeine Informationen
    Private MaData As DataTable             'MandantenDaten  

    ' In diesem Bereich sollen die !berabebereiche definiert werden.
    ' die werden dann jeweils in den Variablenteil "hineinverlegt".
    ' bei der Durchbearbeitung der Bestandseinheiten
    Private ÜbergabeTabelleErgebnisUstBasen As DataTable
    ''' <summary>
    ''' Unit data, separate from the selection control's own table.
    ''' </summary>
    Private BeData As DataTable


    ''' <summary>
    ''' Booking year used for processing; it is kept apart from the year typed into inpBkAbrJahr.
    ''' </summary>
    Private VerarbBuchjahr As Integer               ' Buchungsjahr
    ''' <summary>
    ''' Processing date, kept apart from the text of inpDurchfDatum.
    ''' </summary>
    Private DurchführDatum As Date
    Private AbrBisJJJJ As Integer             ' Abrechungsjahr (JJJJ)
    Private AbrVorJJJJ As Integer             ' Abrechungsjahr (JJJJ)

    'MwSt.Sätze
    Private MwstSaetze As quariRa.quariRa.MwstSatzTyp()
    ''' <summary>
    ''' VB array bounds are inclusive, so this holds seven rates, indices 0 to 6.
    ''' </summary>
    Private MWSTsatz(6) As Decimal
    ''' <summary>
    ''' Flag that sits beside the rate table; nothing in this form sets it.
    ''' </summary>
    Private SaetzeVonDBHolen As Boolean

    ' Spezielle Variablen zu Bearbeitung benötigt
    Private ObjVar As TEST_frmKurzfassung_NEU.ObjVariablen
    ''' <summary>
    ''' Per-unit counterpart of ObjVar, from the same helper.
    ''' </summary>
    Private BnVar As TEST_frmKurzfassung_NEU.BnVariablen
    ''' <summary>
    ''' Each of these transfer tables holds one section of the statement output, separate from the
    ''' others.
    ''' </summary>
    Private PDFÜbergabeTabelleBasis As DataTable
    Private PDFÜbergabeTabelleAufteilungSchlüssel As DataTable
    Private PDFÜbergabeTabelleAufstellungKosten As DataTable
    Private PDFÜbergabeTabelleGesamtAufwand As DataTable
    Private PDFÜbergabeTabelleAkontoVorschreibung As DataTable
    Private PDFÜbergabeTabelleGutschrift As DataTable
    Private PDFÜbergabeTabelleErgebnisUstBasen As DataTable

    ' für Drucke in der ObjektEbene
    Private Anschrift As TEST_frmKurzfassung_NEU.AnschrObj                  ' Als Objekt ?
    ''' <summary>
    ''' Flag for whether the carried-forward balance has been output.
    ''' </summary>
    Private SaldoVortrÜbAusgegeben As Boolean

    ''' <summary>
    ''' Closes every connection this form keeps open. A connection added to the field list also
    ''' needs a close call here, or it stays open after the form ends.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen()

        ' Properties
        BkBlockPosCon.schließen()
        ' Connections close roughly in the reverse of the order in which the Load handler sets
        ' their paths.
        AbrCon.schließen()
        BSLCon.schließen()
        ASLCon.schließen()

        'Kontierungskreis allgemein suberen
        KkBlockConABW.schließen()
        ' Both sets of the Kk connections, block and plain, are closed here.
        KkBlockConAllg.schließen()
        KkConABW.schließen()
        KkConAllg.schließen()

        ' BK-Abrechnung allgemein bzw. aufgeteilt in Vorperiode und Folgejahr
        VoCon.schließen()

        ' Objektdaten
        ObjCon.schließen()

        ' zahlungs- bzw. Buchungsdaten
        BkPosCon.schließen()
        ' The connection that AeSelect uses during loading is the last one closed.
        AeCon.schließen()

    End Sub

#End Region

#Region "Programmaufbau - Umfeld"

    ''' <summary>
    ''' Sets up the screen when it opens: hides the base menus, points the connections at the client
    ''' database, initialises the selection control, reads the client data and fills the default
    ''' year and date.
    ''' </summary>
    Private Sub frmKurzfassung_Load(sender As Object, e As EventArgs) Handles MyBase.Load

        ' Set before the Try so that an error reported from the Catch below already carries this
        ' module name.
        err.DllName = "hvwÖNORM"

        ' One Try covers every step, so a failure at any point skips the rest of the setup; for
        ' example, if MandSelect throws, AeSelect does not run and the year and date fields stay
        ' empty. The form still opens after the error is reported.
        Try
            ' The base form's menu and toolbar are hidden; this screen is driven only by its own
            ' buttons.
            MenuBar.Visible = False
            ToolBar.Visible = False

            ' Every connection points to the current client's database path; the path must be set
            ' before any select on that connection.
            BkPosCon.pfad = Info.HvDbPfadMand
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

            ' The selection control needs the session info before it can list holdings or units.
            BeAuswahl.init(Info)
            ' Only user number 0 sees the layout designer button; all other users can only start
            ' processing.
            If Info.UserNr <> 0 Then
                ' Hidden only after BeAuswahl has been initialised, so a failing init leaves the
                ' button visible.
                Designer.Visible = False
            End If

            'Basisdaten der Auswertung:
            MaData = funktionen.MandSelect(Info)
            ' Runs after the client data has been read and after the connection paths above have
            ' been set.
            AeSelect()

            'GlobaleProperties übernehmen
            inpBkAbrJahr.Text = Info.Buchungsjahr
            ' Day-first order with a four-digit year, to match the date field.
            inpDurchfDatum.Text = Format(Now, "dd.MM.yyyy")

        Catch Exp As System.Exception
            ' The name is set only in the Catch, so the error report names this handler as the
            ' place of the failure.
            err.ProgrammName = "frmKurzfassung, in FormLoad"
            err.VbStandardFehler(Exp)
        End Try

    End Sub
#End Region

End Class
