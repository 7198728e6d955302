Imports quariRa.hvwMath
Imports quariRa.hvwDatum
Imports quariRa.hvwString
Imports System.Drawing.Printing
Imports System.Drawing.Font
Imports CombitListLabel
Imports hvwHome
Imports InputFeld
Imports System.Net.Mail
Imports hvwDBCon.hvwDBConnection
Imports InputFeld.clsControls
Imports quariRa.hvwError

Partial Public Class frmBkAbr
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' The year of AbrVonDatum selects the result rows to clear. The two dates are passed on to the
    ''' detail routines, and ObjHvStatus goes only to SchlBildenNachEUMwst. Any exception raised in
    ''' the body is caught and reported at the end, which stops this object's processing at that
    ''' point.
    ''' </summary>
    Private Sub ObjektAbrObjektVerarb(ByVal Pr_ObjNr As String, ByVal AbrVonDatum As Date, ByVal AbrBisDatum As Date, ByVal ObjHvStatus As Date)
        Dim NeueZeile As DataRow
        Try
            ' Allenfalls bereits in AbrErgebnisse verbliebene Ergebnissätze löschen -nur für die zu verarbeitende Position (Pos) - nächster Befehl
            ' Parameter-Befüllung abhängig von der Art der Verarbeitung (Eigentümer / Nichteigentümer)
            Me.lblProgress.Text = "Laufende Objekt-Nr: " & Pr_ObjNr

            ' The IIf yields 1 when EigentümerAbr is false. The two branches differ only in the
            ' OkPosArt filter: 1 for the non-owner run and 2 for the owner run. Only result rows
            ' whose position belongs to the current kind are removed, so the other kind's stored
            ' results for this object and year stay untouched.
            If IIf(EigentümerAbr = True, 2, 1) = 1 Then
                AbrData = AbrCon.abfrageAusführen("SELECT * FROM AbrErgebnisse WHERE AbrObjNr = " & Pr_ObjNr _
                              & " AND AbrHeBeNr = 0 AND AbrArt = 9 AND AbrJahr = " & AbrVonDatum.Year _
                              & " AND AbrPos IN (SELECT OkPos from ObjKontenZuord WHERE AbrObjNr = " & Pr_ObjNr _
                              & " AND AbrHeBeNr = 0 AND AbrArt = 9 AND AbrJahr = " & AbrVonDatum.Year & " AND OkPosArt = 1)")
                ' Delete on rows freshly loaded by a query marks them as deleted instead of
                ' removing them from Rows, so the For Each can keep enumerating while it deletes.
                For Each AbrDel As DataRow In AbrData.Rows
                    AbrDel.Delete()
                Next
                ' Pending edits on the bound table are ended before AbrCon.update is called, so
                ' the deletion marks are part of what update receives.
                Me.BindingContext(AbrData).EndCurrentEdit()
                AbrCon.update()
            Else
                ' Same deletion as above, restricted to positions with OkPosArt 2, for the owner
                ' settlement.
                AbrData = AbrCon.abfrageAusführen("SELECT * FROM AbrErgebnisse WHERE AbrObjNr = " & Pr_ObjNr _
                              & " AND AbrHeBeNr = 0 AND AbrArt = 9 AND AbrJahr = " & AbrVonDatum.Year _
                              & " AND AbrPos IN (SELECT OkPos from ObjKontenZuord WHERE AbrObjNr = " & Pr_ObjNr _
                              & " AND AbrHeBeNr = 0 AND AbrArt = 9 AND AbrJahr = " & AbrVonDatum.Year & " AND OkPosArt = 2)")
                For Each AbrDel As DataRow In AbrData.Rows
                    AbrDel.Delete()
                Next
                ' Same as the non-owner branch: end edits, then call update for the marked rows.
                Me.BindingContext(AbrData).EndCurrentEdit()
                AbrCon.update()
            End If

            ' Reloads all remaining result rows of this object and year, with no position-kind
            ' filter, into AbrData.
            AbrData = AbrCon.abfrageAusführen("SELECT * FROM AbrErgebnisse WHERE AbrObjNr = " & Pr_ObjNr _
                + " AND AbrHeBeNr = 0 AND AbrArt = 9 AND AbrJahr = " & AbrVonDatum.Year)

            Dim SaldenausgabeJN, SaldenzeileProKontoJN As Boolean
            ' Both flags are the negation of their control. SaldenausgabeJN is true exactly when
            ' chkNurSaldenausgabe is unchecked, and SaldenzeileProKontoJN is true exactly when
            ' optSaldenzeileJeKonto is not selected.
            SaldenausgabeJN = IIf(chkNurSaldenausgabe.Checked = True, False, True)
            SaldenzeileProKontoJN = IIf(optSaldenzeileJeKonto.Checked = True, False, True)
            Dim BkInstandhKz As Integer
            ' Mirrors the OkPosArt choice of the deletion above (2 for owner, 1 otherwise) and is
            ' handed to every ObjSaldenAusgabe call.
            Dim ObjPosArt As Object = IIf(EigentümerAbr = True, 2, 1)
            Dim AktBlockPos, EndeBlockPos As String
            EndeBlockPos = "0"  ' Schlüssel zur Sicherstellung, dass Saldenzeile oder Instandhaltungszeile(n) spätestens beim Block-Ende
            ' ausgegeben werden, selbst wenn keine Saldenausgabe (nur Bewegungsausgabe) gewählt ist
            Dim Zuord As DataRow()
            ' The empty filter returns every row of WrkData. The sort puts all rows of one block,
            ' and within it all rows of one income/expense position, next to each other. The
            ' group-change checks and the block-end lookahead at the bottom of the loop rely on
            ' this order.
            Zuord = WrkData.Select("", "JKontoBkBlockPos, JKontoBkEinnAusgPos, JBuKontoNr")
            ' i tracks the index of Zuord_row within Zuord, so the end of the loop can look ahead
            ' at Zuord(i + 1).
            Dim i As Integer = 0
            For Each Zuord_row As DataRow In Zuord
                With Zuord_row
                    ' AktBlockPos keeps the current block for the dictionary keys and for the
                    ' block-end check after the With.
                    AktBlockPos = Zuord_row("JKontoBkBlockPos")
                    ' VorigeBkBlockPos is a class field, so the first row of a new block is the
                    ' first row whose block differs from the stored one. The inner check for a
                    ' value above 0 skips the flush when no positive previous block is stored.
                    If Zuord_row("JKontoBkBlockPos") <> VorigeBkBlockPos Then
                        ' Einträge in Arbeitstabelle erzeugen für UstSplit-Zeilen
                        If VorigeBkBlockPos > 0 Then
                            ' Flushes the VAT split lines of the block just left while
                            ' BkInstandhKz still holds that block's value. AnzSvZeilen then
                            ' restarts for the new block. BkInstandhKz is seeded from the new row
                            ' only when its position is 1 or 2, and any other position leaves it
                            ' unchanged.
                            InstUstZeilenObj(Pr_ObjNr, BkInstandhKz, VorigeBkBlockPos, VorigeRow)
                            AnzSvZeilen = 0
                            Select Case Zuord_row("JKontoBkEinnAusgPos")
                                Case 1
                                    BkInstandhKz = 1
                                Case 2
                                    BkInstandhKz = 2
                            End Select
                        End If
                        ' The new block and its position are stored here. Because
                        ' VorigeBkEinnAusgPos is updated on this same row, the position-change
                        ' check below does not fire again for a block change.
                        VorigeBkBlockPos = Zuord_row("JKontoBkBlockPos")
                        VorigeBkEinnAusgPos = Zuord_row("JKontoBkEinnAusgPos")
                        VorigeRow = Zuord_row
                    End If
                    ' Handles a position change inside one block. BkInstandhKz is taken from the
                    ' previous position (matched as "1" or "2"), that group's VAT split lines are
                    ' flushed, and the current row becomes the new reference.
                    If Zuord_row("JKontoBkEinnAusgPos") <> VorigeBkEinnAusgPos Then
                        Select Case VorigeBkEinnAusgPos
                            Case "1"
                                BkInstandhKz = 1
                            Case "2"
                                BkInstandhKz = 2
                        End Select
                        InstUstZeilenObj(Pr_ObjNr, BkInstandhKz, VorigeBkBlockPos, VorigeRow)
                        VorigeBkEinnAusgPos = Zuord_row("JKontoBkEinnAusgPos")
                        VorigeRow = Zuord_row
                    End If
                    ' Keys join the object number and block position as text, so object "00123"
                    ' with block "4" gives "001234". Both dictionaries get a zero entry first, so
                    ' the += updates further down always find their key.
                    If ObjektErgebnisse.ContainsKey(Pr_ObjNr & AktBlockPos) = False Then
                        ObjektErgebnisse.Add(Pr_ObjNr & AktBlockPos, 0)
                    End If
                    If Stand0101.ContainsKey(Pr_ObjNr & AktBlockPos) = False Then
                        Stand0101.Add(Pr_ObjNr & AktBlockPos, 0)
                    End If
                    ' BkInstandhKz is only ever assigned 1 or 2 in this method. For any other
                    ' position, such as 4, it keeps the value of the last position-1 or position-2
                    ' row seen in this call, or 0 before the first one.
                    Select Case Zuord_row("JKontoBkEinnAusgPos")
                        Case 1
                            BkInstandhKz = 1
                        Case 2
                            BkInstandhKz = 2
                    End Select

                    ' Position 4 marks the prior-year carry-forward row of a block. It is written
                    ' only when balance output is on, and its amount goes into Stand0101, not into
                    ' ObjektErgebnisse.
                    If Zuord_row("JKontoBkEinnAusgPos") = 4 Then
                        ' Zeile für Vortrag Vorjahr - für Blöcke ohne Bewegungszeilen
                        ' Nur ausgeben, wenns Saldenzeilen auch ausgegeben werden
                        If SaldenausgabeJN = True Then
                            ' Counts the carry-forward rows of the current block. The count is
                            ' reset at the block change above and is copied into the AnzSVZeilen
                            ' column of every row written for the block.
                            AnzSvZeilen += 1
                            ' Die Zeile "Stand 1.1. dieses Jahres", also die erste ("0") Zeile des Blocks

                            NeueZeile = ÜbergabeTabelle.NewRow
                            With NeueZeile
                                .Item("ObjNr") = Pr_ObjNr
                                .Item("BlockPos") = Zuord_row("JKontoBkBlockPos")
                                .Item("BlockText") = BkBlockTextEntnehmen(.Item("BlockPos"))
                                .Item("Konto") = Zuord_row("JBuKontoNr")
                                .Item("KontoBezeichnung") = "Vortrag Vorjahr"
                                ' When SaldenzeileProKontoJN is true the VAT text is wrapped in
                                ' parentheses; otherwise it is written bare.
                                .Item("Ust") = IIf(SaldenzeileProKontoJN = True, "(" & UstProzBetexten(Zuord_row) & ")", UstProzBetexten(Zuord_row))
                                .Item("Betrag") = Zuord_row("JKontosaldo")
                                ' Taucht der zu verarbeitende Block erstmals auf, wird der Wert zu Berichtsbeginn (1.1.) initialisiert
                                Stand0101(Pr_ObjNr & AktBlockPos) += .Item("Betrag")
                                ' EinAusKz 4 tags the row as a carry-forward, independent of
                                ' BkInstandhKz.
                                .Item("EinAusKz") = 4
                                .Item("Datum") = ""
                                .Item("Beleg") = ""
                                .Item("Text") = ""
                                .Item("VerdichtungsKz") = Zuord_row("JKontoBkAbrVerdichtKz")
                                .Item("AnzSVZeilen") = AnzSvZeilen
                                .Item("BerechneteUstZeile") = False
                                .Item("IstInstandhaltungsBlock") = GetInstandhKennz(Zuord_row("JKontoBkBlockPos"))
                            End With
                            ÜbergabeTabelle.Rows.Add(NeueZeile)
                        End If
                    Else
                        ' KEIN Vortrag Vorjahr (Einnahmen/Ausgabenposition = 4)
                        ' Saldenbericht oder Bewegungsbericht aufgrund der Abr-Verdichtungskennzeichen ausgeben
                        ' Alternativ werden entweder nur die Salden oder nur die Buchungsdetails ausgegeben
                        If SaldenausgabeJN = True Then
                            If SaldenzeileProKontoJN = True Then
                                ' With optEinzelbuchungenJeKonto selected, accounts in a
                                ' position-1 or position-2 group are resolved into single postings
                                ' by BuchungsDetailVerarb. All other accounts get one balance row.
                                If optEinzelbuchungenJeKonto.Checked = True Then
                                    ' Wahlweise Abruf der Salden aus der Rechnungsdetaildatei und Bildung der Bewegung JEKonto (auch "Fremde")
                                    ' Auch hier wieder gilt: bei Kosten müssen unverdichtet alle Einzelbuchungen des
                                    ' Kontos aus der Rechnungsdetail-Datei entnommen werden; 
                                    If BkInstandhKz = 1 Or BkInstandhKz = 2 Then
                                        ' im Instandhaltungsblock Konten in Saldendarstellung (je Konto)
                                        BuchungsDetailVerarb(Pr_ObjNr, Zuord_row, AbrVonDatum, AbrBisDatum, BkInstandhKz, "", "", "", "", "", "")
                                    Else
                                        ' This branch is reached only while BkInstandhKz is still
                                        ' 0, that is, before the first row with position 1 or 2 in
                                        ' this call. It writes one balance row from JKontosaldo
                                        ' and adds it to the block's movement total.
                                        NeueZeile = ÜbergabeTabelle.NewRow
                                        With NeueZeile
                                            .Item("ObjNr") = Pr_ObjNr
                                            .Item("BlockPos") = Zuord_row("JKontoBkBlockPos")
                                            .Item("BlockText") = BkBlockTextEntnehmen(.Item("BlockPos"))
                                            .Item("Konto") = Zuord_row("JBuKontoNr")
                                            .Item("KontoBezeichnung") = Zuord_row("JKontobezeichnung")
                                            .Item("Ust") = IIf(SaldenzeileProKontoJN = True, "(" & UstProzBetexten(Zuord_row) & ")", UstProzBetexten(Zuord_row))
                                            .Item("Betrag") = Zuord_row("JKontosaldo")
                                            ' Jahres-Gesamtergebnis je Block, je Objekt berechnen und in Collection speichern,
                                            ' Beim Saldenabruf der einzelnen Blöcke kann dann daraus abgelesen werden, ob es
                                            ' zumindest auch einige Buchungszeilen innerhalb des Zeitraums oder bereits zuvor, ab 1.1. des BK-Jahres
                                            ' gab. Wenn ja, wird eine Saldenzeile ausgegeben.
                                            ObjektErgebnisse(Pr_ObjNr & AktBlockPos) += .Item("Betrag")
                                            ' Here the row is tagged with the current
                                            ' BkInstandhKz, which this branch guarantees is 0.
                                            .Item("EinAusKz") = BkInstandhKz
                                            .Item("Datum") = ""
                                            .Item("Beleg") = ""
                                            .Item("Text") = ""
                                            .Item("VerdichtungsKz") = Zuord_row("JKontoBkAbrVerdichtKz")
                                            .Item("AnzSVZeilen") = AnzSvZeilen
                                            .Item("BerechneteUstZeile") = False
                                            .Item("IstInstandhaltungsBlock") = GetInstandhKennz(Zuord_row("JKontoBkBlockPos"))
                                        End With
                                        ÜbergabeTabelle.Rows.Add(NeueZeile)
                                    End If
                                Else
                                Dim AktKontoNr As String = Zuord_row("JBuKontoNr")
                                ' The account's compression code picks the output: 0 gives single
                                ' postings, 1 and 5 give one balance row, 2 and 3 give monthly
                                ' lines, 4 gives a carry-forward line followed by date lines, and
                                ' any other value raises a warning and falls back to single
                                ' postings.
                                Select Case Zuord_row("JKontoBkAbrVerdichtKz")
                                    Case 0 ' Einzelbuchungen in der Tagesdatei suchen und gegen Buchungskriterien prüfen
                                        BuchungsDetailVerarb(Pr_ObjNr, Zuord_row, AbrVonDatum, AbrBisDatum, BkInstandhKz, "", "", "", "", "", "")
                                    Case 1, 5 'Einzelne Buchungsdatums-Summenzeilen anzeigen, bei 5: auch Anzahl FibuDetailZeilen
                                        ' Kostenkonto -> jeden je Datum, Komforteinheitenkonto -> je Datum und Rechnungspositionen-Zeile 
                                        If SvMitdrucken = True Then
                                            ' With SvMitdrucken the balance row is tagged EinAusKz
                                            ' 4 like a carry-forward. Without it, the row is
                                            ' written only for ObjektAbr and is tagged with
                                            ' BkInstandhKz. When neither applies, the account
                                            ' produces no row here.
                                            NeueZeile = ÜbergabeTabelle.NewRow
                                            With NeueZeile
                                                .Item("ObjNr") = Pr_ObjNr
                                                .Item("BlockPos") = Zuord_row("JKontoBkBlockPos")
                                                .Item("BlockText") = BkBlockTextEntnehmen(.Item("BlockPos"))
                                                .Item("Konto") = Zuord_row("JBuKontoNr")
                                                .Item("KontoBezeichnung") = Zuord_row("JKontobezeichnung")
                                                .Item("Ust") = IIf(SaldenzeileProKontoJN = True, "(" & UstProzBetexten(Zuord_row) & ")", UstProzBetexten(Zuord_row))
                                                .Item("Betrag") = Zuord_row("JKontosaldo")
                                                ' Jahres-Gesamtergebnis je Block, je Objekt berechnen und in Collection speichern,
                                                ' Beim Saldenabruf der einzelnen Blöcke kann dann daraus abgelesen werden, ob es
                                                ' zumindest auch einige Buchungszeilen innerhalb des Zeitraums oder bereits zuvor, ab 1.1. des BK-Jahres
                                                ' gab. Wenn ja, wird eine Saldenzeile ausgegeben.
                                                ObjektErgebnisse(Pr_ObjNr & AktBlockPos) += .Item("Betrag")
                                                .Item("EinAusKz") = 4
                                                .Item("Datum") = ""
                                                .Item("Beleg") = ""
                                                .Item("Text") = ""
                                                .Item("VerdichtungsKz") = Zuord_row("JKontoBkAbrVerdichtKz")
                                                .Item("AnzSVZeilen") = AnzSvZeilen
                                                .Item("BerechneteUstZeile") = False
                                                .Item("IstInstandhaltungsBlock") = GetInstandhKennz(Zuord_row("JKontoBkBlockPos"))
                                            End With
                                            ÜbergabeTabelle.Rows.Add(NeueZeile)
                                        Else
                                            ' Same balance row as above, but tagged with
                                            ' BkInstandhKz instead of 4, and written only in
                                            ' ObjektAbr mode.
                                            If ObjektAbr Then
                                                NeueZeile = ÜbergabeTabelle.NewRow
                                                With NeueZeile
                                                    .Item("ObjNr") = Pr_ObjNr
                                                    .Item("BlockPos") = Zuord_row("JKontoBkBlockPos")
                                                    .Item("BlockText") = BkBlockTextEntnehmen(.Item("BlockPos"))
                                                    .Item("Konto") = Zuord_row("JBuKontoNr")
                                                    .Item("KontoBezeichnung") = Zuord_row("JKontobezeichnung")
                                                    .Item("Ust") = IIf(SaldenzeileProKontoJN = True, "(" & UstProzBetexten(Zuord_row) & ")", UstProzBetexten(Zuord_row))
                                                    .Item("Betrag") = Zuord_row("JKontosaldo")
                                                    ' Jahres-Gesamtergebnis je Block, je Objekt berechnen und in Collection speichern,
                                                    ' Beim Saldenabruf der einzelnen Blöcke kann dann daraus abgelesen werden, ob es
                                                    ' zumindest auch einige Buchungszeilen innerhalb des Zeitraums oder bereits zuvor, ab 1.1. des BK-Jahres
                                                    ' gab. Wenn ja, wird eine Saldenzeile ausgegeben.
                                                    ObjektErgebnisse(Pr_ObjNr & AktBlockPos) += .Item("Betrag")
                                                    .Item("EinAusKz") = BkInstandhKz
                                                    .Item("Datum") = ""
                                                    .Item("Beleg") = ""
                                                    .Item("Text") = ""
                                                    .Item("VerdichtungsKz") = Zuord_row("JKontoBkAbrVerdichtKz")
                                                    .Item("AnzSVZeilen") = AnzSvZeilen
                                                    .Item("BerechneteUstZeile") = False
                                                    .Item("IstInstandhaltungsBlock") = GetInstandhKennz(Zuord_row("JKontoBkBlockPos"))
                                                End With
                                                ÜbergabeTabelle.Rows.Add(NeueZeile)
                                            End If
                                        End If

                                    Case 2, 3 ' Monats-Betragszeilen anzeigen, tlw. mit Saldovortrag
                                        ' The monthly routine receives the same dates and
                                        ' BkInstandhKz; its rows are produced entirely inside that
                                        ' call.
                                        BuMonSaldenDetailVerarb(Pr_ObjNr, Zuord_row, AbrVonDatum, AbrBisDatum, BkInstandhKz, "", "", "", "", "", "")
                                    Case 4  ' Datumszeilen mit Salden anzeigen, evtl. mit Saldovortrag; tlw mit Anzahl-Betr-Feldern
                                        ' For code 4 with SvMitdrucken, one carry-forward row
                                        ' covers the span from January 1 of AbrVonDatum's year to
                                        ' the day before AbrVonDatum. Its amount comes from
                                        ' SVBilden and is counted in the block's movement total.
                                        If SvMitdrucken = True Then
                                            NeueZeile = ÜbergabeTabelle.NewRow
                                            With NeueZeile
                                                .Item("ObjNr") = Pr_ObjNr
                                                .Item("BlockPos") = Zuord_row("JKontoBkBlockPos")
                                                .Item("BlockText") = BkBlockTextEntnehmen(.Item("BlockPos"))
                                                .Item("Konto") = Zuord_row("JBuKontoNr")
                                                .Item("KontoBezeichnung") = "Saldovortrag " & Format("01.01." & DatePart("yyyy", AbrVonDatum), "dd.MM.yy") _
                                                    & " bis " & Format(DateAdd("d", -1, AbrVonDatum), "dd.MM.yy")
                                                .Item("Ust") = ""
                                                ' The amount is computed by SVBilden from the
                                                ' object, the row and both dates, not taken from
                                                ' JKontosaldo.
                                                .Item("Betrag") = SVBilden(Pr_ObjNr, Zuord_row, AbrVonDatum, AbrBisDatum)
                                                ' Jahres-Gesamtergebnis je Block, je Objekt berechnen und in Collection speichern,
                                                ' Beim Saldenabruf der einzelnen Blöcke kann dann daraus abgelesen werden, ob es
                                                ' zumindest auch einige Buchungszeilen innerhalb des Zeitraums oder bereits zuvor, ab 1.1. des BK-Jahres
                                                ' gab. Wenn ja, wird eine Saldenzeile ausgegeben.
                                                ObjektErgebnisse(Pr_ObjNr & AktBlockPos) += .Item("Betrag")
                                                .Item("EinAusKz") = BkInstandhKz
                                                .Item("Datum") = ""
                                                .Item("Beleg") = ""
                                                .Item("Text") = ""
                                                .Item("VerdichtungsKz") = Zuord_row("JKontoBkAbrVerdichtKz")
                                                .Item("AnzSVZeilen") = AnzSvZeilen
                                                .Item("BerechneteUstZeile") = False
                                                .Item("IstInstandhaltungsBlock") = GetInstandhKennz(Zuord_row("JKontoBkBlockPos"))
                                            End With
                                            ÜbergabeTabelle.Rows.Add(NeueZeile)
                                        End If
                                        ' The date lines are produced for code 4 whether or not
                                        ' the carry-forward row above was written.
                                        BuchungsDatumszeilenVerarb(Pr_ObjNr, Zuord_row, AbrVonDatum, AbrBisDatum, BkInstandhKz, "", "", "", "", "", "")
                                    Case Else
                                        ' The balloon stays for 5000 ms and does not stop
                                        ' processing; the account is then handled as code 0.
                                        Info.NotifyService.ShowBalloonTip(5000, "Warnung", "Ungültiges Bk-Abr-VerdichtungsKennzeichen bei Konto: " & Zuord_row("JBuKontoNr") & " festgestellt. " _
                                        & vbCrLf & "Anstelle der ungültigen Definition wird ""Ausweis Buchungs-Einzelzeilen"" verwendet.", ToolTipIcon.Warning)
                                        BuchungsDetailVerarb(Pr_ObjNr, Zuord_row, AbrVonDatum, AbrBisDatum, BkInstandhKz, "", "", "", "", "", "")
                                End Select
                                End If

                            Else
                            ' SaldenzeileProKontoJN = False -> keine detaillierte Darstellung der Einzelzeilen bei dieser Konto-Ausweis-Einstellung
                                ' Einzeilige Saldendarstellung pro Konto!
                                ' Daten im Zuord_row sind für einzeiligen Saldenausweis vorbereitet,
                                ' nur Datenzeile umschreiben - mit Betrag aus JKontosaldo !!!!!
                                NeueZeile = ÜbergabeTabelle.NewRow
                                ' This is the compact one-line-per-account output. Its VAT text
                                ' carries no parentheses and is mapped from the rate code instead
                                ' of UstProzBetexten.
                                With NeueZeile
                                    .Item("ObjNr") = Pr_ObjNr
                                    .Item("Konto") = Zuord_row("JBuKontoNr")
                                    .Item("KontoBezeichnung") = Zuord_row("JKontobezeichnung")
                                    .Item("BlockPos") = Zuord_row("JKontoBkBlockPos")
                                    .Item("BlockText") = BkBlockTextEntnehmen(.Item("BlockPos"))
                                    ' Combined and special codes map to fixed texts, for example
                                    ' 98 to "00,20" and 910 to "Be10". Plain rates are formatted
                                    ' to two digits, so 10 gives "10" and 5 gives "05".
                                    Select Case Zuord_row("JKontoAbrUstProz")
                                        Case 98
                                            .Item("Ust") = "00,20"
                                        Case 99
                                            .Item("Ust") = "00,10,20"
                                        Case 900
                                            .Item("Ust") = "Be00"
                                        Case 910
                                            .Item("Ust") = "Be10"
                                        Case 920
                                            .Item("Ust") = "Be20"
                                        ' Rate code 100 is rewritten to 0, both in storage and in
                                        ' the row, for blocks above 0 only. A failure in the
                                        ' rewrite is reported. In both cases the line is labelled
                                        ' "00", and the VAT total below then groups the row under
                                        ' "00%".
                                        Case 100
                                            If Zuord_row("JKontoBkBlockPos") > 0 Then
                                                Try
                                                    ' The year comes from the text of inpAbrVonDatum,
                                                    ' not from the AbrVonDatum parameter, and text that
                                                    ' CDate cannot read throws into the Catch below. The
                                                    ' in-memory code is set to 0 only after the call
                                                    ' returns, so after a failure the row still holds
                                                    ' 100.
                                                    SetzeAbrUstSatzVon100Auf0(Zuord_row, CDate(inpAbrVonDatum.Text).Year)
                                                    Zuord_row("JKontoAbrUstProz") = 0
                                                Catch ex As Exception
                                                    ' The error label names the object and the account,
                                                    ' so the reported failure can be traced to one
                                                    ' assignment row while the loop carries on.
                                                    err.ProgrammName = "frmBkAbr, in ObjektAbrObjektVerarb (Obj:" & Pr_ObjNr _
                                                        & ", Konto:" & Zuord_row("JBuKontoNr") & ", Ust 100 auf 0)"
                                                    err.VbStandardFehler(ex)
                                                End Try
                                            End If
                                            .Item("Ust") = "00"
                                        Case Else
                                            .Item("Ust") = Format(Zuord_row("JKontoAbrUstProz"), "00")
                                    End Select
                                    .Item("Betrag") = Zuord_row("JKontosaldo")

                                    ' Adds the account balance to the block's movement total, as
                                    ' the other balance branches do.
                                    ObjektErgebnisse(Pr_ObjNr & AktBlockPos) += .Item("Betrag")
                                    .Item("EinAusKz") = BkInstandhKz
                                    .Item("Datum") = ""
                                    .Item("Beleg") = ""
                                    .Item("Text") = ""
                                    .Item("VerdichtungsKz") = Zuord_row("JKontoBkAbrVerdichtKz")
                                    .Item("AnzSVZeilen") = AnzSvZeilen
                                    .Item("BerechneteUstZeile") = False
                                    .Item("IstInstandhaltungsBlock") = GetInstandhKennz(Zuord_row("JKontoBkBlockPos"))
                                End With
                                ÜbergabeTabelle.Rows.Add(NeueZeile)
                        End If
                        Else
                            ' Kein Saldenausweis, nur Bewegungssausweis
                        End If
                    End If
                    ' Abhängig von der Höhe der Ust.-Sätze, Monatsparameterdaten verwenden
                    Dim HvUstProz As String
                    ' This VAT total runs for every row, including carry-forward rows, and also
                    ' when SaldenausgabeJN is false. Code 99 lists all three MWSTsatz entries,
                    ' codes 900 to 920 use "Be " plus one entry, code 98 ends with the fixed text
                    ' "00,20%", and code 100 gives "00%". Any other code is formatted, so 20 gives
                    ' "20%".
                    Select Case Zuord_row("JKontoAbrUstProz")
                        Case 98
                            HvUstProz = Format(MWSTsatz(0), "00") & "," & Format(MWSTsatz(2), "00") & "%"
                            HvUstProz = "00,20%"
                        Case 99
                            HvUstProz = Format(MWSTsatz(0), "00") & "," & Format(MWSTsatz(1), "00") _
                                                            & "," & Format(MWSTsatz(2), "00") & "%"
                        Case 900
                            HvUstProz = "Be " & Format(MWSTsatz(0), "00") & "%"
                        Case 910
                            HvUstProz = "Be " & Format(MWSTsatz(1), "00") & "%"
                        Case 920
                            HvUstProz = "Be " & Format(MWSTsatz(2), "00") & "%"
                        Case 100
                            HvUstProz = "00" & "%"
                        Case Else
                            HvUstProz = Format(Zuord_row("JKontoAbrUstProz"), "00") & "%"
                    End Select
                    Dim AddRows() As DataRow
                    ' Looks up an existing total for this object and label; the rest of the step
                    ' only ever works with the first match.
                    AddRows = ÜbergabeTabelleUst.Select("ObjNr = " & Pr_ObjNr & " AND Ust = '" & HvUstProz & "'", "")
                    ' A new label creates a row, and a known label adds to it. For example, two
                    ' accounts at rate 20 with balances 100 and 50 leave a single "20%" row of
                    ' 150.
                    If AddRows.Length = 0 Then
                        NeueZeile = ÜbergabeTabelleUst.NewRow
                        With NeueZeile

                            .Item("ObjNr") = Pr_ObjNr
                            ' Einzeiliger Saldenausweis  - hier Ust-Zeilen nach Ust-Satz bei 
                            .Item("Ust") = HvUstProz
                            .Item("Betrag") = Zuord_row("JKontoSaldo")
                        End With
                        ÜbergabeTabelleUst.Rows.Add(NeueZeile)
                    Else
                        With AddRows(0)
                            .Item("Betrag") += Zuord_row("JKontoSaldo")
                        End With
                    End If
                    ' Berechnungstabelle für die eingegebenen Instandhaltungsbeträge, wenn Eigentümerabr. und Ust-Ermittlung für Instandhaltungsrücklagen ein ist 
                    ' Beim EU-konform-Modus: berechnen und auflösen (je Bestandsobjekt)
                    ' (Stornierconten nach SchlüsselNEU laufen immer auf den INSTH-Block)
                    If Zuord_row("JKontoBkEinnAusgPos") = 4 Then
                        ' Kein Instandhaltungseinnahmen für Vortrag Vorjahr 
                    Else
                        If EigentümerAbr Then
                            ' EabrUstAutomJN 1 applies the split to every block, and 2 applies it
                            ' only to rows whose JBkBlockArt is 1. Any other value skips it, as
                            ' does a non-owner run.
                            If EabrUstAutomJN = 1 Or (EabrUstAutomJN = 2 And Zuord_row("JBkBlockArt") = 1) Then
                                ' Bestandsobjektweise Instandhaltungseinnahmen der entspr. Prozentsätze, 
                                ' in Abhängigkeit der Ust-Sätze des BK-Blocks
                                SchlBildenNachEUMwst(Pr_ObjNr, Zuord_row, ObjHvStatus)
                                Dim SummeHvEinAus As Decimal = InstUstBasis00SchlSumme + InstUstBasis10SchlSumme + InstUstBasis20SchlSumme
                                ' A zero sum skips this row entirely, which also keeps the
                                ' divisions of codes 99 and 98 from dividing by zero.
                                If SummeHvEinAus <> 0 Then
                                    Select Case Zuord_row("JKontoAbrUstProz")
                                        Case 0
                                            ObjInstBemess00 += Zuord_row("JKontosaldo")
                                        Case 10
                                            ObjInstBemess10 += Zuord_row("JKontosaldo")
                                        Case 20
                                            ObjInstBemess20 += Zuord_row("JKontosaldo")
                                        Case 99
                                            ' Each share is rounded to two decimals through Format
                                            ' before it is added. For example, a balance of 100
                                            ' with sums 1, 1 and 1 adds 33.33 to each base, which
                                            ' is 99.99 in total.
                                            ObjInstBemess00 += Format((Zuord_row("JKontosaldo") * InstUstBasis00SchlSumme) / SummeHvEinAus, "0.00")
                                            ObjInstBemess10 += Format((Zuord_row("JKontosaldo") * InstUstBasis10SchlSumme) / SummeHvEinAus, "0.00")
                                            ObjInstBemess20 += Format((Zuord_row("JKontosaldo") * InstUstBasis20SchlSumme) / SummeHvEinAus, "0.00")
                                        Case 98
                                            ' Code 98 adds both the 10-weighted and the
                                            ' 20-weighted shares to ObjInstBemess20. For example,
                                            ' a balance of 200 with sums 1, 0 and 1 puts 100 into
                                            ' the 00 base and 100 into the 20 base.
                                            ObjInstBemess00 += Format((Zuord_row("JKontosaldo") * InstUstBasis00SchlSumme) / SummeHvEinAus, "0.00")
                                            ObjInstBemess20 += Format((Zuord_row("JKontosaldo") * InstUstBasis10SchlSumme) / SummeHvEinAus, "0.00")
                                            ObjInstBemess20 += Format((Zuord_row("JKontosaldo") * InstUstBasis20SchlSumme) / SummeHvEinAus, "0.00")
                                        Case 900
                                            ' The codes 900, 910 and 920 put the whole balance
                                            ' into a single base, as the plain rates 0, 10 and 20
                                            ' do.
                                            ObjInstBemess00 += Zuord_row("JKontosaldo")
                                        Case 910
                                            ObjInstBemess10 += Zuord_row("JKontosaldo")
                                        Case 920
                                            ObjInstBemess20 += Zuord_row("JKontosaldo")
                                    End Select
                                End If
                            End If
                        End If
                    End If

                End With
                ' Das Verarbeiten des Zuord_rows ist zu Ende
                ' Wenn Zuord_row = letzte Zeile der Tabelle ODER
                ' Wenn Zuord_row sich von der folgenden Zuord_row in JKontoBkBlockPos unterscheidet
                ' dann Alles zu den Saldenausgabe-Zeilen bis zum Block-Ende ausgeben
                ' (muss vor Arbeitstabellen-Zeilen ausgegeben werden).
                If Zuord.Length - 1 = i OrElse Zuord(i + 1).Item("JKontoBkBlockPos") <> AktBlockPos Then
                    ObjSaldenAusgabe(Pr_ObjNr, AbrVonDatum, AbrBisDatum, AktBlockPos, ObjPosArt)
                End If
                i += 1
                ' DoEvents lets the form repaint the progress label and handle input during a long
                ' loop.
                Application.DoEvents()
            Next
            ' die aus Saldenzeilen und daraus abgeleiteten UstZeilen bestehenden Zeilen in der Ausgabetabelle erzeugen
            InstUstZeilenObj(Pr_ObjNr, BkInstandhKz, EndeBlockPos, WrkData.Rows(WrkData.Rows.Count - 1))
            ' Runs ObjSaldenAusgabe for the block of the last processed row. The last row already
            ' triggered the same call inside the loop, so this block reaches ObjSaldenAusgabe
            ' twice.
            ObjSaldenAusgabe(Pr_ObjNr, AbrVonDatum, AbrBisDatum, AktBlockPos, ObjPosArt)
            ' alle Daten wurden je Objekt/Block kumuliert und liegen im Dictionary ObjektErgebnisse, ebenso die Stände vom 1.1. des Jahres.
            ' aus der Collection die Saldenzeilen erzeugen, am Ende jedes Objekts
            If ZusammenstellJN = True Then
                ' Die Zeile "Stand 1.1. dieses Jahres", also die erste ("0") Zeile des Blocks
                ' bei NBestEigentümerDU müssen Bestandskonto-Positionen einfließen
                Dim cList As ICollection = ObjektErgebnisse.Keys
                ' The keys are copied into an array sized to the dictionary and sorted as strings,
                ' so summary rows follow text order. For example, key "0012310" comes before
                ' "001232".
                Dim arrRows(ObjektErgebnisse.Count - 1) As String
                cList.CopyTo(arrRows, 0)
                Array.Sort(arrRows)
                Dim BkPos As String
                For Each Str As String In arrRows
                    ' The split assumes a five-character object prefix: key "001234" gives block
                    ' "4" and object 123. The dictionaries are class fields that still hold keys
                    ' from earlier objects, so other objects' keys are skipped by the check below.
                    BkPos = Str.Substring(5)
                    ' Converting the prefix to Integer throws on non-numeric text, and that
                    ' exception ends in the handler.
                    Dim HvObjNr As Integer = Str.Substring(0, 5)
                    If HvObjNr <> Pr_ObjNr Then Continue For
                    NeueZeile = ÜbergabeTabelleBkZusammenstellung.NewRow
                    With NeueZeile
                        .Item("ObjNr") = Pr_ObjNr
                        .Item("Blocktext") = BkBlockTextEntnehmen(BkPos)
                        ' StandVon holds the summed carry-forward rows and Bewegung holds the
                        ' summed balance rows of the block, both taken from the totals built in
                        ' the loop.
                        .Item("StandVon") = Stand0101(Str)
                        .Item("Bewegung") = ObjektErgebnisse(Str)
                    End With
                    ÜbergabeTabelleBkZusammenstellung.Rows.Add(NeueZeile)
                Next
            End If
        Catch ex As Exception
            ' The error label records only the ObjektAbr and EigentümerAbr flags, not the object
            ' number, and the exception ends this object's processing.
            err.ProgrammName = "frmBkAbr, in ObjektAbrObjektVerarb (Obj:" & IIf(ObjektAbr = True, "Ja", "Nein") _
                & ",Eigentümer:" & IIf(EigentümerAbr = True, "Ja", "Nein") & ")"
            err.VbStandardFehler(ex)
        End Try

    End Sub


End Class
