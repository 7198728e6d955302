' Works out the reserve-release and repair-spreading lines of an owner's supplementary sheet,
' writes them as rows into ÜbergabeTabelleHe and adds them to the shared HeSummen totals.
' HeSelectRückl loads ten years of reserve rows into HeBeiblDataRückl. AuflösRücklZeile_Update
' handles one such row at a time and writes its released amount back through HeBeiblConRückl.
' ZehntelAbschrZeilenInstandsetz loads fifteen years of repair rows into HeBeiblDataInsts and
' spreads each over tenths or fifteenths. ZehntelAbschrZeilenInstandhalt does the same for
' maintenance rows. All of them use the year of inpAbrBisDatum, the Auswahl/DruckAdrNr address
' filter and the RücklAuflösungBeendet flag shared with the rest of the form.
Imports hvwAllgError.err
Imports quariRa.dbImageFunktionen
Imports quariRa.funktionenFormatierung
Imports quariRa.funktionenDatenKonvert
Imports quariRa.funktionenString
Imports quariRa
Imports hvwDBCon
Imports obtaVia.funktionen
Imports GlobaleProperties.modGlProperties
Imports quariRa.clsIniAccess

Partial Public Class frmBeiblatt
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Repair rows of one owner within the last fifteen billing years, sorted by year;
    ''' HeSelectInstands fills it and ZehntelAbschrZeilenInstandsetz walks it.
    ''' </summary>
    Private HeBeiblDataInsts As DataTable

    ''' <summary>
    ''' Billing year compared with each row's HeBeiblJahr, to tell whether a repair is still inside
    ''' its 10- or 15-year spreading window.
    ''' </summary>
    Private AbrBisJJJJ As Integer                 ' für Vergleiche Beibl.jahr <-> AbrechJahr

    ' für die Was ist los Tabelle
    '

    ' Summenobjekt für Sachkonten

    Private ZwischensummenzeileAusgegeben As Boolean


    ' schreibt die Zeile für Rücklagenauflösung
    Private Sub AuflösRücklZeile_Update(ByVal HeBbRow As DataRow, ByVal HeEchtverarb As Boolean, ByVal HeRow As DataRow, ByVal ObjRow As DataRow)
        ' Works out how much of one reserve row is released (NeuZeileBetrag), optionally prints
        ' it, moves the result totals in HeSummen and, on a real run (HeEchtverarb), stores the
        ' released amount in HeBeiblBetrag2.
        Try
            Dim NeuZeileBetrag As Decimal
            Dim InterHeErg As Decimal
            With HeBbRow
                ' Once a previous row has closed the release (RücklAuflösungBeendet), every later
                ' row releases 0.
                If RücklAuflösungBeendet Then
                    NeuZeileBetrag = 0
                Else
                    NeuZeileBetrag = CDec(!HeBeiblBetrag)
                End If

                ' 1723 Auflösung bei Überschuß?
                '------------------------------
                If !HeBeiblJN = "A" And HeSummen.HeErgebnisGesamt < 0 Then
                    ' Flag "A" with a negative total result: the reserve only covers the deficit,
                    ' and the release stops as soon as the total reaches zero.
                    If RücklAuflösungBeendet Then
                        NeuZeileBetrag = 0
                    Else
                        ' Example: total -300 and row amount 500 give InterHeErg 200, so the total
                        ' becomes 0, the line shows 500 - 200 = 300 and the release ends. With
                        ' amount 100 the total becomes -200, the line shows 100 and later rows
                        ' continue.
                        InterHeErg = HeSummen.HeErgebnisGesamt + !HeBeiblBetrag
                        If InterHeErg > 0 Then
                            HeSummen.HeErgebnisGesamt = 0
                            NeuZeileBetrag = !HeBeiblBetrag - InterHeErg
                            RücklAuflösungBeendet = True
                        Else
                            HeSummen.HeErgebnisGesamt = InterHeErg
                        End If
                        If Not ZwischensummenzeileAusgegeben Then ZwischensummenzeileAusgegeben = True

                        ' A line is written only when the selection is not by address, or when
                        ' this owner's AdrNr equals the address being printed. In address mode the
                        ' line also carries that AdrNr.
                        If (Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.adressen And HeRow!AdrNr = DruckAdrNr) Or
                                                    Auswahl.AuswahlArt <> AuswahlObjBeBn.Auswahl.EAuswahlArt.adressen Then


                            ' ObjHeNr is the object number and the owner number, each padded to
                            ' five digits (object 12, owner 3 gives "0000100003"). The ZeileKZ
                            ' value lets the report tell this kind of line apart.
                            Dim ÜberTabeHeZeile = ÜbergabeTabelleHe.NewRow
                            ÜberTabeHeZeile("ObjHeNr") = Format(HeRow!HeObjNr, "00000") &
                                               Format(HeRow!HeHeNr, "00000")
                            ÜberTabeHeZeile("Bezeichnung") = "Auflösung der Rücklage "
                            ÜberTabeHeZeile("ObjSumme") = ""
                            ÜberTabeHeZeile("Anteile") = ""
                            ÜberTabeHeZeile("AnteilBetrag") = NeuZeileBetrag
                            ÜberTabeHeZeile("ZeileKZ") = ZeileKZ.Rücklagen   ' für Kennzeichnung Bezeichnung fett
                            If Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.adressen Then
                                ÜberTabeHeZeile("AdrNr") = DruckAdrNr
                            End If
                            Me.ÜbergabeTabelleHe.Rows.Add(ÜberTabeHeZeile)
                        End If

                    End If


                    ' falls Stern-Markiert keine Ausgabe und keine Auflösung
                    '-------------------------------------------------------
                    ' ï 1704
                    HeSummen.HeKontrollBetr = HeSummen.HeKontrollBetr + NeuZeileBetrag
                    ' The control list sum only grows while optKontrolliste is checked.
                    ' HeKontrollBetr grows on every pass through this branch, even when the
                    ' released amount is 0.
                    If optKontrolliste.Checked Then
                        HeSummen.HeKontrollListeSumme = HeSummen.HeKontrollListeSumme + NeuZeileBetrag
                    End If

                Else

                    ' Flag "J" (with "A" only when the total is not negative) releases the full
                    ' amount, but only during a real run. In a trial run nothing is printed or
                    ' summed here.
                    If !HeBeiblJN = "J" Then

                        If HeEchtverarb Then

                            If (Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.adressen And HeRow!AdrNr = DruckAdrNr) Or
                                                   Auswahl.AuswahlArt <> AuswahlObjBeBn.Auswahl.EAuswahlArt.adressen Then

                                Dim ÜberTabeHeZeile = ÜbergabeTabelleHe.NewRow
                                ÜberTabeHeZeile("ObjHeNr") = Format(HeRow!HeObjNr, "00000") &
                                                       Format(HeRow!HeHeNr, "00000")
                                ÜberTabeHeZeile("Bezeichnung") = "Auflösung der Rücklage "
                                ÜberTabeHeZeile("ObjSumme") = ""
                                ÜberTabeHeZeile("Anteile") = ""
                                ÜberTabeHeZeile("AnteilBetrag") = NeuZeileBetrag
                                ÜberTabeHeZeile("ZeileKZ") = ZeileKZ.Rücklagen   ' für Kennzeichnung Bezeichnung fett
                                If Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.adressen Then
                                    ÜberTabeHeZeile("AdrNr") = DruckAdrNr
                                End If
                                Me.ÜbergabeTabelleHe.Rows.Add(ÜberTabeHeZeile)
                            End If

                            ' ï 1704
                            HeSummen.HeKontrollBetr = HeSummen.HeKontrollBetr + NeuZeileBetrag

                            ' The three totals add the row's full HeBeiblBetrag, while the printed
                            ' line and the control sums use NeuZeileBetrag, which is 0 once the
                            ' release has ended.
                            HeSummen.HeErgebnisVerrfrei = HeSummen.HeErgebnisVerrfrei + !HeBeiblBetrag
                            HeSummen.HeErgebnisGesamt = HeSummen.HeErgebnisGesamt + !HeBeiblBetrag

                            HeSummen.HeSummeAufgelösteRückl = HeSummen.HeSummeAufgelösteRückl + !HeBeiblBetrag

                            If optKontrolliste.Checked Then
                                HeSummen.HeKontrollListeSumme = HeSummen.HeKontrollListeSumme + NeuZeileBetrag
                            End If

                            'neu sum und ausgabe bei 1702
                        End If
                    Else
                        ' Any other flag, or "A" with a total of zero or more, is added to the
                        ' totals silently with no line, and only while the release has not ended.
                        If RücklAuflösungBeendet Then
                            'nothing
                        Else
                            HeSummen.HeErgebnisVerrfrei = HeSummen.HeErgebnisVerrfrei + !HeBeiblBetrag
                            HeSummen.HeErgebnisGesamt = HeSummen.HeErgebnisGesamt + !HeBeiblBetrag
                            HeSummen.HeSummeAufgelösteRückl = HeSummen.HeSummeAufgelösteRückl + !HeBeiblBetrag
                        End If

                    End If
                End If

                ' im Satz updaten
                '-----------------
                If HeEchtverarb Then
                    !HeBeiblBetrag2 = NeuZeileBetrag
                    ' Commits the pending edit of the bound HeBeiblDataRückl before
                    ' HeBeiblConRückl writes it to the database, so the new HeBeiblBetrag2 is part
                    ' of the update.
                    Me.BindingContext(HeBeiblDataRückl).EndCurrentEdit()

                    Me.HeBeiblConRückl.update()

                End If

            End With
        Catch ex As Exception

            ' Errors are not passed on. The routine name goes into ProgrammName and
            ' VbStandardFehler reports the exception, so partly changed totals remain.
            ProgrammName = "frmBeiblatt, in AuflösRücklZeile_Update"
            VbStandardFehler(ex)
        End Try

    End Sub


    ' launches querry to determine balance-relevant Rücklagen
    '--------------------------------------------------------
    Private Sub HeSelectRückl(ByVal ObjRow As DataRow, ByVal HeRow As DataRow)
        ' Loads into HeBeiblDataRückl the owner's non-zero revenue-surplus (ErtragsUeberschuss)
        ' reserve rows from the last ten billing years.
        Try
            Dim VonJahr As Integer
            Dim BisJahr As Integer

            ' The window is ten years ending in the year of the billing end date. With 31.12.2020
            ' it runs from 2011 to 2020.
            VonJahr = CDate(Me.inpAbrBisDatum.Text).Year - 10 + 1
            BisJahr = CDate(Me.inpAbrBisDatum.Text).Year


            ' Rows flagged "J" or "A" count from any year in the window. Rows with any other flag
            ' count only from the oldest year, VonJahr. The query sets no sort order.
            HeBeiblDataRückl = HeBeiblConRückl.abfrageAusführen("SELECT * from HeBeiblJahresDaten WHERE HeBeiblObjNr = " & ObjRow!ObjNummer &
                                       " AND HeBeiblHeNr = " & HeRow!HeHeNr & " AND HeBeiblAufwArt = " & CInt(AufwandsArten.ErtragsUeberschuss) &
                                       " AND HeBeiblBetrag <> 0" &
                                       " AND (HeBeiblJN = 'J'" &
                                       "     OR HeBeiblJN = 'A'" &
                                       "     OR (HeBeiblJN <> 'J' AND HeBeiblJahr = " & VonJahr & "))" &
                                       " AND HeBeiblJahr BETWEEN " & VonJahr & " AND " & BisJahr)

        Catch ex As Exception

            ProgrammName = "frmBeiblatt, in HeSelectRückl"
            VbStandardFehler(ex)
        End Try

    End Sub

    ' ermittelt die BuSumme für eine Instandhaltungsrücklage
    '-------------------------------------------------------
    Private Sub HeBuSummeBilden(ByVal ObjRow As DataRow, ByVal HeRow As DataRow)
        Try
            ' Adds up the signed amounts (amount times HbSHVorzeichen) of this owner's bookings
            ' marked for the sheet (HbBeiblKz = 1) and carrying no correction mark (NULL or
            ' blank). The date range runs from the billing start date to the dhLastDayinMonth
            ' result for the billing end date. The dates are put into the SQL as text through
            ' datevalue.
            HbData = HbCon.abfrageAusführen("SELECT  SUM(HbBetrag * HbSHVorzeichen) as [SumHeBuSumme] " &
                                            " FROM HeBuchungen " &
                                            " WHERE HbObjNr = " & ObjRow!ObjNummer &
                                            " AND HbHeNr = " & HeRow!HeHeNr &
                                            " AND HbBeiblKz = 1" &
                                            " AND ((HbKorrKz) IS NULL" &
                                            " OR rtrim(HbKorrKz) = '')" &
                                            " AND (HbDatum " &
                                            " BETWEEN datevalue('" & CDate(Me.inpAbrVonDatum.Text) & "') " &
                                            " AND datevalue('" & dhLastDayinMonth(CDate(Me.inpAbrBisDatum.Text)) & "'))")


            With HbData.Rows(0)
                ' SUM over no matching bookings returns NULL, so the total falls back to 0.
                If IsDBNull(!SumHeBuSumme) Then
                    HeSummen.HeBuSumme = 0
                Else
                    HeSummen.HeBuSumme = CDec(!SumHeBuSumme)
                End If
            End With
        Catch ex As Exception

            ProgrammName = "frmBeiblatt, in HeBuSummenBilden"
            VbStandardFehler(ex)
        End Try

    End Sub

    ' erweitert die Instandhaltungsrücklagen bei Zehntel-Verteilung
    '--------------------------------------------------------------
    Private Sub ZehntelAbschrZeilenInstandsetz(ByVal HeRow As DataRow,
                                           ByVal ObjRow As DataRow,
                                           ByVal NurRücklagenAddieren As Boolean)
        ' Reloads HeBeiblDataInsts for this owner, then decides for each non-zero repair row
        ' whether it is spread in tenths or fifteenths. NurRücklagenAddieren is passed on
        ' unchanged.
        Try
            HeSelectInstands(ObjRow, HeRow)

            For Each InstandsRow As DataRow In HeBeiblDataInsts.Rows

                With InstandsRow
                    If !HeBeiblBetrag = 0 Then

                    Else
                        ' Rows with no HeInstJahre get tenth lines without any year test here.
                        ' Only the fifteen-year window of HeSelectInstands limits them.
                        If IsDBNull(!HeInstJahre) Then                 ' zehnteln rücklagemässig

                            InstandsZehntelAbschrZeile(InstandsRow, HeRow, NurRücklagenAddieren)

                        Else
                            If !HeInstJahre = 15 Then          ' Fünfzehntel werden nur BisJahr einschließlich aufgelöst im Jahr 15

                                ' Fifteenth-type rows are only spread while fewer than 15 years
                                ' lie between the row year and AbrBisJJJJ. Older rows fall into
                                ' the empty branches and produce nothing.
                                If AbrBisJJJJ - !HeBeiblJahr < 15 Then
                                    ' Instandsetzung ganz nicht geendet?
                                    If !HeInstJahre - !HeBeiblJahr < 15 Then
                                        InstandsFuenfzehntelAbschrZeile(InstandsRow, HeRow, NurRücklagenAddieren)
                                    Else
                                        ' macht letzte Auflösung eigentlich keinen Sinn
                                        ' oder doch falls Instandsetzung verkauf, Eigentümerwechsel
                                    End If
                                Else

                                        ' Instandsetzung ist ganz beendet und setzt keine weiteren Kosten an
                                        ' kommt normalerweise nicht vor
                                        ' außer bei Adressenliste
                                    End If
                            Else                                             ' zehnteln rücklagemässig

                                ' Tenth-type rows stop after ten years. With AbrBisJJJJ 2020, year
                                ' 2011 (difference 9) still gets a line and year 2010 (difference
                                ' 10) does not.
                                If AbrBisJJJJ - !HeBeiblJahr < 10 Then '### 1669 sonst werden auch solche genommen die schon 10x aufgelöst sind
                                    InstandsZehntelAbschrZeile(InstandsRow, HeRow, NurRücklagenAddieren)
                                    End If
                            End If
                        End If
                    End If
                End With
            Next
        Catch ex As Exception

            ProgrammName = "frmBeiblatt, in ZehntelAbschrZeilenInstandsetz"
            VbStandardFehler(ex)
        End Try

    End Sub

    ' schreibt die Zeilen für Auflösung der InstandsetzungsRücklagen auf Zehntel nach '95
    '------------------------------------------------------------------------------------
    Private Sub InstandsZehntelAbschrZeile(ByVal ObRow As DataRow, ByVal HeRow As DataRow, ByVal NurRücklagenAddieren As Boolean)
        Try
            Dim ZehntelBetrag As Decimal
            Dim Zehntel As Decimal

            With ObRow
                ' The tenth is the negated row amount divided by 10, rounded to two decimals by
                ' formatting it as text and converting it back to Decimal. For example, 1234.56
                ' gives -123.46.
                ZehntelBetrag = Format(-!HeBeiblBetrag / 10, "0.00")

                Zehntel = ZehntelBetrag

                ' When only totals are wanted, the tenth goes into HeZehntelAbschrSumme alone. No
                ' line is written and the control sum is left unchanged.
                If NurRücklagenAddieren Then
                    HeSummen.HeZehntelAbschrSumme = HeSummen.HeZehntelAbschrSumme + Zehntel
                Else
                    ' ï 1704
                    HeSummen.HeKontrollBetr = HeSummen.HeKontrollBetr + Zehntel
                    ' Ordinal of the tenth in the billing year. With a 2020 end date and row year
                    ' 2017 it is 2020 - 2017 + 1 = 4, giving "4. Zehntel d.Instandsetzung 2017".
                    Dim ZehntelJahr As Integer = CDate(Me.inpAbrBisDatum.Text).Year - !HeBeiblJahr + 1
                    If (Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.adressen And HeRow!AdrNr = DruckAdrNr) Or
                                                   Auswahl.AuswahlArt <> AuswahlObjBeBn.Auswahl.EAuswahlArt.adressen Then


                        Dim ÜberTabeHeZeile = ÜbergabeTabelleHe.NewRow
                        ÜberTabeHeZeile("ObjHeNr") = Format(HeRow!HeObjNr, "00000") &
                                           Format(HeRow!HeHeNr, "00000")
                        ÜberTabeHeZeile("Bezeichnung") = ZehntelJahr & ". Zehntel d.Instandsetzung " & !HeBeiblJahr
                        ÜberTabeHeZeile("ObjSumme") = ""
                        ÜberTabeHeZeile("Anteile") = ""
                        ÜberTabeHeZeile("AnteilBetrag") = Zehntel
                        ÜberTabeHeZeile("ZeileKZ") = ZeileKZ.ZehntelZeile
                        If Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.adressen Then
                            ÜberTabeHeZeile("AdrNr") = DruckAdrNr
                        End If
                        Me.ÜbergabeTabelleHe.Rows.Add(ÜberTabeHeZeile)
                    End If
                End If

            End With

        Catch ex As Exception

            ProgrammName = "frmBeiblatt, in InstandsZehntelAbschrZeile"
            VbStandardFehler(ex)
        End Try
    End Sub

    ' schreibt die Zeilen für Auflösung der InstandsetzungsRücklagen auf Fünfzehntel
    '--------------------------------------------------------------------------------
    Private Sub InstandsFuenfzehntelAbschrZeile(ByVal ObRow As DataRow, ByVal HeRow As DataRow, ByVal NurRücklagenAddieren As Boolean)
        Try
            Dim GutZwischenJahre As Long
            Dim GutFuenftelJahre As Decimal
            Dim SaldoFuenfzehntel As Decimal

            Dim FuenfzehntelBetrag As Decimal
            Dim Fuenfzehntel As Decimal

            With ObRow

                ' GutZwischenJahre counts the years from the row year to HeInstAnfJahr. It is 0
                ' when HeInstAnfJahr is NULL or earlier than the row year.
                If IsDBNull(!HeInstAnfJahr) Then
                    GutZwischenJahre = 0
                Else
                    GutZwischenJahre = CLng(!HeInstAnfJahr - !HeBeiblJahr)
                End If

                If Not IsDBNull(!HeInstAnfJahr) AndAlso !HeInstAnfJahr < !HeBeiblJahr Then
                    GutZwischenJahre = 0
                End If

                ' The years in between are treated as already spread at a tenth each, and the rest
                ' is split over the remaining fifteenths. Example: amount 1500, row year 2015,
                ' start year 2018 gives 3 years, 450 already spread, 1050 left, and 1050 / 12
                ' gives -87.50 per line. With no years in between it is -1500 / 15 = -100.
                GutFuenftelJahre = !HeBeiblBetrag / 10 * GutZwischenJahre
                SaldoFuenfzehntel = !HeBeiblBetrag - GutFuenftelJahre
                ' A gap of 15 years makes the divisor zero. The Decimal division then throws, and
                ' the catch block below reports it.
                FuenfzehntelBetrag = Format(-SaldoFuenfzehntel / (15 - GutZwischenJahre), "0.00")

                Fuenfzehntel = FuenfzehntelBetrag

                If NurRücklagenAddieren Then
                    HeSummen.HeFuenfzehntelAbschrSumme = HeSummen.HeFuenfzehntelAbschrSumme + Fuenfzehntel
                Else
                    ' ï 1704
                    HeSummen.HeKontrollBetr = HeSummen.HeKontrollBetr + Fuenfzehntel
                    ' The fifteenth's ordinal counts from LtztBeiblJahr, not from the billing end
                    ' date. With 2020 and row year 2015 the label reads "6. Fünfzehntel
                    ' d.Instandsetzung 2015". The line carries the same ZeileKZ as tenth lines.
                    Dim ZehntelJahr As Integer = LtztBeiblJahr - !HeBeiblJahr + 1
                    If (Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.adressen And HeRow!AdrNr = DruckAdrNr) Or
                                       Auswahl.AuswahlArt <> AuswahlObjBeBn.Auswahl.EAuswahlArt.adressen Then


                        Dim ÜberTabeHeZeile = ÜbergabeTabelleHe.NewRow
                        ÜberTabeHeZeile("ObjHeNr") = Format(HeRow!HeObjNr, "00000") &
                                               Format(HeRow!HeHeNr, "00000")
                        ÜberTabeHeZeile("Bezeichnung") = LtztBeiblJahr - !HeBeiblJahr + 1 & ". Fünfzehntel d.Instandsetzung " & !HeBeiblJahr
                        ÜberTabeHeZeile("ObjSumme") = ""
                        ÜberTabeHeZeile("Anteile") = ""
                        ÜberTabeHeZeile("AnteilBetrag") = Fuenfzehntel
                        ÜberTabeHeZeile("ZeileKZ") = ZeileKZ.ZehntelZeile
                        If Auswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.adressen Then
                            ÜberTabeHeZeile("AdrNr") = DruckAdrNr
                        End If
                        Me.ÜbergabeTabelleHe.Rows.Add(ÜberTabeHeZeile)
                    End If
                End If
            End With
        Catch ex As Exception

            ProgrammName = "frmBeiblatt, in InstandsFuenfzehntelAbschrZeile"
            VbStandardFehler(ex)
        End Try
    End Sub

    ' consult the DB for Rücklagen with Instandsetzung
    '-------------------------------------------------
    Private Sub HeSelectInstands(ByVal ObjRow As DataRow, ByVal HeRow As DataRow)

        Dim VonJahr As Integer
        Dim BisJahr As Integer
        Try
            ' 1720 Sonst wird bereits zehnte Fünfzehntel auf Instandgesetzt ausgeführt, die ja schon aufgelöst sind und nicht dazukommen dürfen
            VonJahr = CDate(Me.inpAbrBisDatum.Text).Year - 15 + 1
            BisJahr = CDate(Me.inpAbrBisDatum.Text).Year

            ' Fifteen-year window ending in the billing year (2006 to 2020 for a 2020 end date),
            ' limited to non-zero repair rows and sorted by year, so lines come out oldest first.
            HeBeiblDataInsts = HeBeiblConInsts.abfrageAusführen("SELECT * from HeBeiblJahresDaten WHERE HeBeiblObjNr = " & ObjRow!ObjNummer &
                                       " AND HeBeiblHeNr = " & HeRow!HeHeNr & " AND HeBeiblAufwArt = " & CInt(AufwandsArten.sachkontenInstandsetzungen) &
                                       " AND HeBeiblBetrag <> 0" &
                                       " AND HeBeiblJahr BETWEEN " & VonJahr & " AND " & BisJahr & " ORDER BY HeBeiblJahr;")


        Catch ex As Exception

            ProgrammName = "frmBeiblatt, in HeSelectInstands"
            VbStandardFehler(ex)
        End Try

    End Sub

    ' Berechnungslogik für die Summierung der Rücklagen bei reiner Zehnteltilgung
    '=============================================================================
    Private Sub ZehntelAbschrZeilenInstandhalt(ByVal HeRow As DataRow,
                                           ByVal ObjRow As DataRow,
                                           ByVal NurRücklagenAddieren As Boolean)
        ' Reloads ObDataInstandh through ObjSelectInstandh for the object. For each non-zero
        ' maintenance row whose spreading period is confirmed as reached, it writes or adds a
        ' tenth through InstandhZehntelAbschrZeile.
        Try
            ObjSelectInstandh(ObjRow)

            For Each Instandh As DataRow In Me.ObDataInstandh.Rows

                With Instandh
                    ' Zero rows are skipped, and so is a row of the current billing year while
                    ' HeSummen.HeInstandhAktivSch is False. Older rows are always checked further.
                    If !BeiblBetrag = 0 Then

                    Else
                        'falls Instandhaltung Aktiv , im aktuellen Abrechnungsjahr die Instanhaltungsrücklage nicht anrechnen
                        If !BeiblJahr = CDate(Me.inpAbrBisDatum.Text).Year And
                                                                   Not HeSummen.HeInstandhAktivSch Then

                        Else

                            Dim InstandJahre As Integer

                            ' A row without its own depreciation years (BeiblAfaJahre NULL) is
                            ' spread over 10 years.
                            If IsDBNull(!BeiblAfaJahre) Then
                                InstandJahre = 10                      ' Afa-Dauer in Instandhaltung in AufwandsArten

                            Else
                                InstandJahre = !BeiblAfaJahre
                            End If

                            ' HeBeiblJahresDatenSelect is asked about this owner, the maintenance
                            ' expense type, the row's year and its number of years. Only the
                            ' answer "J" leads to a tenth line, and any other value skips the row.
                            Dim JahreErreicht = HeBeiblJahresDatenSelect(HeRow,
                                                                         CInt(AufwandsArten.Instandhaltung),
                                                                         CInt(!BeiblJahr),
                                                                         InstandJahre,
                                                                         0)
                            ' falls erreicht: Aktiv = "J"
                            If JahreErreicht = "J" Then
                                InstandhZehntelAbschrZeile(Instandh, HeRow, NurRücklagenAddieren)
                            End If

                        End If
                    End If
                End With

            Next
        Catch ex As Exception

            ProgrammName = "frmBeiblatt, in ZehntelAbschrZeilenInstandhalt"
            VbStandardFehler(ex)
        End Try

    End Sub

End Class
