' Builds a list of rental deposits for tenants or subtenants and hands it to List & Label, both as
' one print job and as one PDF per property or per address number. A click on DruckStarten or
' Designer first configures objAuswahl through SetAuswahlObjProperties and loads BeData.
' BuildTabelle then fills ÜbergabeTabelle through one of three fill routines, chosen by chkSubBns
' and the selection mode. While filling, each finished group of rows is copied into
' PDFÜbergabeTabelle and written by ExportObjektToPDF, which needs the hvwPrinter dialog that the
' fill routine created first. When a month limit is active, SetBisDatum supplies the limit date,
' the source rows come sorted by property and deposit date, and subtotal rows are inserted per
' property.
Imports combit.ListLabel24
Imports quariRa.funktionen
Imports hvwDBCon
Imports GlobaleProperties

Public Class frmKautionsdatenListe


#Region "Fields & Properties"

    Private Const int_vers = "#1#"
    ''' <summary>
    ''' Source rows from objAuswahl.getTable; its columns use the Bn or SubBn prefix depending on
    ''' the table SetAuswahlObjProperties selected.
    ''' </summary>
    Private BeData As DataTable
    ''' <summary>
    ''' Full report table bound to List &amp; Label as "Tabelle"; every fill routine and
    ''' ErstelleZwischenSumme append to it, and ExportObjektToPDF reads from it.
    ''' </summary>
    Private ÜbergabeTabelle As DataTable
    Private PDFÜbergabeTabelle As DataTable ' Abweichende Kopfbezeichnung für die Export_PDF_Funktion
    ''' <summary>
    ''' True only while Designer_Click builds the table, so ExportObjektToPDF returns at once and no
    ''' PDFs are written.
    ''' </summary>
    Private bNurDesigner As Boolean

#End Region

#Region "Constructor"

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

#End Region

#Region "Overrides"

    'always overwrite SchließenDBs()

    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        'nichts zu tun
    End Sub

#End Region

#Region "Methods"

    ''' <summary>
    ''' Prepares the form once: the menu, the selection helper, the visibility of the designer
    ''' button and a default month for the limit.
    ''' </summary>
    Private Sub frmKautionsdatenListe_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try

            Me.ToolBar.Visible = False
            err.DllName = "rennoTec"
            Me.setMenu(False)
            ' The menu item is added at runtime, so its click is wired with AddHandler below
            ' rather than with a Handles clause.
            Me.addMenuBarItem("AuswahlHilfe", "Auswahlhilfe (F2)", "")
            ' objAuswahl is initialised here; every later getTable or Auswahlhilfe call relies on
            ' this.
            objAuswahl.init(Me.Info)
            objAuswahl.AuswahlNachAdrNr = True
            Me.MenuBar.Items("AuswahlHilfe").DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            'Neu eingefügter Event vom Toolstrip. AddHandler Statement!
            AddHandler Me.MenuBar.Items("AuswahlHilfe").Click, AddressOf AuswahlHilfe
            ' ####################################################################################################
            ' Nur IT Firma darf dier Designer sehen! 
            Me.Designer.Visible = (Me.Info.UserNr = 0)

            ' Defaults the limit to December of the year before the booking year, e.g. a
            ' Buchungsjahr of 2024 gives "12.2023"; SetBisDatum later prepends "01." to this text.
            Me.inpDatumBis.Text = "12." & (Info.Buchungsjahr - 1).ToString("D4")
        Catch objException As Exception
            err.ProgrammName = "frmKautionsdatenListe, in FormLoad"
            err.VbStandardFehler(objException)
        End Try
    End Sub

    ''' <summary>
    ''' Target of the runtime menu handler; errors go to the shared error handler instead of
    ''' escaping the click.
    ''' </summary>
    Private Sub AuswahlHilfe() 'Hanlder für Eventaufruf eingefügt!
        Try
            objAuswahl.Auswahlhilfe()
        Catch objException As Exception
            err.ProgrammName = "frmKautionsdatenListe, in AuswahlHilfe"
            err.VbStandardFehler(objException)
        End Try
    End Sub

    ''' <summary>
    ''' Recreates both tables on every run, so rows never carry over from an earlier print or
    ''' designer call.
    ''' </summary>
    Private Sub BuildTabelle()
        Try

            ' Leere Tabellen aufbauen
            ÜbergabeTabelle = New DataTable
            ÜbergabeTabelle.TableName = "Tabelle"
            ÜbergabeTabelle.Columns.Add("ObjNr")
            ÜbergabeTabelle.Columns.Add("BeNr")
            ÜbergabeTabelle.Columns.Add("BnNr")
            ÜbergabeTabelle.Columns.Add("Name")
            ÜbergabeTabelle.Columns.Add("Art")
            ÜbergabeTabelle.Columns.Add("ArtBLZ")
            ÜbergabeTabelle.Columns.Add("Datum", GetType(String))
            ÜbergabeTabelle.Columns.Add("Betrag")
            ÜbergabeTabelle.Columns.Add("BetragATS")
            ÜbergabeTabelle.Columns.Add("FreiVerwendung")
            ÜbergabeTabelle.Columns.Add("Zwischensumme")
            ÜbergabeTabelle.Columns.Add("VermieterAdrNr")

            '' Abweichende Kopfbezeichnung zu ÜbergabeTabelle für die Export_PDF_Funktion
            PDFÜbergabeTabelle = New DataTable
            PDFÜbergabeTabelle.TableName = ÜbergabeTabelle.TableName
            ' Clone copies the columns and table name but no rows, so the PDF table starts empty
            ' and has the schema that ImportRow in ExportObjektToPDF needs.
            PDFÜbergabeTabelle = ÜbergabeTabelle.Clone

            'Tabelle daten einfügen
            If Not chkSubBns.Checked Then
                ' Tenant data, either per property or, in address mode, per address number through
                ' TabelleFüllenVermieterAdrNr.
                TabelleFüllen()
            Else
                TabelleFüllenSubBn()
            End If

        Catch objException As Exception
            err.ProgrammName = "frmKautionsdatenListe, in BuildTabelle"
            err.VbStandardFehler(objException)
        End Try
    End Sub

    ''' <summary>
    ''' Fills ÜbergabeTabelle from tenant rows. In address mode it only dispatches per address
    ''' number. Otherwise it adds one row per tenant, inserts subtotals and exports each property's
    ''' PDF once the next property begins.
    ''' </summary>
    Private Sub TabelleFüllen() '
        Try

            Dim ArchivierteObjekte As New List(Of Integer)

            Dim lngNr As Long = 1
            'konstanten für die druckschleife gleich selber festlegen
            Dim intPreviousObjNr As Integer = 0
            Dim bisDatum As Date
            Dim bZwSgeschrieben As Boolean
            Dim bInDoku As Boolean
            bInDoku = funktionen.SaveToDokuVerw(Me.Info)
            ' The dialog must exist before the loop, because ExportObjektToPDF sets properties on
            ' hvwPrinter and calls DirectPDF on it.
            InitializePrintDialog(bInDoku)
            ' Returns 01.01.1900 when no limit applies, which turns off the subtotal branch below.
            bisDatum = SetBisDatum()
            bZwSgeschrieben = False


            For Each Row As DataRow In BeData.Rows

                If objAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.AuswahlPerAdrNr Then
                    ' ArchivierteObjekte holds address numbers already handled, so each address is
                    ' processed once even when many rows share it. Addresses without subtenants
                    ' are not stored, so HatSubBn is asked again for each of their rows.
                    If Not ArchivierteObjekte.Contains(CInt(Row.Item("AdrNr"))) Then
                        If funktionen.HatSubBn(CInt(Row.Item("BnObjNr")), CInt(Row.Item("BnBeNr")), Me.Info.Monatsstatus, Date.MinValue) Then
                            ArchivierteObjekte.Add(CInt(Row.Item("AdrNr")))
                            TabelleFüllenVermieterAdrNr(CInt(Row.Item("AdrNr")))
                        End If
                    End If
                Else

                    Dim objNr As Integer = CInt(Row.Item("BnObjNr"))
                    ' The list of locked properties is created on first use; if it is still
                    ' Nothing after that, no property is skipped.
                    If hvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then hvwProperties.EinmaligErzeugen("", Me.Info)
                    If hvwProperties.hvwProperties.GesperrteObjekte IsNot Nothing Then
                        If hvwProperties.hvwProperties.GesperrteObjekte.Contains(objNr) Then Continue For
                    End If
                    ' The same range test decides in SetAuswahlObjProperties whether the rows are
                    ' sorted by date; ErstelleZwischenSumme applies its own range check before
                    ' writing anything.
                    If bisDatum > CDate("01.01.1900") And bisDatum <= CDate("31.12.2999") Then
                        ' With a date limit, rows come ordered by property and then deposit date,
                        ' so the first row past the limit marks where the subtotal goes. A property
                        ' without such a row gets its subtotal when the next property starts. It is
                        ' written before this row is added, at most once per property, and the flag
                        ' resets when the property changes.
                        If intPreviousObjNr <> 0 And intPreviousObjNr <> objNr Then
                            If Not bZwSgeschrieben Then ErstelleZwischenSumme(intPreviousObjNr)
                            bZwSgeschrieben = False
                        End If
                        ' Because the flag is set right after, later rows of the same property
                        ' past the limit do not produce a second subtotal.
                        If ((Row.Item("BnKautionDatum") > bisDatum) And (Not bZwSgeschrieben)) Then
                            ' Die erste Bestandnehmer mit größer als Bis-Datum, ZwischenSumme davor erstellen
                            ErstelleZwischenSumme(objNr)
                            bZwSgeschrieben = True
                        End If
                    End If

                    ' DoEvents lets the label and progress bar repaint during the loop, which runs
                    ' on the UI thread.
                    Application.DoEvents()
                    'Fortschrittsanzeige im Label und in der Progressbar
                    lblProgress.Text = "Verarbeitete Bestandseinheiten: " & lngNr & " ... (" & funktionen.FormatierteObjNr(CInt(Row.Item("BnObjNr"))) & "/ " & Format(CInt(Row.Item("BnBeNr")), "0000") & "/" & Format(CInt(Row.Item("BnBnNr")), "00") & ")"
                    Application.DoEvents()
                    'Zeile Übergabe-Tabelle aufbauen
                    '-------------------------------
                    Dim ZeileTabelle As DataRow = ÜbergabeTabelle.NewRow

                    ZeileTabelle.Item("ObjNr") = funktionen.FormatierteObjNr(CInt(Row.Item("BnObjNr")))
                    ZeileTabelle.Item("BeNr") = Format(CInt(Row.Item("BnBeNr")), "0000")
                    ZeileTabelle.Item("BnNr") = Format(CInt(Row.Item("BnBnNr")), "00")
                    ' Writes 0 back into the BeData row so the CInt below never sees DBNull; the
                    ' source table itself is changed.
                    If IsDBNull(Row.Item("AdrNr")) Then
                        Row.Item("AdrNr") = 0

                    End If
                    ' Only the first line of the formatted address is kept, since the text is cut
                    ' at the first carriage return.
                    ZeileTabelle.Item("Name") = funktionen.getAdressName(CInt(Row.Item("AdrNr")), Me.Info, True, False, False).Split(ChrW(13))(0)
                    ' Codes 0 to 6 map to fixed texts; any other value, including unexpected ones,
                    ' shows "andere".
                    Select Case Row.Item("BnKautionErlagKz")
                        Case 0
                            ZeileTabelle.Item("Art") = "kein Erlag"
                        Case 1
                            ZeileTabelle.Item("Art") = "Bankerlag"
                        Case 2
                            ZeileTabelle.Item("Art") = "Kassaerlag"
                        Case 3
                            ZeileTabelle.Item("Art") = "Bankgarantie"
                        Case 4
                            ZeileTabelle.Item("Art") = "Spareinlage"
                        Case 5
                            ZeileTabelle.Item("Art") = "Erlag bei HE"
                        Case 6
                            ZeileTabelle.Item("Art") = "Bürgschaft"
                        Case Else
                            ZeileTabelle.Item("Art") = "andere"
                    End Select
                    ZeileTabelle.Item("Datum") = CType(Row.Item("BnKautionDatum"), Date).ToShortDateString
                    ' Deposits dated before 2002 are stored in ATS and shown converted; e.g.
                    ' 13,760.30 ATS / 13.7603 gives 1,000.00, and the entered ATS amount goes to
                    ' BetragATS as text.
                    If (Row.Item("BnKautionDatum")) < DateValue("01.01.2002") Then
                        ' 30.12.1899 is the zero point of OLE automation dates and marks a deposit
                        ' without a date; the row then shows "0" as the date and leaves Betrag
                        ' empty.
                        If Row.Item("BnKautionDatum") = CDate("30.12.1899") Then
                            ZeileTabelle.Item("Datum") = "0"
                        Else
                            ' Formatting to two decimals and converting back rounds the converted
                            ' amount before it is stored.
                            ZeileTabelle.Item("Betrag") = CDbl(Format((CDbl(Row.Item("BnKautionBetrag")) / 13.7603), "##,##0.00"))
                            ZeileTabelle.Item("BetragATS") = "eingegebener ATS Betrag: " & Format(CDbl(Row.Item("BnKautionBetrag")), "##,##0.00")
                        End If
                    Else
                        ZeileTabelle.Item("Betrag") = CDbl(Format(CDbl(Row.Item("BnKautionBetrag")), ""))
                        ZeileTabelle.Item("BetragATS") = Nothing
                    End If
                    ' A BLZ line is only shown for codes 4 and 5, and only when the field holds a
                    ' value.
                    If ((Row.Item("BnKautionErlagKz") = "4" Or Row.Item("BnKautionErlagKz") = "5") And (Not IsDBNull(Row.Item("BnFvBlz")))) Then
                        ZeileTabelle.Item("ArtBLZ") = "BLZ:" & Row.Item("BnFvBlz")
                    Else
                        ZeileTabelle.Item("ArtBLZ") = Nothing
                    End If
                    ' Codes 3, 4 and 5 show the free text, while code 6 shows the guarantor's name
                    ' instead; both write the same column.
                    If ((Row.Item("BnKautionErlagKz") = "4" Or Row.Item("BnKautionErlagKz") = "5" Or Row.Item("BnKautionErlagKz") = "3") And (Not IsDBNull(Row.Item("BnFvText")))) Then ZeileTabelle.Item("FreiVerwendung") = Row.Item("BnFvText")
                    If ((Row.Item("BnKautionErlagKz") = "6") And (Not IsDBNull(Row.Item("BnBuergeName")))) Then ZeileTabelle.Item("FreiVerwendung") = Row.Item("BnBuergeName")


                    'Spaltengruppe 4 (Zwischensumme)
                    ZeileTabelle.Item("Zwischensumme") = "0,00"

                    ' 0 marks a row that does not come from address mode; ExportObjektToPDF
                    ' selects by this column only in address mode.
                    ZeileTabelle.Item("VermieterAdrNr") = 0
                    'Datensatz zu den akt. Daten hinzufügen
                    ÜbergabeTabelle.Rows.Add(ZeileTabelle)
                    lngNr += 1
                    progBar.PerformStep()

                    ' Groups rows by property: for source numbers 5, 5, 7 the first row only
                    ' records 5, the second continues, and the third exports property 5 and then
                    ' records 7.
                    If intPreviousObjNr = Row.Item("BnObjNr") Then
                        Continue For
                    Else
                        If intPreviousObjNr = 0 Then
                            intPreviousObjNr = CInt(Row.Item("BnObjNr"))
                        Else
                            ' The new property's first row is already in ÜbergabeTabelle, but the
                            ' export selects by number, so only the previous property's rows and
                            ' its subtotal go into the PDF.
                            ExportObjektToPDF(intPreviousObjNr, bInDoku)
                            intPreviousObjNr = CInt(Row.Item("BnObjNr"))
                        End If
                    End If

                End If

            Next Row
            ' In address mode each TabelleFüllenVermieterAdrNr call exports and disposes its own
            ' dialog, so only the property mode needs this final step.
            If objAuswahl.AuswahlArt <> AuswahlObjBeBn.Auswahl.EAuswahlArt.AuswahlPerAdrNr Then
                ' The last property never sees a change of number inside the loop, so its subtotal
                ' and PDF are produced here.
                If intPreviousObjNr <> 0 And Not bZwSgeschrieben Then ErstelleZwischenSumme(intPreviousObjNr)
                ExportObjektToPDF(intPreviousObjNr, bInDoku)
                hvwPrinter.Dispose()
            End If
        Catch objException As Exception
            err.ProgrammName = "frmKautionsdatenListe, in TabelleFüllen"
            err.VbStandardFehler(objException)
            ' Releases the dialog created by InitializePrintDialog when the loop fails part way.
            hvwPrinter.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Adds one row per subtenant of the given address number, using the deposit data of each
    ''' subtenant, and writes one PDF for that address.
    ''' </summary>
    Private Sub TabelleFüllenVermieterAdrNr(vermieterAdrNr As Integer)
        Try

            Dim lngNr As Integer = 1
            'konstanten für die druckschleife gleich selber festlegen
            Dim bInDoku As Boolean
            bInDoku = funktionen.SaveToDokuVerw(Me.Info)
            ' Releases the dialog from TabelleFüllen or from the previous address before a fresh
            ' one is created for this address.
            If hvwPrinter IsNot Nothing Then hvwPrinter.Dispose()
            InitializePrintDialog(bInDoku)

            Dim tabMasterSubBn As DataTable = funktionen.GetSubBnsProVermieter(vermieterAdrNr, Me.Info.Monatsstatus, Date.MinValue)
            ' Returns without adding rows or exporting when the address has no subtenants.
            If tabMasterSubBn Is Nothing OrElse tabMasterSubBn.Rows.Count = 0 Then Exit Sub

            For Each masterRow As DataRow In tabMasterSubBn.Rows
                ' The master row only supplies the key; the deposit values come from
                ' GetKautionsDatenRow, which returns Nothing when the subtenant has no matching
                ' non-zero deposit.
                Dim Row As DataRow = GetKautionsDatenRow(masterRow)

                If Row Is Nothing Then Continue For
                'Fortschrittsanzeige im Label und in der Progressbar
                lblProgress.Text = "Verarbeitete Bestandseinheiten: " & lngNr & " ... (" & funktionen.FormatierteObjNr(CInt(Row.Item("SubBnObjNr"))) & "/ " & Format(CInt(Row.Item("SubBnBeNr")), "0000") & "/" & Format(CInt(Row.Item("SubBnSubBnNr")), "00") & ")"
                Application.DoEvents()
                'Zeile Übergabe-Tabelle aufbauen
                '-------------------------------
                Dim ZeileTabelle As DataRow = ÜbergabeTabelle.NewRow

                ZeileTabelle.Item("ObjNr") = funktionen.FormatierteObjNr(CInt(Row.Item("SubBnObjNr")))
                ZeileTabelle.Item("BeNr") = Format(CInt(Row.Item("SubBnBeNr")), "0000")
                ZeileTabelle.Item("BnNr") = Format(CInt(Row.Item("SubBnSubBnNr")), "00")
                If IsDBNull(Row.Item("SubAdrNr")) Then
                    ' Writes 0 back into the queried row so the CInt below never sees DBNull.
                    Row.Item("SubAdrNr") = 0

                End If
                ZeileTabelle.Item("Name") = funktionen.getAdressName(CInt(Row.Item("SubAdrNr")), Me.Info, True, False, False).Split(ChrW(13))(0)
                Select Case Row.Item("SubBnKautionErlagKz")
                    Case 0
                        ZeileTabelle.Item("Art") = "kein Erlag"
                    Case 1
                        ZeileTabelle.Item("Art") = "Bankerlag"
                    Case 2
                        ZeileTabelle.Item("Art") = "Kassaerlag"
                    Case 3
                        ZeileTabelle.Item("Art") = "Bankgarantie"
                    Case 4
                        ZeileTabelle.Item("Art") = "Spareinlage"
                    Case 5
                        ZeileTabelle.Item("Art") = "Erlag bei HE"
                    Case 6
                        ZeileTabelle.Item("Art") = "Bürgschaft"
                    Case Else
                        ZeileTabelle.Item("Art") = "andere"
                End Select
                ZeileTabelle.Item("Datum") = CType(Row.Item("SubBnKautionDatum"), Date).ToShortDateString
                ' Same ATS conversion and undated-deposit rule as in TabelleFüllen, applied to the
                ' SubBn columns.
                If (Row.Item("SubBnKautionDatum")) < DateValue("01.01.2002") Then
                    If Row.Item("SubBnKautionDatum") = CDate("30.12.1899") Then
                        ZeileTabelle.Item("Datum") = "0"
                    Else
                        ZeileTabelle.Item("Betrag") = CDbl(Format((CDbl(Row.Item("SubBnKautionBetrag")) / 13.7603), "##,##0.00"))
                        ZeileTabelle.Item("BetragATS") = "eingegebener ATS Betrag: " & Format(CDbl(Row.Item("SubBnKautionBetrag")), "##,##0.00")
                    End If
                Else
                    ZeileTabelle.Item("Betrag") = CDbl(Format(CDbl(Row.Item("SubBnKautionBetrag")), ""))
                    ZeileTabelle.Item("BetragATS") = Nothing
                End If
                If ((Row.Item("SubBnKautionErlagKz") = "4" Or Row.Item("SubBnKautionErlagKz") = "5") And (Not IsDBNull(Row.Item("SubBnFvBlz")))) Then
                    ZeileTabelle.Item("ArtBLZ") = "BLZ:" & Row.Item("SubBnFvBlz")
                Else
                    ZeileTabelle.Item("ArtBLZ") = Nothing
                End If

                If ((Row.Item("SubBnKautionErlagKz") = "4" Or Row.Item("SubBnKautionErlagKz") = "5" Or Row.Item("SubBnKautionErlagKz") = "3") And (Not IsDBNull(Row.Item("SubBnFvText")))) Then ZeileTabelle.Item("FreiVerwendung") = Row.Item("SubBnFvText")
                If ((Row.Item("SubBnKautionErlagKz") = "6") And (Not IsDBNull(Row.Item("SubBnBuergeName")))) Then ZeileTabelle.Item("FreiVerwendung") = Row.Item("SubBnBuergeName")

                ' Tags each row with the address number so ExportObjektToPDF can collect exactly
                ' this address's rows in address mode.
                ZeileTabelle.Item("VermieterAdrNr") = vermieterAdrNr
                'Datensatz zu den akt. Daten hinzufügen
                ÜbergabeTabelle.Rows.Add(ZeileTabelle)
                lngNr += 1
                progBar.PerformStep()

            Next
            ' The address number is passed in the ObjNr parameter; ExportObjektToPDF uses it as
            ' the VermieterAdrNr filter and as SubVermieterAdrNr.
            ExportObjektToPDF(vermieterAdrNr, bInDoku)
            hvwPrinter.Dispose()
        Catch objException As Exception
            err.ProgrammName = "frmKautionsdatenliste, in TabelleFüllenVermieterAdrNr"
            err.VbStandardFehler(objException)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the subtenant deposit for one master row, with the same deposit and move-out filters
    ''' that SetAuswahlObjProperties uses for subtenant lists, and returns the first match or
    ''' Nothing.
    ''' </summary>
    Private Function GetKautionsDatenRow(subBn As DataRow) As DataRow
        Try
            ' Matches on property, unit and subtenant. Zero deposits are left out.
            Dim sqlstring As String = "SELECT * FROM SubBestandnehmerDaten " + _
                                      " WHERE (SubBnObjNr = " & subBn.Item("SubBnObjNr") & " AND SubBnBeNr = " & subBn.Item("SubBnBeNr") & " AND SubBnSubBnNr = " & subBn.Item("SubBnSubBnNr") & ") "
            Dim ifADZ As String = ""
            'objAuswahl einstellungen für die ergänzung des where -abfrageeinungs
            objAuswahl.BeBezeichner = "SubBnBeNr"
            objAuswahl.ObjBezeichner = "SubBnObjNr"
            objAuswahl.TabellenBezeichner = "SubBestandnehmerDaten"

            ' With chkNurLetzteBn only subtenants are kept whose move-out date is on or after
            ' Monatsstatus, or who have no move-out date (on or before 01.01.1900).
            If chkNurLetzteBn.Checked = True Then
                sqlstring += " AND SubBnKautionBetrag <> 0 " + ifADZ & " AND " & _
                    "(SubBnAuszugsDatum >= datevalue('" & Me.Info.Monatsstatus & "') " & _
                    " OR SubBnAuszugsdatum <= DateValue('01.01.1900')) "
            Else
                sqlstring += " AND SubBnKautionBetrag <> 0 " + ifADZ
            End If
            Dim bisDatum As Date = SetBisDatum()
            ' Sorting only affects which row comes first when several rows match the key.
            If bisDatum > CDate("01.01.1900") And bisDatum <= CDate("31.12.2999") Then sqlstring += " ORDER BY SubBnObjNr, SubBnKautionDatum, SubBnBeNr, SubBnSubBnNr "
            ' The connection is opened and disposed inside the Using block for each call, so one
            ' query runs per subtenant.
            Using db1 = New hvwDBConNET()
                db1.pfad = Me.Info.HvDbPfadMand
                Dim dt As DataTable = db1.abfrageAusführen(sqlstring)
                If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                    Return Nothing
                Else
                    Return dt.Rows(0)
                End If
            End Using
        Catch objException As Exception
            err.ProgrammName = "frmKautionsdatenliste, in GetKautionsDatenRow"
            err.VbStandardFehler(objException)

        End Try
        ' Reached only after an exception has been reported.
        Return Nothing
    End Function


    ''' <summary>
    ''' Adds a subtotal row for one property: the sum of its BeData deposits dated up to the limit,
    ''' in euros. Nothing is added when the limit is outside the range or the sum is 0.
    ''' </summary>
    Private Sub ErstelleZwischenSumme(ByVal objNr As Integer)
        Dim bisDatum As Date = SetBisDatum()
        ' Stricter than the callers' test: a limit on or after 31.12.2099 writes no subtotal even
        ' though the rows were sorted by date.
        If bisDatum <= CDate("01.01.1900") Or bisDatum >= CDate("31.12.2099") Then Exit Sub
        ' Sums over BeData, not over ÜbergabeTabelle, so all rows of the property count, including
        ' those after the row where the subtotal is inserted.
        Dim dataRows() As DataRow = Me.BeData.Select("BnObjNr = " & objNr)

        If dataRows.Length = 0 Then Exit Sub

        Dim total As Decimal
        total = 0

        For Each dataRow As DataRow In dataRows
            If dataRow.IsNull("BnKautionBetrag") Then Continue For
            If dataRow.Item("BnKautionDatum") > bisDatum Then Continue For
            ' Example with a limit at the end of 2023: 500 from 2015 plus 13,760.30 ATS from 1998,
            ' which becomes 1,000.00, gives 1,500.00; a deposit from 2024 is skipped.
            If CDate(dataRow.Item("BnKautionDatum")) > CDate("31.12.2001") Then
                total += dataRow.Item("BnKautionBetrag")
            Else
                ' Pre-2002 amounts are converted and rounded to cents one by one before adding, so
                ' the subtotal matches the sum of the displayed rows.
                Dim ats As Decimal = Math.Round(CDec(dataRow.Item("BnKautionBetrag") / 13.7603), 2)
                total += ats
            End If
        Next

        ' A property with no deposit up to the limit gets no subtotal row at all.
        If total = 0 Then Exit Sub

        'Datensatz zu den akt. Daten hinzufügen
        Dim ZeileTabelle As DataRow = ÜbergabeTabelle.NewRow

        ZeileTabelle.Item("ObjNr") = funktionen.FormatierteObjNr(objNr)
        ZeileTabelle.Item("BeNr") = ""
        ZeileTabelle.Item("BnNr") = ""
        ZeileTabelle.Item("Name") = ""
        ZeileTabelle.Item("Art") = "Zwischensumme bis"
        ZeileTabelle.Item("Datum") = bisDatum.ToShortDateString
        ' Betrag stays at zero so that this row adds nothing to any total the template builds over
        ' Betrag, while its own amount sits in Zwischensumme.
        ZeileTabelle.Item("Betrag") = "0,00"
        ZeileTabelle.Item("Zwischensumme") = CDbl(Format(total, "##,##0.00"))
        ZeileTabelle.Item("BetragATS") = Nothing
        ZeileTabelle.Item("ArtBLZ") = ""
        ZeileTabelle.Item("FreiVerwendung") = ""

        ÜbergabeTabelle.Rows.Add(ZeileTabelle)

    End Sub

    ''' <summary>
    ''' Builds the same table as a print run and opens the List &amp; Label designer on the list
    ''' template, with the variables and data binding the template expects.
    ''' </summary>
    Private Sub Designer_Click(sender As Object, e As EventArgs) Handles Designer.Click
        ' inDruckVerarbeitung is shared with DruckStarten_Click; a second click during a running
        ' job is ignored, and Finally clears the flag again.
        If inDruckVerarbeitung Then Exit Sub
        Try
            inDruckVerarbeitung = True
            SetAuswahlObjProperties()

            ' Runs the full table build before the designer opens; no PDF is written for it.
            BeData = objAuswahl.getTable(Nothing, Nothing, Nothing)
            ' Exit Try still runs the Finally block, so the flag is cleared on every early exit.
            If BeData Is Nothing Then Exit Try
            'Bilder anzeigen
            Application.DoEvents()
            'Tabelle befüllen
            bNurDesigner = True
            BuildTabelle()
            ' Reset right after the build; BuildTabelle reports its own errors, so this line is
            ' always reached.
            bNurDesigner = False
            'Bilder anzeigen
            Application.DoEvents()

            ' A balloon tip replaces the designer when nothing was found.
            If ÜbergabeTabelle.Rows.Count = 0 Then
                Me.Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Exit Try
            End If

            ' Properties an Druckmodul übergeben
            Dim bisDatum As Date = SetBisDatum()
            ' The designer needs the same variable names as printing, so these two are set here as
            ' in DruckStarten_Click.
            Me.Info.ListLabel.Variables.Add("KautionenBis", Format(bisDatum, "dd.MM.yyyy"))
            Me.Info.ListLabel.Variables.Add("Mandant", Format(Me.Info.MandantNummer, "00")) 'Name oder Nummer Mandant
            Application.DoEvents()
            'Daten an das Druckmodul übergeben
            Me.Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
            Application.DoEvents()
            ' Druckvorlage laden 
            Me.Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate + "\Templates\Kautionsdaten Liste.lst"
            Application.DoEvents()
            ' Der Designer soll geöffnet werden.
            Me.Info.ListLabel.AutoProjectType = LlProject.List Or LlProject.FileAlsoNew
            Application.DoEvents()
            ' An ObjectDisposedException raised by Design is swallowed here and not reported.
            Try
                Me.Info.ListLabel.Design()
            Catch objException As ObjectDisposedException
                ' Nach dem Schließen des Designers wird dieser Programmabschnitt ausgeführt.
            End Try
        Catch aLlException As ListLabelException
            ' List & Label errors are shown to the user; other exception types are not caught
            ' here, only the Finally block runs.
            MessageBox.Show("Information: " + aLlException.Message + vbCrLf + "This information was generated by a List & Label custom exception.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Finally
            inDruckVerarbeitung = False
        End Try
    End Sub

    ''' <summary>
    ''' Configures objAuswahl for the next getTable call: table, key column names, extra WHERE text
    ''' and sort order, depending on selection mode and checkboxes.
    ''' </summary>
    Private Sub SetAuswahlObjProperties()
        'Bestandnehmer drucken
        '---------------------
        objAuswahl.OrderParamter = ""
        objAuswahl.ZusatzParameter = ""
        objAuswahl.SelectKlausel = ""
        If objAuswahl.AuswahlArt <> AuswahlObjBeBn.Auswahl.EAuswahlArt.AuswahlPerAdrNr Then
            If Not chkSubBns.Checked Then
                Dim ifG As String = ""
                objAuswahl.BeBezeichner = "BnBeNr"
                objAuswahl.ObjBezeichner = "BnObjNr"
                objAuswahl.TabellenBezeichner = "BestandnehmerDaten"

                If chkNurLetzteBn.Checked = True Then
                    ' Keeps only non-zero deposits and, with chkNurLetzteBn, tenants whose
                    ' move-out date is on or after Monatsstatus or who have no move-out date.
                    objAuswahl.ZusatzParameter = " AND BnKautionBetrag <> 0 " + ifG & " AND " & _
                        "(BnAuszugsDatum >= datevalue('" & Me.Info.Monatsstatus & "') " & _
                        " OR BnAuszugsdatum <= DateValue('01.01.1900')) "
                Else
                    objAuswahl.ZusatzParameter = " AND BnKautionBetrag <> 0 " + ifG
                End If

                Dim bisDatum As Date = SetBisDatum()
                ' Sorting by property and deposit date is what lets TabelleFüllen place each
                ' subtotal before the first row past the limit.
                If bisDatum > CDate("01.01.1900") And bisDatum <= CDate("31.12.2999") Then objAuswahl.OrderParamter = " ORDER BY BnObjNr, BnKautionDatum, BnBeNr, BnBnNr "
            Else
                'SubBns drucken
                '--------------
                Dim ifADZ As String = ""
                objAuswahl.BeBezeichner = "SubBnBeNr"
                objAuswahl.ObjBezeichner = "SubBnObjNr"
                objAuswahl.TabellenBezeichner = "SubBestandnehmerDaten"

                If chkNurLetzteBn.Checked = True Then
                    objAuswahl.ZusatzParameter = " AND SubBnKautionBetrag <> 0 " + ifADZ & " AND " & _
                        "(SubBnAuszugsDatum >= datevalue('" & Me.Info.Monatsstatus & "') " & _
                        " OR SubBnAuszugsdatum <= DateValue('01.01.1900')) "
                Else
                    objAuswahl.ZusatzParameter = " AND SubBnKautionBetrag <> 0 " + ifADZ
                End If
                Dim bisDatum As Date = SetBisDatum()
                If bisDatum > CDate("01.01.1900") And bisDatum <= CDate("31.12.2999") Then objAuswahl.OrderParamter = " ORDER BY SubBnObjNr, SubBnKautionDatum, SubBnBeNr, SubBnSubBnNr "
            End If
        Else
            ' Address mode hands the subtenant choice to objAuswahl and supplies its own SELECT
            ' start instead of the extra WHERE text.
            objAuswahl.SubBn = chkSubBns.Checked
            objAuswahl.ObjBezeichner = "AdrNr"
            objAuswahl.BeBezeichner = "BeBeNr"
            objAuswahl.SelectKlausel = "SELECT * FROM BestandnehmerDaten WHERE ("
        End If
    End Sub

    ''' <summary>
    ''' Builds the table, which also writes the per-property PDFs, then binds the full table and
    ''' opens the print dialog for one combined print.
    ''' </summary>
    Private Sub DruckStarten_Click(sender As Object, e As EventArgs) Handles DruckStarten.Click
        Dim bImmerNeuDruck As Boolean = funktionen.ClientUpdateIstAlt(Me.Info.ProgrammVersionClient, Me.Info.ProgrammVersionServer, Me.Info.DBVersion, Me.Info.HvDbPfadTemplate & "\Templates\Kautionsdaten Liste.lst", False)

        ' Only when funktionen.ClientUpdateIstAlt returns False does the click do any work.
        If bImmerNeuDruck Then

        Else
            If inDruckVerarbeitung Then Exit Sub
            Try
                inDruckVerarbeitung = True

                SetAuswahlObjProperties()

                BeData = objAuswahl.getTable(Nothing, Nothing, Nothing)

                progBar.Value = 0
                lblProgress.Text = "Beginne Verarbeitung..."
                Application.DoEvents()
                If IsNothing(BeData) Then Exit Try
                ' One step per data row plus four for the steps after the table is built; e.g. 120
                ' source rows give a maximum of 124.
                progBar.Maximum = 4 + BeData.Rows.Count
                'Bilder anzeigen
                Application.DoEvents()
                If BeData Is Nothing Then Exit Try
                'Bilder anzeigen
                Application.DoEvents()
                'Tabelle befüllen
                BuildTabelle()
                'Bilder anzeigen
                Application.DoEvents()

                If ÜbergabeTabelle.Rows.Count = 0 Then
                    Me.Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                    Exit Try
                End If
                Application.DoEvents()
                lblProgress.Text = "Übergabe Datensätze an Druckmodul..."
                Application.DoEvents()
                Dim bisDatum As Date = SetBisDatum()

                ' These variables and the binding below replace the ones left by the last
                ' ExportObjektToPDF call, so the print shows all rows, not just the last property.
                Me.Info.ListLabel.Variables.Add("KautionenBis", Format(bisDatum, "dd.MM.yyyy"))
                Me.Info.ListLabel.Variables.Add("Mandant", Format(Me.Info.MandantNummer, "00")) 'Name oder Nummer Mandant
                'Daten an das Druckmodul übergeben
                Application.DoEvents()
                Me.Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
                progBar.PerformStep()

                Application.DoEvents()
                lblProgress.Text = "Druckvorlage laden..."
                Application.DoEvents()
                Me.Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate + "\Templates\Kautionsdaten Liste.lst"
                progBar.PerformStep()

                Application.DoEvents()
                ' Both dialogs of List & Label are turned off because hvwPrinter shows its own
                ' selection dialog.
                Me.Info.ListLabel.AutoShowSelectFile = False

                Application.DoEvents()

                Me.Info.ListLabel.AutoDestination = LlPrintMode.Normal

                lblProgress.Text = "Druckerauswahl..."
                Me.Info.ListLabel.AutoShowPrintOptions = False

                progBar.PerformStep()
                Application.DoEvents()
                lblProgress.Text = "Starte Druckvorgang..."

                ' A new dialog is needed because the fill routines disposed theirs after the PDF
                ' export.
                hvwPrinter = New quariRa.hvwPrintDialog
                hvwPrinter.bNurSammelPDF = False
                hvwPrinter.intArt = 1
                ' The date text is built without zero padding, e.g. "01.3." followed by the year
                ' in March.
                hvwPrinter.AuswertAbDatum = "01." & DateAndTime.Now.Month & "." & DateAndTime.Now.Year()
                ' The "_SubBns" suffix separates subtenant output from tenant output, as in the
                ' PDF file names.
                hvwPrinter.DruckÜbergabeText = "Kautionsdaten-Liste" & IIf(chkSubBns.Checked, "_SubBns", "")
                hvwPrinter.init(Me.Info, "Kautionsdaten Liste Excel.lst", "1", "0", "1", "1", "1", "1")


                hvwPrinter.ShowDialog()
                hvwPrinter.Dispose()

                progBar.PerformStep()
                lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"
            Catch aLlException As ListLabelException
                ' Only List & Label errors end here; the progress label then shows the abort text.
                lblProgress.Text = "Verarbeitung vorzeitig abgebrochen..."
                err.ProgrammName = "frmKautionsdatenListe, in Druck_Starten"
                err.VbStandardFehler(aLlException)
            Finally
                inDruckVerarbeitung = False
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Returns an SQL condition limiting tenant deposits to the limit date, or an empty string when
    ''' no limit applies; the date is inserted in its default string form.
    ''' </summary>
    Private Function SetBisDatumsFilterBn() As String
        Try
            Dim bisDatum As Date = SetBisDatum()
            If bisDatum <= CDate("01.01.1900") Or bisDatum >= CDate("31.12.2999") Then Return ""
            Return " AND BnKautionDatum <= DATEVALUE('" & bisDatum & "') "
        Catch objException As Exception
            err.ProgrammName = "frmKautionsdatenListe, in SetBisDatumsFilterBn"
            err.VbStandardFehler(objException)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Same as SetBisDatumsFilterBn, for the subtenant date column.
    ''' </summary>
    Private Function SetBisDatumsFilterSubBn() As String
        Try
            Dim bisDatum As Date = SetBisDatum()
            If bisDatum <= CDate("01.01.1900") Or bisDatum >= CDate("31.12.2999") Then Return ""
            Return " AND SubBnKautionDatum <= DATEVALUE('" & bisDatum & "') "
        Catch objException As Exception
            err.ProgrammName = "frmKautionsdatenListe, in SetBisDatumsFilterSubBn"
            err.VbStandardFehler(objException)
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Turns the month field into the limit date; 01.01.1900 means no limit, and every caller
    ''' checks against that value.
    ''' </summary>
    Private Function SetBisDatum() As Date
        If Not chkBisDatum.Checked Then
            Return CDate("01.01.1900")
        End If
        ' The field holds only month and year, e.g. "12.2023", so "01." is prepended to form a
        ' full date before the check.
        If Not IsDate("01." & inpDatumBis.Text) Then
            Return CDate("01.01.1900")
        End If
        ' funktionen.dhLastDayinMonth derives the limit from the first day of the chosen month.
        Return funktionen.dhLastDayinMonth(CDate("01." & inpDatumBis.Text))
    End Function
    ''' <summary>
    ''' Writes one PDF for the given property number, or for the address number in address mode,
    ''' from the matching rows of ÜbergabeTabelle.
    ''' </summary>
    Private Sub ExportObjektToPDF(ObjNr As Integer, bInDoku As Boolean)
        If bNurDesigner Then Exit Sub
        Try
            ' Clearing first keeps the rows of the previous property out of this PDF.
            If Not IsNothing(PDFÜbergabeTabelle) Then PDFÜbergabeTabelle.Rows.Clear()
            ' The name holds the formatted property number and the current year, so a second run
            ' in the same year writes to the same file name.
            Dim dateiName As String = "Kautionsdaten-ObjNr_" &
                                      funktionen.FormatierteObjNr(ObjNr) &
                                      "_" & Now.Year & IIf(chkSubBns.Checked, "_SubBns", "") & ".pdf"

            Dim foundRows() As DataRow = ÜbergabeTabelle.Select("ObjNr = " & ObjNr, "")
            ' In address mode the parameter is an address number, so the selection switches to the
            ' VermieterAdrNr column.
            If objAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.AuswahlPerAdrNr Then foundRows = ÜbergabeTabelle.Select("VermieterAdrNr = " & ObjNr, "")
            If foundRows.Length = 0 Then Exit Sub
            For i As Integer = 0 To foundRows.Length - 1
                ' ImportRow copies each row into the PDF table without removing it from
                ' ÜbergabeTabelle, so the later combined print still has every row.
                PDFÜbergabeTabelle.ImportRow(foundRows(i))
            Next
            If PDFÜbergabeTabelle.Rows.Count = 0 Then Exit Sub


            Dim bisDatum As Date = SetBisDatum()

            Me.Info.ListLabel.Variables.Add("KautionenBis", Format(bisDatum, "dd.MM.yyyy"))
            Me.Info.ListLabel.Variables.Add("Mandant", Format(Me.Info.MandantNummer, "00")) 'Name oder Nummer Mandant

            Application.DoEvents()
            ' The PDF table is bound under the same name "Tabelle" as the full table, so the same
            ' template serves both outputs.
            Me.Info.ListLabel.SetDataBinding(PDFÜbergabeTabelle, "Tabelle")

            Application.DoEvents()
            Me.Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate + "\Templates\Kautionsdaten Liste.lst"

            ' hvwPrinter must already be initialised by the calling fill routine; these values
            ' pass the property or address number to the dialog before DirectPDF.
            hvwPrinter.ObjNr = ObjNr
            hvwPrinter.SubBn = (objAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.AuswahlPerAdrNr)
            hvwPrinter.SubVermieterAdrNr = ObjNr

            hvwPrinter.DirectPDF(dateiName, chkSubBns.Checked)
        Catch objException As Exception
            err.ProgrammName = "frmKautionsdatenListe, in ExportObjektToPDF"
            err.VbStandardFehler(objException)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the dialog used for the PDF exports; bInDoku comes from funktionen.SaveToDokuVerw.
    ''' </summary>
    Private Sub InitializePrintDialog(bInDoku As Boolean)
        hvwPrinter = New quariRa.hvwPrintDialog
        hvwPrinter.init(Me.Info, Nothing, "0", "1", "1", "1", "1", "1")

        hvwPrinter.intArt = 1
        hvwPrinter.bInDokuSpeichern = bInDoku
    End Sub


    ''' <summary>
    ''' Keeps objAuswahl in step with the checkbox so the selection helper already uses the right
    ''' mode before a print starts.
    ''' </summary>
    Private Sub chkSubBns_CheckedChanged(sender As Object, e As EventArgs) Handles chkSubBns.CheckedChanged
        objAuswahl.SubBn = chkSubBns.Checked
    End Sub

    ''' <summary>
    ''' Fills ÜbergabeTabelle from subtenant rows in property mode; it writes no subtotals and does
    ''' not use the address mode.
    ''' </summary>
    Private Sub TabelleFüllenSubBn() '

        Try

            Dim lngNr As Long = 1
            'konstanten für die druckschleife gleich selber festlegen
            Dim bInDoku As Boolean
            bInDoku = funktionen.SaveToDokuVerw(Me.Info)
            InitializePrintDialog(bInDoku)


            For Each Row As DataRow In BeData.Rows
                Dim objNr As Integer = CInt(Row.Item("SubBnObjNr"))
                ' Locked properties are skipped in the same way as in TabelleFüllen.
                If hvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then hvwProperties.EinmaligErzeugen("", Me.Info)
                If hvwProperties.hvwProperties.GesperrteObjekte IsNot Nothing Then
                    If hvwProperties.hvwProperties.GesperrteObjekte.Contains(objNr) Then Continue For
                End If

                Application.DoEvents()
                'Fortschrittsanzeige im Label und in der Progressbar
                lblProgress.Text = "Verarbeitete Bestandseinheiten: " & lngNr & " ... (" & funktionen.FormatierteObjNr(CInt(Row.Item("SubBnObjNr"))) & "/ " & Format(CInt(Row.Item("SubBnBeNr")), "0000") & "/" & Format(CInt(Row.Item("SubBnSubBnNr")), "00") & ")"
                Application.DoEvents()
                'Zeile Übergabe-Tabelle aufbauen
                '-------------------------------
                Dim ZeileTabelle As DataRow = ÜbergabeTabelle.NewRow

                ZeileTabelle.Item("ObjNr") = funktionen.FormatierteObjNr(CInt(Row.Item("SubBnObjNr")))
                ZeileTabelle.Item("BeNr") = Format(CInt(Row.Item("SubBnBeNr")), "0000")
                ZeileTabelle.Item("BnNr") = Format(CInt(Row.Item("SubBnSubBnNr")), "00")
                If IsDBNull(Row.Item("SubAdrNr")) Then
                    Row.Item("SubAdrNr") = 0

                End If
                ZeileTabelle.Item("Name") = funktionen.getAdressName(CInt(Row.Item("SubAdrNr")), Me.Info, True, False, False).Split(ChrW(13))(0)
                Select Case Row.Item("SubBnKautionErlagKz")
                    Case 0
                        ZeileTabelle.Item("Art") = "kein Erlag"
                    Case 1
                        ZeileTabelle.Item("Art") = "Bankerlag"
                    Case 2
                        ZeileTabelle.Item("Art") = "Kassaerlag"
                    Case 3
                        ZeileTabelle.Item("Art") = "Bankgarantie"
                    Case 4
                        ZeileTabelle.Item("Art") = "Spareinlage"
                    Case 5
                        ZeileTabelle.Item("Art") = "Erlag bei HE"
                    Case 6
                        ZeileTabelle.Item("Art") = "Bürgschaft"
                    Case Else
                        ZeileTabelle.Item("Art") = "andere"
                End Select
                ZeileTabelle.Item("Datum") = CType(Row.Item("SubBnKautionDatum"), Date).ToShortDateString
                If (Row.Item("SubBnKautionDatum")) < DateValue("01.01.2002") Then
                    If Row.Item("SubBnKautionDatum") = CDate("30.12.1899") Then
                        ZeileTabelle.Item("Datum") = "0"
                    Else
                        ZeileTabelle.Item("Betrag") = CDbl(Format((CDbl(Row.Item("SubBnKautionBetrag")) / 13.7603), "##,##0.00"))
                        ZeileTabelle.Item("BetragATS") = "eingegebener ATS Betrag: " & Format(CDbl(Row.Item("SubBnKautionBetrag")), "##,##0.00")
                    End If
                Else
                    ZeileTabelle.Item("Betrag") = CDbl(Format(CDbl(Row.Item("SubBnKautionBetrag")), ""))
                    ZeileTabelle.Item("BetragATS") = Nothing
                End If
                If ((Row.Item("SubBnKautionErlagKz") = "4" Or Row.Item("SubBnKautionErlagKz") = "5") And (Not IsDBNull(Row.Item("SubBnFvBlz")))) Then
                    ZeileTabelle.Item("ArtBLZ") = "BLZ:" & Row.Item("SubBnFvBlz")
                Else
                    ZeileTabelle.Item("ArtBLZ") = Nothing
                End If
                If ((Row.Item("SubBnKautionErlagKz") = "4" Or Row.Item("SubBnKautionErlagKz") = "5" Or Row.Item("SubBnKautionErlagKz") = "3") And (Not IsDBNull(Row.Item("SubBnFvText")))) Then ZeileTabelle.Item("FreiVerwendung") = Row.Item("SubBnFvText")
                If ((Row.Item("SubBnKautionErlagKz") = "6") And (Not IsDBNull(Row.Item("SubBnBuergeName")))) Then ZeileTabelle.Item("FreiVerwendung") = Row.Item("SubBnBuergeName")


                ' 0 marks a row that does not come from address mode.
                ZeileTabelle.Item("VermieterAdrNr") = 0

                'Datensatz zu den akt. Daten hinzufügen
                ÜbergabeTabelle.Rows.Add(ZeileTabelle)
                lngNr += 1
                progBar.PerformStep()
                ' The export runs after every row, so a property with three rows is exported three
                ' times, the last time with all three rows.
                ExportObjektToPDF(CInt(Row.Item("SubBnObjNr")), bInDoku)


            Next Row

            ' Unlike TabelleFüllen, there is no final export after the loop, because each row has
            ' already triggered one.
            hvwPrinter.Dispose()
        Catch objException As Exception
            err.ProgrammName = "frmKautionsdatenListe, in TabelleFüllenSubBn"
            err.VbStandardFehler(objException)
            hvwPrinter.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' The field is only editable while the limit is active; SetBisDatum ignores its text when the
    ''' box is not checked.
    ''' </summary>
    Private Sub chkBisDatum_CheckedChanged(sender As Object, e As EventArgs) Handles chkBisDatum.CheckedChanged
        inpDatumBis.Enabled = chkBisDatum.Checked
    End Sub
#End Region



End Class
