' Handles two parts of the monthly run: booking one sub-tenant line per tenant unit, and keeping
' the fee reprint records (HeNachDrucke) in step with the fee master table (HeHonorare). For each
' object, HonorarVerarbeitung picks the current fee row for operating costs (kind 1) and for
' heating (kind 2), prices it through HonorarBkBerechnungNachdrucke or the heating counterpart,
' and then either inserts or updates the reprint record. Type-1 fees come from MrgHonErrechnen,
' which multiplies a rate by an area-key sum from ObjBeSchlüsselSummeBilden. The selected month
' AuswMonStatus and the displayed month text lblAktuellMonStat are shared form state that every
' query here reads, and SetPeriodenZeitraum passes its result through the form fields
' PeriodenBeginnMonat and PeriodenEndeMonat. Errors are reported through err.VbStandardFehler, and
' the method then returns 0, False or Nothing instead of rethrowing.
Imports JetOleDb

Imports hvwDbAccessor
Imports quariRa
Imports AuswahlObjBeBn



Partial Public Class frmMonÜb
    Inherits quariRa.hvwStandardForm



    ''' <summary>
    ''' Builds one booking row for the sub-tenant in BeRow, appends it to the in-memory table
    ''' SubBnBbData and writes it to SubBestandnehmerbuchungen. It reads the form-level values
    ''' BuchungsBetrag, Buchungstext, BnSammelkontoSub, BuchJournalNr and swcode, and it changes
    ''' DruckBuNetto, PoFremdBttoBetrag and BuchJournalPlazierungNr.
    ''' </summary>
    Private Sub SubBsBbEinzelAusgeben(BeRow As DataRow)

        Try
            Dim sqlstr As String
            ' The booking number comes from SubBnSaldenSetzen, which runs before anything is added
            ' to the table.
            Dim SubBbNr As Integer = SubBnSaldenSetzen(BeRow)
            Dim nrow As Data.DataRow = SubBnBbData.NewRow
            With nrow
                .Item("SubBbObjNr") = BeRow.Item("BeObjNr")
                .Item("SubBbBeNr") = BeRow.Item("BeBeNr")
                .Item("SubBbSubBnNr") = BeRow.Item("SubBnSubBnNr")
                .Item("SubBbDatum") = CDate(inpVerbuchDatum.Text)
                .Item("SubBbBelegNr") = inpBelegNr.Text
                .Item("SubBbNr") = SubBbNr
                ' Foreign-currency fields are filled only when a foreign gross amount is pending;
                ' otherwise they keep the row's defaults.
                If PoFremdBttoBetrag <> 0 Then
                    .Item("SubBbFremdwae") = Format(PoFremdBttoBetrag, "0.00")
                    .Item("SubBbFremdwaekz") = swcode
                End If
                .Item("SubBbBetrag") = Format(BuchungsBetrag, "0.00")
                DruckBuNetto = CDec(Format(.Item("SubBbBetrag"), "#,##0.00"))
                ' Clearing the foreign amount here stops the next call from reusing it for a
                ' booking that has no foreign currency.
                PoFremdBttoBetrag = 0
                .Item("SubBbSH") = "S"
                .Item("SubBbText1") = Buchungstext
                .Item("SubBbText2") = ""
                .Item("SubBbGegKontoNr") = BnSammelkontoSub
                .Item("SubBbJournalNr") = BuchJournalNr
                ' The placement counter goes up before it is stored, so with a previous value of 4
                ' this row gets 5. The counter stays advanced even if a later step throws.
                BuchJournalPlazierungNr += 1
                .Item("SubBbJournalPlazierungNr") = BuchJournalPlazierungNr
                .Item("SubBbArt") = 10
                .Item("SubBbShVorzeichen") = -1
                .Item("SubBbAusgabeNr") = 0
                .Item("SubBbHerkunft") = 10
                .Item("SubBbKorrKz") = Nothing
            End With

            ' The row is in SubBnBbData before the database insert, so a failed insert still
            ' leaves it in memory.
            SubBnBbData.Rows.Add(nrow)

            sqlstr = ConvertSubBbFieldsIntoString(nrow)
            ' An empty field string skips the insert, but the row stays in SubBnBbData.
            If sqlstr.Length > 0 Then
                InsertIntoTest("SubBestandnehmerbuchungen", sqlstr)
            End If

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in SubBsBbEinzelAusgeben"
            err.VbStandardFehler(ex)
        End Try

    End Sub


    ''' <summary>
    ''' Tells whether the unit has at least one sub-tenant who is living there on AuswMonStatus. On
    ''' a query error it returns False, the same answer as "no sub-tenant".
    ''' </summary>
    Private Function HatSubBn(objNr As Integer,
                              beNr As Integer,
                              bnNr As Integer) As Boolean

        Try
            ' A sub-tenant counts when the move-in date is on or before AuswMonStatus and the
            ' move-out date is on or after it or equals the value built from CDate("00:00:00").
            Dim qrystr As String = "SELECT * FROM SubBestandnehmerDaten WHERE " &
                                   "SubBnObjNr = " & objNr & " AND " &
                                   "SubBnBeNr = " & beNr & " AND " &
                                   "SubBnBezugsDatum <= DATEVALUE('" & AuswMonStatus & "') AND " &
                                   "(SubBnAuszugsDatum >= DATEVALUE('" & AuswMonStatus &
                                   "') OR SubBnAuszugsDatum = DATEVALUE('" & CDate("00:00:00") & "'))"
            Dim sendRows As DataTable = dbMandant.GetDatenAsDataTable(qrystr)
            Return (sendRows.Rows.Count > 0)
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in HatSubBn"
            err.VbStandardFehler(ex)
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Returns the address number of the tenant living in the unit on AuswMonStatus, or -1 when
    ''' there is none. There is no Try block, so query errors reach the caller.
    ''' </summary>
    Private Function GetAdrNrFürSubObjBuchung(objNr As Integer, beNr As Integer) As Integer

        Dim qstr As String = "SELECT AdrNr FROM BestandnehmerDaten WHERE " &
                                                     "BnObjNr = " & objNr & " AND " &
                                                     "BnBeNr = " & beNr & " AND " &
                                                     "BnBezugsDatum <= DATEVALUE('" & AuswMonStatus & "') AND " &
                                                     "(BnAuszugsDatum >= DATEVALUE('" & AuswMonStatus &
                                                     "') OR BnAuszugsDatum = DATEVALUE('" & CDate("00:00:00") & "'))"
        Dim bnDaten As DataTable = dbMandant.GetDatenAsDataTable(qstr)
        ' A missing table and an empty result both give -1. If several tenants match, the first
        ' row returned wins.
        If bnDaten Is Nothing OrElse bnDaten.Rows.Count = 0 Then
            Return -1
        Else
            Return CInt(bnDaten.Rows(0).Item("AdrNr"))
        End If
    End Function


    ''' <summary>
    ''' Joins each sub-tenant to its main tenant on object and unit number, keeping only pairs where
    ''' both are living there on AuswMonStatus. Rows come back sorted by object and unit, and any
    ''' error reaches the caller.
    ''' </summary>
    Private Function SubBnSelect() As DataTable

        Dim nummernDaten = dbMandant.GetDatenAsDataTable("SELECT BestandnehmerDaten.AdrNr, SubBestandnehmerDaten.SubBnObjNr, " &
                                                             " SubBestandnehmerDaten.SubBnBeNr, SubBestandnehmerDaten.SubBnSubBnNr " &
                                                             " FROM SubBestandnehmerDaten INNER JOIN BestandnehmerDaten ON " &
                                                             "(SubBestandnehmerDaten.SubBnBeNr = BestandnehmerDaten.BnBeNr) " &
                                                             " AND (SubBestandnehmerDaten.SubBnObjNr = BestandnehmerDaten.BnObjNr) " &
                                                             " WHERE SubBnBezugsDatum <= DATEVALUE('" & AuswMonStatus.ToShortDateString & "') AND " &
                                                             "(SubBnAuszugsDatum >= DATEVALUE('" & AuswMonStatus.ToShortDateString & "') OR " &
                                                             "SubBnAuszugsDatum = DATEVALUE('" & CDate("00:00:00") & "')) AND " &
                                                             "BnBezugsDatum <= DATEVALUE('" & AuswMonStatus.ToShortDateString & "') AND " &
                                                             "(BnAuszugsDatum >= DATEVALUE('" & AuswMonStatus.ToShortDateString & "') OR " &
                                                             "BnAuszugsDatum = DATEVALUE('" & CDate("00:00:00") & "')) " &
                                                             "ORDER BY SubBestandnehmerDaten.SubBnObjNr, SubBestandnehmerDaten.SubBnBeNr")

        Return nummernDaten
    End Function

    ''' <summary>
    ''' Maps each sub-tenant's formatted object-unit-subtenant number to the address number of its
    ''' main tenant. Only objects that appear as keys in verbuchteObjekte are included, and the
    ''' values of that dictionary are not read.
    ''' </summary>
    Private Function ErstelleBnAdrSubBnEdvNummern(verbuchteObjekte As Dictionary(Of Integer, Integer)) As Dictionary(Of String, Integer)
        Try

            Dim nummernDaten = SubBnSelect()

            ' No active sub-tenants gives Nothing, while active sub-tenants that are all filtered
            ' out below give an empty dictionary.
            If nummernDaten Is Nothing OrElse nummernDaten.Rows.Count = 0 Then Return Nothing

            Dim zuVerbuchendeDaten = New Dictionary(Of String, Integer)

            For Each row As DataRow In nummernDaten.Rows

                If Not verbuchteObjekte.Keys.Contains(CInt(row.Item("SubBnObjNr"))) Then
                    Continue For
                End If

                ' The key joins the three numbers with "-". Two rows with the same three numbers
                ' produce the same key.
                Dim SubBnEdvNr = funktionen.FormatObjBeBn(CInt(row.Item("SubBnObjNr")),
                                                          CInt(row.Item("SubBnBeNr")),
                                                          CInt(row.Item("SubBnSubBnNr")),
                                                          "-", 0)
                Dim AdrNr = CInt(row.Item("AdrNr"))
                ' When keys repeat, the first row in the object/unit order keeps its address
                ' number.
                If zuVerbuchendeDaten.ContainsKey(SubBnEdvNr) Then Continue For
                zuVerbuchendeDaten.Add(SubBnEdvNr, AdrNr)

            Next

            ' The new dictionary receives its entries in ascending address-number order, so
            ' entries for the same main-tenant address end up next to each other.
            Return zuVerbuchendeDaten.OrderBy(Function(pair) pair.Value). _
                                      ToDictionary(Function(p) p.Key, Function(p) p.Value)

        Catch ex As Exception

            ' Returns Nothing both when no rows are found and on any error. Errors are
            ' reported, and callers must handle Nothing.
            err.ProgrammName = "frmMonÜb, in ErstelleBnAdrSubBnEdvNummern"
            err.VbStandardFehler(ex)
            Return Nothing

        End Try

    End Function

    ''' <summary>
    ''' Refreshes the fee reprint records of one object for AuswMonStatus, first for kind 1
    ''' (operating costs) and then for kind 2 (heating). Both sections follow the same steps, and an
    ''' error in the first one stops the second.
    ''' </summary>
    Private Sub HonorarVerarbeitung(objNr As Integer)
        Try
            'Betriebskosten
            Dim honorarDaten As DataTable = dbMandant.GetDatenAsDataTable("SELECT * FROM HeHonorare " &
                                                                           " WHERE HEHObjNr = " & objNr &
                                                                           " AND HEHBkAbDatum <= DATEVALUE('01." & lblAktuellMonStat.Text & "') " &
                                                                           " ORDER BY HEHObjNr, HEHBkAbDatum DESC")
            ' An object without operating-cost rows skips this section, and its heating fee is
            ' still processed below.
            ' Row 0 is the newest fee row starting on or before the first of the displayed month.
            ' It is only used if it also starts on or before AuswMonStatus.
            If honorarDaten.Rows.Count > 0 AndAlso honorarDaten.Rows(0).Item("HEHBkAbDatum") <= AuswMonStatus Then

                ' A fee type of 0 leaves the amount at 0, but the update step further down still
                ' runs with that 0.
                Dim honorarBetrag = 0.0000@
                If honorarDaten.Rows(0).Item("HEHBkHonorarArt") > 0 Then
                    honorarBetrag = HonorarBkBerechnungNachdrucke(honorarDaten.Rows(0))
                End If
                ' A reprint record dated 1 January 2000 is created once per object and kind, only
                ' if the fee type is above 0, and is not updated afterwards.
                If Not honorarNachdrucksDatenVorhanden(objNr, 1, #1/1/2000#) Then
                    If honorarDaten.Rows(0).Item("HEHBkHonorarArt") > 0 Then NeuerHeNachdruckDs(1, honorarDaten.Rows(0).Item("HEHBkHonorarArt"),
                                                                                                 objNr, honorarBetrag, #1/1/2000#)
                End If
                ' Inserts the month's record when it is missing. When it exists, the record is
                ' overwritten with the current amount and type, even if the type is 0.
                If Not honorarNachdrucksDatenVorhanden(objNr, 1, AuswMonStatus) Then
                    If honorarDaten.Rows(0).Item("HEHBkHonorarArt") > 0 Then NeuerHeNachdruckDs(1, honorarDaten.Rows(0).Item("HEHBkHonorarArt"), objNr, honorarBetrag, AuswMonStatus)
                Else
                    UpdateHeNachdruckDaten(honorarBetrag, honorarDaten.Rows(0).Item("HEHBkHonorarArt"), AuswMonStatus, 1, objNr)
                End If
            End If

            'Heizung
            honorarDaten = dbMandant.GetDatenAsDataTable("SELECT * FROM HeHonorare " &
                                                           " WHERE HEHObjNr = " & objNr &
                                                           " AND HEHHEAbDatum <= DATEVALUE('01." & lblAktuellMonStat.Text & "') " &
                                                           " ORDER BY HEHObjNr, HEHHEAbDatum DESC")
            ' Same selection as the operating-cost section, but using the heating start date
            ' HEHHEAbDatum and the heating fee type.
            If honorarDaten.Rows.Count > 0 AndAlso honorarDaten.Rows(0).Item("HEHHEAbDatum") <= AuswMonStatus Then
                Dim honorarBetrag = 0.0000@
                If honorarDaten.Rows(0).Item("HEHHeHonorarArt") > 0 Then
                    honorarBetrag = HonorarHeBerechnungNachdrucke(honorarDaten.Rows(0))
                End If
                ' Creates the heating base record dated 1 January 2000 only if it is missing and
                ' the heating fee type is above 0.
                If Not honorarNachdrucksDatenVorhanden(objNr, 2, #1/1/2000#) Then
                    If honorarDaten.Rows(0).Item("HEHHeHonorarArt") > 0 Then NeuerHeNachdruckDs(2, honorarDaten.Rows(0).Item("HEHHeHonorarArt"),
                                                                                                 objNr, honorarBetrag, #1/1/2000#)
                End If
                ' As for kind 1: insert the month's heating record when missing, otherwise update
                ' the existing one.
                If Not honorarNachdrucksDatenVorhanden(objNr, 2, AuswMonStatus) Then
                    If honorarDaten.Rows(0).Item("HEHHeHonorarArt") > 0 Then NeuerHeNachdruckDs(2, honorarDaten.Rows(0).Item("HEHHeHonorarArt"), objNr, honorarBetrag, AuswMonStatus)
                Else
                    UpdateHeNachdruckDaten(honorarBetrag, honorarDaten.Rows(0).Item("HEHHeHonorarArt"), AuswMonStatus, 2, objNr)
                End If
            End If


        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in HonorarVerarbeitung"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the amount and fee type on every HeNachDrucke row that matches the object, the status
    ''' date and the kind. If no row matches, nothing changes.
    ''' </summary>
    Private Sub UpdateHeNachdruckDaten(monatlHonorarSum As Decimal, honorarArt As Integer, honoarDatum As Date, honorarKz As Integer, objNr As Integer)
        Try
            ' The amount goes into the SQL text through FormatBetragForQueryString. The date is
            ' converted to text and then parsed by DateValue.
            Dim qstr As String = "UPDATE HeNachDrucke " &
                                 " SET HeNaSumme = " & FormatBetragForQueryString(monatlHonorarSum) &
                                 ", HeNaHonArt = " & honorarArt &
                                 " WHERE HeNaObjNr = " & objNr &
                                 " And HeNaObjStatus = DateValue('" & honoarDatum & "')" &
                                 " AND HeNaHonKz = " & honorarKz

            dbMandant.ChangeDaten(qstr, Nothing)
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in UpdateHeNachdruckDaten"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Tells whether a reprint record exists for the object, kind and date.
    ''' </summary>
    Private Function honorarNachdrucksDatenVorhanden(objNr As Integer, honKz As Integer, honDatum As Date) As Boolean
        Try
            Dim sendRows As DataTable = dbMandant.GetDatenAsDataTable("SELECT * FROM HeNachDrucke " &
                                                                       "WHERE HeNaObjNr = " & objNr &
                                                                       " AND HeNaObjStatus = DATEVALUE('" & honDatum & "')" &
                                                                       " AND HeNaHonKz = " & honKz)
            Return (sendRows.Rows.Count > 0)
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in HonorarNachDruckSelect"
            err.VbStandardFehler(ex)
            ' An error gives False, so HonorarVerarbeitung takes the insert branch.
            Return False
        End Try

    End Function


    ''' <summary>
    ''' Adds up the operating-cost fee over the whole billing period that ends in the displayed
    ''' month, using the fee row valid in each month of that period. A month that does not end a
    ''' period gives 0.
    ''' </summary>
    Private Function HonorarBkBerechnung(ByVal honRow As DataRow, Optional ByVal monatlichFürNachdruck As Boolean = False) As Decimal

        Try
            Dim honSumme As Decimal = 0
            ' Sets PeriodenBeginnMonat and PeriodenEndeMonat for the loop below. For example, a
            ' quarterly fee in displayed month 6 loops over months 4 to 6.
            If Not SetPeriodenZeitraum(honRow.Item("HEHTypBK"), CDate("01." & lblAktuellMonStat.Text).Month) Then Return 0

            ' Only fee rows with a type above 0 that start on or before the first of the displayed
            ' month are loaded, newest first.
            Dim honArray As DataTable = dbMandant.GetDatenAsDataTable("" &
                 " SELECT *  FROM HeHonorare   WHERE HEHBkHonorarArt > 0  AND HEHObjNr = " & honRow("HEHObjNr") &
                 " AND HEHBkAbDatum <= DATEVALUE('" & "01." & lblAktuellMonStat.Text & "') " &
                 " ORDER BY HEHObjNr, HEHBkAbDatum DESC;")
            Dim monatsBeginnDatum As Date
            Dim monatsEndeDatum As Date
            ' Each month of the period uses the year of the displayed month, so the period cannot
            ' cross into another year.
            For monatDurchlauf = PeriodenBeginnMonat To PeriodenEndeMonat
                monatsBeginnDatum = "01." & monatDurchlauf & "." & CDate("01." & lblAktuellMonStat.Text).Year
                ' Starts open-ended. After each row that does not apply, the end moves to the day
                ' before that row's start, which gives the validity end of the next, older row.
                monatsEndeDatum = "31.12.2099"
                For Each honRow2 As DataRow In honArray.Rows
                    Dim honAbDatum As Date = honRow2.Item("HEHBkAbDatum")
                    ' Worked example for a quarterly fee with displayed month March, a row from
                    ' 01.02 of 100 and a row from 01.01 of 90. January skips the 01.02 row and
                    ' takes 90, February and March take 100 each, so the total is 290.
                    If honAbDatum <= monatsBeginnDatum And monatsEndeDatum >= monatsBeginnDatum Then
                        ' Type 1 adds the computed monthly fee from MrgHonErrechnen for every
                        ' month. A fixed type-2 amount is left out when monatlichFürNachdruck is
                        ' True.
                        If honRow2.Item("HEHBkHonorarArt") = 1 Then
                            honSumme += MrgHonErrechnen(honRow2.Item("HEHObjNr"))
                        ElseIf honRow2("HEHBkHonorarArt") = 2 And Not monatlichFürNachdruck Then
                            honSumme += honRow2.Item("HEHBkHonorarBetr")
                        End If
                        ' The first row that applies ends the search for this month, even when its
                        ' type is neither 1 nor 2.
                        Exit For
                    End If
                    monatsEndeDatum = DateAdd(DateInterval.Day, -1, honAbDatum)
                Next
            Next

            Return honSumme

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in HonorarBkBerechnung"
            err.VbStandardFehler(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Monthly fee for a single fee row: computed from area for type 1, the stored fixed amount for
    ''' type 2, and 0 for anything else.
    ''' </summary>
    Private Function HonorarBkBerechnungNachdrucke(honRow As DataRow) As Decimal
        Try
            Select Case honRow.Item("HEHBkHonorarArt")
                Case 1
                    Return MrgHonErrechnen(honRow.Item("HEHObjNr"))
                Case 2
                    Return CDec(honRow.Item("HEHBkHonorarBetr"))
                Case Else
                    Return 0.0000@
            End Select

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in HonorarBkBerechnungNachdrucke"
            err.VbStandardFehler(ex)
            Return 0.0000@
        End Try
    End Function

    ''' <summary>
    ''' Sets the month range of the billing period into PeriodenBeginnMonat and PeriodenEndeMonat.
    ''' It returns True only when monat ends a period of honorarTyp.
    ''' </summary>
    Private Function SetPeriodenZeitraum _
        (ByVal honorarTyp As Integer,
         ByVal monat As Integer) As Boolean
        'honorarTyp: honorarTyp 2 = Quartalshonorar; 3 = Halbjahreshonorar; 4 = Jahreshonorar
        Try
            ' These defaults stay in place when the method returns False, and they are the final
            ' result for types other than 2, 3 and 4, which count as a one-month period with
            ' result True.
            PeriodenBeginnMonat = monat
            PeriodenEndeMonat = monat
            Select Case honorarTyp
                Case Is = 2, 3, 4
                    Select Case honorarTyp
                        Case 2
                            Select Case monat
                                Case 3
                                    PeriodenBeginnMonat = 1
                                    PeriodenEndeMonat = 3
                                Case 6
                                    PeriodenBeginnMonat = 4
                                    PeriodenEndeMonat = 6
                                Case 9
                                    PeriodenBeginnMonat = 7
                                    PeriodenEndeMonat = 9
                                Case 12
                                    PeriodenBeginnMonat = 10
                                    PeriodenEndeMonat = 12
                                Case Else
                                    ' Any other month falls here. For example, a quarterly type in
                                    ' month 5 returns False with both fields still set to 5.
                                    Return False
                            End Select
                        Case 3
                            Select Case monat
                                Case 6
                                    PeriodenBeginnMonat = 1
                                    PeriodenEndeMonat = 6
                                Case 12
                                    PeriodenBeginnMonat = 7
                                    PeriodenEndeMonat = 12
                                Case Else
                                    Return False
                            End Select
                        Case 4
                            Select Case monat
                                Case 12
                                    PeriodenBeginnMonat = 1
                                    PeriodenEndeMonat = 12
                                Case Else
                                    Return False
                            End Select
                    End Select
            End Select
            Return True

        Catch ex As Exception
            err.ProgrammName = "frmHeHonorar, in SetPeriodenZeitraum"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Turns a monthly amount into the amount for the whole period, but only when the month of
    ''' AuswMonStatus ends that period. For example, 150 quarterly gives 450 in June and 0 in May.
    ''' </summary>
    Private Function BerechneTotalBetrag(honorarTyp As Integer, monatsBetrag As Decimal) As Decimal

        Try
            ' Unlike SetPeriodenZeitraum, this reads the month of AuswMonStatus rather than the
            ' displayed month label.
            Select Case honorarTyp
                Case 2 'Quartalszahlung
                    If AuswMonStatus.Month = 3 Or
                        AuswMonStatus.Month = 6 Or
                        AuswMonStatus.Month = 9 Or
                        AuswMonStatus.Month = 12 Then
                        Return monatsBetrag * 3
                    End If
                Case 3 'Halbjahreszahlung
                    If AuswMonStatus.Month = 6 Or
                    AuswMonStatus.Month = 12 Then
                        Return monatsBetrag * 6
                    End If
                Case 4 'Jahreszahlung
                    If AuswMonStatus.Month = 12 Then
                        Return monatsBetrag * 12
                    End If
                Case Else
            End Select

            ' Reached for non-period-end months and for every type outside 2 to 4.
            Return 0.0000@

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in BerechneTotalBetrag"
            err.VbStandardFehler(ex)
            Return 0.0000@
        End Try
    End Function

    ''' <summary>
    ''' Monthly fee computed from area as KatASatz times the object's area-key sum, divided by 12
    ''' and rounded to two decimals. An unknown object gives 0.
    ''' </summary>
    Private Function MrgHonErrechnen(ByVal objnr As Integer) As Decimal
        Try

            Dim odaten As DataTable = dbMandant.GetDatenAsDataTable("SELECT ObjNummer, ObjNutzflSchlNr FROM ObjDaten WHERE ObjNummer = " & objnr)
            If odaten.Rows.Count = 0 Then Return 0

            ' Falls back to key position 1 when the object has no usable-area key above 0.
            Dim nutzFlSchlNr = 1
            If odaten.Rows(0).Item("ObjNutzflSchlNr") > 0 Then
                nutzFlSchlNr = odaten.Rows(0).Item("ObjNutzflSchlNr")
            End If

            Dim nutzFl As Decimal = ObjBeSchlüsselSummeBilden(nutzFlSchlNr, objnr)

            ' A rate of 0 causes SetKatASatz to be called first, so the rate is loaded once and
            ' then reused across objects.
            If KatASatz = 0 Then SetKatASatz()
            ' For example, a rate of 2.40 and an area of 500 give 1200 / 12 = 100.00.
            MrgHonErrechnen = CDec(Format(((KatASatz * nutzFl) / 12), "0.00"))
            Return MrgHonErrechnen

        Catch ex As Exception
            err.ProgrammName = "fromMonÜb, in MrgHonErrechnen"
            err.VbStandardFehler(ex)
            Return 0
        End Try
    End Function


    ''' <summary>
    ''' Sums the key amounts of all units of the object for key position SuchPoSchlPos whose
    ''' validity range contains AuswMonStatus.
    ''' </summary>
    Private Function ObjBeSchlüsselSummeBilden(ByVal SuchPoSchlPos As Integer, objNr As Integer) As Decimal

        Try
            Dim qrystr As String

            ' BETWEEN includes both ends, so a row that starts or ends exactly on AuswMonStatus is
            ' counted.
            qrystr = "SELECT SUM(BeSchlBetrag) as SumBeSchlSumme FROM BeSchlDaten WHERE " &
                " BeSchlObjNr = " & objNr & " AND " &
                        "BeSchlSchlPos = " & SuchPoSchlPos & " AND " &
                        "DateValue('" & AuswMonStatus & "') BETWEEN BeSchlAbdatum and BeSchlBisdatum"
            Dim bsdaten As DataTable = dbMandant.GetDatenAsDataTable(qrystr)
            If bsdaten Is Nothing OrElse bsdaten.Rows.Count = 0 Then Return 0
            ' SUM over no matching rows returns one row holding NULL, which is read here as 0.
            If bsdaten.Rows(0).IsNull("SumBeSchlSumme") Then Return 0
            Return CDec(bsdaten.Rows(0).Item("SumBeSchlSumme"))

        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in ObjBeSchlüsselSummeBilden"
            err.VbStandardFehler(ex)
            Return 0
        End Try
    End Function


End Class
