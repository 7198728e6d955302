' Builds SAP export rows for HR in the table SAPforHRGes, in the database under PfadTemp, for the
' month that starts at the date in inpVonDatum. TransferLastSapForHr first selects records that
' have no earlier SAP transfer and whose tenancy touches that month. For each record it walks the
' object's wage-coded positions that are valid at the month start, looks up the matching charge in
' Vorschreibungen, and adds one row for each object, position, BnBeNr and BnBnNr combination that
' is not yet stored. Query results pass through OoData, CostPostRows and BuData, which are not
' declared in this method. Each new row is saved at once, and lblProgress shows the current keys.
Partial Public Class frmAllgBuSchnittstelle
    Inherits quariRa.hvwStandardForm


#Region "TransferLastSapForHr"

    ''' <summary>
    ''' Returns nothing; its only effects are the rows added through SAPMcon and the text in
    ''' lblProgress, and any error ends the run in the catch below.
    ''' </summary>
    Private Sub TransferLastSapForHr()


        Try

            Dim cVon As Date
            Dim cBis As Date

            Dim SAPMcon As New hvwDBCon.hvwDBConNET
            SAPMcon.pfad = PfadTemp
            ' This full select is replaced by the per-position query further down before any row
            ' is added.
            Dim SAPMdata As DataTable = SAPMcon.abfrageAusführen("SELECT * FROM SAPforHRGes")

            Dim mwstProz As Byte
            Dim quartalskz As Boolean
            Dim korrektur As Integer

            ' cVon comes from the input text by implicit conversion, so text that is not a date
            ' throws into the catch. cBis is the month end returned by
            ' funktionen.dhLastDayinMonth, and the two dates bound the tenancy overlap test.
            cVon = inpVonDatum.Text
            cBis = funktionen.dhLastDayinMonth(cVon)

            Dim DatumAus As Date
            DatumAus = DateAdd("M", -1, cVon)
            Dim DatumBis As Date
            DatumBis = funktionen.dhLastDayinMonth(DatumAus)

            ' Keeps records with nonzero aktpas, a non-empty PersNr, a nonzero cost center, a
            ' status date on or after cVon and no BnLetzteSAPUeb. The tenancy must contain the
            ' first or the last day of the month, or have the move-out 30.12.1899. Dates are
            ' spliced into the SQL as text, and the ORDER BY fixes the processing and progress
            ' order.
            OoData = ObjectConnection.abfrageAusführen("SELECT ObjNummer, ObjHvStatusDatum, ObjKostenstelle, BnKostenStelle, aktpas, PersNr, " _
                                          & "BnBezugsDatum, " _
                                          & " BnAuszugsDatum, BnObjNr, BnBeNr, BnBnNr, BnMwstProzent, BnLetzteSAPUeb " _
                                          & " FROM " _
                                          & " (ObjDaten INNER JOIN BestandnehmerDaten " _
                                          & " ON ObjDaten.ObjNummer = BestandnehmerDaten.BnObjNr) WHERE datevalue(ObjGueltigBisDatum) >= datevalue(ObjHvStatusDatum) " _
                                          & " AND " _
                                          & " DateValue('" & cVon & "') <= ObjHvStatusDatum " _
                                          & " AND aktpas <> 0" _
                                          & " AND (PersNr IS NOT NULL AND PersNr <> '')" _
                                          & " AND ObjKostenStelle <> 0 " _
                                          & " AND " _
                                          & " ((DateValue('" & cVon & "') " _
                                          & "BETWEEN BnBezugsDatum AND BnAuszugsDatum) OR (DateValue('" & cBis & "') " _
                                          & "BETWEEN BnBezugsDatum AND BnAuszugsDatum) OR BnAuszugsDatum = DateValue('30.12.1899')) " _
                                          & " AND BnLetzteSAPUeb IS NULL " _
                                          & " ORDER BY ObjNummer, BnBeNr, BnBnNr")


            With OoData

                If .Rows.Count > 0 Then

                    For Each datar As DataRow In OoData.Rows

                        With datar

                            ' Records for which BeInaktivCheck returns True for the object and
                            ' BnBeNr are skipped completely.
                            If Not BeInaktivCheck(.Item("ObjNummer"), .Item("BnBeNr")) Then


                                ' Only positions with a non-empty Lohncode, PoUeberleitung set and
                                ' a validity range containing cVon can produce export rows.
                                CostPostRows = CostPostConnection.abfrageAusführen("SELECT ObjPoNr,Lohncode,PoMwstProz,PoVarKz FROM " _
                                                  & "(ObjEntgPoDaten INNER JOIN AllgPostenDaten " _
                                                  & " ON ObjEntgPoDaten.ObjPoNr = AllgPostenDaten.PoNr) WHERE ObjPoObjNr = " _
                                                  & .Item("ObjNummer") _
                                                  & " AND (Lohncode IS NOT NULL AND Lohncode <> " & "'" & "'" & ")" _
                                                  & " AND PoUeberleitung <> 0 " _
                                                  & " AND  DateValue('" & cVon & "') " _
                                                  & " BETWEEN ObjPoAbDatum AND ObjPoBisDatum ")

                                If CostPostRows.Rows.Count > 0 Then

                                    For Each datarHlp As DataRow In CostPostRows.Rows
                                        ' Reset for each position so that the skip decision of the
                                        ' previous position does not carry over.
                                        quartalskz = False

                                        With datarHlp
                                            ' PoVarKz 0 and 1 always pass. Any other value is
                                            ' checked by QuartalsPostenCheck against the month
                                            ' start, and the position is skipped unless that check
                                            ' returns True.
                                            If .Item("PoVarKz") <> 0 And .Item("PoVarKz") <> 1 Then
                                                'prüfen, ob zu buchende Quartalskz-Art in aktuellen Monat passt
                                                If Not QuartalsPostenCheck(cVon, datarHlp.Item("PoVarKz")) = True Then
                                                    quartalskz = True
                                                End If
                                            End If

                                            If quartalskz = False Then
                                                korrektur = funktionen.chkDate(datar.Item("BnBezugsdatum"), datar.Item("BnAuszugsdatum"), cVon, cBis)

                                                ' Finds the charge for this object, BnBeNr and
                                                ' position with a nonzero amount and VoPoBisDatum
                                                ' 31.12.2099; only the first matching row is used.
                                                BuData = _bookingConnection.abfrageAusführen("SELECT * FROM Vorschreibungen WHERE " _
                                                    & "VoPoObjNr = " & datar.Item("BnObjNr") _
                                                    & " AND VoPoBeNr = " & datar.Item("BnBeNr") _
                                                    & " AND VoPoBisDatum = DateValue(" & "'" & "31.12.2099" & "') AND VoPoNr = " & .Item("ObjPoNr") _
                                                    & " AND VoPoBetrag <> 0 ")

                                                If BuData.Rows.Count > 0 Then

                                                    ' Re-queries SAPforHRGes for this exact key, and a
                                                    ' row is added only when none exists, so a rerun
                                                    ' does not duplicate rows. This result also gives
                                                    ' NewRow its table schema.
                                                    SAPMdata = SAPMcon.abfrageAusführen("SELECT * FROM SAPforHRGes WHERE " _
                                                        & "ObjNummer = " & datar.Item("BnObjNr") _
                                                        & " AND ObjPoNr = " & BuData.Rows(0).Item("VoPoNr") _
                                                        & " AND BnBeNr = " & datar.Item("BnBeNr") _
                                                        & " AND BnBnNr = " & datar.Item("BnBnNr"))

                                                    If SAPMdata.Rows.Count = 0 Then
                                                        Dim savedatar As DataRow
                                                        savedatar = SAPMdata.NewRow

                                                        savedatar.Item("ObjNummer") = datar.Item("ObjNummer")
                                                        savedatar.Item("ObjPoNr") = datarHlp.Item("ObjPoNr")

                                                        ' PoMwstProz 99 takes the record's own
                                                        ' BnMwstProzent. 98 gives 0 when that rate is 0 and
                                                        ' 20 otherwise. Any other value is used as the rate
                                                        ' itself, while the raw code is still stored in
                                                        ' PoMwstProz.
                                                        Select Case datarHlp.Item("PoMwstProz")
                                                            Case 99
                                                                mwstProz = datar.Item("BnMwstProzent")
                                                            Case 98
                                                                If datar.Item("BnMwstProzent") = 0 Then
                                                                    mwstProz = 0
                                                                Else
                                                                    mwstProz = 20
                                                                End If
                                                            Case Else
                                                                mwstProz = datarHlp.Item("PoMwstProz")
                                                        End Select

                                                        savedatar.Item("VoPoBetrag") = BuData.Rows(0).Item("VoPoBetrag")
                                                        savedatar.Item("PoMwstProz") = datarHlp.Item("PoMwstProz")
                                                        savedatar.Item("VoPoMwstProzent") = mwstProz
                                                        ' The tax is amount / 100 * rate, formatted to two
                                                        ' decimals; for example, 250 at 20 gives "50.00".
                                                        savedatar.Item("VoPoMwstBetrag") = Format((BuData.Rows(0).Item("VoPoBetrag") / 100) * mwstProz, "0.00")

                                                        savedatar.Item("Lohncode") = datarHlp.Item("Lohncode")

                                                        ' Lohncode 6075 takes the first two characters of
                                                        ' ObjNummer plus 9310, so 12345 gives 129310. Every
                                                        ' other code gets its cost center from PersNr
                                                        ' through calcKostenstelle.
                                                        If datarHlp.Item("Lohncode") = "6075" Then
                                                            savedatar.Item("ObjKostenStelle") = Mid(datar.Item("ObjNummer"), 1, 2) & "9310"
                                                        Else
                                                            savedatar.Item("ObjKostenStelle") = calcKostenstelle(datar.Item("PersNr"))
                                                        End If

                                                        savedatar.Item("PersNr") = datar.Item("PersNr")
                                                        savedatar.Item("BnBeNr") = datar.Item("BnBeNr")
                                                        savedatar.Item("BnBnNr") = datar.Item("BnBnNr")

                                                        ' A null last-transfer date is replaced in the
                                                        ' in-memory row by 30.12.1899, so the test below
                                                        ' only has to tell this value apart from a real
                                                        ' date.
                                                        If IsDBNull(datar.Item("BnLetzteSAPUeb")) Then
                                                            datar.Item("BnLetzteSAPUeb") = DateValue("30.12.1899")
                                                        End If

                                                        ' With a real earlier transfer date, the period
                                                        ' starts at cVon. Otherwise it starts at the move-in
                                                        ' date BnBezugsDatum and 30.12.1899 is written.
                                                        If Not IsDBNull(datar.Item("BnLetzteSAPUeb")) _
                                                            And datar.Item("BnLetzteSAPUeb") <> DateValue("30.12.1899") Then
                                                            savedatar.Item("BnLetzteSAPUeb") = datar.Item("BnLetzteSAPUeb")

                                                            savedatar.Item("AusgangMonatDateVon") = cVon
                                                        Else
                                                            savedatar.Item("BnLetzteSAPUeb") = DateValue("30.12.1899")
                                                            savedatar.Item("AusgangMonatDateVon") = datar.Item("BnBezugsDatum")
                                                        End If

                                                        ' A move-out on the month's last day ends the period
                                                        ' at cBis and sets BnAuszugKz to 1. Otherwise the
                                                        ' end is 31.12.9999 with flag 0.
                                                        If datar.Item("BnAuszugsDatum") = cBis Then
                                                            savedatar.Item("AusgangMonatDateBis") = cBis
                                                            savedatar.Item("BnAuszugKz") = 1
                                                        Else
                                                            savedatar.Item("AusgangMonatDateBis") = DateValue("31.12.9999")
                                                            savedatar.Item("BnAuszugKz") = 0
                                                        End If

                                                        ' The period end is also cut to cBis when the
                                                        ' charge's VoPoBisDatum falls on the month's last
                                                        ' day.
                                                        If BuData.Rows(0).Item("VoPoBisDatum") = funktionen.dhLastDayinMonth(DateValue(cBis)) Then
                                                            savedatar.Item("AusgangMonatDateBis") = cBis
                                                        End If

                                                        ' NachVer is 1 exactly for positions with PoVarKz 1.
                                                        If datarHlp.Item("PoVarKz") = 1 Then
                                                            savedatar.Item("NachVer") = 1
                                                        Else
                                                            savedatar.Item("NachVer") = 0
                                                        End If

                                                        savedatar.Item("Waehrung") = "EUR"
                                                        savedatar.Item("Infotyp") = "0014"

                                                        ' Pads each key for display; object 42, BnBeNr 7,
                                                        ' BnBnNr 3 and position 5 show as 00042/0007/03 :
                                                        ' 005.
                                                        lblProgress.Text = "Datenauswertung von " _
                                                            & Format(savedatar.Item("ObjNummer"), "00000") _
                                                            & "/" & Format(savedatar.Item("BnBeNr"), "0000") _
                                                            & "/" & Format(savedatar.Item("BnBnNr"), "00") _
                                                            & " : " & Format(savedatar.Item("ObjPoNr"), "000")

                                                        ' Each row is written back right after it is added,
                                                        ' so rows saved before a later error stay in
                                                        ' SAPforHRGes.
                                                        SAPMdata.Rows.Add(savedatar)
                                                        SAPMcon.update()

                                                    End If ' vorhanden
                                                End If ' vors. gefunden

                                            End If 'Quartalskz 
                                        End With

                                        ' Lets the form handle pending messages so lblProgress
                                        ' repaints during the inner loop.
                                        Application.DoEvents()
                                    Next datarHlp
                                End If  ' Postendatensatz gefunden

                            End If 'inaktiv

                        End With

                        ' Same for the outer loop, which also covers records that produced no
                        ' position rows.
                        Application.DoEvents()
                    Next datar
                End If

            End With

            SAPMdata = Nothing

        Catch ex As Exception
            ' Any exception stops the whole run and is reported through err.VbStandardFehler under
            ' this program name.
            err.ProgrammName = "frmAllgBuSchnittst, in SAPforHRLtzteUeb"
            err.VbStandardFehler(ex)
        End Try
    End Sub

#End Region

End Class
