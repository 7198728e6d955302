''' <summary>
''' Corrects fee records in the HeHonorare table object by object. Start loads every ObjDaten row
''' and compares two sums over months 1 to 11 of the 2021 booking year. One sum is the amounts
''' actually booked in ObjKanzleiBuchungen2021 on the object's ObjBuKonto19 account. The other is
''' the HeHonorare amounts valid on the first of each of those months. The difference is added to
''' the currently valid amount in a new HeHonorare row for December, and a second row from the next
''' year restores the current amount. GetDatenByQuery opens a fresh connection for every read.
''' NeueHonorareCon is the one long-lived connection whose loaded table receives the new rows and is
''' saved by update(). Fields such as HonorarBuchungen and NeueHonorareProObjekt pass results
''' between methods, so the loading method must run before the one that reads the field.
''' </summary>
Public Class HonorarBerichtiger
    Dim BkHonorarKontenProObjekt As DataTable
    Dim HeHonorarKontenProObjekt As DataTable
    Dim AlteHonorareProObjekt As DataTable
    ''' <summary>
    ''' Start fills this table through NeueHonorareCon, so rows added to it are saved by
    ''' NeueHonorareCon.update().
    ''' </summary>
    Dim NeueHonorareProObjekt As DataTable

    ''' <summary>
    ''' Points at the same database path as the per-query connections in GetDatenByQuery.
    ''' </summary>
    Dim NeueHonorareCon As New hvwDBCon.hvwDBConNET
    Dim SachKonten As DataTable
    ''' <summary>
    ''' Overwritten by every booking lookup. Callers read it right after the method that fills it.
    ''' </summary>
    Dim HonorarBuchungen As DataTable

    Dim _info As hvwZwInfo.hvwZwInfo
    Dim _funktionen As New quariRa.quariRa
    Dim _err As New hvwAllgError.hvwAllgError


    ''' <summary>
    ''' The error object is initialised with info before it is passed to the quariRa init.
    ''' </summary>
    Public Sub New(info As hvwZwInfo.hvwZwInfo)
        _info = info
        _err.init(_info)
        _funktionen.init(_err, _info)

        NeueHonorareCon.pfad = info.HvDbPfadMand
    End Sub


    Private Sub GetSachkonten(buchungsJahr As Integer)

        Dim query As String = "SELECT * FROM ObjKanzleiKontenstamm WHERE BuJJ = " & CStr(buchungsJahr) & " ORDER BY KontoNr, bla"

        SachKonten = GetDatenByQuery(query)
    End Sub

    Private Function GetSachkontenRow(kontoNummer As String) As DataRow

        ' An empty filter and sort select every row, so the result is the first loaded row, or
        ' Nothing when the table is empty. The same pattern applies to the two Get...Row methods
        ' below.
        Dim rows As DataRow() = SachKonten.Select("", "")
        If rows Is Nothing OrElse rows.Length = 0 Then Return Nothing

        Return rows(0)
    End Function


    ''' <summary>
    ''' Loads <c>BkHonorar</c>s Into <c>AlteHonorareProObjekt</c>.
    ''' </summary>
    ''' <param name="periodeVon"></param>
    ''' <param name="periodeBis"></param>
    Private Sub GetBkHonorareAusObjDaten(periodeVon As Date, Optional periodeBis As Date = #1/1/1900#)
        ' The period arguments do not enter the query. The cut-off date and the fee type are fixed
        ' in the text.
        Dim query As String = "SELECT ObjNummer, ObjGueltigBisDatum, ObjBkHonorarArt, ObjBkHonorarBetr, ObjBuKonto20, ObjBuKonto21
                                FROM ObjDaten
                                WHERE ObjGueltigBisDatum > #12/31/2020# 
                                AND ObjBkHonorarArt = 2 
                                AND ObjBkHonorarBetr <> 0
                                ORDER BY ObjNummer;"

        AlteHonorareProObjekt = GetDatenByQuery(query)
    End Sub

    Private Function GetAlteBkHonorarRow(objNr As Integer) As DataRow
        Dim rows As DataRow() = AlteHonorareProObjekt.Select("", "")
        If rows Is Nothing OrElse rows.Length = 0 Then Return Nothing

        Return rows(0)

    End Function

    ''' <summary>
    ''' Loads <c>HeHonorare</c>s In <c>NeuerHeHonorare</c>.
    ''' </summary>
    ''' <param name="periodeVon">Begin of the period.</param>
    ''' <param name="periodeBis">End of period (not needed).</param>
    Private Sub GetBkHonorareAusNeuerTable(periodeVon As Date, Optional periodeBis As Date = #1/1/1900#)
        ' The period arguments are not used. Objects are selected only by the fixed fee type, a
        ' non-zero amount and the fixed start-date cut-off.
        Dim query As String = "SELECT * FROM HeHonorare  WHERE HEHBkHonorarArt = 2 
                                AND HEHBkHonorarBetr <> 0 
                                AND HeHonorare.HEHBkAbDatum > #12/31/2020# 
                                ORDER BY HeHonorare.HEHObjNr;"

        NeueHonorareProObjekt = GetDatenByQuery(query)
    End Sub

    Private Function GetNeueBkHonorarRow(objNr As Integer) As DataRow
        Dim rows As DataRow() = NeueHonorareProObjekt.Select("", "")
        If rows Is Nothing OrElse rows.Length = 0 Then Return Nothing

        Return rows(0)

    End Function

    ''' <summary>
    ''' Holt die Buchungszeile, welche aber das alte Nutzingsentgelt gebucht wurde.
    ''' </summary>
    ''' <param name="periodeAb"></param>
    ''' <param name="bkHonorar"></param>
    ''' <returns></returns>
    Private Function GetBkHonroarBuchungenProObjekt(periodeAb As Date, bkHonorar As DataRow) As DataRow
        ' Single quotes in the account number are doubled so the value stays inside the SQL string
        ' literal.
        Dim query As String = "SELECT * FROM ObjKanzleiBuchungen2021
                                WHERE BuObjNr = " & bkHonorar!ObjNummer & " AND BuKontoNr LIKE '" & bkHonorar!ObjBuKonto20.ToString.Replace("'", "''") & "') 
                                AND BuDatum = DATEVALUE('" & periodeAb & "') 
                                AND BuText1 LIKE '*Honorar-Verwaltung'"

        HonorarBuchungen = GetDatenByQuery(query)
        If HonorarBuchungen Is Nothing OrElse HonorarBuchungen.Rows.Count = 0 Then Return Nothing
        Dim bkHonorarBuchungszeile_Objekt As DataRow = HonorarBuchungen.Rows(0)

        Dim kontoNummer As String = ""

        query = "SELECT * FROM ObjKanzleiBuchungen2021
                                WHERE BuObjNr = " & bkHonorar!ObjNummer & " AND BuKontoNr LIKE '" & kontoNummer & "') 
                                AND BuDatum = DATEVALUE('" & periodeAb & "') 
                                AND BuText1 LIKE '*Vorst. BK-Honorar'"

        HonorarBuchungen = GetDatenByQuery(query)
        If HonorarBuchungen Is Nothing OrElse HonorarBuchungen.Rows.Count = 0 Then Return Nothing
        Dim bkHonorarBuchungszeile_Kanzlei As DataRow = HonorarBuchungen.Rows(0)

    End Function

    Private Function GetBkHonroarBuchungenKanzlei(periodeAb As Date, bkHonorar As DataRow) As DataRow
        Dim query As String 'Vorsteuer-Honorar kanzlei buchung finden...

        ' Object 42 is formatted with D5 as "00042" so it matches the padded number in the booking
        ' text.
        query = "SELECT * FROM ObjKanzleiBuchungen2021
                                WHERE BuObjNr = 0  AND BuKontoNr LIKE '" & bkHonorar!ObjBuKonto21.ToString.Replace("'", "''") & "') 
                                AND BuDatum = DATEVALUE('" & periodeAb & "') 
                                AND BuText1 LIKE '*Bk-Honorar Obj." & CLng(bkHonorar!ObjNummer).ToString("D5") & "'"

        HonorarBuchungen = GetDatenByQuery(query)
        If HonorarBuchungen Is Nothing OrElse HonorarBuchungen.Rows.Count = 0 Then Return Nothing
        Dim bkHonorarBuchungszeile_Objekt As DataRow = HonorarBuchungen.Rows(0)

        Dim kontoNummer As String = ""
        query = "SELECT * FROM ObjKanzleiBuchungen2021
                                WHERE BuObjNr = 0  AND BuKontoNr LIKE '" & kontoNummer & "') 
                                AND BuDatum = DATEVALUE('" & periodeAb & "') 
                                AND BuText1 LIKE '*Mwst Bk-Honorar Obj." & CLng(bkHonorar!ObjNummer).ToString("D5") & "'"

        HonorarBuchungen = GetDatenByQuery(query)
        If HonorarBuchungen Is Nothing OrElse HonorarBuchungen.Rows.Count = 0 Then Return Nothing
        Dim bkHonorarBuchungszeile_Kanzlei As DataRow = HonorarBuchungen.Rows(0)
    End Function

    Private Function CalculateDifferenzObjektBuchung(buchungsZeile As DataRow, bkHonorarNeu As DataRow) As Decimal
        ' The result is the new amount minus the booked amount, rounded to two places. For
        ' example, 120.00 − 100.50 gives 19.50.
        Dim diff As Decimal = bkHonorarNeu!honorbetr - buchungsZeile!BuBetrag
        Return Math.Round(diff, 2)
    End Function

    Private Function CalculateDifferenzUstBuchung(buchungsZeile As DataRow, zuBezahlenderBetrag As Decimal, mwstProzent As Integer) As Decimal
        ' The amount is multiplied by 100 and divided by the percentage. For example, 19 at 38
        ' gives 50. A percentage of 0 throws a DivideByZeroException for Decimal.
        Dim ust As Decimal = (zuBezahlenderBetrag * 100) / mwstProzent
        Dim diff As Decimal = ust - buchungsZeile!BuUstBetrag
        Return Math.Round(diff, 2)
    End Function


    Private Sub CloneBuchungsRowsMitNeuenWerten()

    End Sub
    'generisch
    Private Function GetDatenByQuery(query As String) As DataTable
        Try
            Using Db As New hvwDBCon.hvwDBConNET
                Db.pfad = _info.HvDbPfadMand

                GetDatenByQuery = Db.abfrageAusführen(query)
            End Using
        Catch ex As Exception

            MsgBox("FEHLER: " & ex.Message)
            GetDatenByQuery = Nothing
        End Try
    End Function

    'generisch
    Private Sub GetMonatsBuchung(objHonorar As DataRow, buchungsDatum As String)
        ' The result is left in HonorarBuchungen rather than returned. The date is passed as
        ' day.month.year text to DATEVALUE.
        Dim query As String = "SELECT * FROM ObjKanzleiBuchungen2021  WHERE BuObjNr = " & objHonorar!ObjNummer & " AND BuKontoNr LIKE '" & objHonorar!ObjBuKonto19.ToString.Replace("'", "''") & "' " &
                             " AND BuDatum = DATEVALUE('" & buchungsDatum & "') "

        HonorarBuchungen = GetDatenByQuery(query)

    End Sub


    Public Sub Start()

        Dim result As DataTable = GetObjDaten()

        If result Is Nothing Then Exit Sub

        For Each obj As DataRow In result.Rows
            ' Reloaded for every object, so NeuerHonorarSatz always adds to a freshly loaded
            ' table. An empty selection ends the whole run.
            GetAlleNeuenHonorareProObjekt()
            If NeueHonorareProObjekt.Rows.Count = 0 Then Exit Sub

            ' A missing ObjBuKonto19 or a caught error also produces 0 here, so both stop the run
            ' in the same way.
            Dim tatsächlichVerbuchtBetrag As Decimal = GetTatsächlichVerbuchterBetrag(obj)
            If tatsächlichVerbuchtBetrag = 0 Then
                MsgBox("ACHTUNG: Objektnummer '" & CLng(obj!ObjNummer).ToString("D5") & "' konnte nicht verarbeitet werden." & vbCrLf & "Bitte überprüfen Sie die Honorare bei diesem Objekt", MsgBoxStyle.Exclamation, "Fehler")
                Exit Sub
            End If

            ' The sum of the HeHonorare amounts valid on the first of months 1 to 11.
            Dim hätteVerbuchtWerdenMüssenBetrag As Decimal = GetHätteVerbuchtWerdenMüssen(obj) '2021 kumuliert
            If hätteVerbuchtWerdenMüssenBetrag = 0 Then
                MsgBox("ACHTUNG: Objektnummer '" & CLng(obj!ObjNummer).ToString("D5") & "' konnte nicht verarbeitet werden." & vbCrLf & "Bitte überprüfen Sie die Honorare bei diesem Objekt", MsgBoxStyle.Exclamation, "Fehler")
                Exit Sub
            End If

            ' Exit Sub inside the loop ends the whole run, so any objects still to come are not
            ' processed; an object with nothing left to book is skipped.
            Dim nochZuBuchenderBetrag As Decimal = hätteVerbuchtWerdenMüssenBetrag - tatsächlichVerbuchtBetrag '2021..
            If nochZuBuchenderBetrag = 0 Then Continue For

            ' Example: with 1100 due and 1000 booked, 100 is still to book. If the current amount
            ' is 95, the December row gets 195 and the next year's row gets 95. The BK amount is 0
            ' in both.
            Dim heBetrag As Decimal = GetAktuellGültigenHeHonorarBetrag(obj)
            NeuerHonorarSatz(obj, #12/1/2021#, 0, nochZuBuchenderBetrag + heBetrag) 'Neu...
            NeuerHonorarSatz(obj, #1/1/2022#, 0, heBetrag) 'Alt...
        Next


    End Sub

    Private Function GetAktuellGültigenHeHonorarBetrag(dataRow As DataRow) As Decimal
        ' Picks the row with the latest HE start date for the object. Returning Nothing from a
        ' Decimal function gives 0.
        Dim rows As DataRow() = NeueHonorareProObjekt.Select("HEHObjNr = " & dataRow!ObjNummer, "HEHHEAbDatum DESC")
        If rows.Length = 0 Then Return Nothing

        Return rows(0)!HEHObjHeHonorarBetr
    End Function

    ''' <summary>
    ''' The optional percentage and gross amount default to 0. Both start dates are set to abDatum,
    ''' and each new row is saved at once by update().
    ''' </summary>
    Private Sub NeuerHonorarSatz(objDatensatz As DataRow, abDatum As Date, bkBetrag As Decimal, heBetrag As Decimal, Optional heProz As Integer = Nothing, Optional heBruttoBetrag As Decimal = Nothing)
        Dim newRow As DataRow = NeueHonorareProObjekt.NewRow
        newRow.Item("HEHObjNr") = objDatensatz!ObjNummer
        newRow.Item("HEHBkHonorarArt") = 2
        newRow.Item("HEHTypBK") = 1
        newRow.Item("HEHBkAbDatum") = abDatum
        newRow.Item("HEHBkHonorarBetr") = bkBetrag

        newRow.Item("HEHHeHonorarArt") = 3
        newRow.Item("HEHTypHe") = 1
        newRow.Item("HEHHEAbDatum") = abDatum
        newRow.Item("HEHHeHonorarProz") = heProz
        newRow.Item("HEHObjHeHonorarBetr") = heBetrag
        newRow.Item("HEHObjHeHonorarBttoBetr") = heBruttoBetrag

        NeueHonorareProObjekt.Rows.Add(newRow)
        NeueHonorareCon.update()
    End Sub

    Private Function GetHätteVerbuchtWerdenMüssen(objekt As DataRow) As Decimal
        Try
            ' Nothing assigned to a Decimal is 0, so the sum starts at zero.
            Dim totalBetrag As Decimal = Nothing

            For i = 1 To 11
                ' D2 pads the month, so i = 3 gives "01.03.2021".
                Dim monatsHonorar As DataRow = GetHonorarBetragDesMonats(objekt, "01." & i.ToString("D2") & ".2021")
                ' A month with no valid fee row adds nothing to the sum.
                If monatsHonorar Is Nothing Then Continue For

                totalBetrag += monatsHonorar!HEHObjHeHonorarBetr
            Next
            Return totalBetrag
        Catch ex As Exception

            MsgBox("FEHLER: " & ex.Message)
            ' A caught error yields 0, which Start treats the same as a missing amount.
            Return Nothing
        End Try
    End Function
    Private Function GetHonorarBetragDesMonats(dataRow As DataRow, abDatum As String) As DataRow
        Try
            Dim query As String

            ' Sorting by start date in descending order and taking the first row returns the entry
            ' valid on that date.
            query = "SELECT * FROM HeHonorare  WHERE HEHObjNr = " & dataRow!ObjNummer & " AND HEHBkHonorarArt = 2 
                                AND HEHBkHonorarBetr <> 0 
                                AND HEHHEAbDatum <= DATEVALUE('" & abDatum & "')  ORDER BY HeHonorare.HEHObjNr, HEHHEAbDatum DESC;"


            Dim result As DataTable = GetDatenByQuery(query)
            If result Is Nothing OrElse result.Rows.Count = 0 Then Return Nothing

            Return result.Rows(0)
        Catch ex As Exception

            MsgBox("FEHLER: " & ex.Message)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Loads <c>HeHonorare</c>s In <c>NeuerHeHonorare</c> but BK-Honorar must be != 0.
    ''' </summary>

    Private Sub GetAlleNeuenHonorareProObjekt()
        ' No object or date filter is applied, so this loads every matching fee row.
        Dim query As String = "SELECT * FROM HeHonorare  WHERE HEHBkHonorarArt = 2 
                                AND HEHBkHonorarBetr <> 0                                 
                                ORDER BY HeHonorare.HEHObjNr, HEHBkHonorarArt, HEHBkAbDatum;"

        NeueHonorareProObjekt = NeueHonorareCon.abfrageAusführen(query)
    End Sub

    Private Function GetObjDaten() As DataTable
        Try
            Dim query As String = "SELECT *  FROM ObjDaten
                                ORDER BY ObjNummer;"

            GetObjDaten = GetDatenByQuery(query)
        Catch ex As Exception

            MsgBox("FEHLER: " & ex.Message)
            Return Nothing
        End Try

    End Function

    Private Function GetTatsächlichVerbuchterBetrag(objekt As DataRow) As Decimal
        Try
            Dim totalBetrag As Decimal = Nothing

            For i = 1 To 11
                ' The account checks do not depend on the month. An object without an account
                ' therefore sums to 0, and Start stops on it.
                If objekt.IsNull("ObjBuKonto19") Then
                    Continue For
                Else
                    If objekt!ObjBuKonto19.ToString = "" Then Continue For

                    GetMonatsBuchung(objekt, "01." & i.ToString("D2") & ".2021")
                    ' If the lookup failed, HonorarBuchungen is Nothing. The resulting
                    ' NullReferenceException is caught below and the method returns 0.
                    If HonorarBuchungen.Rows.Count = 0 Then Continue For
                    ' Only the first matching booking of each month is counted.
                    totalBetrag += HonorarBuchungen.Rows(0).Item("BuBetrag")
                End If

            Next

            Return totalBetrag
        Catch ex As Exception

            MsgBox("FEHLER: " & ex.Message)
            Return Nothing
        End Try
    End Function


End Class
