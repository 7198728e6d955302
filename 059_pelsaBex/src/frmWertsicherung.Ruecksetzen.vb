' Resets an indexation run for one ObjNr/BeNr pair. It restores the previous index and index date
' on the BeWertsDaten positions from the Iv1Data records and re-creates Vo periods with the old
' amounts from Iv2Data through hvwVoAktualisieren_NeueDBCON. It copies the new amounts into
' VoData, and only after that deletes the Iv1/Iv2 records from BeWertsBriefe1/2 and from the
' in-memory tables, because the restore step reads them. The form fields dbMandant, Iv1Data,
' Iv2Data, VoData, ruecksetzCounter and err are shared by all methods. The helpers turn dates and
' amounts into Jet literals, and errors are logged and answered with an empty string, False or
' Nothing.
Imports quariRa
Imports JetOleDb
Imports hvwEventLogging
Imports hvwAllgError
Imports combit
Imports hvwDbAccessor
Imports GlobaleProperties

Partial Public Class frmWertsicherung
    Inherits quariRa.hvwStandardForm

#Region "Datentabellen"

#End Region

#Region "Vergleichstests"

    ''' <summary>
    ''' Builds a comma-separated VALUES list from the row's columns by position, in the shape
    ''' InsertIntoTest expects. Positions 4 to 6 are written as amounts, 10 and 11 as date literals,
    ''' and SubIv2PoArtKennz is quoted. A DBNull in an amount or date position cannot convert to
    ''' Decimal or Date, so the catch returns "".
    ''' </summary>
    Private Function ConvertIv2FieldsIntoStringSubBn(ByVal newRow As DataRow) As String

        Try

            Dim result As String

            result = newRow(0).ToString & ", "
            result = result & newRow(1).ToString & ", "
            result = result & newRow(2).ToString & ", "
            result = result & newRow(3).ToString & ", "
            result = result & FormatBetragForQueryString(newRow(4)) & ", "
            result = result & FormatBetragForQueryString(newRow(5)) & ", "
            result = result & FormatBetragForQueryString(newRow(6)) & ", "
            result = result & newRow(7).ToString & ", "
            ' A null code is written as an empty quoted literal, so the value count and column
            ' order stay the same.
            If newRow.IsNull("SubIv2PoArtKennz") Then
                result = result & "'', "
            Else
                result += "'" & newRow("SubIv2PoArtKennz") & "'" & ", "
            End If
            result = result & newRow(9).ToString & ", "
            result = result & FormatDatumForQueryString(newRow(10)) & ", "
            result = result & FormatDatumForQueryString(newRow(11))

            ConvertIv2FieldsIntoStringSubBn = result

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in ConvertIv2FieldsIntoStringSubBn"
            err.VbStandardFehler(ex)
            ConvertIv2FieldsIntoStringSubBn = ""
        End Try

    End Function

    ''' <summary>
    ''' The INSERT has no column list, so values must match the table's column count and order
    ''' exactly. Errors are only logged, so the caller gets no sign of failure.
    ''' </summary>
    Private Sub InsertIntoTest(ByVal tabellenName As String, ByVal values As String)

        Try

            Dim strSql As String = "INSERT INTO " & tabellenName & " VALUES(" & values & ")"

            dbMandant.ChangeDaten(strSql, Nothing)

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in InsertIntoTest"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Writes month/day/year between # signs regardless of the current culture, the form that both
    ''' Jet SQL and DataTable.Select expressions read. Day 5 of month 3 in year Y gives #3/5/Y#. Any
    ''' time part is dropped.
    ''' </summary>
    Private Function FormatDatumForQueryString(ByVal dbDatum As Date) As String

        Try

            Dim fmtDatum As String
            Dim Monat, Tag, Jahr As String

            Monat = CType(dbDatum.Month, String)
            Tag = CType(dbDatum.Day, String)
            Jahr = CType(dbDatum.Year, String)

            fmtDatum = Monat & "/" & Tag & "/" & Jahr

            FormatDatumForQueryString = "#" & fmtDatum & "#"

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in Form_Load"
            err.VbStandardFehler(ex)
            FormatDatumForQueryString = ""
        End Try

    End Function

    ''' <summary>
    ''' ToString uses the current culture, so under a comma-decimal culture 1234,56 becomes 1234.56
    ''' after the Replace, a valid SQL number. Default ToString adds no group separators that could
    ''' also be affected.
    ''' </summary>
    Private Function FormatBetragForQueryString(ByVal dbBetrag As Decimal) As String

        Try

            Dim fmtBetrag As String

            fmtBetrag = dbBetrag.ToString

            FormatBetragForQueryString = fmtBetrag.Replace(",", ".")

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in Form_Load"
            err.VbStandardFehler(ex)
            FormatBetragForQueryString = ""
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Returns False early if the new index month cannot be parsed or no BeWs or Iv1 record carries
    ''' that index date. Otherwise it returns True once every qualifying position has been
    ''' processed, even if none was changed.
    ''' </summary>
    Public Function WsRuecksetzenErfolgreich(ByVal wsLetzterLauf As Date, ByVal objNr As Integer, ByVal beNr As Integer, ByVal beWsDaten As DataTable) As Boolean

        Try

            Dim newDate As Date

            ' The input field holds only month and year, and the prefix "01." makes the date the
            ' first of that month in day.month.year form.
            If Not Date.TryParse("01." & inpNeuIndexDatum.Text, newDate) Then
                Return False
            End If

            Dim fmtNeuIndexdatum As String = FormatDatumForQueryString(newDate)

            ' Used only as a guard: without a position already carrying the new index date there
            ' is nothing to reset.
            Dim beRows() As DataRow = beWsDaten.Select("BeObjNr = " & objNr & " AND BeBeNr = " & beNr & " AND BeWsLtztIndexDatum = " & fmtNeuIndexdatum, "BeObjNr, BeBeNr, BeWsPoNr")

            If beRows.Length = 0 Then
                Return False
            End If

            Dim iv1Rows() As DataRow = Iv1Data.Select("IvObjNr = " & objNr & " AND IvBeNr = " & beNr & " AND IvNeuIndexDatum = " & fmtNeuIndexdatum, "")
            Dim iv2Rows() As DataRow

            If iv1Rows.Length = 0 Then
                Return False
            End If

            Dim fmtWsLetzterLauf As String = FormatDatumForQueryString(wsLetzterLauf)

            ' Limited to positions whose BeLetzteWS is on or after the given last run, sorted by
            ' position number.
            Dim beWsRows() As DataRow = beWsDaten.Select("BeObjNr = " & objNr & " AND BeBeNr = " & beNr & " AND BeLetzteWS >= " & fmtWsLetzterLauf & " AND BeWsLtztIndexDatum = " & fmtNeuIndexdatum, "BeObjNr, BeBeNr, BeWsPoNr")

            ' Counts the Vo periods handed to NeueVoPeriode during this reset.
            ruecksetzCounter = 0

            For Each beWsRow As DataRow In beWsRows

                iv1Rows = Iv1Data.Select("IvObjNr = " & objNr & " AND IvBeNr = " & beNr & " AND IvPoNr = " & beWsRow("BeWsPoNr") & " AND IvNeuIndexDatum = " & fmtNeuIndexdatum, "")

                If iv1Rows Is Nothing Then
                    Continue For
                End If

                ' Sorted by Iv2PoAbDatum, so iv2Rows(0) is the earliest stored period of the
                ' position.
                iv2Rows = Iv2Data.Select("Iv2ObjNr = " & objNr & " AND Iv2BeNr = " & beNr & " AND Iv2PoNr = " & beWsRow("BeWsPoNr"), "Iv2PoAbDatum")

                Dim ltztIndexDatum As Date, ltztIndex As Decimal, ltztWsDatum As Date

                ' ist die Zuordnung normal, also für alle Positionen
                If iv1Rows.Length > 0 Then
                    ' With its own Iv1 record, the position's previous index, index date and last
                    ' Ws date come from the first match.
                    ltztIndexDatum = iv1Rows(0)("IvLtztIndexDatum")
                    ltztIndex = iv1Rows(0)("IvLtztIndex")
                    ltztWsDatum = iv1Rows(0)("IvLetzteWsDatum")
                Else

                    ' Without its own Iv1 record, a position is only handled if its earliest Iv2
                    ' row has kind code 46. Its previous values then come from the Iv1 record of
                    ' the paired code-2 position.
                    If iv2Rows Is Nothing OrElse iv2Rows.Length = 0 Then
                        Continue For
                    End If

                    If iv2Rows(0)("Iv2PoArtKennz") <> 46 Then
                        Continue For
                    End If

                    Dim newPoNr As Integer = beWsRow("BeWsPoNr")

                    Dim newRow As DataRow = istEinZugehoerigerHmzZumEhbPosten(objNr, beNr, newPoNr)

                    If newRow Is Nothing Then
                        Continue For
                    End If

                    ltztIndexDatum = newRow("IvLtztIndexDatum")
                    ltztIndex = newRow("IvLtztIndex")
                    ltztWsDatum = newRow("IvLetzteWsDatum")

                End If

                ' Checked before any write, so a position with no stored old amounts keeps its
                ' current index values.
                If iv2Rows Is Nothing OrElse iv2Rows.Length = 0 Then Continue For

                ' The in-memory row and the database row are set to the same values so beWsDaten
                ' matches BeWertsDaten.
                beWsRow("BeWsLtztIndex") = ltztIndex
                beWsRow("BeWsLtztIndexDatum") = ltztIndexDatum

                Dim fmtIndex As String = FormatBetragForQueryString(ltztIndex)
                Dim fmtLtztIndexDatum As String = FormatDatumForQueryString(ltztIndexDatum)

                dbMandant.ChangeDaten("UPDATE BeWertsDaten SET BeWsLtztIndex = " & fmtIndex & ", BeWsLtztIndexDatum = " & fmtLtztIndexDatum & " WHERE BeWsObjNr = " & objNr & " AND BeWsBeNr = " & beNr & " AND BeWsPoNr = " & beWsRow("BeWsPoNr"), Nothing)

                ' One Iv2 row gives one open-ended period from the last Ws date up to 31.12.2099
                ' with the old amount. Several rows each give their own period below.
                If iv2Rows.Length = 1 Then
                    Dim betrag As Decimal = iv2Rows(0)("Iv2PoBetragAlt")
                    Dim hmzVoNeu As New hvwVoAktualisieren_NeueDBCON(Info, dbMandant, False, False, False)

                    hmzVoNeu.NeueVoPeriode(ltztWsDatum, CDate("31.12.2099"), betrag, objNr, beNr, beWsRow("BeWsPoNr"), 66, -1, Nothing, Nothing, 0, 0, 0)

                    ' VoData is only adjusted when the call produced a row that is still attached
                    ' to a table.
                    If Not hmzVoNeu.updatedVoRow Is Nothing AndAlso Not hmzVoNeu.updatedVoRow.RowState = DataRowState.Detached Then

                        Dim voRows() As DataRow, voDbAbDatum As String, voDbBisDatum As String

                        voDbAbDatum = FormatDatumForQueryString(hmzVoNeu.updatedVoRow("VoPoAbDatum"))

                        voDbBisDatum = FormatDatumForQueryString(hmzVoNeu.updatedVoRow("VoPoBisDatum"))

                        ' Looks for the matching VoData row by position, object, ObjNr/BeNr,
                        ' from-date and to-date. VoPoBetrag is copied only when exactly one row
                        ' matches, otherwise VoData is left as it is.
                        voRows = VoData.Select("VoPoNr = " & beWsRow("BeWsPoNr") & " AND VoPoObjNr = " & objNr & " AND VoPoBeNr = " & beNr & " AND VoPoAbDatum >= " & voDbAbDatum & " AND VoPoBisDatum = " & voDbBisDatum, "")

                        If Not voRows Is Nothing AndAlso voRows.Length = 1 Then
                            Dim index As Integer = VoData.Rows.IndexOf(voRows(0))

                            VoData.Rows(index)("VoPoBetrag") = hmzVoNeu.updatedVoRow("VoPoBetrag")

                        Else
                            ' tue nichts
                        End If
                    Else
                        ' tue nichts
                    End If
                    hmzVoNeu = Nothing

                    ' Incremented once per position on this path, whether or not VoData was
                    ' changed.
                    Me.ruecksetzCounter += 1

                Else

                    ' Each Iv2 row becomes its own period with its own from-date, to-date and old
                    ' amount.
                    For Each row As DataRow In iv2Rows
                        Dim betrag As Decimal = row("Iv2PoBetragAlt")
                        Dim hmzVoNeu As New hvwVoAktualisieren_NeueDBCON(Info, dbMandant, False, False, False)
                        ' prüfe ob gültiges Abrechnungsdatum und Bisdatum in Row stehen
                        ' dann lege die VO lt. den Werten aus Row an

                        If row.IsNull("Iv2PoAbdatum") OrElse Not IsDate(row("Iv2PoAbdatum")) Then
                            ' Rows without a valid from-date or to-date are skipped without
                            ' creating a period and without counting.
                            Continue For
                        End If

                        If row.IsNull("Iv2PoBisdatum") OrElse Not IsDate(row("Iv2PoBisdatum")) Then
                            Continue For
                        End If

                        Dim newAbDatum As Date = row("Iv2PoAbdatum")
                        Dim newBisDatum As Date = row("Iv2PoBisdatum")

                        hmzVoNeu.NeueVoPeriode(newAbDatum, newBisDatum, betrag, objNr, beNr, beWsRow("BeWsPoNr"), 66, -1, Nothing, Nothing, 0, 0, 0)

                        If Not hmzVoNeu.updatedVoRow Is Nothing AndAlso Not hmzVoNeu.updatedVoRow.RowState = DataRowState.Detached Then

                            Dim voRows() As DataRow, voDbAbDatum As String, voDbBisDatum As String

                            voDbAbDatum = FormatDatumForQueryString(hmzVoNeu.updatedVoRow("VoPoAbDatum"))

                            voDbBisDatum = FormatDatumForQueryString(hmzVoNeu.updatedVoRow("VoPoBisDatum"))

                            voRows = VoData.Select("VoPoNr = " & beWsRow("BeWsPoNr") & " AND VoPoObjNr = " & objNr & " AND VoPoBeNr = " & beNr & " AND VoPoAbDatum >= " & voDbAbDatum & " AND VoPoBisDatum = " & voDbBisDatum, "")

                            If Not voRows Is Nothing AndAlso voRows.Length = 1 Then
                                Dim index As Integer = VoData.Rows.IndexOf(voRows(0))

                                VoData.Rows(index)("VoPoBetrag") = hmzVoNeu.updatedVoRow("VoPoBetrag")

                            Else
                                ' tue nichts
                            End If
                        Else
                            ' tue nichts
                        End If
                        hmzVoNeu = Nothing
                        ' Incremented for each period passed to NeueVoPeriode, whether or not
                        ' VoData was changed.
                        Me.ruecksetzCounter += 1
                    Next

                End If

            Next beWsRow

            ' nun werden die Einträge in den Iv1- und Iv2-Tabellen gelöscht

            ' zuerst Iv1
            iv1Rows = Iv1Data.Select("IvObjNr = " & objNr & " AND IvBeNr = " & beNr, "IvObjNr, IvBeNr, IvPoNr")

            ' Select returns an array snapshot, so removing rows from Iv1Data inside the loop does
            ' not disturb the iteration. The database row is deleted before the in-memory row.
            For Each iv1Row As DataRow In iv1Rows
                dbMandant.ChangeDaten("DELETE * FROM BeWertsBriefe1 " & _
                                      " WHERE IvObjNr = " & objNr & " AND IvBeNr = " & beNr & " AND IvPoNr = " & iv1Row("IvPoNr"), Nothing)
                Iv1Data.Rows.Remove(iv1Row)
                Iv1Data.AcceptChanges()
            Next iv1Row

            ' Covers every Iv2 entry of the ObjNr/BeNr pair, including positions that were skipped
            ' above.
            iv2Rows = Iv2Data.Select("Iv2ObjNr = " & objNr & " AND Iv2BeNr = " & beNr, "Iv2ObjNr, Iv2BeNr, Iv2PoNr")
            Dim iv2Row As DataRow

            For Each iv2Row In iv2Rows
                dbMandant.ChangeDaten("DELETE * FROM BeWertsBriefe2 " & _
                                      " WHERE Iv2ObjNr = " & objNr & " AND Iv2BeNr = " & beNr & " AND Iv2PoNr = " & iv2Row("Iv2PoNr"), Nothing)
                Iv2Data.Rows.Remove(iv2Row)
                Iv2Data.AcceptChanges()
            Next

            Return True

        Catch ex As Exception
            ' Database changes made before the exception are not undone.
            err.ProgrammName = "hvwAllgWsFunktionen, in WsRuecksetzenErfolgreich"
            err.VbStandardFehler(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Needs exactly two Iv2 rows for the ObjNr/BeNr pair, one with kind code '2' and one with
    ''' '46'. Returns the Iv1 record of the position coded '2', or Nothing if that pairing or record
    ''' is missing.
    ''' </summary>
    Private Function istEinZugehoerigerHmzZumEhbPosten(ByVal objNr As Integer, ByVal beNr As Integer, ByVal poNr As Integer) As DataRow

        Try

            ' lade die beiden Datensätze, die zugehörig sind, die NF-Art m. Ehb = H und die m Ehb = J(2)
            Dim iv2Rows() As DataRow = Iv2Data.Select("Iv2ObjNr = " & objNr & " AND Iv2BeNr = " & beNr & " AND (Iv2PoArtKennz = '2' OR Iv2PoArtKennz = '46') ", "Iv2ObjNr, Iv2BeNr, Iv2PoNr")

            ' Any other count, for example three rows with these codes, yields Nothing.
            If iv2Rows Is Nothing OrElse Not iv2Rows.Length = 2 Then
                Return Nothing
            End If

            ' prüfe ob die beiden Einträge korrekt sind, die iv2-Einträge müssen das gleiche haben für die Iv2PoArtKennz: J-H, H-J

            If Not (iv2Rows(0)("Iv2PoArtKennz") = "2" And iv2Rows(1)("Iv2PoArtKennz") = "46") And _
               Not (iv2Rows(0)("Iv2PoArtKennz") = "46" And iv2Rows(1)("Iv2PoArtKennz") = "2") Then

                ' Reached when both rows carry the same code, for example '2' and '2'.
                Return Nothing
            End If

            ' ermittle den Iv1-Eintrag für den Pos. mit der Art-Kennz. = 'H'
            Dim iv1Nr As Integer = 0

            ' The pairing check above leaves exactly one row with code '2', so only one of these
            ' two assignments takes effect.
            If iv2Rows(0)("Iv2PoArtKennz") = "2" Then
                iv1Nr = iv2Rows(0)("Iv2PoNr")
            End If

            If iv2Rows(1)("Iv2PoArtKennz") = "2" Then
                iv1Nr = iv2Rows(1)("Iv2PoNr")
            End If

            ' ermittle den Iv1- Eintrag, nur für den Eintrag kann der Ehb mit der Art-Kennz. = 'J' im Status "vorgemerkt" verändert worden sein
            Dim iv1Rows() As DataRow = Iv1Data.Select("IvObjNr = " & objNr & " AND IvBeNr = " & beNr & " AND IvPoNr = " & iv1Nr, "")

            ' ist kein Eintrag gefunden worden, ist das Programm durcheinandergekommen, sollte so nicht auftreten, hier wird Nothing zurückgegeben
            If iv1Rows Is Nothing OrElse iv1Rows.Length = 0 Then
                Return Nothing
            End If

            ' Only the first matching Iv1 record is returned.
            Return iv1Rows(0)

        Catch ex As Exception
            err.ProgrammName = "hvwAllgWsFunktionen, in WsRuecksetzen"
            err.VbStandardFehler(ex)
            ' The caller treats Nothing as a reason to skip the position.
            Return Nothing
        End Try

    End Function

    Public Function WsRuecksetzenErfolgreichNeueFelder(ByVal wsLetzterLauf As Date, ByVal objNr As Integer, ByVal beNr As Integer, ByVal beWsDaten As DataTable) As Boolean

        Try

            Return True

        Catch ex As Exception
            err.ProgrammName = "hvwAllgWsFunktionen, in WsRuecksetzenErfolgreichNeueFelder"
            err.VbStandardFehler(ex)
            Return False
        End Try

    End Function

End Class
