' Builds, for one tenant row (BeRow) and a validity date, the per-rate totals of the object's
' charge items in the form field OpSummen, keeping amounts that are not value-secured apart from
' value-secured main rent. OpSummenBilden loads the item definitions valid at the date into
' OpData. For each item it reads the billing row through GetVorschreibungsDaten, from the main
' columns or, when bSubBn is set, from the sub billing columns, and derives amount, VAT amount and
' rate. The item kind then routes these into the NichtWertgEntg sums, the HptzinsSummeAlt totals,
' the Evb and NachvPo counters, or EHBoWS. Index-linked items with no WsPosten entry are also
' written to a temp row through GetCurrentTempTableRow. BeData, ObjData, WsPosten, Info and bSubBn
' are read but not loaded here, so they must be set up before the call.
Partial Public Class frmWertsicherung
    Inherits quariRa.hvwStandardForm


    'Mit diesen Objekten werden die Summen der Objektpositionen angegeben, die nicht Wertgesichert sind
    Private Sub OpSummenBilden(ByVal BeRow As DataRow, ByVal gueltigAbDatum As Date, Optional ByVal alteWsNachv As Boolean = False)

        Dim qTage As Integer
        Dim FirstDayLastQ As Date
        Dim varKz As Byte

        ' betrag, mwstBetrag and prozent are assigned again for every row on every path below, so
        ' one item's values never leak into the next item's sums.
        Dim betrag As Decimal
        Dim mwstBetrag As Decimal
        ' Adds up the VAT amounts row by row; it is set back to zero only when an item's billing
        ' table is empty, not at the start of each row.
        Dim wgsumme As Decimal
        Dim prozent As Decimal


        ' All rows are processed inside one Try, so an exception on any row stops the loop and
        ' leaves OpSummen holding only the rows handled before it.
        Try

            ' A new object for each call, so totals from an earlier tenant or date are not added
            ' onto this run; the counters and numbers below are then set to zero explicitly.
            OpSummen = New OpSummenObjekt

            'Zu diesem Zeitpunkt wird noch die aktuelle Wertsicherung berechnet
            'Per Einstellung in der WS-Info kann festgelegt werden, nachvermietete Posten der letzen Periode, den alten Satz zu kriegen
            'Außerdem werden hier die Summen für nicht wertg. entg. sowie den HptzNetto gebildet


            OpSummen.NachvPo00Anz = 0
            OpSummen.NachvPo10Anz = 0
            OpSummen.NachvPo20Anz = 0

            OpSummen.NachvPo00Nr = 0
            OpSummen.NachvPo10Nr = 0
            OpSummen.NachvPo20Nr = 0

            OpSummen.EvbAnz = 0

            ' Selects the object's item definitions, joined with the general item data, whose
            ' validity range contains gueltigAbDatum; the date goes into the SQL as text and is
            ' parsed by DateValue in the database. The order by ObjPoPlazierungNr matters because
            ' fields below that are overwritten rather than summed (the NachvPo numbers, EHBoWS)
            ' end up holding the value of the last matching item in this order.
            OpData = dbMandant.GetDatenAsDataTable("SELECT * FROM ObjEntgPoDaten LEFT JOIN AllgPostenDaten " & _
                                       "ON ObjEntgPoDaten.ObjPoNr = AllgPostenDaten.PoNr  WHERE  ObjPoObjNr = " & BeRow("BeObjNr") & " AND" & _
                                       " DateValue('" & gueltigAbDatum & "') " & _
                                       " between ObjPoAbdatum and ObjPoBisdatum " & _
                                       " ORDER BY ObjPoPlazierungNr")

            ' Wraps the same rows in a view sorted by ObjPoNr, which a DataView needs before rows
            ' can be looked up by that key with Find or FindRows.
            OpSuche = New DataView(OpData)
            OpSuche.Sort = "ObjPoNr"


            ' The result of funktionen.dhLastDayinMonth for gueltigAbDatum, handed to
            ' AnzahlQuartalPosten together with the item's PoVarKz.
            FirstDayLastQ = funktionen.dhLastDayinMonth(gueltigAbDatum)

            'Die Tabelle durchsuchen und den Betrag als Summe aller wertges. Ops nach Mwst Satz aufgliedern
            'bei einem Posten in der Tabelle wird auch noch überprüft, ob sich dessen Art geändert hat
            'Wenn ja, wird der alte Wert zum berechnen der nachverm. Posten herangezogen

            For Each opRow As DataRow In OpData.Rows

                With opRow

                    ' The billing data of this item for the tenant and date; Nothing means no
                    ' billing was found, and the item is then left out entirely, including the
                    ' temp-table step at the end of the loop.
                    Dim VorschreibungRow As DataTable = GetVorschreibungsDaten(BeRow, .Item("ObjPoNr"), gueltigAbDatum)
                    If VorschreibungRow Is Nothing Then
                        ' Für diese gültige Ab Datum wurde keine Vorschreibung erkannt
                        Continue For
                    End If

                    varKz = .Item("PoVarKz")

                    ' For PoVarKz above 1, AnzahlQuartalPosten decides whether the item counts at
                    ' this date; a result of 0 or less makes its amount, VAT and rate zero below.
                    If .Item("PoVarKz") > 1 Then
                        qTage = AnzahlQuartalPosten(.Item("PoVarKz"), gueltigAbDatum, FirstDayLastQ)

                    End If

                    ' Becomes True only in the special SAP export case, and then the item goes
                    ' into none of the sums or counters.
                    Dim sonderFall As Boolean = False

                    ' bSubBn chooses which billing columns are read: the VoPo fields or the
                    ' SubVoPo fields. Both branches yield the same three values for the
                    ' classification that follows.
                    If Not bSubBn Then
                        With VorschreibungRow
                            ' An empty billing table gives zero for all values and also clears
                            ' wgsumme.
                            If .Rows.Count = 0 Then
                                mwstBetrag = 0
                                wgsumme = 0
                                betrag = 0
                                prozent = 0
                            Else
                                Dim vorschreibRow As DataRow = VorschreibungRow.Rows(0)

                                ' The item counts if PoVarKz is 0 or 1, or if it is above 1 and
                                ' qTage is positive. Example: PoVarKz 3 with qTage 0 falls to the
                                ' Else branch and gives betrag 0.
                                If (varKz > 1 And qTage > 0) Or (varKz < 2) Then
                                    If alteWsNachv Then
                                        ' With alteWsNachv set, an item whose billing starts
                                        ' exactly on gueltigAbDatum with VoPoÄndArt 2 takes the
                                        ' previous month's amount and rate instead of the current
                                        ' ones.
                                        If (vorschreibRow.Item("VoPoAbDatum") = gueltigAbDatum And vorschreibRow.Item("VoPoÄndArt") = 2) Then
                                            Dim OldVorschreibungRow As DataRow = GetVorschreibungsVormonatsBetrag(BeRow, opRow.Item("ObjPoNr"), gueltigAbDatum)

                                            ' Without a previous-month row, the jump to NoOldEntry
                                            ' falls back to the current billing row, just as if
                                            ' the condition above had been False.
                                            If OldVorschreibungRow Is Nothing Then
                                                GoTo NoOldEntry
                                            End If

                                            ' A missing amount or rate gives a VAT amount of zero;
                                            ' the rate alone is checked again further down.
                                            If IsDBNull(OldVorschreibungRow.Item("VoPoBetrag")) Or IsDBNull(OldVorschreibungRow.Item("VoPoMwstProzent")) Then
                                                mwstBetrag = 0
                                            Else
                                                ' The amount times the rate divided by 100, rounded
                                                ' to two decimals through the "0.00" format and
                                                ' converted back to Decimal. Example: 333.33 at 20
                                                ' gives 66.666, stored as 66.67.
                                                mwstBetrag = Format((OldVorschreibungRow.Item("VoPoBetrag") * OldVorschreibungRow.Item("VoPoMwstProzent")) / 100, "0.00")
                                            End If

                                            wgsumme = wgsumme + mwstBetrag
                                            betrag = OldVorschreibungRow.Item("VoPoBetrag")

                                            If IsDBNull(OldVorschreibungRow.Item("VoPoMwstProzent")) Then
                                                prozent = 0
                                            Else
                                                prozent = OldVorschreibungRow.Item("VoPoMwstProzent")
                                            End If

                                        Else
' Reached either directly or by the GoTo above, so this is the shared path that uses the current
' billing row.
NoOldEntry:
                                            If IsDBNull(vorschreibRow.Item("VoPoBetrag")) Or IsDBNull(vorschreibRow.Item("VoPoMwstProzent")) Then
                                                mwstBetrag = 0
                                            Else
                                                mwstBetrag = Format((vorschreibRow.Item("VoPoBetrag") * vorschreibRow.Item("VoPoMwstProzent")) / 100, "0.00")
                                            End If

                                            wgsumme = wgsumme + mwstBetrag
                                            betrag = vorschreibRow.Item("VoPoBetrag")

                                            If IsDBNull(vorschreibRow.Item("VoPoMwstProzent")) Then
                                                prozent = 0
                                            Else
                                                prozent = vorschreibRow.Item("VoPoMwstProzent")
                                            End If
                                        End If
                                    Else

                                        If IsDBNull(vorschreibRow.Item("VoPoBetrag")) Or IsDBNull(vorschreibRow.Item("VoPoMwstProzent")) Then
                                            mwstBetrag = 0
                                        Else
                                            mwstBetrag = Format((vorschreibRow.Item("VoPoBetrag") * vorschreibRow.Item("VoPoMwstProzent")) / 100, "0.00")
                                        End If

                                        wgsumme = wgsumme + mwstBetrag
                                        ' A missing amount becomes 0 here, so the item adds
                                        ' nothing to the sums and is skipped by the betrag check
                                        ' at the end of the loop.
                                        betrag = If(IsDBNull(vorschreibRow.Item("VoPoBetrag")), 0D, vorschreibRow.Item("VoPoBetrag"))

                                        If IsDBNull(vorschreibRow.Item("VoPoMwstProzent")) Then
                                            prozent = 0
                                        Else
                                            prozent = vorschreibRow.Item("VoPoMwstProzent")
                                        End If
                                    End If
                                Else
                                    ' Outside its period the item contributes zero amount, VAT and
                                    ' rate; wgsumme is left unchanged here.
                                    mwstBetrag = 0
                                    betrag = 0
                                    prozent = 0
                                End If

                                vorschreibRow = Nothing
                            End If
                        End With
                    Else
                        ' Sub billing path: there is no previous-month handling, so alteWsNachv
                        ' has no effect here.
                        With VorschreibungRow
                            If .Rows.Count = 0 Then
                                mwstBetrag = 0
                                wgsumme = 0
                                betrag = 0
                                prozent = 0
                            Else
                                Dim vorschreibRow As DataRow = VorschreibungRow.Rows(0)

                                ' Same period rule as on the main billing path.
                                If (varKz > 1 And qTage > 0) Or (varKz < 2) Then


                                    If IsDBNull(vorschreibRow.Item("SubVoPoBetrag")) Or IsDBNull(vorschreibRow.Item("SubVoPoMwstProzent")) Then
                                        mwstBetrag = 0
                                    Else
                                        mwstBetrag = Format((vorschreibRow.Item("SubVoPoBetrag") * vorschreibRow.Item("SubVoPoMwstProzent")) / 100, "0.00")
                                    End If

                                    wgsumme = wgsumme + mwstBetrag
                                    betrag = vorschreibRow.Item("SubVoPoBetrag")

                                    If IsDBNull(vorschreibRow.Item("SubVoPoMwstProzent")) Then
                                        prozent = 0
                                    Else
                                        prozent = vorschreibRow.Item("SubVoPoMwstProzent")
                                    End If

                                Else
                                    mwstBetrag = 0
                                    betrag = 0
                                    prozent = 0
                                End If
                                vorschreibRow = Nothing
                            End If
                        End With
                    End If

                    If Not bSubBn Then

                        If Info.SAPExport Then
                            ' The special case needs SAP export, tenant billing type symbol 3 and
                            ' client number 2, plus one of five fixed pairs of item kind and item
                            ' number, from (41, 2) to (45, 6). A matching item is excluded from
                            ' every sum and counter.
                            If Info.SAPExport And BeRow.Item("BnVorschreibArtSymbol") = 3 And Info.MandantNummer = 2 Then
                                If (.Item("PoArtKennz") = 41 And .Item("PoNr") = 2) Or (.Item("PoArtKennz") = 42 And .Item("PoNr") = 3) _
                                    Or (.Item("PoArtKennz") = 43 And .Item("PoNr") = 4) Or (.Item("PoArtKennz") = 44 And .Item("PoNr") = 5) _
                                    Or (.Item("PoArtKennz") = 45 And .Item("PoNr") = 6) Then
                                    sonderFall = True
                                End If
                            End If
                        End If


                        If Not sonderFall Then
                            ' An item without a kind is treated as not value-secured and added by
                            ' its rate. A rate other than 0, 10 or 20 is added to none of the
                            ' sums, and at rate 0 no VAT sum is kept.
                            If IsDBNull(.Item("PoArtKennz")) Then
                                With OpSummen
                                    Select Case Prozent
                                        Case 0
                                            .NichtWertgEntg00 = .NichtWertgEntg00 + betrag
                                        Case 10
                                            .NichtWertgEntg10 = .NichtWertgEntg10 + betrag
                                            .NichtWertgEntgMwst10 = .NichtWertgEntgMwst10 + mwstBetrag

                                        Case 20
                                            .NichtWertgEntg20 = .NichtWertgEntg20 + betrag
                                            .NichtWertgEntgMwst20 = .NichtWertgEntgMwst20 + mwstBetrag
                                    End Select

                                End With
                            Else

                                ' The item kind decides where the amount goes; kinds not listed
                                ' below fall to Case Else and are added to the not-value-secured
                                ' sums.
                                Select Case .Item("PoArtKennz")

                                    Case 1 'Hptz

                                        ' Main rent counts as value-secured unless the tenant's
                                        ' value-security record sets a check month that differs
                                        ' from this run's month.
                                        Dim hptz_Wgs As Boolean = True

                                        If VorschreibungRow.Rows.Count > 0 Then

                                            ' Looks up the tenant's value-security rows in BeData
                                            ' for the billed item number VoPoNr; only the first
                                            ' match is examined.
                                            Dim beWsRows() As DataRow = BeData.Select("BeObjNr = " & BeRow.Item("BeObjNr") & " AND BeBeNr = " & _
                                                                BeRow.Item("BeBeNr") & " AND BeWsPoNr = " & VorschreibungRow.Rows(0).Item("VoPoNr"), "")
                                            If beWsRows.Length > 0 Then
                                                ' Example: BeWsPrfMon 4 with ObjHvStatusDatum in
                                                ' July makes the main rent count as not
                                                ' value-secured this run, while BeWsPrfMon 0 or 7
                                                ' keeps it value-secured. The test reads the first
                                                ' row of ObjData.
                                                If beWsRows(0).Item("BeWertsDaten.BeWsPrfMon") <> CDate(ObjData.Rows(0).Item("ObjHvStatusDatum")).Month And beWsRows(0).Item("BeWertsDaten.BeWsPrfMon") <> 0 Then
                                                    hptz_Wgs = False
                                                End If
                                            End If

                                        End If

                                        ' Main rent that is not value-secured is added both to its
                                        ' own total HptzinsSummeAlt_NWG and to the per-rate sums
                                        ' shared with other items.
                                        If .Item("PoIndexkennz") = 0 Or Not hptz_Wgs Then

                                            OpSummen.HptzinsSummeAlt_NWG = OpSummen.HptzinsSummeAlt_NWG + betrag

                                            With OpSummen
                                                Select Case Prozent
                                                    Case 0
                                                        .NichtWertgEntg00 = .NichtWertgEntg00 + betrag
                                                    Case 10
                                                        .NichtWertgEntg10 = .NichtWertgEntg10 + betrag
                                                        .NichtWertgEntgMwst10 = .NichtWertgEntgMwst10 + mwstBetrag

                                                    Case 20
                                                        .NichtWertgEntg20 = .NichtWertgEntg20 + betrag
                                                        .NichtWertgEntgMwst20 = .NichtWertgEntgMwst20 + mwstBetrag
                                                End Select

                                            End With

                                        Else

                                            ' Value-secured main rent is split by rate; any rate
                                            ' other than 10 or 20, including 0, goes to the 00
                                            ' total.
                                            Select Case Prozent

                                                Case 10
                                                    OpSummen.HptzinsSummeAlt_WG_10 = OpSummen.HptzinsSummeAlt_WG_10 + betrag

                                                Case 20
                                                    OpSummen.HptzinsSummeAlt_WG_20 = OpSummen.HptzinsSummeAlt_WG_20 + betrag

                                                Case Else
                                                    OpSummen.HptzinsSummeAlt_WG_00 = OpSummen.HptzinsSummeAlt_WG_00 + betrag

                                            End Select

                                        End If

                                    ' Only counted; the amount of this kind enters none of the
                                    ' sums.
                                    Case 2 'Evb
                                        OpSummen.EvbAnz = OpSummen.EvbAnz + 1
                                    ' Kinds 37, 38 and 39 fill the NachvPo counters for 00, 10 and
                                    ' 20. The count grows with each item, while the number keeps
                                    ' only the last item's ObjPoNr in query order.
                                    Case 37
                                        OpSummen.NachvPo00Nr = .Item("ObjPoNr")
                                        OpSummen.NachvPo00Anz = OpSummen.NachvPo00Anz + 1
                                    Case 38
                                        OpSummen.NachvPo10Nr = .Item("ObjPoNr")
                                        OpSummen.NachvPo10Anz = OpSummen.NachvPo10Anz + 1
                                    Case 39
                                        OpSummen.NachvPo20Nr = .Item("ObjPoNr")
                                        OpSummen.NachvPo20Anz = OpSummen.NachvPo20Anz + 1

                                    Case 40
                                        ' Kind 40 has no fixed rate, so the tenant's BnMwstProzent
                                        ' picks the counter; a rate other than 0, 10 or 20 records
                                        ' nothing.
                                        Select Case CInt(BeRow.Item("BnMwstProzent"))
                                            Case 0
                                                OpSummen.NachvPo00Nr = .Item("ObjPoNr")
                                                OpSummen.NachvPo00Anz = OpSummen.NachvPo00Anz + 1
                                            Case 10
                                                OpSummen.NachvPo10Nr = .Item("ObjPoNr")
                                                OpSummen.NachvPo10Anz = OpSummen.NachvPo10Anz + 1
                                            Case 20
                                                OpSummen.NachvPo20Nr = .Item("ObjPoNr")
                                                OpSummen.NachvPo20Anz = OpSummen.NachvPo20Anz + 1
                                        End Select

                                        ' 2020-11-10 , EHB oPostenArt 46 wird nicht Wertgesichert
                                    Case 46
                                        ' Kind 46 with PoIndexkennz 0 is added like any other
                                        ' item. Otherwise its amount is stored in EHBoWS, which is
                                        ' overwritten rather than added to, so with several such
                                        ' items the last one in query order remains.
                                        If .Item("PoIndexkennz") = 0 Then
                                            With OpSummen
                                                Select Case Prozent
                                                    Case 0
                                                        .NichtWertgEntg00 = .NichtWertgEntg00 + betrag
                                                    Case 10
                                                        .NichtWertgEntg10 = .NichtWertgEntg10 + betrag
                                                        .NichtWertgEntgMwst10 = .NichtWertgEntgMwst10 + mwstBetrag

                                                    Case 20
                                                        .NichtWertgEntg20 = .NichtWertgEntg20 + betrag
                                                        .NichtWertgEntgMwst20 = .NichtWertgEntgMwst20 + mwstBetrag
                                                End Select

                                            End With
                                        Else
                                            OpSummen.EHBoWS = betrag
                                        End If
                                    Case Else
                                        With OpSummen
                                            Select Case Prozent
                                                Case 0
                                                    .NichtWertgEntg00 = .NichtWertgEntg00 + betrag
                                                Case 10
                                                    .NichtWertgEntg10 = .NichtWertgEntg10 + betrag
                                                    .NichtWertgEntgMwst10 = .NichtWertgEntgMwst10 + mwstBetrag

                                                Case 20
                                                    .NichtWertgEntg20 = .NichtWertgEntg20 + betrag
                                                    .NichtWertgEntgMwst20 = .NichtWertgEntgMwst20 + mwstBetrag

                                            End Select

                                        End With
                                End Select

                            End If
                        End If

                    Else
                        ' Same special case as on the main billing path, but tested against the
                        ' sub billing's SubBnVorschreibArtSymbol.
                        If Info.SAPExport And BeRow.Item("SubBnVorschreibArtSymbol") = 3 And Info.MandantNummer = 2 Then
                            If (.Item("PoArtKennz") = 41 And .Item("PoNr") = 2) Or (.Item("PoArtKennz") = 42 And .Item("PoNr") = 3) _
                                Or (.Item("PoArtKennz") = 43 And .Item("PoNr") = 4) Or (.Item("PoArtKennz") = 44 And .Item("PoNr") = 5) _
                                Or (.Item("PoArtKennz") = 45 And .Item("PoNr") = 6) Then
                                sonderFall = True
                            Else
                                sonderFall = False
                            End If
                        Else
                            sonderFall = False
                        End If

                        If Not sonderFall Then
                            If IsDBNull(.Item("PoArtKennz")) Then
                                With OpSummen
                                    Select Case Prozent
                                        Case 0
                                            .NichtWertgEntg00 = .NichtWertgEntg00 + betrag
                                        Case 10
                                            .NichtWertgEntg10 = .NichtWertgEntg10 + betrag
                                            .NichtWertgEntgMwst10 = .NichtWertgEntgMwst10 + mwstBetrag

                                        Case 20
                                            .NichtWertgEntg20 = .NichtWertgEntg20 + betrag
                                            .NichtWertgEntgMwst20 = .NichtWertgEntgMwst20 + mwstBetrag
                                    End Select

                                End With
                            Else

                                Select Case .Item("PoArtKennz")

                                    ' On this path, main rent is split only by PoIndexkennz; the
                                    ' check-month test against BeData is not made here.
                                    Case 1 'Hptz

                                        If .Item("PoIndexkennz") = 0 Then

                                            OpSummen.HptzinsSummeAlt_NWG = OpSummen.HptzinsSummeAlt_NWG + betrag

                                            With OpSummen
                                                Select Case Prozent
                                                    Case 0
                                                        .NichtWertgEntg00 = .NichtWertgEntg00 + betrag
                                                    Case 10
                                                        .NichtWertgEntg10 = .NichtWertgEntg10 + betrag
                                                        .NichtWertgEntgMwst10 = .NichtWertgEntgMwst10 + mwstBetrag

                                                    Case 20
                                                        .NichtWertgEntg20 = .NichtWertgEntg20 + betrag
                                                        .NichtWertgEntgMwst20 = .NichtWertgEntgMwst20 + mwstBetrag
                                                End Select

                                            End With

                                        Else

                                            Select Case Prozent

                                                Case 10
                                                    OpSummen.HptzinsSummeAlt_WG_10 = OpSummen.HptzinsSummeAlt_WG_10 + betrag

                                                Case 20
                                                    OpSummen.HptzinsSummeAlt_WG_20 = OpSummen.HptzinsSummeAlt_WG_20 + betrag

                                                Case Else
                                                    OpSummen.HptzinsSummeAlt_WG_00 = OpSummen.HptzinsSummeAlt_WG_00 + betrag

                                            End Select

                                        End If

                                    Case 2 'Evb
                                        OpSummen.EvbAnz = OpSummen.EvbAnz + 1
                                    Case 37
                                        OpSummen.NachvPo00Nr = .Item("ObjPoNr")
                                        OpSummen.NachvPo00Anz = OpSummen.NachvPo00Anz + 1
                                    Case 38
                                        OpSummen.NachvPo10Nr = .Item("ObjPoNr")
                                        OpSummen.NachvPo10Anz = OpSummen.NachvPo10Anz + 1
                                    Case 39
                                        OpSummen.NachvPo20Nr = .Item("ObjPoNr")
                                        OpSummen.NachvPo20Anz = OpSummen.NachvPo20Anz + 1

                                    Case 40
                                        Select Case CInt(BeRow.Item("BnMwstProzent"))
                                            Case 0
                                                OpSummen.NachvPo00Nr = .Item("ObjPoNr")
                                                OpSummen.NachvPo00Anz = OpSummen.NachvPo00Anz + 1
                                            Case 10
                                                OpSummen.NachvPo10Nr = .Item("ObjPoNr")
                                                OpSummen.NachvPo10Anz = OpSummen.NachvPo10Anz + 1
                                            Case 20
                                                OpSummen.NachvPo20Nr = .Item("ObjPoNr")
                                                OpSummen.NachvPo20Anz = OpSummen.NachvPo20Anz + 1
                                        End Select

                                        ' 2020-11-10 , EHB oPostenArt 46 wird nicht Wertgesichert
                                    Case 46
                                        If .Item("PoIndexkennz") = 0 Then
                                            With OpSummen
                                                Select Case Prozent
                                                    Case 0
                                                        .NichtWertgEntg00 = .NichtWertgEntg00 + betrag
                                                    Case 10
                                                        .NichtWertgEntg10 = .NichtWertgEntg10 + betrag
                                                        .NichtWertgEntgMwst10 = .NichtWertgEntgMwst10 + mwstBetrag

                                                    Case 20
                                                        .NichtWertgEntg20 = .NichtWertgEntg20 + betrag
                                                        .NichtWertgEntgMwst20 = .NichtWertgEntgMwst20 + mwstBetrag
                                                End Select

                                            End With
                                        Else
                                            OpSummen.EHBoWS = betrag
                                        End If
                                    Case Else
                                        With OpSummen
                                            Select Case Prozent
                                                Case 0
                                                    .NichtWertgEntg00 = .NichtWertgEntg00 + betrag
                                                Case 10
                                                    .NichtWertgEntg10 = .NichtWertgEntg10 + betrag
                                                    .NichtWertgEntgMwst10 = .NichtWertgEntgMwst10 + mwstBetrag

                                                Case 20
                                                    .NichtWertgEntg20 = .NichtWertgEntg20 + betrag
                                                    .NichtWertgEntgMwst20 = .NichtWertgEntgMwst20 + mwstBetrag

                                            End Select

                                        End With
                                End Select

                            End If
                        End If
                    End If

                    ' Every index-linked item (PoIndexKennz 1) with a non-zero amount and no
                    ' WsPosten entry gets its values written into a temp row marked with WsJaNein
                    ' 0. This step runs regardless of the special case above.
                    If Not .IsNull("PoIndexKennz") Then
                        If .Item("PoIndexKennz") = 1 Then
                            If betrag <> 0 Then
                                ' Looks for an existing value-security entry for this object,
                                ' tenant and item; when one exists, no temp row is written.
                                Dim objPos() As DataRow = WsPosten.Select("ObjNr = " & BeRow.Item("BeObjNr") & " AND BeNr = " & BeRow.Item("BeBeNr") & " AND PoNr = " & .Item("ObjPoNr"), "")

                                If objPos.Length = 0 Then
                                    Dim tmpTableRow As DataRow = GetCurrentTempTableRow(BeRow, .Item("ObjPoNr"))

                                    tmpTableRow.Item("WsJaNein") = 0
                                    tmpTableRow.Item("Betrag") = betrag
                                    tmpTableRow.Item("MwstBetrag") = mwstBetrag
                                    tmpTableRow.Item("Prozent") = prozent
                                End If
                            End If

                        End If
                    End If


                End With

            Next

        Catch ex As Exception
            ' Names this routine in the error report before VbStandardFehler handles the
            ' exception. The method then returns normally, so the caller cannot tell from the
            ' return that the sums may be incomplete.
            err.ProgrammName = "frmWertsicherung, in OpSummenBilden"
            err.VbStandardFehler(ex)
        End Try


    End Sub


End Class
