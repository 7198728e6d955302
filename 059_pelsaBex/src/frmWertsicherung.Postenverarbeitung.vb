' Computes the new amount of one prescription item (VoRow) of one relationship (BeRow) during a
' value-protection run, chooses the formula by the form-level WsVariante, and then records the
' result. The method reads and writes many form-level fields that persist between calls, such as
' PostenBetragAlt/Neu, the EVB buffer zwEvbObjNr/zwEvbBeNr/zwEvb, EvbHauptzins, CheckBetrag,
' KeineWsVerarb and the PVAEinmal flags, so the order in which the caller passes the items of a
' relationship changes the results. After the calculation it adds a display row to
' ÜbergabeTabelle. When optEchteÄnd is checked, it also updates the items through WsVoUpdaten and
' inserts or updates BeWertsBriefe2 rows. A separate path applies under SAPExport with
' VorschreibArtSymbol 3 and Mandant 2: amounts come from precomputed cur* fields, and the grid row
' and updates happen once for the relationship. Exceptions go to err.VbStandardFehler.
Imports hvwAllgError
Imports quariRa.funktionen
Imports quariRa.hvwSQLfunktionen
Imports hvwZwInfo.zwInfo
Imports hvwEventLogging
Imports GlobaleProperties.Info
Imports combit.ListLabel24.DataTypes

Imports hvwDbAccessor.HvwDbAccessor
Imports ixtaVik.zahlschein

Partial Public Class frmWertsicherung
    Inherits quariRa.hvwStandardForm


    ''' <summary>
    ''' Nutzfl times KatSatz gives the category amount used by variants 2 to 5. NeuProz is a
    ''' percentage used by variants 1, 7 and 8. NeuerIndex/LtztIndex is the index ratio used by
    ''' variants 5 and 9. A zero LtztIndex in those variants makes the Decimal division throw, and
    ''' the Catch block at the end handles it.
    ''' </summary>
    Private Sub WsPostenverarb(ByVal BeRow As DataRow, ByVal VoRow As DataRow, ByVal Nutzfl As Decimal, ByVal KatSatz As Decimal, ByVal NeuProz As Decimal, ByVal NeuerIndex As Decimal, ByVal LtztIndex As Decimal)

        ' These three keys identify the BeWertsBriefe2 record that GetBeWertsBriefe2ObjBePo looks
        ' up further down.
        Dim objNr, beNr, poNr As Integer
        Dim zwIndex As String

        Try

            ' The Object items are converted to Integer implicitly, so a DBNull or non-numeric
            ' value throws here and ends in the Catch block.
            objNr = BeRow.Item("BeObjNr")
            beNr = BeRow.Item("BeBeNr")
            poNr = VoRow.Item("VoPoNr")

            ' Reset on every call, so TolProzKat is True after the call only when this call left
            ' early because of CheckBetrag.
            TolProzKat = False

            ' bei SAPExport (Mandant 2) keine Betragserhöhung bei Eigenmittelvorauszahlungen
            If Info.SAPExport And BeRow("BnVorschreibArtSymbol") = 3 And Info.MandantNummer = 2 Then
                ' On the SAP path some items are not raised at all. Item 6 is skipped when
                ' BnKuerzungsproz is 35, and item 5 when it is 45. For example, with 35 items 1 to
                ' 5 continue and item 6 returns here.
                If VoRow("VoPoNr") = 6 Then
                    If BeRow("BnKuerzungsproz") = 35 Then
                        Exit Sub
                    End If
                End If
                If VoRow("VoPoNr") = 5 Then
                    If BeRow("BnKuerzungsproz") = 45 Then
                        Exit Sub
                    End If
                End If
                ' Items numbered above 6 never reach the calculation on this path.
                If VoRow("VoPoNr") > 6 Then Exit Sub
            End If


            ' bei SAPExport (Mandant 2) die Beträge der Posten aus den ermittelten Summenwerten übernehmen

            If Info.SAPExport And BeRow("BnVorschreibArtSymbol") = 3 And Info.MandantNummer = 2 Then

                ' Both the kind and the item number must match for a pair of precomputed amounts
                ' to be taken. PostenBetragAlt set in these branches is replaced in the With block
                ' below by the item's own VoPoBetrag, and the grid later reads the cur* fields
                ' directly through the sums.
                If VoRow("PoArtKennz") = 1 And VoRow("VoPoNr") = 1 Then
                    ' MA
                    PostenBetragNeu = curMieteNeu
                    PostenBetragAlt = curMieteALT
                    ' The Kz flags of the matched component are cleared here.
                    MieteKz = False
                ElseIf VoRow("PoArtKennz") = 41 And VoRow("VoPoNr") = 2 Then
                    ' USt zu Miete
                    PostenBetragNeu = curUstBetrMieteNeu
                    PostenBetragAlt = curUstBetrMieteALT
                ElseIf VoRow("PoArtKennz") = 42 And VoRow("VoPoNr") = 3 Then
                    'Abschlag  30-Tage-Erklärung
                    PostenBetragNeu = curAbschlag30
                    PostenBetragAlt = curAbschlag30ALT

                    Abschl30Kz = False
                ElseIf VoRow("PoArtKennz") = 43 And VoRow("VoPoNr") = 4 Then
                    'Jahresabschluss 01-03 50%
                    PostenBetragNeu = curJahresAbschl50
                    PostenBetragAlt = curJahresAbschl50ALT
                    JahrAbschl50Kz = False
                ElseIf (VoRow("PoArtKennz") = 44 And VoRow("VoPoNr") = 5) Or (VoRow("PoArtKennz") = 45 And VoRow("VoPoNr") = 6) Then
                    'Einreihung
                    PostenBetragNeu = curEinreihung
                    PostenBetragAlt = curEinreihungALT
                    EinreihungKz = False
                End If
            End If

            ' wenn es bereits zu einer Beziehung/Objekt einen verarbeiteteten Posten gegeben hat ( CheckBetrag=true ),
            ' dann aktuellen Posten nicht mehr verarbeiten

            If Info.SAPExport And BeRow("BnVorschreibArtSymbol") = 3 And Info.MandantNummer = 2 Then
                ' bei SAPExport bei MA, Abschlag, JAs50 und Einreihung immer anrechnen
            Else
                ' CheckBetrag is set outside this method. Outside the SAP path, a True value skips
                ' the item, and TolProzKat tells the caller why.
                If CheckBetrag Then
                    TolProzKat = True
                    Exit Sub
                End If

            End If


            With VoRow

                ' der Haupposten hat immer die PoInfoKennz=0
                PoInfoKennz = 0
                ' Every variant starts from the stored item amount. PoInfoKennz 0 is the default
                ' that only variant 5 changes.
                PostenBetragAlt = .Item("VoPoBetrag")
                Dim zwBetrag As Decimal
                ' WsVariante is a form-level setting. Cases 1 to 9 are handled, and any other
                ' value leaves PostenBetragNeu at whatever it held before.
                Select Case WsVariante
                    Case 2 ' akute Kategorisierung
                        ' Ermittlung EVB des Hauptmieters im Falle eines Hauptposten im aktuellen Datensatz, die Verarbeitung bezieht sich nur auf VoPo 1
                        Dim drMieterPo1() As DataRow


                        ' The filter string is built by concatenating the object and relationship
                        ' numbers. It finds this relationship's main rent items (PoArtKennz 1)
                        ' with a non-zero amount.
                        drMieterPo1 = VoData.Select("VoPoObjNr = " & BeRow("BeObjNr") & " AND VoPoBeNr = " & BeRow("BeBeNr") & " AND PoArtKennz = 1 AND VoPoBetrag <> 0", "")
                        ' When the relationship has a non-zero main rent item and this item is not
                        ' that main rent, its amount is only buffered as the EVB together with its
                        ' object and relationship numbers. In this branch the item keeps its old
                        ' amount.
                        If drMieterPo1.Length > 0 And .Item("PoArtKennz") <> 1 Then
                            ' Because this is a buffer, a later call for the main rent item of the
                            ' same relationship can subtract this amount. "And" evaluates both
                            ' operands, but neither has side effects.
                            PostenBetragNeu = PostenBetragAlt
                            ' Zwischenspeicher für den EVB des Hauptmieters
                            zwEvbObjNr = BeRow("BeObjNr")
                            zwEvbBeNr = BeRow("BeBeNr")
                            zwEvb = .Item("VoPoBetrag")
                        Else
                            ' The buffer is consumed once, only when it belongs to this
                            ' relationship, and is then cleared. Otherwise EvbHauptzins keeps the
                            ' value it got in an earlier call.
                            If zwEvbObjNr = BeRow("BeObjNr") And zwEvbBeNr = BeRow("BeBeNr") Then
                                EvbHauptzins = zwEvb
                                zwEvbObjNr = 0
                                zwEvbBeNr = 0
                                zwEvb = 0
                            End If
                            ' Example: KatSatz 3.43 and Nutzfl 70 give 240.10. With EvbHauptzins
                            ' 40.10, the new amount is 200.00. Format followed by CDec rounds to
                            ' two decimals through a string in the current culture.
                            zwBetrag = CDec(Format(KatSatz * Nutzfl, "0.00"))
                            PostenBetragNeu = zwBetrag - EvbHauptzins
                        End If

                    Case 3 ' falsche Abrechnung Akutkategorisierung

                        ' Preset so that an item that only fills the EVB buffer keeps its old
                        ' amount.
                        PostenBetragNeu = PostenBetragAlt

                        Dim drMieterPo1() As DataRow

                        drMieterPo1 = VoData.Select("VoPoObjNr = " & BeRow("BeObjNr") & " AND VoPoBeNr = " & BeRow("BeBeNr") & " AND PoArtKennz = 1 AND VoPoBetrag <> 0", "")
                        If drMieterPo1.Length > 0 And .Item("PoArtKennz") <> 1 Then
                            ' Zwischenspeicher für den EVB des Hauptmieters
                            zwEvbObjNr = BeRow("BeObjNr")
                            zwEvbBeNr = BeRow("BeBeNr")
                            zwEvb = .Item("VoPoBetrag")
                        Else
                            If zwEvbObjNr = BeRow("BeObjNr") And zwEvbBeNr = BeRow("BeBeNr") Then
                                EvbHauptzins = zwEvb
                                zwEvbObjNr = 0
                                zwEvbBeNr = 0
                                zwEvb = 0
                            End If
                            zwBetrag = CDec(Format(KatSatz * Nutzfl, "0.00"))
                            ' Same as variant 2, but the category amount is multiplied by 1.5
                            ' before the EVB is subtracted. Example: 240.10 times 1.5 gives
                            ' 360.15, and minus 40.10 gives 320.05. The CDbl result is converted
                            ' back into the Decimal field.
                            PostenBetragNeu = CDbl(Format(zwBetrag * 1.5, "0.00")) - EvbHauptzins
                        End If

                    Case 4 'Beschluss Akutkategorisierung

                        ' bei Beschluss Akutkategorisierung wird der Posten mit PoArtKennz=46 bei der Errechnung des neuen Postenbetrages nicht berücksichtigt

                        If .Item("PoArtKennz") = 46 Then
                            ' Items of kind 46 keep their amount but add it to EvbHauptzins. The
                            ' buffer stores the running total, so two such items of 20.00 and
                            ' 15.00, starting from 0, leave 35.00 to subtract later.
                            PostenBetragNeu = PostenBetragAlt
                            EvbHauptzins = EvbHauptzins + PostenBetragAlt
                            zwEvbObjNr = BeRow("BeObjNr")
                            zwEvbBeNr = BeRow("BeBeNr")
                            zwEvb = EvbHauptzins
                        Else
                            ' The buffered total of kind-46 items is taken over when it belongs to
                            ' this relationship and is then cleared, so it is subtracted once.
                            If zwEvbObjNr = BeRow("BeObjNr") And zwEvbBeNr = BeRow("BeBeNr") Then
                                EvbHauptzins = zwEvb
                                zwEvbObjNr = 0
                                zwEvbBeNr = 0
                                zwEvb = 0
                            End If
                            zwBetrag = CDec(Format(KatSatz * Nutzfl, "0.00"))
                            ' Example: category amount 240.10 minus a buffered 35.00 gives 205.10.
                            zwBetrag = zwBetrag - EvbHauptzins


                            PostenBetragNeu = zwBetrag

                        End If


                    Case 5 ' Deckelung 
                        Dim indexFaktor As Decimal
                        Dim zwBetrag2 As Decimal
                        zwBetrag = CDec(Format(KatSatz * Nutzfl, "0.00"))
                        ' Example: an old amount of 230.00 with indexes 110 and 100 gives an
                        ' indexed 253.00. The category amount of 240.10 is lower, so it becomes
                        ' the new amount and PoInfoKennz 1 marks the item as capped. Otherwise the
                        ' indexed amount is used.
                        indexFaktor = NeuerIndex / LtztIndex
                        zwBetrag2 = CDec(Format(PostenBetragAlt * indexFaktor, "0.00"))

                        If zwBetrag < zwBetrag2 Then
                            PostenBetragNeu = zwBetrag
                            PoInfoKennz = 1
                        Else
                            PostenBetragNeu = zwBetrag2
                        End If

                    ' No amount is assigned in this case, so PostenBetragNeu keeps the value it
                    ' already held when the With block started.
                    Case 6 ' Wertsicherung

                        ' die Wertsicherung erfolgt generell über den Index

                    Case 1, 7, 8 ' akute Kategorisierung FMG

                        ' Variant 7 on the SAP path skips the calculation and keeps the
                        ' precomputed amounts assigned above. Example otherwise: 500.00 at 3.2
                        ' percent adds 16.00, giving 516.00.
                        If Not (WsVariante = 7 And Info.SAPExport And BeRow("BnVorschreibArtSymbol") = 3 And Info.MandantNummer = 2) Then

                            ' zunächst den Bertrag ermitteln
                            zwBetrag = CDec(Format(PostenBetragAlt * NeuProz / 100, "0.00"))
                            ' dann den neuen Betrag ermitteln
                            PostenBetragNeu = PostenBetragAlt + zwBetrag

                        End If

                    Case 9 ' Zweiter Index
                        zwBetrag = CDec(Format(PostenBetragAlt * NeuProz / 100, "0.00"))
                        ' The new amount follows the index ratio. Example: 500.00 times 104.5/100
                        ' gives 522.50.
                        PostenBetragNeu = CDec(Format(PostenBetragAlt * NeuerIndex / LtztIndex, "0.00"))

                End Select
            End With


            ' bei SAPExport gibt es nur einen Belegsatz pro Posten, unabhängig von der Anzahl der Abschnitte,
            ' daher werden die Beträge summiert
            If Info.SAPExport And BeRow("BnVorschreibArtSymbol") = 3 And Info.MandantNummer = 2 Then
                ' On the SAP path the grid shows these five-component totals instead of the single
                ' item amount.
                PobetragAltSumme = curMieteALT + curUstBetrMieteALT + curAbschlag30ALT + curJahresAbschl50ALT + curEinreihungALT
                PobetragNeuSumme = curMieteNeu + curUstBetrMieteNeu + curAbschlag30 + curJahresAbschl50 + curEinreihung

            End If

            ' Vorbelegung der Tabellendaten zur Übergabe an das Datagrid und Aktualisierung der Daten in der Mandantendatenbank

            If (Not PVAEinmalKz And Info.SAPExport) Or Not Info.SAPExport Then


                ' Outside SAP this block always runs. On the SAP path it stops running once
                ' PVAEinmalKz has been set by an earlier call without real changes.
                With VoRow
                    Dim newRow As DataRow

                    ' PVAEinmalDruck is set after the first SAP item has been written, so the grid
                    ' row for the relationship is added once.
                    If Not PVAEinmalDruck Then
                        newRow = ÜbergabeTabelle.NewRow
                        ' Because + binds tighter than &, ObjNr + BeNr is evaluated first, and the
                        ' item number is appended after it.
                        newRow.Item("ObjBe") = HauptBefüllung.ObjNr + HauptBefüllung.BeNr & VoRow.Item("VoPoNr")
                        newRow.Item("ObjNr") = HauptBefüllung.ObjNr
                        newRow.Item("BeNr") = HauptBefüllung.BeNr
                        newRow.Item("WertsichKz") = HauptBefüllung.WertsichKz
                        newRow.Item("IndexArt") = HauptBefüllung.IndexArt
                        newRow.Item("letztIndex") = HauptBefüllung.letztIndex
                        newRow.Item("letztÄnderung") = HauptBefüllung.letztÄnderung
                        newRow.Item("TolProz") = HauptBefüllung.TolProz
                        newRow.Item("neuIndex") = HauptBefüllung.neuIndex
                        newRow.Item("neuProz") = HauptBefüllung.neuProz
                        newRow.Item("KatKz") = HauptBefüllung.KatKz
                        newRow.Item("KatZins") = HauptBefüllung.KatZins
                        newRow.Item("Nutzfl") = HauptBefüllung.Nutzfl
                        ' The "#00" format pads the item number to two digits, so 5 becomes "05".
                        newRow.Item("PoNr") = Format(.Item("VoPoNr"), "#00")
                        newRow.Item("PoText") = .Item("PoKurzBezeich")
                        If .Item("PoIndexkennz") = 1 Then
                            newRow.Item("WertsichJN") = "J"
                        Else
                            newRow.Item("WertsichJN") = "N"
                        End If
                        ' Kinds 1, 2 and 46 get short text codes. Every other kind is shown as its
                        ' number.
                        Select Case .Item("PoArtKennz")
                            Case 1
                                newRow.Item("PoArt") = "H"
                            Case 2
                                newRow.Item("PoArt") = "E"
                            Case 46
                                newRow.Item("PoArt") = "HmE"
                            Case Else
                                newRow.Item("PoArt") = .Item("PoArtKennz")
                        End Select

                        If Info.SAPExport And BeRow("BnVorschreibArtSymbol") = 3 And Info.MandantNummer = 2 Then
                            ' The SAP path shows the summed old amount of all components.
                            newRow.Item("BetragAlt") = Format(PobetragAltSumme, "#,##0.00")
                        Else
                            newRow.Item("BetragAlt") = Format(PostenBetragAlt, "#,##0.00")
                        End If


                        ' Berechnung des Abweich - %-Satzes, abhängig von der Art der WS-Variante übernehmen
                        Select Case WsVariante
                            ' Deviation in percent. Example: an old amount of 200.00 and a new
                            ' amount of 220.00 give 10.00. A zero old amount gives 0.00 instead of
                            ' a division by zero.
                            Case 2, 3  ' akute Kategorisierung
                                If PostenBetragAlt = 0 Then
                                    zwIndex = Format(0D, "0.00")
                                Else
                                    zwIndex = Format(((PostenBetragNeu * 100 / PostenBetragAlt) - 100), "0.00")
                                End If
                                ' For kind-2 items, the BeWertsBriefe2 record is written with the
                                ' old amount as both the old and the new value. A record is
                                ' inserted when none exists for the object, relationship and item;
                                ' otherwise it is updated.
                                If .Item("PoArtKennz") = 2 Then
                                    ' zunächst überprüfen ob bereits ein Datenbankeintrag für Beziehungsnummer,Objektnummer,Vorschreibungsposten (BeWertsBriefe2) 
                                    'nur für beziehungsbezogene Posten
                                    Dim newBRow As DataRow
                                    newBRow = GetBeWertsBriefe2ObjBePo(objNr, beNr, poNr)
                                    If newBRow Is Nothing Then
                                        NeuerWsBrief2Datensatz(BeRow, PostenBetragAlt, PostenBetragAlt, VoRow, PoInfoKennz, #12/30/1899#, #12/30/1899#)
                                    Else
                                        ' The UPDATE uses the same three keys as the lookup.
                                        ' Amounts and dates go through the query formatters, and
                                        ' PoArtKennz is written as a quoted text value.
                                        dbMandant.ChangeDaten("UPDATE BeWertsBriefe2  " &
                                                           "SET Iv2PoBetragAlt = " & FormatBetragForQueryString(PostenBetragAlt) &
                                                           ", Iv2PoBetragNeu = " & FormatBetragForQueryString(PostenBetragAlt) &
                                                           ", Iv2PoMwstProzent = " & FormatBetragForQueryString(VoRow.Item("VoPoMwstProzent")) &
                                                           ", Iv2PoIndexKennz = " & VoRow.Item("PoIndexKennz") &
                                                           ", Iv2PoArtKennz = '" & VoRow.Item("PoArtKennz") & "'" &
                                                           ", Iv2PoInfoKennz = " & PoInfoKennz &
                                                           ", Iv2PoAbDatum = " & FormatDatumForQueryString(VoRow.Item("VoPoAbDatum")) &
                                                           " WHERE IV2ObjNr = " & BeRow("BeObjNr") &
                                                           " AND IV2BeNr = " & BeRow("BeBeNr") &
                                                           " AND IV2PoNr = " & VoRow.Item("VoPoNr"), Nothing)
                                    End If

                                    ' When the old amount is zero, EchtProz holds the new amount
                                    ' itself instead of a percentage.
                                    zwIndex = Format((PostenBetragNeu), "0.00")


                                    If PostenBetragAlt <> 0 Then
                                        zwIndex = Format(((PostenBetragNeu * 100 / PostenBetragAlt) - 100), "0.00")
                                    End If
                                End If
                            Case 4 ' akute Kategorisierung Beschluss
                                ' bei Akutkategorisierung Beschluss wird auch der Posten mit PoArtKennz =46 bearbeitet
                                If .Item("PoArtKennz") = 46 Then
                                    zwIndex = Nothing
                                    Dim newBRow As DataRow
                                    newBRow = GetBeWertsBriefe2ObjBePo(objNr, beNr, poNr)
                                    If newBRow Is Nothing Then
                                        ' For kind 46, the record stores OpSummen.EHBoWS as both
                                        ' the old and the new amount, and the grid gets no
                                        ' percentage.
                                        NeuerWsBrief2Datensatz(BeRow, OpSummen.EHBoWS, OpSummen.EHBoWS, VoRow, PoInfoKennz, #12/30/1899#, #12/30/1899#)

                                    Else
                                        ' Ehbo´s Wertsicherung
                                        dbMandant.ChangeDaten("UPDATE BeWertsBriefe2  " &
                                                           "SET Iv2PoBetragAlt = " & FormatBetragForQueryString(OpSummen.EHBoWS) &
                                                           ",  Iv2PoBetragNeu = " & FormatBetragForQueryString(OpSummen.EHBoWS) &
                                                           ",  Iv2PoMwstProzent = " & FormatBetragForQueryString(VoRow.Item("VoPoMwstProzent")) &
                                                           ",  Iv2PoIndexKennz = " & VoRow.Item("PoIndexKennz") &
                                                           ",  Iv2PoArtKennz = '" & VoRow.Item("PoArtKennz") & "'" &
                                                           ",  Iv2PoInfoKennz = " & PoInfoKennz &
                                                           ",  Iv2PoAbDatum = " & FormatDatumForQueryString(VoRow.Item("VoPoAbDatum")) &
                                                           " WHERE IV2ObjNr = " & BeRow("BeObjNr") &
                                                           " AND IV2BeNr = " & BeRow("BeBeNr") &
                                                           " AND IV2PoNr = " & VoRow.Item("VoPoNr"), Nothing)
                                    End If
                                Else
                                    ' Same rule as for kind 2: a percentage when the old amount is
                                    ' non-zero, otherwise the new amount as text.
                                    zwIndex = Format((PostenBetragNeu), "0.00")
                                    If PostenBetragAlt <> 0 Then
                                        zwIndex = Format(((PostenBetragNeu * 100 / PostenBetragAlt) - 100), "0.00")
                                    End If
                                End If
                            Case 5 ' akute Kategorisierung Deckelung
                                If PostenBetragAlt = 0 Then
                                    zwIndex = Format(0D, "0.00")
                                Else
                                    zwIndex = Format(((PostenBetragNeu * 100 / PostenBetragAlt) - 100), "0.00")
                                End If
                            Case 7 ' akute Kategorisierung FMG zugeschlüsselt
                                Dim richtWertProz As Decimal
                                Dim linksString As String = ""

                                Dim oneRichtR As DataRow
                                ' Reads the first row of RichtwData. An empty table throws here
                                ' and ends in the Catch block.
                                oneRichtR = RichtwData.Rows(0)
                                ' WsBlKz selects the percentage column and a text suffix. For
                                ' example, WsBlKz 4 with 5.50 shows "5.50(S)". A value outside 0
                                ' to 9 leaves the percentage at 0 with no suffix.
                                Select Case WsBlKz
                                    Case 0
                                        ' Österreich
                                        richtWertProz = oneRichtR("RichtwProzent")
                                        linksString = ""

                                    Case 1
                                        ' Wien
                                        richtWertProz = oneRichtR("RichtwProzentWien")
                                        linksString = "(W)"
                                    Case 2
                                        ' Niederösterreich
                                        richtWertProz = oneRichtR("RichtwProzentNOe")
                                        linksString = "(N)"
                                    Case 3
                                        ' Oberösterreich
                                        richtWertProz = oneRichtR("RichtwProzentOOe")
                                        linksString = "(O)"
                                    Case 4
                                        ' Salzburg
                                        richtWertProz = oneRichtR("RichtwProzentSbg")
                                        linksString = "(S)"
                                    Case 5
                                        ' Tirol
                                        richtWertProz = oneRichtR("RichtwProzentTirol")
                                        linksString = "(T)"
                                    Case 6
                                        ' Vorarlberg
                                        richtWertProz = oneRichtR("RichtwProzentVbg")
                                        linksString = "(V)"
                                    Case 7
                                        ' Burgenland
                                        richtWertProz = oneRichtR("RichtwProzentBgl")
                                        linksString = "(B)"
                                    Case 8
                                        ' Steiermark
                                        richtWertProz = oneRichtR("RichtwProzentStmk")
                                        linksString = "(St)"
                                    Case 9
                                        ' Kärnten
                                        richtWertProz = oneRichtR("RichtwProzentKtn")
                                        linksString = "(K)"

                                End Select

                                If Info.SAPExport And BeRow("BnVorschreibArtSymbol") = 3 And Info.MandantNummer = 2 Then
                                    ' On the SAP path the precomputed curRWProz is shown instead
                                    ' of the table value.
                                    zwIndex = Format(curRWProz, "0.00") & linksString
                                Else
                                    zwIndex = Format(richtWertProz, "0.00") & linksString
                                End If

                            Case 9
                                ' Zweiter Index 
                                zwIndex = Format(((NeuerIndex * 100 / LtztIndex) - 100), "0.00")


                            Case Else

                                ' Variants 1, 6 and 8 show the input percentage unchanged.
                                zwIndex = Format(NeuProz, "0.00")

                        End Select

                        newRow.Item("EchtProz") = zwIndex

                        If Info.SAPExport And BeRow("BnVorschreibArtSymbol") = 3 And Info.MandantNummer = 2 Then
                            newRow.Item("BetragNeu") = Format(PobetragNeuSumme, "#,##0.00")
                        Else
                            newRow.Item("BetragNeu") = Format(PostenBetragNeu, "#,##0.00")
                        End If
                        ' prüfen, ob bei Beziehungen mit Heizkosten und Hauptmietzins weitere Posten mit Mieterlagen involviert sind
                        Dim bestehtEhbMitHmKz As Boolean = False

                        If VoRow.Item("PoArtKennz") = 46 Then

                            ' Checks whether the relationship also has kind-2 items in BeData. If
                            ' so, an unchanged kind-46 item is still listed. istEhbMitHmPosten is
                            ' a form-level flag set for every kind-46 item.
                            Dim mieterLagerPosten() As DataRow = BeData.Select("BeObjNr = " & objNr & " AND BeBeNr = " & beNr & " AND PoArtKennz = 2")
                            If mieterLagerPosten IsNot Nothing Then
                                If mieterLagerPosten.Length > 0 Then
                                    bestehtEhbMitHmKz = True

                                End If
                            End If
                            istEhbMitHmPosten = True

                        End If

                        ' wenn sich der neue Posten und der alte Posten nicht unterscheiden, muss der ursprüngliche Wert nicht als geänderter Betrag aktualisiert werden
                        If (PostenBetragNeu = 0 And PobetragNeuSumme = 0) Or (PostenBetragNeu = PostenBetragAlt And bestehtEhbMitHmKz = False) Then
                            ' The item is dropped before it is added to the grid and before any
                            ' database write. This happens when both the new amount and the SAP
                            ' new sum are zero, or when the amount did not change and there is no
                            ' kind-2 companion. Example: a kind-1 item at 200.00 to 200.00 is
                            ' dropped, while a kind-46 item with kind-2 items is kept.
                            KeineWsVerarb = True
                            Exit Sub
                        End If

                        newRow.Item("AdressName") = ""

                        If chkMitAdressNamen.Checked Then

                            ' The address name is looked up only when the checkbox is set;
                            ' otherwise the column stays empty.
                            Dim addrNr As Integer = GetAdressNummer(HauptBefüllung.ObjNr, HauptBefüllung.BeNr)
                            Dim adresseName As String = funktionen.getAdressName(addrNr, Info, False, False, True)
                            newRow.Item("AdressName") = adresseName
                        End If

                        newRow.Item("IstEhbPosten") = False

                        newRow.Item("PoArtKennz") = VoRow.Item("PoArtKennz")

                        ÜbergabeTabelle.Rows.Add(newRow)

                        ' The counter persists across calls and feeds the progress label.
                        anzahlVerabreitete += 1

                        If Not KeineWsVerarb Then

                            'Wertsicherungsdaten selbst in die Datenbank übertragen

                            If VoRow.Item("PoArtKennz") = 1 And VoRow.Item("PoIndexKennz") = 1 And VoRow.Item("PoVarKz") = 0 And WsVariante = 1 Then
                                ' A staffel-rent table is built for a main rent item with index
                                ' flag 1 and PoVarKz 0 under variant 1. This runs before
                                ' staffelMieten is checked further down.
                                ErstelleStaffelmieteTabelle(BeRow, NeuProz)

                            End If

                            lblAnzahlVerarbeitete.Text = "Anzahl Posten mit Indexverarbeitung: " & anzahlVerabreitete.ToString
                        End If

                        ' Lets the form repaint the progress label during a long run. It also
                        ' processes pending user input before the next step.
                        Application.DoEvents()
                    End If

                    ' With optEchteÄnd unchecked, the method stops before any item update or
                    ' BeWertsBriefe2 write, and only the grid row remains. On the SAP path,
                    ' PVAEinmalKz then blocks the following calls from this block.
                    If Not optEchteÄnd.Checked Then

                        If Info.SAPExport And BeRow("BnVorschreibArtSymbol") = 3 And Info.MandantNummer = 2 Then
                            PVAEinmalKz = True
                        End If
                        If FehlerEingetreten Then

                            ' When an error occurred, the grid rows already added for this
                            ' relationship are removed. dr is an array taken before the loop, so
                            ' deleting rows does not disturb the iteration.
                            Dim dr() As DataRow = ÜbergabeTabelle.Select("ObjNr = " & HauptBefüllung.ObjNr & " AND BeNr = " & HauptBefüllung.BeNr, "")
                            For Each oneRow In dr
                                Dim pos = ÜbergabeTabelle.Rows.IndexOf(oneRow)
                                ÜbergabeTabelle.Rows(pos).Delete()
                            Next

                        End If
                        Exit Sub
                    End If


                    ' Without staffel-rent entries the item gets one update. With entries, the
                    ' base update runs first, followed by one update per entry with its own VAT
                    ' rate, dates and amount, unless the run was aborted or an error occurred.
                    If staffelMieten.Count = 0 Then
                        ' normale Indexverarbeitung, keine Staffelmiete
                        WsVoUpdaten(BeRow, .Item("VoPoNr"), .Item("VoPoMwstProzent"), .Item("VoPoBisDatum"), #12/31/1899#, 0)
                    Else
                        ' NUR, wenn keine Abbruch wg. Vo-Datum in Vergangenheit oder Fehler aufgetreten ist, die Datensätze updaten
                        WsVoUpdaten(BeRow, .Item("VoPoNr"), .Item("VoPoMwstProzent"), .Item("VoPoBisDatum"), #12/31/1899#, 0)
                        If Not abbruchWegenVoDatumInVergangenheit And Not FehlerEingetreten Then
                            For Each oneStaff As Staffelmiete In staffelMieten
                                WsVoUpdaten(BeRow, .Item("VoPoNr"), oneStaff.VoPoMwstProz, oneStaff.VoPoBisDatum, oneStaff.VoPoAbDatum, oneStaff.NeuerBetrag)
                            Next
                        End If

                    End If

                    ' wenn aus irgendeinem Grund die entsprechende Beziehung nicht verarbeitet wird, dann alle ggf. schon in der Tabelle der zu verarbeitenden 
                    ' Datensätze vorhandenen Datensätze entfernen
                    If abbruchWegenVoDatumInVergangenheit Or FehlerEingetreten Then
                        ' Same cleanup as in the branch without real changes: the relationship's
                        ' grid rows are removed, and the BeWertsBriefe2 writes below are skipped.
                        Dim dr() As DataRow = ÜbergabeTabelle.Select("ObjNr = " & HauptBefüllung.ObjNr & " AND BeNr = " & HauptBefüllung.BeNr, "")
                        For Each oneRow In dr
                            Dim pos = ÜbergabeTabelle.Rows.IndexOf(oneRow)
                            ÜbergabeTabelle.Rows(pos).Delete()
                        Next
                        Exit Sub
                    End If
                End With

                ' bei SAPExport erfolgen Kurzaufstellung und VO-Updates für MA, Abschlag, JAs50 und Einreihung nur einmal, denn diese 
                ' Posten fließen nur mit einem Betrag in die von der Verarbeitung betroffenen Beziehung mit ein
                If Info.SAPExport And BeRow("BnVorschreibArtSymbol") = 3 And Info.MandantNummer = 2 Then
                    ' Marks the SAP relationship as listed, so later items skip the grid row.
                    PVAEinmalDruck = True
                End If

                ' bei SAPExport MA + Abschlag, JAs50, Einreihung in einen Betrag zusammenfassen
                If Info.SAPExport And BeRow("BnVorschreibArtSymbol") = 3 And Info.MandantNummer = 2 Then
                    ' The SAP path chooses the old and new amounts by item kind again. Kinds 41
                    ' and 42 match regardless of the item number here. Kind 44 counts when
                    ' BnKuerzungsproz is 35, and kind 45 when it is 45. An item that matches
                    ' nothing is written with 0 and 0.
                    Dim oldBetrag As Decimal = 0
                    Dim newBetrag As Decimal = 0
                    ' MA
                    If VoRow("PoArtKennz") = 1 And VoRow("VoPoNr") = 1 Then
                        oldBetrag = curMieteALT
                        newBetrag = curMieteNeu
                    ElseIf VoRow("PoArtKennz") = 41 Then
                        oldBetrag = curUstBetrMieteALT
                        newBetrag = curUstBetrMieteNeu
                    ElseIf VoRow("PoArtKennz") = 42 Then
                        oldBetrag = curAbschlag30ALT
                        newBetrag = curAbschlag30

                    ElseIf VoRow("PoArtKennz") = 43 And VoRow("VoPoNr") = 4 Then
                        oldBetrag = curJahresAbschl50ALT
                        newBetrag = curJahresAbschl50

                    End If
                    'Einreihung
                    If BeRow("BnKuerzungsproz") = 35 Then
                        If VoRow("PoArtKennz") = 44 Then
                            oldBetrag = curEinreihungALT
                            newBetrag = curEinreihung
                        End If

                    ElseIf BeRow("BnKuerzungsproz") = 45 Then
                        If VoRow("PoArtKennz") = 45 Then
                            oldBetrag = curEinreihungALT
                            newBetrag = curEinreihung

                        End If
                    Else


                    End If

                    ' zuerst versuchen, neuen Datensatz zu speichern, das klappt nur, wenn der Datensatz noch nicht vorhanden ist

                    Dim hauptProzentRow As DataRow
                    ' Inserts the BeWertsBriefe2 record when none exists for object, relationship
                    ' and item; otherwise the existing record is updated with the chosen amounts.
                    hauptProzentRow = GetBeWertsBriefe2ObjBePo(objNr, beNr, poNr)
                    If hauptProzentRow Is Nothing Then
                        NeuerWsBrief2Datensatz(BeRow, oldBetrag, newBetrag, VoRow, PoInfoKennz, #12/30/1899#, #12/30/1899#)

                    Else
                        dbMandant.ChangeDaten("UPDATE BeWertsBriefe2  " &
                                                       "SET Iv2PoBetragAlt = " & FormatBetragForQueryString(oldBetrag) &
                                                       ", Iv2PoBetragNeu = " & FormatBetragForQueryString(newBetrag) &
                                                       ", Iv2PoMwstProzent = " & FormatBetragForQueryString(VoRow.Item("VoPoMwstProzent")) &
                                                       ", Iv2PoIndexKennz = " & VoRow.Item("PoIndexKennz") &
                                                       ", Iv2PoArtKennz = '" & VoRow.Item("PoArtKennz") & "'" &
                                                       ", Iv2PoInfoKennz = " & PoInfoKennz &
                                                       ", Iv2PoAbDatum = " & FormatDatumForQueryString(VoRow.Item("VoPoAbDatum")) &
                                                       " WHERE IV2ObjNr = " & BeRow("BeObjNr") &
                                                       " AND IV2BeNr = " & BeRow("BeBeNr") &
                                                       " AND IV2PoNr = " & VoRow.Item("VoPoNr"), Nothing)
                    End If


                Else
                    ' Outside the SAP path, an unchanged amount writes no BeWertsBriefe2 record,
                    ' although the item update above has already run.
                    If PostenBetragAlt = PostenBetragNeu Then
                        Exit Sub
                    End If

                    ' zuerst versuchen, neuen Datensatz zu speichern, das klappt nur, wenn der Datensatz noch nicht vorhanden ist

                    Dim drHauptProz As DataRow
                    drHauptProz = GetBeWertsBriefe2ObjBePo(objNr, beNr, poNr)
                    If drHauptProz Is Nothing Then
                        ' On insert, every staffel-rent entry gets its own record with its old and
                        ' new amounts and its period dates. The update branch changes only the
                        ' main record.
                        NeuerWsBrief2Datensatz(BeRow, PostenBetragAlt, PostenBetragNeu, VoRow, PoInfoKennz, #12/30/1899#, #12/30/1899#)
                        ' Staffelmieten als eigene Datensätze schreiben
                        If staffelMieten.Count > 0 Then
                            For Each aStaffelneuerBetrag As Staffelmiete In staffelMieten
                                NeuerWsBrief2Datensatz(BeRow, aStaffelneuerBetrag.AlterBetrag, aStaffelneuerBetrag.NeuerBetrag, VoRow, PoInfoKennz, aStaffelneuerBetrag.VoPoAbDatum, aStaffelneuerBetrag.VoPoBisDatum)
                            Next
                        End If
                    Else
                        dbMandant.ChangeDaten("UPDATE BeWertsBriefe2  " &
                                                       "SET Iv2PoBetragAlt = " & FormatBetragForQueryString(PostenBetragAlt) &
                                                       ", Iv2PoBetragNeu = " & FormatBetragForQueryString(PostenBetragNeu) &
                                                       ", Iv2PoMwstProzent = " & FormatBetragForQueryString(VoRow.Item("VoPoMwstProzent")) &
                                                       ", Iv2PoIndexKennz = " & VoRow.Item("PoIndexKennz") &
                                                       ", Iv2PoArtKennz = '" & VoRow.Item("PoArtKennz") & "'" &
                                                       ", Iv2PoInfoKennz = " & PoInfoKennz &
                                                       ", Iv2PoAbDatum = " & FormatDatumForQueryString(VoRow.Item("VoPoAbDatum")) &
                                                       " WHERE IV2ObjNr = " & BeRow("BeObjNr") &
                                                       " AND IV2BeNr = " & BeRow("BeBeNr") &
                                                       " AND IV2PoNr = " & VoRow.Item("VoPoNr"), Nothing)

                    End If


                End If

            End If

        Catch ex As Exception
            ' Exceptions from anywhere in the method, including failed conversions, divisions and
            ' database calls, are reported under this program name, and the method returns
            ' normally.
            With err
                .ProgrammName = "frmWertsicherung, in WsPostenverarb"
                err.VbStandardFehler(ex)
            End With
        End Try
    End Sub


End Class
