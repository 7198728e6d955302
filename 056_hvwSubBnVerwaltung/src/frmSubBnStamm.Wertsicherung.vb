' Builds and maintains the value-protection grid for the selected sub-tenant, and handles the
' form's context-menu actions. WertsicherungGridSelect reads the object's charge items valid in
' the comparison month. Where a SubBeWertsDaten record is missing it creates one from the unit's
' defaults, then fills the unbound gridWsTable shown in grdWertsicherung. It also stores the first
' grid row's values in AltPrfMon, AltIndexBetrag, AltIndexDatum, AltTolProz and indexVPI, which
' IsGridStillInEditMode compares against. IndexAuswahl writes into the record WsData holds from
' the last grid build and then rebuilds the grid, so the two must run in that order.
Option Strict Off

Imports hvwDBCon

Partial Public Class frmSubBnStamm
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Grid columns and table columns are paired by position: each table column is named after the
    ''' grid column's header text, and the grid column binds to it. The positional Rows.Add further
    ''' down must therefore list values in grid column order.
    ''' </summary>
    Private Sub WertsicherungGridSelect()
        Try
            ' A new table is created on every call, so rows from an earlier selection never carry
            ' over.
            gridWsTable = New DataTable
            Dim index As Integer
            ' The flag is set back to False only after the row loop; the early exit for an empty
            ' result and the catch path leave it True.
            InWertsichGridSelect = True
            grdWertsicherung.DataBindings.Clear()
            lstBenutzerDef.Clear()
            For index = 0 To grdWertsicherung.ColumnCount - 1
                gridWsTable.Columns.Add(grdWertsicherung.Columns(index).HeaderText)
                grdWertsicherung.Columns(index).DataPropertyName = gridWsTable.Columns(index).ColumnName
                If index = 8 Then
                    ' Column 8 holds the index date as text, either empty or "MM.yyyy", so it is
                    ' typed String instead of Date.
                    grdWertsicherung.Columns(index).ValueType = GetType(String)
                End If
            Next
            InWertsichGridSelect = True
            ' Runs before the loop, which reads VoSuche and SubBnVoData for each item's amount.
            VoSelectSubBn()
            ' Selects charge items of the object whose validity range contains VerglMonStatus,
            ' whose index flag is not 0 and whose kind is 1, 2 or 46. Sorting by placement number
            ' fixes the grid row order.
            ObjPoData = ObjPoCon.abfrageAusführen("SELECT ObjEntgPoDaten.ObjPoObjNr, ObjEntgPoDaten.ObjPoAbDatum, ObjEntgPoDaten.ObjPoBisDatum, " & _
                                                                  " ObjEntgPoDaten.ObjPoNr, " & _
                                                                  " ObjEntgPoDaten.ObjPoPlazierungNr, AllgPostenDaten.PoArtKennz, " & _
                                                                  "AllgPostenDaten.PoIndexKennz, AllgPostenDaten.PoBezeichnung " & _
                                                                  " FROM ObjEntgPoDaten INNER JOIN AllgPostenDaten ON ObjEntgPoDaten.ObjPoNr = AllgPostenDaten.PoNr " & _
                                                                  " WHERE ObjPoObjNr = " & Convert.ToInt32(SelObjNr.Text) & " AND DATEVALUE('" & VerglMonStatus & "')" & _
                                                                  " BETWEEN ObjPoAbDatum AND ObjPoBisDatum " & _
                                                                  " AND PoArtKennz IS NOT NULL AND PoIndexKennz <> 0 " & _
                                                                  " AND (PoArtKennz = 1 OR PoArtKennz = 2 OR PoArtKennz = 46) " & _
                                                                  " ORDER BY ObjPoPlazierungNr;")
            ' With no matching items the grid gets only the empty columns, and the Alt* fields
            ' keep their previous values.
            If ObjPoData.Rows.Count = 0 Then
                Try
                    grdWertsicherung.DataSource = gridWsTable
                Catch ex As Exception
                    grdWertsicherung.DataSource = Nothing
                End Try
                Exit Sub
            End If

            Dim PlzNr, PoNr, SubVoPoNr As Integer
            Dim PoBez As String
            Dim subVoPoBtr As Decimal
            Dim subWsVtnt, subWsIndArt, subWsPrfMon, subWsBlKz As Integer
            Dim subWsLtztIndexBtr, subWsTlProz As Decimal
            Dim subWsLtztIndexDat As Date

            PlzNr = 0
            PoNr = 0
            PoBez = ""
            subVoPoBtr = 0
            subWsVtnt = 0
            subWsIndArt = 0
            subWsPrfMon = 0
            subWsLtztIndexBtr = 0
            ' The date 30.12.1899 serves as the "no date" value throughout; any date up to it is
            ' shown as an empty cell.
            subWsLtztIndexDat = DateValue("30.12.1899")
            subWsTlProz = 0
            subWsBlKz = 0
            SubVoPoNr = 0

            ' Only Rows(0) of the unit record is read; it supplies the defaults for
            ' value-protection records created below.
            Bedata = BeCon.abfrageAusführen("SELECT * " &
                                    "FROM BestandseinheitsDaten " &
                                    "WHERE BeObjNr = " & Convert.ToInt32(SelObjNr.Text) & " " &
                                        "AND BeBeNr = " & Convert.ToInt32(SelBeNr.Text))

            For index = 0 To ObjPoData.Rows.Count - 1
                PlzNr = CInt(ObjPoData.Rows(index)("ObjPoPlazierungNr"))
                PoNr = CInt(ObjPoData.Rows(index)("ObjPoNr"))
                PoBez = CStr(ObjPoData.Rows(index)("PoBezeichnung"))
                ' Find yields a row index into SubBnVoData, or a negative value when the item has
                ' no prescription, in which case the amount shows as 0.
                SubVoPoNr = VoSuche.Find(PoNr)
                If SubVoPoNr < 0 Then
                    subVoPoBtr = 0
                Else
                    subVoPoBtr = CDec(SubBnVoData.Rows(SubVoPoNr)("SubVoPoBetrag"))
                End If

                ' One query per charge item loads that item's record for object, unit, sub-tenant
                ' and item number.
                WsData = WsCon.abfrageAusführen("SELECT * " & _
                                                "FROM SubBeWertsDaten " & _
                                                "WHERE SubBeWsObjNr = " & Convert.ToInt32(SelObjNr.Text) & " " & _
                                                    "AND SubBeWsBeNr = " & Convert.ToInt32(SelBeNr.Text) & " " & _
                                                    "AND SubBeWsSubBnNr = " & Convert.ToInt32(SelSubBnNr.Text) & " " & _
                                                    "AND SubBeWsPoNr = " & PoNr)

                ' A missing record is created from the unit's values. DBNull becomes 0, or the
                ' no-date value for the date, and the lock flag comes from the current sub-tenant
                ' row. It is saved at once, so later reads of Rows(0) see this new row.
                If WsData.Rows.Count = 0 Then

                    Dim WsNewDataRow As DataRow = WsData.NewRow()

                    WsNewDataRow("SubBeWsObjNr") = SelObjNr.Text
                    WsNewDataRow("SubBeWsBeNr") = SelBeNr.Text
                    WsNewDataRow("SubBeWsPoNr") = PoNr
                    WsNewDataRow("SubBeWsSubBnNr") = SelSubBnNr.Text
                    If IsDBNull(Bedata.Rows(0)("BeMrgTypus")) Then
                        WsNewDataRow("SubBeWsVariante") = 0
                    Else
                        WsNewDataRow("SubBeWsVariante") = Bedata.Rows(0)("BeMrgTypus")
                    End If
                    If IsDBNull(Bedata.Rows(0)("BeIndexArt")) Then
                        WsNewDataRow("SubBeWsIndexArt") = 0
                    Else
                        WsNewDataRow("SubBeWsIndexArt") = Bedata.Rows(0)("BeIndexArt")
                    End If
                    If IsDBNull(Bedata.Rows(0)("BeWsPrfMon")) Then
                        WsNewDataRow("SubBeWsPrfMon") = 0
                    Else
                        WsNewDataRow("SubBeWsPrfMon") = Bedata.Rows(0)("BeWsPrfMon")
                    End If
                    If IsDBNull(Bedata.Rows(0)("BeLtztIndex")) Then
                        WsNewDataRow("SubBeWsLtztIndex") = 0
                    Else
                        WsNewDataRow("SubBeWsLtztIndex") = Bedata.Rows(0)("BeLtztIndex")
                    End If
                    If IsDBNull(Bedata.Rows(0)("BeLtztIndexDatum")) Then
                        WsNewDataRow("SubBeWsLtztIndexdatum") = DateValue("30.12.1899")
                    Else
                        WsNewDataRow("SubBeWsLtztIndexdatum") = Bedata.Rows(0)("BeLtztIndexDatum")
                    End If
                    If IsDBNull(Bedata.Rows(0)("BeTlProz")) Then
                        WsNewDataRow("SubBeWsTlProz") = 0
                    Else
                        WsNewDataRow("SubBeWsTlProz") = Bedata.Rows(0)("BeTlProz")
                    End If
                    If IsDBNull(SubBnData.Rows(SubBnDataPosition)("SubBnRwBlKz")) Then
                        WsNewDataRow("SubBeWsBlKz") = 0
                    Else
                        WsNewDataRow("SubBeWsBlKz") = SubBnData.Rows(SubBnDataPosition)("SubBnRwBlKz")
                    End If

                    WsData.Rows.Add(WsNewDataRow)
                    WsCon.update()
                End If

                ' If several records match, only the first is used.
                subWsVtnt = CInt(WsData.Rows(0)("SubBeWsVariante"))
                subWsIndArt = CInt(WsData.Rows(0)("SubBeWsIndexArt"))
                subWsPrfMon = CInt(WsData.Rows(0)("SubBeWsPrfMon"))
                subWsLtztIndexBtr = CDec(WsData.Rows(0)("SubBeWsLtztIndex"))
                subWsLtztIndexDat = CDate(WsData.Rows(0)("SubBeWsLtztIndexDatum"))
                subWsTlProz = CDec(WsData.Rows(0)("SubBeWsTlProz"))
                subWsBlKz = CInt(WsData.Rows(0)("SubBeWsBlKz"))

                ' The stored integers for variant, index kind and lock flag are used as list
                ' positions in the combo columns, so each must lie within that column's item
                ' count. The amount format "##,##0.00" uses the current culture; for example
                ' 1234.5 becomes 1,234.50 with comma grouping.
                gridWsTable.Rows.Add(PlzNr, PoNr, PoBez, Format(subVoPoBtr, "##,##0.00"), colWsVariante.Items(subWsVtnt), colWsIndArt.Items(subWsIndArt), subWsPrfMon, FormatNumber(subWsLtztIndexBtr, 2), IIf((subWsLtztIndexDat <= DateValue("30.12.1899")), "", Format(subWsLtztIndexDat, "MM.yyyy")), FormatNumber(subWsTlProz, 2), colWsBlRichtw.Items(subWsBlKz))
            Next
            InWertsichGridSelect = False
            Try
                ' If binding throws, the same assignment is queued through BeginInvoke and runs on
                ' the UI thread once the current message has been processed.
                grdWertsicherung.DataSource = gridWsTable
            Catch ex As Exception
                Me.BeginInvoke(New Windows.Forms.MethodInvoker(AddressOf SetWsGridTable))
            End Try

            If gridWsTable.Rows.Count = 0 Then Exit Sub
            If grdWertsicherung.Rows.Count = 0 Then Exit Sub

            ' Reloads the record of the first grid row, whose cell 1 holds the item number. WsData
            ' and the Alt* values below therefore refer to that row.
            WsData = WsCon.abfrageAusführen("SELECT * " & _
                            "FROM SubBeWertsDaten " & _
                            "WHERE SubBeWsObjNr = " & Convert.ToInt32(SelObjNr.Text) & " " & _
                            "AND SubBeWsBeNr = " & Convert.ToInt32(SelBeNr.Text) & " " & _
                            "AND SubBeWsSubBnNr = " & Convert.ToInt32(SelSubBnNr.Text) & " " & _
                            "AND SubBeWsPoNr = " & Convert.ToInt32(grdWertsicherung.Rows(0).Cells(1).Value))


            'For Aktualisierungsabfrage speichern
            AltPrfMon = Convert.ToInt32(WsData.Rows(0).Item("SubBeWsPrfMon").ToString)
            AltIndexBetrag = Convert.ToDecimal(WsData.Rows(0).Item("SubBeWsLtztIndex").ToString)
            AltIndexDatum = Convert.ToDateTime(WsData.Rows(0).Item("SubBeWsLtztIndexDatum").ToString)
            AltTolProz = Convert.ToDecimal(WsData.Rows(0).Item("SubBeWsTlProz").ToString)

            ' indexVPI is the stored index kind, later used as a list position in
            ' colWsIndArt.Items.
            indexVPI = Convert.ToInt32(WsData.Rows.Item(0).Item("SubBeWsIndexArt").ToString)
        Catch ex As Exception
            err.ProgrammName = "frmSubBnStamm, in WertsicherungGridSelect"
            err.VbStandardFehler(ex)
        Finally
            ' Finally clears this flag on every exit, including the early Exit Sub paths inside
            ' the Try.
            vonSucheBnKommend = False
        End Try

    End Sub

    ''' <summary>
    ''' Target of the deferred binding queued by WertsicherungGridSelect.
    ''' </summary>
    Private Sub SetWsGridTable()
        Try
            grdWertsicherung.DataSource = gridWsTable
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in SetWsGridTable"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Lets the user pick an index date and writes that date's index value into WsData.Rows(0), the
    ''' record WertsicherungGridSelect loaded last. Afterwards it saves the record and rebuilds the
    ''' grid.
    ''' </summary>
    Private Sub IndexAuswahl()
        Try
            If grdWertsicherung.CurrentRow Is Nothing Then Exit Sub
            Dim index As Integer
            index = grdWertsicherung.CurrentRow.Index
            ' Selecting the current row first makes the SelectedRows check pass whenever a current
            ' row exists.
            grdWertsicherung.Rows(index).Selected = True
            If grdWertsicherung.SelectedRows.Count = 0 Then Exit Sub
            frmIndexAuswahl.init(Info)
            frmIndexAuswahl.ShowDialog()

            ' Nothing means the dialog was closed without a choice, and no data is changed.
            If frmIndexAuswahl.ausgewählteNummer Is Nothing Then Exit Sub

            Dim indexArt As String
            ' The stored kind number is appended to the column name; kind 3, for example, reads
            ' column AllgIndex3.
            indexArt = WsData.Rows(0).Item("SubBeWsIndexArt")
            IxData = IxCon.abfrageAusführen("SELECT AllgIndex" & indexArt &
                                                " FROM AllgIndexTabelle" &
                                                " WHERE AllgIndDatum" &
                                                " = datevalue('" & Replace(frmIndexAuswahl.ausgewählteNummer, "'", "''") & "')")


            ' If the table has no row for the chosen date, the record stays unchanged.
            If IxData.Rows.Count = 0 Then Exit Sub

            WsData.Rows(0)("SubBeWsLtztIndex") = IxData.Rows(0)("AllgIndex" & indexArt)
            WsData.Rows(0)("SubBeWsLtztIndexDatum") = frmIndexAuswahl.ausgewählteNummer

            'Datensätze in Datentabelle aktualissieren
            BindingContext(WsData).EndCurrentEdit()

            'Datensätze wieder sichern
            WsCon.update()
            ' Waits 250 ms after saving before the grid is rebuilt from the database.
            Threading.Thread.Sleep(250)

            ' The rebuild also refreshes the Alt* values used by IsGridStillInEditMode.
            WertsicherungGridSelect()
        Catch ex As Exception
            err.ProgrammName = "frmSubBnStamm, in FormLoad"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when any edited cell of the current row differs from the Alt* values stored by
    ''' WertsicherungGridSelect. Needs a current cell. Cells 5 to 9 hold index kind, test month,
    ''' last index, index date and tolerance percent.
    ''' </summary>
    Private Function IsGridStillInEditMode() As Boolean
        Dim rowIndex As Integer = grdWertsicherung.CurrentCell.RowIndex
        Dim iPrfMon, iWsBetrag As String
        Dim iIndexDatum As String
        Dim iWsZins As String
        Dim iIndexArt As String

        iPrfMon = CStr(grdWertsicherung.Rows(rowIndex).Cells(6).Value)
        iWsBetrag = CStr(grdWertsicherung.Rows(rowIndex).Cells(7).Value)
        iIndexDatum = CStr(grdWertsicherung.Rows(rowIndex).Cells(8).Value)
        iWsZins = CStr(grdWertsicherung.Rows(rowIndex).Cells(9).Value)
        iIndexArt = CStr(grdWertsicherung.Rows(rowIndex).Cells(5).Value)

        ' Index amount and date are compared as text, so the grid's formatting (FormatNumber with
        ' two decimals, "MM.yyyy" or empty) must match the conversion used here. Tolerance and
        ' test month are compared as numbers.
        If AltIndexBetrag.ToString = iWsBetrag And _
            CStr(IIf(AltIndexDatum <= DateValue("30.12.1899"), "", Format(AltIndexDatum, "MM.yyyy"))) = iIndexDatum And _
            CDbl(AltTolProz) = CDbl(iWsZins) And _
            AltPrfMon = CDbl(iPrfMon) And _
            colWsIndArt.Items(indexVPI) = iIndexArt Then


            Return False
        Else
            Return True
        End If
    End Function

    ''' <summary>
    ''' Returns True only when the index table has an entry of kind grdIndexArt for grdWsDatum and
    ''' that entry differs from grdWsBetrag. For example, an index of 112.4 with amount 112.4 gives
    ''' False, and amount 115 gives True.
    ''' </summary>
    Private Function IsWSIndexUserDefined(ByVal grdIndexArt As Integer, ByVal grdWsBetrag As Decimal, ByVal grdWsDatum As DateTime) As Boolean
        IxData = IxCon.abfrageAusführen("Select AllgIndDatum, AllgIndex" & grdIndexArt &
                                                " FROM AllgIndexTabelle " &
                                                " WHERE AllgIndDatum = datevalue('" &
                                                                    grdWsDatum.ToString & "')")
        ' No index entry for the date counts as not user-defined.
        If IxData.Rows.Count = 0 Then
            Return False
        End If
        'keine Wertsicherung erfolgt Wert identisch mit Indexwert
        If Convert.ToDecimal(IxData.Rows(0)(1).ToString) = grdWsBetrag Then
            Return False
        End If
        'Benutzerdefinierte WS
        Return True
    End Function

    Private Sub mnuVoTeilen_Click(sender As Object, e As EventArgs) Handles mnuVoTeilen.Click
        VorschreibungTeilen()
    End Sub

    ''' <summary>
    ''' The two range entries differ only in the VoKlick value that VoGridSelect reads.
    ''' </summary>
    Private Sub mnuVonBis1_Click(sender As Object, e As EventArgs) Handles mnuVonBis1.Click
        VoKlick = True
        VoGridSelect()
    End Sub

    Private Sub mnuVonBis2_Click(sender As Object, e As EventArgs) Handles mnuVonBis2.Click
        VoKlick = False
        VoGridSelect()
    End Sub

    ''' <summary>
    ''' Merges the sub-prescription rows of object and unit that cover the first or last day of the
    ''' comparison month into one row per charge item. The merged row spans from VerglMonStatus to
    ''' the month's last day given by dhLastDayinMonth.
    ''' </summary>
    Private Sub mnuTeilungAufheben_Click(sender As Object, e As EventArgs) Handles mnuTeilungAufheben.Click
        Try
            ' The timestamp is taken once, so every changed row and the log entry carry the same
            ' time.
            Dim time = Now
            BnVoCon.schließen()
            Dim VoAbDtm = VerglMonStatus
            Dim VoBisDtm = funktionen.dhLastDayinMonth(VoAbDtm)


            HilfsData = HilfsCon.abfrageAusführen("SELECT * " &
                                                  "FROM SubVorschreibungen " &
                                                  "WHERE SubVoPoObjNr = " & CInt(SelObjNr.Text) & " " &
                                                  "AND SubVoPoBeNr = " & CInt(SelBeNr.Text) & " " &
                                                  "AND ((DateValue('" & VoAbDtm & "')" &
                                                        " BETWEEN SubVoPoAbDatum AND SubVoPoBisDatum)" &
                                                        " OR" &
                                                        " (DateValue('" & VoBisDtm & "')" &
                                                        " BETWEEN SubVoPoAbDatum AND SubVoPoBisDatum))")

            ' The bar maximum equals the row count, and each row advances it one step.
            progBarVoTeilen.Visible = True
            progBarVoTeilen.Value = 0
            progBarVoTeilen.Maximum = HilfsData.Rows.Count

            ' Hilfsdic holds the running sum per item number, and HilfsRows the row currently
            ' holding that sum.
            Dim Hilfsdic As Dictionary(Of Integer, Decimal) = New Dictionary(Of Integer, Decimal)
            Dim HilfsRows As Dictionary(Of Integer, DataRow) = New Dictionary(Of Integer, DataRow)

            'VorschreibungTeilung
            For Each dataRow As DataRow In HilfsData.Rows
                ' An item with only one matching row is therefore deleted with no replacement.
                If Hilfsdic.ContainsKey(CInt(dataRow("SubVoPoNr"))) Then
                    ' Rows are taken in query order, and the query has no ORDER BY. The first row
                    ' of each charge item is deleted and its amount kept. Each later row of that
                    ' item gets the running sum and a whole-month period, and the row holding the
                    ' previous sum is deleted. For example, rows of 100 and 50 leave one row of
                    ' 150; rows of 100, 50 and 25 leave one row of 175.
                    Dim SumBetrag As Decimal = dataRow("SubVoPoBetrag") + Hilfsdic(CInt(dataRow("SubVoPoNr")))
                    Hilfsdic(CInt(dataRow("SubVoPoNr"))) = SumBetrag
                    dataRow("SubVoPoBetrag") = SumBetrag
                    dataRow("SubVoPoAbDatum") = VoAbDtm
                    dataRow("SubVoPoBisDatum") = VoBisDtm
                    ' Change kind 33 marks rows produced by this merge.
                    dataRow("SubVoPoÄndArt") = 33
                    dataRow("SubVoPoLogDatum") = time
                    If HilfsRows.ContainsKey(CInt(dataRow("SubVoPoNr"))) Then
                        HilfsRows(CInt(dataRow("SubVoPoNr"))).Delete()
                    End If
                    HilfsRows(CInt(dataRow("SubVoPoNr"))) = dataRow
                Else
                    Hilfsdic.Add(CInt(dataRow("SubVoPoNr")), CDec(dataRow("SubVoPoBetrag")))
                    dataRow.Delete()
                End If

                progBarVoTeilen.PerformStep()
                ' DoEvents lets the progress bar repaint, and also lets other queued UI events run
                ' during the loop.
                Application.DoEvents()
            Next

            ' Pending edits are committed before update writes both the changed and the deleted
            ' rows.
            BindingContext(HilfsData).EndCurrentEdit()
            HilfsCon.update()
            HilfsCon.schließen()
            Threading.Thread.Sleep(250)

            Dim hvwLog As New quariRa.hvwVoAktualisieren(Info, False, False, False)
            ' Logs event 43 for object and unit with the same timestamp as the rows.
            hvwLog.LogEventExtern(43, SelObjNr.Text, SelBeNr.Text, Nothing, Nothing, time)
            hvwLog = Nothing

            Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Teilung erfolgreich aufgehoben.", Windows.Forms.ToolTipIcon.Info)
            progBarVoTeilen.Visible = False
            ' VoKlick is set to True before the prescription grid is rebuilt.
            VoKlick = True
            ReNewVoGrid()
        Catch ex As Exception
            err.ProgrammName = "frmSubBnStamm, in VoTeilungAufheben"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Creates a shipping address through the new-entry form and links it to the sub-tenant. Either
    ''' step returning Nothing ends the handler without changes.
    ''' </summary>
    Private Sub mnuVersAdrAnlegen_Click(sender As Object, e As EventArgs) Handles mnuVersAdrAnlegen.Click
        Dim frmBaseNeuAnlage As hvwNeuAnlagen.frmBaseNeuAnlage = getNeuAnlageForm(False, True, SelSubBnNr.Text)
        If IsNothing(frmBaseNeuAnlage) Then Exit Sub
        Dim ausgewdr = NeueBnAdresse(frmBaseNeuAnlage.bNeueAdrAnlegen)
        If IsNothing(ausgewdr) Then Exit Sub
        ' The number goes both into the sub-tenant row and into SubBnVersAdrNr, which the address
        ' label then shows.
        SubBnData.Rows(SubBnDataPosition)("SubVersAdrNr") = ausgewdr("ADRNummer")
        Me.SubBnVersAdrNr = ausgewdr("ADRNummer")
        BindingContext(SubBnData).EndCurrentEdit()
        SubBnCon.update()
        Me.VersAdressSelect()
        Me.lblVersAdressenObjekt.AdressNummer = Me.SubBnVersAdrNr
        Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Versandadresse erfolgreich angelegt.", Windows.Forms.ToolTipIcon.Info)
    End Sub

    ''' <summary>
    ''' Unlinks the shipping address and saves before configuring Adresse for deletion.
    ''' </summary>
    Private Sub mnuVersAdrLöschen_Click(sender As Object, e As EventArgs) Handles mnuVersAdrLöschen.Click
        Dim version = System.DBNull.Value
        SubBnData.Rows(SubBnDataPosition)("SubVersAdrNr") = version
        BindingContext(SubBnData).EndCurrentEdit()
        SubBnCon.update()
        Adresse.bBearbeiten = False
        Adresse.bVersanAdr = True
        Adresse.bDelete = True
        ' globalAdrNr must be read before SubBnVersAdrNr is set to -1 further down; -1 then marks
        ' that no shipping address exists.
        Adresse.globalAdrNr = SubBnVersAdrNr
        Adresse.VersObjNr = CInt(SelObjNr.Text)
        Adresse.VersBeNr = CInt(SelBeNr.Text)
        Adresse.VersBnNr = CInt(SelSubBnNr.Text)
        Adresse.RefreshDataTable()
        SubBnVersAdrNr = -1
        Me.VersAdressSelect()
        Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Versandadresse erfolgreich gelöscht.", Windows.Forms.ToolTipIcon.Info)

    End Sub

    ''' <summary>
    ''' Only the first bank row is deleted. InWechsel stays True while saving and reselecting, and
    ''' is cleared afterwards.
    ''' </summary>
    Private Sub mnuBankverbLöschen_Click(sender As Object, e As EventArgs) Handles mnuBankverbLöschen.Click
        If EzData.Rows.Count = 0 Then Exit Sub
        InWechsel = True
        EzData.Rows(0).Delete()
        BankverbSpeichern()
        BankverbSelectSubBn(0, 0, 0)
        Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Bankverbindung erfolgreich gelöscht.",
                                          Windows.Forms.ToolTipIcon.Info)
        InWechsel = False
    End Sub

    Private Sub mnuBankverbAnlegen_Click(sender As Object, e As EventArgs) Handles mnuBankverbAnlegen.Click
        Dim NeueEzRow As DataRow = EzData.NewRow()
        ' Names longer than 40 characters are cut; a 52-character name keeps its first 40.
        Dim name As String = funktionen.getAdressName(SubBnData.Rows(SubBnDataPosition)("SubAdrNr"), Info, True, False, False)
        If name.Length > 40 Then name = name.Substring(0, 40)


        With NeueEzRow
            .Item("SubEzObjNr") = SelObjNr.Text
            .Item("SubEzBeNr") = SelBeNr.Text
            .Item("SubEzSubBnNr") = SelSubBnNr.Text
            .Item("SubEzBelegNr") = 0
            .Item("SubEzName") = name
            .Item("SubEzEinzugKz") = 0
            .Item("SubEzBankltz") = 0
            .Item("SubEzBankKontoNr") = 0
            .Item("SubEzIBAN") = ""
            .Item("SubEzBIC") = ""
            .Item("SubEzNummer") = 0
            ' The signature date starts as the no-date value.
            .Item("SubEzSignatur") = DateValue("30.12.1899")
        End With

        EzData.Rows.Add(NeueEzRow)
        BankverbSpeichern()
        BankverbSelectSubBn(0, 0, 0)
        Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Bankverbindung erfolgreich angelegt.",
                                      Windows.Forms.ToolTipIcon.Info)

    End Sub

    Private Sub mnuSubBnVorschr_Click(sender As Object, e As EventArgs) Handles mnuSubBnVorschr.Click
        Dim VoFrom As New frmBeVorschreibung

        ' The selection is passed to the dialog through Info. It is reset to 0 after the modal
        ' dialog closes, because the same Info object is passed to other forms in this class.
        Info.ObjektNummer = SelObjNr.Text
        Info.BeNummer = SelBeNr.Text
        Info.SubBnNummer = SelSubBnNr.Text
        VoFrom.init(Info)
        VoFrom.ShowDialog()
        Info.ObjektNummer = 0
        Info.BeNummer = 0
        Info.SubBnNummer = 0
    End Sub

    Private Sub mnuSubBnBildkonto_Click(sender As Object, e As EventArgs) Handles mnuSubBnBildkonto.Click
        ' The unit number is passed as Decimal and the sub-tenant number as Integer, while the
        ' object number stays text.
        Dim bildkontoform As New hvwBildkonten.frmBnBildkonto_NEU(Info, True, SelObjNr.Text, CDec(SelBeNr.Text), CInt(SelSubBnNr.Text))
        funktionen.FormÖffnen(Info, Me.Parent.Parent, bildkontoform, "Sub-Bestandnehmer Kontobewegungen Bildkonto", 50)
    End Sub

    Private Sub mnuFaDaten_Click(sender As Object, e As EventArgs) Handles mnuFaDaten.Click
        Dim FaDtFrom As New frmBeFaDaten

        ' Same handling of Info as for the prescription dialog: set before init, reset to 0 after
        ' the dialog closes.
        Info.ObjektNummer = SelObjNr.Text
        Info.BeNummer = SelBeNr.Text
        Info.SubBnNummer = SelSubBnNr.Text
        FaDtFrom.init(Info)
        FaDtFrom.ShowDialog()
        Info.ObjektNummer = 0
        Info.BeNummer = 0
        Info.SubBnNummer = 0
    End Sub

    ''' <summary>
    ''' Comparing an Integer with Nothing compares with 0, so the handler exits when the relevant
    ''' position (period or normal) is already 0. Otherwise it sets InWechsel and jumps to position
    ''' 0.
    ''' </summary>
    Public Overrides Sub tscmdFirstDS_Click(sender As Object, e As EventArgs)
        If InPeriodenAuswahl Then
            If SubBnDataPositionPeriode = Nothing Then Exit Sub
        Else
            If SubBnDataPosition = Nothing Then Exit Sub
        End If

        InWechsel = True
        SubBESuchen(0, True)
    End Sub

End Class
