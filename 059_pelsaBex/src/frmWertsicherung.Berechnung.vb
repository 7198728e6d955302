' Works out index-linked rent adjustment figures for one form. It reads the charges valid on a
' date or one month earlier. It moves totals of the non-indexed items onto the indexed items of
' one unit. It counts due months inside a span, tests whether the review month applies, loads the
' index rows for the new index month, and turns two index values into a percent change and a
' tolerance difference. WsPosten must be filled before
' SetVoBetragWsPostenAktuellNichtWertgesichertProBe runs, and that method empties it. Every method
' catches its own exceptions, reports them through err, and returns Nothing or the default value.
Imports JetOleDb
Imports hvwAllgError.HvwErrorHandling
Imports hvwDbAccessor
Imports hvwZwInfo

Partial Public Class frmWertsicherung
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Filled by IxWertSelect with the AllgIndexTabelle rows whose AllgIndDatum is the first day of
    ''' the month entered in inpNeuIndexDatum.
    ''' </summary>
    Private IxWertData As DataTable
    ''' <summary>
    ''' FixmonCheck compares this with the month of the effective index date.
    ''' </summary>
    Private WsPrüfMon As Integer
    ''' <summary>
    ''' FixmonCheck compares this with day 1 of month 12 of the year before Info.Monatsstatus, but
    ''' only when WsVariante is 7.
    ''' </summary>
    Private WsLtztIndMon As Date
    ''' <summary>
    ''' Rows carry WsJaNein, PoNr, Prozent, Betrag, MwstBetrag, ObjNr and BeNr. Only the first row's
    ''' ObjNr and BeNr are used as keys, so all rows are taken to belong to one object and unit.
    ''' </summary>
    Private WsPosten As DataTable


    ''' <summary>
    ''' bSubBn picks the table: Vorschreibungen or SubVorschreibungen. Both branches filter the same
    ''' way, by object, unit and item number, and keep a row only when the date lies between its
    ''' Abdatum and Bisdatum. The date goes into the SQL as VB's default string form and is parsed
    ''' again by DateValue in the database, so that form must be one DateValue can read. Returns
    ''' Nothing on error.
    ''' </summary>
    Private Function GetVorschreibungsDaten(beRow As DataRow, objPoNr As Integer, gueltigAbDatum As Date) As DataTable
        Try
            If bSubBn = False Then
                Return dbMandant.GetDatenAsDataTable("SELECT * FROM Vorschreibungen WHERE  VoPoObjNr = " & beRow("BeObjNr") & " AND VoPoBeNr = " & beRow("BeBeNr") & " AND VoPoNr = " & objPoNr & " AND DateValue('" & gueltigAbDatum & "') " & " between VoPoAbdatum and VoPoBisdatum " & " ORDER BY VoPoNr ")
            Else
                Return dbMandant.GetDatenAsDataTable("SELECT * FROM SubVorschreibungen WHERE  SubVoPoObjNr = " & beRow("BeObjNr") & " AND SubVoPoBeNr = " & beRow("BeBeNr") & " AND SubVoPoNr = " & objPoNr & " AND " & " DateValue('" & gueltigAbDatum & "') " & " between SubVoPoAbdatum and SubVoPoBisdatum " & " ORDER BY SubVoPoNr ")
            End If
        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in GetVorschreibungsDaten"
            err.VbStandardFehler(ex)

            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Moves the date back one month with DateAdd, which clamps the day, so day 31 of month 3
    ''' becomes the last day of month 2. It always reads Vorschreibungen, whatever bSubBn is, and
    ''' returns only the first matching row.
    ''' </summary>
    Private Function GetVorschreibungsVormonatsBetrag(beRow As DataRow, objPoNr As Integer, gueltigAbDatum As Date) As DataRow
        Try
            Dim vormonat As Date = DateAdd(DateInterval.Month, -1, gueltigAbDatum)

            Dim voData As DataTable = dbMandant.GetDatenAsDataTable("SELECT * FROM Vorschreibungen WHERE  VoPoObjNr = " & beRow("BeObjNr") & " AND VoPoBeNr = " & beRow("BeBeNr") & " AND VoPoNr = " & objPoNr & " AND DateValue('" & vormonat & "') " & " between VoPoAbdatum and VoPoBisdatum " & " ORDER BY VoPoNr ")
            ' Returns Nothing for a null result, for no matching row, and for an exception alike,
            ' so callers cannot tell these cases apart.
            If voData Is Nothing OrElse voData.Rows.Count = 0 Then Return Nothing

            Return voData.Rows(0)
        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in GetVorschreibungsDaten"
            err.VbStandardFehler(ex)

            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Splits WsPosten into two groups. Rows with WsJaNein = 1 supply target item numbers, and all
    ''' other rows are summed per VAT rate. Each target item then gets the full sums added to its
    ''' stored BeWertsBriefe1 values.
    ''' </summary>
    Private Sub SetVoBetragWsPostenAktuellNichtWertgesichertProBe()
        Try
            If WsPosten Is Nothing OrElse WsPosten.Rows.Count = 0 Then Exit Sub
            Dim tmplostranspos As New List(Of Integer)
            Dim posnichtWertgEntg00 As Decimal = 0
            Dim posnichtWertgEntg10 As Decimal = 0
            Dim posnichtWertgEntgMwst10 As Decimal = 0
            Dim posnichtWertgEntg20 As Decimal = 0
            Dim posnichtWertgEntgMwst20 As Decimal = 0
            For Each wsPo As DataRow In WsPosten.Rows
                ' Example: row A (WsJaNein 1, PoNr 3), row B (0, Prozent 20, Betrag 100,
                ' MwstBetrag 20), row C (0, Prozent 10, Betrag 50, MwstBetrag 5). This gives
                ' targets {3}, Entg20 = 100, Mwst20 = 20, Entg10 = 50 and Mwst10 = 5. Rows with
                ' any rate other than 0, 10 or 20 add nothing, and rate 0 carries no VAT.
                If wsPo("WsJaNein") = 1 Then
                    tmplostranspos.Add(wsPo("PoNr"))
                Else
                    'Alle Posten, die nicht lostransferiert werden dazurechnen
                    Select Case wsPo("Prozent")
                        Case 0
                            posnichtWertgEntg00 += wsPo("Betrag")
                        Case 10
                            posnichtWertgEntg10 += wsPo("Betrag")
                            posnichtWertgEntgMwst10 += wsPo("MwstBetrag")
                        Case 20
                            posnichtWertgEntg20 += wsPo("Betrag")
                            posnichtWertgEntgMwst20 += wsPo("MwstBetrag")
                    End Select
                End If
            Next

            If tmplostranspos.Count > 0 Then
                For Each postrans As Integer In tmplostranspos
                    ' Items that have no BeWertsBriefe row are skipped and get no update.
                    Dim beohd As DataRow = GetBeWertsBriefeObjBePo(WsPosten.Rows(0)("ObjNr"), WsPosten.Rows(0)("BeNr"), postrans)
                    If beohd Is Nothing Then Continue For
                    ' Reads the stored value, adds the sum, and writes the result back. Running
                    ' this twice on the same WsPosten would add the sums twice.
                    dbMandant.ChangeDaten("UPDATE BeWertsBriefe1 SET " &
                                                            "IvNichtWertgEntg00 = " & FormatBetragForQueryString(beohd("IvNichtWertgEntg00") + posnichtWertgEntg00) & ", " &
                                                            "IvNichtWertgEntg10 = " & FormatBetragForQueryString(beohd("IvNichtWertgEntg10") + posnichtWertgEntg10) & ", " &
                                                            "IvNichtWertgEntgMwst10 = " & FormatBetragForQueryString(beohd("IvNichtWertgEntgMwst10") + posnichtWertgEntgMwst10) & ", " &
                                                            "IvNichtWertgEntg20 = " & FormatBetragForQueryString(beohd("IvNichtWertgEntg20") + posnichtWertgEntg20) & ", " &
                                                            "IvNichtWertgEntgMwst20 = " & FormatBetragForQueryString(beohd("IvNichtWertgEntgMwst20") + posnichtWertgEntgMwst20) &
                                                            " WHERE IVObjNr = " & WsPosten.Rows(0)("ObjNr") & " And IVBeNr = " & WsPosten.Rows(0)("BeNr") & " And IvPoNr = " & postrans, Nothing)
                Next
            End If

            ' Emptying the table makes a repeat call exit at the guard until WsPosten is refilled.
            WsPosten.Rows.Clear()
        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in SetVoBetragWsPostenAktuellNichtWertgesichertProBe"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Counts how many due months of pattern PoVarKz fall between the month numbers of AnfDat and
    ''' EndDat. Codes 2 to 13 mean a single month, PoVarKz minus 1. Codes 14 to 16 mean every third
    ''' month, starting in months 1 to 3. Codes 17 to 22 mean every sixth month, starting in months
    ''' 1 to 6. Any other code gives 0. Example: code 15 with start month 4 and end month 9 matches
    ''' months 5 and 8, so the result is 2. A span whose end month is lower than its start month
    ''' gives 0.
    ''' </summary>
    Public Function AnzahlQuartalPosten(PoVarKz As Integer, AnfDat As Date, EndDat As Date) As Integer
        Try
            Dim IxPoStart As Integer
            Dim IxPoEnde As Integer
            IxPoStart = DatePart("M", AnfDat)
            IxPoEnde = DatePart("M", EndDat)
            AnzahlQuartalPosten = 0
            Select Case PoVarKz
                Case 2
                    ' Only the month number is compared and the year is ignored. The count is 1
                    ' when the start month is at or before this month and the end month is at or
                    ' after it.
                    If IxPoStart <= 1 And IxPoEnde >= 1 Then AnzahlQuartalPosten = 1
                Case 3
                    If IxPoStart <= 2 And IxPoEnde >= 2 Then AnzahlQuartalPosten = 1
                Case 4
                    If IxPoStart <= 3 And IxPoEnde >= 3 Then AnzahlQuartalPosten = 1
                Case 5
                    If IxPoStart <= 4 And IxPoEnde >= 4 Then AnzahlQuartalPosten = 1
                Case 6
                    If IxPoStart <= 5 And IxPoEnde >= 5 Then AnzahlQuartalPosten = 1
                Case 7
                    If IxPoStart <= 6 And IxPoEnde >= 6 Then AnzahlQuartalPosten = 1
                Case 8
                    If IxPoStart <= 7 And IxPoEnde >= 7 Then AnzahlQuartalPosten = 1
                Case 9
                    If IxPoStart <= 8 And IxPoEnde >= 8 Then AnzahlQuartalPosten = 1
                Case 10
                    If IxPoStart <= 9 And IxPoEnde >= 9 Then AnzahlQuartalPosten = 1
                Case 11
                    If IxPoStart <= 10 And IxPoEnde >= 10 Then AnzahlQuartalPosten = 1
                Case 12
                    If IxPoStart <= 11 And IxPoEnde >= 11 Then AnzahlQuartalPosten = 1
                Case 13
                    If IxPoStart <= 12 And IxPoEnde >= 12 Then AnzahlQuartalPosten = 1
                Case 14
                    'Die über 3 Monate gehenden Perioden
                    If IxPoStart <= 1 And IxPoEnde >= 1 Then AnzahlQuartalPosten = 1
                    If IxPoStart <= 4 And IxPoEnde >= 4 Then AnzahlQuartalPosten = AnzahlQuartalPosten + 1
                    If IxPoStart <= 7 And IxPoEnde >= 7 Then AnzahlQuartalPosten = AnzahlQuartalPosten + 1
                    If IxPoStart <= 10 And IxPoEnde >= 10 Then AnzahlQuartalPosten = AnzahlQuartalPosten + 1
                Case 15
                    If IxPoStart <= 2 And IxPoEnde >= 2 Then AnzahlQuartalPosten = 1
                    If IxPoStart <= 5 And IxPoEnde >= 5 Then AnzahlQuartalPosten = AnzahlQuartalPosten + 1
                    If IxPoStart <= 8 And IxPoEnde >= 8 Then AnzahlQuartalPosten = AnzahlQuartalPosten + 1
                    If IxPoStart <= 11 And IxPoEnde >= 11 Then AnzahlQuartalPosten = AnzahlQuartalPosten + 1
                Case 16
                    If IxPoStart <= 3 And IxPoEnde >= 3 Then AnzahlQuartalPosten = 1
                    If IxPoStart <= 6 And IxPoEnde >= 6 Then AnzahlQuartalPosten = AnzahlQuartalPosten + 1
                    If IxPoStart <= 9 And IxPoEnde >= 9 Then AnzahlQuartalPosten = AnzahlQuartalPosten + 1
                    If IxPoStart <= 12 And IxPoEnde >= 12 Then AnzahlQuartalPosten = AnzahlQuartalPosten + 1
                Case 17
                    'Die über 6 Monate gehenden Perioden
                    If IxPoStart <= 1 And IxPoEnde >= 1 Then AnzahlQuartalPosten = 1
                    If IxPoStart <= 7 And IxPoEnde >= 7 Then AnzahlQuartalPosten = AnzahlQuartalPosten + 1
                Case 18
                    If IxPoStart <= 2 And IxPoEnde >= 2 Then AnzahlQuartalPosten = 1
                    If IxPoStart <= 8 And IxPoEnde >= 8 Then AnzahlQuartalPosten = AnzahlQuartalPosten + 1
                Case 19
                    If IxPoStart <= 3 And IxPoEnde >= 3 Then AnzahlQuartalPosten = 1
                    If IxPoStart <= 9 And IxPoEnde >= 9 Then AnzahlQuartalPosten = AnzahlQuartalPosten + 1
                Case 20
                    If IxPoStart <= 4 And IxPoEnde >= 4 Then AnzahlQuartalPosten = 1
                    If IxPoStart <= 10 And IxPoEnde >= 10 Then AnzahlQuartalPosten = AnzahlQuartalPosten + 1
                Case 21
                    If IxPoStart <= 5 And IxPoEnde >= 5 Then AnzahlQuartalPosten = 1
                    If IxPoStart <= 11 And IxPoEnde >= 11 Then AnzahlQuartalPosten = AnzahlQuartalPosten + 1
                Case 22
                    If IxPoStart <= 6 And IxPoEnde >= 6 Then AnzahlQuartalPosten = 1
                    If IxPoStart <= 12 And IxPoEnde >= 12 Then AnzahlQuartalPosten = AnzahlQuartalPosten + 1
            End Select
        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in AnzahlQuartalPosten"
            err.VbStandardFehler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Returns False outright for variant 7 when the last index month is day 1 of month 12 in the
    ''' year before Info.Monatsstatus. Otherwise the reference date is ObjHvStatusDatum from the
    ''' first ObjData row, or, if the box is checked, the entered month prefixed with day 01.
    ''' </summary>
    Private Function FixmonCheck(BeRow As DataRow) As Boolean
        Try

            FixmonCheck = False


            Dim LtztIndexMon As Integer
            Dim LtztIndexDatum As Date
            Dim LtztWsTermin As Date

            With BeRow
                LtztWsTermin = DateSerial(Year(Info.Monatsstatus) - 1, 12, 1)

                If WsVariante = 7 And WsLtztIndMon = LtztWsTermin Then
                    FixmonCheck = False
                Else

                    LtztIndexDatum = ObjData.Rows(0)("ObjHvStatusDatum")
                    ' IsDate is checked first, so CDate only runs on text that parses. An
                    ' unchecked box keeps ObjHvStatusDatum even when the text holds a valid date.
                    If IsDate("01." & inpGueltigAbDatum.Text) And chkMitGueltigAbDatum.Checked Then LtztIndexDatum = CDate("01." & inpGueltigAbDatum.Text)
                    LtztIndexMon = LtztIndexDatum.Month
                    ' A review month of 0 lets every month pass. Otherwise it must equal the month
                    ' of LtztIndexDatum. ObjData must hold at least one row.
                    If WsPrüfMon = LtztIndexMon Or WsPrüfMon = 0 Then
                        FixmonCheck = True
                    End If
                End If
            End With
        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in FixMonCheck"
            err.VbStandardFehler(ex)
        End Try
    End Function
    ''' <summary>
    ''' If inpNeuIndexDatum prefixed with "01." is not a date, DateValue throws before the
    ''' assignment, and IxWertData keeps its previous content.
    ''' </summary>
    Private Sub IxWertSelect()
        Try
            IxWertData = dbAllg.GetDatenAsDataTable("SELECT * FROM AllgIndexTabelle WHERE AllgIndDatum = datevalue('" & DateValue("01." & inpNeuIndexDatum.Text) & "')")
        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in IxWertSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Percent change from the old index to the new one. Format rounds it to two decimals and the
    ''' string is turned back into Decimal. Example: 100 to 103.456 gives 3.456, stored as 3.46. An
    ''' old index of 0 returns 0 and avoids division by zero.
    ''' </summary>
    Private Function NeuprozBerechnung(LtztIndex As Decimal, NeuerIndex As Decimal) As Decimal
        Try
            If LtztIndex = 0 Then
                NeuprozBerechnung = 0
            Else
                NeuprozBerechnung = Format((((NeuerIndex * 100) / LtztIndex) - 100), "0.00")
            End If
        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in NeuprozBerechnung"
            err.VbStandardFehler(ex)
        End Try
    End Function

    ''' <summary>
    ''' The result depends on WsVariante. Variants 2 to 5 always give 1. Variant 8 gives the point
    ''' difference minus WsTolProz. Variant 7 gives NeuProz unchanged. Any other variant gives
    ''' NeuProz minus WsTolProz. Example: NeuProz 5.00 with WsTolProz 3 gives 2.00, and variant 8
    ''' with indexes 120 and 126 and WsTolProz 5 gives 1.
    ''' </summary>
    Private Function ToleranzDiffErmittlung(BeRow As DataRow, LtztIndex As Decimal, NeuerIndex As Decimal, NeuProz As Decimal) As Decimal
        Try
            Select Case WsVariante
                Case 2, 3, 4, 5
                    ToleranzDiffErmittlung = 1
                    Exit Function
                Case 8 'Absolutbetrag
                    ToleranzDiffErmittlung = (NeuerIndex - LtztIndex) - WsTolProz
                    Exit Function
                Case 7
                    ToleranzDiffErmittlung = NeuProz
                    Exit Function
            End Select

            ToleranzDiffErmittlung = NeuProz - WsTolProz

        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in ToleranzDiffErmittlung"
            err.VbStandardFehler(ex)
        End Try
    End Function


End Class
