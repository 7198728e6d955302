' Adjusts unit records against a price index table and computes retroactive month-by-month amounts
' when the index moves beyond a tolerance. GemeinsamerWertsTeil1 zeroes the running totals, works
' out the new index and percentage, checks the tolerance and fills the header protocol row.
' NachverrVerarb walks the index months in date order, letting IXMonatNachverrVerarb detect each
' new step and rescale the monthly amounts while NachverrGesamtAddieren adds them to the totals.
' GemeinsamerWertsTeil2 writes the new index and dates back to the database. All methods share the
' private fields below as working state, and each reports exceptions through err.VbStandardFehler
' instead of rethrowing them.
Imports System.ComponentModel
Imports JetOleDb
Imports combit.ListLabel24
Imports quariRa
Imports hvwDbAccessor
Imports InputFeld

Partial Public Class frmWertsicherung
    Inherits hvwStandardForm


    ''' <summary>
    ''' Used for every UPDATE here (BeWertsDaten, SubBeWertsDaten, BestandseinheitsDaten).
    ''' </summary>
    Private dbMandant As DbAccessor
    ''' <summary>
    ''' Source of the AllgIndexTabelle rows read by IXNachvSelect.
    ''' </summary>
    Private dbAllg As DbAccessor

    ''' <summary>
    ''' Only row 0 is read, for ObjHvStatusDatum, the default cut-off and validity date.
    ''' </summary>
    Private ObjData As DataTable
    ''' <summary>
    ''' Row 0 supplies the new index, taken from the column whose position equals WsIndexArt.
    ''' </summary>
    Private IxData As DataTable
    ''' <summary>
    ''' GemeinsamerWertsTeil1 stops after OpSummenBilden when this table has no rows.
    ''' </summary>
    Private OpData As DataTable
    ''' <summary>
    ''' Gets one row per analysed month, with columns ObjNr, BeNr, ObjBe, MMJJ, MonAnz, Stufe,
    ''' Index, NachvMon and NachvGes.
    ''' </summary>
    Private ÜbergabeTabelleAnalys As DataTable    ' Übergabe an Analysefenster

    ''' <summary>
    ''' Set to True by GemeinsamerWertsTeil1 when there is no index kind or the tolerance check
    ''' fails. Nothing here resets it.
    ''' </summary>
    Private KeineWsVerarb As Boolean

    ''' <summary>
    ''' When Nothing, IXMonatNachverrVerarb does not recalculate the monthly amounts on a step.
    ''' </summary>
    Private OpSummen As OpSummenObjekt            'prim: Hauptbildung zum OP,
    Private HauptBefüllung As HauptBefüllungZeile ' into: HauptBildung

    ''' <summary>
    ''' Selects the SubBn variants of the update, protocol and posting methods.
    ''' </summary>
    Private bSubBn As Boolean

    ' Datenübertragungsvariable:
    Private WsVariante As Integer
    ''' <summary>
    ''' Column offset into the index rows. 0 means no index is used, so percentages stay 0.
    ''' </summary>
    Private WsIndexArt As Integer
    ''' <summary>
    ''' Threshold in percent. A month counts as a step only when its change exceeds this value.
    ''' </summary>
    Private WsTolProz As Decimal
    Private Nachverr As Boolean
    Private NachvLetzterMonbetrag As Decimal
    Private NachverrÜbSch As Boolean
    ''' <summary>
    ''' Counts every month passed through NachverrGesamtAddieren since the last reset.
    ''' </summary>
    Private MonAnz As Long
    ''' <summary>
    ''' Incremented once per month whose change exceeds the tolerance. vorigeStufenAnz lets
    ''' NachverrVerarb notice that a new step happened in the current month.
    ''' </summary>
    Private StufenAnz As Long
    Private vorigeStufenAnz As Long
    Private NachverrJJJJMMVon As Date
    Private LtztStufensprIndexDatum As Date
    ''' <summary>
    ''' Stays at or below 1900-01-01 until phase 1 records the first step month. Variant 9 then uses
    ''' it, together with AlteWsNeuInd, as its start date and start index.
    ''' </summary>
    Private NachverrBeginnDatum As Date
    Private AlteWsNeuInd As Decimal
    ''' <summary>
    ''' Overwritten at every step in NachverrVerarb. For variant 9, GemeinsamerWertsTeil2 writes
    ''' these last-step values to the database.
    ''' </summary>
    Private TestNachverrBeginnDatum As Date
    Private TestNeuerIndex As Decimal

    Private CheckBetrag As Boolean
    Private CheckBetragEVB As Boolean
    Private CheckBetragHMZoWS As Boolean
    Private TolProzKat As Boolean
    ''' <summary>
    ''' The suffixes 00, 10 and 20 match the OpSummen HptzinsSummeAlt_WG_ fields. Each bucket keeps
    ''' a monthly amount (Mon) and a running total (Gesamt).
    ''' </summary>
    Private NachverrGesamt_00 As Decimal
    Private NachverrGesamt_10 As Decimal
    Private NachverrGesamt_20 As Decimal
    Private NachverrMon_20 As Decimal
    Private NachverrMon_10 As Decimal
    Private NachverrMon_00 As Decimal
    Private NachverrMon_Gesamt As Decimal
    Private NachverrGesamt_Gesamt As Decimal
    ''' <summary>
    ''' When True, all three update methods return without touching the database.
    ''' </summary>
    Private FehlerEingetreten As Boolean

    ''' <summary>
    ''' Runs the retroactive calculation over IxNachvData, which must be sorted by AllgIndDatum. It
    ''' then extends the result up to the cut-off date.
    ''' </summary>
    Private Sub NachverrVerarb(BeRow As DataRow, VoRow As DataRow, LtztIndex As Decimal, NeuIndexDatum As Date, IxNachvData As DataTable)
        Try
            ' With no index months nothing is accumulated and Nachverr is cleared.
            If IxNachvData.Rows.Count = 0 Then
                Nachverr = False
                Exit Sub
            End If

            ' IXMonatNachverrVerarb receives the base index ByVal, so this loop moves the base
            ' itself whenever a step occurs.
            Dim RechLtztIndex As Decimal = LtztIndex

            Dim NachverrStartDatum As Date, NachverrStartIndex As Decimal
            If WsVariante = 9 Then
                NachverrStartDatum = NachverrBeginnDatum
                NachverrStartIndex = AlteWsNeuInd
            Else
                NachverrStartDatum = DateValue("01." & inpNeuIndexDatum.Text)
                If WsIndexArt = 0 Then
                    NachverrStartIndex = 0
                Else
                    NachverrStartIndex = IxData.Rows(0).Item(0 + WsIndexArt)
                End If
            End If

            Dim MMJJ As String = "", MonIndex As String = ""
            For Each IxNachvRow As DataRow In IxNachvData.Rows
                IXMonatNachverrVerarb(False, BeRow, IxNachvRow, RechLtztIndex)
                ' A higher StufenAnz means this month crossed the tolerance. From then on the
                ' month's index becomes the base, so the next month's change is measured against
                ' it and not against the original index.
                If StufenAnz > vorigeStufenAnz Then
                    vorigeStufenAnz = StufenAnz
                    If WsIndexArt = 0 Then
                        NachverrStartIndex = 0
                    Else
                        NachverrStartIndex = IxNachvRow.Item(0 + WsIndexArt)
                        RechLtztIndex = IxNachvRow.Item(0 + WsIndexArt)
                        TestNeuerIndex = IxNachvRow.Item(0 + WsIndexArt)
                    End If
                    NachverrStartDatum = IxNachvRow.Item("AllgIndDatum")
                    TestNachverrBeginnDatum = IxNachvRow.Item("AllgIndDatum")
                    ' Keeps the monthly total reached at this step.
                    NachvLetzterMonbetrag = NachverrMon_Gesamt

                End If

                ' Analysis rows start only from the first step. Earlier months are counted in
                ' MonAnz but not listed.
                If chkNachverrAnalyse.Checked Then
                    MMJJ = Format$(IxNachvRow.Item("AllgIndDatum"), "MM.yy")
                    MonIndex = Format$(IxNachvRow.Item(0 + WsIndexArt), "0.0")
                    If StufenAnz > 0 Then IxMonatNachverrAnalysezeile(BeRow, VoRow, MMJJ, MonIndex)
                End If

            Next

            ' The cut-off is the object status date, or the validity date when that option is
            ' checked and "01." plus the input parses as a date.
            Dim StichtagObjStatusdatum As Date = ObjData.Rows(0).Item("ObjHvStatusDatum")
            If IsDate("01." & inpGueltigAbDatum.Text) And chkMitGueltigAbDatum.Checked Then StichtagObjStatusdatum = CDate("01." & inpGueltigAbDatum.Text)
            ' Months between the new index date and the cut-off date, minus one, are filled
            ' with the last monthly amounts. Example: a new index date in March and a status date
            ' in July give DateDiff 4 and 3 extra months. If the result is zero or negative, the
            ' loop does not run.
            Dim MonAnzahl As Object = DateDiff("M", NeuIndexDatum, StichtagObjStatusdatum)
            MonAnzahl = MonAnzahl - 1
            For I As Object = 1 To MonAnzahl
                ' Each extra month adds the monthly amounts of the last index month once more,
                ' with no further rescaling.
                NachverrGesamtAddieren()

                If chkNachverrAnalyse.Checked Then
                    ' MMJJ and MonIndex still hold the values of the last index month, so every
                    ' trailing row repeats that month and index label.
                    IxMonatNachverrAnalysezeile(BeRow, VoRow, MMJJ, MonIndex)
                End If
            Next

        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in NachverrVerarb"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Appends one snapshot of the current counters and totals to the analysis table. Later changes
    ''' to the fields do not affect rows already added.
    ''' </summary>
    Private Sub IxMonatNachverrAnalysezeile(BeRow As DataRow, VoRow As DataRow, MonDat As String, MonIndex As String)
        Try
            Dim neueZeile As DataRow = ÜbergabeTabelleAnalys.NewRow()

            neueZeile.Item("ObjNr") = Format$(BeRow.Item("BeObjNr"), "00000")
            neueZeile.Item("BeNr") = Format$(BeRow.Item("BeBeNr"), "0000")
            ' The key is built by plain concatenation. Object 42, unit 7 and position 1 give
            ' "0004200071".
            neueZeile.Item("ObjBe") = neueZeile.Item("ObjNr") & neueZeile.Item("BeNr") & VoRow.Item("VoPoNr")
            neueZeile.Item("MMJJ") = MonDat
            neueZeile.Item("MonAnz") = MonAnz
            neueZeile.Item("Stufe") = StufenAnz
            neueZeile.Item("Index") = MonIndex
            neueZeile.Item("NachvMon") = NachverrMon_Gesamt
            neueZeile.Item("NachvGes") = NachverrGesamt_Gesamt

            ÜbergabeTabelleAnalys.Rows.Add(neueZeile)

        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in IxMonatNachverrAnalyseZeile"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Adds each bucket's monthly amount to its total and recomputes both sums. With Mon_10 = 5,
    ''' Mon_20 = 3, Mon_00 = 0 and all totals 0, one call leaves NachverrMon_Gesamt = 8,
    ''' NachverrGesamt_Gesamt = 8 and MonAnz one higher.
    ''' </summary>
    Private Sub NachverrGesamtAddieren()
        Try
            NachverrGesamt_20 = NachverrGesamt_20 + NachverrMon_20
            NachverrGesamt_10 = NachverrGesamt_10 + NachverrMon_10
            NachverrGesamt_00 = NachverrGesamt_00 + NachverrMon_00

            ' NachverrMon_Gesamt is only refreshed here, so it lags behind a rescale until the
            ' next call.
            NachverrMon_Gesamt = NachverrMon_00 + NachverrMon_10 + NachverrMon_20
            NachverrGesamt_Gesamt = NachverrGesamt_00 + NachverrGesamt_10 + NachverrGesamt_20

            MonAnz = MonAnz + 1
        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in NachverrGesamtAddieren"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Handles one index month. Phase1 = True only records the first step's date and index. Phase1
    ''' = False also adds a step month to the totals, but only when OpSummen is set.
    ''' </summary>
    Private Sub IXMonatNachverrVerarb(Phase1 As Boolean, BeRow As DataRow, IxNachvRow As DataRow, RechLtztIndex As Decimal)
        Try
            Dim Mom_ToleranzProz As Decimal, Mom_NeuProz As Decimal, MonatsBeitragGesamt As Decimal

            Mom_ToleranzProz = 0
            Mom_NeuProz = 0

            ' Prozanteil daraus ermitteln:
            If WsIndexArt > 0 Then
                Try
                    ' Change in percent against the base, rounded to two decimals through the
                    ' format string. A base of 100 and a month index of 104.5 give 4.50.
                    ' Mom_NeuProz is the ratio times 1,000,000, here 1,045,000.
                    Mom_ToleranzProz = Format$((IxNachvRow.Item(0 + WsIndexArt) * 100 / RechLtztIndex) - 100, "0.00")
                    Mom_NeuProz = IxNachvRow.Item(0 + WsIndexArt) * 100 / RechLtztIndex * 10000
                Catch
                End Try
            End If

            ' A change of 4.50 with a 5.00 tolerance gives -0.5. The month is then added with
            ' unchanged amounts and no step is counted.
            MonatsBeitragGesamt = Mom_ToleranzProz - WsTolProz
            If MonatsBeitragGesamt <= 0 Then
                NachverrGesamtAddieren()
                Exit Sub
            End If

            ' The first step fixes the month from which the retroactive amounts start.
            If StufenAnz = 0 Then
                NachverrJJJJMMVon = IxNachvRow.Item("AllgIndDatum")
            End If
            StufenAnz = StufenAnz + 1
            LtztStufensprIndexDatum = IxNachvRow.Item("AllgIndDatum")


            If WsIndexArt > 0 Then
                RechLtztIndex = IxNachvRow.Item(0 + WsIndexArt)
            Else
                RechLtztIndex = 0

            End If

            ' The new extra amount is (old sum + current extra) × ratio, rounded to cents, minus
            ' the old sum, so steps compound. Old 500 with ratio 1.06 gives 530.00 - 500 = 30. A
            ' next step with ratio 1.05 gives (500 + 30) × 1.05 = 556.50, so the extra becomes
            ' 56.50.
            If OpSummen IsNot Nothing Then
                ' Neue Betrage aufgrund Zinsanteile geändert:
                Dim HelpB As Decimal
                HelpB = Format((OpSummen.HptzinsSummeAlt_WG_10 + NachverrMon_10) * Mom_NeuProz / 1000000, "0.00")
                NachverrMon_10 = HelpB - OpSummen.HptzinsSummeAlt_WG_10
                HelpB = Format((OpSummen.HptzinsSummeAlt_WG_20 + NachverrMon_20) * Mom_NeuProz / 1000000, "0.00")
                NachverrMon_20 = HelpB - OpSummen.HptzinsSummeAlt_WG_20
                HelpB = Format((OpSummen.HptzinsSummeAlt_WG_00 + NachverrMon_00) * Mom_NeuProz / 1000000, "0.00")
                NachverrMon_00 = HelpB - OpSummen.HptzinsSummeAlt_WG_00

                If Phase1 = False Then
                    NachverrGesamtAddieren()
                End If
            End If

            ' Only the first step is stored, because the date check fails once NachverrBeginnDatum
            ' holds a real month.
            If Phase1 = True Then
                If StufenAnz > 0 Then
                    ' A date on or before this sentinel means "not yet set".
                    If NachverrBeginnDatum <= DateValue("01.01.1900") Then
                        NachverrBeginnDatum = IxNachvRow.Item("AllgIndDatum")
                        If WsIndexArt > 0 Then
                            AlteWsNeuInd = IxNachvRow.Item(0 + WsIndexArt)
                        Else
                            AlteWsNeuInd = 0
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in IxMonatNachverrVerarb"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the index rows from the start month up to and including the new index month, in
    ''' ascending date order as NachverrVerarb requires. On any error it returns Nothing, which
    ''' callers must handle.
    ''' </summary>
    Private Function IXNachvSelect(NachverrStartDatum As Date, NeuIndexDatum As Date) As DataTable
        Try
            ' The Date values are turned into text with the default conversion and embedded in Jet
            ' datevalue() calls.
            Return dbAllg.GetDatenAsDataTable("SELECT * FROM AllgIndexTabelle " &
                                          " WHERE AllgIndDatum >= datevalue('" & NachverrStartDatum & "')" &
                                          " AND NOT AllgIndDatum > datevalue('" & NeuIndexDatum & "')" &
                                          " ORDER BY AllgIndDatum ")
        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in IxNachvSelect"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function

    Private Sub GemeinsamerWertsTeil2(BeRow As DataRow, LtztIndex As Decimal, LtztIndexDatum As Date, NeuerIndex As Decimal,
                                      Optional gueltigAbDatum As Date = #1/1/1900#)
        '    Aufgabe:    Gemeinsame Prozedur für die Wertsicherungsabwicklung

        '    Var.Char:   Die Wertsicherungsparameter müssen übergeben worden sein.
        '                alle globalen Variablen müssen gesetzt sein

        '                BeRow:              aktuelle Zeile, die immer noch aktuell ist. Nicht verändern!
        '                LtztIndex:          letzter Index, Def-Vorgabe für neuen Index!
        '                LtztIndexDatum:     letzter Änderungsdatum wie üblich!
        '                NeuerIndex:         darf auch verändert werden.
        Try
            ' Nothing is written unless the real-change option is selected.
            If optEchteÄnd.Checked = False Then Exit Sub

            Dim NeuIndexDatum As Date
            ' Variant 9 ignores the passed index and uses the date and index of the last step
            ' found by NachverrVerarb.
            If WsVariante = 9 Then
                NeuIndexDatum = TestNachverrBeginnDatum
                NeuerIndex = TestNeuerIndex
            Else
                NeuIndexDatum = DateValue("01." & inpNeuIndexDatum.Text)
                NeuerIndex = IxData.Rows(0).Item(0 + WsIndexArt)
            End If

            ' With TolProzKat set, the database stays unchanged but the protocol output is still
            ' produced.
            If TolProzKat = False Then
                UpdateLetztesWsDatum(BeRow)
                If bSubBn = False Then
                    UpdateIndexDaten(BeRow, NeuerIndex, NeuIndexDatum)
                Else
                    UpdateIndexDatenFürSubBNs(BeRow, NeuerIndex, NeuIndexDatum)
                End If
            End If

            ' The percentage is recalculated from the final NeuerIndex, which may differ from the
            ' one used in GemeinsamerWertsTeil1.
            Dim NeuProz As Decimal = NeuprozBerechnung(LtztIndex, NeuerIndex)
            Dim NutzFlEntn As Decimal = NutzflEntnahme(BeRow)

            If bSubBn = False Then
                Iv1DatenAusgeben(BeRow, LtztIndex, LtztIndexDatum,
                             NeuerIndex, NeuIndexDatum, NeuProz,
                             NutzFlEntn)
            Else
                Iv1DatenAusgebenSubBn(BeRow, LtztIndex, LtztIndexDatum,
                             NeuerIndex, NeuIndexDatum, NeuProz,
                             NutzFlEntn)
            End If
        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in GemeinsamerWertsTeil2"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the new index, its date, the validity date, the transfer date and the running object
    ''' status date to the BeWertsDaten row of this object, unit and position.
    ''' </summary>
    Private Sub UpdateIndexDaten(BeRow As DataRow, NeuerIndex As Decimal, NeuesLtztÄndDatum As Date)
        Try
            If FehlerEingetreten Then Exit Sub
            Dim gültigAbDatum As Date = GetGültigAbDatum()
            Dim jetzigerHvStatus As Date = ObjData.Rows(0).Item("ObjHvStatusDatum")
            ' Same override as GetGültigAbDatum, so BeWsUebernahmeInVo and BeWsLetzteWS always get
            ' equal values here.
            If IsDate("01." & inpGueltigAbDatum.Text) And chkMitGueltigAbDatum.Checked Then jetzigerHvStatus = CDate("01." & inpGueltigAbDatum.Text)

            ' Unlike the fields above, this one always keeps the object status date and ignores
            ' the validity-date option.
            Dim laufObjStatus As Date = ObjData.Rows(0).Item("ObjHvStatusDatum")

            ' Key values are inserted unquoted from the row, so they must be numeric.
            Dim ergebnis = dbMandant.ChangeDaten(
                "UPDATE BeWertsDaten" &
                " SET BeWsLtztIndex = " & GetSqlFormatiertenBetrag(NeuerIndex) &
                " , BeWsLtztIndexDatum = " & GetSqlFormatiertesDatum(NeuesLtztÄndDatum) &
                " , BeWsLetzteWS = " & GetSqlFormatiertesDatum(gültigAbDatum) &
                " , BeWsUebernahmeInVo = " & GetSqlFormatiertesDatum(jetzigerHvStatus) &
                " , BeWsLaufObjStatus = " & GetSqlFormatiertesDatum(laufObjStatus) &
                " , BeWsZeitstempel = " & GetSqlFormatiertesDatum(Now, True) &
                " WHERE BeWsObjNr = " & BeRow.Item("BeObjNr") &
                " AND BeWsBeNr = " & BeRow.Item("BeBeNr") &
                " AND BeWsPoNr = " & BeRow.Item("BeWsPoNr"))

        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in UpdateIndexDaten"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' The date parameter is a String. A Date argument is converted to text and then parsed back by
    ''' CDate, both times with the current culture.
    ''' </summary>
    Private Sub UpdateIndexDatenFürSubBNs(BeRow As DataRow, NeuerIndex As Decimal, NeuesLtztÄndDatum As String)
        Try
            If FehlerEingetreten Then Exit Sub
            Dim gültigAbDatum As Date = GetGültigAbDatum()

            Dim ergebnis = dbMandant.ChangeDaten(
                "UPDATE SubBeWertsDaten" &
                " SET SubBeWsLtztIndex = " & GetSqlFormatiertenBetrag(NeuerIndex) &
                " , SubBeWsLtztIndexDatum = " & GetSqlFormatiertesDatum(CDate(NeuesLtztÄndDatum)) &
                " , SubBeWsLetzteWS = " & GetSqlFormatiertesDatum(gültigAbDatum) &
                " WHERE SubBeWsObjNr = " & BeRow.Item("BeObjNr") &
                " AND SubBeWsBeNr = " & BeRow.Item("BeBeNr") &
                " AND SubBeWsSubBnNr = " & BeRow.Item("SubBnSubBnNr") &
                " AND SubBeWsPoNr = " & BeRow.Item("SubBeWsPoNr"))

        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in UpdateIndexDatenFürSubBNs"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Turns a Decimal into an SQL number literal. A comma decimal separator becomes a dot, so
    ''' "104,5" becomes "104.5".
    ''' </summary>
    Private Function GetSqlFormatiertenBetrag(NeuerIndex As Decimal) As String
        Dim retStr As String
        retStr = NeuerIndex.ToString
        ' A string without a comma passes through Replace unchanged, so only a comma at position 0
        ' is left as is.
        If retStr.IndexOf(",") <> 0 Then retStr = Replace(retStr, ",", ".")
        Return retStr
    End Function

    ''' <summary>
    ''' Builds a Jet #month/day/year# literal, which is independent of the user's culture. Parts are
    ''' not zero-padded, and the time uses a 24-hour clock.
    ''' </summary>
    Private Function GetSqlFormatiertesDatum(datum As Date, Optional mitZeit As Boolean = False) As String
        If mitZeit Then
            Return "#" & datum.Month & "/" & datum.Day & "/" & datum.Year & " " & datum.Hour & ":" & datum.Minute & ":" &
                datum.Second & "#"
        Else
            Return "#" & datum.Month & "/" & datum.Day & "/" & datum.Year & "#"
        End If
    End Function

    ''' <summary>
    ''' Stores the validity date as BeLetzteWs for this object and unit.
    ''' </summary>
    Private Sub UpdateLetztesWsDatum(BeRow As DataRow)
        Try
            If FehlerEingetreten Then Exit Sub
            Dim gültigAbDatum As Date = GetGültigAbDatum()

            Dim ergebnis = dbMandant.ChangeDaten(
                "UPDATE BestandseinheitsDaten " &
                " SET BeLetzteWs = " & GetSqlFormatiertesDatum(gültigAbDatum) &
                " WHERE BeObjNr = " & BeRow.Item("BeObjNr") &
                " AND BeBeNr = " & BeRow.Item("BeBeNr"))

        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in UpdateLetztesWsDatum"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Uses the object status date unless the validity-date option is checked and "01." plus the
    ''' input parses as a date. On an exception the function falls through and returns the default
    ''' Date.
    ''' </summary>
    Private Function GetGültigAbDatum() As Date
        Try
            Dim gültigAbDatum As Date = ObjData.Rows(0).Item("ObjHvStatusDatum")
            ' ist ein GültigAbDatum angegeben - die Wertsicherung hat in der Vergangenheit stattgefunden, einzeln verrechnet und soll nun in der Objektverwaltung vermerkt werden
            If IsDate("01." & inpGueltigAbDatum.Text) And chkMitGueltigAbDatum.Checked Then gültigAbDatum = CDate("01." & inpGueltigAbDatum.Text)
            Return gültigAbDatum
        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in GetGültigAbDatum"
            err.VbStandardFehler(ex)
        End Try
    End Function

    ''' <summary>
    ''' Zeroes all accumulators and counters for one unit, then decides whether the unit is adjusted
    ''' at all. It must run before the month loop, or totals carry over from the previous unit.
    ''' </summary>
    Private Sub GemeinsamerWertsTeil1(BeRow As DataRow, VoRow As DataRow, LtztIndex As Decimal, LtztIndexDatum As Date, KatSatz As Decimal)
        Try
            NachverrGesamt_00 = 0
            NachverrGesamt_10 = 0
            NachverrGesamt_20 = 0
            NachverrMon_00 = 0
            NachverrMon_10 = 0
            NachverrMon_20 = 0
            NachverrMon_Gesamt = 0
            NachverrGesamt_Gesamt = 0

            StufenAnz = 0
            vorigeStufenAnz = 0
            MonAnz = 0
            NachverrÜbSch = False


            ' Achtung: in den neueren Versionen kann es auch ohne TopIndexDaten zu einer Wertsicherung kommen,
            ' wenn nämlich die Umlandparameter gewählt wurden.

            Dim NeuIndexDatum As Date, NeuerIndex As Decimal
            ' Variant 9 takes the date and index recorded at the first step in phase 1.
            If WsVariante = 9 Then
                NeuIndexDatum = NachverrBeginnDatum
                NeuerIndex = AlteWsNeuInd
            Else
                NeuIndexDatum = DateValue("01." & inpNeuIndexDatum.Text)
                ' Without an index kind there is nothing to compare, so the unit is marked as not
                ' processed.
                If WsIndexArt = 0 Then
                    KeineWsVerarb = True
                    Exit Sub
                End If

                NeuerIndex = IxData.Rows(0).Item(0 + WsIndexArt)
            End If

            Dim NeuProz As Decimal = NeuprozBerechnung(LtztIndex, NeuerIndex)
            Dim StellfaktorToleranz As Decimal = (NeuProz / 100) + 1

            Dim ToleranzDiffBetrag As Decimal = ToleranzDiffErmittlung(BeRow, LtztIndex, NeuerIndex, NeuProz)
            Dim FixmonatigkeitOK As Boolean = FixmonCheck(BeRow)

            ' The unit continues if the tolerance difference is positive and the fixed-month check
            ' passes. It also continues whenever negative adjustments are allowed. Otherwise it is
            ' skipped.
            If (ToleranzDiffBetrag > 0 And FixmonatigkeitOK) Then
            ElseIf chkNegativWerts.Checked Then
            Else
                KeineWsVerarb = True
                Exit Sub
            End If

            Dim letztWSDat As Date = ObjData.Rows(0).Item("ObjHvStatusDatum")
            If IsDate("01." & inpGueltigAbDatum.Text) And chkMitGueltigAbDatum.Checked Then letztWSDat = CDate("01." & inpGueltigAbDatum.Text)


            ' The last argument tells OpSummenBilden whether this is variant 9.
            OpSummenBilden(BeRow, letztWSDat, WsVariante = 9)

            If OpData.Rows.Count = 0 Then
                Exit Sub
            End If

            Dim NutzFlEntn As Decimal = NutzflEntnahme(BeRow)

            ' Variant 7 gets no header protocol row. Variants 7 and 9 skip posting processing.
            If WsVariante <> 7 Then
                If bSubBn = False Then
                    HauptbefüllungProtzeile(BeRow, VoRow, LtztIndex, LtztIndexDatum, NeuerIndex,
                                       NeuProz, KatSatz, NutzFlEntn)
                Else
                    HauptbefüllungProtzeileSubBn(BeRow, VoRow, LtztIndex, LtztIndexDatum, NeuerIndex,
                                       NeuProz, KatSatz, NutzFlEntn)
                End If
            End If

            If WsVariante <> 9 And WsVariante <> 7 Then
                If bSubBn = False Then
                    WsPostenverarb(BeRow, VoRow, NutzFlEntn, KatSatz, NeuProz, NeuerIndex, LtztIndex)
                Else
                    WsPostenverarbSubBn(BeRow, VoRow, NutzFlEntn, KatSatz, NeuProz, NeuerIndex, LtztIndex)
                End If

            End If


        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in GemeinsamerWertsTeil1"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Creates a new HauptBefüllung for each call and fills it with display strings from the unit
    ''' row, position and index values.
    ''' </summary>
    Private Sub HauptbefüllungProtzeile(BeRow As DataRow, VoRow As DataRow,
                                   LtztIndex As Decimal, LtztIndexDatum As Date,
                                   NeuerIndex As Decimal, NeuProz As Decimal,
                                   KatSatz As Decimal, NutzFl As Decimal)
        Try
            HauptBefüllung = New HauptBefüllungZeile
            Dim OpZeile As DataRow


            ' The check flags are cleared for each new header row.
            CheckBetrag = False
            CheckBetragEVB = False
            CheckBetragHMZoWS = False


            OpZeile = BeRow


#Region "Befüllen"


            HauptBefüllung.ObjNr = Format(OpZeile.Item("BeObjNr"), "00000")
            HauptBefüllung.BeNr = Format(OpZeile.Item("BeBeNr"), "0000")
            HauptBefüllung.PoNr = VoRow.Item("VoPoNr")
            HauptBefüllung.WertsichKz = WsVariante
            HauptBefüllung.IndexArt = "" & WsIndexArt

            ' "#0.0" rounds to one decimal, so 104.47 becomes "104.5".
            HauptBefüllung.letztIndex = Format(LtztIndex, "#0.0")
            HauptBefüllung.letztÄnderung = Format(LtztIndexDatum, "MM.yy")
            HauptBefüllung.TolProz = Format(WsTolProz, "#0.00")

            ' Variant 9 leaves neuIndex empty and also skips percentage, category, rate and area,
            ' while variant 7 shows 0.0.
            If WsVariante = 9 Then
            ElseIf WsVariante = 7 Then
                HauptBefüllung.neuIndex = Format(0, "#0.0")
            Else

                HauptBefüllung.neuIndex = Format(NeuerIndex, "#0.0")
            End If

            If WsVariante <> 9 Then
                HauptBefüllung.neuProz = Format(NeuProz, "#0.00#")
                HauptBefüllung.KatKz = OpZeile.Item("BeKategorie")
                HauptBefüllung.KatZins = Format(KatSatz, "#0.00")

                HauptBefüllung.Nutzfl = Format(NutzFl, "#0.00##")

            End If

#End Region

            OpZeile = Nothing
        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in HauptbefüllungProtzeile"
            err.VbStandardFehler(ex)
        End Try
    End Sub

#Region "Variabledeklaration Designer"


    ''' <summary>
    ''' Gates every database write in GemeinsamerWertsTeil2.
    ''' </summary>
    Friend WithEvents optEchteÄnd As RadioButton
    Friend WithEvents chkNegativWerts As CheckBox
    Friend WithEvents chkNachverrAnalyse As CheckBox
    ''' <summary>
    ''' Its text is prefixed with "01." before parsing, so it must hold only month and year. The
    ''' same holds for inpGueltigAbDatum.
    ''' </summary>
    Friend WithEvents inpNeuIndexDatum As InputField
    Friend WithEvents inpGueltigAbDatum As InputField
    Friend WithEvents chkMitGueltigAbDatum As CheckBox
#End Region
End Class
