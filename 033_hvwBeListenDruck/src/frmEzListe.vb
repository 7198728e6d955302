' Builds a list of tenants' and sub-tenants' bank-collection data and prints it through List &
' Label. The output is either one combined preview or designer session, or PDFs written per
' property or per landlord address. DruckVerarbeitung gets the candidate rows (EzData) from the
' BeAuswahl selection helper, and BuildTabelle then picks one of the table fillers. Each filler
' checks the tenant's dates against the property's status month, loads matching posting rows into
' the shared OpData field, totals them with BeVorschrZeileBilden or its SubBn twin, and appends
' one row per tenant to ÜbergabeTabelle. Whenever the property number changes, ExportObjektToPDF
' writes the collected rows through the shared hvwPrinter, so InitializePrintDialog must run
' before the first export and ObjektSelect before ObjektMonStatus, ObjektBLZ or ObjektKonto are
' read.
Option Strict Off

Imports System.ComponentModel
Imports System.IO


Public Class frmEzListe

    Private Const int_vers As String = "#1#"

    ''' <summary>
    ''' Each hvwDBConNET field is a separate connection. Its path is set in the Load handler and
    ''' DatenbankenSchließen closes it. The DataTable beside it holds that connection's last query
    ''' result and is overwritten by the next query.
    ''' </summary>
    Private EinstCon As New hvwDBCon.hvwDBConNET
    Private EinstData As DataTable

    Private ObjCon As New hvwDBCon.hvwDBConNET
    Private ObjData As DataTable

    Private BaCon As New hvwDBCon.hvwDBConNET
    Private BaData As DataTable

    ''' <summary>
    ''' Candidate rows returned by BeAuswahl.getTable. Their columns depend on the select prefix set
    ''' just before the call: Ez… columns for tenants, SubEz… columns for sub-tenants, or whole
    ''' BestandnehmerDaten rows when selecting by landlord address.
    ''' </summary>
    Private EzData As DataTable

    ''' <summary>
    ''' Collects every output row of one run and is recreated by BuildTabelle, so rows never carry
    ''' over between runs. Its columns are added without a type and are therefore String columns, so
    ''' amounts stored here are kept as text and compared later through late-bound conversion.
    ''' </summary>
    Private ÜbergabeTabelle As DataTable
    Private BnData As DataTable
    Private BnCon As New hvwDBCon.hvwDBConNET
    Private SubBnData As DataTable
    Private SubBnCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Posting rows for the tenant being processed, written by VorschreibungenSelect or
    ''' VorschreibungenSelectSubBn. BeVorschrZeileBilden reads them by index, so the select must run
    ''' immediately before the totalling loop that walks them.
    ''' </summary>
    Private OpData As DataTable
    Private OpCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Reloaded from the database in every BeVorschrZeileBilden call. MWSTsatz receives the seven
    ''' rates (indices 0 to 6) of the entry that call picks.
    ''' </summary>
    Private MwstSaetze() As quariRa.quariRa.MwstSatzTyp
    Public MWSTsatz(6) As Decimal
    Private VoCon As New hvwDBCon.hvwDBConNET
    Private VoData As DataTable

    ''' <summary>
    ''' Same schema as ÜbergabeTabelle. ExportObjektToPDF empties it and refills it with one
    ''' property's or one landlord's rows before each PDF.
    ''' </summary>
    Private PDFÜbergabeTabelle As DataTable

    ''' <summary>
    ''' Reset at the start of DruckVerarbeitung and accumulated across every property of the run.
    ''' ExportObjektToPDF passes their values at the moment of export, so each PDF carries the
    ''' totals reached so far rather than per-property totals.
    ''' </summary>
    Private anzUndurchfuehrbar As Integer
    Private anzUndurchfuehrbarAlle As Integer
    Private sumUndurchfuehrbar As Decimal
    Private sumUndurchfuehrbarAlle As Decimal
    Private sumDurchfuehrbar As Decimal
    ''' <summary>
    ''' Starts at 1 and advances only for rows that reach the end of a filler loop. It feeds the
    ''' progress text and, minus one, the final status message.
    ''' </summary>
    Private aktuellVerarbNr As Integer
    ''' <summary>
    ''' Copied from DruckVerarbeitung's argument. When True, ExportObjektToPDF returns at once, so a
    ''' designer run collects rows without writing PDFs.
    ''' </summary>
    Private nurDesigner As Boolean

    ''' <summary>
    ''' Runs both when the form's visibility changes and when it closes, and closes all seven
    ''' connection fields. The connection in GetEzDatenVonSubBn is not among them, because its Using
    ''' block disposes it.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles MyBase.VisibleChanged, MyBase.FormClosed
        VoCon.schließen()
        BaCon.schließen()
        ObjCon.schließen()
        EinstCon.schließen()
        SubBnCon.schließen()
        BnCon.schließen()
        OpCon.schließen()
    End Sub

    Private Sub frmEzListe_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.setMenu(False)
            err.DllName = "hvwBeListenDruck"
            Me.ToolBar.Visible = False
            Me.addMenuBarItem("AuswahlHilfe", "Auswahlhilfe (F2)", "")

            BeAuswahl.init(Info)
            BeAuswahl.AuswahlNachAdrNr = True
            MenuBar.Items("AuswahlHilfe").DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            ' The menu item is created at runtime just above and has no WithEvents field, so its
            ' Click handler is attached with AddHandler.
            AddHandler MenuBar.Items("AuswahlHilfe").Click, AddressOf AuswahlHilfe


            ' The designer button is offered only to user number 0.
            If Info.UserNr = 0 Then
                Designer.Visible = True
            Else
                Designer.Visible = False
            End If

            ' BaCon uses the general database path because BankName queries AllgBankDaten through
            ' it. Every other connection uses the client-specific path.
            VoCon.pfad = Info.HvDbPfadMand
            BaCon.pfad = Info.HvDbPfadAllg
            ObjCon.pfad = Info.HvDbPfadMand
            BnCon.pfad = Info.HvDbPfadMand
            OpCon.pfad = Info.HvDbPfadMand
            SubBnCon.pfad = Info.HvDbPfadMand
            EinstCon.pfad = Info.HvDbPfadMand

            EinstellungLaden()

            ' Sets the default tenant prefix. DruckVerarbeitung sets the prefix again on every run
            ' from the current check boxes.
            SetSelectKlauselBn()

        Catch ex As Exception
            err.ProgrammName = "frmEzListe, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub SetSelectKlauselBn()
        ' The string stops after an opening WHERE parenthesis, so it is only a prefix. It joins
        ' tenants to their bank connections and their units on object, unit and tenant number, and
        ' returns the unit's BeRestguth with each bank row.
        BeAuswahl.SelectKlausel = "SELECT   BeRestguth,  EzObjNr, EzBeNr, EzBnNr, EzEinzugKz, EzBelegNr, EzName, EzIBAN, EzBIC, EzBankltz, EzBankKontoNr, EzErwuenschtAm  FROM (BestandnehmerDaten INNER JOIN BnBankVerbind ON (BestandnehmerDaten.BnBnNr = BnBankVerbind.EzBnNr) AND (BestandnehmerDaten.BnBeNr = BnBankVerbind.EzBeNr) AND (BestandnehmerDaten.BnObjNr = BnBankVerbind.EzObjNr))  INNER JOIN BestandseinheitsDaten ON (BestandnehmerDaten.BnObjNr = BestandseinheitsDaten.BeObjNr) AND (BestandnehmerDaten.BnBeNr = BestandseinheitsDaten.BeBeNr)  WHERE ("
    End Sub
    Private Sub EinstellungLaden()
        Try

        Catch ex As Exception
            err.ProgrammName = "frmEzListe, in EinstellungLaden"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub AuswahlHilfe()
        Try
            ' Opens the selection helper's picker. BeAuswahl was bound to Info and set to select
            ' by address number in the Load handler.
            BeAuswahl.Auswahlhilfe()
        Catch ex As Exception
            err.ProgrammName = "frmEzListe, in AuswahlHilfe"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub chkSWIFTandrucken_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSWIFTandrucken.CheckedChanged

    End Sub

    ''' <summary>
    ''' Recreates both tables on each call, then dispatches on the sub-tenant check box. In
    ''' landlord-address mode TabelleFüllen is still the one chosen while chkSubBns is off, and it
    ''' passes each address on to TabelleFüllenVermieterAdrNr.
    ''' </summary>
    Private Sub BuildTabelle()
        Try
            ÜbergabeTabelle = New DataTable
            ÜbergabeTabelle.TableName = "Tabelle"
            ÜbergabeTabelle.Columns.Add("ObjNr")
            ÜbergabeTabelle.Columns.Add("BeNr")
            ÜbergabeTabelle.Columns.Add("BnNr")
            ÜbergabeTabelle.Columns.Add("BnName")
            ÜbergabeTabelle.Columns.Add("BelegNr")
            ÜbergabeTabelle.Columns.Add("KontoNr")
            ÜbergabeTabelle.Columns.Add("BLZ")
            ÜbergabeTabelle.Columns.Add("IBAN")
            ÜbergabeTabelle.Columns.Add("BIC")
            ÜbergabeTabelle.Columns.Add("Bankbezeichnung")
            ÜbergabeTabelle.Columns.Add("ErwünschtAm")
            ÜbergabeTabelle.Columns.Add("EinzugKZ")
            ÜbergabeTabelle.Columns.Add("Restguthaben")
            ÜbergabeTabelle.Columns.Add("Vorschreibung")
            ÜbergabeTabelle.Columns.Add("ObjBlz")
            ÜbergabeTabelle.Columns.Add("ObjKonto")
            ÜbergabeTabelle.Columns.Add("ObjMonStatus")
            ÜbergabeTabelle.Columns.Add("VermieterAdrNr")

            ' Clone copies the columns and table name but no rows, and it replaces the table
            ' created on this line.
            PDFÜbergabeTabelle = New DataTable
            PDFÜbergabeTabelle.TableName = ÜbergabeTabelle.TableName
            PDFÜbergabeTabelle = ÜbergabeTabelle.Clone

            If chkSubBns.Checked = False Then
                TabelleFüllen()
            Else
                TabelleFüllenSubBn()
            End If

        Catch ex As Exception
            err.ProgrammName = "frmEzListe, in BuildTabelle"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Called once per distinct landlord address from TabelleFüllen. All of that address's rows are
    ''' written into ÜbergabeTabelle tagged with the address in VermieterAdrNr, and are exported
    ''' together as one PDF at the end.
    ''' </summary>
    Private Sub TabelleFüllenVermieterAdrNr(ByVal vermieterAdrNr As Integer)
        Try
            'Für jeden Verwalter fasst dieses Verfahren die Datensätze, die einen Verwalter ansprechen zusammen. 
            'D.h. Mehrere Bestandteile (Subbestandnehmer) werden zu einem Bestandnehmer zusammengefasst.


            Dim SubBn As DataTable
            Dim AktObjNr As Integer = 0
            Dim oldObj As Boolean = False
            ' Decides whether the print dialog also stores the written PDFs in the document
            ' management.
            Dim bInDoku As Boolean = funktionen.SaveToDokuVerw(Info)

            ' Replaces the shared hvwPrinter created by TabelleFüllen with a fresh one for this
            ' address. It is disposed again both on the empty-result exit and after the export.
            If Not hvwPrinter Is Nothing Then hvwPrinter.Dispose()
            InitializePrintDialog(bInDoku)

            ' Sub-tenants of the address at the current Monatsstatus. A missing or empty result
            ' ends the procedure without adding any rows.
            SubBn = funktionen.GetSubBnsProVermieter(vermieterAdrNr, Info.Monatsstatus, Date.MinValue)
            If SubBn Is Nothing OrElse SubBn.Rows.Count = 0 Then
                hvwPrinter.Dispose()
                Exit Sub
            End If

            aktuellVerarbNr = 1
            For Each subBnRow As DataRow In SubBn.Rows
                ' A sub-tenant needs a bank row that passes the collection-flag and credit
                ' filters. Otherwise GetEzDatenVonSubBn returns Nothing, and the sub-tenant is
                ' skipped without advancing aktuellVerarbNr.
                Dim ezRow As DataRow = GetEzDatenVonSubBn(subBnRow)
                If ezRow Is Nothing Then Continue For

                lblProgress.Text = "Verarbeite Einzugsdatensätze (" & aktuellVerarbNr & "/" & SubBn.Rows.Count & ")"
                progBar.PerformStep()
                Application.DoEvents()

                ' The property is reloaded only when its number changes, so consecutive
                ' sub-tenants of one property share one ObjektSelect whose ObjData serves
                ' ObjektMonStatus, ObjektBLZ and ObjektKonto.
                If Not ezRow("SubEzObjNr") = AktObjNr Then
                    ObjektSelect(ezRow("SubEzObjNr"))
                    AktObjNr = ezRow("SubEzObjNr")
                End If

                ' chkDate receives the move-in date, the move-out date, the property's status
                ' month and that month's last day. Result codes 11 and 12 skip the sub-tenant.
                Dim berechtigt As Integer = funktionen.chkDate(subBnRow("SubBnBezugsDatum"), CDate(subBnRow("SubBnAuszugsDatum")), ObjektMonStatus, funktionen.dhLastDayinMonth(ObjektMonStatus))
                If berechtigt = 11 Or berechtigt = 12 Then
                    Continue For
                End If

                ' BeDatum is the status month, except for codes 32 and 42, which use the move-in
                ' date. A move-in date equal to 30.12.1899 is replaced by 1.1.1900.
                Dim BeDatum As Date = ObjektMonStatus
                If berechtigt = 32 Or berechtigt = 42 Then
                    If subBnRow("SubBnBezugsdatum") = #12/30/1899# Then
                        BeDatum = DateValue("01-01-1900")
                    Else
                        BeDatum = subBnRow("SubBnBezugsdatum")
                    End If
                End If

                ' BeDatum is passed both as status date and as range start, with the month's last
                ' day as range end. Without posting rows the sub-tenant produces no list row.
                VorschreibungenSelectSubBn(ezRow("SubEzObjNr"), ezRow("SubEzBeNr"), ezRow("SubEzSubBnNr"), BeDatum, BeDatum, funktionen.dhLastDayinMonth(ObjektMonStatus), berechtigt)
                If OpData.Rows.Count = 0 Then
                    Continue For
                End If

                ' ObjNr is padded to five digits, so property 42 is stored as "00042".
                Dim ÜbergabeTabelleRow As DataRow
                ÜbergabeTabelleRow = ÜbergabeTabelle.NewRow
                ÜbergabeTabelleRow("ObjNr") = Format(CInt(ezRow("SubEzObjNr")), "00000")
                ÜbergabeTabelleRow("BeNr") = ezRow("SubEzBeNr")
                ÜbergabeTabelleRow("BnNr") = ezRow("SubEzSubBnNr")
                ÜbergabeTabelleRow("BnName") = ezRow("SubEzName")

                ÜbergabeTabelleRow("BelegNr") = ezRow("SubEzBelegNr")
                ÜbergabeTabelleRow("KontoNr") = ezRow("SubEzBankKontoNr")
                ÜbergabeTabelleRow("BLZ") = ezRow("SubEzBankltz")
                ÜbergabeTabelleRow("IBAN") = ezRow("SubEzIBAN")
                ÜbergabeTabelleRow("BIC") = ezRow("SubEzBIC")
                ' A null bank code is shown as "???" without querying; a code with no bank entry
                ' also gives "???" through BankName.
                If IsDBNull(ezRow("SubEzBankltz")) Then
                    ÜbergabeTabelleRow("Bankbezeichnung") = "???"
                Else
                    ÜbergabeTabelleRow("Bankbezeichnung") = BankName(ezRow("SubEzBankltz"))
                End If

                ' This J/N value is provisional and is overwritten below once the posting total is
                ' known.
                If ezRow("SubEzEinzugKz") = 1 Then
                    ÜbergabeTabelleRow("EinzugKZ") = "J"
                Else
                    ÜbergabeTabelleRow("EinzugKZ") = "N"
                End If

                ÜbergabeTabelleRow("Restguthaben") = 0
                ' Restguthaben is 0 for sub-tenant rows. The unit's BeRestGuth is subtracted from
                ' Vorschreibung instead.
                Dim OpDataZeile As Integer = 0
                Dim BeVorschrZeile(2) As Decimal

                ' The loop variable itself is not read. OpDataZeile walks the same rows by index
                ' for BeVorschrZeileBildenSubBn. Element 0 of each result is the amount due, with
                ' or without VAT, and element 1 is the net amount.
                For Each OpRow As DataRow In OpData.Rows
                    'Calculation aller Posten, die bei einem Bestandnehmer berechnet werden
                    Dim BeVorschrZeileTemp() As Decimal = BeVorschrZeileBildenSubBn(subBnRow, ezRow("SubEzObjNr"), ezRow("SubEzBeNr"), ezRow("SubEzSubBnNr"), BeDatum, Info.Monatsstatus, BeDatum, OpDataZeile)
                    BeVorschrZeile(0) += BeVorschrZeileTemp(0)
                    BeVorschrZeile(1) += BeVorschrZeileTemp(1)
                    OpDataZeile += 1
                Next


                ÜbergabeTabelleRow("Vorschreibung") = BeVorschrZeile(0) - ezRow("BeRestGuth")
                ' Vorschreibung is the total minus BeRestGuth, but the J/N decision looks at the
                ' raw total. For example, postings of 500 with BeRestGuth 100 give Vorschreibung
                ' 400, flag J and 500 added to sumDurchfuehrbar. Rows not flagged for collection
                ' add their total to the ...Alle counters.
                If ezRow("SubEzEinzugKz") = 1 Then
                    If BeVorschrZeile(0) > 0 Then
                        ÜbergabeTabelleRow("EinzugKZ") = "J"
                        sumDurchfuehrbar += BeVorschrZeile(0)
                    Else
                        ÜbergabeTabelleRow("EinzugKZ") = "N"
                        anzUndurchfuehrbar += 1
                        sumUndurchfuehrbar += BeVorschrZeile(0)
                    End If
                Else
                    ÜbergabeTabelleRow("EinzugKZ") = "N"
                    sumUndurchfuehrbarAlle += BeVorschrZeile(0)
                    anzUndurchfuehrbarAlle += 1
                End If

                ÜbergabeTabelleRow("ObjBlz") = ObjektBLZ()
                ÜbergabeTabelleRow("ObjKonto") = ObjektKonto()
                ÜbergabeTabelleRow("ObjMonStatus") = Format(ObjektMonStatus, "MM.yyyy")
                ÜbergabeTabelleRow("VermieterAdrNr") = vermieterAdrNr

                ' With chkDruckGuthaben off, only rows whose Vorschreibung text converts to a
                ' value above 0 are kept. Rows left out still counted in the totals above.
                If chkDruckGuthaben.Checked Then
                    ÜbergabeTabelle.Rows.Add(ÜbergabeTabelleRow)
                Else
                    'Es wird nur gedruckt, wenn mehr als Guthaben eingezogen wird
                    If ÜbergabeTabelleRow("Vorschreibung") > 0 Then
                        ÜbergabeTabelle.Rows.Add(ÜbergabeTabelleRow)
                    End If
                End If
                ' Processes pending window messages so the progress label and bar repaint during
                ' the long loop.
                Application.DoEvents()

                aktuellVerarbNr += 1

            Next

            ' vermieterDruck True makes ExportObjektToPDF select rows by VermieterAdrNr instead of
            ' ObjNr, giving one PDF per landlord.
            ExportObjektToPDF(vermieterAdrNr, bInDoku, True)

            hvwPrinter.Dispose()

        Catch ex As Exception
            err.ProgrammName = "frmEzListe, in TabelleFüllenVermieterAdrNr"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Function GetEzDatenVonSubBn(ByVal subBn As DataRow) As DataRow
        ' Object, unit and sub-tenant number restrict this query, and the first row
        ' returned is used. The same EinzugKz and BeRestguth filters as in DruckVerarbeitung
        ' apply. When nothing matches, Nothing is returned and the caller skips the sub-tenant.
        Dim sql As String = "SELECT   BeRestguth,  SubEzObjNr, SubEzBeNr, SubEzSubBnNr, SubEzEinzugKz, SubEzBelegNr, " & _
                            "SubEzName, SubEzIBAN, SubEzBIC, SubEzBankltz, SubEzBankKontoNr " & _
                                " FROM (SubBestandnehmerDaten INNER JOIN SubBnBankVerbind ON (SubBestandnehmerDaten.SubBnSubBnNr = SubBnBankVerbind.SubEzSubBnNr) " & _
                                " AND (SubBestandnehmerDaten.SubBnBeNr = SubBnBankVerbind.SubEzBeNr) AND " & _
                                "(SubBestandnehmerDaten.SubBnObjNr = SubBnBankVerbind.SubEzObjNr)) " & _
                                " INNER JOIN BestandseinheitsDaten ON (SubBestandnehmerDaten.SubBnObjNr = BestandseinheitsDaten.BeObjNr) " & _
                                " AND (SubBestandnehmerDaten.SubBnBeNr = BestandseinheitsDaten.BeBeNr) " & _
                                " WHERE (SubEzObjNr = " & subBn("SubBnObjNr") & " AND SubEzBeNr = " & subBn("SubBnBeNr") & " AND SubEzSubBnNr = " & subBn("SubBnSubBnNr") & ") "

        If optEinzug.Checked Then
            sql &= " AND (SubEzEinzugKz = 1)"
        Else
            sql &= " AND (SubEzEinzugKz >= 0)"
        End If

        If Not chkDruckGuthaben.Checked Then
            sql &= " AND (BeRestguth = 0)"
        End If
        ' Each call opens and disposes its own connection, so the shared connection fields and
        ' their cached tables are left untouched.
        Using con As New hvwDBCon.hvwDBConNET
            Dim ret As Object
            con.pfad = Info.HvDbPfadMand
            ret = con.abfrageAusführen(sql)
            If Not ret Is Nothing AndAlso CType(ret, DataTable).Rows.Count > 0 Then
                Return CType(ret, DataTable).Rows(0)
            End If
            Return Nothing
        End Using

    End Function

    ''' <summary>
    ''' Builds tenant rows from EzData, exporting a property's PDF each time the property number
    ''' changes. In landlord-address mode it builds nothing itself and only dispatches addresses.
    ''' </summary>
    Private Sub TabelleFüllen()
        Try
            ' Address numbers already handed to TabelleFüllenVermieterAdrNr, so several EzData
            ' rows of one landlord lead to a single call.
            Dim bearbeiteteAdrNr As New List(Of Integer)
            Dim ÜbergabeTabelleRow As DataRow
            Dim bFinishedLoop As Boolean = False
            Dim berechtigt As Integer
            Dim AktObjNr As Integer = 0

            Dim bInDoku As Boolean = funktionen.SaveToDokuVerw(Info)

            InitializePrintDialog(bInDoku)

            aktuellVerarbNr = 1

            For Each DR As DataRow In EzData.Rows

                ' In landlord-address mode an address is dispatched only when the row's unit has
                ' sub-tenants (HatSubBn). An address whose first row fails that test is tried
                ' again on its next row.
                If BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.VermieterAdessNr Then
                    If Not bearbeiteteAdrNr.Contains(CInt(DR("AdrNr"))) Then
                        If funktionen.HatSubBn(CInt(DR("BnObjNr")), CInt(DR("BnBeNr")), Info.Monatsstatus, Date.MinValue) Then
                            bearbeiteteAdrNr.Add(CInt(DR("AdrNr")))
                            TabelleFüllenVermieterAdrNr(CInt(DR("AdrNr")))
                        End If
                    End If
                    Continue For
                End If

                Dim objnr As Integer = DR("EzObjNr")
                ' The locked-property list is created on first use. Rows of locked properties are
                ' skipped without a progress step or counter change.
                If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then GlobaleProperties.HvwProperties.EinmaligErzeugen("", Info)
                If Not GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing AndAlso GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte.Contains(objnr) Then
                    Continue For
                End If

                lblProgress.Text = "Verarbeite Einzugsdatensätze (" & aktuellVerarbNr & ")"
                progBar.PerformStep()
                Application.DoEvents()
                ' A new property number first exports the rows collected for the previous
                ' property, then loads the new one. Rows of one property that are not adjacent in
                ' EzData cause an export at each change.
                If DR("EzObjNr") <> AktObjNr Then
                    If AktObjNr > 0 Then
                        ExportObjektToPDF(AktObjNr, bInDoku)
                    End If
                    ObjektSelect(DR("EzObjNr"))


                    ' When no valid property row exists, the data row is skipped and AktObjNr
                    ' is reset to 0. Every further row of this property therefore
                    ' queries it again.
                    If ObjData.Rows.Count = 0 Then
                        AktObjNr = 0
                        Continue For
                    End If
                    AktObjNr = DR("EzObjNr")

                End If


                ' The tenant master row supplies the dates for chkDate and the VAT fields read in
                ' BeVorschrZeileBilden. Without it the row is skipped.
                BnData = BnCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten WHERE BnObjNr = " & DR("EzObjNr") _
                                                  & " AND BnBeNr = " & DR("EzBeNr") _
                                                  & " AND BnBnNr = " & DR("EzBnNr"))
                If BnData.Rows.Count = 0 Then
                    Continue For
                End If

                Dim BnDataRow As DataRow = BnData.Rows(0)
                berechtigt = funktionen.chkDate(BnDataRow("BnBezugsDatum"), CDate(BnDataRow("BnAuszugsDatum")), ObjektMonStatus, funktionen.dhLastDayinMonth(ObjektMonStatus))
                If berechtigt = 11 Or berechtigt = 12 Then
                    Continue For
                End If
                BnDataRow = Nothing


                Dim BeDatum As Date = ObjektMonStatus
                If berechtigt = 32 Or berechtigt = 42 Then
                    ' Same substitution as in the sub-tenant paths: a move-in date of 30.12.1899
                    ' becomes 1.1.1900 for codes 32 and 42.
                    If BnData.Rows(0)("BnBezugsdatum") = #12/30/1899# Then
                        BeDatum = DateValue("01-01-1900")
                    Else
                        BeDatum = BnData.Rows(0)("BnBezugsdatum")
                    End If
                End If

                ' BeDatum serves as both the status date and the start of the date range, and the
                ' last day of the property's status month as its end.
                VorschreibungenSelect(DR("EzObjNr"), DR("EzBeNr"), DR("EzBnNr"), BeDatum, BeDatum, funktionen.dhLastDayinMonth(ObjektMonStatus), berechtigt)
                If OpData.Rows.Count = 0 Then
                    Continue For
                End If

                ÜbergabeTabelleRow = ÜbergabeTabelle.NewRow
                ÜbergabeTabelleRow("ObjNr") = Format(CInt(DR("EzObjNr")), "00000")

                ÜbergabeTabelleRow("BeNr") = DR("EzBeNr")
                ÜbergabeTabelleRow("BnNr") = DR("EzBnNr")

                ' Line breaks in the name become spaces and outer blanks are then trimmed. A null
                ' name gives an empty string.
                Dim sName As String = ""

                If Not DR.IsNull("EzName") Then
                    sName = DR("EzName").ToString.Replace(vbCrLf, " ")
                End If

                sName = Trim(sName)

                ÜbergabeTabelleRow("BnName") = sName
                ÜbergabeTabelleRow("BelegNr") = DR("EzBelegNr")
                ÜbergabeTabelleRow("KontoNr") = DR("EzBankKontoNr")
                ÜbergabeTabelleRow("BLZ") = DR("EzBankltz")
                ÜbergabeTabelleRow("IBAN") = DR("EzIBAN")
                ÜbergabeTabelleRow("BIC") = DR("EzBIC")

                If DR.IsNull("EzBankltz") Then
                    ÜbergabeTabelleRow("Bankbezeichnung") = "???"
                Else
                    ÜbergabeTabelleRow("Bankbezeichnung") = BankName(DR("EzBankltz"))
                End If


                ' A desired collection day that is missing or below 5 prints empty. For example, 3
                ' gives "" and 15 gives 15.
                If DR.IsNull("EzErwuenschtAm") OrElse DR("EzErwuenschtAm") < 5 Then
                    ÜbergabeTabelleRow("ErwünschtAm") = ""
                Else
                    ÜbergabeTabelleRow("ErwünschtAm") = DR("EzErwuenschtAm")
                End If

                ÜbergabeTabelleRow("Restguthaben") = DR("BeRestGuth")

                ' BeVorschrZeile has three elements; only 0 (amount due) and 1 (net) are summed.
                Dim OpDataZeile As Integer = 0
                Dim BeVorschrZeile(2) As Decimal
                With OpData
                    If .Rows.Count > 0 Then
                        For Each OpRow As DataRow In .Rows

                            'Calculation aller Posten, die bei einem Bestandnehmer berechnet werden
                            Dim BeVorschrZeileTemp() As Decimal = BeVorschrZeileBilden(BnData.Rows(0), DR("EzObjNr"), DR("EzBeNr"), DR("EzBnNr"), BeDatum, Info.Monatsstatus, BeDatum, OpDataZeile)


                            BeVorschrZeile(0) += BeVorschrZeileTemp(0)
                            BeVorschrZeile(1) += BeVorschrZeileTemp(1)

                            OpDataZeile += 1
                        Next

                    End If
                End With

                ÜbergabeTabelleRow("Vorschreibung") = BeVorschrZeile(0)
                ' Here Vorschreibung keeps the full total and the credit only steers the decision.
                ' A total of 500 with BeRestGuth 100 gives J and adds 400 to sumDurchfuehrbar.
                ' With BeRestGuth 600 it gives N, counts one, and adds 100 to sumUndurchfuehrbar.
                If DR("EzEinzugKz") = 1 Then
                    If BeVorschrZeile(0) - DR("BeRestGuth") > 0 Then
                        ÜbergabeTabelleRow("EinzugKZ") = "J"
                        sumDurchfuehrbar += BeVorschrZeile(0) - CDec(ÜbergabeTabelleRow("Restguthaben"))
                    Else
                        ÜbergabeTabelleRow("EinzugKZ") = "N"
                        anzUndurchfuehrbar += 1
                        sumUndurchfuehrbar += DR("BeRestGuth") - BeVorschrZeile(0)
                    End If
                Else
                    ÜbergabeTabelleRow("EinzugKZ") = "N"
                    sumUndurchfuehrbarAlle += BeVorschrZeile(0)
                    anzUndurchfuehrbarAlle += 1
                End If


                ÜbergabeTabelleRow("ObjBlz") = ObjektBLZ()

                ÜbergabeTabelleRow("ObjKonto") = ObjektKonto()
                ÜbergabeTabelleRow("ObjMonStatus") = Format(ObjektMonStatus, "MM.yyyy")

                If chkDruckGuthaben.Checked Then
                    ÜbergabeTabelle.Rows.Add(ÜbergabeTabelleRow)
                Else
                    'Es wird nur gedruckt, wenn mehr als Guthaben eingezogen wird
                    If ÜbergabeTabelleRow("Vorschreibung") > 0 Then
                        ÜbergabeTabelle.Rows.Add(ÜbergabeTabelleRow)
                    End If
                End If
                Application.DoEvents()

                aktuellVerarbNr += 1
                ' The last row exports its property here, but only if every row reached this
                ' point, since skipped rows do not advance aktuellVerarbNr.
                If aktuellVerarbNr > EzData.Rows.Count Then
                    ExportObjektToPDF(AktObjNr, bInDoku)
                    bFinishedLoop = True
                End If

            Next

            ' Otherwise the last property is exported after the loop. In landlord-address mode the
            ' per-address procedure has already exported everything.
            If bFinishedLoop = False And Not BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.VermieterAdessNr Then
                'Letzten Datensatz exportieren
                ExportObjektToPDF(AktObjNr, bInDoku)
            End If

            If Not hvwPrinter Is Nothing Then
                hvwPrinter.Dispose()
            End If

        Catch ex As Exception
            err.ProgrammName = "frmEzListe, in TabelleFüllen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Computes one posting row of OpData, chosen by OpRowCounter. It resolves the VAT percentage,
    ''' writes that percentage back to Vorschreibungen when the stored one differs, and returns the
    ''' amount due and the net amount.
    ''' </summary>
    Private Function BeVorschrZeileBilden(ByVal BeRow As DataRow, ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal BnNr As Integer, ByVal ZahlschPerDatum As Date, ByVal HvStatus As Date, ByVal ObjMonStatus As Date, ByVal OpRowCounter As Integer) As Decimal()
        Try
            Dim OpRow As DataRow = OpData.Rows(OpRowCounter)
            Dim BasisVoPoBetrag, MwStBetrag As Decimal
            Dim BeMwStProz, PoMwStProz As Integer

            PoMwStProz = OpRow("PoMwstProz")
            BeMwStProz = BeRow("BnMwstProzent")
            ';-----------------------------------------------------------------------------------

            PoMwStProz = OpRow("PoMwstProz")
            BeMwStProz = BeRow("BnMwstProzent")
            Dim i, ObjPoNr3 As Integer

            If OpRow("ObjPoNr") = 21 Then ObjPoNr3 = OpRow("ObjPoNr")

            ' The rates are read from the database again for every posting row.
            MwstSaetze = funktionen.MwstSaetzeFromDB(Info)

            Dim FiBuMwSt As Integer
            ' Codes 98, 99, 88 and 89 resolve against the tenant's BnMwstProzent: 98 gives 20 and
            ' 88 gives 19 unless the tenant value is 0, while 99 and 89 take the tenant value. Any
            ' other code is used as is. Example: code 98 with tenant 10 gives 20, with tenant 0
            ' gives 0.
            Select Case PoMwStProz
                Case 98
                    FiBuMwSt = IIf(BeMwStProz = 0, 0, 20)
                Case 99
                    FiBuMwSt = BeMwStProz
                Case 88
                    FiBuMwSt = IIf(BeMwStProz = 0, 0, 19)
                Case 89
                    FiBuMwSt = BeMwStProz
                Case Else
                    FiBuMwSt = PoMwStProz
            End Select


            ' Copies the seven rates from the first entry, in array order, whose ValidFrom lies
            ' strictly before HvStatus. When none matches, MWSTsatz keeps the values from the
            ' previous call.
            For i = 0 To UBound(MwstSaetze)
                If HvStatus > MwstSaetze(i).ValidFrom Then
                    MWSTsatz(0) = MwstSaetze(i).Satz(0)
                    MWSTsatz(1) = MwstSaetze(i).Satz(1)
                    MWSTsatz(2) = MwstSaetze(i).Satz(2)
                    MWSTsatz(3) = MwstSaetze(i).Satz(3)
                    MWSTsatz(4) = MwstSaetze(i).Satz(4)
                    MWSTsatz(5) = MwstSaetze(i).Satz(5)
                    MWSTsatz(6) = MwstSaetze(i).Satz(6)
                    Exit For
                End If
            Next

            Dim prozMWST As Integer
            Select Case FiBuMwSt
                Case 0
                    prozMWST = MWSTsatz(0)
                Case 10
                    prozMWST = MWSTsatz(1)
                Case 20
                    prozMWST = MWSTsatz(2)
                Case 15
                    prozMWST = MWSTsatz(3)
                Case 5
                    prozMWST = MWSTsatz(4)
                Case 7
                    prozMWST = MWSTsatz(5)
                Case 19
                    prozMWST = MWSTsatz(6)
            End Select

            ' A stored VoPoMwstProzent that is set and differs from the resolved percentage is
            ' overwritten in the matching Vorschreibungen row (property, unit, posting number,
            ' start date). Printing the list therefore also updates the database, while a null
            ' stored value leaves the row alone.
            If Not IsDBNull(OpRow("VoPoMwstProzent")) Then
                If OpRow("VoPoMwstProzent") <> FiBuMwSt Then
                    VoData = VoCon.abfrageAusführen("SELECT * FROM Vorschreibungen WHERE VoPoObjNr = " & ObjNr & _
                        " AND VoPoBeNr = " & BeNr & " AND VoPoNr = " & OpData.Rows(OpRowCounter)("ObjPoNr") & " AND  VoPoAbdatum = datevalue ('" & OpData.Rows(OpRowCounter)("VoPoAbdatum") & "');")
                    With VoData
                        If .Rows.Count > 0 Then
                            .Rows(0).Item("VoPoMwstProzent") = FiBuMwSt
                            ' Ends any pending edit on VoData's binding manager before
                            ' VoCon.update writes the change back.
                            Me.BindingContext(VoData).EndCurrentEdit()
                            VoCon.update()
                        End If
                    End With
                End If
            End If

            ' VAT is the net amount times the resolved percentage, rounded to two decimals through
            ' a string format and implicit conversion back to Decimal. Example: 123.45 at 20 gives
            ' 24.69, so the result is 148.14 with BnMwstAusweis = 1 and 123.45 otherwise.
            BasisVoPoBetrag = OpRow("VoPoBetrag")
            MwStBetrag = CType(BasisVoPoBetrag * FiBuMwSt / 100, Decimal)
            MwStBetrag = Format(MwStBetrag, "0.00")


            Dim Verschreibung As Decimal
            If BeRow("BnMwstAusweis") = 1 Then
                Verschreibung = BasisVoPoBetrag + MwStBetrag
            Else
                Verschreibung = BasisVoPoBetrag
            End If
            OpRow = Nothing
            '';------------------------------------------------------------------------------------
            Dim ret(2) As Decimal
            ret(0) = Verschreibung
            ret(1) = BasisVoPoBetrag
            Return ret
        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in BeVorschrZeileBilden"
            err.VbStandardFehler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns the loaded property's HvStatusDatum. With no property row, or on error, it returns
    ''' the default Date value, which the callers then use for their date checks and printing.
    ''' </summary>
    Private Function ObjektMonStatus() As Date
        Try
            If ObjData.Rows.Count = 0 Then Return #12:00:00 AM#
            Return ObjData.Rows(0)("ObjHvStatusDatum")
        Catch ex As Exception
            err.ProgrammName = "frmEzListe, in ObjektMonStatus"
            err.VbStandardFehler(ex)
            Return #12:00:00 AM#
        End Try
    End Function

    ''' <summary>
    ''' Returns 0 when no property row is loaded.
    ''' </summary>
    Private Function ObjektKonto() As Long
        If ObjData.Rows.Count = 0 Then Return 0
        Return ObjData.Rows(0)("ObjMiKontonr")
    End Function

    Private Function ObjektBLZ() As Integer
        If ObjData.Rows.Count = 0 Then Return 0
        Return ObjData.Rows(0)("ObjMikoBankltz")
    End Function

    ''' <summary>
    ''' Loads only property rows still valid at the current Monatsstatus, so an expired property
    ''' leaves ObjData empty.
    ''' </summary>
    Private Sub ObjektSelect(ByVal objNr As Integer)
        Try
            ObjData = ObjCon.abfrageAusführen("SELECT * FROM ObjDaten WHERE ObjNummer = " & objNr & _
                                                    " AND ObjGueltigBisDatum >= DATEVALUE('" & Info.Monatsstatus & "')")

        Catch ex As Exception
            err.ProgrammName = "frmEzListe, in ObjektSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The posting rows are left in OpData, and the Boolean return value is never assigned, so
    ''' callers test OpData instead. Callers pass BeDatum as ObjMonStatus, which also picks the
    ''' month positions below.
    ''' </summary>
    Private Function VorschreibungenSelect(ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal BnNr As Integer, _
                                          ByVal ObjMonStatus As Date, Optional ByVal perdatum As Date = Nothing, Optional ByVal perdatumBis As Date = Nothing, Optional ByVal retwert As Integer = 0) As Boolean
        Try

            Dim Quartalsposition, Semesterposition, Jahresposition, Wherestatement As Object
            Dim Position As String

            Semesterposition = 0
            Jahresposition = 0

            Position = whereparaalongesetzen(perdatum, perdatumBis, ObjNr, BeNr, retwert)
            ' Quartalsposition is the month plus one, from 2 for January to 13 for December.
            Quartalsposition = DatePart("M", ObjMonStatus) + 1

            Select Case DatePart("M", ObjMonStatus)
                Case 1, 4, 7, 10
                    Semesterposition = 14
                Case 2, 5, 8, 11
                    Semesterposition = 15
                Case 3, 6, 9, 12
                    Semesterposition = 16
            End Select

            Select Case DatePart("M", ObjMonStatus)
                Case 1, 7
                    Jahresposition = 17
                Case 2, 8
                    Jahresposition = 18
                Case 3, 9
                    Jahresposition = 19
                Case 4, 10
                    Jahresposition = 20
                Case 5, 11
                    Jahresposition = 21
                Case 6, 12
                    Jahresposition = 22
            End Select

            ' Postings with PoVarKz below 2 are always taken, while codes 2 to 13, 14 to 16 and 17
            ' to 22 are taken only when they equal the month's position. For May this keeps
            ' PoVarKz 6, 15 and 21.
            Wherestatement = " AND (((PoVarKz > 1 AND PoVarKz < 14 AND " & Quartalsposition & " = PoVarKz) or (PoVarKz < 2))"
            Wherestatement = Wherestatement & " OR ((PoVarKz > 13 AND PoVarKz < 17 AND " & Semesterposition & " = PoVarKz) or (PoVarKz < 2))"
            Wherestatement = Wherestatement & " OR ((PoVarKz > 16 AND PoVarKz < 23 AND " & Jahresposition & " = PoVarKz) or (PoVarKz < 2)))"

            ' Reads only rows with VoPoBnNr = 0 and a nonzero amount whose property posting covers
            ' the status date. Rows are ordered by ObjPoPlazierungNr, which is the order
            ' BeVorschrZeileBilden receives them by index.
            OpData = OpCon.abfrageAusführen("SELECT ObjPoObjNr, ObjPoPlazierungNr, ObjPoNr, ObjPoSchlPos," & _
                                            " AllgPostenDaten.PoKurzBezeich, AllgPostenDaten.PoBezeichnung, AllgPostenDaten.PoBezeichnung2," & _
                                            " AllgPostenDaten.PoMwstProz, VoPoMwstProzent, VoPoBetrag, VoPoAbdatum, VoPoFremdWKz, VoPoFremdWBetrag" & _
                                            " FROM (ObjEntgPoDaten INNER JOIN Vorschreibungen ON (ObjEntgPoDaten.ObjPoNr = Vorschreibungen.VoPoNr)" & _
                                            " AND (ObjEntgPoDaten.ObjPoObjNr = Vorschreibungen.VoPoObjNr)) INNER JOIN AllgPostenDaten ON" & _
                                            " ObjEntgPoDaten.ObjPoNr = AllgPostenDaten.PoNr" & _
                                            " WHERE  ObjPoObjNr = " & ObjNr & " AND VoPoBeNr = " & BeNr & " " & _
                                            Position & _
                                            Wherestatement & _
                                            " AND VoPoBnNr = 0" & _
                                            " AND (DateValue('" & ObjMonStatus & "') " & _
                                            " between ObjPoAbdatum and ObjPoBisdatum)" & _
                                            " AND VoPoBetrag <> 0 " & _
                                            " ORDER BY ObjPoPlazierungNr;")

        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in VorschreibungSelect"
            err.VbStandardFehler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Builds the Vorschreibungen date condition from the chkDate code. Codes 32 and 42 take rows
    ''' starting in the range, 31 and 41 take rows ending in it when VOvorselect finds any and
    ''' otherwise rows covering monstat, and every other code takes rows covering monstat. Dates are
    ''' inserted as text in the current culture's format.
    ''' </summary>
    Private Function whereparaalongesetzen(ByVal monstat As Date, ByVal monstatbis As Date, ByVal ObjNr As String, ByVal benr As String, ByVal retwert As Integer) As String
        Dim Datumparameter As String = "datevalue('" & monstat & "') AND datevalue('" & monstatbis & "')"
        Dim VOvorhanden As Boolean

        Select Case retwert
            Case 31, 41
                VOvorhanden = VOvorselect(ObjNr, benr, monstat, monstatbis)
                If VOvorhanden = True Then
                    Return " AND VoPoBisdatum BETWEEN " & Datumparameter
                Else
                    Return " AND DateValue('" & monstat & "') BETWEEN VoPoAbdatum AND VoPoBisdatum"
                End If
            Case 32, 42
                Return " AND VoPoAbdatum BETWEEN " & Datumparameter
            Case Else
                Return " AND DateValue('" & monstat & "') BETWEEN VoPoAbdatum AND VoPoBisdatum"
        End Select

    End Function
    ''' <summary>
    ''' Reports whether any nonzero Vorschreibungen row of the unit ends within the range. An error
    ''' counts as none, and the result overwrites VoData.
    ''' </summary>
    Private Function VOvorselect(ByVal ObjNr As String, ByVal benr As String, ByVal monstat As Date, ByVal monstatbis As Date) As Boolean
        Dim VOvorhanden As Boolean = False
        Try

            VoData = VoCon.abfrageAusführen("SELECT voponr FROM Vorschreibungen WHERE VOPoObjNr = " & ObjNr & " AND VoPoBeNr = " & benr & " And VoPoBisdatum BETWEEN datevalue('" & monstat & "') AND datevalue('" & monstatbis & "') AND VoPoBetrag <> 0")
            If VoData.Rows.Count > 0 Then
                VOvorhanden = True
            End If

        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in VOvorselect"
            err.VbStandardFehler(ex)
            VOvorhanden = False
        End Try
        Return VOvorhanden
    End Function

    ''' <summary>
    ''' Returns the short name for a bank code: "???" when no bank matches and an empty string after
    ''' an error.
    ''' </summary>
    Private Function BankName(ByVal BLZ As Integer) As String
        Try
            BaData = BaCon.abfrageAusführen("SELECT * FROM AllgBankDaten " & _
                                       "WHERE BaBankleitz = " & BLZ)
            If BaData.Rows.Count = 0 Then Return "???"
            Return BaData.Rows(0)("BaKurzbezeich")
        Catch ex As Exception
            err.ProgrammName = "frmEzListe, in BankName"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Runs the same processing with inDesignMode True. The table is built without PDFs and the
    ''' List &amp; Label designer opens instead of the preview.
    ''' </summary>
    Private Sub Designer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Designer.Click
        DruckVerarbeitung(True)
    End Sub

    Private Sub DruckStarten_Click(ByVal sender As Object, ByVal e As EventArgs) Handles DruckStarten.Click

        ' Processing does not start when ClientUpdateIstAlt reports the client as out of date for
        ' the list template.
        If funktionen.ClientUpdateIstAlt(Info.ProgrammVersionClient, Info.ProgrammVersionServer, Info.DBVersion, Info.HvDbPfadTemplate & "\Templates\Bankdaten Liste.lst", False) Then Exit Sub
        DruckVerarbeitung(False)

    End Sub

    ''' <summary>
    ''' Drives one run: configures the selection helper, fetches EzData, builds the table (with
    ''' per-property PDFs), sets the report variables, binds the whole table, and opens the preview
    ''' or designer.
    ''' </summary>
    Private Sub DruckVerarbeitung(inDesignMode As Boolean)
        ' Blocks re-entry, for example a second click handled during Application.DoEvents. The
        ' Finally clears the flag on every exit, including the early Exit Sub paths.
        If inDruckVerarbeitung Then Exit Sub
        Try
            inDruckVerarbeitung = True 'Sperrung, während des Druckvorgangs
            nurDesigner = inDesignMode
            progBar.Value = 0

            anzUndurchfuehrbar = 0
            anzUndurchfuehrbarAlle = 0
            sumUndurchfuehrbar = 0
            sumDurchfuehrbar = 0
            sumUndurchfuehrbarAlle = 0

            BeAuswahl.SubBn = chkSubBns.Checked

            Dim einzelheitenDrucken As Boolean
            Dim optDruckEinzugArt As Integer


            ' Tells the selection helper which columns identify property and unit and which prefix
            ' to use. Tenants use Ez… columns, sub-tenants use SubEz… columns, and
            ' landlord-address mode uses AdrNr and BeBeNr over BestandnehmerDaten.
            If Not BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.VermieterAdessNr Then
                If Not (chkSubBns.Checked) Then
                    BeAuswahl.BeBezeichner = "EzBeNr"
                    BeAuswahl.ObjBezeichner = "EzObjNr"
                    SetSelectKlauselBn()
                Else
                    BeAuswahl.BeBezeichner = "SubEzBeNr"
                    BeAuswahl.ObjBezeichner = "SubEzObjNr"
                    SetSelectKlauselSubBn()
                End If
            Else
                BeAuswahl.SubBn = chkSubBns.Checked
                BeAuswahl.ObjBezeichner = "AdrNr"
                BeAuswahl.BeBezeichner = "BeBeNr"
                SetSelectKlauselVermieterAdrNr()
            End If

            lblProgress.Text = "Beginne Verarbeitung..."
            Application.DoEvents()

            ' optEinzug keeps only rows flagged 1, otherwise any flag of 0 or more. Sub-tenant
            ' mode also requires BeAktuellSubBnNr > 0, and without chkDruckGuthaben only units
            ' with BeRestguth = 0 pass. Landlord-address mode adds nothing here, because
            ' GetEzDatenVonSubBn applies these filters per sub-tenant.
            BeAuswahl.ZusatzParameter = ""
            If Not BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.VermieterAdessNr Then
                If optEinzug.Checked Then
                    If Not (chkSubBns.Checked) Then
                        BeAuswahl.ZusatzParameter = " AND (EzEinzugKz = 1)"
                    Else
                        BeAuswahl.ZusatzParameter = " AND BeAktuellSubBnNr > 0  AND (SubEzEinzugKz = 1)"
                    End If
                    Info.ListLabel.Variables.Add("Listenart", "Einzugsdaten")
                Else
                    If Not chkSubBns.Checked Then
                        BeAuswahl.ZusatzParameter = " AND (EzEinzugKz >= 0)"
                    Else
                        BeAuswahl.ZusatzParameter = " AND BeAktuellSubBnNr > 0  AND (SubEzEinzugKz >= 0)"
                    End If
                    Info.ListLabel.Variables.Add("Listenart", "Einzugsdaten")
                End If

                If Not chkDruckGuthaben.Checked Then
                    BeAuswahl.ZusatzParameter &= " AND (BeRestguth = 0)"
                End If
            End If

            EzData = BeAuswahl.getTable(Date.MinValue, Date.MinValue, Nothing)

            If IsNothing(EzData) Then
                Exit Sub
            End If

            ' The four steps beyond the rows cover the PerformStep calls after the table is built,
            ' three here and one in DruckIntoVorschau. The designer path takes only three of them.
            progBar.Maximum = 4 + EzData.Rows.Count
            Application.DoEvents()

            If EzData Is Nothing Then Exit Sub

            Application.DoEvents()

            BuildTabelle()

            Application.DoEvents()

            ' With no collected rows a balloon tip is shown and the run ends. The Finally still
            ' resets the re-entry flag.
            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Exit Sub
            End If

            Application.DoEvents()

            lblProgress.Text = "Übergabe Datensätze an Druckmodul..."
            Application.DoEvents() 'erforderlich zum screen-update

            ' Totals as accumulated by the table fillers over the whole run.
            Info.ListLabel.Variables.Add("AnzahlUndurchfuehrbarer", anzUndurchfuehrbar)
            Info.ListLabel.Variables.Add("AnzahlUndurchfuehrbarerAlle", anzUndurchfuehrbarAlle)
            Info.ListLabel.Variables.Add("SummeUndurchfuehrbarer", sumUndurchfuehrbar)
            Info.ListLabel.Variables.Add("SummeDurchfuehrbarer", sumDurchfuehrbar)
            Info.ListLabel.Variables.Add("SummeUndurchfuehrbarerAlle", sumUndurchfuehrbarAlle)
            einzelheitenDrucken = (chkSubBns.Checked Or (BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.VermieterAdessNr))
            Info.ListLabel.Variables.Add("RestguthabenAnzeigen", einzelheitenDrucken)

            ' optEinzug without credit rows gives 1 and with them 0. Otherwise the value is 2 with
            ' credit rows and 3 without. ExportObjektToPDF computes the same value for each PDF.
            optDruckEinzugArt = 0

            If optEinzug.Checked Then
                If Not chkDruckGuthaben.Checked Then
                    optDruckEinzugArt = 1
                End If
            ElseIf chkDruckGuthaben.Checked Then
                optDruckEinzugArt = 2
            Else
                optDruckEinzugArt = 3
            End If

            Info.ListLabel.Variables.Add("DruckArt", optDruckEinzugArt)


            ' After any PDFs are written, the whole collected table is bound again for the preview
            ' or the designer.
            Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
            progBar.PerformStep()
            Application.DoEvents()

            lblProgress.Text = "Druckvorlage laden..."
            Application.DoEvents()

            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Bankdaten Liste.lst"
            progBar.PerformStep()
            Application.DoEvents()

            ' The preview prints through its own print dialog, while the designer opens the
            ' project file set just above.
            If Not inDesignMode Then
                DruckIntoVorschau()
            Else
                DruckIntoLlDesigner()
            End If

            progBar.PerformStep()
            ' aktuellVerarbNr starts at 1, so one less is the number of rows that completed
            ' processing.
            lblProgress.Text = "Verarbeitung erfolgreich durchgeführt! (" & (aktuellVerarbNr - 1).ToString & " Einzugsaufträge)"

        Catch ex As combit.ListLabel24.ListLabelException
            lblProgress.Text = "Verarbeitung vorzeitig abgebrochen..."
            err.ProgrammName = "hvwEzListe, in Druck_Starten"
            err.VbStandardFehler(ex)
        Finally
            inDruckVerarbeitung = False
        End Try
    End Sub

    ''' <summary>
    ''' Prints the whole collected table without the List &amp; Label file or printer prompts. It
    ''' uses a new print dialog, separate from the one used for the PDF exports, and disposes it
    ''' after the modal dialog closes.
    ''' </summary>
    Private Sub DruckIntoVorschau()

        Info.ListLabel.AutoShowSelectFile = False 'Auswahl ac file
        Application.DoEvents()
        Info.ListLabel.AutoDestination = combit.ListLabel24.LlPrintMode.Normal

        lblProgress.Text = "Druckerauswahl..."
        Info.ListLabel.AutoShowPrintOptions = False   'Drucker auswahl 
        progBar.PerformStep()
        Application.DoEvents()

        lblProgress.Text = "Starte Druckvorgang..."

        hvwPrinter = New quariRa.hvwPrintDialog
        hvwPrinter.bNurSammelPDF = False
        hvwPrinter.intArt = 1 '2=übergabeNoObj, Verlage
        hvwPrinter.DruckÜbergabeText = "Bankdaten-Liste" & IIf(chkSubBns.Checked, "_SubBns", "")
        ' Built as "01." plus the month without a leading zero plus the year, so March gives
        ' "01.3." followed by the year.
        hvwPrinter.AuswertAbDatum = "01." & Now.Month & "." & Now.Year

        hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")

        hvwPrinter.ShowDialog()
        hvwPrinter.Dispose()
    End Sub

    Private Sub DruckIntoLlDesigner()
        Info.ListLabel.AutoProjectType = combit.ListLabel24.LlProject.List Or combit.ListLabel24.LlProject.FixedName  'Design list ohne Frage
        Application.DoEvents()
        Try
            Info.ListLabel.Design()
        Catch err As ObjectDisposedException
            'I choose this way of exception handling, because the application complained something with unhandled try-catch-blocks.
            'In my opinion, there are no important steps missing.
        End Try
    End Sub
    ''' <summary>
    ''' In landlord-address mode whole BestandnehmerDaten rows are selected, and TabelleFüllen reads
    ''' AdrNr, BnObjNr and BnBeNr from them.
    ''' </summary>
    Private Sub SetSelectKlauselVermieterAdrNr()

        BeAuswahl.SelectKlausel = "SELECT * FROM BestandnehmerDaten WHERE ("

    End Sub



    ''' <summary>
    ''' Prefix for sub-tenant bank rows, the same join that GetEzDatenVonSubBn runs per sub-tenant.
    ''' DruckVerarbeitung resets ZusatzParameter right after this call and adds the BeAktuellSubBnNr
    ''' condition itself.
    ''' </summary>
    Private Sub SetSelectKlauselSubBn()
        BeAuswahl.SelectKlausel = "SELECT   BeRestguth,  SubEzObjNr, SubEzBeNr, SubEzSubBnNr, SubEzEinzugKz, SubEzBelegNr, " & _
                            "SubEzName, SubEzIBAN, SubEzBIC, SubEzBankltz, SubEzBankKontoNr " & _
                                " FROM (SubBestandnehmerDaten INNER JOIN SubBnBankVerbind ON (SubBestandnehmerDaten.SubBnSubBnNr = SubBnBankVerbind.SubEzSubBnNr) " & _
                                " AND (SubBestandnehmerDaten.SubBnBeNr = SubBnBankVerbind.SubEzBeNr) AND " & _
                                "(SubBestandnehmerDaten.SubBnObjNr = SubBnBankVerbind.SubEzObjNr)) " & _
                                " INNER JOIN BestandseinheitsDaten ON (SubBestandnehmerDaten.SubBnObjNr = BestandseinheitsDaten.BeObjNr) " & _
                                " AND (SubBestandnehmerDaten.SubBnBeNr = BestandseinheitsDaten.BeBeNr) " & _
                                " WHERE ("

        BeAuswahl.ZusatzParameter = " AND BeAktuellSubBnNr > 0 "
    End Sub
    ''' <summary>
    ''' Sub-tenant counterpart of TabelleFüllen. Counter takes the role of aktuellVerarbNr and is
    ''' copied into it after the loop for the status message.
    ''' </summary>
    Private Sub TabelleFüllenSubBn()
        Try
            Dim ÜbergabeTabelleRow As DataRow
            Dim berechtigt As Integer
            Dim AktObjNr As Long = 0
            Dim bFinishedLoop As Boolean = False

            Dim Counter As Integer = 1
            Dim bInDoku As Boolean = funktionen.SaveToDokuVerw(Info)

            InitializePrintDialog(bInDoku)

            ' A property without a valid ObjData row is not skipped here, so ObjektMonStatus then
            ' returns its default date for that property's rows.
            For Each DR As DataRow In EzData.Rows

                Dim objnr As Integer = DR("SubEzObjNr")
                If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then GlobaleProperties.HvwProperties.EinmaligErzeugen("", Info)
                If Not GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then
                    If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte.Contains(objnr) Then
                        Continue For
                    End If
                End If

                lblProgress.Text = "Verarbeite Einzugsdatensätze (" & Counter & "/" & EzData.Rows.Count & ")"
                progBar.PerformStep()
                Application.DoEvents()

                ' A new property number exports the previous property's rows before loading the
                ' new one. AktObjNr starts at 0, so the first row triggers no export.
                If DR("SubEzObjNr") <> AktObjNr Then
                    If AktObjNr > 0 Then
                        ExportObjektToPDF(AktObjNr, bInDoku)
                    End If
                    ObjektSelect(DR("SubEzObjNr"))
                    AktObjNr = DR("SubEzObjNr")

                End If


                ' The sub-tenant master row supplies the dates for chkDate and the SubBnMwst…
                ' fields used when totalling. Without it the row is skipped.
                SubBnData = SubBnCon.abfrageAusführen("SELECT * FROM SubBestandnehmerDaten WHERE SubBnObjNr = " & DR("SubEzObjNr") _
                                                  & " AND SubBnBeNr = " & DR("SubEzBeNr") _
                                                  & " AND SubBnSubBnNr = " & DR("SubEzSubBnNr"))
                If SubBnData.Rows.Count = 0 Then
                    Continue For
                End If

                Dim SubBnDataRow As DataRow = SubBnData.Rows(0)
                berechtigt = funktionen.chkDate(SubBnDataRow("SubBnBezugsDatum"), CDate(SubBnDataRow("SubBnAuszugsDatum")), ObjektMonStatus, funktionen.dhLastDayinMonth(ObjektMonStatus))
                If berechtigt = 11 Or berechtigt = 12 Then
                    Continue For
                End If
                SubBnDataRow = Nothing

                Dim BeDatum As Date = ObjektMonStatus
                If berechtigt = 32 Or berechtigt = 42 Then
                    If SubBnData.Rows(0)("SubBnBezugsdatum") = #12/30/1899# Then
                        BeDatum = DateValue("01-01-1900")
                    Else
                        BeDatum = SubBnData.Rows(0)("SubBnBezugsdatum")
                    End If
                End If

                ' Same argument pattern as the tenant path: BeDatum as status date and range
                ' start, and the last day of the property's status month as range end.
                VorschreibungenSelectSubBn(DR("SubEzObjNr"), DR("SubEzBeNr"), DR("SubEzSubBnNr"), BeDatum, BeDatum, funktionen.dhLastDayinMonth(ObjektMonStatus), berechtigt)
                If OpData.Rows.Count = 0 Then
                    Continue For
                End If

                ÜbergabeTabelleRow = ÜbergabeTabelle.NewRow
                ÜbergabeTabelleRow("ObjNr") = Format(CInt(DR("SubEzObjNr")), "00000")

                ÜbergabeTabelleRow("BeNr") = DR("SubEzBeNr")
                ÜbergabeTabelleRow("BnNr") = DR("SubEzSubBnNr")
                ÜbergabeTabelleRow("BnName") = DR("SubEzName")

                ÜbergabeTabelleRow("BelegNr") = DR("SubEzBelegNr")
                ÜbergabeTabelleRow("KontoNr") = DR("SubEzBankKontoNr")
                ÜbergabeTabelleRow("BLZ") = DR("SubEzBankltz")
                ÜbergabeTabelleRow("IBAN") = DR("SubEzIBAN")
                ÜbergabeTabelleRow("BIC") = DR("SubEzBIC")

                ' A null bank code prints "???" without a BankName lookup.
                If IsDBNull(DR("SubEzBankltz")) Then
                    ÜbergabeTabelleRow("Bankbezeichnung") = "???"
                Else
                    ÜbergabeTabelleRow("Bankbezeichnung") = BankName(DR("SubEzBankltz"))
                End If

                If DR("SubEzEinzugKz") = 1 Then
                    ÜbergabeTabelleRow("EinzugKZ") = "J"
                Else
                    ÜbergabeTabelleRow("EinzugKZ") = "N"
                End If


                ÜbergabeTabelleRow("Restguthaben") = 0

                ' The row counter walks OpData by index in step with the loop, and
                ' BeVorschrZeileBildenSubBn reads OpData.Rows(OpDataZeile).
                Dim OpDataZeile As Integer = 0
                Dim BeVorschrZeile(2) As Decimal
                With OpData
                    If .Rows.Count > 0 Then
                        For Each OpRow As DataRow In .Rows

                            'Calculation aller Posten, die bei einem Bestandnehmer berechnet werden
                            Dim BeVorschrZeileTemp() As Decimal = BeVorschrZeileBildenSubBn(SubBnData.Rows(0), DR("SubEzObjNr"), DR("SubEzBeNr"), DR("SubEzSubBnNr"), BeDatum, Info.Monatsstatus, BeDatum, OpDataZeile)


                            BeVorschrZeile(0) += BeVorschrZeileTemp(0)
                            BeVorschrZeile(1) += BeVorschrZeileTemp(1)

                            OpDataZeile += 1
                        Next

                    End If
                End With

                ÜbergabeTabelleRow("Vorschreibung") = BeVorschrZeile(0) - DR("BeRestGuth")
                ' Vorschreibung already has BeRestGuth subtracted, but the decision and sums use
                ' the raw total. A total of 300 with BeRestGuth 50 gives Vorschreibung 250, flag
                ' J, and 300 added to sumDurchfuehrbar.
                If DR("SubEzEinzugKz") = 1 Then
                    If BeVorschrZeile(0) > 0 Then
                        ÜbergabeTabelleRow("EinzugKZ") = "J"
                        sumDurchfuehrbar += BeVorschrZeile(0)
                    Else
                        ÜbergabeTabelleRow("EinzugKZ") = "N"
                        anzUndurchfuehrbar += 1
                        sumUndurchfuehrbar += BeVorschrZeile(0)
                    End If
                Else
                    ÜbergabeTabelleRow("EinzugKZ") = "N"
                    sumUndurchfuehrbarAlle += BeVorschrZeile(0)
                    anzUndurchfuehrbarAlle += 1
                End If

                ÜbergabeTabelleRow("ObjBlz") = ObjektBLZ()
                ÜbergabeTabelleRow("ObjKonto") = ObjektKonto()
                ÜbergabeTabelleRow("ObjMonStatus") = Format(ObjektMonStatus, "MM.yyyy")

                ' With chkDruckGuthaben off, only rows whose Vorschreibung converts to more than 0
                ' are printed. Their amounts were already counted above.
                If chkDruckGuthaben.Checked Then
                    ÜbergabeTabelle.Rows.Add(ÜbergabeTabelleRow)
                Else
                    'Es wird nur gedruckt, wenn mehr als Guthaben eingezogen wird
                    If ÜbergabeTabelleRow("Vorschreibung") > 0 Then
                        ÜbergabeTabelle.Rows.Add(ÜbergabeTabelleRow)
                    End If
                End If
                Application.DoEvents()

                Counter += 1
                ' Exports the last property inside the loop only when every row reached this
                ' point. Otherwise the export after the loop handles it.
                If Counter > EzData.Rows.Count Then
                    ExportObjektToPDF(AktObjNr, bInDoku)
                    bFinishedLoop = True
                End If
            Next

            aktuellVerarbNr = Counter
            If bFinishedLoop = False Then
                ExportObjektToPDF(AktObjNr, bInDoku)
            End If

            ' Disposes the dialog created by InitializePrintDialog at the start, after every
            ' property has been exported.
            hvwPrinter.Dispose()

        Catch ex As Exception
            err.ProgrammName = "frmEzListe, in TabelleFüllenSubBn"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Same month-position filter and date condition as VorschreibungenSelect, read from
    ''' SubVorschreibungen and its SubVo… columns. The rows are matched by property and unit number
    ''' and are left in OpData.
    ''' </summary>
    Private Function VorschreibungenSelectSubBn(ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal SubBnNr As Integer, _
                                         ByVal ObjMonStatus As Date, Optional ByVal perdatum As Date = Nothing, Optional ByVal perdatumBis As Date = Nothing, Optional ByVal retwert As Integer = 0) As Boolean
        Try

            Dim Quartalsposition As Object
            Dim Semesterposition As Object = 0
            Dim Jahresposition As Object = 0
            Dim Wherestatement As String = String.Empty
            Dim Position As String
            Position = String.Empty
            Position = whereparaalongesetzenSubBn(perdatum, perdatumBis, ObjNr, BeNr, retwert)

            ' Example for a status month of October: Quartalsposition 11, Semesterposition 14,
            ' Jahresposition 20.
            Quartalsposition = DatePart("M", ObjMonStatus) + 1

            Select Case DatePart("M", ObjMonStatus)
                Case 1, 4, 7, 10
                    Semesterposition = 14
                Case 2, 5, 8, 11
                    Semesterposition = 15
                Case 3, 6, 9, 12
                    Semesterposition = 16
            End Select

            Select Case DatePart("M", ObjMonStatus)
                Case 1, 7
                    Jahresposition = 17
                Case 2, 8
                    Jahresposition = 18
                Case 3, 9
                    Jahresposition = 19
                Case 4, 10
                    Jahresposition = 20
                Case 5, 11
                    Jahresposition = 21
                Case 6, 12
                    Jahresposition = 22
            End Select
            Wherestatement = " AND (((PoVarKz > 1 AND PoVarKz < 14 AND " & Quartalsposition & " = PoVarKz) or (PoVarKz < 2))"
            Wherestatement = Wherestatement & " OR ((PoVarKz > 13 AND PoVarKz < 17 AND " & Semesterposition & " = PoVarKz) or (PoVarKz < 2))"
            Wherestatement = Wherestatement & " OR ((PoVarKz > 16 AND PoVarKz < 23 AND " & Jahresposition & " = PoVarKz) or (PoVarKz < 2)))"

            OpData = OpCon.abfrageAusführen("SELECT ObjPoObjNr, ObjPoPlazierungNr, ObjPoNr, ObjPoSchlPos," & _
                                            " AllgPostenDaten.PoKurzBezeich, AllgPostenDaten.PoBezeichnung, AllgPostenDaten.PoBezeichnung2," & _
                                            " AllgPostenDaten.PoMwstProz, SubVoPoMwstProzent, SubVoPoBetrag, SubVoPoAbdatum, SubVoPoFremdWKz, SubVoPoFremdWBetrag" & _
                                            " FROM (ObjEntgPoDaten INNER JOIN SubVorschreibungen ON (ObjEntgPoDaten.ObjPoNr = SubVorschreibungen.SubVoPoNr)" & _
                                            " AND (ObjEntgPoDaten.ObjPoObjNr = SubVorschreibungen.SubVoPoObjNr)) INNER JOIN AllgPostenDaten ON" & _
                                            " ObjEntgPoDaten.ObjPoNr = AllgPostenDaten.PoNr" & _
                                            " WHERE  ObjPoObjNr = " & ObjNr & _
                                            " AND SubVoPoBeNr = " & BeNr & _
                                            " " & Position & Wherestatement & _
                                            " AND (DateValue('" & ObjMonStatus & "') " & _
                                            " between ObjPoAbdatum and ObjPoBisdatum)" & _
                                            " AND SubVoPoBetrag <> 0 " & _
                                            " ORDER BY ObjPoPlazierungNr;")

        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in VorschreibungSelectSubBn"
            err.VbStandardFehler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Same rules as whereparaalongesetzen, applied to the SubVoPoAbdatum and SubVoPoBisdatum
    ''' columns.
    ''' </summary>
    Private Function whereparaalongesetzenSubBn(ByVal monstat As Date, ByVal monstatbis As Date, ByVal ObjNr As String, ByVal benr As String, ByVal retwert As Integer) As String
        Dim Datumparameter As String = "datevalue('" & monstat & "') AND datevalue('" & monstatbis & "')"
        Dim VOvorhanden As Boolean

        Select Case retwert
            Case 31, 41
                VOvorhanden = VOvorselectSubBn(ObjNr, benr, monstat, monstatbis)
                If VOvorhanden = True Then
                    Return " AND SubVoPoBisdatum BETWEEN " & Datumparameter
                Else
                    Return " AND DateValue('" & monstat & "') BETWEEN SubVoPoAbdatum AND SubVoPoBisdatum"
                End If
            Case 32, 42
                Return " AND SubVoPoAbdatum BETWEEN " & Datumparameter
            Case Else
                Return " AND DateValue('" & monstat & "') BETWEEN SubVoPoAbdatum AND SubVoPoBisdatum"
        End Select

    End Function
    ''' <summary>
    ''' Reports whether any nonzero SubVorschreibungen row of the unit ends within the range. An
    ''' error counts as none, and the result overwrites VoData.
    ''' </summary>
    Private Function VOvorselectSubBn(ByVal ObjNr As String, ByVal benr As String, ByVal monstat As Date, ByVal monstatbis As Date) As Boolean
        Try

            VoData = VoCon.abfrageAusführen("SELECT SubVoPonr FROM SubVorschreibungen WHERE SubVoPoObjNr = " & ObjNr & " AND SubVoPoBeNr = " & benr & " And SubVoPoBisdatum BETWEEN datevalue('" & monstat & "') AND datevalue('" & monstatbis & "') AND SubVoPoBetrag <> 0")
            If VoData.Rows.Count > 0 Then
                Return True
            End If
            Return False

        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in VOvorselectSubBn"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same calculation as BeVorschrZeileBilden, taking the percentage and display flag from
    ''' SubBnMwstProzent and SubBnMwstAusweis and reading amounts from SubVoPoBetrag.
    ''' </summary>
    Private Function BeVorschrZeileBildenSubBn(ByVal BeRow As DataRow, ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal SubBnNr As Integer, ByVal ZahlschPerDatum As Date, ByVal HvStatus As Date, ByVal ObjMonStatus As Date, ByVal OpRowCounter As Integer) As Decimal()
        Try

            Dim OpRow As DataRow = OpData.Rows(OpRowCounter)
            Dim BasisVoPoBetrag, MwStBetrag As Decimal
            Dim BeMwStProz, PoMwStProz As Integer

            PoMwStProz = OpRow("PoMwstProz")
            BeMwStProz = BeRow("SubBnMwstProzent")
            ';-----------------------------------------------------------------------------------


            PoMwStProz = OpRow("PoMwstProz")
            BeMwStProz = BeRow("SubBnMwstProzent")
            Dim i, ObjPoNr3 As Integer

            If OpRow("ObjPoNr") = 21 Then ObjPoNr3 = OpRow("ObjPoNr")

            MwstSaetze = funktionen.MwstSaetzeFromDB(Info)

            Dim FiBuMwSt As Integer
            Select Case PoMwStProz
                Case 98
                    FiBuMwSt = IIf(BeMwStProz = 0, 0, 20)
                Case 99
                    FiBuMwSt = BeMwStProz
                Case 88
                    FiBuMwSt = IIf(BeMwStProz = 0, 0, 19)
                Case 89
                    FiBuMwSt = BeMwStProz
                Case Else
                    FiBuMwSt = PoMwStProz
            End Select


            For i = 0 To UBound(MwstSaetze)
                If HvStatus > MwstSaetze(i).ValidFrom Then
                    MWSTsatz(0) = MwstSaetze(i).Satz(0)
                    MWSTsatz(1) = MwstSaetze(i).Satz(1)
                    MWSTsatz(2) = MwstSaetze(i).Satz(2)
                    MWSTsatz(3) = MwstSaetze(i).Satz(3)
                    MWSTsatz(4) = MwstSaetze(i).Satz(4)
                    MWSTsatz(5) = MwstSaetze(i).Satz(5)
                    MWSTsatz(6) = MwstSaetze(i).Satz(6)
                    Exit For
                End If
            Next

            Dim prozMWST As Integer
            Select Case FiBuMwSt
                Case 0
                    prozMWST = MWSTsatz(0)
                Case 10
                    prozMWST = MWSTsatz(1)
                Case 20
                    prozMWST = MWSTsatz(2)
                Case 15
                    prozMWST = MWSTsatz(3)
                Case 5
                    prozMWST = MWSTsatz(4)
                Case 7
                    prozMWST = MWSTsatz(5)
                Case 19
                    prozMWST = MWSTsatz(6)
            End Select

            ' A differing stored SubVoPoMwstProzent is rewritten in the matching
            ' SubVorschreibungen row and saved, so printing the sub-tenant list also updates the
            ' database.
            If Not IsDBNull(OpRow("SubVoPoMwstProzent")) Then
                If OpRow("SubVoPoMwstProzent") <> FiBuMwSt Then
                    VoData = VoCon.abfrageAusführen("SELECT * FROM SubVorschreibungen WHERE SubVoPoObjNr = " & ObjNr & _
                        " AND SubVoPoBeNr = " & BeNr & " AND SubVoPoNr = " & OpData.Rows(OpRowCounter)("ObjPoNr") & " AND  SubVoPoAbdatum = datevalue ('" & OpData.Rows(OpRowCounter)("SubVoPoAbdatum") & "');")
                    With VoData
                        If .Rows.Count > 0 Then
                            .Rows(0).Item("SubVoPoMwstProzent") = FiBuMwSt
                            Me.BindingContext(VoData).EndCurrentEdit()
                            VoCon.update()
                        End If
                    End With
                End If
            End If

            ' Example: 80.00 with a resolved 10 percent gives VAT 8.00, so the result is 88.00
            ' when SubBnMwstAusweis is 1 and 80.00 otherwise.
            BasisVoPoBetrag = OpRow("SubVoPoBetrag")
            MwStBetrag = CType(BasisVoPoBetrag * FiBuMwSt / 100, Decimal)
            MwStBetrag = Format(MwStBetrag, "0.00")


            Dim Verschreibung As Decimal
            If BeRow("SubBnMwstAusweis") = 1 Then
                Verschreibung = BasisVoPoBetrag + MwStBetrag
            Else
                Verschreibung = BasisVoPoBetrag
            End If
            OpRow = Nothing
            '';------------------------------------------------------------------------------------
            Dim ret(2) As Decimal
            ret(0) = Verschreibung
            ret(1) = BasisVoPoBetrag
            Return ret
        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in BeVorschrZeileBildenSubBn"
            err.VbStandardFehler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Writes one PDF from the rows collected so far, using the shared hvwPrinter, which
    ''' InitializePrintDialog must have created.
    ''' </summary>
    Private Sub ExportObjektToPDF(ByVal ObjNr As Integer, ByVal bInDoku As Boolean, Optional ByVal vermieterDruck As Boolean = False)
        Try
            ' A designer run collects the rows but writes no PDF.
            If nurDesigner Then Exit Sub
            ' PDFÜbergabeTabelle is emptied so each PDF contains only the rows selected below.
            If Not IsNothing(PDFÜbergabeTabelle) Then
                PDFÜbergabeTabelle.Rows.Clear()
            End If

            ' In landlord mode the ObjNr parameter holds an address number and rows are matched on
            ' VermieterAdrNr. ÜbergabeTabelle keeps every row, so each export selects from
            ' everything collected so far.
            Dim PdfRows As DataRow() = ÜbergabeTabelle.Select("ObjNr = " & ObjNr, "")
            If vermieterDruck Then
                PdfRows = ÜbergabeTabelle.Select("VermieterAdrNr = " & ObjNr, "")
            End If

            ' Nothing is exported when no collected row matches, for example when every row of the
            ' property was filtered out.
            If PdfRows.Length = 0 Then Exit Sub
            For y As Integer = 0 To PdfRows.Length - 1
                PDFÜbergabeTabelle.ImportRow(PdfRows(y))
            Next y

            ' Clears every List & Label variable, including those DruckVerarbeitung added earlier,
            ' then sets the counters and flags again for this PDF.
            Info.ListLabel.Variables.Clear()

            If optEinzug.Checked Then
                Info.ListLabel.Variables.Add("Listenart", "Einzugsdaten")
            Else
                Info.ListLabel.Variables.Add("Listenart", "Einzugsdaten")
            End If

            Info.ListLabel.Variables.Add("AnzahlUndurchfuehrbarer", anzUndurchfuehrbar)
            Info.ListLabel.Variables.Add("AnzahlUndurchfuehrbarerAlle", anzUndurchfuehrbarAlle)
            Info.ListLabel.Variables.Add("SummeUndurchfuehrbarer", sumUndurchfuehrbar)
            Info.ListLabel.Variables.Add("SummeDurchfuehrbarer", sumDurchfuehrbar)
            Info.ListLabel.Variables.Add("SummeUndurchfuehrbarerAlle", sumUndurchfuehrbarAlle)

            ' Restguthaben details are shown for sub-tenant runs and for landlord-address runs.
            Dim einzelheitenDrucken As Boolean = (chkSubBns.Checked Or (BeAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.VermieterAdessNr))
            Info.ListLabel.Variables.Add("RestguthabenAnzeigen", einzelheitenDrucken)

            Dim optDruckEinzugArt As Integer = 0

            If optEinzug.Checked Then
                If Not chkDruckGuthaben.Checked Then
                    optDruckEinzugArt = 1
                End If
            ElseIf chkDruckGuthaben.Checked Then
                optDruckEinzugArt = 2
            Else
                optDruckEinzugArt = 3
            End If

            Info.ListLabel.Variables.Add("DruckArt", optDruckEinzugArt)

            If PDFÜbergabeTabelle.Rows.Count = 0 Then
                Exit Sub
            End If

            Application.DoEvents()
            Info.ListLabel.SetDataBinding(PDFÜbergabeTabelle, "Tabelle")

            Application.DoEvents()
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Bankdaten Liste.lst"

            ' Both properties receive the same parameter, and SubBn tells the dialog whether it is
            ' a landlord address or a property number.
            hvwPrinter.ObjNr = ObjNr
            hvwPrinter.SubVermieterAdrNr = ObjNr
            hvwPrinter.SubBn = vermieterDruck
            hvwPrinter.DirectPDF("", chkSubBns.Checked)

        Catch ex As Exception
            err.ProgrammName = "frmEzListe, in ExportObjektToPDF"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates the dialog that ExportObjektToPDF writes through and overwrites hvwPrinter with it.
    ''' The calling filler owns the new instance and disposes it when done.
    ''' </summary>
    Private Sub InitializePrintDialog(ByVal bInDoku As Boolean)
        hvwPrinter = New quariRa.hvwPrintDialog
        hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
        hvwPrinter.intArt = 1
        hvwPrinter.bInDokuSpeichern = bInDoku
    End Sub

    ''' <summary>
    ''' Keeps the selection helper's sub-tenant mode in step with the check box, before
    ''' DruckVerarbeitung sets it again.
    ''' </summary>
    Private Sub chkSubBns_CheckedChanged(sender As Object, e As EventArgs) Handles chkSubBns.CheckedChanged
        BeAuswahl.SubBn = chkSubBns.Checked
    End Sub

End Class
