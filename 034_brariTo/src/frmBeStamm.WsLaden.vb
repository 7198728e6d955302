' Loads and maintains the per-position value-protection table of the unit master form, along with
' handlers for the VAT calculation, the payment-method combobox and the SAP dialog.
' WertsicherungGridSelect builds an unbound DataTable from the grid's column headers and fills one
' row per indexed object position from ObjEntgPoDaten joined to AllgPostenDaten. It creates any
' missing BeWertsDaten records from the unit's defaults and then binds the table to
' grdWertsicherung. At its end it stores the first row's values in the Alt* fields, which
' IsGridStillInEditMode later compares against the grid, and it decides whether the reset button
' is shown. IndexAuswahl and the reset button write to the stored data and then reload through
' WertsicherungGridSelect or AutoRefresh, and WsCon, IxCon, WsData and IxData are reused across
' these methods, so each call overwrites what the previous one left in them.
Imports System.ComponentModel
Imports quariRa
Imports hvwDBCon
Imports System.Data.SqlClient
Imports InputFeld
Imports System.Math
Imports GlobaleProperties
Imports System.Linq
Imports JetOleDb

Partial Public Class frmBeStamm
    Inherits hvwStandardForm
    Implements IMessageFilter

    ' 10.12.2020, ab hier neu für WS-Tabelle
    Private Sub WertsicherungGridSelect()
        ' The grd* locals hold the values of the current BeWertsDaten record while one grid row is
        ' assembled; the dates start at the sentinel base date, which the display later turns into
        ' an empty cell.
        Dim grdWsVariante As Integer
        Dim grdWsIndexArt As Integer
        Dim grdWsPrfMon As Integer
        Dim grdWsLtztIndex As Decimal
        Dim grdWsDatum As Date = DateValue("30.12.1899")
        Dim grdWsTlproz As Decimal
        Dim grdWsBlKz As Integer
        Dim grdWsLetzteWS As Date = DateValue("30.12.1899")

        Try
            ' A fresh table is built on every call, so rows from an earlier object or unit never
            ' survive a reload; the reload flag stays raised for the whole method and is cleared
            ' in the Finally block, also on early exits.
            gridWsTable = New DataTable()
            InWertsichGridSelect = True

            ' wenn ein Benutzer im Edit-Modus in der Tabelle blättert, dann geht der Sperrmechanismus 
            ' los und fragt den Benutzer, ob bei bestehender Fehleingabe speichern oder alte Werte wiederherstellen
            ' dies ist entweder durch Datenbankdisconnect oder durch Ansicht Tankstelle bei nachfolgender
            ' Datenbindung wieder abgestellt, deshalb hier deaktivieren und zuvor Scrollposition speichern
            yScrollPos = grdWertsicherung.HorizontalScrollingOffset

            ' Zellenposition merken, jedoch keine Werte übernehmen
            If Not IsNothing(grdWertsicherung.CurrentCell) Then
                ' Only the column index is kept; after rebinding, the cursor is restored in that
                ' column of the first row, not in the row the user was on.
                CellPosition = grdWertsicherung.CurrentCell.ColumnIndex
            Else
                CellPosition = 0
            End If

            ' neu Binding 28.11.2020
            grdWertsicherung.DataBindings.Clear()
            lstBenutzerDef.Clear()

            ' 02.12.2020 - Header definieren und Autolenght -> bei leerem Grid und Funktionsaufruf
            ' wird Autolenght + Exception nicht mehr verwendet -> bei Tab-händischem Verlassen funktioniert plötzlich
            ' wieder ganz normal und die Grid-Spalten sind durch Änderung in Designer sofort einstellbar auf AllCells
            For I = 0 To grdWertsicherung.ColumnCount - 1
                ' Each table column is named after the grid column's header text, and the grid
                ' column's DataPropertyName is set to that name; two headers with the same text
                ' would make Columns.Add throw, and Rows.Add below fills values by position, so
                ' its argument order must follow the grid's column order.
                gridWsTable.Columns.Add(grdWertsicherung.Columns(I).HeaderText)
                grdWertsicherung.Columns(I).DataPropertyName = gridWsTable.Columns(I).ColumnName
                ' Column 8 receives the last-index month as MM.yyyy text or an empty string, so
                ' its value type is set to String and the grid column takes that text as it is.
                If I = 8 Then
                    grdWertsicherung.Columns(I).ValueType = GetType(String)
                End If

            Next

            InWertsichGridSelect = True
            ' VoSelect runs before the loop because the loop looks up each position's amount
            ' through VoSuche and VoData.
            VoSelect()

                ' Only positions of the selected object that are valid on VerglMonStatus, carry a
                ' nonzero index flag and have one of the three listed article codes are loaded, in
                ' placement order; that order sets the grid row order and decides which position
                ' ends up in the first row.
                ObjPoData = ObjPoCon.abfrageAusführen("SELECT * " &
                                                      "FROM ObjEntgPoDaten " &
                                                      "INNER JOIN AllgPostenDaten " & " ON ObjEntgPoDaten.ObjPoNr = AllgPostenDaten.PoNr " &
                                                      "" & " WHERE ObjEntgPoDaten.ObjPoObjNr = " & CInt(SelObjNr.Text) & " AND DATEVALUE('" & VerglMonStatus & "') BETWEEN ObjEntgPoDaten.ObjPoAbDatum AND ObjEntgPoDaten.ObjPoBisDatum " &
                                                      "" & " AND AllgPostenDaten.PoIndexKennz <> 0 " &
                                                      " AND (AllgPostenDaten.PoArtKennz = 1 " &
                                                      " OR AllgPostenDaten.PoArtKennz = 2 " &
                                                      " OR AllgPostenDaten.PoArtKennz = 46) " &
                                                      " ORDER BY ObjEntgPoDaten.ObjPoPlazierungNr ASC;")

            ' With no matching positions, the empty but fully columned table is bound so the grid
            ' still shows its headers; the Finally block still clears the reload flag after Exit
            ' Sub.
            If ObjPoData.Rows.Count = 0 Then
                Try
                    grdWertsicherung.DataSource = gridWsTable
                Catch ex As Exception
                    grdWertsicherung.DataSource = Nothing
                End Try
                Exit Sub
            End If

            Dim grdObjPoPlazRich As Integer = 0
            Dim grdObjPoNr As Integer = 0
            Dim grdPoBezeichnung As String = ""
            Dim grdPoBetrag As Decimal = 0
            Dim grdVoRowIndex As Integer = 0

            ' WsCon is closed and replaced by a new connection on the client database path before
            ' the per-position queries, so each reload starts with a fresh connection object.
            WsCon.schließen()
            WsCon = Nothing
            WsCon = New hvwDBConNET
            WsCon.pfad = Info.HvDbPfadMand

            For Each ObjRow As DataRow In ObjPoData.Rows
                grdObjPoPlazRich = CInt(ObjRow("ObjPoPlazierungNr"))
                grdObjPoNr = CInt(ObjRow("ObjPoNr"))
                grdPoBezeichnung = CStr(ObjRow("PoBezeichnung"))

                'Kaltmiete ermitteln
                grdVoRowIndex = VoSuche.Find(grdObjPoNr)
                ' A non-negative result from VoSuche.Find is used as a row index into VoData to
                ' read VoPoBetrag; a negative result leaves the amount at zero for that grid row.
                If grdVoRowIndex >= 0 Then
                    Dim voRow = VoData.Rows(grdVoRowIndex)
                    grdPoBetrag = CDec(voRow("VoPoBetrag"))
                Else
                    grdPoBetrag = 0
                End If
                ' One BeWertsDaten record per object, unit and position is expected, and only the
                ' first returned row is read below.
                WsData = WsCon.abfrageAusführen("SELECT * FROM BeWertsDaten WHERE BeWsObjNr = " & CInt(SelObjNr.Text) & " AND BeWsBeNr = " & CInt(SelBeNr.Text) & " AND BeWsPoNr = " & CInt(grdObjPoNr))
                If WsData.Rows.Count = 0 Then
                    ' vorhandenen Objekt-Posten in BeWertsDaten suchen und wenn nicht gefunden anlegen
                    Dim WsRow = WsData.NewRow
                    ' A missing record takes variant, index kind, review month, last index, its
                    ' date, tolerance and last run from the current BeData row, and the BlKz flag
                    ' from the current BnData row; DBNull numbers become zero and DBNull dates
                    ' become the sentinel base date.
                    With WsRow
                        .Item("BeWsObjNr") = CInt(SelObjNr.Text)
                        .Item("BeWsBeNr") = CInt(SelBeNr.Text)
                        .Item("BeWsPoNr") = grdObjPoNr

                    If Not IsDBNull(BeData.Rows(DataPositionBe).Item("BeMrgTypus")) Then
                        .Item("BeWsVariante") = BeData.Rows(DataPositionBe).Item("BeMrgTypus")
                    Else
                        .Item("BeWsVariante") = 0
                    End If

                    If Not IsDBNull(BeData.Rows(DataPositionBe).Item("BeIndexArt")) Then
                        .Item("BeWsIndexArt") = BeData.Rows(DataPositionBe).Item("BeIndexArt")
                    Else
                        .Item("BeWsIndexArt") = 0
                    End If

                    If Not IsDBNull(BeData.Rows(DataPositionBe).Item("BeWsPrfMon")) Then
                        .Item("BeWsPrfMon") = BeData.Rows(DataPositionBe).Item("BeWsPrfMon")
                    Else
                        .Item("BeWsPrfMon") = 0
                    End If

                    If Not IsDBNull(BeData.Rows(DataPositionBe).Item("BeLtztIndex")) Then
                        .Item("BeWsLtztIndex") = BeData.Rows(DataPositionBe).Item("BeLtztIndex")
                    Else
                        .Item("BeWsLtztIndex") = 0
                    End If

                    If IsDBNull(BeData.Rows(DataPositionBe).Item("BeLtztIndexDatum")) Then
                        .Item("BeWsLtztIndexdatum") = DateValue("30.12.1899")
                    Else
                        .Item("BeWsLtztIndexDatum") = BeData.Rows(DataPositionBe).Item("BeLtztIndexDatum")
                    End If

                    If Not IsDBNull(BeData.Rows(DataPositionBe).Item("BeTlProz")) Then
                        .Item("BeWsTlProz") = BeData.Rows(DataPositionBe).Item("BeTlProz")
                    Else
                        .Item("BeWsTlProz") = 0
                    End If
                    If Not IsDBNull(BnData.Rows(DataPositionBn).Item("BnRwBlKz")) Then
                        .Item("BeWsBlKz") = BnData.Rows(DataPositionBn).Item("BnRwBlKz")
                    Else
                        .Item("BeWsBlKz") = 0
                    End If

                    If IsDBNull(BeData.Rows(DataPositionBe).Item("BeLetzteWS")) Then
                        .Item("BeWsLetzteWS") = DateValue("30.12.1899")
                    Else
                        .Item("BeWsLetzteWS") = BeData.Rows(DataPositionBe).Item("BeLetzteWS")
                    End If
                    End With
                    ' The new row is added to WsData and saved through WsCon.update before its
                    ' values are read back, so the grid shows the stored defaults.
                    WsData.Rows.Add(WsRow)
                    WsCon.update()
                ' in BeWertsDaten eingefügt
                End If

                ' Variant, index kind and BlKz are stored as indices into the items of the
                ' matching grid combobox columns and shown as that item's text; a stored value
                ' outside a combobox's item range makes Items.Item throw, and the whole load then
                ' ends in the catch block.
                With WsData.Rows(0)
                    grdWsVariante = CInt(.Item("BeWsVariante"))
                    grdWsIndexArt = CInt(.Item("BeWsIndexArt"))
                    grdWsPrfMon = CInt(.Item("BeWsPrfMon"))
                    grdWsLtztIndex = CDec(.Item("BeWsLtztIndex"))
                    ' Both dates are reset to the sentinel for every position, so a DBNull date
                    ' does not inherit the previous position's value; in the display, any date at
                    ' or before the sentinel becomes an empty cell and any later date shows as
                    ' month and year.
                    grdWsDatum = DateValue("30.12.1899")
                    If Not .IsNull("BeWsLtztIndexDatum") Then
                        grdWsDatum = CDate(.Item("BeWsLtztIndexDatum"))
                    End If
                    grdWsTlproz = CDec(.Item("BeWsTlProz"))
                    grdWsBlKz = CInt(.Item("BeWsBlKz"))
                    grdWsLetzteWS = DateValue("30.12.1899")
                    If Not .IsNull("BeWsLetzteWs") Then
                        grdWsLetzteWS = CDate(.Item("BeWsLetzteWS"))
                    End If
                End With

                ' DataGridview-Anzeige setzen
                gridWsTable.Rows.Add(grdObjPoPlazRich, grdObjPoNr, grdPoBezeichnung, Format(grdPoBetrag, "##,##0.00"),
                                     colWsVariante.Items.Item(grdWsVariante), colWsIndArt.Items.Item(grdWsIndexArt), grdWsPrfMon,
                                     FormatNumber(grdWsLtztIndex, 2), IIf(grdWsDatum <= DateValue("30.12.1899"), "", Format(grdWsDatum, "MM.yyyy")),
                                     FormatNumber(grdWsTlproz, 2), colWsBlRichtw.Items.Item(grdWsBlKz), IIf(grdWsLetzteWS <= DateValue("30.12.1899"), "", Format(grdWsLetzteWS, "MM.yyyy")))
            Next

            ' Grid DataSource setzen
            Try
                ' If binding throws, SetWsGridTable is queued through BeginInvoke so the binding
                ' is tried again after the current message has been handled, and the method
                ' carries on with the grid as it is.
                grdWertsicherung.DataSource = gridWsTable
            Catch ex As Exception
                BeginInvoke(New MethodInvoker(AddressOf SetWsGridTable))
            End Try

            ' wenn Grid leer, dann nix mehr zu tun
            If grdWertsicherung.Rows.Count = 0 Then
                Exit Sub
            End If

            ' The first grid row's position is read again from BeWertsDaten; its review month,
            ' last index, index date, tolerance and index kind become the Alt* reference values
            ' that IsGridStillInEditMode compares with the grid contents.
            WsData = WsCon.abfrageAusführen("SELECT * FROM BeWertsDaten WHERE BeWsObjNr = " & CInt(SelObjNr.Text) & " AND BeWsBeNr = " & CInt(SelBeNr.Text) & " AND BeWsPoNr = " & CInt(grdWertsicherung.Rows(0).Cells(1).Value))
            If WsData.Rows.Count = 0 Then
                Exit Sub
            End If

            AltPrfMon = Convert.ToInt32(WsData.Rows(0).Item("BeWsPrfMon").ToString)
            AltIndexBetrag = Convert.ToDecimal(WsData.Rows(0).Item("BeWsLtztIndex").ToString)
            AltIndexDatum = If(WsData.Rows(0).IsNull("BeWsLtztIndexDatum"), DateValue("30.12.1899"), Convert.ToDateTime(WsData.Rows(0).Item("BeWsLtztIndexDatum").ToString))
            AltTolProz = Convert.ToDecimal(WsData.Rows(0).Item("BeWsTlProz").ToString)
            indexVPI = Convert.ToInt32(WsData.Rows(0).Item("BeWsIndexArt").ToString)

            ' Scrollposition neu setzen
            If yScrollPos > 0 Then
                ' Scroll offset and cell column are restored only when they are greater than zero;
                ' a zero offset or the first column is left as the rebinding sets it.
                grdWertsicherung.HorizontalScrollingOffset = yScrollPos
            End If

            ' Cursor neu setzen
            If CellPosition > 0 Then
                grdWertsicherung.CurrentCell = grdWertsicherung.Rows(0).Cells(CellPosition)
            End If

            ' The label holds month and year, so prefixing the first day gives the first of the
            ' object's status month, which decides whether the reset button is shown.
            LetzterLaufAktuellerObjStatusCheck(CDate("01." & lblObjMonStat.Text))

        Catch ex As Exception
            ' Errors go to the shared error reporter under this method's name, and the Finally
            ' block clears the reload flag on every path.
            err.ProgrammName = "frmBeStamm, in WertsicherungGridSelect"
            err.VbStandardFehler(ex)
        Finally
            InWertsichGridSelect = False
        End Try
    End Sub

    Private Sub LetzterLaufAktuellerObjStatusCheck(ByVal objStatus As Date)
        ' The reset button is hidden when the grid table is missing or empty; otherwise it is
        ' shown only when both checks hold. The And operator evaluates both operands, so the
        ' letters query runs even when no matching run is found, and any exception hides the
        ' button.
        Try
            If gridWsTable Is Nothing OrElse gridWsTable.Rows.Count = 0 Then
                cmdWsRuecksetzen.Visible = False
                Exit Sub
            End If
            cmdWsRuecksetzen.Visible = GibtEsEinenWsLaufMit(objStatus) And
                GibtEsWertsBriefe(CInt(BeData.Rows(DataPositionBe)("BeObjNr")), CInt(BeData.Rows(DataPositionBe)("BeBeNr")))  ' 16.11.2024, sicher is sicher
        Catch ex As Exception
            cmdWsRuecksetzen.Visible = False
            err.ProgrammName = "frmBeStamm, in LetzterLaufAktuellerObjStatusCheck"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ' 14.01.2021, neu für Wertsicherung zurücksetzen
    Private Function GibtEsEinenWsLaufMit(ByVal wsLetzterLauf As Date) As Boolean
        ' Only user number zero, or any user while a debugger is attached, gets past this check;
        ' for everyone else the function returns False and the reset button stays hidden.
        Try
            If Info.UserNr > 0 And Not Debugger.IsAttached Then
                Return False
            End If

            ' The date is written as month/day/year because DataTable filter expressions read date
            ' literals between # signs in that order.
            Dim sel As String = wsLetzterLauf.Month & "/" & wsLetzterLauf.Day & "/" & wsLetzterLauf.Year

            ' Rows with an empty last-run cell are dropped first; CopyToDataTable throws when the
            ' filter matches no rows, and that case is caught below and answered with False.
            Dim dtfilter As DataTable = gridWsTable.Select("[Ltzt. Lauf] <> ''", "").CopyToDataTable
            If dtfilter Is Nothing OrElse dtfilter.Rows.Count = 0 Then
                Return False
            End If
            ' Any remaining row whose last-run value compares at or after the given date makes the
            ' result True.
            Dim dt = dtfilter.Select("[Ltzt. Lauf] >= #" & sel & "#", "")
            If dt Is Nothing OrElse dt.Length = 0 Then
                Return False
            End If

            Return True
        Catch ex As Exception
            ' The message check separates the no-rows case of CopyToDataTable from other errors;
            ' only the others are reported, and both paths return False.
            If ex.Message.IndexOf("keine DataRows") > 0 Then
                Return False
            Else
                err.ProgrammName = "frmBeStamm, in GibtEsEinenWsLaufMit"
                err.VbStandardFehler(ex)
                Return False
            End If
        End Try
    End Function

    ' sicher is sicher, Funktion wird mittlerweile auch im Wertsicherungsgrid verwendet
    Private Function GibtEsWertsBriefe(objNr As Integer, beNr As Integer) As Boolean

        ' The Using block disposes the temporary connection on either return; any row in
        ' BeWertsBriefe1 for the object and unit counts as an existing letter.
        Using bwbCon As New hvwDBConNET
            bwbCon.pfad = Info.HvDbPfadMand
            Dim dtBwbTmp As DataTable = bwbCon.abfrageAusführen("SELECT * FROM BeWertsBriefe1 " &
            " WHERE IvObjNr = " & objNr & " AND IvBeNr = " & beNr)

            If dtBwbTmp Is Nothing OrElse dtBwbTmp.Rows.Count = 0 Then
                Return False
            Else
                Return True
            End If

        End Using


    End Function

    ' 14.01.2021, neu für Wertsicherung zurücksetzen
    Private Sub cmdWsRuecksetzen_Click(sender As Object, e As EventArgs) Handles cmdWsRuecksetzen.Click
        ' aufsetzen auf: Wertsicherung zurücksetzen 
        Dim ac As New hvwAllgWsFunktionen(Info)

        ' 27.01.2021, neuen Parameter, der unterscheiden läßt, ob Wertanpassungsbrief noch vorhanden ist
        ' dann Bestand zurücksetzen, ansonsten sowohl für Bestand als auch Letzter Lauf zurückstellen

        ac.WsRuecksetzen(CDate("01." & lblObjMonStat.Text), SelObjNr.Text, SelBeNr.Text, True)

        ' hier Sonderfall, wg. AutoRefresh in DatenSpeichern() -> Timerroutine
        NoGridEdit = True

        ' After WsRuecksetzen has reset the data for the first of the status month of this object
        ' and unit, NoGridEdit is kept true while AutoRefresh and VoGridSelect reload the data,
        ' and it is cleared only after both have run.
        AutoRefresh()

        ' The flag is set again before VoGridSelect so it holds for that reload, whatever state
        ' AutoRefresh leaves it in.
        NoGridEdit = True
        VoGridSelect()

        NoGridEdit = False


    End Sub
    ''' <summary>
    ''' Lets the user pick an index date for the current grid row, writes that date and the matching
    ''' index value into the row's BeWertsDaten record, and then reloads the grid; the dialog is
    ''' created before the Try so that the Finally block can dispose it on every path.
    ''' </summary>
    Private Sub IndexAuswahl()
        Dim IdxAusw As New hvwAuswahlhilfen.frmIndex
        Try
            If grdWertsicherung.CurrentRow Is Nothing Then
                Exit Sub
            End If

            Dim RowIdx As Integer = grdWertsicherung.CurrentRow.Index
            ' The count check ends the method when the grid does not report the row as selected
            ' after it has been marked.
            grdWertsicherung.Rows(RowIdx).Selected = True

            If grdWertsicherung.SelectedRows.Count = 0 Then
                Exit Sub
            End If

            IdxAusw.init(Info)
            IdxAusw.ShowDialog()
            ' A Nothing result means the dialog closed without a choice; the chosen value is used
            ' as a date string in the DATEVALUE lookup and is stored in the index date column.
            If IdxAusw.ausgewählteNummer Is Nothing Then
                Exit Sub
            End If

            ' IndexArt prüfen und ggfs abbrechen
            Dim indexArtIstLeer As Boolean = False
            ' WsData is loaded with the current grid row's record.
            WsData = WsCon.abfrageAusführen("SELECT * FROM BeWertsDaten WHERE BeWsObjNr = " & CInt(SelObjNr.Text) & " AND BeWsBeNr = " & CInt(SelBeNr.Text) & " AND BeWsPoNr = " & CInt(grdWertsicherung.Rows(RowIdx).Cells(1).Value))
            If WsData.Rows.Count = 0 Then
                Exit Sub
            End If
            ' A DBNull or zero index kind stops the edit and moves the selection to the index kind
            ' cell, because the index value column is chosen by that number.
            If IsDBNull(WsData.Rows(0)("BeWsIndexArt")) Then
                indexArtIstLeer = True
            ElseIf WsData.Rows(0)("BeWsIndexArt") = 0 Then
                indexArtIstLeer = True
            End If
            If indexArtIstLeer = True Then
                MsgBox("Sie haben keine Indexart angegeben. Wählen Sie bitte zuerst einen Verbraucherpreis-Index aus und wiederholen Sie anschließend die Eingabe.", MsgBoxStyle.Information, "keine Indexzuordnung")
                grdWertsicherung.Rows(RowIdx).Cells("colWsIndArt").Selected = True
                Exit Sub
            End If
            ' The index kind picks the column of AllgIndexTabelle; for example, kind 3 reads
            ' AllgIndex3 from the row whose date equals the chosen date, and single quotes in the
            ' chosen value are doubled for the SQL literal.
            Dim IndexArt As String = WsData.Rows(0)("BeWsIndexArt")

            ' passenden Indexwert zur Indexart besorgen
            IxData = IxCon.abfrageAusführen("SELECT AllgIndex" & IndexArt & " FROM AllgIndexTabelle WHERE AllgIndDatum = datevalue('" & IdxAusw.ausgewählteNummer.Replace("'", "''") & "')")

            ' Without an index row for that date, nothing is written.
            If IxData.Rows.Count = 0 Then
                Exit Sub
            End If

            'InputFelder
            inpBeLtztIndex.Text = IxData.Rows(0)("AllgIndex" & IndexArt)
            'WsData Rows update und Speichern mit Refresh
            WsData.Rows(0).Item("BeWsLtztIndex") = IxData.Rows(0)("AllgIndex" & IndexArt)
            ' The input field and the record both get the looked-up value; EndCurrentEdit commits
            ' pending binding edits on WsData before WsCon.update saves them.
            WsData.Rows(0).Item("BeWsLtztIndexDatum") = IdxAusw.ausgewählteNummer
            BindingContext(WsData).EndCurrentEdit()
            WsCon.update()

            ' After a short pause the grid is rebuilt from the stored records, which also
            ' refreshes the Alt* reference values.
            System.Threading.Thread.Sleep(250)

            WertsicherungGridSelect()

        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in IndexAuswahl"
            err.VbStandardFehler(ex)
        Finally
            If Not IsNothing(IdxAusw) Then
                IdxAusw.Dispose()
                IdxAusw = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns False when the current row's review month, last index, index date, tolerance and
    ''' index kind, as displayed, all equal the Alt* values from the last reload, and True as soon
    ''' as one differs. The comparison uses display forms: the last index as two-decimal text, the
    ''' date as MM.yyyy or empty, tolerance and review month as numbers, and the index kind as its
    ''' combobox text. The Alt* values come from the first grid row.
    ''' </summary>
    Private Function IsGridStillInEditMode() As Boolean
        ' Checkt, ob in der Row an aktueller Stelle bereits ein Wert im Grid für die Wertsicherung eingetragen ist oder nicht
        ' 24.06.2021
        Dim rowIndex As Integer = grdWertsicherung.CurrentCell.RowIndex
        Dim prfMonatFromGrid As String = grdWertsicherung.Rows(rowIndex).Cells(6).Value
        Dim lastIndexFromGrid As String = grdWertsicherung.Rows(rowIndex).Cells(7).Value
        Dim dateIndexValueFromGrid As String = grdWertsicherung.Rows(rowIndex).Cells(8).Value
        Dim tolproz As String = grdWertsicherung.Rows(rowIndex).Cells(9).Value
        Dim vpiAktuell As String = grdWertsicherung.Rows(rowIndex).Cells(5).Value

        If FormatNumber(AltIndexBetrag, 2) = lastIndexFromGrid And
           If(AltIndexDatum <= DateValue("30.12.1899"), "", Format(AltIndexDatum, "MM.yyyy")) = dateIndexValueFromGrid And
           CDbl(AltTolProz) = CDbl(tolproz) And
           AltPrfMon = CDbl(prfMonatFromGrid) And
           colWsIndArt.Items.Item(indexVPI) = vpiAktuell Then

            ' Daten wurden in Row noch nicht eingegeben, Current Row befindet sich nicht im Edit-Modus
            Return False
        End If
        ' Es wurden auf der Current Row Daten eingegeben, befindet sich im Edit-Modus
        Return True
    End Function

    ''' <summary>
    ''' Returns True only when an index table row exists for the given date and its value in the
    ''' given index kind's column differs from the given amount. For example, a stored 105.30
    ''' against an amount of 106.00 gives True, and 105.30 gives False. An all-zero input with the
    ''' sentinel date, a missing row or an equal value all return False, and the lookup overwrites
    ''' IxData.
    ''' </summary>
    Private Function IsWSIndexUserDefined(ByVal grdIndexArt As Integer, ByVal grdWsBetrag As Decimal, ByVal grdWsDatum As Date) As Boolean
        ' Checkt, ob ein WS-Wert vom User bewusst gesetzt wurde, oder durch die automatische WS aufgrund der Grunddaten etc
        ' 15.11.2021
        If grdIndexArt = 0 And grdWsBetrag = 0 And grdWsDatum = CDate("30.12.1899") Then
            ' unklar
            Return False
        End If

        IxData = IxCon.abfrageAusführen("Select AllgIndDatum, AllgIndex" & grdIndexArt & " " &
                                        "FROM AllgIndexTabelle " &
                                        " WHERE AllgIndDatum = datevalue('" & grdWsDatum.ToString & "')")

        If IxData.Rows.Count = 0 Then
            ' unklar
            Return False
        Else
            ' Row vorhanden, prüfe jetzt den Betrag
            If Convert.ToDecimal(IxData.Rows(0)(1).ToString) = grdWsBetrag Then
                ' unklar
                Return False
            Else
                ' Wert unterscheidet sich vom hinterlegten Wert, somit vom Benutzer eingegeben bzw überschrieben
                Return True
            End If
        End If
    End Function

    ''' <summary>
    ''' Shows the current pixel widths of seven grid columns in a message box.
    ''' </summary>
    Private Sub cmdWsSpaltengrößeAusgeben_Click(sender As Object, e As EventArgs) Handles cmdWsSpaltengrößeAusgeben.Click
        MsgBox("variante: " & colWsVariante.Width & vbCrLf &
               "indexart: " & colWsIndArt.Width & vbCrLf &
               "prüfmon: " & colWsPrüfmon.Width & vbCrLf &
               "ltztind: " & colWsLtztInd.Width & vbCrLf &
               "ltztindmon: " & colWsLtztIndMon.Width & vbCrLf &
               "tolproz: " & colWsTolProz.Width & vbCrLf &
               "blrichtw: " & colWsBlRichtw.Width)
    End Sub

    ''' <summary>
    ''' Opens the SAP dialog modally for the current BnData row and the address name shown on the
    ''' form, then saves the form's data through DatenSpeichern however the dialog was closed.
    ''' </summary>
    Private Sub mnuSAP_Click(sender As Object, e As EventArgs) Handles mnuSAP.Click
        Dim dlg As New frmSAP
        dlg.init(Info)
        dlg.BeRow = BnData.Rows(DataPositionBn)
        dlg.adressName = lblAdressenObjekt.AdressName
        dlg.ShowDialog()
        DatenSpeichern()
    End Sub

    ''' <summary>
    ''' Takes a gross amount and returns it net of VAT for one row of grdVorschr. Rate and code both
    ''' come from cell 7 when it holds a value; otherwise they come from the unit's BnMwstProzent
    ''' and the first PoData row's PoMwstProz.
    ''' </summary>
    Private Function PoBetragMwstCalc(ByVal PoBetragUber As Decimal, ByVal rowIndex As Integer) As Decimal

        Dim BeMwstSatz As Decimal
        Dim PoMwstProz As Long

        If Not IsDBNull(grdVorschr.Rows(rowIndex).Cells(7).Value) Then
            BeMwstSatz = CDec(grdVorschr.Rows(rowIndex).Cells(7).Value)
            PoMwstProz = CLng(grdVorschr.Rows(rowIndex).Cells(7).Value)
        Else
            BeMwstSatz = CDec(BnData.Rows(DataPositionBn).Item("BnMwstProzent"))
            PoMwstProz = CLng(PoData.Rows(0).Item("PoMwstProz"))
        End If

        ' Code 99 uses the unit rate, code 98 uses the unit rate only when it is zero and a fixed
        ' 20 otherwise, and any other code is itself the percentage. The net amount is gross minus
        ' gross/(100+rate)×rate; for example, 120 at rate 20 gives 120 − 20 = 100.
        If PoMwstProz = 99 Then
            PoBetragUber = PoBetragUber - (PoBetragUber / (100 + BeMwstSatz)) * BeMwstSatz
        ElseIf PoMwstProz = 98 Then
            If BeMwstSatz = 0 Then
                ' With a zero rate the formula leaves the amount unchanged.
                PoBetragUber = PoBetragUber - (PoBetragUber / (100 + BeMwstSatz)) * BeMwstSatz
            Else
                BeMwstSatz = 20
                PoBetragUber = PoBetragUber - (PoBetragUber / (100 + BeMwstSatz)) * BeMwstSatz
            End If
        Else
            PoBetragUber = PoBetragUber - (PoBetragUber / (100 + PoMwstProz)) * PoMwstProz
        End If

        Return PoBetragUber

    End Function

    ''' <summary>
    ''' Remembers the index before the user changes it, so that SelectionChangeCommitted can restore
    ''' it when the new choice is rejected.
    ''' </summary>
    Private Sub cmbBnVorschreibArtSymbol_Click(sender As Object, e As EventArgs) Handles cmbBnVorschreibArtSymbol.Click
        'und vor Wechsel den letzten Wert der Combobox speichern
        AltVoArtSymbolKz = cmbBnVorschreibArtSymbol.SelectedIndex

    End Sub

    Private Sub cmbBnVorschreibArtSymbol_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles cmbBnVorschreibArtSymbol.SelectionChangeCommitted

        Try
            '16.10.2020, fixe BugFiX
            If disItems.Count = 0 Then
                Exit Sub
            End If

            ' Only a choice flagged in booldisItems is checked, and the disabled list is refreshed
            ' from the combobox first. With more than one disabled item the selection is forced to
            ' index 4; otherwise a choice of index 4 itself is rejected and the remembered index
            ' is restored.
            If booldisItems.Item(cmbBnVorschreibArtSymbol.SelectedIndex) = True Then
                disItems = cmbBnVorschreibArtSymbol.DisabledItems
                If disItems.Count > 1 Then
                    MsgBox("Die Änderung der Vorschreibungsart auf " & cmbBnVorschreibArtSymbol.SelectedItem.ToString & " ist an dieser Stelle nicht möglich." & vbCrLf & vbCrLf &
                        "Um die Vorschreibungsart ""Einzug"" auf eine andere zu verändern, klicken Sie auf BN-Bankverbindung, löschen dort die Bankverbindungsdaten " &
                        "o d e r stellen ""Einzug-JN"" auf Nein.", MsgBoxStyle.OkOnly, "Änderung nicht möglich")
                    cmbBnVorschreibArtSymbol.SelectedIndex = 4
                    Exit Sub
                ElseIf (cmbBnVorschreibArtSymbol.SelectedIndex = 4) Then
                    MsgBox("Die Änderung der Vorschreibungsart auf Einzug ist an dieser Stelle nicht möglich." & vbCrLf & vbCrLf &
                        "Um die Vorschreibungsart ""Einzug"" zu erhalten, klicken Sie auf BN-Bankverbindung, eröffnen dort gültige Bankverbindungsdaten " &
                        "u n d stellen ""Einzug-JN"" auf Ja.", MsgBoxStyle.OkOnly, "Änderung nicht möglich")
                    cmbBnVorschreibArtSymbol.SelectedIndex = AltVoArtSymbolKz
                End If

            End If
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in cmbBnVorschreibArtSymbol_SelectionChangeCommitted"
            err.VbStandardFehler(ex)
        End Try

    End Sub


    Private Sub cmbBnVorschreibArtSymbol_SelectedIndexChanged(sender As Object, e As EventArgs)

        ' Writes the selected index straight into the current BnData row, commits the binding edit
        ' and saves through BnCon at once, so each change is stored without waiting for
        ' DatenSpeichern.
        BnData.Rows(DataPositionBn).Item("BnVorschreibArtSymbol") = cmbBnVorschreibArtSymbol.SelectedIndex
        BindingContext(BnData).EndCurrentEdit()
        BnCon.update()

    End Sub

End Class
