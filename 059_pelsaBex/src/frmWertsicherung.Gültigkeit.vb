' Validates an optional "valid from" month and collects report rows for objects whose month status
' lags and for booking errors. It also keeps an in-memory table of per-position values, fills zero
' last-index values from the general index table, and turns data rows into comma-separated value
' lists for SQL statements. The month is checked twice: GültigAbDatumIsValid tests the format and
' the limit against Info.Monatsstatus, and GültigAbDatumIsValidBeiObjMonStatus tests it against
' the first row of ObjData. BuildTempTable must run before AddTempTableRow or
' GetCurrentTempTableRow, because both work on WsPosten. Closing the form closes both database
' connections.
Imports JetOleDb
Imports quariRa.hvwSharedConstants
Imports hvwDbAccessor
Imports hvwDbAccessor.DbAccessor
Imports hvwAllgError
Imports quariRa.AllgemeineFunktionen
Imports hvwEventLogging
Imports ReportFontSubs
Partial Public Class frmWertsicherung
    Inherits quariRa.hvwStandardForm


    ''' <summary>
    ''' Header label of the valid-from input; the checkbox handler switches its Enabled state
    ''' together with the input.
    ''' </summary>
    Friend WithEvents lblGueltigAbDatHeader As Label


    ''' <summary>
    ''' Returns True when the valid-from option is off or the entered month parses and lies at most
    ''' three months after Info.Monatsstatus. Any exception is logged and yields False, so errors
    ''' count as invalid.
    ''' </summary>
    Private Function GültigAbDatumIsValid() As Boolean
        Try
            'prüft, ob das Datumsformat stimmt
            'prüft, ob die Differenz zum MonatsstatusDatum bei max 3 Monate liegt
            'Saisoncheck erfolgt später - beim Start der Ermittlung

            If chkMitGueltigAbDatum.Checked = False Then
                Return True
            End If

            ' The input holds only month and year, so "01." is put in front to make the first day
            ' of that month; IsDate and CDate parse with the current culture, so this day.month
            ' order depends on it.
            If IsDate("01." & inpGueltigAbDatum.Text) = False Then
                ' The reset to the month status named in the message is not done here; the
                ' function only shows a 5000 ms balloon and returns False.
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Ungültiges Datumsformat erkannt (Gültig-Ab Datum). " & vbCrLf &
                                                  "Datum wird auf Monatsstatus rückgesetzt", ToolTipIcon.Error)
                Return False
            Else
                ' Only an upper limit is checked, and DateDiff counts month boundaries, so the day
                ' plays no part. With the status in month 1, input month 4 gives 3 and passes,
                ' month 5 gives 4 and fails. An earlier month gives a negative value and passes.
                If DateDiff(DateInterval.Month, Info.Monatsstatus, CDate("01." & inpGueltigAbDatum.Text)) > 3 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Das Gültig-Ab Datum darf maximal 3 Monate in der Zukunft liegen. " & vbCrLf &
                                                  "Datum wird auf Monatsstatus rückgesetzt", ToolTipIcon.Error)
                    Return False
                End If
            End If
            Return True
        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in DifferenzTageKleiner15"
            err.VbStandardFehler(ex)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Compares the entered month with ObjHvStatusDatum of the first row in ObjData, not a row
    ''' looked up by objNr; objNr only appears in the message. ObjData must already hold the
    ''' object's row. An empty table or unparseable input throws, is logged and returns False.
    ''' </summary>
    Private Function GültigAbDatumIsValidBeiObjMonStatus(objNr As Integer) As Boolean
        Try
            Dim PruefStatusDatum As DateTime = ObjData.Rows(0)("ObjHvStatusDatum")

            ' A negative difference means the valid-from month lies before the object's status
            ' month. The same month gives 0 and is accepted.
            If DateDiff(DateInterval.Month, PruefStatusDatum, CDate("01." & inpGueltigAbDatum.Text)) < 0 Then
                MsgBox("Gültig-Ab Datum darf nicht kleiner als der Monatsstatus sein. " & vbCrLf &
                       "Objektnummer: " & funktionen.FormatierteObjNr(objNr) & " wird nicht verarbeitet.", vbExclamation, "ungültiges Gültig-Ab-Datum")
                Return False
            End If
            Return True

        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in DifferenzTageKleiner15"
            err.VbStandardFehler(ex)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Enables the input and its header only while the option is checked, and moves the focus to
    ''' the input when it is switched on.
    ''' </summary>
    Private Sub chkMitGueltigAbDatum_CheckedChanged(sender As Object, e As EventArgs) Handles chkMitGueltigAbDatum.CheckedChanged
        inpGueltigAbDatum.Enabled = chkMitGueltigAbDatum.Checked
        lblGueltigAbDatHeader.Enabled = chkMitGueltigAbDatum.Checked

        If chkMitGueltigAbDatum.Checked = True Then
            inpGueltigAbDatum.Focus()
        End If

    End Sub


    ''' <summary>
    ''' Appends one report row per returned object to ÜbergabeTabelleObjekteAndererMonstat. A
    ''' Nothing or empty result adds nothing, and errors are logged without being passed on.
    ''' </summary>
    Private Sub ProtokolliereObjekteMitAnderemMonatsstatus(objNr As Integer)
        Dim anderMonStatusObjekte As DataTable
        Try
            anderMonStatusObjekte = GetObjekteMitAnderemMonatsstatus(objNr)

            If anderMonStatusObjekte Is Nothing OrElse anderMonStatusObjekte.Rows.Count = 0 Then
                Exit Sub
            End If

            'Ausgabezeile(n) für ListLabel klarmachen
            For Each objekt As DataRow In anderMonStatusObjekte.Rows
                ErstelleAndererMonatsstatusZeile(objekt)
            Next objekt

        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in ObjekteMitAnderemMonatsstatus"
            err.VbStandardFehler(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Selects the object's rows that are still valid at the month status and whose status date
    ''' lies more than six months before it. With the status in month 12, von is month 6: a row with
    ''' status month 5 is returned, one with month 6 is not, because the comparison is strict.
    ''' Returns Nothing on error, which the caller treats as no rows.
    ''' </summary>
    Private Function GetObjekteMitAnderemMonatsstatus(objNr As Integer) As DataTable
        Dim von As DateTime
        Try
            von = DateAdd(DateInterval.Month, -6, Info.Monatsstatus)

            Dim sqlStmt As String = "SELECT * FROM ObjDaten " &
                                    " WHERE ObjNummer = " & objNr &
                                    " AND ObjGueltigBisDatum >= DATEVALUE('" & Info.Monatsstatus.ToShortDateString & "') " &
                                    " AND ObjHVStatusDatum < DATEVALUE('" & von & "') ORDER BY ObjNummer;"
            Return dbMandant.GetDatenAsDataTable(sqlStmt)

        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in ErstelleListLabelZeile"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Copies one ObjDaten row into the report table. Both dates are shown only as "MM.yyyy", and
    ''' failures are logged, so that row is then missing from the report.
    ''' </summary>
    Private Sub ErstelleAndererMonatsstatusZeile(objekt As DataRow)
        Try
            Dim newRow As DataRow = ÜbergabeTabelleObjekteAndererMonstat.NewRow

            ' Pads the object number to five digits, e.g. 42 becomes "00042".
            newRow("ObjNr") = Format(objekt("ObjNummer"), "00000")
            newRow("ObjBezeichnung") = objekt("ObjBezeichnung")
            newRow("ObjAnschrift") = objekt("ObjAnschrift")
            newRow("ObjPlz") = objekt("ObjPlz")
            newRow("ObjOrt") = objekt("ObjOrt")

            ' Month uses "D2" and year "D4", so month 3 is written as "03" followed by the
            ' four-digit year.
            newRow("ObjHvStatusDatum") = CDate(objekt("ObjHvStatusDatum")).Month.ToString("D2") & "." & CDate(objekt("ObjHvStatusDatum")).Year.ToString("D4")

            ' Both the Access/OLE zero date and any date beyond the upper bound in this condition
            ' are shown as "n/a" instead of a month.
            If CDate(objekt("ObjGueltigBisDatum")) = CDate("30.12.1899") _
                OrElse CDate(objekt("ObjGueltigBisDatum")) > CDate("30.11.2099") Then
                newRow("ObjGültigBisDatum") = "n/a"
            Else
                newRow("ObjGültigBisDatum") = CDate(objekt("ObjGueltigBisDatum")).Month.ToString("D2") & "." & CDate(objekt("ObjGueltigBisDatum")).Year.ToString("D4")
            End If

            ÜbergabeTabelleObjekteAndererMonstat.Rows.Add(newRow)

        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in ErstelleListLabelZeile"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Builds one row of the error report from a unit row and a VO row. The description is taken
    ''' from the form field fehlerText, so the caller must set it before the call.
    ''' </summary>
    Private Sub ErstelleFehlerProtokollZeile(bestandsEinheit As DataRow, voRow As DataRow)
        Try
            Dim newRow As DataRow = ÜbergabeTabelleBeFehlerReport.NewRow

            ' Numbers are zero-padded to fixed widths: object 5, unit 4, position 3 digits, e.g.
            ' position 7 becomes "007".
            newRow("ObjNr") = Format(bestandsEinheit("BeObjNr"), "00000")
            newRow("BeNr") = Format(bestandsEinheit("BeBeNr"), "0000")
            newRow("PoNr") = Format(voRow("VoPoNr"), "000")
            newRow("BeAnschrift") = bestandsEinheit("BeStrasse")
            newRow("BePlz") = bestandsEinheit("BePlz")
            newRow("BeOrt") = bestandsEinheit("BeOrt")
            newRow("FehlerBeschreibung") = fehlerText

            ÜbergabeTabelleBeFehlerReport.Rows.Add(newRow)

        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in ErstelleFehlerProtokollZeile"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True at once when VoÜbernahmeInVergangenheitIstBestätigt is set. Otherwise it asks a
    ''' Yes/No question and returns True only for Yes. The function does not set that flag itself,
    ''' so the question comes on each call until something else sets it.
    ''' </summary>
    Private Function BestätigenDerVoÜbernahmeInVergangenheit(objNr As Integer, objMonatsStatus As Date, voPoAbDatum As Date) As Boolean

        If VoÜbernahmeInVergangenheitIstBestätigt = True Then
            Return True
        Else

            Return MsgBox("ACHTUNG: Monats-Status des Objekts '" & objNr.ToString("D5") & "' = " & vbCrLf &
                          objMonatsStatus.ToShortDateString & vbCrLf &
                          "Übernahme in Voschreibung wäre mit Datum: " & vbCrLf &
                          voPoAbDatum.ToShortDateString & vbCrLf &
                          "Das bedeutet, dass die gesetzlich vorgesehenen 14 Tage vor Inkrafttreten der neuen Vorschreibung, nicht eingehalten werden können. " & vbCrLf & vbCrLf &
                          "Soll die Wertsicherung dennoch in die VO übernommen, dann bestätigen Sie bitte mit 'JA'.", MsgBoxStyle.Exclamation Or vbYesNo, "Übernahme in Vorschreibung") = MsgBoxResult.Yes
        End If

    End Function

    ''' <summary>
    ''' Creates a new, empty WsPosten, so each call drops all rows collected before. The three key
    ''' columns and WsJaNein and Prozent are Int32, the two amounts Decimal.
    ''' </summary>
    Private Sub BuildTempTable()
        Try
            'temporäre Datei 
            WsPosten = New DataTable("WsPosten")
            With WsPosten
                'erste Spalte, 
                .Columns.Add(New DataColumn("ObjNr", System.Type.GetType("System.Int32")))
                .Columns.Add(New DataColumn("BeNr", System.Type.GetType("System.Int32")))
                .Columns.Add(New DataColumn("PoNr", System.Type.GetType("System.Int32")))
                .Columns.Add(New DataColumn("WsJaNein", System.Type.GetType("System.Int32")))
                .Columns.Add(New DataColumn("Betrag", System.Type.GetType("System.Decimal")))
                .Columns.Add(New DataColumn("MwstBetrag", System.Type.GetType("System.Decimal")))
                .Columns.Add(New DataColumn("Prozent", System.Type.GetType("System.Int32")))
            End With

        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in BuildTempTable"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Appends a row for the given object, unit and position with all values set to zero. It does
    ''' not check for duplicates; GetCurrentTempTableRow does that before calling it.
    ''' </summary>
    Private Sub AddTempTableRow(beRow As DataRow, poNr As Integer)
        Try
            Dim newRow As DataRow = WsPosten.NewRow

            newRow("ObjNr") = beRow("BeObjNr")
            newRow("BeNr") = beRow("BeBeNr")
            newRow("PoNr") = poNr
            newRow("WsJaNein") = 0
            newRow("Betrag") = 0
            newRow("MwstBetrag") = 0
            newRow("Prozent") = 0

            WsPosten.Rows.Add(newRow)

        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in AddTempTableRow"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Get-or-create by the key object, unit and position: returns the first match or appends a
    ''' zeroed row. The new row is read back as the last row, because Rows.Add appends at the end.
    ''' </summary>
    Private Function GetCurrentTempTableRow(beRow As DataRow, poNr As Integer) As DataRow
        Try
            Dim ele() As DataRow
            ' The filter is an ADO.NET expression built from the integer key values; an empty sort
            ' string keeps the table order.
            ele = WsPosten.Select("ObjNr = " & beRow("BeObjNr") & " AND BeNr = " & beRow("BeBeNr") & " AND PoNr = " & poNr, "")

            If ele.Length > 0 Then
                Return ele(0)
            Else
                AddTempTableRow(beRow, poNr)
                Return WsPosten.Rows(WsPosten.Rows.Count - 1)
            End If

        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in GetCurrentTempTableRow"
            err.VbStandardFehler(ex)
            ' On error a detached row is returned; it belongs to no table, so values written to it
            ' are not stored in WsPosten.
            Return WsPosten.NewRow
        End Try
    End Function


    ''' <summary>
    ''' For each BeWertsDaten position whose last index is 0 but has an index type, a variant and a
    ''' set last-index date, it looks for the index table row of exactly that date. If found, the
    ''' value from that index type's column is written to BeWsLtztIndex. Positions without a match
    ''' stay at 0. The index table is loaded outside the Try, and an empty table ends the method
    ''' before any update.
    ''' </summary>
    Private Sub Aktualisiere0erIndexwerte()
        Dim indexDaten As DataTable
        Dim wsObjekte As DataTable

        indexDaten = dbAllg.GetDatenAsDataTable("SELECT * FROM AllgIndexTabelle ORDER BY AllgIndDatum;")

        If indexDaten Is Nothing OrElse indexDaten.Rows.Count = 0 Then
            Exit Sub
        End If

        Try
            Dim SaisonHat0erIndex As Boolean = False
            Dim currIndexFeld As String

            wsObjekte = dbMandant.GetDatenAsDataTable("SELECT * FROM BeWertsDaten " &
                                                      " WHERE BeWsLtztIndex = 0 AND BeWsIndexArt > 0 " &
                                                      " AND BeWsVariante > 0 AND BeWsLtztIndexDatum > DATEVALUE('" & CDate("30.12.1899") & "') " &
                                                      " ORDER BY BeWsObjNr, BeWsBeNr, BeWsPoNr")


            For Each dr As DataRow In wsObjekte.Rows
                'datum der Werteingabe in SqlFormat konvertieren,
                Dim currLtztIndexDatum = CDate(dr("BeWsLtztIndexDatum"))
                ' Date literals between # in DataTable.Select are read in invariant month/day/year
                ' order, so the date is built as M/d/yyyy rather than in the culture format.
                Dim currDatum As String = currLtztIndexDatum.Month.ToString & "/" & currLtztIndexDatum.Day.ToString & "/" & currLtztIndexDatum.Year.ToString
                ' The column name comes from the index type, e.g. type 2 selects "AllgIndex2". If
                ' no such column exists, Select throws, and the outer Catch ends the loop for all
                ' remaining positions.
                currIndexFeld = "AllgIndex" & dr("BeWsIndexArt").ToString
                'indexDatum anhand ltztIndexDatum finden
                Dim indexTabelleFound() As DataRow = indexDaten.Select("AllgIndDatum = #" & currDatum & "# AND " & currIndexFeld & " <> 0")

                If indexTabelleFound Is Nothing OrElse indexTabelleFound.Length = 0 Then
                    Continue For
                ElseIf indexTabelleFound(0).IsNull(currIndexFeld) OrElse indexTabelleFound(0)(currIndexFeld) = 0 Then
                    Continue For
                Else
                    ' The update uses object, unit and position as its key, so it changes every
                    ' BeWertsDaten row with that key. The value is formatted by
                    ' FormatBetragForQueryString.
                    Dim sqlStmt As String = "UPDATE BeWertsDaten " &
                                            " SET BeWsLtztIndex = " & FormatBetragForQueryString(indexTabelleFound(0)(currIndexFeld)) &
                                            " WHERE BeWsObjNr = " & dr("BeWsObjNr") &
                                            " AND BeWsBeNr = " & dr("BeWsBeNr") &
                                            " AND BeWsPoNr = " & dr("BeWsPoNr")

                    dbMandant.ChangeDaten(sqlStmt, Nothing)
                End If
            Next dr


        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in Aktualisiere0erIndexwerte"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Loads tenant rows with a move-out date on or after the month status or with no move-out
    ''' date. It builds "object/unit/tenant" strings from them and passes these to
    ''' Auswahl.setAuswahlListe.
    ''' </summary>
    Private Sub btnTestAuswahl_Click(sender As Object, e As EventArgs) Handles btnTestAuswahl.Click
        Dim ObjektData As DataTable = dbMandant.GetDatenAsDataTable("SELECT * FROM BestandnehmerDaten" &
                            " WHERE BnAuszugsDatum >= DATEVALUE('" & Info.Monatsstatus.ToShortDateString & "')" &
                            " OR BnAuszugsDatum = #00:00:00#" &
                            " ORDER BY BnObjNr, BnBeNr;")

        Dim auswahlListe As New List(Of String)
        Dim eineAuswahlZeile As String = ""

        ' With fewer than 100 rows the handler ends without setting a list; otherwise exactly the
        ' first 49 rows, indexes 0 to 48, are used.
        If ObjektData.Rows.Count < 100 Then Exit Sub

        For i = 0 To 48
            Dim bnRow = ObjektData.Rows(i)
            eineAuswahlZeile = bnRow("BnObjNr").ToString & "/" & bnRow("BnBeNr").ToString & "/" & bnRow("BnBnNr").ToString
            auswahlListe.Add(eineAuswahlZeile)
        Next i

        Auswahl.setAuswahlListe(auswahlListe)
    End Sub

    ''' <summary>
    ''' Closes each connection only if it was created, so closing the form before they exist does
    ''' not throw.
    ''' </summary>
    Private Sub frmWertsicherung_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        If dbMandant IsNot Nothing Then dbMandant.DbClose()
        If dbAllg IsNot Nothing Then dbAllg.DbClose()
    End Sub


    ''' <summary>
    ''' Builds a comma-separated value list from columns 0 to 24 in column order, so the order must
    ''' match the column list of the statement that uses it. Integer columns go in as plain text,
    ''' amounts through FormatBetragForQueryString, dates through FormatDatumForQueryString. On
    ''' error it logs and returns an empty string.
    ''' </summary>
    Private Function ConvertIv1FieldsIntoString(newRow As DataRow) As String
        Try
            Dim fieldValuesAsString As String = newRow(0).ToString & ", "
            fieldValuesAsString &= newRow(1).ToString & ", "
            fieldValuesAsString &= newRow(2).ToString & ", "
            fieldValuesAsString &= newRow(3).ToString & ", "
            fieldValuesAsString &= newRow(4).ToString & ", "
            'Fläche
            fieldValuesAsString &= FormatBetragForQueryString(newRow(5)) & ", "
            fieldValuesAsString &= FormatDatumForQueryString(newRow(6).ToString) & ", "
            fieldValuesAsString &= FormatBetragForQueryString(newRow(7).ToString) & ", "
            ' The category is read by name, not by index, and written as a quoted literal with
            ' single quotes doubled, e.g. Kat'A becomes 'Kat''A'. A null gives an empty literal
            ' ''.
            If newRow.IsNull("IvKategorie") Then
                fieldValuesAsString &= "'', "
            Else
                fieldValuesAsString &= "'" & Replace(CStr(newRow("IvKategorie")), "'", "''") & "', "
            End If
            'Wohnungswert/m2
            fieldValuesAsString &= "'" & FormatBetragForQueryString(newRow(9).ToString) & "', "
            fieldValuesAsString &= FormatDatumForQueryString(newRow(10).ToString) & ", "
            fieldValuesAsString &= FormatBetragForQueryString(newRow(11).ToString) & ", "
            fieldValuesAsString &= FormatBetragForQueryString(newRow(12).ToString) & ", "
            fieldValuesAsString &= FormatBetragForQueryString(newRow(13).ToString) & ", "
            fieldValuesAsString &= FormatBetragForQueryString(newRow(14).ToString) & ", "
            fieldValuesAsString &= FormatBetragForQueryString(newRow(15).ToString) & ", "
            fieldValuesAsString &= FormatBetragForQueryString(newRow(16).ToString) & ", "
            fieldValuesAsString &= FormatBetragForQueryString(newRow(17).ToString) & ", "
            fieldValuesAsString &= FormatDatumForQueryString(newRow(18).ToString) & ", "
            fieldValuesAsString &= FormatDatumForQueryString(newRow(19).ToString) & ", "
            fieldValuesAsString &= FormatBetragForQueryString(newRow(20).ToString) & ", "
            fieldValuesAsString &= FormatBetragForQueryString(newRow(21).ToString) & ", "
            fieldValuesAsString &= FormatBetragForQueryString(newRow(22).ToString) & ", "
            ' Column 23 is written without formatting, like the leading integer columns.
            fieldValuesAsString &= newRow(23).ToString & ", "
            fieldValuesAsString &= FormatDatumForQueryString(newRow(24).ToString)

            Return fieldValuesAsString

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in ConvertIv1FieldsIntoString"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Builds the value list for columns 0 to 10 of the second table. Columns 3 to 5 are amounts, 9
    ''' and 10 dates, the others plain text. On error it returns an empty string.
    ''' </summary>
    Private Function ConvertIv2FieldsIntoString(newRow As DataRow) As String
        Try
            Dim fieldValuesAsString As String = newRow(0).ToString & ", "

            fieldValuesAsString &= newRow(1).ToString & ", "
            fieldValuesAsString &= newRow(2).ToString & ", "
            fieldValuesAsString &= FormatBetragForQueryString(newRow(3)) & ", "
            fieldValuesAsString &= FormatBetragForQueryString(newRow(4)) & ", "
            fieldValuesAsString &= FormatBetragForQueryString(newRow(5)) & ", "
            fieldValuesAsString &= newRow(6).ToString & ", "

            ' The kind flag is read by name and quoted with single quotes doubled; a null becomes
            ' ''.
            If newRow.IsNull("Iv2PoArtKennz") Then
                fieldValuesAsString &= "'', "
            Else
                fieldValuesAsString &= "'" & Replace(CStr(newRow("Iv2PoArtKennz")), "'", "''") & "', "
            End If

            fieldValuesAsString &= newRow(8).ToString & ", "
            fieldValuesAsString &= FormatDatumForQueryString(newRow(9)) & ", "
            fieldValuesAsString &= FormatDatumForQueryString(newRow(10))

            Return fieldValuesAsString

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in ConvertIv2FieldsIntoString"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function


    ''' <summary>
    ''' Same layout as ConvertIv1FieldsIntoString but moved one place to the right by an extra
    ''' leading column, giving 26 values from 0 to 25. The category is read as SubIvKategorie and
    ''' the quoted amount sits at index 10.
    ''' </summary>
    Private Function ConvertIv1FieldsIntoStringSubBn(newRow As DataRow) As String
        Try
            Dim fieldValuesAsString As String = newRow(0).ToString & ", "
            fieldValuesAsString &= newRow(1).ToString & ", "
            fieldValuesAsString &= newRow(2).ToString & ", "
            fieldValuesAsString &= newRow(3).ToString & ", "
            fieldValuesAsString &= newRow(4).ToString & ", "
            fieldValuesAsString &= newRow(5).ToString & ", "
            'Fläche
            fieldValuesAsString &= FormatBetragForQueryString(newRow(6)) & ", "
            fieldValuesAsString &= FormatDatumForQueryString(newRow(7).ToString) & ", "
            fieldValuesAsString &= FormatBetragForQueryString(newRow(8).ToString) & ", "
            If newRow.IsNull("SubIvKategorie") Then
                fieldValuesAsString &= "'', "
            Else
                fieldValuesAsString &= "'" & Replace(CStr(newRow("SubIvKategorie")), "'", "''") & "', "
            End If
            'Wohnungswert/m2
            fieldValuesAsString &= "'" & FormatBetragForQueryString(newRow(10).ToString) & "', "
            fieldValuesAsString &= FormatDatumForQueryString(newRow(11).ToString) & ", "

            fieldValuesAsString &= FormatBetragForQueryString(newRow(12).ToString) & ", "
            fieldValuesAsString &= FormatBetragForQueryString(newRow(13).ToString) & ", "
            fieldValuesAsString &= FormatBetragForQueryString(newRow(14).ToString) & ", "
            fieldValuesAsString &= FormatBetragForQueryString(newRow(15).ToString) & ", "
            fieldValuesAsString &= FormatBetragForQueryString(newRow(16).ToString) & ", "
            fieldValuesAsString &= FormatBetragForQueryString(newRow(17).ToString) & ", "
            fieldValuesAsString &= FormatBetragForQueryString(newRow(18).ToString) & ", "

            fieldValuesAsString &= FormatDatumForQueryString(newRow(19).ToString) & ", "
            fieldValuesAsString &= FormatDatumForQueryString(newRow(20).ToString) & ", "
            fieldValuesAsString &= FormatBetragForQueryString(newRow(21).ToString) & ", "
            fieldValuesAsString &= FormatBetragForQueryString(newRow(22).ToString) & ", "
            fieldValuesAsString &= FormatBetragForQueryString(newRow(23).ToString) & ", "
            ' Column 24 is written unformatted, the counterpart of column 23 in the layout without
            ' the extra column.
            fieldValuesAsString &= newRow(24).ToString & ", "
            fieldValuesAsString &= FormatDatumForQueryString(newRow(25).ToString)

            Return fieldValuesAsString

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in ConvertIv1FieldsIntoStringSubBn"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function
End Class
