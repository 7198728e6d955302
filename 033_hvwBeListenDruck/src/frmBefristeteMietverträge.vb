' Collects the tenancies whose fixed-term deadline falls on or before an entered date, or all of
' them when the date is "0". It fills a flat table and exports one PDF per object, or per landlord
' in the company selection mode. It then hands the whole table to List & Label for preview or the
' designer. Druckverarbeitung builds the selection SQL on BeAuswahl and loads BeData. BuildTabelle
' creates the tables, and TabelleFüllen (or TabelleFüllenVermieterAdrNr) adds rows and calls
' ExportObjektToPDF at each object or landlord boundary. The form fields ÜbergabeTabelle,
' PDFÜbergabeTabelle, bAlleBefrist and hvwPrinter carry state between these steps, so the order of
' calls matters.
Imports System
Imports combit.ListLabel24
Imports combit.ListLabel24.DataProviders
Imports hvwAllgError
Imports hvwAllgError.err
Imports quariRa
Imports quariRa.funktionen
Imports AuswahlObjBeBn


Public Class frmBefristeteMietverträge
    Inherits hvwStandardForm

    Private PDFÜbergabeTabelle As DataTable                     'eine Tabelle, die als Übergabetabelle für den PDF-Export zur HausVerwalter-Doku verwendet wird.
    ''' <summary>
    ''' True when the date field holds "0". It switches the SQL filters to ignore the deadline limit
    ''' and makes Listendatum show strAlleBefrist instead of the date.
    ''' </summary>
    Dim bAlleBefrist As Boolean = False
    Private Const strAlleBefrist As String = "alle Befristungen"
    Private BeData As DataTable                                 'im ersten Schritt eine Tabelle mit allen Datensätzen, die ausgewertet werden sollen
    Private ÜbergabeTabelle As DataTable                        'Tabelle mit allen zu veraarbeitenden Daten (Tabelle  wird im Hintergrund erzeugt, als Übergabetabelle für List&Label
    ''' <summary>
    ''' Overrides the base hook with an empty body, so hiding or closing the form runs no closing
    ''' work from this class.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
    End Sub
    ''' <summary>
    ''' Prepares the menu with the F2 selection help, binds the selection control, defaults the date
    ''' to today and shows the designer button only for user number 0. It starts with the tenant
    ''' select clause.
    ''' </summary>
    Private Sub frmBefristeteMietverträge_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.ToolBar.Visible = False
            err.DllName = "hvwBeListenDruck"
            MyBase.setMenu(False)
            MyBase.addMenuBarItem("AuswahlHilfe", "Auswahlhilfe (F2)", "")
            MenuBar.Items("AuswahlHilfe").DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            AddHandler MenuBar.Items("AuswahlHilfe").Click, AddressOf AuswahlHilfe
            Me.BeAuswahl.init(Info)
            BeAuswahl.AuswahlNachAdrNr = True
            inpDatum.Text = Format(Now, "dd.MM.yyyy")
            If Info.UserNr = 0 Then Designer.Visible = True Else Designer.Visible = False
            SetSelectKlauselBn()
        Catch ex As Exception
            err.ProgrammName = "frmBefristeteMietverträge, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Joins each tenant to its unit only where it is the unit's current tenant (BeAktuellBnNr),
    ''' and then to the object. The text ends in WHERE so BeAuswahl can append its own conditions
    ''' plus ZusatzParameter.
    ''' </summary>
    Private Sub SetSelectKlauselBn()
        BeAuswahl.SelectKlausel = "SELECT  BnObjNr, BnBeNr, BnBnNr, AdrNr, BnName, BnBefristungsDatum, BeStrasse, BeTuerNr, BePlz, BeOrt, " & _
        " ObjHvStatusDatum, ObjGueltigAbDatum, ObjGueltigBisDatum " & _
        " FROM (BestandnehmerDaten INNER JOIN BestandseinheitsDaten ON (BestandnehmerDaten.BnObjNr = BestandseinheitsDaten.BeObjNr)  AND (BestandnehmerDaten.BnBeNr = BestandseinheitsDaten.BeBeNr) AND (BestandnehmerDaten.BnBnNr = BestandseinheitsDaten.BeAktuellBnNr)) " & _
        " INNER JOIN ObjDaten ON BestandnehmerDaten.BnObjNr = ObjDaten.ObjNummer " & _
        " WHERE "
    End Sub
    ''' <summary>
    ''' Sub-tenant counterpart of SetSelectKlauselBn. It matches the unit's current sub-tenant
    ''' through BeAktuellSubBnNr, and its column names carry the SubBn/Sub prefix that TabelleFüllen
    ''' reads when chkSubBns is checked.
    ''' </summary>
    Private Sub SetSelectKlauselSubBn()
        BeAuswahl.SelectKlausel = "SELECT  SubBnObjNr, SubBnBeNr, SubBnSubBnNr, SubAdrNr, SubBnName, SubBnBefristungsDatum, BeStrasse, BeTuerNr, BePlz, BeOrt, " & _
        " ObjHvStatusDatum, ObjGueltigAbDatum, ObjGueltigBisDatum" & _
        " FROM (SubBestandnehmerDaten INNER JOIN BestandseinheitsDaten ON (SubBestandnehmerDaten.SubBnSubBnNr = BestandseinheitsDaten.BeAktuellSubBnNr) " & _
        " AND (SubBestandnehmerDaten.SubBnBeNr = BestandseinheitsDaten.BeBeNr)  AND (SubBestandnehmerDaten.SubBnObjNr = BestandseinheitsDaten.BeObjNr)) " & _
        " INNER JOIN ObjDaten ON SubBestandnehmerDaten.SubBnObjNr = ObjDaten.ObjNummer " & _
        " WHERE "
    End Sub
    ''' <summary>
    ''' Used for the company selection mode. The clause ends with an open bracket that BeAuswahl
    ''' completes, and TabelleFüllen only reads AdrNr, BnObjNr and BnBeNr from these rows.
    ''' </summary>
    Private Sub SetSelectKlauselVermieterAdrNr()
        BeAuswahl.SelectKlausel = "SELECT * FROM BestandnehmerDaten WHERE ("

    End Sub

    ''' <summary>
    ''' Handler for the "AuswahlHilfe" menu item added in Load. Errors are reported through err
    ''' rather than thrown.
    ''' </summary>
    Private Sub AuswahlHilfe()
        Try
            BeAuswahl.Auswahlhilfe()
        Catch ex As Exception
            err.ProgrammName = "frmBefristeteMietverträge, in AuswahlHilfe"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the output table on every run, so rows from an earlier run never carry over.
    ''' Columns added by name only hold strings, which is why numbers are stored pre-formatted.
    ''' </summary>
    Private Sub BuildTabelle()
        Try
            ÜbergabeTabelle = New DataTable
            ÜbergabeTabelle.TableName = "Tabelle"
            ÜbergabeTabelle.Columns.Add("ObjNr")
            ÜbergabeTabelle.Columns.Add("BeNr")
            ÜbergabeTabelle.Columns.Add("BnNr")
            ÜbergabeTabelle.Columns.Add("Name")
            ÜbergabeTabelle.Columns.Add("Anschrift")
            ÜbergabeTabelle.Columns.Add("Tür")
            ÜbergabeTabelle.Columns.Add("Plz")
            ÜbergabeTabelle.Columns.Add("Fristdatum")
            ÜbergabeTabelle.Columns.Add("Vermerke")
            ÜbergabeTabelle.Columns.Add("VermieterAdrNr")

            PDFÜbergabeTabelle = New DataTable              'PDF Übergabe
            PDFÜbergabeTabelle.TableName = ÜbergabeTabelle.TableName
            ' Clone copies only the column layout, so PDFÜbergabeTabelle starts empty.
            ' ExportObjektToPDF fills it with one object's or landlord's rows at a time.
            PDFÜbergabeTabelle = ÜbergabeTabelle.Clone


            TabelleFüllen()

        Catch ex As Exception
            err.ProgrammName = "frmBefristeteMietverträge, in BuildTabelle"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Walks BeData once. In company mode it delegates each landlord to
    ''' TabelleFüllenVermieterAdrNr. Otherwise it adds one row per tenancy and exports a PDF
    ''' whenever the object number changes and after the last row.
    ''' </summary>
    Private Sub TabelleFüllen()
        Try
            ' Guards against handling the same landlord twice, since several BeData rows can share
            ' one AdrNr.
            Dim verarbeiteteVermieter As New List(Of Integer)
            Dim akutellerWert As Integer = 1
            Dim aktuellesObjekt As Integer = 0
            Dim bInDoku As Boolean = funktionen.SaveToDokuVerw(Info)
            ' Creates the print dialog that ExportObjektToPDF uses through hvwPrinter. It must
            ' exist before the first export.
            Me.InitializePrintDialog(bInDoku)

            For Each row As DataRow In BeData.Rows
                If BeAuswahl.AuswahlArt = Auswahl.EAuswahlArt.Firma Then
                    If Not verarbeiteteVermieter.Contains(CInt(row("AdrNr"))) Then     'Vermieteradr. nicht in der Liste verarbeiteter Vermieter
                        ' Only landlords with at least one sub-tenant for the current month status
                        ' get a list and a PDF.
                        If funktionen.HatSubBn(CInt(row("BnObjNr")), CInt(row("BnBeNr")), Info.Monatsstatus, Date.MinValue) Then
                            verarbeiteteVermieter.Add(CInt(row("AdrNr")))
                            Call TabelleFüllenVermieterAdrNr(CInt(row("AdrNr")))
                        End If
                    End If
                Else
                    ' The column name depends on which select clause was active, so chkSubBns must
                    ' not change between Druckverarbeitung and this loop.
                    Dim ObjNr As Integer
                    If chkSubBns.Checked = False Then
                        ObjNr = CInt(row("BnObjNr"))
                    Else
                        ObjNr = CInt(row("SubBnObjNr"))
                    End If

                    'gesperrte Objekt einfach überspringen:
                    If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then
                        ' Creates the global properties on first use, so the locked-objects list
                        ' can be checked. If it is still Nothing afterwards, no object is skipped.
                        Call GlobaleProperties.HvwProperties.EinmaligErzeugen("", Info)
                    End If
                    If Not GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then
                        If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte.Contains(ObjNr) Then Continue For
                    End If
                    ' The counter only advances for rows that are actually added. Skipped locked
                    ' objects therefore do not move it, and the total shown is the full BeData
                    ' count.
                    lblProgress.Text = "Verarbeite Datensatz " & CStr(akutellerWert) & " / " & BeData.Rows.Count
                    Application.DoEvents()
                    If chkSubBns.Checked = False Then
                        ' Export is triggered per run of consecutive rows with the same object
                        ' number. Example: objects 5,5,8 export object 5 when the first 8 arrives,
                        ' and object 8 at the end. The value 0 means no object has been seen yet,
                        ' so nothing is exported before the first row.
                        If Not aktuellesObjekt = CInt(row("BnObjNr")) Then
                            If aktuellesObjekt > 0 Then Call Me.ExportObjektToPDF(aktuellesObjekt, bInDoku)
                            aktuellesObjekt = CInt(row("BnObjNr"))
                        End If
                    Else
                        If Not aktuellesObjekt = CInt(row("SubBnObjNr")) Then
                            If aktuellesObjekt > 0 Then Call Me.ExportObjektToPDF(aktuellesObjekt, bInDoku)
                            aktuellesObjekt = CInt(row("SubBnObjNr"))
                        End If
                    End If
                    Dim newRow = ÜbergabeTabelle.NewRow()
                    newRow("Anschrift") = row("BeStrasse")
                    newRow("Tür") = row("BeTuerNr")
                    newRow("Plz") = row("BePlz")
                    ' The notes column always gets the same dotted line; no data is read for it.
                    newRow("Vermerke") = "............................................"
                    If chkSubBns.Checked = False Then
                        ' Fixed-width formatting, e.g. object 7, unit 12, tenant 3 become "00007",
                        ' "0012" and "03".
                        newRow("ObjNr") = Format(CInt(row("BnObjNr")), "00000")
                        newRow("BeNr") = Format(CInt(row("BnBeNr")), "0000")
                        newRow("BnNr") = Format(CInt(row("BnBnNr")), "00")
                        ' A missing address number is written back into BeData as 0, so CInt does
                        ' not fail on DBNull.
                        If IsDBNull(row("AdrNr")) Then row("AdrNr") = 0
                        ' Only the first line of the formatted address name (up to the first
                        ' carriage return) goes into the Name column.
                        newRow("Name") = funktionen.getAdressName(CInt(row("AdrNr")), Info, True, False, False).Split(vbCr)(0)
                        ' CDate needs a real deadline here. The ZusatzParameter filter only lets
                        ' through rows whose deadline is after the fixed cutoff date.
                        newRow("Fristdatum") = Format(CDate(row("BnBefristungsDatum")), "dd.MM.yyyy")
                    Else
                        newRow("ObjNr") = Format(CInt(row("SubBnObjNr")), "00000")
                        newRow("BeNr") = Format(CInt(row("SubBnBeNr")), "0000")
                        newRow("BnNr") = Format(CInt(row("SubBnSubBnNr")), "00")
                        If IsDBNull(row("SubAdrNr")) Then row("SubAdrNr") = 0
                        newRow("Name") = funktionen.getAdressName(CInt(row("SubAdrNr")), Info, True, False, False).Split(vbCr)(0)
                        newRow("Fristdatum") = Format(CDate(row("SubBnBefristungsDatum")), "dd.MM.yyyy")
                    End If
                    ' 0 marks rows from the per-object path. ExportObjektToPDF selects these by
                    ' ObjNr, while company-mode rows are selected by this column.
                    newRow("VermieterAdrNr") = 0
                    ÜbergabeTabelle.Rows.Add(newRow)
                    progBar.PerformStep()
                    akutellerWert += 1
                    ' After the last BeData row is added, the open object is exported. Example: 3
                    ' rows, none skipped, the counter reaches 4, which is greater than 3, so the
                    ' export runs here.
                    If akutellerWert > BeData.Rows.Count Then Call Me.ExportObjektToPDF(aktuellesObjekt, bInDoku)
                End If
            Next
            ' Catches the case where trailing rows were skipped as locked. The counter then stays
            ' at or below the count and the open object still gets exported. When the check above
            ' already fired, 4 is not at or below 3, so no second export happens.
            If aktuellesObjekt > 0 AndAlso akutellerWert <= BeData.Rows.Count Then Call Me.ExportObjektToPDF(aktuellesObjekt, bInDoku)
            hvwPrinter.Dispose()
        Catch ex As Exception
            err.ProgrammName = "frmBefristeteMietverträge, in TabelleFüllen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the list for one landlord: each of its sub-tenants is looked up for a matching
    ''' fixed-term row. All matches are tagged with the landlord's address number and exported as a
    ''' single PDF.
    ''' </summary>
    Private Sub TabelleFüllenVermieterAdrNr(ByVal vermieterAdrNr As Integer)
        Try
            Dim akutellerWert As Integer = 1
            Dim bInDoku As Boolean = funktionen.SaveToDokuVerw(Info)
            ' Replaces the print dialog created in TabelleFüllen with a fresh one for this
            ' landlord's export.
            Me.InitializePrintDialog(bInDoku)
            Dim subBnsVonAlleVermieterObjekten As DataTable = funktionen.GetSubBnsProVermieter(vermieterAdrNr, Info.Monatsstatus, Date.MinValue)
            ' With no sub-tenants, nothing is added and no PDF is written for this landlord.
            If subBnsVonAlleVermieterObjekten Is Nothing OrElse subBnsVonAlleVermieterObjekten.Rows.Count = 0 Then Exit Sub
            For Each subBn As DataRow In subBnsVonAlleVermieterObjekten.Rows
                ' Applies the deadline, move-out and object-validity filters. A sub-tenant without
                ' a matching fixed-term contract is skipped.
                Dim bnRow As DataRow = GetBefrMvRow(subBn)
                If bnRow Is Nothing Then Continue For
                ' The progress text counts this landlord's rows against the full BeData row count.
                lblProgress.Text = "Verarbeite Datensatz " & CStr(akutellerWert) & " / " & BeData.Rows.Count
                Application.DoEvents()
                Dim newRow = ÜbergabeTabelle.NewRow()
                newRow("Anschrift") = bnRow("BeStrasse")
                newRow("Tür") = bnRow("BeTuerNr")
                newRow("Plz") = bnRow("BePlz")
                newRow("Vermerke") = "............................................"

                newRow("ObjNr") = Format(CInt(bnRow("SubBnObjNr")), "00000")
                newRow("BeNr") = Format(CInt(bnRow("SubBnBeNr")), "0000")
                newRow("BnNr") = Format(CInt(bnRow("SubBnSubBnNr")), "00")
                ' Ties the row to the landlord, so ExportObjektToPDF can select it by
                ' VermieterAdrNr.
                newRow("VermieterAdrNr") = vermieterAdrNr
                ' Writes 0 into the looked-up row in place of a null address number, so CInt below
                ' succeeds.
                If bnRow.IsNull("SubAdrNr") Then bnRow("SubAdrNr") = 0
                newRow("Name") = funktionen.getAdressName(CInt(bnRow("SubAdrNr")), Info, True, False, False).Split(vbCr)(0)
                newRow("Fristdatum") = Format(CDate(bnRow("SubBnBefristungsDatum")), "dd.MM.yyyy")
                ÜbergabeTabelle.Rows.Add(newRow)
                progBar.PerformStep()
                akutellerWert += 1
            Next
            ' Exactly one export per landlord. The landlord's address number is passed where the
            ' object number would otherwise go.
            Call Me.ExportObjektToPDF(vermieterAdrNr, bInDoku)
            hvwPrinter.Dispose()

        Catch ex As Exception
            err.ProgrammName = "frmBefristeteMietverträge, in TabelleFüllenVermieterAdrNr"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the first sub-tenant row for the given object and unit that passes the same filters
    ''' used for the sub-tenant selection. It returns Nothing when there is no match, and also after
    ''' an error, because the function then ends without a return value.
    ''' </summary>
    Private Function GetBefrMvRow(ByVal subBn As DataRow) As DataRow
        Try
            Dim sql As String = "SELECT  SubBnObjNr, SubBnBeNr, SubBnSubBnNr, SubAdrNr, SubBnName, SubBnBefristungsDatum, BeStrasse, BeTuerNr, BePlz, BeOrt, " & _
                                " ObjHvStatusDatum, ObjGueltigAbDatum, ObjGueltigBisDatum" & _
                                " FROM (SubBestandnehmerDaten INNER JOIN BestandseinheitsDaten ON (SubBestandnehmerDaten.SubBnSubBnNr = BestandseinheitsDaten.BeAktuellSubBnNr) " & _
                                " AND (SubBestandnehmerDaten.SubBnBeNr = BestandseinheitsDaten.BeBeNr)  AND (SubBestandnehmerDaten.SubBnObjNr = BestandseinheitsDaten.BeObjNr)) " & _
                                " INNER JOIN ObjDaten ON SubBestandnehmerDaten.SubBnObjNr = ObjDaten.ObjNummer " & _
                                " WHERE (SubBnObjNr = " & subBn("SubBnObjNr") & " AND SubBnBeNr = " & subBn("SubBnBeNr") & ") "
            ' A row qualifies when its move-out date is at or before the fixed cutoff date and its
            ' deadline is after that cutoff. With a date entered, the deadline must also not be
            ' later than that date; with "0", only the first two conditions apply.
            If Not bAlleBefrist Then sql &= " AND SubBnAuszugsdatum  <= DateValue('01.01.1900') AND (SubBnBefristungsDatum > datevalue('01.01.1900') AND NOT SubBnBefristungsdatum > datevalue('" & inpDatum.Text & "'))" _
                                Else sql &= " AND SubBnAuszugsdatum  <= DateValue('01.01.1900') AND SubBnBefristungsDatum > datevalue('01.01.1900') "
            ' Keeps objects with no end of validity (at or before the cutoff) or with an end on or
            ' after the current month status.
            sql &= " AND (ObjGueltigBisDatum <= DATEVALUE('01.01.1900') OR ObjGueltigBisDatum >= DATEVALUE('" & Info.Monatsstatus & "'))"
            Using dbCon As New hvwDBCon.hvwDBConNET
                dbCon.pfad = Info.HvDbPfadMand
                Dim Tab As DataTable = dbCon.abfrageAusführen(sql)
                ' Only the first matching row is used, even if the query returns several.
                If Tab Is Nothing OrElse Tab.Rows.Count = 0 Then Return Nothing
                Return Tab.Rows(0)
            End Using
        Catch ex As Exception
            err.ProgrammName = "frmBefristeteMietverträge, in GetBefrMvRow"
            err.VbStandardFehler(ex)
        End Try
    End Function
    ''' <summary>
    ''' Runs the full data preparation and then opens the List &amp; Label designer instead of the
    ''' preview.
    ''' </summary>
    Private Sub Designer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Designer.Click
        Me.Druckverarbeitung(True)
    End Sub

    ''' <summary>
    ''' Entry point for both buttons. It validates the date, configures BeAuswahl, loads BeData,
    ''' fills the tables (which also writes the per-object PDFs) and then shows the designer or the
    ''' preview.
    ''' </summary>
    Private Sub Druckverarbeitung(ByVal inDesignMode As Boolean)
        ' Prevents a second run while one is in progress. The Finally block clears the flag on
        ' every exit from the Try, including the early Exit Sub paths.
        If inDruckVerarbeitung Then Exit Sub
        Try
            inDruckVerarbeitung = True
            bAlleBefrist = False
            ' "0" is the only non-date input accepted, and it means all fixed-term contracts. Any
            ' other non-date text stops the run with a message.
            If Not IsDate(inpDatum.Text) Then
                If inpDatum.Text = "0" Then
                    bAlleBefrist = True
                Else
                    MsgBox("Das eingegebene Datum hat kein gültiges Format. " & vbCrLf & "Gebräuchliche Datumsformate: 'dd.mm.jjjj' oder 0 (für alle)", MsgBoxStyle.Exclamation, "Ungültiges Datumsformat")
                    Exit Sub
                End If
            End If
            ' Cleared first so conditions from an earlier run never leak into this one; company
            ' mode then leaves it empty.
            BeAuswahl.ZusatzParameter = ""
            ' Outside company mode, the column names, the table and the select clause must all
            ' match the tenant or sub-tenant choice. TabelleFüllen reads columns by these same
            ' prefixes.
            If Not BeAuswahl.AuswahlArt = Auswahl.EAuswahlArt.Firma Then
                If Not chkSubBns.Checked Then
                    BeAuswahl.BeBezeichner = "BnBeNr"
                    BeAuswahl.ObjBezeichner = "BnObjNr"
                    BeAuswahl.TabellenBezeichner = "BestandnehmerDaten"
                    BeAuswahl.SubBn = False
                    SetSelectKlauselBn()
                    ' Same filter logic as in GetBefrMvRow, but applied to tenant columns.
                    If Not bAlleBefrist Then BeAuswahl.ZusatzParameter = " AND BnAuszugsdatum  <= DateValue('01.01.1900') AND (BnBefristungsDatum > datevalue('01.01.1900') AND NOT BnBefristungsdatum > datevalue('" & inpDatum.Text & "'))" _
                        Else BeAuswahl.ZusatzParameter = " AND BnAuszugsdatum  <= DateValue('01.01.1900') AND BnBefristungsDatum > datevalue('01.01.1900') "
                Else
                    BeAuswahl.BeBezeichner = "SubBnBeNr"
                    BeAuswahl.ObjBezeichner = "SubBnObjNr"
                    BeAuswahl.TabellenBezeichner = "SubBestandnehmerDaten"
                    BeAuswahl.SubBn = True
                    SetSelectKlauselSubBn()
                    If Not bAlleBefrist Then BeAuswahl.ZusatzParameter = " AND SubBnAuszugsdatum  <= DateValue('01.01.1900') AND (SubBnBefristungsDatum > datevalue('01.01.1900') AND NOT SubBnBefristungsdatum > datevalue('" & inpDatum.Text & "'))" _
                    Else BeAuswahl.ZusatzParameter = " AND SubBnAuszugsdatum  <= DateValue('01.01.1900') AND SubBnBefristungsDatum > datevalue('01.01.1900') "
                End If
                BeAuswahl.ZusatzParameter &= " AND (ObjGueltigBisDatum <= DATEVALUE('01.01.1900') OR ObjGueltigBisDatum >= DATEVALUE('" & Info.Monatsstatus & "'))"
            Else
                ' Company mode selects landlords through AdrNr. The deadline filtering then
                ' happens per sub-tenant in GetBefrMvRow.
                BeAuswahl.SubBn = chkSubBns.Checked
                BeAuswahl.ObjBezeichner = "AdrNr"
                BeAuswahl.BeBezeichner = "BeBeNr"
                SetSelectKlauselVermieterAdrNr()
            End If
            lblProgress.Text = "Beginne Verarbeitung..."
            ' A Nothing result ends the run silently. An empty table still goes through
            ' BuildTabelle and ends with the "no records" notice below.
            BeData = BeAuswahl.getTable(Date.MinValue, Date.MinValue, Nothing)
            If BeData Is Nothing Then Exit Sub
            ' One progress step per selected row. The preview adds a few more steps, which
            ' PerformStep limits at the maximum.
            progBar.Maximum = BeData.Rows.Count
            progBar.Value = 0
            progBar.PerformStep()
            Me.BuildTabelle()
            ' Also covers the case where every row was skipped, as a locked object or in company
            ' mode, so an empty list is never sent to print.
            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                progBar.Value = 0
                lblProgress.Text = "Keine Datensätze gefunden..."
                Exit Sub
            End If
            If Not inDesignMode Then DruckIntoVorschau() Else DruckIntoLlDesigner()

        Catch ex As ListLabelException
            lblProgress.Text = "Verarbeitung vorzeitig abgebrochen..."
            err.ProgrammName = "frmBefristeteMietverträge, in Druckverarbeitung"
            err.VbStandardFehler(ex)
        Catch ex As Exception
            err.ProgrammName = "frmBefristeteMietverträge, in , in Druckverarbeitung"
            err.VbStandardFehler(ex)
        Finally
            inDruckVerarbeitung = False
        End Try
    End Sub
    ''' <summary>
    ''' Binds the full table and opens the designer on the list template. The project file may be
    ''' created new if it does not exist yet.
    ''' </summary>
    Private Sub DruckIntoLlDesigner()
        Try
            If Not bAlleBefrist Then
                Info.ListLabel.Variables.Add("Listendatum", inpDatum.Text)
            Else
                Info.ListLabel.Variables.Add("Listendatum", strAlleBefrist)
            End If
            Application.DoEvents()
            Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
            Application.DoEvents()
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\" & "Mietverträge_Befristet Liste.lst"
            Application.DoEvents()
            Info.ListLabel.AutoProjectType = combit.ListLabel24.LlProject.List Or combit.ListLabel24.LlProject.FileAlsoNew
            Application.DoEvents()
            ' The ObjectDisposedException is ignored so that closing the designer in these cases
            ' is not reported as an error.
            Try
                Info.ListLabel.Design()
            Catch ex As ObjectDisposedException
                'OK, wird bei usercontrols (z.B frmMahnAusgabe) geworfen
            End Try

        Catch ex As ListLabelException
            MessageBox.Show("Information: " & ex.Message & vbNewLine & "This information was generated by a List & Label custom exception.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub
    ''' <summary>
    ''' Binds the full table and shows the custom print dialog without List &amp; Label's own file
    ''' or option prompts. The label and progress bar report each stage.
    ''' </summary>
    Private Sub DruckIntoVorschau()
        Try

            ' Only needed as the out argument of Date.TryParse.
            Dim dummy As DateTime
            If Not bAlleBefrist Then
                Info.ListLabel.Variables.Add("Listendatum", inpDatum.Text)
            Else
                Info.ListLabel.Variables.Add("Listendatum", strAlleBefrist)
            End If
            Application.DoEvents()
            ' The name "Tabelle" matches the table name set in BuildTabelle and the one used for
            ' the PDF exports.
            Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
            progBar.PerformStep()
            Application.DoEvents()
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\" & "Mietverträge_Befristet Liste.lst"
            Application.DoEvents()
            progBar.PerformStep()
            Application.DoEvents()
            Info.ListLabel.AutoShowSelectFile = False
            Application.DoEvents()
            Info.ListLabel.AutoDestination = LlPrintMode.Normal
            lblProgress.Text = "Druckerauswahl..."
            Info.ListLabel.AutoShowPrintOptions = False
            progBar.PerformStep()
            Application.DoEvents()
            lblProgress.Text = "Starte Druckvorgang..."
            ' A new dialog is created because TabelleFüllen has already disposed the one used for
            ' the PDF exports.
            hvwPrinter = New quariRa.hvwPrintDialog
            hvwPrinter.bNurSammelPDF = False
            hvwPrinter.intArt = 1
            ' The "_SubBns" suffix distinguishes the sub-tenant list from the tenant list in the
            ' handed-over text.
            hvwPrinter.DruckÜbergabeText = "Befristete Mietverträge" & IIf(chkSubBns.Checked, "_SubBns", "")
            ' With "0" the date does not parse, so AuswertAbDatum is left unset.
            If Date.TryParse(inpDatum.Text, dummy) Then hvwPrinter.AuswertAbDatum = CDate(inpDatum.Text)
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")

            hvwPrinter.ShowDialog()
            hvwPrinter.Dispose()
            progBar.PerformStep()
            lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"
        Catch ex As Exception
            err.ProgrammName = "frmBefristeteMietverträge, in DruckIntoVorschau"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub DruckStarten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DruckStarten.Click
        ' Stops before any work if the client is outdated relative to the server, the database or
        ' the list template, as judged by ClientUpdateIstAlt.
        If funktionen.ClientUpdateIstAlt(Info.ProgrammVersionClient, Info.ProgrammVersionServer, Info.DBVersion, Info.HvDbPfadTemplate & "\Templates\" & "Mietverträge_Befristet Liste.lst", False) Then Exit Sub
        Me.Druckverarbeitung(False)
    End Sub
    Private Sub inpDatum_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles inpDatum.KeyPress
        ' Allows only digits, date separators and backspace, so "0" for "all" can still be typed.
        e.Handled = Not (Char.IsDigit(e.KeyChar) Or e.KeyChar = "." Or e.KeyChar = "-" Or e.KeyChar = "/" Or _
                    e.KeyChar = ChrW(Keys.Back))
    End Sub

    ''' <summary>
    ''' Copies the rows of one object, or of one landlord in company mode, into PDFÜbergabeTabelle
    ''' and writes them straight to PDF through hvwPrinter. The parameter holds an object number or
    ''' a landlord address number depending on the mode.
    ''' </summary>
    Private Sub ExportObjektToPDF(ByVal ObjNr As Integer, ByVal bInDoku As Boolean)
        Try
            ' Clears the rows left over from the previous object, so each PDF only contains its
            ' own group.
            If Not IsNothing(PDFÜbergabeTabelle) Then PDFÜbergabeTabelle.Rows.Clear()

            Dim befrRows() As DataRow = ÜbergabeTabelle.Select("ObjNr = " & ObjNr, "")
            If BeAuswahl.AuswahlArt = Auswahl.EAuswahlArt.Firma Then
                ' In company mode the value passed in is a landlord address number, so the rows
                ' are matched on VermieterAdrNr instead.
                befrRows = ÜbergabeTabelle.Select("VermieterAdrNr = " & ObjNr, "")
            End If
            If befrRows.Length = 0 Then Exit Sub
            For i As Integer = 0 To befrRows.Length - 1
                ' ImportRow copies each row, leaving the rows in ÜbergabeTabelle for the final
                ' preview.
                PDFÜbergabeTabelle.ImportRow(befrRows(i))
            Next
            ' Variables are cleared before each export, so Listendatum is added only once per run.
            Info.ListLabel.Variables.Clear()
            If Not bAlleBefrist Then
                Info.ListLabel.Variables.Add("Listendatum", inpDatum.Text)
            Else
                Info.ListLabel.Variables.Add("Listendatum", strAlleBefrist)
            End If
            If PDFÜbergabeTabelle.Rows.Count = 0 Then Exit Sub
            Application.DoEvents()
            Info.ListLabel.SetDataBinding(PDFÜbergabeTabelle, "Tabelle")
            Application.DoEvents()
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\" & "Mietverträge_Befristet Liste.lst"
            ' The same number is set as both object and landlord number. SubBn tells the dialog
            ' which of the two applies.
            hvwPrinter.ObjNr = ObjNr
            hvwPrinter.SubVermieterAdrNr = ObjNr
            hvwPrinter.SubBn = (BeAuswahl.AuswahlArt = Auswahl.EAuswahlArt.Firma)
            hvwPrinter.DirectPDF("", chkSubBns.Checked)
        Catch ex As Exception
            err.ProgrammName = "frmBefristeteMietverträge, in ExportObjektToPDF"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Disposes any existing dialog before creating a new one, and passes whether PDFs are saved to
    ''' the document management.
    ''' </summary>
    Private Sub InitializePrintDialog(ByVal bInDoku As Boolean)
        If hvwPrinter IsNot Nothing Then hvwPrinter.Dispose()
        hvwPrinter = New quariRa.hvwPrintDialog
        hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
        hvwPrinter.intArt = 1
        hvwPrinter.bInDokuSpeichern = bInDoku
    End Sub
    ''' <summary>
    ''' Keeps the selection control's sub-tenant mode in step with the checkbox, so the F2 selection
    ''' help already reflects it before printing.
    ''' </summary>
    Private Sub chkSubBns_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSubBns.CheckedChanged
        BeAuswahl.SubBn = chkSubBns.Checked
    End Sub
End Class
