' Builds master sheets (Stammblätter) for the selected units and prints them or exports them as
' PDF or Excel. For each selected row it loads the object, the matching tenant or sub-tenant, the
' deposit, extra texts, the area or share key and the postings valid on the object's status date.
' It writes them into two linked DataTables: one header row per unit in Basisdaten, and that
' unit's postings in PoDaten, paired by ID. Every start path goes through BuildTabelle, which
' creates fresh tables and picks one of three fill routines; finished objects are sent to PDF
' through the shared hvwPrinter along the way. The Select helpers each overwrite a shared
' DataTable field, and the fill loops read that field right after the call.
Option Strict Off
Option Explicit On

Imports combit.ListLabel24


Public Class frmStammblatt
    Inherits quariRa.hvwStandardForm

    Const int_vers As String = "#1#"                    'Versionsnummerierung über SVN
    ''' <summary>
    ''' Each data area has its own connection object so that the results of one query are not
    ''' replaced by another. The form load and DruckStartenExtern set their paths, and
    ''' DatenbankenSchließen closes them.
    ''' </summary>
    Dim ObjCon As New hvwDBCon.hvwDBConNET              'Datenbankzugriff (Objektdaten)
    Dim ObjData As DataTable                            'Datenübergabetabelle
    Dim ObjSchlCon As New hvwDBCon.hvwDBConNET          'Datenbankzugriff (Objektschlüsseldaten)
    Dim ObjSchlData As DataTable                        'Datenübergabetabelle
    Dim BnCon As New hvwDBCon.hvwDBConNET               'Datenbankzugriff (Bestandnehmerdaten)
    Dim BnData As DataTable                             'Datenübergabetabelle
    Dim SubBnCon As New hvwDBCon.hvwDBConNET               'Datenbankzugriff (SubBestandnehmerdaten)
    Dim SubBnData As DataTable                             'Datenübergabetabelle
    Dim MaData As DataTable                             'Datenübergabetabelle
    Dim MaCon As New hvwDBCon.hvwDBConNET               'Datenbankzugriff (Mandantendaten)
    Dim KautData As DataTable                           'Datenübergabetabelle
    Dim KautCon As New hvwDBCon.hvwDBConNET             'Datenbankzugriff (Kautionsdaten aus Bn)
    Dim ZusatzData As DataTable                         'Datenübergabetabelle
    Dim ZusatzCon As New hvwDBCon.hvwDBConNET           'Datenbankzugriff (Zusatztext)
    Dim VersandData As DataTable                        'Datenübergabetabelle
    Dim VersandCon As New hvwDBCon.hvwDBConNET          'Datenbankzugriff (Abweichende Versandadressen)
    Dim PoData As DataTable                             'Datenübergabetabelle
    Dim PoCon As New hvwDBCon.hvwDBConNET               'Datenbankzugriff (Postendaten)
    Dim VoData As DataTable                             'Datenübergabetabelle
    Dim VoCon As New hvwDBCon.hvwDBConNET               'Datenbankzugriff (Vorschreibungen)
    Dim SchlData As DataTable
    Dim SchlCon As New hvwDBCon.hvwDBConNET

    ''' <summary>
    ''' Per-export copies of the two transfer tables. ExportObjektToPDF refills them with the rows
    ''' of one object or landlord before binding them to the report.
    ''' </summary>
    Dim PDFÜbergabeTabelleBn As DataTable
    Dim PDFÜbergabeTabellePo As DataTable
    ''' <summary>
    ''' Set by tscmdAbbruch_Click after confirmation. Only the loop in TabelleFüllen polls it.
    ''' Drucken resets it after the print dialog.
    ''' </summary>
    Dim bDruckAbbruch As Boolean = False
    ''' <summary>
    ''' Letterhead entries from funktionen when mitFirmenLogo is set, otherwise an empty dictionary.
    ''' Key 0 supplies the letterhead id for the client address block.
    ''' </summary>
    Dim briefKopfDict As Dictionary(Of Integer, String)

    ''' <summary>
    ''' The whole-run transfer tables. BuildTabelle recreates them on every run, and the fill
    ''' routines only ever append rows.
    ''' </summary>
    Dim ÜbergabeTabelleBn As DataTable                  'Temp-DatenÜbergabeTabelle
    Dim ÜbergabeTabellePo As DataTable                  'Temp-DatenÜbergabeTabelle
    Dim BeData As DataTable
    ''' <summary>
    ''' Rebuilt before every binding. A DataTable can belong to only one DataSet at a time, so each
    ''' print path adds freshly created tables to a new set.
    ''' </summary>
    Dim ÜbergabeSet As DataSet           'Übergabeset
    ''' <summary>
    ''' VAT rates with indices 0 to 5. MaSelect fills 0 to 2 from the client data and sets 3 and 4
    ''' to fixed values. RechMwStProzErmitteln reads them by index.
    ''' </summary>
    Private MWSTsatz(5) As Integer              'Mwstsätze
    Dim DesignCode As Boolean = False

    Public Sub New()

        ' Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()
        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
    End Sub

    ''' <summary>
    ''' Runs on every visibility change as well as on close. It closes every connection field,
    ''' including SubBnCon.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        SchlCon.schließen()
        VoCon.schließen()
        PoCon.schließen()
        VersandCon.schließen()
        ZusatzCon.schließen()
        KautCon.schließen()
        MaCon.schließen()
        BnCon.schließen()
        ObjSchlCon.schließen()
        ObjCon.schließen()
        SubBnCon.schließen()
    End Sub
    ''' <summary>
    ''' Prepares the form. It hides the toolbar, adds the selection-help menu item, points all
    ''' connections at the client database, loads the client VAT rates and initialises the unit
    ''' selection control. Any exception goes to the standard error routine, so the form still
    ''' opens.
    ''' </summary>
    Private Sub frmBefristeteMietverträge_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

            'Form Titel und AppName ermitteln
            Me.ToolBar.Visible = False

            'DLL Name bestimmen
            err.DllName = "hvwBeListenDruck"

            'Toolbar/Menübar einrichten
            setMenu(False)

            ' F2-style selection help as a menu item. The lambda forwards clicks to AuswahlHilfe,
            ' which wraps the control's own help in the error handler.
            addMenuBarItem("AuswahlHilfe", "Auswahlhilfe (F2)", "")
            MenuBar.Items("AuswahlHilfe").DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            AddHandler MenuBar.Items("AuswahlHilfe").Click, Sub() AuswahlHilfe()

            ' Every connection must have its path set before its first query. The Select helpers
            ' below do not set paths themselves.
            SchlCon.pfad = Info.HvDbPfadMand
            PoCon.pfad = Info.HvDbPfadMand
            VoCon.pfad = Info.HvDbPfadMand
            VersandCon.pfad = Info.HvDbPfadMand
            BnCon.pfad = Info.HvDbPfadMand
            ObjCon.pfad = Info.HvDbPfadMand
            ObjSchlCon.pfad = Info.HvDbPfadMand
            MaCon.pfad = Info.HvDbPfadMand
            KautCon.pfad = Info.HvDbPfadMand
            ZusatzCon.pfad = Info.HvDbPfadMand
            SubBnCon.pfad = Info.HvDbPfadMand
            ' Must run before any fill routine. RechMwStProzErmitteln depends on MWSTsatz, and the
            ' print paths read the client name and address from MaData.
            Call MaSelect()

            'BeAuswahlformular füllen
            BeAuswahl.init(Info)

            BeAuswahl.AuswahlNachAdrNr = True

            Designer.Visible = False
            ' Only user number 0 gets the report designer button and the Designer control. The
            ' block further down sets the same visibility again.
            ToolBar.Items("tscmdListLabelDesign").Visible = (Info.UserNr = 0)
            ToolBar.Items("tscmdListLabelDesign").Enabled = (Info.UserNr = 0)

            ' The toolbar was hidden at the top of this method, so the selection control normally
            ' ends up 10 pixels below the menu bar.
            If ToolBar.Visible Then
                BeAuswahl.Top = ToolBar.Top + ToolBar.Height + 19
            ElseIf MenuBar.Visible Then
                BeAuswahl.Top = MenuBar.Top + MenuBar.Height + 10
            End If

            If Info.UserNr = 0 Then
                Designer.Visible = True
                ToolBar.Items("tscmdListLabelDesign").Visible = True
            Else
                Designer.Visible = False
                ToolBar.Items("tscmdListLabelDesign").Visible = False
            End If

            ' Set once here for the shared report engine instance. It applies to every later
            ' print, PDF export and design session started from this form.
            Info.ListLabel.ConvertCRLF = True
        Catch ex As Exception
            err.ProgrammName = "frmStammblatt, in FormLoad"
            'Standardfehlerroutine
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the first row of AllgMandDaten into MaData. If the table is empty, MaData has no rows,
    ''' every VAT slot stays 0, and the later MaData.Rows(0) accesses in the print paths would have
    ''' nothing to read.
    ''' </summary>
    Private Sub MaSelect()
        Try
            MaData = MaCon.abfrageAusführen("SELECT * FROM AllgMandDaten")
            If MaData.Rows.Count > 0 Then
                With MaData.Rows(0)
                    MWSTsatz(0) = .Item("MwstSatz0")
                    MWSTsatz(1) = .Item("MwstSatz1")
                    MWSTsatz(2) = .Item("MwstSatz2")
                    ' Slots 3 and 4 are fixed in code instead of being read from the database.
                    ' RechMwStProzErmitteln uses them for posting codes 88 and 89.
                    MWSTsatz(3) = 7
                    MWSTsatz(4) = 19
                End With
            End If
        Catch ex As Exception
            err.ProgrammName = "frmStammblatt, in MaSelect"
            'Standardfehlerroutine
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the selection help of the unit picker. Errors go to the standard error routine instead
    ''' of escaping the menu click.
    ''' </summary>
    Private Sub AuswahlHilfe()
        Try
            BeAuswahl.Auswahlhilfe()
        Catch ex As Exception
            err.ProgrammName = "frmStammblatt, in AuswahlHilfe"
            'Standardfehlerroutine
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates new Basisdaten and PoDaten tables and loads the letterhead data. It then fills them
    ''' through TabelleFüllen or, when chkSubBn is ticked, TabelleFüllenSubBn. Columns added by name
    ''' only are strings; only Netto, Mwst and Brutto are Decimal. The two ID columns form the
    ''' parent/child link used by the relation Verb and by ExportObjektToPDF.
    ''' </summary>
    Private Sub BuildTabelle()
        Try
            ÜbergabeTabelleBn = New DataTable 'Neue RechnungsDatenTabelle erstellen
            ÜbergabeTabelleBn.TableName = "Basisdaten"

            'Kopfdatenspalten
            ÜbergabeTabelleBn.Columns.Add("ID")
            ÜbergabeTabelleBn.Columns.Add("ObjNr")
            ÜbergabeTabelleBn.Columns.Add("ObjAdresse")
            ÜbergabeTabelleBn.Columns.Add("ObjReName")
            ÜbergabeTabelleBn.Columns.Add("ObjReStr")
            ÜbergabeTabelleBn.Columns.Add("ObjReOrt")
            ÜbergabeTabelleBn.Columns.Add("ObjRePost")
            ÜbergabeTabelleBn.Columns.Add("ObjUid")
            ÜbergabeTabelleBn.Columns.Add("ObjBeNummer")
            ÜbergabeTabelleBn.Columns.Add("BeAdresse")
            ÜbergabeTabelleBn.Columns.Add("BeVersandadresse")
            ÜbergabeTabelleBn.Columns.Add("Zahlungsart")
            ÜbergabeTabelleBn.Columns.Add("Nutzfläche")
            ÜbergabeTabelleBn.Columns.Add("Kautionsdaten")
            ÜbergabeTabelleBn.Columns.Add("Zusatzdaten1")
            ÜbergabeTabelleBn.Columns.Add("Zusatzdaten2")
            ÜbergabeTabelleBn.Columns.Add("Anmerkungen")
            ÜbergabeTabelleBn.Columns.Add("Telefonnummer")
            ÜbergabeTabelleBn.Columns.Add("VermieterAdrNr")

            ÜbergabeTabellePo = New DataTable 'Neue RechnungsDatenTabelle erstellen
            ÜbergabeTabellePo.TableName = "PoDaten"

            ÜbergabeTabellePo.Columns.Add("ID")
            ÜbergabeTabellePo.Columns.Add("ObjNr")
            ÜbergabeTabellePo.Columns.Add("BeNr")
            ÜbergabeTabellePo.Columns.Add("BnNr")
            ÜbergabeTabellePo.Columns.Add("Nr")
            ÜbergabeTabellePo.Columns.Add("Pos")
            ÜbergabeTabellePo.Columns.Add("Postentext")
            ÜbergabeTabellePo.Columns.Add(New DataColumn("Netto", Type.GetType("System.Decimal")))
            ÜbergabeTabellePo.Columns.Add("Prozent")
            ÜbergabeTabellePo.Columns.Add(New DataColumn("Mwst", Type.GetType("System.Decimal")))
            ÜbergabeTabellePo.Columns.Add(New DataColumn("Brutto", Type.GetType("System.Decimal")))
            ÜbergabeTabellePo.Columns.Add("Kennzeichen")
            ÜbergabeTabellePo.Columns.Add("Schlüssel")

            'Briefkopfdaten
            If mitFirmenLogo Then
                ' The dictionary has to exist before filling starts, because ExportObjektToPDF
                ' reads it for every object exported during the fill.
                briefKopfDict = funktionen.ErstelleObjektBriefkopfDictionary(Info)
            Else
                briefKopfDict = New Dictionary(Of Integer, String)
            End If

            ' Landlord mode is handled inside TabelleFüllen. So with chkSubBn ticked, the
            ' selection runs through the sub-tenant fill whatever the selection mode is.
            If Not chkSubBn.Checked Then
                TabelleFüllen() 'Temp-DatenÜbergabeTabelle Standard
            Else
                TabelleFüllenSubBn()
            End If
        Catch ex As Exception
            err.ProgrammName = "frmStammblatt, in BuildTabelle"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Walks BeData row by row and builds one header row per unit, plus that unit's posting rows. A
    ''' header row holds the tenant address, payment type, contact, remark, deposit, extra text and
    ''' area. Rows of one object are expected to arrive together: when the object number changes,
    ''' the previous object is exported to PDF at once. In landlord mode each row is handed to
    ''' TabelleFüllenVermieterAdrNr instead.
    ''' </summary>
    Private Sub TabelleFüllen()
        Try
            Dim Zeile As Integer                             'Satz = Integer
            Dim OBObjNr As Integer
            Dim OBBeNr As Integer
            Dim BnNr As Integer
            Dim Koko As DataRow
            Dim KontaktInfo As String

            'VorschreibungsVariablen
            Dim VorschreibDat As Date                            'Vorschreibdatum
            Dim Prozent As String
            Dim Schlüssel As String
            Dim Kennzeichen As String
            Dim PostPos As Integer
            Dim PostNr As Integer
            Dim Netto As Decimal                                 'Brutto-Bestandnehmeranteil
            Dim Mwst As Decimal                                  'Nettowert
            Dim Brutto As Decimal                                'Brutto-Bestandnehmeranteil
            Dim EintragObj As Boolean
            Dim iCount As Integer
            Dim InDoku As Boolean
            Dim SammelPDFList As List(Of Integer)

            ' progressbar
            Zeile = 1
            OBObjNr = 0
            OBBeNr = 0
            iCount = 0
            SammelPDFList = New List(Of Integer)
            EintragObj = False

            ' Decides whether the PDFs created below are also stored in document management.
            ' InitializePrintDialog must run before the first ExportObjektToPDF, because that call
            ' uses hvwPrinter.
            InDoku = funktionen.SaveToDokuVerw(Info)
            Call InitializePrintDialog(InDoku)

            progBar.Value = 0
            ' The maximum is the row count minus one, floored at 0. For example, 5 rows give a
            ' maximum of 4, and an empty BeData gives 0.
            progBar.Maximum = Iif(BeData.Rows.Count - 1 < 0, 0, BeData.Rows.Count - 1)


            'Schleife über Fremd und Eigentümerverwaltung - Beginn
            For Each row As DataRow In BeData.Rows

                ' In landlord mode, Drucken makes BeData a join of tenant and unit data, so each
                ' row carries AdrNr, BnObjNr and BnBeNr. A landlord enters SammelPDFList only when
                ' HatSubBn finds a sub-tenant for this row's unit. Its later rows are then
                ' skipped, and a landlord with no match is tested again on its next row.
                If BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Vermieter Then
                    If Not SammelPDFList.Contains(row("AdrNr")) Then
                        If funktionen.HatSubBn(row("BnObjNr"), row("BnBeNr"), Info.Monatsstatus, CDate(Nothing)) Then
                            SammelPDFList.Add(row("AdrNr"))
                            TabelleFüllenVermieterAdrNr(row("AdrNr"))
                        End If
                    End If
                    ' Landlord rows never reach the label Weiter, so Zeile stays at 1 and OBObjNr
                    ' stays 0. Neither of the object exports further down runs in this mode.
                    Continue For
                End If

                Dim objNr As Integer = row("BeObjNr")
                ' The list of locked objects is created once, on first need. Rows of locked
                ' objects are skipped before iCount or Zeile is touched.
                If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then
                    GlobaleProperties.HvwProperties.EinmaligErzeugen("", Info)
                End If
                If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte IsNot Nothing AndAlso GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte.Contains(objNr) Then
                    Continue For
                End If

                lblProgress.Text = "Erstelle Stammblätter für OBJ/BE: " & funktionen.FormatObjBeBn(row("BeObjNr"), row("BeBeNr"), 0, "-", 0) & " (" & (Zeile + 1) & "/" & BeData.Rows.Count & ")"
                progBar.PerformStep()
                ' DoEvents lets the label repaint and lets a click on Abbruch run. That click sets
                ' the bDruckAbbruch flag checked just below.
                Application.DoEvents()

                ' Aborting leaves the sub at once. Objects already exported stay exported, the
                ' current object is not exported, and the table keeps the rows built so far.
                If bDruckAbbruch Then
                    Exit Sub
                End If

                ' Counted for every row that passes the lock check, before any tenant filter, so
                ' IDs can have gaps. A unit's header row and all its posting rows share this
                ' value.
                iCount += 1
                'Neues Objekt
                If OBObjNr <> row("BeObjNr") Then
                    'Drucken
                    If OBObjNr > 0 And Not bDesignLLMode Then
                        ' The object number has changed, so every row of the previous object is
                        ' now complete and can be exported. The first row is excluded because
                        ' OBObjNr starts at 0. Design mode excludes it too, because there the
                        ' bound data is used for the designer.
                        lblProgress.Text = "Exportiere PDF..."
                        Application.DoEvents()
                        Call ExportObjektToPDF(OBObjNr, InDoku)
                    End If

                    OBObjNr = row("BeObjNr")

                    'Objektkopfdaten-Funktion Aufruf
                    Call ObjSelect(OBObjNr)
                End If

                'Bestandseinheitsschleife abarbeiten
                If ObjData.Rows.Count > 0 Then
                    ' The object is used when it has no end date, an end date on or after the
                    ' month status, or an end date equal to the default Date value that
                    ' CDate(Nothing) yields. Otherwise the row makes no output but still reaches
                    ' Weiter.
                    If IsDBNull(ObjData.Rows(0).Item("ObjGueltigBisDatum")) _
                       OrElse ObjData.Rows(0).Item("ObjGueltigBisDatum") >= DateValue(Info.Monatsstatus) OrElse
                       ObjData.Rows(0).Item("ObjGueltigBisDatum") = DateValue(CDate(Nothing)) Then

                        ' The object's status date is the reference date for the tenant check, the
                        ' key query, the area query and the posting query.
                        VorschreibDat = ObjData.Rows(0).Item("ObjHvStatusDatum") 'Vorschreibdatum von Objekt
                        OBBeNr = row("BeBeNr")

                        '*****************
                        'Bestandnehmer(s) aktuell
                        '*****************
                        BestandnehmerSelect(OBObjNr, OBBeNr)

                        ' BnData now holds tenants 1 to 99 of the unit. The scan below takes the
                        ' first one, in query order, that passes the date rule for the chosen
                        ' check box. It then reloads BnData with that single tenant.
                        EintragObj = False
                        For Each rowBn As DataRow In BnData.Rows
                            With rowBn
                                ' Both reference dates passed to chkDate are the object's status
                                ' date. The result code is compared with 12 as the comments beside
                                ' the checks describe.
                                Dim dateCheck As Integer = funktionen.chkDate(CDate(.Item("BnBezugsDatum")), _
                                                               CDate(.Item("BnAuszugsDatum")), _
                                                               VorschreibDat, VorschreibDat)
                                If chkNurNeueBn.Checked Then
                                    If dateCheck = 12 Then '12 = existiert erst pro Dat+ in Zukunft
                                        BnNr = .Item("BnBnNr")
                                        BestandnehmerSelect(OBObjNr, OBBeNr, BnNr)
                                        If BnData.Rows.Count > 0 Then
                                            EintragObj = True
                                        Else
                                            EintragObj = False
                                        End If
                                        ' Leaves the scan right after BnData has been replaced.
                                        ' From here on, BnData.Rows(0) is the chosen tenant.
                                        Exit For
                                    End If
                                Else
                                    If dateCheck > 12 Then '> 12 =  existiert erst oder bereits abgelaufen
                                        BnNr = .Item("BnBnNr")
                                        BestandnehmerSelect(OBObjNr, OBBeNr, BnNr)
                                        If BnData.Rows.Count > 0 Then
                                            EintragObj = True
                                        Else
                                            EintragObj = False
                                        End If
                                        Exit For
                                    End If
                                End If
                            End With
                        Next
                        ' Four cases come out of this check. Ticked with a match gives a full row.
                        ' Ticked without a match gives no row at all. Unticked with a match gives
                        ' a full row. Unticked without a match gives the placeholder row below.
                        If (chkNurAktuelleBn.Checked And EintragObj) _
                        Or chkNurAktuelleBn.Checked = False Then

                            Koko = ÜbergabeTabelleBn.NewRow

                            With Koko
                                .Item("ID") = iCount 'Zeilenverweiss
                                ' Padded numbers. For example, object 42 with unit 7 gives ObjNr
                                ' "00042" and ObjBeNummer "00042 / 0007".
                                .Item("ObjNr") = Format(OBObjNr, "00000")
                                .Item("ObjAdresse") = ObjData.Rows(0).Item("ObjAnschrift") _
                                & ", " & ObjData.Rows(0).Item("ObjPlz") _
                                & " " & ObjData.Rows(0).Item("ObjOrt")
                                .Item("ObjBeNummer") = Format(OBObjNr, "00000") & " / " & Format(OBBeNr, "0000")

                                ' The placeholder row keeps the unit visible when no tenant
                                ' matched. GoTo Weiter skips the postings, the deposit and the VAT
                                ' check for it, while its ID stays used.
                                If Not chkNurAktuelleBn.Checked And Not EintragObj Then
                                    .Item("BeAdresse") = "*** Bestandnehmer nicht existent ***"
                                    .Item("BeVersandadresse") = ""
                                    .Item("Zahlungsart") = ""
                                    .Item("Nutzfläche") = ""
                                    .Item("Kautionsdaten") = ""
                                    .Item("Zusatzdaten1") = ""
                                    .Item("Zusatzdaten2") = ""
                                    .Item("Anmerkungen") = ""
                                    .Item("Telefonnummer") = ""
                                    ÜbergabeTabelleBn.Rows.Add(Koko)
                                    GoTo Weiter
                                End If

                                'Bnadresse --> Standardadresse
                                Dim Bnadresse As String = ""
                                Dim BeVersAdresse As String = ""

                                ' -1 marks a null address number. A missing shipping address
                                ' becomes an empty string without a lookup. The main address is
                                ' always looked up, with -1 when the number was null.
                                Dim BnAdrNr As Integer = -1
                                Dim VersAdrNr As Integer = -1
                                With BnData.Rows(0)
                                    If Not IsDBNull(.Item("AdrNr")) Then
                                        BnAdrNr = .Item("AdrNr")
                                    End If
                                    If Not IsDBNull(.Item("VersAdrNr")) Then
                                        VersAdrNr = .Item("VersAdrNr")
                                    End If
                                End With

                                'Standardadresse von Bestandnehmer ermitteln
                                Bnadresse = funktionen.getAdresse(BnAdrNr, Info, False, False)

                                'Bestandseinheit hat keine eigene Versandadresse
                                If VersAdrNr = -1 Then
                                    BeVersAdresse = String.Empty
                                Else
                                    'Bestandseinheit hat eigene Versandadresse 
                                    BeVersAdresse = funktionen.getAdresse(VersAdrNr, Info, False, False)
                                End If

                                'Einfügen/Überschreiben der Standardbnadresse
                                .Item("BeAdresse") = Bnadresse
                                .Item("BeVersandadresse") = BeVersAdresse

                                ' Only codes 0 to 4 are mapped. Any other value leaves Zahlungsart
                                ' unset, so the column stays DBNull in the report.
                                Select Case BnData.Rows(0).Item("BnVorschreibArtSymbol")
                                    Case 0
                                        .Item("Zahlungsart") = "keine Definition"
                                    Case 1
                                        .Item("Zahlungsart") = "Zahlschein"
                                    Case 2
                                        .Item("Zahlungsart") = "Dauerauftrag"
                                    Case 3
                                        .Item("Zahlungsart") = "Personalbüro"
                                    Case 4
                                        .Item("Zahlungsart") = "Einzug"
                                End Select

                                ' Contact data comes from the tenant's address number. The label
                                ' and the data are separated by vbCrLf, and ConvertCRLF was
                                ' switched on in the form load.
                                KontaktInfo = funktionen.getKontaktInfos(BnAdrNr, Info)
                                .Item("Telefonnummer") = "Kontaktdaten: " & vbCrLf & KontaktInfo

                                With row

                                    ' RTrim of a note made only of spaces equals Nothing, which VB
                                    ' treats as the empty string, so such a note, like a null one,
                                    ' gives an empty Anmerkungen.
                                    If Not RTrim(.Item("BeFreiesFeld").ToString) = Nothing Then
                                        Koko.Item("Anmerkungen") = "Anmerkung:" & .Item("BeFreiesFeld")
                                    Else
                                        Koko.Item("Anmerkungen") = ""
                                    End If
                                End With

                                'Nutzfläche / Anteile
                                If Not chkOhneZusatz.Checked Then
                                    '*****************
                                    'Kautionsdaten
                                    '*****************
                                    KautionSelect(OBObjNr, OBBeNr, BnData.Rows(0).Item("BnBnNr"))
                                    With KautData
                                        If .Rows.Count > 0 Then
                                            'Bestandnehmerkaution
                                            With .Rows(0)
                                                ' If any deposit field is set (not null and not 0
                                                ' or 30.12.1899), the deposit text is built from
                                                ' the first row of KautData.
                                                If (Not IsDBNull(.Item("BnKautionBetrag")) AndAlso .Item("BnKautionBetrag") <> 0) _
                                                   Or (Not IsDBNull(.Item("BnKautionErlagKz")) AndAlso .Item("BnKautionErlagKz") <> 0) _
                                                   Or (Not IsDBNull(.Item("BnKautionDatum")) AndAlso .Item("BnKautionDatum") <> DateValue("30.12.1899")) Then

                                                    ' An example of the text: an amount of 1500 with
                                                    ' code 1 gives "Kautionsdaten: " plus 1500 with
                                                    ' grouping and two decimals, then " ; Art:
                                                    ' Bankerlag; von: " plus the stored date as text.
                                                    ' Codes outside 1 to 6 read like code 0.
                                                    Dim Kaution As String = "Kautionsdaten: " 'Vorsatztext
                                                    Kaution &= (Format(.Item("BnKautionBetrag"), "##,##0.00") & " ; ") 'Kaution Betrag

                                                    Select Case .Item("BnKautionErlagKz") 'Kautionsart-Abfrage
                                                        Case 0
                                                            Kaution &= ("Art: kein Erlag")
                                                        Case 1
                                                            Kaution &= ("Art: Bankerlag")
                                                        Case 2
                                                            Kaution &= ("Art: Kassaerlag")
                                                        Case 3
                                                            Kaution &= ("Art: Bankgarantie")
                                                        Case 4
                                                            Kaution &= ("Art: Spareinlage")
                                                        Case 5
                                                            Kaution &= ("Art: Erlag bei HE")
                                                        Case 6
                                                            Kaution &= ("Art: Bürgschaft")
                                                        Case Else
                                                            Kaution &= ("Art: kein Erlag")
                                                    End Select

                                                    Kaution += "; von: " & .Item("BnKautionDatum") 'Kaution Datum
                                                    Koko.Item("Kautionsdaten") = Kaution 'übergeben

                                                Else
                                                    Koko.Item("Kautionsdaten") = ""
                                                End If
                                            End With
                                        Else
                                            Koko.Item("Kautionsdaten") = ""
                                        End If
                                    End With

                                    '*********************
                                    'Zusatztext zuweisen - Geschützter Datenbereich
                                    '*********************
                                    'freie Felder Verwendung

                                    ZusatztextSelect(OBObjNr, OBBeNr)

                                    ' intLeerZeile counts the text rows from 1. Rows 1 to 9 go
                                    ' into Zusatzdaten1 and every later row into Zusatzdaten2,
                                    ' each followed by vbCrLf. With 12 rows, that is 9 lines and 3
                                    ' lines.
                                    Dim Zusatzbez1, Zusatzbez2 As String
                                    Zusatzbez1 = "" : Zusatzbez2 = ""
                                    Dim intLeerZeile As Integer = 1
                                    With ZusatzData
                                        For Each row1 As DataRow In .Rows
                                            'erste Zeilen..Ausgabefeld
                                            If intLeerZeile >= 10 Then
                                                Zusatzbez2 += (row1.Item("FrText") & vbCrLf)
                                            Else
                                                Zusatzbez1 += (row1.Item("FrText") & vbCrLf)
                                            End If
                                            intLeerZeile += 1
                                        Next
                                    End With

                                    .Item("Zusatzdaten1") = Zusatzbez1
                                    .Item("Zusatzdaten2") = Zusatzbez2

                                Else
                                    ' With chkOhneZusatz ticked, deposit and extra text are
                                    ' blanked, but the area below is still computed.
                                    .Item("Kautionsdaten") = ""
                                    .Item("Zusatzdaten1") = ""
                                    .Item("Zusatzdaten2") = ""
                                End If

                                ' NutzflächeBerechnen reads the object type and status date from
                                ' ObjData, so it must run while ObjData still holds this unit's
                                ' object.
                                .Item("Nutzfläche") = NutzflächeBerechnen(OBObjNr, OBBeNr)

                                ÜbergabeTabelleBn.Rows.Add(Koko) '**
                            End With
                            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                            ' Vorschreibungsschleife starten
                            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

                            Call VorschreibungSelect(OBObjNr, OBBeNr, VorschreibDat)

                            'Postenschleife - Starten

                            For Each VoRow As DataRow In PoData.Rows()
                                'Spaltenklone exportieren !!! -- Vor Complete Korrektur
                                Koko = ÜbergabeTabellePo.NewRow

                                'ÜbergabeSatz zuweisen
                                'Vorschreibungsdaten
                                Kennzeichen = ""            'löschen Kennzeichen
                                ' Both are reset for every posting. A posting without a key row
                                ' would otherwise print the key of the posting before it.
                                Schlüssel = ""            'löschen Schlüssel
                                Dim Postentext As String = ""
                                Dim MwStProzent As Decimal

                                With VoRow
                                    PostPos = .Item("ObjPoPlazierungNr")
                                    PostNr = .Item("ObjPoNr")
                                    ' A null key position becomes 0. The key query is then run for
                                    ' position 0, and when it finds nothing both fields stay
                                    ' empty.
                                    Dim PostSchlPos As Integer = IIf(IsDBNull(.Item("ObjPoSchlPos")), 0, .Item("ObjPoSchlPos"))

                                    ' Variabler Korrekturfaktor -- Abfrage Schlüsselnummer ==> 0 dann Schlüsselnummer = 0
                                    Call SchlüsselSelect(OBObjNr, OBBeNr, PostSchlPos, VorschreibDat)
                                    ' SchlAnzDezimalen picks the display format of the key value.
                                    ' For example, 12.5 with 3 decimals gives "12.500", and with
                                    ' any other setting "12.50". The last format shows at most six
                                    ' decimals, so 0.1234567 gives "0.123457".
                                    If SchlData.Rows.Count > 0 Then
                                        Select Case SchlData.Rows(0).Item("SchlAnzDezimalen")
                                            Case 2
                                                Prozent = "#,##0.00"
                                            Case 3
                                                Prozent = "#,##0.000"
                                            Case 4
                                                Prozent = "#,##0.0000"
                                            Case Else
                                                Prozent = "#,##0.00####"
                                        End Select
                                        Schlüssel = Format(SchlData.Rows(0).Item("BeSchlBetrag"), Prozent)
                                        ' IIf evaluates both arguments. A null short name becomes
                                        ' Nothing, not an empty string.
                                        Kennzeichen = Iif(IsDBNull(SchlData.Rows(0).Item("SchlKurzBezeich")), Nothing, SchlData.Rows(0).Item("SchlKurzBezeich"))
                                    End If
                                End With


                                'Gesamtdaten hinzufügen
                                ' Mwstbeträge neu ermitteln

                                With VoRow
                                    '# Mwst-Prozentsatz errechnen
                                    MwStProzent = RechMwStProzErmitteln(BnData.Rows(0).Item("BnMwstProzent"), .Item("PoMwstProz"))

                                    ' The rate that applies comes from the tenant's rate and the
                                    ' posting's rate code. If a stored rate on the prescription
                                    ' differs, the user is warned. Unless they cancel, the stored
                                    ' value is overwritten with the rate that applies, and the
                                    ' amounts are then computed from that rate.
                                    If Not IsDBNull(.Item("VoPoMwstProzent")) Then
                                        If .Item("VoPoMwstProzent") <> MwStProzent Then

                                            ' Yes cancels the whole fill, not just this posting.
                                            ' Rows and exports done so far stay as they are.
                                            If MsgBox("Bestandnehmer-Mwst-Prozentsatz: " & CType(MwStProzent, String) & vbCrLf & _
                                            "Posten-Nr: " & .Item("ObjPoNr") & "  gespeicherter Posten-Mwst-Prozentsatz: " & .Item("VoPoMwstProzent") & vbCrLf & vbCrLf & _
                                            "Achtung: unterschiedliche Mwst-Prozentsätze in Bn und Posten festgestellt." & _
                                            "Dies kann zu fehlerhaften Vorschreibungsermittlungen führen." & _
                                            "Der Posten-Mwst-Prozentsatz wird ab jetzt automatisch richtiggestellt " & _
                                            "und an den Bn-Mwst-Prozentsatz angeglichen." & vbCrLf & vbCrLf & _
                                            "Abbrechen ... Ja," & "   Weiterverarbeitung ... Nein klicken.", MsgBoxStyle.YesNo + MsgBoxStyle.Information, _
                                            "Verständigung-Verarbeitung") = MsgBoxResult.Yes Then

                                                Exit Sub
                                            End If

                                            ' Reloads the single prescription row by object, unit,
                                            ' posting number and from-date into VoData, with the
                                            ' date inserted as text. EndCurrentEdit commits the
                                            ' change through the form's binding context before
                                            ' VoCon.update writes it back.
                                            VoData = VoCon.abfrageAusführen("SELECT * FROM Vorschreibungen" & _
                                            " WHERE VoPoObjNr = " & OBObjNr & _
                                            " AND VoPoBeNr = " & OBBeNr & _
                                            " AND VoPoNr = " & .Item("ObjPoNr") & _
                                            " AND VoPoAbdatum = datevalue ('" & .Item("VoPoAbdatum") & "');")

                                            'Datenupdate
                                            If VoData.Rows.Count > 0 Then
                                                VoData.Rows(0).Item("VoPoMwstProzent") = MwStProzent
                                                BindingContext(VoData).EndCurrentEdit()
                                                VoCon.update()
                                            End If

                                        End If


                                        'Berechnungen
                                        Netto = .Item("VoPoBetrag")
                                        ' Example: net 123.45 at 20 percent gives 24.69. Passing
                                        ' Mwst through Format "0.00" rounds it to two decimals,
                                        ' which Option Strict Off converts back to Decimal.
                                        Mwst = Netto * MwStProzent / 100
                                        Mwst = Format(Mwst, "0.00")

                                        ' Gross includes VAT only when the tenant has
                                        ' BnMwstAusweis 1. With the example above that is 148.14,
                                        ' otherwise 123.45.
                                        Brutto = Iif(BnData.Rows(0).Item("BnMwstAusweis") = 1, Netto + Mwst, Netto)

                                        Postentext = .Item("PoKurzBezeich")
                                    End If
                                End With

                                'Values aus Temptabelle zuweisen
                                Koko.Item("ID") = iCount 'Zeilenverweiss
                                Koko.Item("ObjNr") = OBObjNr 'Objekt Nummer
                                Koko.Item("BeNr") = OBBeNr 'Bestandseinheit Nummer
                                Koko.Item("BnNr") = BnData.Rows(0).Item("BnBnNr") 'Bestandnehmer Nummer
                                ' Nr holds the placement number and Pos the posting number. For
                                ' example, placement 3 gives "03" and posting 12 gives "012".
                                Koko.Item("Nr") = Format(PostPos, "00") 'Posten Nummer
                                Koko.Item("Pos") = Format(PostNr, "000") 'Posten Position
                                Koko.Item("Postentext") = Postentext 'Posten Hintergrundtext
                                ' This variant stores rounded Decimals in the Decimal columns. The
                                ' sub-tenant variants store formatted text there instead.
                                Koko.Item("Netto") = Math.Round(Netto, 2)
                                ' Format "#,#00" shows at least two digits. For example, 20 gives
                                ' "20", 5 gives "05" and 0 gives "00".
                                Koko.Item("Prozent") = Format(MwStProzent, "#,#00")
                                Koko.Item("Mwst") = Math.Round(Mwst, 2)
                                Koko.Item("Brutto") = Math.Round(Brutto, 2)
                                Koko.Item("Kennzeichen") = Kennzeichen
                                Koko.Item("Schlüssel") = Schlüssel
                                ÜbergabeTabellePo.Rows.Add(Koko) 'Pobewegungsdaten übertragen

                                Application.DoEvents()

                            Next
                        End If
                    End If
                End If
' Zeile starts at 1 and grows once for every row that reaches this label. After the Nth of N rows
' it is N+1, and the current object is exported. Rows left through Continue For are not counted;
' then the last object is exported after the loop.
Weiter:
                Application.DoEvents()
                Zeile += 1
                ' After the last counted row Zeile exceeds the row count, so the object in
                ' progress is exported here.
                If Zeile > BeData.Rows.Count And Not bDesignLLMode Then
                    lblProgress.Text = "Exportiere PDF..."
                    Application.DoEvents()
                    Call ExportObjektToPDF(OBObjNr, InDoku)
                End If
            Next
            ' When rows were skipped through Continue For, Zeile never gets past the count and
            ' this line exports the last object instead. OBObjNr > 0 keeps an empty run, or a
            ' landlord-only run, from exporting object 0.
            If Zeile <= BeData.Rows.Count And OBObjNr > 0 And Not bDesignLLMode Then Call ExportObjektToPDF(OBObjNr, InDoku)

            ' Releases the print dialog created by InitializePrintDialog at the start of this sub.
            hvwPrinter.Dispose()
        Catch ex As Exception
            err.ProgrammName = "frmStammblatt, in TabelleFüllen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the sheets of every sub-tenant unit of one landlord. Every header row is stamped with
    ''' the landlord number, and the whole landlord is exported as one PDF at the end. It creates
    ''' its own print dialog in the shared hvwPrinter field and disposes it when done.
    ''' </summary>
    Private Sub TabelleFüllenVermieterAdrNr(vermieterAdrNr As Integer)
        Try
            Dim Zeile As Long = 1                             'Satz = Integer
            Dim OBObjNr As Integer = 0
            Dim OBBeNr As Integer = 0
            Dim Koko As DataRow
            Dim KontaktInfo As String
            Dim ObjBnNr As Integer = 0
            Dim iCount As Integer = 0
            Dim EintragObj As Boolean = False

            'VorschreibungsVariablen
            Dim VorschreibDat As Date                            'Vorschreibdatum
            Dim Prozent As String
            Dim Schlüssel As String
            Dim Kennzeichen As String
            Dim PostPos As Integer
            Dim PostNr As Integer
            Dim Netto As Decimal                                 'Brutto-Bestandnehmeranteil
            Dim Mwst As Decimal                                  'Nettowert
            Dim Brutto As Decimal                                'Brutto-Bestandnehmeranteil
            Dim InDoku As Boolean

            InDoku = funktionen.SaveToDokuVerw(Info)

            Call InitializePrintDialog(InDoku)

            ' The list of the landlord's sub-tenants for the month status. When it is Nothing or
            ' empty, the sub returns before adding rows or exporting.
            Dim SubBNEinheiten = funktionen.GetSubBnsProVermieter(vermieterAdrNr, Info.Monatsstatus, CDate(Nothing))
            If SubBNEinheiten Is Nothing OrElse SubBNEinheiten.Rows.Count = 0 Then
                Return
            End If

            'Schleife über Fremd und Eigentümerverwaltung - Beginn

            For Each row As DataRow In SubBNEinheiten.Rows
                iCount += 1
                'Neues Objekt
                If OBObjNr <> row("SubBnObjNr") Then
                    ' The object is reloaded only when the object number changes. Each row is not
                    ' exported on that change, because everything goes out in one export at the
                    ' end.
                    OBObjNr = row("SubBnObjNr")

                    'Objektkopfdaten-Funktion Aufruf
                    Call ObjSelect(OBObjNr)
                End If

                'Bestandseinheitsschleife abarbeiten
                If ObjData.Rows.Count > 0 Then
                    If IsDBNull(ObjData.Rows(0).Item("ObjGueltigBisDatum")) _
                       OrElse ObjData.Rows(0).Item("ObjGueltigBisDatum") >= DateValue(Info.Monatsstatus) OrElse
                       ObjData.Rows(0).Item("ObjGueltigBisDatum") = DateValue(CDate(Nothing)) Then

                        VorschreibDat = ObjData.Rows(0).Item("ObjHvStatusDatum") 'Vorschreibdatum von Objekt
                        OBBeNr = row("SubBnBeNr")

                        '*****************
                        'Bestandnehmer(s) aktuell
                        '*****************
                        With row
                            ' Each row is already a sub-tenant, so its own dates are checked and
                            ' no list is scanned. EintragObj is reset for every row, and SubBnData
                            ' is reloaded only when the row passes.
                            Dim dateCheck As Integer = funktionen.chkDate(CDate(.Item("SubBnBezugsDatum")), _
                                                           CDate(.Item("SubBnAuszugsDatum")), _
                                                           VorschreibDat, VorschreibDat)
                            EintragObj = False
                            If chkNurNeueBn.Checked Then
                                If dateCheck = 12 Then '12 = existiert erst pro Dat+ in Zukunft
                                    ObjBnNr = .Item("SubBnSubBnNr")
                                    SubBestandnehmerSelect(OBObjNr, OBBeNr, ObjBnNr)
                                    If SubBnData.Rows.Count > 0 Then
                                        EintragObj = True
                                    End If
                                End If
                            Else
                                If dateCheck > 12 Then '> 12 =  existiert erst oder bereits abgelaufen
                                    ObjBnNr = .Item("SubBnSubBnNr")
                                    SubBestandnehmerSelect(OBObjNr, OBBeNr, ObjBnNr)
                                    If SubBnData.Rows.Count > 0 Then
                                        EintragObj = True
                                    End If
                                End If
                            End If
                        End With

                        If (chkNurAktuelleBn.Checked And EintragObj) _
                        Or chkNurAktuelleBn.Checked = False Then

                            Koko = ÜbergabeTabelleBn.NewRow

                            With Koko
                                .Item("ID") = iCount 'Zeilenverweiss
                                .Item("ObjNr") = Format(OBObjNr, "00000")
                                .Item("ObjAdresse") = ObjData.Rows(0).Item("ObjAnschrift") _
                                & ", " & ObjData.Rows(0).Item("ObjPlz") _
                                & " " & ObjData.Rows(0).Item("ObjOrt")
                                .Item("ObjBeNummer") = Format(OBObjNr, "00000") & " / " & Format(OBBeNr, "0000")

                                If Not chkNurAktuelleBn.Checked And Not EintragObj Then
                                    .Item("BeAdresse") = "*** Bestandnehmer nicht existent ***"
                                    .Item("BeVersandadresse") = ""
                                    .Item("Zahlungsart") = ""
                                    .Item("Nutzfläche") = ""
                                    .Item("Kautionsdaten") = ""
                                    .Item("Zusatzdaten1") = ""
                                    .Item("Zusatzdaten2") = ""
                                    .Item("Anmerkungen") = ""
                                    .Item("Telefonnummer") = ""
                                    ' The landlord number is also set on the placeholder row, so
                                    ' the closing export, which filters on VermieterAdrNr,
                                    ' includes it.
                                    .Item("VermieterAdrNr") = vermieterAdrNr
                                    ÜbergabeTabelleBn.Rows.Add(Koko)
                                    GoTo Weiter
                                End If

                                'Bnadresse --> Standardadresse
                                Dim Bnadresse As String = ""
                                Dim BeVersAdresse As String = ""

                                Dim BnAdrNr As Integer = -1
                                Dim VersAdrNr As Integer = -1
                                With SubBnData.Rows(0)
                                    If Not IsDBNull(.Item("SubAdrNr")) Then
                                        BnAdrNr = .Item("SubAdrNr")
                                    End If
                                    If Not IsDBNull(.Item("SubVersAdrNr")) Then
                                        VersAdrNr = .Item("SubVersAdrNr")
                                    End If
                                End With

                                'Standardadresse von Bestandnehmer ermitteln
                                Bnadresse = funktionen.getAdresse(BnAdrNr, Info, False, False)

                                'Bestandseinheit hat keine eigene Versandadresse
                                If VersAdrNr = -1 Then
                                    BeVersAdresse = String.Empty
                                Else
                                    'Bestandseinheit hat eigene Versandadresse 
                                    BeVersAdresse = funktionen.getAdresse(VersAdrNr, Info, False, False)
                                End If

                                'Einfügen/Überschreiben der Standardbnadresse
                                .Item("BeAdresse") = Bnadresse
                                .Item("BeVersandadresse") = BeVersAdresse

                                Select Case SubBnData.Rows(0).Item("SubBnVorschreibArtSymbol")
                                    Case 0
                                        .Item("Zahlungsart") = "keine Definition"
                                    Case 1
                                        .Item("Zahlungsart") = "Zahlschein"
                                    Case 2
                                        .Item("Zahlungsart") = "Dauerauftrag"
                                    Case 3
                                        .Item("Zahlungsart") = "Personalbüro"
                                    Case 4
                                        .Item("Zahlungsart") = "Einzug"
                                End Select

                                KontaktInfo = funktionen.getKontaktInfos(BnAdrNr, Info)
                                .Item("Telefonnummer") = "Kontaktdaten: " & vbCrLf & KontaktInfo

                                ' The remark comes from a separate query on the unit, because the
                                ' loop row here is a sub-tenant row. An empty remark field leaves
                                ' Anmerkungen empty.
                                Dim beEinheit = GetBeDaten(OBObjNr, OBBeNr)

                                .Item("Anmerkungen") = ""
                                If Not beEinheit.IsNull("BeFreiesFeld") Then
                                    .Item("Anmerkungen") = "Anmerkung:" & beEinheit("BeFreiesFeld")
                                End If

                                'Nutzfläche / Anteile
                                If Not chkOhneZusatz.Checked Then
                                    '*****************
                                    'Kautionsdaten
                                    '*****************
                                    KautionSelectSubBn(OBObjNr, OBBeNr, SubBnData.Rows(0).Item("SubBnSubBnNr"))
                                    ' KautData is filled from the sub-tenant table here. That is
                                    ' why this block reads SubBn-prefixed deposit columns.
                                    With KautData
                                        If .Rows.Count > 0 Then
                                            'Bestandnehmerkaution
                                            With .Rows(0)
                                                If (Not IsDBNull(.Item("SubBnKautionBetrag")) AndAlso .Item("SubBnKautionBetrag") <> 0) _
                                                   Or (Not IsDBNull(.Item("SubBnKautionErlagKz")) AndAlso .Item("SubBnKautionErlagKz") <> 0) _
                                                   Or (Not IsDBNull(.Item("SubBnKautionDatum")) AndAlso .Item("SubBnKautionDatum") <> DateValue("30.12.1899")) Then

                                                    Dim Kaution As String = "Kautionsdaten: " 'Vorsatztext
                                                    Kaution &= (Format(.Item("SubBnKautionBetrag"), "##,##0.00") & " ; ") 'Kaution Betrag

                                                    Select Case .Item("SubBnKautionErlagKz") 'Kautionsart-Abfrage
                                                        Case 0
                                                            Kaution &= ("Art: kein Erlag")
                                                        Case 1
                                                            Kaution &= ("Art: Bankerlag")
                                                        Case 2
                                                            Kaution &= ("Art: Kassaerlag")
                                                        Case 3
                                                            Kaution &= ("Art: Bankgarantie")
                                                        Case 4
                                                            Kaution &= ("Art: Spareinlage")
                                                        Case 5
                                                            Kaution &= ("Art: Erlag bei HE")
                                                        Case 6
                                                            Kaution &= ("Art: Bürgschaft")
                                                        Case Else
                                                            Kaution &= ("Art: kein Erlag")
                                                    End Select

                                                    Kaution += "; von: " & .Item("SubBnKautionDatum") 'Kaution Datum
                                                    Koko.Item("Kautionsdaten") = Kaution 'übergeben

                                                Else
                                                    Koko.Item("Kautionsdaten") = ""
                                                End If
                                            End With
                                        Else
                                            Koko.Item("Kautionsdaten") = ""
                                        End If
                                    End With

                                    '*********************
                                    'Zusatztext zuweisen - Geschützter Datenbereich
                                    '*********************
                                    'freie Felder Verwendung

                                    ZusatztextSelect(OBObjNr, OBBeNr)

                                    Dim Zusatzbez1, Zusatzbez2 As String
                                    Zusatzbez1 = "" : Zusatzbez2 = ""
                                    Dim intLeerZeile As Integer = 1
                                    With ZusatzData
                                        For Each row1 As DataRow In .Rows
                                            'erste Zeilen..Ausgabefeld
                                            If intLeerZeile >= 10 Then
                                                Zusatzbez2 += (row1.Item("FrText") & vbCrLf)
                                            Else
                                                Zusatzbez1 += (row1.Item("FrText") & vbCrLf)
                                            End If
                                            intLeerZeile += 1
                                        Next
                                    End With

                                    .Item("Zusatzdaten1") = Zusatzbez1
                                    .Item("Zusatzdaten2") = Zusatzbez2

                                Else
                                    .Item("Kautionsdaten") = ""
                                    .Item("Zusatzdaten1") = ""
                                    .Item("Zusatzdaten2") = ""
                                End If

                                .Item("Nutzfläche") = NutzflächeBerechnen(OBObjNr, OBBeNr)
                                ' This stamp is what ExportObjektToPDF selects on in landlord
                                ' mode.
                                .Item("VermieterAdrNr") = vermieterAdrNr

                                ÜbergabeTabelleBn.Rows.Add(Koko) '**
                            End With
                            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                            ' Vorschreibungsschleife starten
                            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

                            Call VorschreibungSelectSubBn(OBObjNr, OBBeNr, VorschreibDat)

                            'Postenschleife - Starten

                            For Each VoRow As DataRow In PoData.Rows()
                                'Spaltenklone exportieren !!! -- Vor Complete Korrektur
                                Koko = ÜbergabeTabellePo.NewRow

                                'ÜbergabeSatz zuweisen
                                'Vorschreibungsdaten
                                Kennzeichen = ""            'löschen Kennzeichen
                                Schlüssel = ""            'löschen Schlüssel
                                Dim Postentext As String = ""
                                Dim MwStProzent As Decimal

                                With VoRow
                                    PostPos = .Item("ObjPoPlazierungNr")
                                    PostNr = .Item("ObjPoNr")
                                    Dim PostSchlPos As Integer = IIf(IsDBNull(.Item("ObjPoSchlPos")), 0, .Item("ObjPoSchlPos"))

                                    ' Variabler Korrekturfaktor -- Abfrage Schlüsselnummer ==> 0 dann Schlüsselnummer = 0
                                    Call SchlüsselSelect(OBObjNr, OBBeNr, PostSchlPos, VorschreibDat)
                                    If SchlData.Rows.Count > 0 Then
                                        Select Case SchlData.Rows(0).Item("SchlAnzDezimalen")
                                            Case 2
                                                Prozent = "#,##0.00"
                                            Case 3
                                                Prozent = "#,##0.000"
                                            Case 4
                                                Prozent = "#,##0.0000"
                                            Case Else
                                                Prozent = "#,##0.00####"
                                        End Select
                                        Schlüssel = Format(SchlData.Rows(0).Item("BeSchlBetrag"), Prozent)
                                        Kennzeichen = Iif(IsDBNull(SchlData.Rows(0).Item("SchlKurzBezeich")), Nothing, SchlData.Rows(0).Item("SchlKurzBezeich"))
                                    End If
                                End With


                                'Gesamtdaten hinzufügen
                                ' Mwstbeträge neu ermitteln

                                With VoRow
                                    '# Mwst-Prozentsatz errechnen
                                    MwStProzent = RechMwStProzErmitteln(SubBnData.Rows(0).Item("SubBnMwstProzent"), .Item("PoMwstProz"))

                                    If Not IsDBNull(.Item("SubVoPoMwstProzent")) Then
                                        If .Item("SubVoPoMwstProzent") <> MwStProzent Then

                                            If MsgBox("Bestandnehmer-Mwst-Prozentsatz: " & CType(MwStProzent, String) & vbCrLf & _
                                            "Posten-Nr: " & .Item("ObjPoNr") & "  gespeicherter Posten-Mwst-Prozentsatz: " & .Item("SubVoPoMwstProzent") & vbCrLf & vbCrLf & _
                                            "Achtung: unterschiedliche Mwst-Prozentsätze in Bn und Posten festgestellt." & _
                                            "Dies kann zu fehlerhaften Vorschreibungsermittlungen führen." & _
                                            "Der Posten-Mwst-Prozentsatz wird ab jetzt automatisch richtiggestellt " & _
                                            "und an den Bn-Mwst-Prozentsatz angeglichen." & vbCrLf & vbCrLf & _
                                            "Abbrechen ... Ja," & "   Weiterverarbeitung ... Nein klicken.", MsgBoxStyle.YesNo + MsgBoxStyle.Information, _
                                            "Verständigung-Verarbeitung") = MsgBoxResult.Yes Then

                                                Exit Sub
                                            End If

                                            ' Same correction as for tenants, on the
                                            ' SubVorschreibungen table, keyed by object, unit,
                                            ' posting number and from-date.
                                            VoData = VoCon.abfrageAusführen("SELECT * FROM SubVorschreibungen" & _
                                            " WHERE SubVoPoObjNr = " & OBObjNr & _
                                            " AND SubVoPoBeNr = " & OBBeNr & _
                                            " AND SubVoPoNr = " & .Item("ObjPoNr") & _
                                            " AND SubVoPoAbdatum = datevalue ('" & .Item("SubVoPoAbdatum") & "');")

                                            'Datenupdate
                                            If VoData.Rows.Count > 0 Then
                                                VoData.Rows(0).Item("SubVoPoMwstProzent") = MwStProzent
                                                BindingContext(VoData).EndCurrentEdit()
                                                VoCon.update()
                                            End If

                                        End If


                                        'Berechnungen
                                        Netto = .Item("SubVoPoBetrag")
                                        Mwst = Netto * MwStProzent / 100
                                        Mwst = Format(Mwst, "0.00")

                                        Brutto = Iif(SubBnData.Rows(0).Item("SubBnMwstAusweis") = 1, Netto + Mwst, Netto)

                                        Postentext = .Item("PoKurzBezeich")
                                    End If
                                End With

                                'Values aus Temptabelle zuweisen
                                Koko.Item("ID") = iCount 'Zeilenverweiss
                                Koko.Item("ObjNr") = OBObjNr 'Objekt Nummer
                                Koko.Item("BeNr") = OBBeNr 'Bestandseinheit Nummer
                                Koko.Item("BnNr") = SubBnData.Rows(0).Item("SubBnSubBnNr") 'Bestandnehmer Nummer
                                Koko.Item("Nr") = Format(PostPos, "00") 'Posten Nummer
                                Koko.Item("Pos") = Format(PostNr, "000") 'Posten Position
                                Koko.Item("Postentext") = Postentext 'Posten Hintergrundtext
                                ' Here the amounts are handed over as formatted text with grouping
                                ' and two decimals. The Decimal columns have to convert that text
                                ' on assignment.
                                Koko.Item("Netto") = Format(Netto, "#,##0.00")
                                Koko.Item("Prozent") = Format(MwStProzent, "#,#00")
                                Koko.Item("Mwst") = Format(Mwst, "#,##0.00")
                                Koko.Item("Brutto") = Format(Brutto, "#,##0.00")
                                Koko.Item("Kennzeichen") = Kennzeichen
                                Koko.Item("Schlüssel") = Schlüssel
                                ÜbergabeTabellePo.Rows.Add(Koko) 'Pobewegungsdaten übertragen

                                Application.DoEvents()

                            Next
                        End If

                    End If
                End If
Weiter:
                Application.DoEvents()
                Zeile += 1
            Next
            ' A single export keyed by the landlord number. In landlord mode ExportObjektToPDF
            ' selects the header rows whose VermieterAdrNr equals this number.
            ExportObjektToPDF(vermieterAdrNr, InDoku)
            hvwPrinter.Dispose()
        Catch ex As Exception
            err.ProgrammName = "frmStammblatt, in TabelleFüllenVermieterAdrNr"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the remark of one unit through a connection of its own, which Using disposes
    ''' afterwards. It returns the first matching row, or Nothing when the query gives no table or
    ''' no rows.
    ''' </summary>
    Private Function GetBeDaten(objNr As Integer, beNr As Integer) As DataRow
        Using con = New hvwDBCon.hvwDBConNET()
            con.pfad = Info.HvDbPfadMand
            Dim dt = con.abfrageAusführen("SELECT BeObjNr, BeBeNr, BeFreiesFeld FROM BestandseinheitsDaten " & _
             " WHERE BeObjNr = " & objNr & " AND BeBeNr = " & beNr)

            If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                Return Nothing
            End If

            Return dt.Rows(0)
        End Using
    End Function

    ''' <summary>
    ''' Loads SubBnData for the unit of the given sub-tenant row. With aktuellSubBnNr 0 it loads
    ''' sub-tenants 1 to 99; otherwise it loads only the given number.
    ''' </summary>
    Private Function GetStammDatenVonSubBn(ByVal subBn As DataRow, Optional aktuellSubBnNr As Integer = 0) As DataRow
        Try
            If aktuellSubBnNr = 0 Then
                SubBnData = SubBnCon.abfrageAusführen("SELECT SubVersAdrNr, SubAdrNr, SubBnSubBnNr, SubBnName, SubBnName2, SubBnMwstProzent, SubBnMwstAusweis, SubBnVorschreibArtSymbol, " & "SubBnAnredeSymbol, SubBnBezugsDatum, SubBnAuszugsDatum, " & "SubBnKautionBetrag, SubBnKautionErlagKz, SubBnKautionDatum, " & "SubBnMwstProzent, SubBnMwstAusweis, SubBnBefristungsDatum " & _
                 "FROM SubBestandnehmerDaten " & _
                 "WHERE SubBnObjNr = " & subBn("SubBnObjNr") & _
                 " AND SubBnBeNr = " & subBn("SubBnBeNr") & _
                 " AND SubBnSubBnNr BETWEEN" & _
                 " " & 1 & _
                 " AND " & 99 & "")
            Else
                SubBnData = SubBnCon.abfrageAusführen("SELECT SubVersAdrNr, SubAdrNr,SubBnSubBnNr, SubBnName, SubBnName2, SubBnMwstProzent, SubBnMwstAusweis, SubBnVorschreibArtSymbol, " & "SubBnAnredeSymbol, SubBnBezugsDatum, SubBnAuszugsDatum, " & "SubBnKautionBetrag, SubBnKautionErlagKz, SubBnKautionDatum, " & "SubBnMwstProzent, SubBnMwstAusweis, SubBnBefristungsDatum " & _
                      "FROM SubBestandnehmerDaten " & _
                      "WHERE SubBnObjNr = " & subBn("SubBnObjNr") & _
                      " AND SubBnBeNr = " & subBn("SubBnBeNr") & _
                      " AND SubBnSubBnNr = " & aktuellSubBnNr & "")
            End If

        Catch ex As Exception
            err.ProgrammName = "frmStammblatt, in SubBestandnehmerSelect"
            'Standardfehlerroutine
            err.VbStandardFehler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Turns a posting rate code into a percentage. Codes 98 and 99 pick slots 0 to 2 of MWSTsatz,
    ''' and codes 88 and 89 pick slots 0, 3 or 4, depending on the tenant's rate. Any other code is
    ''' already a percentage and is returned unchanged. For example, code 99 with tenant rate 10
    ''' gives MWSTsatz(1).
    ''' </summary>
    Private Function RechMwStProzErmitteln(ByVal BnMwstProz As Decimal, ByVal CheckPoMwstProz As Integer) As Integer

        Try
            Dim PoMwstProz As Integer = 0
            ' Within code 99 or 89, only the listed tenant rates are mapped. Code 99 with a tenant
            ' rate of 13, for instance, leaves the result at 0.
            Select Case CheckPoMwstProz
                Case 98  ' niedriger Steuersatz
                    If BnMwstProz = 0 Then
                        PoMwstProz = MWSTsatz(0)
                    Else
                        PoMwstProz = MWSTsatz(2)
                    End If
                Case 99 ' voller Steuersatz
                    Select Case BnMwstProz
                        Case 0
                            PoMwstProz = MWSTsatz(0)
                        Case 10
                            PoMwstProz = MWSTsatz(1)
                        Case 20
                            PoMwstProz = MWSTsatz(2)
                    End Select

                Case 88 ' niedriger Steuersatz
                    If BnMwstProz = 0 Then
                        PoMwstProz = MWSTsatz(0)
                    Else
                        PoMwstProz = MWSTsatz(4)
                    End If
                Case 89 ' voller Steuersatz
                    Select Case BnMwstProz
                        Case 0
                            PoMwstProz = MWSTsatz(0)
                        Case 7
                            PoMwstProz = MWSTsatz(3)
                        Case 19
                            PoMwstProz = MWSTsatz(4)
                    End Select

                ' Codes other than these four are taken as percentages as they stand. For example,
                ' 20 returns 20.
                Case Else
                    PoMwstProz = CheckPoMwstProz
            End Select
            Return PoMwstProz

        Catch ex As Exception
            err.ProgrammName = "frmStammblatt, in RechMwstProzErmitteln"
            'Standardfehlerroutine
            err.VbStandardFehler(ex)
            ' On error the rate becomes 0, so the posting is computed without VAT.
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Loads the key entry of one unit at one key position, valid on the given date. The left joins
    ''' keep the unit's entry even without a matching object key or general key; the short name and
    ''' decimal count are then null.
    ''' </summary>
    Private Sub SchlüsselSelect(ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal SuchSchlNr As Integer, ByVal ObjMonStatus As Date)
        Try
            SchlData = SchlCon.abfrageAusführen("SELECT AllgSchluesselDaten.SchlKurzBezeich," & _
                " AllgSchluesselDaten.SchlAnzDezimalen,BeSchlDaten.BeSchlBetrag" & _
                " FROM (BeSchlDaten LEFT JOIN ObjSchlDaten ON (BeSchlDaten.BeSchlSchlPos = ObjSchlDaten.ObjSchlPos)" & _
                " AND (BeSchlDaten.BeSchlObjNr = ObjSchlDaten.ObjSchlObjNr)) LEFT JOIN AllgSchluesselDaten" & _
                " ON ObjSchlDaten.ObjSchlSchlNr = AllgSchluesselDaten.SchlNummer" & _
                " WHERE BeSchlDaten.BeSchlObjNr = " & ObjNr & _
                " AND BeSchlDaten.BeSchlBeNr = " & BeNr & _
                " AND BeSchlDaten.BeSchlSchlPos = " & SuchSchlNr & _
                " AND DateValue('" & ObjMonStatus & "') BETWEEN BeSchlAbdatum AND BeSchlBisdatum")

        Catch ex As Exception
            err.ProgrammName = "frmStammblatt, in SchlüsselSelect"
            'Standardfehlerroutine
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the unit's prescriptions joined with the object's postings and the general posting
    ''' data. Both validity ranges must contain the status date, and postings with amount 0 are left
    ''' out. The result is ordered by placement number, which is the print order.
    ''' </summary>
    Private Sub VorschreibungSelect(ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal ObjMonStatus As Date)

        Try
            PoData = PoCon.abfrageAusführen("SELECT ObjPoObjNr,ObjPoPlazierungNr,ObjPoNr,ObjPoSchlPos,AllgPostenDaten.PoKurzBezeich,AllgPostenDaten.PoMwstProz, " & _
                                            "AllgPostenDaten.PoArtKennz, " & _
                                            "VoPoMwstProzent, " & _
                                            "VoPoBetrag, " & _
                                            "VoPoAbdatum " & _
                                            "FROM (ObjEntgPoDaten INNER JOIN Vorschreibungen ON (ObjEntgPoDaten.ObjPoNr = Vorschreibungen.VoPoNr) AND (ObjEntgPoDaten.ObjPoObjNr = Vorschreibungen.VoPoObjNr)) INNER JOIN AllgPostenDaten ON ObjEntgPoDaten.ObjPoNr = AllgPostenDaten.PoNr " & _
                                            "WHERE (ObjEntgPoDaten.ObjPoObjNr = " & ObjNr & ") " & _
                                            "AND (Vorschreibungen.VoPoBeNr = " & BeNr & ") " & _
                                            "AND  (DateValue('" & ObjMonStatus & "') " & _
                                            " BETWEEN VoPoAbdatum and VoPoBisdatum) " & _
                                            " AND  (DateValue('" & ObjMonStatus & "') " & _
                                            " BETWEEN ObjPoAbDatum and ObjPoBisDatum) " & _
                                            " AND VoPoBetrag <> 0 " & _
                                            " ORDER BY ObjPoPlazierungNr;")
        Catch ex As Exception
            err.ProgrammName = "frmStammblatt, in VorschreibungSelect"
            'Standardfehlerroutine
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the area or share text from the unit's key value at the object's status date. It
    ''' reads the object type and date from ObjData, so it must follow ObjSelect for the same
    ''' object. On error it returns 0.
    ''' </summary>
    Private Function NutzflächeBerechnen(ByVal objNr As Integer, ByVal BeNr As Integer) As String
        Try
            Dim sumFläche As String = 0.0
            Dim ObjMonStatus As Date
            Dim objAnteilNutzf As Integer = 0

            If ObjData.Rows.Count = 0 Then
                Return ""
            End If

            ObjMonStatus = ObjData.Rows(0).Item("ObjHvStatusDatum")

            ' Object type 0 uses the area key, falling back to position 1 when unset. Any other
            ' type uses the share key, falling back to position 2.
            If ObjData.Rows(0).Item("ObjTypus") = 0 Then
                If IsDBNull(ObjData.Rows(0).Item("ObjNutzflSchlNr")) OrElse ObjData.Rows(0).Item("ObjNutzflSchlNr") = 0 Then
                    objAnteilNutzf = 1
                Else
                    objAnteilNutzf = ObjData.Rows(0).Item("ObjNutzflSchlNr")
                End If
            Else
                If IsDBNull(ObjData.Rows(0).Item("ObjAnteileSchlNr")) OrElse ObjData.Rows(0).Item("ObjAnteileSchlNr") = 0 Then
                    objAnteilNutzf = 2
                Else
                    objAnteilNutzf = ObjData.Rows(0).Item("ObjAnteileSchlNr")
                End If
            End If

            ' Fetches the unit's key rows at that position that are valid on the status date,
            ' ordered by the first three columns. Only the first row's value is shown.
            ObjSchlData = ObjSchlCon.abfrageAusführen("SELECT * FROM BeSchlDaten" & _
                                                   " WHERE BeSchlObjNr = " & objNr & _
                                                   " and BESchlSchlPos=" & objAnteilNutzf & _
                                                   " and (beschlbenr = " & BeNr & ") " & _
                                                   " AND DateValue('" & ObjMonStatus & "') BETWEEN BeSchlAbdatum and BeSchlBisDatum" & _
                                                   " order by 1,2,3")

            ' Example: type 0 with a value of 85.5 gives "Nutzfläche: 85.5". With no key row, the
            ' text says that no key exists.
            If ObjSchlData.Rows.Count = 0 Then
                If ObjData.Rows(0).Item("ObjTypus") = 0 Then
                    sumFläche = "Nutzfläche: kein Schlüssel vorh."
                Else
                    sumFläche = "Anteile: kein Schlüssel vorh."
                End If
            Else
                If ObjData.Rows(0).Item("ObjTypus") = 0 Then
                    sumFläche = "Nutzfläche: " & ObjSchlData.Rows(0).Item("BeSchlBetrag")
                Else
                    sumFläche = "Anteile: " & ObjSchlData.Rows(0).Item("BeSchlBetrag")
                End If
            End If

            Return sumFläche

        Catch ex As Exception
            err.ProgrammName = "frmStammblatt, in NutzflächeBerechnen"
            'Standardfehlerroutine
            err.VbStandardFehler(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Loads all extra-text rows of the unit. The query has no ORDER BY, so the split into the two
    ''' fields follows the order in which the rows come back.
    ''' </summary>
    Private Sub ZusatztextSelect(ByVal ObjNr As Integer, ByVal BeNr As Integer)
        Try
            ZusatzData = ZusatzCon.abfrageAusführen("SELECT * FROM BeFreieVerwendung" & _
                                                   " WHERE FrObjNr = " & ObjNr & _
                                                   " AND FrBeNr = " & BeNr)
        Catch ex As Exception
            err.ProgrammName = "frmStammblatt, in ZusatztextSelect"
            'Standardfehlerroutine
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the full row of one tenant. The deposit block reads its amount, type and date from the
    ''' first row.
    ''' </summary>
    Private Sub KautionSelect(ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal BnNr As Integer)
        Try
            KautData = KautCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten" & _
                                                   " WHERE BnObjNr = " & ObjNr & _
                                                   " AND BnBeNr = " & BeNr & _
                                                   " AND BnBnNr = " & BnNr)

        Catch ex As Exception
            err.ProgrammName = "frmStammblatt, in KautionSelect"
            'Standardfehlerroutine
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the shipping addresses stored for one tenant into VersandData.
    ''' </summary>
    Private Sub VersandAdresseSelect(ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal BnNr As Integer)
        Try
            VersandData = VersandCon.abfrageAusführen("SELECT * FROM VersandAdressen" & _
                                                      " WHERE VersandObjNr = " & ObjNr & _
                                                      " AND VersandBeNr = " & BeNr & _
                                                      " AND VersandBnNr = " & BnNr)

        Catch ex As Exception
            err.ProgrammName = "frmStammblatt, in VersandAdresseSelect"
            'Standardfehlerroutine
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' With no tenant number, it loads tenants 1 to 99 of the unit for the date scan; with a
    ''' number, only that tenant. Both queries return the same columns, so later code can always
    ''' read BnData.Rows(0).
    ''' </summary>
    Private Sub BestandnehmerSelect(ByVal ObjNr As Integer, ByVal BeNr As Integer, Optional aktuellBnNr As Integer = 0)
        Try
            If aktuellBnNr = 0 Then
                BnData = BnCon.abfrageAusführen("SELECT VersAdrNr, AdrNr, BnBnNr, BnName, BnName2, BnMwstProzent, BnMwstAusweis, BnVorschreibArtSymbol, " & "BnAnredeSymbol, BnBezugsDatum, BnAuszugsDatum, " & "BnKautionBetrag, BnKautionErlagKz, BnKautionDatum, " & "BnMwstProzent, BnMwstAusweis, BnBefristungsDatum " & _
                                                "FROM BestandnehmerDaten " & _
                                                "WHERE BnObjNr = " & ObjNr & _
                                                " AND BnBeNr = " & BeNr & _
                                                " AND BnBnNr BETWEEN" & _
                                                " " & 1 & _
                                                " AND " & 99 & "")
            Else
                BnData = BnCon.abfrageAusführen("SELECT VersAdrNr, AdrNr,BnBnNr, BnName, BnName2, BnMwstProzent, BnMwstAusweis, BnVorschreibArtSymbol, " & "BnAnredeSymbol, BnBezugsDatum, BnAuszugsDatum, " & "BnKautionBetrag, BnKautionErlagKz, BnKautionDatum, " & "BnMwstProzent, BnMwstAusweis, BnBefristungsDatum " & _
                       "FROM BestandnehmerDaten " & _
                       "WHERE BnObjNr = " & ObjNr & _
                       " AND BnBeNr = " & BeNr & _
                       " AND BnBnNr = " & aktuellBnNr & "")
                Return
            End If

        Catch ex As Exception
            err.ProgrammName = "frmStammblatt, in BestandnehmerSelect"
            'Standardfehlerroutine
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the object row into ObjData. The fill routines and NutzflächeBerechnen all read this
    ''' field, so it must hold the current object.
    ''' </summary>
    Private Sub ObjSelect(ByVal ObjNr As Integer)
        Try
            ObjData = ObjCon.abfrageAusführen("SELECT * FROM ObjDaten" & _
                                            " WHERE ObjNummer = " & ObjNr)
        Catch ex As Exception
            err.ProgrammName = "frmStammblatt, in ObjSelect"
            'Standardfehlerroutine
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the full transfer tables for the current selection and opens the report designer on
    ''' Stammblatt.lst with that data bound. It does nothing when the selection gives no table or no
    ''' rows.
    ''' </summary>
    Private Sub Designer_Click(sender As Object, e As EventArgs) Handles Designer.Click
        Try
            lblProgress.Text = "Beginne Verarbeitung..."
            funktionen.hatBriefkopfLokaleKopie = False

            ' The selection comes from the unit picker with default dates. Nothing means the
            ' picker produced no selection.
            BeData = BeAuswahl.getTable(CDate(Nothing), CDate(Nothing), Nothing)
            If BeData Is Nothing Then
                Exit Sub
            End If

            DesignCode = True

            Call BuildTabelle() 'Datenübergabetabelle füllen


            If ÜbergabeTabelleBn.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Exit Sub
            End If

            If ÜbergabeTabelleBn.Rows.Count = 0 Then
                Exit Sub
            End If

            ' The letterhead id is the entry under key 0 of briefKopfDict, converted to Integer,
            ' or -1 when the dictionary is empty.
            Dim briefKopfId As Integer = -1
            If briefKopfDict IsNot Nothing And briefKopfDict.Count > 0 Then
                briefKopfId = briefKopfDict.Item(0)
            End If

            ' Builds the client address block from MaData, using the letterhead id found above.
            funktionen.ErstelleMandantenAnschrift(Info, "", MaData, "", False, False, 14.5, 198.84, briefKopfId)

            Info.ListLabel.Variables.Add("MonStatus", Format(Info.Monatsstatus, "MM.yyyy"))
            funktionen.SetFirmenLogo(Info, briefKopfDict, mitFirmenLogo, 0)

            Application.DoEvents()
            ÜbergabeSet = New DataSet()           'Übergabeset
            ÜbergabeSet.Tables.Add(ÜbergabeTabelleBn) 'Übergabetabelle mit Übergabeset verbinden
            ÜbergabeSet.Tables.Add(ÜbergabeTabellePo) 'Übergabetabelle mit Übergabeset verbinden

            'Datenübergabetabellen miteinander verbinden
            ÜbergabeSet.Relations.Add("Verb", ÜbergabeTabelleBn.Columns("ID"), ÜbergabeTabellePo.Columns("ID"))
            ' The tables are related on ID, so the report can print each unit's postings below its
            ' header row.
            Info.ListLabel.SetDataBinding(ÜbergabeSet)

            Application.DoEvents()
            Application.DoEvents()

            ' Preview files go to TEMP\PrintTemp below the program's data path.
            Info.ListLabel.Core.LlPreviewSetTempPath(funktionen.getDatPath() & "TEMP\PrintTemp\")

            Info.ListLabel.AutoProjectType = CType(&H8002, LlProject)
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\" & "Stammblatt.lst"

            Application.DoEvents()

            ' An ObjectDisposedException from Design is caught and ignored, so closing the
            ' designer ends the handler quietly.
            Try
                Info.ListLabel.Design()
            Catch ex As ObjectDisposedException
            End Try

        Catch ex As ListLabelException
            MessageBox.Show("Information: " + ex.Message + vbCrLf + "This information was generated by a List & Label custom exception.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try

    End Sub


    ''' <summary>
    ''' An entry point for other forms. It takes an already selected unit table, builds the transfer
    ''' tables and writes them straight to the given Excel file with the Excel template, then closes
    ''' the connections. An empty or missing table returns at once.
    ''' </summary>
    Public Sub DruckStartenExtern(SelectedTable As DataTable, ExcelFullPathName As String)
        BeData = SelectedTable
        If BeData Is Nothing Then
            Exit Sub
        End If

        If BeData.Rows.Count = 0 Then
            Exit Sub
        End If

        ObjCon.pfad = Info.HvDbPfadMand
        BnCon.pfad = Info.HvDbPfadMand
        ZusatzCon.pfad = Info.HvDbPfadMand
        PoCon.pfad = Info.HvDbPfadMand
        KautCon.pfad = Info.HvDbPfadMand
        VersandCon.pfad = Info.HvDbPfadMand
        ObjSchlCon.pfad = Info.HvDbPfadMand
        SchlCon.pfad = Info.HvDbPfadMand
        VoCon.pfad = Info.HvDbPfadMand
        MaCon.pfad = Info.HvDbPfadMand


        DesignCode = False

        Call BuildTabelle() 'Datenübergabetabelle füllen
        ' Reloads the client data for the variables below. The fill also reads MaData, through the
        ' PDF exports it triggers.
        MaSelect()

        If ÜbergabeTabelleBn.Rows.Count = 0 Then
            Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
            Exit Sub
        End If

        Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0)!MandName)
        Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0)!MandName2)
        Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0)!MandName3)
        Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0)!MandAnschrift)

        ' With a nation code, the second address line is nation, hyphen, postcode, space and
        ' place. Without one, it starts with the postcode.
        Dim strMandNation As String
        If IsDBNull(MaData.Rows(0).Item("MandNation")) OrElse MaData.Rows(0).Item("MandNation") = "" Then
            strMandNation = ""
        Else
            strMandNation = MaData.Rows(0).Item("MandNation") & "-"
        End If


        Info.ListLabel.Variables.Add("MandantZusatzAnschrift", strMandNation & MaData.Rows(0).Item("MandPlz") & " " & MaData.Rows(0).Item("MandOrt"))
        Info.ListLabel.Variables.Add("MonStatus", Format(Info.Monatsstatus, "MM.yyyy"))

        ÜbergabeSet = New DataSet()           'Übergabeset
        ÜbergabeSet.Tables.Add(ÜbergabeTabelleBn) 'Übergabetabelle mit Übergabeset verbinden
        ÜbergabeSet.Tables.Add(ÜbergabeTabellePo) 'Übergabetabelle mit Übergabeset verbinden

        'Datenübergabetabellen miteinander verbinden
        ÜbergabeSet.Relations.Add("Verb", ÜbergabeTabelleBn.Columns("ID"), ÜbergabeTabellePo.Columns("ID"))
        Info.ListLabel.SetDataBinding(ÜbergabeSet)

        Application.DoEvents()

        ' A new print dialog is created for the Excel export. The one used during filling was
        ' already disposed by the fill routine.
        hvwPrinter = New quariRa.hvwPrintDialog

        hvwPrinter.init(Info, "StammblattExcel.lst", "0", "0", "1", "1", "1", "1")

        hvwPrinter.DirectExcel(ExcelFullPathName)

        hvwPrinter.Dispose()
        ' Clearing the field means later code cannot reuse the disposed dialog.
        hvwPrinter = Nothing

        ObjCon.schließen()
        BnCon.schließen()
        PoCon.schließen()
        ZusatzCon.schließen()
        KautCon.schließen()
        VersandCon.schließen()
        ObjSchlCon.schließen()
        SchlCon.schließen()
        VoCon.schließen()
        MaCon.schließen()
    End Sub

    ''' <summary>
    ''' Starts a print run from the Start button. It stops if the client is older than the server or
    ''' database, or if a run is already going. It then builds the tables, sets the report
    ''' variables, binds the data and opens the print dialog.
    ''' </summary>
    Private Sub DruckStarten_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DruckStarten.Click
        If funktionen.ClientUpdateIstAlt(Info.ProgrammVersionClient, Info.ProgrammVersionServer, Info.DBVersion, Info.HvDbPfadTemplate & "\Templates\" & "Stammblatt.lst", False) Then
            Exit Sub
        End If

        ' This flag blocks a second click during a run. Finally resets it, so every path out of
        ' the Try releases it.
        If inDruckVerarbeitung Then
            Exit Sub
        End If

        Try
            inDruckVerarbeitung = True
            funktionen.hatBriefkopfLokaleKopie = False

            lblProgress.Text = "Beginne Verarbeitung..."
            BeAuswahl.ZusatzParameter = ""
            ' With chkSubBn ticked, the picker's query is narrowed to units that have a current
            ' sub-tenant.
            If chkSubBn.Checked Then BeAuswahl.ZusatzParameter = " AND BeAktuellSubBnNr > 0 "

            BeData = BeAuswahl.getTable(CDate(Nothing), CDate(Nothing), Nothing)

            If BeData Is Nothing Then
                Exit Sub
            End If

            DesignCode = False

            Call BuildTabelle() 'Datenübergabetabelle füllen

            If ÜbergabeTabelleBn.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Exit Sub
            End If

            ' The variables are added after BuildTabelle because every PDF export during the fill
            ' clears Info.ListLabel.Variables.
            Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0)!MandName)
            Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0)!MandName2)
            Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0)!MandName3)
            Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0)!MandAnschrift)

            Dim strMandNation As String
            If IsDBNull(MaData.Rows(0).Item("MandNation")) OrElse MaData.Rows(0).Item("MandNation") = "" Then
                strMandNation = ""
            Else
                strMandNation = MaData.Rows(0).Item("MandNation") & "-"
            End If

            Info.ListLabel.Variables.Add("MandantZusatzAnschrift", strMandNation & MaData.Rows(0).Item("MandPlz") & " " & MaData.Rows(0).Item("MandOrt"))
            Info.ListLabel.Variables.Add("MonStatus", Format(Info.Monatsstatus, "MM.yyyy"))
            funktionen.SetFirmenLogo(Info, briefKopfDict, mitFirmenLogo, 0)

            ÜbergabeSet = New DataSet()           'Übergabeset
            ÜbergabeSet.Tables.Add(ÜbergabeTabelleBn) 'Übergabetabelle mit Übergabeset verbinden
            ÜbergabeSet.Tables.Add(ÜbergabeTabellePo) 'Übergabetabelle mit Übergabeset verbinden

            'Datenübergabetabellen miteinander verbinden
            ÜbergabeSet.Relations.Add("Verb", ÜbergabeTabelleBn.Columns("ID"), ÜbergabeTabellePo.Columns("ID"))
            Info.ListLabel.SetDataBinding(ÜbergabeSet)

            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\" & "Stammblatt.lst"
            Info.ListLabel.AutoShowSelectFile = False
            Info.ListLabel.AutoDestination = LlPrintMode.Normal
            Info.ListLabel.AutoShowPrintOptions = False
            Application.DoEvents()
            hvwPrinter = New quariRa.hvwPrintDialog
            hvwPrinter.bNurSammelPDF = False
            hvwPrinter.intArt = 1
            hvwPrinter.DruckÜbergabeText = "Stammblätter" & Iif(chkSubBn.Checked, "_SubBns", "")


            ' The evaluation date is the first of the current month. The month has no leading
            ' zero, so March gives "01.3." followed by the year.
            hvwPrinter.AuswertAbDatum = "01." & Now.Month & "." & Now.Year
            hvwPrinter.init(Info, "StammblattExcel.lst", "0", "0", "1", "1", "1", "1")

            ' Modal, so the tables and bindings set above must stay in place until the dialog
            ' closes.
            hvwPrinter.ShowDialog()
            hvwPrinter.Dispose()

            lblProgress.Text = "Verarbeitung erfolgreich beendet."
        Catch ex As ListLabelException
            lblProgress.Text = "Verarbeitung vorzeitig abgebrochen..."
            err.ProgrammName = "frmBefristeteMietverträge, in Druck_Starten"
            err.VbStandardFehler(ex)
        Finally
            inDruckVerarbeitung = False
        End Try
    End Sub

    ''' <summary>
    ''' Runs a normal print. OK is disabled and Abbruch enabled while Drucken runs. Because the fill
    ''' calls DoEvents, Abbruch can be clicked during the run.
    ''' </summary>
    Public Overrides Sub tscmdOK_Click(ByVal sender As Object, ByVal e As EventArgs)
        bDesignLLMode = False
        ToolBar.Items("tscmdOK").Enabled = False
        ToolBar.Items("tscmdAbbruch").Enabled = True
        chkNurAktuelleBn.Focus()
        Application.DoEvents()
        Call Drucken()
        ToolBar.Items("tscmdOK").Enabled = True
        ToolBar.Items("tscmdAbbruch").Enabled = False
    End Sub

    ''' <summary>
    ''' The common print path for the toolbar. It sets up the unit picker for unit or landlord
    ''' selection, builds the tables, sets the header variables and binding, and then either opens
    ''' the print dialog or, in design mode, the report designer.
    ''' </summary>
    Private Sub Drucken()
        Try
            lblProgress.Text = "Beginne Verarbeitung..."
            BeAuswahl.ZusatzParameter = ""
            ' In unit mode the picker uses its default query with BeObjNr and BeBeNr. In landlord
            ' mode it queries tenants joined with units, keyed by AdrNr, which gives TabelleFüllen
            ' the AdrNr, BnObjNr and BnBeNr columns it reads.
            If Not BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Vermieter Then
                BeAuswahl.SelectKlausel = ""
                BeAuswahl.ObjBezeichner = "BeObjNr"
                BeAuswahl.BeBezeichner = "BeBeNr"
            Else
                BeAuswahl.ObjBezeichner = "AdrNr"
                BeAuswahl.BeBezeichner = "BnBeNr"
                BeAuswahl.SelectKlausel = "SELECT * FROM (BestandnehmerDaten INNER JOIN BestandseinheitsDaten ON (BestandnehmerDaten.BnObjNr = BestandseinheitsDaten.BeObjNr) AND (BestandnehmerDaten.BnBeNr = BestandseinheitsDaten.BeBeNr)) WHERE "

            End If


            ' The sub-tenant filter applies only in unit mode. In landlord mode sub-tenants are
            ' found through HatSubBn.
            If chkSubBn.Checked And Not BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Vermieter Then
                BeAuswahl.ZusatzParameter = " AND BeAktuellSubBnNr > 0 "
            End If


            BeData = BeAuswahl.getTable(CDate(Nothing), CDate(Nothing), Nothing)

            If BeData Is Nothing Then
                Exit Sub
            End If

            DesignCode = False

            Call BuildTabelle() 'Datenübergabetabelle füllen


            If ÜbergabeTabelleBn.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Exit Sub
            End If

            Dim briefKopfId As Integer = -1
            If briefKopfDict IsNot Nothing And briefKopfDict.Count > 0 Then
                briefKopfId = briefKopfDict.Item(0)
            End If

            funktionen.ErstelleMandantenAnschrift(Info, "", MaData, "", False, False, 14.5, 198.84, briefKopfId)

            Info.ListLabel.Variables.Add("MonStatus", Format(Info.Monatsstatus, "MM.yyyy"))

            funktionen.SetFirmenLogo(Info, briefKopfDict, mitFirmenLogo, 0)
            Application.DoEvents()

            ÜbergabeSet = New DataSet()           'Übergabeset
            ÜbergabeSet.Tables.Add(ÜbergabeTabelleBn) 'Übergabetabelle mit Übergabeset verbinden
            ÜbergabeSet.Tables.Add(ÜbergabeTabellePo) 'Übergabetabelle mit Übergabeset verbinden

            'Datenübergabetabellen miteinander verbinden
            ÜbergabeSet.Relations.Add("Verb", ÜbergabeTabelleBn.Columns("ID"), ÜbergabeTabellePo.Columns("ID"))
            Info.ListLabel.SetDataBinding(ÜbergabeSet)

            ' bDesignLLMode also makes the fill skip all PDF exports, so in design mode only the
            ' designer sees the data.
            If Not bDesignLLMode Then
                Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\" & "Stammblatt.lst"
                Info.ListLabel.AutoShowSelectFile = False
                Info.ListLabel.AutoDestination = LlPrintMode.Normal
                Info.ListLabel.AutoShowPrintOptions = False
                Application.DoEvents()

                hvwPrinter = New quariRa.hvwPrintDialog
                hvwPrinter.bNurSammelPDF = False
                hvwPrinter.intArt = 1
                hvwPrinter.DruckÜbergabeText = "Stammblätter" & Iif(chkSubBn.Checked, "_SubBns", "")
                hvwPrinter.AuswertAbDatum = "01." & Now.Month & "." & Now.Year
                hvwPrinter.init(Info, "StammblattExcel.lst", "0", "0", "1", "1", "1", "1")


                hvwPrinter.ShowDialog()
                hvwPrinter.Dispose()

                ' The abort flag is reset here, after the dialog. A later run then starts without
                ' it.
                If bDruckAbbruch Then
                    bDruckAbbruch = False
                    lblProgress.Text = "Verarbeitung vorzeitig von Benutzer abgebrochen."
                Else
                    lblProgress.Text = "Verarbeitung erfolgreich beendet."
                End If
            Else

                Info.ListLabel.AutoProjectType = CType(&H8002, LlProject)
                Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\" & "Stammblatt.lst"

                Application.DoEvents()

                Try
                    Info.ListLabel.Design()
                Catch ex As ObjectDisposedException
                End Try
            End If
        Catch ex As ListLabelException
            lblProgress.Text = "Verarbeitung vorzeitig abgebrochen..."
            err.ProgrammName = "frmBefristeteMietverträge, in Druck_Starten"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation and then only sets bDruckAbbruch. The running fill notices it on its
    ''' next row.
    ''' </summary>
    Public Overrides Sub tscmdAbbruch_Click(ByVal sender As Object, ByVal e As EventArgs)
        If MsgBox("Wollen Sie die Verarbeitung wirklich vorzeitig abbrechen?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical + MsgBoxStyle.Question, "Druck Abbrechen?") = MsgBoxResult.No Then Exit Sub
        bDruckAbbruch = True
    End Sub

    ''' <summary>
    ''' Runs Drucken in design mode, so the fill exports nothing and the designer opens. The flag is
    ''' switched off again afterwards.
    ''' </summary>
    Public Overrides Sub tscmdListLabelDesign_Click(ByVal sender As Object, ByVal e As EventArgs)
        bDesignLLMode = True
        Call Drucken()
        bDesignLLMode = False
    End Sub

    ''' <summary>
    ''' The sub-tenant counterpart of TabelleFüllen. Units without sub-tenants are skipped, the
    ''' sub-tenant and SubVorschreibungen tables are used, and there is no progress bar and no abort
    ''' check. Object-change exports and the closing export follow the same Zeile rule as in
    ''' TabelleFüllen.
    ''' </summary>
    Private Sub TabelleFüllenSubBn()
        Try
            Dim Koko As DataRow
            Dim Zeile As Long = 1                             'Satz = Integer
            Dim OBObjNr As Integer = 0
            Dim OBBeNr As Integer = 0
            Dim ObjBnNr As Integer
            Dim iCount As Integer = 0
            Dim EintragObj As Boolean = False
            Dim KontaktInfo As String
            Dim InDoku As Boolean

            'VorschreibungsVariablen

            Dim VorschreibDat As Date                            'Vorschreibdatum
            Dim Prozent As String
            Dim Schlüssel As String = ""
            Dim Kennzeichen As String = ""
            Dim PostPos As Integer
            Dim PostNr As Integer
            Dim Netto As Decimal                                 'Brutto-Bestandnehmeranteil
            Dim Mwst As Decimal                                  'Nettowert
            Dim Brutto As Decimal                                'Brutto-Bestandnehmeranteil

            InDoku = funktionen.SaveToDokuVerw(Info)
            Call InitializePrintDialog(InDoku)

            'Schleife über Fremd und Eigentümerverwaltung - Beginn
            For Each row As DataRow In BeData.Rows
                Dim objNr As Integer = row("BeObjNr")
                If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then
                    GlobaleProperties.HvwProperties.EinmaligErzeugen("", Info)
                End If
                If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte IsNot Nothing AndAlso GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte.Contains(objNr) Then
                    Continue For
                End If

                iCount += 1
                'Neues Objekt
                If OBObjNr <> row("BeObjNr") Then
                    'Drucken
                    If OBObjNr > 0 And Not bDesignLLMode Then
                        Call ExportObjektToPDF(OBObjNr, InDoku)
                    End If

                    OBObjNr = row("BeObjNr")

                    'Objektkopfdaten-Funktion Aufruf
                    Call ObjSelect(OBObjNr)
                End If

                'Bestandseinheitsschleife abarbeiten
                If ObjData.Rows.Count > 0 Then
                    If IsDBNull(ObjData.Rows(0).Item("ObjGueltigBisDatum")) _
                       OrElse ObjData.Rows(0).Item("ObjGueltigBisDatum") >= DateValue(Info.Monatsstatus) OrElse
                       ObjData.Rows(0).Item("ObjGueltigBisDatum") = DateValue(CDate(Nothing)) Then

                        VorschreibDat = ObjData.Rows(0).Item("ObjHvStatusDatum") 'Vorschreibdatum von Objekt
                        OBBeNr = row("BeBeNr")

                        '*****************
                        'Subbestandnehmer(s) aktuell
                        '*****************
                        SubBestandnehmerSelect(OBObjNr, OBBeNr)
                        ' A unit without sub-tenants is skipped through Continue For. It does not
                        ' count toward Zeile, so the closing export runs after the loop.
                        If SubBnData.Rows.Count = 0 Then
                            Continue For
                        End If

                        EintragObj = False
                        ' The first sub-tenant in query order that passes the date rule replaces
                        ' SubBnData with itself, and the scan ends there.
                        For Each rowBn As DataRow In SubBnData.Rows
                            With rowBn
                                Dim dateCheck As Integer = funktionen.chkDate(CDate(.Item("SubBnBezugsDatum")), _
                                                               CDate(.Item("SubBnAuszugsDatum")), _
                                                               VorschreibDat, VorschreibDat)
                                If chkNurNeueBn.Checked Then
                                    If dateCheck = 12 Then '12 = existiert erst pro Dat+ in Zukunft
                                        ObjBnNr = .Item("SubBnSubBnNr")
                                        SubBestandnehmerSelect(OBObjNr, OBBeNr, ObjBnNr)

                                        If SubBnData.Rows.Count > 0 Then
                                            EintragObj = True
                                        Else
                                            EintragObj = False
                                        End If
                                        Exit For
                                    End If
                                Else
                                    If dateCheck > 12 Then '> 12 =  existiert erst oder bereits abgelaufen
                                        ObjBnNr = .Item("SubBnSubBnNr")
                                        SubBestandnehmerSelect(OBObjNr, OBBeNr, ObjBnNr)
                                        'Bestandnummer nummer überprüfen neu
                                        If SubBnData.Rows.Count > 0 Then
                                            EintragObj = True
                                        Else
                                            EintragObj = False
                                        End If
                                        Exit For
                                    End If
                                End If
                            End With
                        Next
                        If (chkNurAktuelleBn.Checked And EintragObj) _
                        Or chkNurAktuelleBn.Checked = False Then

                            Koko = ÜbergabeTabelleBn.NewRow

                            With Koko
                                .Item("ID") = iCount 'Zeilenverweiss
                                .Item("ObjNr") = Format(OBObjNr, "00000")
                                .Item("ObjAdresse") = ObjData.Rows(0).Item("ObjAnschrift") _
                                & ", " & ObjData.Rows(0).Item("ObjPlz") _
                                & " " & ObjData.Rows(0).Item("ObjOrt")
                                .Item("ObjBeNummer") = Format(OBObjNr, "00000") & " / " & Format(OBBeNr, "0000")

                                If Not chkNurAktuelleBn.Checked And Not EintragObj Then
                                    .Item("BeAdresse") = "*** Bestandnehmer nicht existent ***"
                                    .Item("BeVersandadresse") = ""
                                    .Item("Zahlungsart") = ""
                                    .Item("Nutzfläche") = ""
                                    .Item("Kautionsdaten") = ""
                                    .Item("Zusatzdaten1") = ""
                                    .Item("Zusatzdaten2") = ""
                                    .Item("Anmerkungen") = ""
                                    .Item("Telefonnummer") = ""
                                    ÜbergabeTabelleBn.Rows.Add(Koko)
                                    GoTo Weiter
                                End If

                                'Bnadresse --> Standardadresse
                                Dim Bnadresse As String = ""
                                Dim BeVersAdresse As String = ""

                                Dim BnAdrNr As Integer = -1
                                Dim VersAdrNr As Integer = -1
                                With SubBnData.Rows(0)
                                    If Not IsDBNull(.Item("SubAdrNr")) Then
                                        BnAdrNr = .Item("SubAdrNr")
                                    End If
                                    If Not IsDBNull(.Item("SubVersAdrNr")) Then
                                        VersAdrNr = .Item("SubVersAdrNr")
                                    End If
                                End With

                                'Standardadresse von Bestandnehmer ermitteln
                                Bnadresse = funktionen.getAdresse(BnAdrNr, Info, False, False)

                                'Bestandseinheit hat keine eigene Versandadresse
                                If VersAdrNr = -1 Then
                                    BeVersAdresse = String.Empty
                                Else
                                    'Bestandseinheit hat eigene Versandadresse 
                                    BeVersAdresse = funktionen.getAdresse(VersAdrNr, Info, False, False)
                                End If

                                'Einfügen/Überschreiben der Standardbnadresse
                                .Item("BeAdresse") = Bnadresse
                                .Item("BeVersandadresse") = BeVersAdresse

                                Select Case SubBnData.Rows(0).Item("SubBnVorschreibArtSymbol")
                                    Case 0
                                        .Item("Zahlungsart") = "keine Definition"
                                    Case 1
                                        .Item("Zahlungsart") = "Zahlschein"
                                    Case 2
                                        .Item("Zahlungsart") = "Dauerauftrag"
                                    Case 3
                                        .Item("Zahlungsart") = "Personalbüro"
                                    Case 4
                                        .Item("Zahlungsart") = "Einzug"
                                End Select

                                KontaktInfo = funktionen.getKontaktInfos(BnAdrNr, Info)
                                .Item("Telefonnummer") = "Kontaktdaten: " & vbCrLf & KontaktInfo

                                With row
                                    If Not RTrim(.Item("BeFreiesFeld").ToString) = Nothing Then
                                        Koko.Item("Anmerkungen") = "Anmerkung:" & .Item("BeFreiesFeld")
                                    Else
                                        Koko.Item("Anmerkungen") = ""
                                    End If
                                End With

                                'Nutzfläche / Anteile
                                If Not chkOhneZusatz.Checked Then
                                    '*****************
                                    'Kautionsdaten
                                    '*****************
                                    KautionSelectSubBn(OBObjNr, OBBeNr, SubBnData.Rows(0).Item("SubBnSubBnNr"))
                                    With KautData
                                        If .Rows.Count > 0 Then
                                            'Bestandnehmerkaution
                                            With .Rows(0)
                                                If (Not IsDBNull(.Item("SubBnKautionBetrag")) AndAlso .Item("SubBnKautionBetrag") <> 0) _
                                                   Or (Not IsDBNull(.Item("SubBnKautionErlagKz")) AndAlso .Item("SubBnKautionErlagKz") <> 0) _
                                                   Or (Not IsDBNull(.Item("SubBnKautionDatum")) AndAlso .Item("SubBnKautionDatum") <> DateValue("30.12.1899")) Then

                                                    Dim Kaution As String = "Kautionsdaten: " 'Vorsatztext
                                                    Kaution &= (Format(.Item("SubBnKautionBetrag"), "##,##0.00") & " ; ") 'Kaution Betrag

                                                    Select Case .Item("SubBnKautionErlagKz") 'Kautionsart-Abfrage
                                                        Case 0
                                                            Kaution &= ("Art: kein Erlag")
                                                        Case 1
                                                            Kaution &= ("Art: Bankerlag")
                                                        Case 2
                                                            Kaution &= ("Art: Kassaerlag")
                                                        Case 3
                                                            Kaution &= ("Art: Bankgarantie")
                                                        Case 4
                                                            Kaution &= ("Art: Spareinlage")
                                                        Case 5
                                                            Kaution &= ("Art: Erlag bei HE")
                                                        Case 6
                                                            Kaution &= ("Art: Bürgschaft")
                                                        Case Else
                                                            Kaution &= ("Art: kein Erlag")
                                                    End Select

                                                    Kaution += "; von: " & .Item("SubBnKautionDatum") 'Kaution Datum
                                                    Koko.Item("Kautionsdaten") = Kaution 'übergeben

                                                Else
                                                    Koko.Item("Kautionsdaten") = ""
                                                End If
                                            End With
                                        Else
                                            Koko.Item("Kautionsdaten") = ""
                                        End If
                                    End With

                                    '*********************
                                    'Zusatztext zuweisen - Geschützter Datenbereich
                                    '*********************
                                    'freie Felder Verwendung

                                    ZusatztextSelect(OBObjNr, OBBeNr)

                                    Dim Zusatzbez1, Zusatzbez2 As String
                                    Zusatzbez1 = "" : Zusatzbez2 = ""
                                    Dim intLeerZeile As Integer = 1
                                    With ZusatzData
                                        For Each row1 As DataRow In .Rows
                                            'erste Zeilen..Ausgabefeld
                                            If intLeerZeile >= 10 Then
                                                Zusatzbez2 += (row1.Item("FrText") & vbCrLf)
                                            Else
                                                Zusatzbez1 += (row1.Item("FrText") & vbCrLf)
                                            End If
                                            intLeerZeile += 1
                                        Next
                                    End With

                                    .Item("Zusatzdaten1") = Zusatzbez1
                                    .Item("Zusatzdaten2") = Zusatzbez2

                                Else
                                    .Item("Kautionsdaten") = ""
                                    .Item("Zusatzdaten1") = ""
                                    .Item("Zusatzdaten2") = ""
                                End If

                                .Item("Nutzfläche") = NutzflächeBerechnen(OBObjNr, OBBeNr)

                                ÜbergabeTabelleBn.Rows.Add(Koko) '**
                            End With
                            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                            ' Vorschreibungsschleife starten
                            '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                            Call VorschreibungSelectSubBn(OBObjNr, OBBeNr, VorschreibDat)

                            'Postenschleife - Starten

                            For Each VoRow As DataRow In PoData.Rows()
                                'Spaltenklone exportieren !!! -- Vor Complete Korrektur
                                Koko = ÜbergabeTabellePo.NewRow

                                'ÜbergabeSatz zuweisen
                                'Vorschreibungsdaten
                                Kennzeichen = ""            'löschen Kennzeichen
                                Schlüssel = ""            'löschen Schlüssel
                                Dim Postentext As String = ""
                                Dim MwStProzent As Decimal

                                With VoRow
                                    PostPos = .Item("ObjPoPlazierungNr")
                                    PostNr = .Item("ObjPoNr")
                                    Dim PostSchlPos As Integer = IIf(IsDBNull(.Item("ObjPoSchlPos")), 0, .Item("ObjPoSchlPos"))

                                    ' Variabler Korrekturfaktor -- Abfrage Schlüsselnummer ==> 0 dann Schlüsselnummer = 0
                                    Call SchlüsselSelect(OBObjNr, OBBeNr, PostSchlPos, VorschreibDat)
                                    If SchlData.Rows.Count > 0 Then
                                        Select Case SchlData.Rows(0).Item("SchlAnzDezimalen")
                                            Case 2
                                                Prozent = "#,##0.00"
                                            Case 3
                                                Prozent = "#,##0.000"
                                            Case 4
                                                Prozent = "#,##0.0000"
                                            Case Else
                                                Prozent = "#,##0.00####"
                                        End Select
                                        Schlüssel = Format(SchlData.Rows(0).Item("BeSchlBetrag"), Prozent)
                                        Kennzeichen = Iif(IsDBNull(SchlData.Rows(0).Item("SchlKurzBezeich")), Nothing, SchlData.Rows(0).Item("SchlKurzBezeich"))
                                    End If
                                End With


                                'Gesamtdaten hinzufügen
                                ' Mwstbeträge neu ermitteln

                                With VoRow
                                    '# Mwst-Prozentsatz errechnen
                                    MwStProzent = RechMwStProzErmitteln(SubBnData.Rows(0).Item("SubBnMwstProzent"), .Item("PoMwstProz"))

                                    If Not IsDBNull(.Item("SubVoPoMwstProzent")) Then

                                        If .Item("SubVoPoMwstProzent") <> MwStProzent Then
                                            If MsgBox("Bestandnehmer-Mwst-Prozentsatz: " & CType(MwStProzent, String) & vbCrLf & _
                                            "Posten-Nr: " & .Item("ObjPoNr") & "  gespeicherter Posten-Mwst-Prozentsatz: " & .Item("SubVoPoMwstProzent") & vbCrLf & vbCrLf & _
                                            "Achtung: unterschiedliche Mwst-Prozentsätze in Bn und Posten festgestellt." & _
                                            "Dies kann zu fehlerhaften Vorschreibungsermittlungen führen." & _
                                            "Der Posten-Mwst-Prozentsatz wird ab jetzt automatisch richtiggestellt " & _
                                            "und an den Bn-Mwst-Prozentsatz angeglichen." & vbCrLf & vbCrLf & _
                                            "Abbrechen ... Ja," & "   Weiterverarbeitung ... Nein klicken.", MsgBoxStyle.YesNo + MsgBoxStyle.Information, _
                                            "Verständigung-Verarbeitung") = MsgBoxResult.Yes Then

                                                Exit Sub
                                            End If

                                            VoData = VoCon.abfrageAusführen("SELECT * FROM SubVorschreibungen" & _
                                            " WHERE SubVoPoObjNr = " & OBObjNr & _
                                            " AND SubVoPoBeNr = " & OBBeNr & _
                                            " AND SubVoPoNr = " & .Item("ObjPoNr") & _
                                            " AND SubVoPoAbdatum = datevalue ('" & .Item("SubVoPoAbdatum") & "');")

                                            'Datenupdate
                                            If VoData.Rows.Count > 0 Then
                                                VoData.Rows(0).Item("SubVoPoMwstProzent") = MwStProzent
                                                BindingContext(VoData).EndCurrentEdit()
                                                VoCon.update()
                                            End If

                                        End If

                                        'Berechnungen
                                        Netto = .Item("SubVoPoBetrag")
                                        Mwst = Netto * MwStProzent / 100
                                        Mwst = Format(Mwst, "0.00")

                                        Brutto = Iif(SubBnData.Rows(0).Item("SubBnMwstAusweis") = 1, Netto + Mwst, Netto)

                                        Postentext = .Item("PoKurzBezeich")
                                    End If
                                End With

                                'Values aus Temptabelle zuweisen


                                Koko.Item("ID") = iCount 'Zeilenverweiss
                                Koko.Item("ObjNr") = OBObjNr 'Objekt Nummer
                                Koko.Item("BeNr") = OBBeNr 'Bestandseinheit Nummer
                                Koko.Item("BnNr") = SubBnData.Rows(0).Item("SubBnSubBnNr") 'Bestandnehmer Nummer
                                Koko.Item("Nr") = Format(PostPos, "00") 'Posten Nummer
                                Koko.Item("Pos") = Format(PostNr, "000") 'Posten Position
                                Koko.Item("Postentext") = Postentext 'Posten Hintergrundtext
                                Koko.Item("Netto") = Format(Netto, "#,##0.00")
                                Koko.Item("Prozent") = Format(MwStProzent, "#,#00")
                                Koko.Item("Mwst") = Format(Mwst, "#,##0.00")

                                Koko.Item("Brutto") = Format(Brutto, "#,##0.00")
                                Koko.Item("Kennzeichen") = Kennzeichen
                                Koko.Item("Schlüssel") = Schlüssel
                                ÜbergabeTabellePo.Rows.Add(Koko) 'Pobewegungsdaten übertragen
                                Application.DoEvents()

                            Next
                        End If
                    End If
                End If
Weiter:
                Application.DoEvents()
                Zeile += 1
                ' Zeile has passed the row count, so this was the last counted row and the current
                ' object is exported.
                If Zeile > BeData.Rows.Count And Not bDesignLLMode Then
                    Call ExportObjektToPDF(OBObjNr, InDoku)
                End If
            Next
            ' This catches the case where skipped rows kept Zeile from passing the count, so the
            ' last object still gets exported.
            If Zeile <= BeData.Rows.Count And OBObjNr > 0 And Not bDesignLLMode Then Call ExportObjektToPDF(OBObjNr, InDoku)
            hvwPrinter.Dispose()

        Catch ex As Exception
            err.ProgrammName = "frmStammblatt, in TabelleFüllenSubBn"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' With no number, it loads sub-tenants 1 to 99 of the unit; with a number, only that
    ''' sub-tenant. Both return the same columns, which the sub-tenant fills read through
    ''' SubBnData.Rows(0).
    ''' </summary>
    Private Sub SubBestandnehmerSelect(ByVal ObjNr As Integer, ByVal BeNr As Integer, Optional aktuellSubBnNr As Integer = 0)
        Try
            If aktuellSubBnNr = 0 Then
                SubBnData = SubBnCon.abfrageAusführen("SELECT SubVersAdrNr, SubAdrNr, SubBnSubBnNr, SubBnName, SubBnName2, SubBnMwstProzent, SubBnMwstAusweis, SubBnVorschreibArtSymbol, " &
                "SubBnAnredeSymbol, SubBnBezugsDatum, SubBnAuszugsDatum, " &
                "SubBnKautionBetrag, SubBnKautionErlagKz, SubBnKautionDatum, " &
                "SubBnMwstProzent, SubBnMwstAusweis, SubBnBefristungsDatum " &
                "FROM SubBestandnehmerDaten " &
                "WHERE SubBnObjNr = " & ObjNr &
                " AND SubBnBeNr = " & BeNr &
                " AND SubBnSubBnNr BETWEEN" &
                " " & 1 &
                " AND " & 99 & "")
            Else
                SubBnData = SubBnCon.abfrageAusführen("SELECT SubVersAdrNr, SubAdrNr,SubBnSubBnNr, SubBnName, SubBnName2, SubBnMwstProzent, SubBnMwstAusweis, SubBnVorschreibArtSymbol, " &
                "SubBnAnredeSymbol, SubBnBezugsDatum, SubBnAuszugsDatum, " &
                "SubBnKautionBetrag, SubBnKautionErlagKz, SubBnKautionDatum, " &
                "SubBnMwstProzent, SubBnMwstAusweis, SubBnBefristungsDatum " &
                "FROM SubBestandnehmerDaten " &
                "WHERE SubBnObjNr = " & ObjNr &
                " AND SubBnBeNr = " & BeNr &
                " AND SubBnSubBnNr = " & aktuellSubBnNr & "")
            End If
        Catch ex As Exception
            err.ProgrammName = "frmStammblatt, in SubBestandnehmerSelect"
            'Standardfehlerroutine
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the full row of one sub-tenant into KautData, the same field the tenant deposit uses.
    ''' </summary>
    Private Sub KautionSelectSubBn(ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal SubBnNr As Integer)
        Try
            KautData = KautCon.abfrageAusführen("SELECT * FROM SubBestandnehmerDaten" &
                                                   " WHERE SubBnObjNr = " & ObjNr &
                                                   " AND SubBnBeNr = " & BeNr &
                                                   " AND SubBnSubBnNr = " & SubBnNr)

        Catch ex As Exception
            err.ProgrammName = "frmStammblatt, in KautionSelectSubBn"
            'Standardfehlerroutine
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The same filters as VorschreibungSelect, on SubVorschreibungen. Postings must be valid on
    ''' the date, non-zero and ordered by placement number.
    ''' </summary>
    Private Sub VorschreibungSelectSubBn(ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal ObjMonStatus As Date)

        Try
            PoData = PoCon.abfrageAusführen("SELECT ObjPoObjNr,ObjPoPlazierungNr,ObjPoNr,ObjPoSchlPos,AllgPostenDaten.PoKurzBezeich,AllgPostenDaten.PoMwstProz, " &
                                            "AllgPostenDaten.PoArtKennz, " &
                                            "SubVoPoMwstProzent, " &
                                            "SubVoPoBetrag, " &
                                            "SubVoPoAbdatum " &
                                            "FROM (ObjEntgPoDaten INNER JOIN SubVorschreibungen ON (ObjEntgPoDaten.ObjPoNr = SubVorschreibungen.SubVoPoNr) AND (ObjEntgPoDaten.ObjPoObjNr = SubVorschreibungen.SubVoPoObjNr)) INNER JOIN AllgPostenDaten ON ObjEntgPoDaten.ObjPoNr = AllgPostenDaten.PoNr " &
                                            "WHERE (ObjEntgPoDaten.ObjPoObjNr = " & ObjNr & ") " &
                                            "AND (SubVorschreibungen.SubVoPoBeNr = " & BeNr & ") " &
                                            "AND  (DateValue('" & ObjMonStatus & "') " &
                                            " BETWEEN SubVoPoAbdatum and SubVoPoBisdatum) " &
                                            " AND  (DateValue('" & ObjMonStatus & "') " &
                                            " BETWEEN ObjPoAbDatum and ObjPoBisDatum) " &
                                            " AND SubVoPoBetrag <> 0 " &
                                            " ORDER BY ObjPoPlazierungNr;")
        Catch ex As Exception
            err.ProgrammName = "frmStammblatt, in VorschreibungSelectSubBn"
            'Standardfehlerroutine
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies the header rows of one object, or of one landlord in landlord mode, together with
    ''' their posting rows into fresh tables. It rebuilds the header variables and sends the result
    ''' to PDF through the shared hvwPrinter. If nothing matches, it returns without printing.
    ''' </summary>
    Private Sub ExportObjektToPDF(ByVal ObjNr As Integer, ByVal bInDoku As Boolean)
        Try
            PDFÜbergabeTabelleBn = Nothing
            PDFÜbergabeTabelleBn = New DataTable
            PDFÜbergabeTabelleBn.TableName = ÜbergabeTabelleBn.TableName
            ' Clone copies the column layout without rows, so the copies can be filled with
            ' ImportRow and added to a new DataSet.
            PDFÜbergabeTabelleBn = ÜbergabeTabelleBn.Clone

            PDFÜbergabeTabellePo = Nothing
            PDFÜbergabeTabellePo = New DataTable
            PDFÜbergabeTabellePo.TableName = ÜbergabeTabellePo.TableName
            PDFÜbergabeTabellePo = ÜbergabeTabellePo.Clone
            ' Header rows are picked by object number. In landlord mode the same parameter is a
            ' landlord number and is matched against VermieterAdrNr.
            Dim bnRow = ÜbergabeTabelleBn.Select("ObjNr = " & ObjNr, "")

            If BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Vermieter Then
                bnRow = ÜbergabeTabelleBn.Select("VermieterAdrNr = " & ObjNr, "")
            End If

            If bnRow.Length = 0 Then
                Exit Sub
            End If


            For i As Integer = 0 To bnRow.Length - 1
                PDFÜbergabeTabelleBn.ImportRow(bnRow(i))
                ' ID is a string column, so the value is quoted in the filter. Each header row
                ' brings along exactly the posting rows that share its ID.
                Dim poRows = ÜbergabeTabellePo.Select("ID = '" & bnRow(i).Item("ID") & "'")
                For iPo As Integer = 0 To poRows.Length - 1
                    PDFÜbergabeTabellePo.ImportRow(poRows(iPo))
                    Application.DoEvents()
                Next
                Application.DoEvents()
            Next

            ' Clearing removes the variables of the previous export or print before the client
            ' address block and month status are added again.
            Info.ListLabel.Variables.Clear()

            Dim briefKopfId As Integer = -1
            If briefKopfDict IsNot Nothing And briefKopfDict.Count > 0 Then
                briefKopfId = briefKopfDict.Item(0)
            End If

            funktionen.ErstelleMandantenAnschrift(Info, "", MaData, "", False, False, 14.5, 198.84, briefKopfId)

            Info.ListLabel.Variables.Add("MonStatus", Format(Info.Monatsstatus, "MM.yyyy"))

            funktionen.SetFirmenLogo(Info, briefKopfDict, mitFirmenLogo, 0)

            ' Rows are imported before this point, so this check returns only after the header
            ' variables have been rebuilt.
            If PDFÜbergabeTabelleBn.Rows.Count = 0 Then
                Exit Sub
            End If
            Application.DoEvents()
            ÜbergabeSet = New DataSet()           'Übergabeset
            ÜbergabeSet.Tables.Add(PDFÜbergabeTabelleBn) 'Übergabetabelle mit Übergabeset verbinden
            ÜbergabeSet.Tables.Add(PDFÜbergabeTabellePo) 'Übergabetabelle mit Übergabeset verbinden


            'Datenübergabetabellen miteinander verbinden
            ÜbergabeSet.Relations.Add("Verb", PDFÜbergabeTabelleBn.Columns("ID"), PDFÜbergabeTabellePo.Columns("ID"))
            Info.ListLabel.SetDataBinding(ÜbergabeSet)
            Application.DoEvents()
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\" & "Stammblatt.lst"

            ' The same number is passed as object number and as sub-landlord number. SubBn tells
            ' the dialog which of the two applies.
            hvwPrinter.ObjNr = ObjNr
            hvwPrinter.SubVermieterAdrNr = ObjNr
            hvwPrinter.SubBn = BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Vermieter
            hvwPrinter.DirectPDF("", chkSubBn.Checked)

        Catch ex As Exception
            err.ProgrammName = "frmStammblatt, in ExportObjektToPDF"
            'Standardfehlerroutine
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the shared print dialog for a fill run, with no template. It sets whether exported
    ''' PDFs are also stored in document management.
    ''' </summary>
    Private Sub InitializePrintDialog(ByVal bInDoku As Boolean)
        hvwPrinter = New quariRa.hvwPrintDialog
        hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
        hvwPrinter.intArt = 1
        hvwPrinter.bInDokuSpeichern = bInDoku
    End Sub

    ''' <summary>
    ''' Passes the check box state to the unit picker, so that its selection takes sub-tenants into
    ''' account.
    ''' </summary>
    Private Sub chkSubBns_CheckedChanged(sender As Object, e As EventArgs) Handles chkSubBn.CheckedChanged
        BeAuswahl.SubBn = chkSubBn.Checked
    End Sub
End Class
