' Books one unit's monthly charges from the rows in OpData, either as a check run that only
' refreshes object totals or as a real run that writes bookings. BeVerarbeitung reads the unit
' row, decides the tax percentage and the vacancy flag, then walks OpData once to total net, tax
' and gross amounts per posting. In a real run it updates the stored remaining credit and the
' instalment agreement, then books either one lump entry or the difference plus one entry per
' marked posting. Finally it checks that the split bookings add up to the gross total. Form-level
' fields such as Leerstehung, BnMwstProz, Buchungstext, BuchungsBetrag and BuchJournalPlazierungNr
' carry values between this method and the output routines it calls.
Imports JetOleDb
Imports quariRa.quariRa
Imports hvwDbAccessor

Partial Public Class frmMonÜb
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' EchtVerarbeitung selects between the check run (list totals only) and the real run (database
    ''' updates and bookings); RetWert and AuswMonStatus are handed on to VorschreibungenSelect, and
    ''' AuswMonStatus also fixes the month used for tax rates, texts and date ranges.
    ''' </summary>
    Private Sub BeVerarbeitung(ByVal EchtVerarbeitung As Boolean, ByVal BeRow As DataRow, ByVal AuswMonStatus As Date, ByVal RetWert As Integer)
        Try
            Dim PoBruttoBtFremdW, PoFremdNttoBetrag, BnVorschreibFremdWPostenMwst As Decimal
            Dim PoMwstBetrag, PoMwstAnteil, BnVorschreibPostenMwst As Decimal
            Dim BpPoRSumPlazNr, BpPoJournalPlazierungIdx As Integer
            Dim BauDarlehenHeft As DataTable

            With BeRow

                ' Numbers are padded to four and two digits, so a BeBeNr of 7 becomes "0007" in
                ' the progress text and in the SQL built later.
                Pr_BeNr = Format(.Item("BeBeNr"), "0000")
                Pr_BnNr = Format(.Item("BnBnNr"), "00")
                ' The tax percentage of the row's BnMwstProzent takes precedence; only when it is
                ' DBNull does the BeMwstProzent value apply. The result stays in the form-level
                ' BnMwstProz, which the posting-code mapping below reads.
                If IsDBNull(.Item("BnMwstProzent")) Then
                    BnMwstProz = .Item("BeMwstProzent")
                Else
                    BnMwstProz = .Item("BnMwstProzent")
                End If
                Pr_MwstProz = Format(BnMwstProz, "00")

                ' The label wording only differs between real run and check run; the numbers shown
                ' are the same.
                If EchtVerarbeitung Then
                    lblProgress.Text = "Verarbeite Objekt... " & Pr_ObjNr & " Be... " & Pr_BeNr & " Bn... " & Pr_BnNr
                Else
                    lblProgress.Text = "Prüfe Objekt... " & Pr_ObjNr & " Be... " & Pr_BeNr & " Bn... " & Pr_BnNr
                End If

                ' Lets the label repaint before the per-posting work starts, since the loop runs
                ' on the UI thread.
                Application.DoEvents()
                ' Leerstehung is only ever set to True in this method; a row that is not vacant
                ' leaves whatever value it already had.
                If funktionen.IstLeerstand(.Item("BnName"), CInt(.Item("AdrNr")), Info) Then
                    Leerstehung = True
                End If

                ' For licence number 2019 a second name field is also checked, and only when the
                ' first check did not already find a vacancy.
                If Info.LizenzNummer = 2019 And Not Leerstehung Then
                    Leerstehung = funktionen.IstLeerstand(.Item("BnName2"), CInt(.Item("AdrNr")), Info)
                End If

            End With        ' BeRow

            ' These accumulators collect over all rows of OpData: net sum, tax sum, gross sum, and
            ' the gross sum of those rows that get their own booking later.
            Dim EinzelsummeBrutto As Decimal = 0
            Dim PosGrpMwst_Pauschalen As Decimal = 0
            Dim PosGrpMwst_Mietpo As Decimal = 0
            Dim BnVorschreibFremdWPostenMwst_Sum As Decimal = 0

            ' Counted before the rows are read, so units whose rows are all zero are counted too.
            AnzahlObjBe += 1
            ' The loop below reads OpData after this call, so the rows come from the selection
            ' made for this object, unit, sub-number and month.
            VorschreibungenSelect(Pr_ObjNr, Pr_BeNr, Pr_BnNr, RetWert, AuswMonStatus, False)
            For Each row As DataRow In OpData.Rows

                With row

                    ' ist bei Rückerstattungen bzw. Änderung von Posten der Fall !
                    If IsDBNull(.Item("VoPoFremdWBetrag")) Then .Item("VoPoFremdWBetrag") = 0
                    ' Null amounts are written back as 0 into the row so the comparisons and
                    ' arithmetic below never meet DBNull; rows where both the domestic and the
                    ' foreign amount are zero are skipped entirely.
                    If IsDBNull(.Item("VoPoBetrag")) Then .Item("VoPoBetrag") = 0
                    If .Item("VoPoBetrag") = 0 And .Item("VoPoFremdWBetrag") = 0 Then Continue For

                    ' Codes 98 and 88 turn into fixed rates of 20 and 19 unless the unit is
                    ' tax-free, codes 99 and 89 take the unit's own rate, and any other value is
                    ' used as the rate itself. Example: PoMwstproz 98 with BnMwstProz 10 gives
                    ' PostenMwst 20; with BnMwstProz 0 it gives 0.
                    Dim PostenMwstSatz = .Item("PoMwstproz")
                    Dim PostenMwst As Integer
                    Select Case PostenMwstSatz
                        Case 98   ' für Mietposten
                            PostenMwst = IIf(BnMwstProz = 0, 0, 20)
                        Case 99
                            PostenMwst = BnMwstProz
                        Case 88   ' für Leerstehungen
                            PostenMwst = IIf(BnMwstProz = 0, 0, 19)
                        Case 89
                            PostenMwst = BnMwstProz
                        Case Else
                            PostenMwst = PostenMwstSatz
                    End Select

                    ' Takes the first MwstSaetze entry whose ValidFrom lies before the first day
                    ' of the evaluated month and copies its seven rates into MWSTsatz, so the
                    ' order of MwstSaetze decides which entry wins. If no entry qualifies,
                    ' MWSTsatz keeps its earlier contents.
                    For mwstidx As Integer = 0 To UBound(MwstSaetze)    ' ist am Jahresbeginn ausgelöst !
                        If DateSerial(Year(AuswMonStatus), Month(AuswMonStatus), 1) > MwstSaetze(mwstidx).ValidFrom Then
                            MWSTsatz(0) = MwstSaetze(mwstidx).Satz(0)
                            MWSTsatz(1) = MwstSaetze(mwstidx).Satz(1)
                            MWSTsatz(2) = MwstSaetze(mwstidx).Satz(2)
                            MWSTsatz(3) = MwstSaetze(mwstidx).Satz(3)
                            MWSTsatz(4) = MwstSaetze(mwstidx).Satz(4)
                            MWSTsatz(5) = MwstSaetze(mwstidx).Satz(5)
                            MWSTsatz(6) = MwstSaetze(mwstidx).Satz(6)
                            Exit For
                        End If
                    Next

                    Dim BuchungsMwstSatz

                    ' Maps the percentage to a slot of MWSTsatz; a percentage not listed leaves
                    ' BuchungsMwstSatz unset. The amounts below are computed from PostenMwst
                    ' itself.
                    Select Case PostenMwst            ' für die Mwst-Kalkulation
                        Case 0
                            BuchungsMwstSatz = MWSTsatz(0)
                        Case 10
                            BuchungsMwstSatz = MWSTsatz(1)
                        Case 20
                            BuchungsMwstSatz = MWSTsatz(2)
                        Case 15
                            BuchungsMwstSatz = MWSTsatz(3)
                        Case 5
                            BuchungsMwstSatz = MWSTsatz(4)
                        Case 7
                            BuchungsMwstSatz = MWSTsatz(5)
                        Case 19
                            BuchungsMwstSatz = MWSTsatz(6)
                    End Select

                    ' Foreign-currency amounts are only computed when a currency code is present
                    ' and not empty and the foreign amount is not zero; every other case resets
                    ' all three foreign values to 0 so nothing carries over from the previous row.
                    If Not IsDBNull(.Item("VoPoFremdWKz")) Then
                        If .Item("VoPoFremdWKz") <> "" Then
                            PoBruttoBtFremdW = IIf(IsDBNull(.Item("VoPoFremdWBetrag")), 0, .Item("VoPoFremdWBetrag"))
                            If PoBruttoBtFremdW <> 0 Then
                                ' The tax share is rounded to two decimals by formatting. Example:
                                ' 250.00 at 20 gives 50.00 and a foreign gross of 300.00.
                                PoFremdNttoBetrag = CDec(Format(((PoBruttoBtFremdW * PostenMwst) / 100), "0.00"))
                                BnVorschreibFremdWPostenMwst = Decimal.Add(PoBruttoBtFremdW, PoFremdNttoBetrag)
                            Else
                                PoFremdNttoBetrag = 0
                                BnVorschreibFremdWPostenMwst = 0
                            End If
                        Else
                            PoBruttoBtFremdW = 0
                            PoFremdNttoBetrag = 0
                            BnVorschreibFremdWPostenMwst = 0
                        End If
                    Else
                        PoBruttoBtFremdW = 0
                        PoFremdNttoBetrag = 0
                        BnVorschreibFremdWPostenMwst = 0
                    End If
                    PoMwstBetrag = .Item("VoPoBetrag")
                    ' Same rounding for the domestic amount. Example: 33.33 at 10 gives 3.333,
                    ' formatted to 3.33, so the gross is 36.66.
                    PoMwstAnteil = CDec(Format(((PoMwstBetrag * PostenMwst) / 100), "0.00"))
                    BnVorschreibPostenMwst = Decimal.Add(PoMwstBetrag, PoMwstAnteil)

                    ' aufaddieren der Summen für Kontrolle des Gesamtbetrages je Be.
                    PosGrpMwst_Mietpo = Decimal.Add(PosGrpMwst_Mietpo, PoMwstBetrag)
                    ' Net, tax and gross are summed per unit; EinzelsummeBrutto is the reference
                    ' total that the split bookings are checked against at the end.
                    PosGrpMwst_Pauschalen = Decimal.Add(PosGrpMwst_Pauschalen, PoMwstAnteil)
                    EinzelsummeBrutto = Decimal.Add(EinzelsummeBrutto, BnVorschreibPostenMwst)

                    ' Only rows flagged PoVorschreibKennz "1", or all rows when fremdwae is set,
                    ' count towards the separately booked total; licence number 2327 adds nothing
                    ' here, which leaves the sum at 0 and skips the per-posting booking loop
                    ' later. The domestic gross is added, not the foreign one.
                    If Info.LizenzNummer <> 2327 Then
                        If Not IsDBNull(.Item("PoVorschreibKennz")) Then
                            If .Item("PoVorschreibKennz") = "1" Or fremdwae Then
                                BnVorschreibFremdWPostenMwst_Sum = Decimal.Add(BnVorschreibFremdWPostenMwst_Sum, BnVorschreibPostenMwst)
                            End If
                        Else
                            If fremdwae Then
                                BnVorschreibFremdWPostenMwst_Sum = Decimal.Add(BnVorschreibFremdWPostenMwst_Sum, BnVorschreibPostenMwst)
                            End If
                        End If
                    End If

                    ' Bewirtschaftungskosten
                    BpPoRSumPlazNr = .Item("ObjPoPlazierungNr") - 1

                    ' Journal slot index per tax percentage, in the same order as the MWSTsatz
                    ' slots; a percentage not listed keeps the index from the previous row because
                    ' the variable is declared outside the loop.
                    Select Case PostenMwst
                        Case 0
                            BpPoJournalPlazierungIdx = 0
                        Case 10
                            BpPoJournalPlazierungIdx = 1
                        Case 20
                            BpPoJournalPlazierungIdx = 2
                        Case 15
                            BpPoJournalPlazierungIdx = 3
                        Case 5
                            BpPoJournalPlazierungIdx = 4
                        Case 7
                            BpPoJournalPlazierungIdx = 5
                        Case 19
                            BpPoJournalPlazierungIdx = 6
                    End Select

                    ' Summen je Posten und Mwst-Satz für die Summenausgabeliste
                    Dim mvar As New PostenBetrag
                    ' One PostenBetrag per row carries net, tax and gross into the object totals
                    ' keyed by placement number and tax percentage.
                    mvar.PoNtto = PoMwstBetrag
                    mvar.PoMwst = PoMwstAnteil
                    mvar.PoBtto = BnVorschreibPostenMwst

                    ' Only the check run refreshes the object totals here; the real run does not
                    ' touch them in this method.
                    If Not EchtVerarbeitung Then        ' bei Listenausgabe immer nachberechnen
                        AktualisiereObjSumme(Pr_ObjNr, .Item("ObjPoPlazierungNr"), PostenMwst, mvar, -1)
                    End If

                    ' For a vacant unit a second PostenBetrag carries the same amounts in the
                    ' vacancy fields, so vacancy amounts are totalled apart from the normal ones.
                    If Leerstehung Then
                        mvar = New PostenBetrag
                        mvar.PoNtto_Leerst = PoMwstBetrag
                        mvar.PoMwst_Leerst = PoMwstAnteil
                        mvar.PoBtto_Leerst = BnVorschreibPostenMwst
                        If Not EchtVerarbeitung Then        ' bei Listenausgabe immer nachberechnen
                            AktualisiereObjSumme(Pr_ObjNr, .Item("ObjPoPlazierungNr"), PostenMwst, mvar, -1)
                        End If
                    End If

                    ' VoPoBetrag was already forced to 0 when null above, so the else branch only
                    ' guards the read.
                    Dim Betrag As Decimal = 0
                    If Not IsDBNull(.Item("VoPoBetrag")) Then
                        Betrag = .Item("VoPoBetrag")
                    Else
                        Betrag = 0
                    End If

                    ' ÄNDERUNG der Anfangs-BuchungsNR ?
                    If EchtVerarbeitung And .Item("PoVarKz") = 1 And Betrag <> 0 Then
                        ' Runs only in the real run for rows with PoVarKz 1 and a nonzero amount.
                        ' The query finds this posting's Vorschreibungen rows whose date range
                        ' contains AuswMonStatus, with the values joined straight into the SQL
                        ' text.
                        BauDarlehenHeft = dbMandant.GetDatenAsDataTable("SELECT  *  FROM Vorschreibungen " _
                                                           & " WHERE VoPoObjNr = " & Pr_ObjNr & " AND VoPoBeNr = " & Pr_BeNr & " AND VoPoNr = " & row.Item("ObjPoNr") & " AND" _
                                                           & " (DateValue('" & AuswMonStatus & "')" & " BETWEEN VoPoAbdatum and VoPoBisdatum) ")

                        ' No matching row means nothing to adjust and no message.
                        If BauDarlehenHeft.Rows.Count > 0 Then
                            ' Absicherung:
                            ' wenn es KEINEN Sondertilgungsposten für diesen Monat gibt, weil zB. die Sondertilgungszahlung " für den Folgemonat "
                            ' vor einer Woche eingegangen ist und daher als Zahlung doch auf den AKTUELLEN MONAT fiel, soll hier kein
                            ' Meldungsfenster aufpoppen !!!, da hier keine Aktion und/oder Ausgabe notwendig ist
                            If BauDarlehenHeft.Rows.Count = 1 Then
                                ' A single row whose end date falls in the evaluated month but not
                                ' on its last day is left alone. Otherwise its end date is set to
                                ' the month's last day, both in the DataTable and by an UPDATE
                                ' using the same WHERE clause as the select.
                                If CDate(BauDarlehenHeft.Rows(0).Item("VoPoBisDatum")).Month = AuswMonStatus.Month And CDate(BauDarlehenHeft.Rows(0).Item("VoPoBisDatum")).Year = AuswMonStatus.Year And BauDarlehenHeft.Rows(0).Item("VoPoBisDatum") <> funktionen.dhLastDayinMonth(AuswMonStatus) Then
                                    ' alles in OK
                                Else

                                    ' UPDATEn
                                    BauDarlehenHeft.Rows(0).Item("VoPoBisDatum") = funktionen.dhLastDayinMonth(AuswMonStatus)

                                    dbMandant.ChangeDaten("UPDATE Vorschreibungen " _
                                                           & " SET VoPoBisDatum = " & FormatDatumForQueryString(CDate(BauDarlehenHeft.Rows(0).Item("VoPoBisDatum"))) _
                                                           & " WHERE VoPoObjNr = " & Pr_ObjNr & " AND VoPoBeNr = " & Pr_BeNr & " AND VoPoNr = " & row.Item("ObjPoNr") & " AND (DateValue('" _
                                                           & AuswMonStatus & "')" & " BETWEEN VoPoAbdatum and VoPoBisdatum) ")

                                End If
                            Else
                                ' More than one matching row is not changed; a warning balloon
                                ' shows the count for five seconds.
                                Info.NotifyService.ShowBalloonTip(5000, _
                                                                  "Hinweis", _
                                                                  "Anzahl upzudatender Vorschreibungssätze ist unerwartenderweise nicht 1, sondern: " & BauDarlehenHeft.Rows.Count, _
                                                                  ToolTipIcon.Warning)
                            End If
                        End If
                    End If
                    ' Keeps the form responsive between rows.
                    Application.DoEvents()
                End With 'Vorschreibungen in Table

            Next

            ' Set after the row loop in both run modes.
            ImObjektEinzelbuchungen = True
            If EchtVerarbeitung Then
                Dim RestSum As Decimal = 0

                With BeRow
                    ' The remaining credit is reduced by the gross total and floored at 0.
                    ' Example: credit 50, gross 120 gives -70, stored as 0; credit 200, gross 120
                    ' gives 80. A vacant unit always ends with 0.
                    RestSum = .Item("BeRestguth") - EinzelsummeBrutto

                    If RestSum < 0 Then RestSum = 0
                    If Leerstehung Then RestSum = 0

                    ' Writes to the database and the in-memory row only when the value changed, so
                    ' the row stays in step with what was stored.
                    If RestSum <> .Item("BeRestguth") Then
                        BeRestguthabenSpeichern(BeRow, RestSum)
                        .Item("BeRestguth") = RestSum
                    End If
                End With

                ' Ratenzahlung
                Try
                    ' Any exception in this block is swallowed, so an instalment failure never
                    ' stops the booking below.
                    If funktionen.HatAktiveRatenzahlung(Pr_ObjNr, Pr_BeNr, Pr_BnNr, Info.HvDbPfadMand) Then

                        ' A balance of zero or less ends the agreement and its posting
                        ' instalments. With a balance still open, the posting instalments are
                        ' ended and then reactivated when AuszugsDatumKleinerMonatNachÜberleitung
                        ' holds, so the instalment amount is not added twice; otherwise the
                        ' agreement is only reactivated. Reactivation uses the month shown in
                        ' lblÜberleitMonstat.
                        If Not GetBnSaldo(BeRow, RestSum) > 0 Then
                            ' Ratenvereinbarung ist nun völlig bezahlt
                            ' Ratenvereinbarung beenden
                            funktionen.RatenvereinbarungBeenden(Pr_ObjNr, Pr_BeNr, Pr_BnNr, Info.HvDbPfadMand)
                            ' Alle Posten-Raten Beenden
                            RatenPostenBeenden(BeRow)
                        Else
                            ' rückholen der RatenPosten, wenn noch Saldo offen und AuszugsDatum NIEDRIGER als Monstat
                            If AuszugsDatumKleinerMonatNachÜberleitung(CDate(BeRow.Item("BnAuszugsdatum"))) Then
                                ' Alle Posten-Raten Beenden, bevor sie wieder aktiviert werden,
                                ' sonst wird die BnSaldo-Rate ständig erhöht
                                RatenPostenBeenden(BeRow)

                                ' RatenPosten wieder aktivieren
                                funktionen.RatenvereinbarungAktivieren(Pr_ObjNr, Pr_BeNr, Pr_BnNr, Info.HvDbPfadMand, CDate(lblÜberleitMonstat.Text))
                            Else

                                ' Es gibt noch offene Ratenzahlungen und keinen Nachtrag
                                funktionen.RatenvereinbarungAktivieren(Pr_ObjNr, Pr_BeNr, Pr_BnNr, Info.HvDbPfadMand, CDate(lblÜberleitMonstat.Text))

                            End If
                        End If
                    End If

                Catch ex As Exception
                    ' keine Ratenzahlung

                End Try

                ' When BnAuszugsdatum lies after the fixed comparison date and the unit produced
                ' no gross amount, weiter skips all bookings for it.
                Dim weiter As Boolean = False

                ' Auswertung des Auszugsdatums
                If BeRow.Item("BnAuszugsdatum") > DateValue("30.12.1899") And EinzelsummeBrutto = 0 Then
                    weiter = True
                End If


                If Not weiter Then

                    ' Die Be-Buchung nach Aufteilung der Vorschreibungen in ihre Bestandteile als Einzelbuchungen
                    Dim DifferenzBr As Decimal = EinzelsummeBrutto - BnVorschreibFremdWPostenMwst_Sum
                    ' The lump entry covers only the part not booked per posting. Example: gross
                    ' 120 of which 100 is flagged gives one entry of 20; if everything is flagged
                    ' the difference is 0 and no lump entry is written.
                    If DifferenzBr <> 0 Then

                        ' BeTypus 1 only changes the entry text; the amount is the same.
                        If BeRow.Item("BeTypus") = 1 Then
                            Buchungstext = "*Wohnbeitrag " & Format(AuswMonStatus, "MM.yy")
                        Else
                            Buchungstext = "*Vorschreibung " & Format(AuswMonStatus, "MM.yy")
                        End If

                        ' BsBbEinzelAusgeben reads Buchungstext and BuchungsBetrag from the form,
                        ' so both must be set before the call.
                        BuchungsBetrag = DifferenzBr

                        BsBbEinzelAusgeben(BeRow)
                    End If

                    ' Starts the control sum with the lump difference; each per-posting gross
                    ' entry is added to it below, so 20 plus 100 gives back 120.
                    KontrollBeBrutto = DifferenzBr       ' Kontrolle, ob nach Aufteilung der Be-Buchung in ihre Vorschreibungsteile der gesamte Brutto-Betrag erhalten bleibt

                    ' Second pass over OpData with the same flag test as the summing in the first
                    ' loop; it only runs when that sum is nonzero.
                    If BnVorschreibFremdWPostenMwst_Sum <> 0 Then
                        For Each row As DataRow In OpData.Rows
                            With row
                                If (Not IsDBNull(.Item("PoVorschreibKennz")) AndAlso .Item("PoVorschreibKennz") = "1") Or fremdwae Then      ' also nur die Vorschreibung absetzen
                                    Dim Betrag As Decimal = 0
                                    If Not IsDBNull(.Item("VoPoBetrag")) Then
                                        Betrag = .Item("VoPoBetrag")
                                    Else
                                        Betrag = 0
                                    End If
                                    If Betrag <> 0 Then
                                        Buchungstext = "*" & .Item("PoKurzBezeich")
                                        ' This mapping and the rate lookup below repeat the first
                                        ' loop's logic and must stay identical to it, otherwise
                                        ' the recomputed gross amounts no longer match
                                        ' EinzelsummeBrutto.
                                        Dim PostenMwstSatz = .Item("PoMwstproz")
                                        Dim PostenMwst

                                        Select Case PostenMwstSatz
                                            Case 98   ' für Mietposten
                                                PostenMwst = IIf(BnMwstProz = 0, 0, 20)
                                            Case 99
                                                PostenMwst = BnMwstProz
                                            Case 88   ' für Leerstehungen
                                                PostenMwst = IIf(BnMwstProz = 0, 0, 19)
                                            Case 89
                                                PostenMwst = BnMwstProz
                                            Case Else
                                                PostenMwst = PostenMwstSatz
                                        End Select

                                        ' Same first-match rule over MwstSaetze as in the first
                                        ' loop.
                                        For mwstidx As Integer = 0 To UBound(MwstSaetze)       ' ist am Jahresbeginn ausgelöst !
                                            If DateSerial(Year(AuswMonStatus), Month(AuswMonStatus), 1) > MwstSaetze(mwstidx).ValidFrom Then

                                                MWSTsatz(0) = MwstSaetze(mwstidx).Satz(0)
                                                MWSTsatz(1) = MwstSaetze(mwstidx).Satz(1)
                                                MWSTsatz(2) = MwstSaetze(mwstidx).Satz(2)
                                                MWSTsatz(3) = MwstSaetze(mwstidx).Satz(3)
                                                MWSTsatz(4) = MwstSaetze(mwstidx).Satz(4)
                                                MWSTsatz(5) = MwstSaetze(mwstidx).Satz(5)
                                                MWSTsatz(6) = MwstSaetze(mwstidx).Satz(6)

                                                Exit For
                                            End If
                                        Next

                                        Dim BuchungsMwstSatz

                                        Select Case PostenMwst            ' für die Mwst-Kalkulation
                                            Case 0
                                                BuchungsMwstSatz = MWSTsatz(0)
                                            Case 10
                                                BuchungsMwstSatz = MWSTsatz(1)
                                            Case 20
                                                BuchungsMwstSatz = MWSTsatz(2)
                                            Case 15
                                                BuchungsMwstSatz = MWSTsatz(3)
                                            Case 5
                                                BuchungsMwstSatz = MWSTsatz(4)
                                            Case 7
                                                BuchungsMwstSatz = MWSTsatz(5)
                                            Case 19
                                                BuchungsMwstSatz = MWSTsatz(6)
                                        End Select

                                        ' The tax share is rounded the same way as in the first
                                        ' loop, so the gross per posting equals the value already
                                        ' summed into BnVorschreibFremdWPostenMwst_Sum.
                                        BuchungsBetrag = Betrag + Format(((Betrag * PostenMwst) / 100), "0.00")
                                        KontrollBeBrutto = Decimal.Add(KontrollBeBrutto, BuchungsBetrag)

                                        ' Brutto-Betrag in Objekt-Fremdwährung
                                        If .Item("VoPoFremdWBetrag") <> 0 Then
                                            ' The foreign gross is only recomputed when the
                                            ' foreign amount is nonzero.
                                            PoFremdBttoBetrag = .Item("VoPoFremdWBetrag") + Format(((.Item("VoPoFremdWBetrag") * PostenMwst) / 100), "0.00")
                                        End If

                                        ' Einzelausgabe oder ev. Ausgabe in Liste Bs-Bb, GlD, Bestandbuch, ObjektBuch
                                        curPoNr = .Item("ObjPoNr")
                                        ' curPoNr is set just before this call so the entry is
                                        ' assigned to the current posting.
                                        BsBbEinzelAusgeben(BeRow)
                                    End If
                                End If
                            End With
                        Next
                    End If

                    ' Any mismatch between the control sum and the gross total shows a message
                    ' with both totals and sets EchtverbuchungsFehlerEingetreten, but the bookings
                    ' already written stay in place.
                    If KontrollBeBrutto <> EinzelsummeBrutto Then
                        MsgBox("durch Aufteilung der Be-Sollbuchungen in Vorschreibungs- und sonstige Posten entsteht eine Differenz (wahrscheinlich durch Mwst-Neuberechnung." & vbCrLf & vbCrLf _
                               & "Objekt-/Be-Nr: " & Pr_ObjNr & " " & Pr_BeNr & vbCrLf _
                               & "Be-Summe Brutto lt. Zinsliste: " & Format(EinzelsummeBrutto, "#,##0.00") & vbCrLf _
                               & "gebuchte Be-Summe Brutto lt. KontrollBeBrutto: " & Format(KontrollBeBrutto, "#,##0.00") & vbCrLf & vbCrLf _
                               & "Kontrollsummendifferenz festgestellt. Bitte unbedingt klären !", _
                               vbInformation, "Kontrolldifferenz")
                        EchtverbuchungsFehlerEingetreten = True
                    End If

                    If Leerstehung Then
                        ' The return value of BnSaldenSetzen becomes the entry number of the
                        ' write-off row.
                        Dim PrBnIstSaldo As Integer = BnSaldenSetzen(BeRow)
                        ' A vacant unit gets a write-off entry for the full gross total, added to
                        ' BbData and also inserted into BestandnehmerBuchungen.
                        Dim BbRow As DataRow = BbData.NewRow()
                        Dim bbstr As String
                        With BbRow
                            .Item("BbObjNr") = BeRow!BeObjNr
                            .Item("BbBeNr") = BeRow!BeBeNr
                            .Item("BbBnNr") = BeRow!BnBnNr
                            .Item("BbDatum") = CDate(inpVerbuchDatum.Text)
                            .Item("BbBelegNr") = inpBelegNr.Text
                            .Item("BbNr") = PrBnIstSaldo
                            ' The gross total is rounded to two decimals and negated. Example: 120
                            ' gives -120.00, booked on side "S" with sign -1.
                            .Item("BbBetrag") = -1 * Format(EinzelsummeBrutto, "0.00")


                            ' The printed amount is taken from the already negated field, so it
                            ' shows the minus sign.
                            DruckBuNetto = Format(.Item("BbBetrag"), "#,##0.00")
                            .Item("BbSH") = "S"

                            .Item("BbText1") = "*Ausbuchung Leerst. " & Format(AuswMonStatus, "MM.yy")

                            .Item("BbText2") = vbNullString

                            .Item("BbGegKontoNr") = BnSammelKonto
                            .Item("BbJournalNr") = BuchJournalNr
                            ' Incremented before assignment, so each new entry gets the next
                            ' placement number in the journal.
                            BuchJournalPlazierungNr += 1
                            .Item("BbJournalPlazierungNr") = BuchJournalPlazierungNr

                            ' Monatsbuchung
                            .Item("BbArt") = 3
                            .Item("BbShVorzeichen") = -1

                            ' BbHerkunft 10 and BbAusgabeNr 0 are fixed for this write-off entry.
                            .Item("BbHerkunft") = 10
                            .Item("BbAusgabeNr") = 0

                            .Item("BbKorrKz") = vbNullString
                        End With

                        ' The row is added to BbData first; the database insert then uses a string
                        ' built from that row and is skipped when the string comes back empty.
                        BbData.Rows.Add(BbRow)
                        ' Bb in Access-DB hinzufügen

                        bbstr = ConvertBbFieldsIntoString(BbRow)
                        If bbstr.Length > 0 Then
                            InsertIntoTest("BestandnehmerBuchungen", bbstr)
                        End If

                        ' die Höhe der Ausbuchung von Leerstehungen bleibt immer Brutto

                        If chkErloeseeinzel Then
                            ' With chkErloeseeinzel set, the vacancy amounts are also posted as
                            ' individual revenue entries, with the vacancy flag passed to both
                            ' calls.
                            PosteneinzelbuchungDetail(False, Leerstehung, AuswMonStatus)
                            SammelbuchungenAusgeben(AuswMonStatus.Year, False, EchtVerarbeitung, True)
                        End If
                    End If

                    ' Normal revenue postings are only written when both the net sum and the gross
                    ' sum are nonzero.
                    If chkErloeseeinzel Then
                        If PosGrpMwst_Mietpo <> 0 And EinzelsummeBrutto <> 0 Then
                            ' Erlösekonten übernehmen
                            PosteneinzelbuchungDetail(False, False, AuswMonStatus)
                            SammelbuchungenAusgeben(AuswMonStatus.Year, False, EchtVerarbeitung, False)
                        End If                  ' chkErloese..
                    End If


                End If                      ' Auszugsdatum

            End If                                  ' EchtVerarbeitung


        Catch ex As Exception
            ' The method name is set on err before VbStandardFehler handles the exception, so the
            ' report points here; any work done before the exception is not undone.
            err.ProgrammName = "frmMonÜb, in BeVerarbeitung"
            err.VbStandardFehler(ex)
        End Try

    End Sub

End Class
