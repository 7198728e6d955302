' Recalculates the amount of one billing position of a unit and records the result for display
' and, optionally, in the database. WsPostenverarbSubBn picks the new amount from the position's
' old amount, a percentage, an index ratio or category rate times floor area, depending on
' WsVariante. It then adds a row to ÜbergabeTabelle and, only when optEchteÄnd is checked, writes
' the position through WsVoUpdaten and stores old and new amounts in SubBeWertsBriefe2. It shares
' state with the rest of the form through class fields: PostenBetragAlt/Neu, EvbHauptzins,
' PoInfoKennz, staffelMieten, the PVAEinmal flags and the cur* amounts, which must be filled
' before it runs.
Imports combit.ListLabel24
Imports JetOleDb


Partial Public Class frmWertsicherung
    Inherits quariRa.hvwStandardForm


#Region "Postenverarbeitung Subjekt"

    ''' <summary>
    ''' Handles one position row VoRow of unit BeRow. The "special case" used throughout is
    ''' Info.SAPExport with SubBnVorschreibArtSymbol 3 and MandantNummer 2. In that case, amounts
    ''' come from precomputed cur* fields and are summed per unit, so only one printed row per unit
    ''' results. EvbHauptzins carries over between calls, so for variant 4 the PoArtKennz 46
    ''' positions must be processed before the unit's other positions.
    ''' </summary>
    Private Sub WsPostenverarbSubBn(ByVal BeRow As DataRow,
                                    ByVal VoRow As DataRow,
                                    ByVal Nutzfl As Decimal,
                                    ByVal KatSatz As Decimal,
                                    ByVal NeuProz As Decimal,
                                    ByVal NeuerIndex As Decimal,
                                    ByVal LtztIndex As Decimal)

        ' Every exception ends in the Catch below and is not rethrown, so the caller goes on with
        ' its next position. This includes division by a zero old amount or LtztIndex, and an
        ' empty RichtwData.
        Try
            Dim PoRow As DataRow
            Dim PobetragNeu As Decimal
            Dim RWProz As Decimal
            Dim RwMerker As String
            Dim IV2Row As DataRow

            Dim Staffelm As Staffelmiete
            Dim ExistiertIv2Satz, Vo2Row As DataRow

            ' Reset on each call, so TolProzKat only reflects whether this position was skipped by
            ' the CheckBetrag test further down.
            TolProzKat = False                                              '14.04.2014

            ' In the special case, some positions are not processed at all. PoNr 6 is skipped when
            ' the cut percentage is 35, PoNr 5 when it is 45, and every PoNr above 6 is skipped.
            If Info.SAPExport And BeRow.Item("SubBnVorschreibArtSymbol") = 3 And Info.MandantNummer = 2 Then
                If VoRow("SubVoPoNr") = 6 Then  'k.A.; 24.10.2014
                    If BeRow.Item("SubBnKuerzungsproz") = 35 Then
                        Exit Sub
                    End If
                End If
                If VoRow("SubVoPoNr") = 5 Then  'ISVA, 24.10.2014
                    If BeRow.Item("SubBnKuerzungsproz") = 45 Then
                        Exit Sub
                    End If
                End If

                If VoRow("SubVoPoNr") > 6 Then  '23.10.2014
                    Exit Sub
                End If
            End If

            If Info.SAPExport And BeRow.Item("SubBnVorschreibArtSymbol") = 3 And Info.MandantNummer = 2 Then
                If VoRow("PoArtKennz") = 1 And VoRow("SubVoPoNr") = 1 Then  '25.10.2014
                    PostenBetragNeu = curMieteNeu
                    PostenBetragAlt = curMieteALT
                    MieteKz = False
                ElseIf VoRow("PoArtKennz") = 41 And VoRow("SubVoPoNr") = 2 Then
                    PostenBetragNeu = curUstBetrMieteNeu
                    PostenBetragAlt = curUstBetrMieteALT
                ElseIf VoRow("PoArtKennz") = 42 And VoRow("SubVoPoNr") = 3 Then
                    PostenBetragNeu = curAbschlag30
                    PostenBetragAlt = curAbschlag30ALT
                    Abschl30Kz = False
                ElseIf VoRow("PoArtKennz") = 43 And VoRow("SubVoPoNr") = 4 Then
                    PostenBetragNeu = curJahresAbschl50
                    PostenBetragAlt = curJahresAbschl50ALT
                    JahrAbschl50Kz = False
                ElseIf VoRow("PoArtKennz") = 44 And VoRow("SubVoPoNr") = 5 Or VoRow("PoArtKennz") = 45 And VoRow("SubVoPoNr") = 6 Then
                    PostenBetragNeu = curEinreihung
                    PostenBetragAlt = curEinreihungALT
                    EinreihungKz = False
                End If
            End If

            ' The special case never takes the CheckBetrag exit. In all other cases, a True
            ' CheckBetrag sets TolProzKat and leaves before any amount is changed or written.
            If Info.SAPExport And BeRow.Item("SubBnVorschreibArtSymbol") = 3 And Info.MandantNummer = 2 Then
            Else
                If CheckBetrag = True Then
                    TolProzKat = True
                    Exit Sub
                End If
            End If

            PoRow = VoRow
            ' Cleared here because variant 5 may set it to 1, and it is written into
            ' SubBeWertsBriefe2 along with the amounts.
            PoInfoKennz = 0                                                 '06.08.2015

            ' PostenBetragAlt is always reloaded from the row here. This includes the special
            ' case, so an old amount set above is replaced by the stored position amount.
            PostenBetragAlt = PoRow("SubVoPoBetrag")

            ' Each Format(..., "0.00") rounds to two decimals and is converted back to Decimal on
            ' assignment. For example, KatSatz 3.43 times Nutzfl 70.2 gives 240.786, which becomes
            ' 240.79.
            Select Case WsVariante
                Case 2  'LGH                          'Kat.-Zins
                    PobetragNeu = Format(KatSatz * Nutzfl, "0.00")             '07.03.2017
                    PostenBetragNeu = PobetragNeu

                ' Uses the same category amount as variant 2, raised by half. For example, a
                ' category amount of 200.00 becomes 300.00.
                Case 3  'Mischobjekt
                    PobetragNeu = Format(KatSatz * Nutzfl, "0.00")             '07.03.2017
                    PostenBetragNeu = Format(PobetragNeu * 1.5, "0.00")

                ' Positions of kind 46 keep their old amount, and that amount is added to
                ' EvbHauptzins. Every other position gets category amount minus the accumulated
                ' EvbHauptzins. For example, with KatSatz·Nutzfl = 500.00 and an earlier kind-46
                ' amount of 120.00, the result is 380.00.
                Case 4  'EVB                          'Kat.-Zins
                    If PoRow("PoArtKennz") = 46 Then
                        PostenBetragNeu = PostenBetragAlt
                        EvbHauptzins += PostenBetragAlt
                    Else
                        PobetragNeu = Format(KatSatz * Nutzfl, "0.00")
                        PobetragNeu -= EvbHauptzins
                        PostenBetragNeu = PobetragNeu
                    End If

                ' Takes the lower of the category amount and the old amount scaled by
                ' NeuerIndex/LtztIndex. For example, old 300.00 with index 110/100 gives 330.00.
                ' Against a category amount of 320.00, 320.00 wins and PoInfoKennz becomes 1 to
                ' mark that the category cap applied.
                Case 5      'UWA
                    Dim neuBetrag As Decimal
                    Dim vglBetrag As Decimal
                    Dim verh As Decimal
                    neuBetrag = Format(KatSatz * Nutzfl, "0.00")
                    verh = NeuerIndex / LtztIndex

                    vglBetrag = Format(PostenBetragAlt * verh, "0.00")

                    If neuBetrag < vglBetrag Then
                        PostenBetragNeu = neuBetrag
                        PoInfoKennz = 1
                    Else
                        PostenBetragNeu = vglBetrag
                    End If
                ' No assignment here, so PostenBetragNeu keeps whatever value the field already
                ' held.
                Case 6
                    'unverändert lassen
                Case 1, 7, 8 'MGHG, RWG 2013, ML.Wert Bestand zu LBG/GBG 2013
                    ' In the special case, variant 7 leaves PostenBetragNeu at the precomputed
                    ' value chosen above. Otherwise the old amount rises by NeuProz percent. For
                    ' example, 400.00 at 3.5 gives 14.00, so the new amount is 414.00.
                    If WsVariante = 7 And Info.SAPExport And BeRow.Item("SubBnVorschreibArtSymbol") = 3 And Info.MandantNummer = 2 Then

                    Else
                        PobetragNeu = Format(PostenBetragAlt * NeuProz / 100, "0.00")
                        PostenBetragNeu = PostenBetragAlt + PobetragNeu
                    End If

                ' The new amount follows the index ratio, for example 500.00 × 105 / 100 = 525.00.
                ' PobetragNeu is computed here but not used afterwards in this branch.
                Case 9
                    PobetragNeu = Format(PostenBetragAlt * NeuProz / 100, "0.00")
                    PostenBetragNeu = Format(PostenBetragAlt * NeuerIndex / LtztIndex, "0.00")

            End Select

            PoRow = Nothing

            ' Totals across the five precomputed amount groups, shown instead of the single
            ' position amounts in the special case's printed row.
            If Info.SAPExport And BeRow.Item("SubBnVorschreibArtSymbol") = 3 And Info.MandantNummer = 2 Then

                PobetragAltSumme = curMieteALT + curUstBetrMieteALT + curAbschlag30ALT +
                              curJahresAbschl50ALT + curEinreihungALT

                PobetragNeuSumme = curMieteNeu + curUstBetrMieteNeu + curAbschlag30 +
                               curJahresAbschl50 + curEinreihung

            End If

            ' VB's And binds tighter than Or. Without SAP export, this block always runs. With SAP
            ' export, it runs only while PVAEinmalKz is still False, which the preview exit below
            ' sets in the special case.
            If PVAEinmalKz = False And Info.SAPExport = True Or Info.SAPExport = False Then  '04.12.2014
                Dim ÜRow As DataRow
                Dim vRow As DataRow
                vRow = VoRow

                ' PVAEinmalDruck becomes True further down in the special case, so after the first
                ' processed position no more display rows are added for it.
                If PVAEinmalDruck = False Then
                    ÜRow = ÜbergabeTabelle.NewRow
                    ÜRow.Item("ObjBe") = HauptBefüllung.ObjNr + HauptBefüllung.BeNr & VoRow("SubVoPoNr")
                    ÜRow.Item("ObjNr") = HauptBefüllung.ObjNr
                    ÜRow.Item("BeNr") = HauptBefüllung.BeNr
                    ÜRow.Item("WertsichKz") = HauptBefüllung.WertsichKz
                    ÜRow.Item("IndexArt") = HauptBefüllung.IndexArt
                    ÜRow.Item("letztIndex") = HauptBefüllung.letztIndex
                    ÜRow.Item("letztÄnderung") = HauptBefüllung.letztÄnderung
                    ÜRow.Item("TolProz") = HauptBefüllung.TolProz
                    ÜRow.Item("neuIndex") = HauptBefüllung.neuIndex ' NeuerIndex hat sich nicht geändert
                    ÜRow.Item("neuProz") = HauptBefüllung.neuProz 'NeuProz hat sich nicht geändert
                    ÜRow.Item("KatKz") = HauptBefüllung.KatKz
                    ÜRow.Item("KatZins") = HauptBefüllung.KatZins
                    ÜRow.Item("Nutzfl") = HauptBefüllung.Nutzfl

                    ÜRow.Item("PoNr") = Format(vRow("SubVoPoNr"), "#00")
                    ÜRow.Item("PoText") = vRow("PoKurzBezeich")

                    ' A PoIndexkennz of 1 shows as "J", any other value as "N".
                    If vRow("PoIndexkennz") = 1 Then
                        ÜRow.Item("WertsichJN") = "J"
                    Else
                        ÜRow.Item("WertsichJN") = "N"
                    End If

                    ' Kinds 1, 2 and 46 get letter codes. Any other kind is shown as its number.
                    Select Case vRow("PoArtKennz")
                        Case 1
                            ÜRow.Item("PoArt") = "H"
                        Case 2
                            ÜRow.Item("PoArt") = "E"
                        Case 46
                            ÜRow.Item("PoArt") = "HmE"
                        Case Else
                            ÜRow.Item("PoArt") = vRow("PoArtKennz")
                    End Select

                    If Info.SAPExport And BeRow.Item("SubBnVorschreibArtSymbol") = 3 And Info.MandantNummer = 2 Then
                        ÜRow.Item("BetragAlt") = Format(PobetragAltSumme, "#,##0.00")
                    Else
                        ÜRow.Item("BetragAlt") = Format(PostenBetragAlt, "#,##0.00")
                    End If

                    ' echtPro is the text shown as the effective change. For the ratio-based
                    ' variants it is (new·100/old)−100. For example, old 300.00 and new 330.00
                    ' give "10.00".
                    Dim echtPro As String
                    Select Case WsVariante
                        Case 2, 3, 5
                            echtPro = Format(((PostenBetragNeu * 100) / PostenBetragAlt) - 100, "0.00")
                        Case 4      'Evb
                            ' A kind-46 position shows no percentage. Instead, its
                            ' SubBeWertsBriefe2 record is written right here with OpSummen.EHBoWS
                            ' as both old and new amount. The record is created if the lookup by
                            ' object, unit and position number finds none, and updated otherwise.
                            If vRow("PoArtKennz") = 46 Then
                                echtPro = Nothing
                                Vo2Row = GetBeWertsBriefe2ObjBePoSubBn(BeRow("BeObjNr"), BeRow("BeBeNr"), VoRow("SubVoPoNr"))
                                If Vo2Row Is Nothing Then
                                    NeuerWsBrief2DatensatzSubBn(BeRow, OpSummen.EHBoWS, OpSummen.EHBoWS, VoRow, PoInfoKennz, #12/30/1899#, #12/30/1899#)
                                Else
                                    ' OleDb binds "?" placeholders by position, not by name, so
                                    ' the parameter array must stay in the same order as the SET
                                    ' and WHERE columns.
                                    dbMandant.ChangeDaten("UPDATE SubBeWertsBriefe2  " &
                                                           "SET SubIv2PoBetragAlt = ?" &
                                                           ", SubIv2PoBetragNeu = ?" &
                                                           ", SubIv2PoMwstProzent = ?" &
                                                           ", SubIv2PoIndexKennz = ?" &
                                                           ", SubIv2PoArtKennz = ?" &
                                                           ", SubIv2PoInfoKennz = ?" &
                                                           ", SubIv2PoAbDatum = ?" &
                                                           " WHERE SubIv2ObjNr = ?" &
                                                           " AND SubIv2BeNr = ?" &
                                                           " AND SubIv2PoNr = ?",
                                                          New OleDbParameter() {
                                                              New OleDbParameter("@BetragAlt", OpSummen.EHBoWS),
                                                              New OleDbParameter("@BetragNeu", OpSummen.EHBoWS),
                                                              New OleDbParameter("@MwstProzent", CDec(VoRow("SubVoPoMwstProzent"))),
                                                              New OleDbParameter("@IndexKennz", VoRow("PoIndexKennz")),
                                                              New OleDbParameter("@ArtKennz", VoRow("PoArtKennz").ToString),
                                                              New OleDbParameter("@InfoKennz", PoInfoKennz),
                                                              New OleDbParameter("@AbDatum", CDate(VoRow("SubVoPoAbDatum"))),
                                                              New OleDbParameter("@ObjNr", BeRow.Item("BeObjNr")),
                                                              New OleDbParameter("@BeNr", BeRow.Item("BeBeNr")),
                                                              New OleDbParameter("@PoNr", VoRow("SubVoPoNr"))}
                                                          )
                                End If
                            Else
                                echtPro = Format(((PostenBetragNeu * 100) / PostenBetragAlt) - 100, "0.00")
                            End If

                        ' For this variant, the shown value is a percentage taken from the first
                        ' row of RichtwData plus a region marker. A WsBlKz outside 0 to 9 leaves
                        ' RWProz at 0 and the marker empty.
                        Case 7 ' RWG
                            Dim RWgesch As String
                            RwMerker = ""
                            IV2Row = RichtwData.Rows(0)  '01.10.2014
                            Select Case WsBlKz
                                Case 0
                                    RWProz = IV2Row("RichtwProzent")        '05.09.2014
                                    RwMerker = ""
                                Case 1
                                    RWProz = IV2Row("RichtwProzentWien")
                                    RwMerker = "(W)"
                                Case 2
                                    RWProz = IV2Row("RichtwProzentNOe")
                                    RwMerker = "(N)"
                                Case 3
                                    RWProz = IV2Row("RichtwProzentOOe")
                                    RwMerker = "(O)"
                                Case 4
                                    RWProz = IV2Row("RichtwProzentSbg")
                                    RwMerker = "(S)"
                                Case 5
                                    RWProz = IV2Row("RichtwProzentTirol")
                                    RwMerker = "(T)"
                                Case 6
                                    RWProz = IV2Row("RichtwProzentVbg")
                                    RwMerker = "(V)"
                                Case 7
                                    RWProz = IV2Row("RichtwProzentBgl")
                                    RwMerker = "(B)"
                                Case 8
                                    RWProz = IV2Row("RichtwProzentStmk")
                                    RwMerker = "(St)"
                                Case 9 'Ktn
                                    RWProz = IV2Row("RichtwProzentKtn")
                                    RwMerker = "(K)"
                            End Select
                            IV2Row = Nothing

                            ' The special case shows curRWProz instead of the percentage just read
                            ' from RichtwData.
                            If Info.SAPExport And BeRow.Item("SubBnVorschreibArtSymbol") = 3 And Info.MandantNummer = 2 Then
                                RWgesch = Format(curRWProz, "0.00") & RwMerker
                            Else
                                RWgesch = Format(RWProz, "0.00") & RwMerker
                            End If
                            echtPro = RWgesch


                        ' Shows the index change itself. For example, LtztIndex 100 and NeuerIndex
                        ' 105 give "5.00".
                        Case 9 'Änderung Richtwertzins
                            echtPro = Format(((NeuerIndex * 100) / LtztIndex) - 100, "0.00")

                        ' Variants 1, 6 and 8 show NeuProz as given.
                        Case Else   'MGHG
                            echtPro = Format(NeuProz, "0.00")

                    End Select

                    ÜRow.Item("EchtProz") = echtPro


                    If Info.SAPExport And BeRow.Item("SubBnVorschreibArtSymbol") = 3 And Info.MandantNummer = 2 Then
                        ÜRow.Item("BetragNeu") = Format(PobetragNeuSumme, "#,##0.00")
                    Else
                        ÜRow.Item("BetragNeu") = Format(PostenBetragNeu, "#,##0.00")
                    End If


                    ÜRow.Item("IstEhbPosten") = False
                    ÜRow.Item("PoArtKennz") = VoRow("PoArtKennz")
                    ÜbergabeTabelle.Rows.Add(ÜRow)

                    '25.03.2014, Tabelle mit Staffelmieten-Posten erstellen
                    If VoRow("PoArtKennz") = 1 And VoRow("PoIndexKennz") = 1 And VoRow("PoVarKz") = 0 And WsVariante = 1 Then
                        ' Only for an indexed main-rent position with PoVarKz 0 under variant 1.
                        ' That call is expected to fill staffelMieten, which is checked further
                        ' down for the writes.
                        ErstelleStaffelmieteTabelleSubBn(BeRow, NeuProz)                      '25.03.2014
                    End If

                    anzahlVerabreitete += 1
                    If Not KeineWsVerarb Then lblAnzahlVerarbeitete.Text = "Anzahl Posten mit Indexverarbeitung: " & anzahlVerabreitete.ToString
                    ' Lets the form repaint the counter label during a long run.
                    System.Windows.Forms.Application.DoEvents()

                End If

                ' Without optEchteÄnd checked, the run only fills the display table and nothing is
                ' written. In the special case, PVAEinmalKz then makes later positions skip this
                ' whole block.
                If optEchteÄnd.Checked = False Then     '04.10.2015
                    If Info.SAPExport And BeRow.Item("SubBnVorschreibArtSymbol") = 3 And Info.MandantNummer = 2 Then
                        PVAEinmalKz = True
                    End If
                    Exit Sub
                End If

                ' The position itself is always updated once, with a fixed date and zero amount.
                ' When staffelMieten holds entries, each entry then gets its own update with its
                ' own dates and new amount. This happens only if neither abort flag was set by the
                ' first update.
                If staffelMieten.Count = 0 Then

                    WsVoUpdaten(BeRow, vRow("SubVoPoNr"), vRow("SubVoPoMwstProzent"),
                              vRow("SubVoPoBisDatum"), #12/31/1899#, 0)
                Else

                    WsVoUpdaten(BeRow, vRow("SubVoPoNr"), vRow("SubVoPoMwstProzent"),
                              vRow("SubVoPoBisDatum"), #12/31/1899#, 0)

                    If abbruchWegenVoDatumInVergangenheit = False And FehlerEingetreten = False Then
                        For Each Staffelm In staffelMieten
                            WsVoUpdaten(BeRow, vRow("SubVoPoNr"), Staffelm.VoPoMwstProz, Staffelm.VoPoBisDatum,
                                                      Staffelm.VoPoAbDatum, Staffelm.NeuerBetrag)

                        Next
                    End If
                End If
                vRow = Nothing

                ' From here on in the special case, no further display rows are created.
                If Info.SAPExport And BeRow.Item("SubBnVorschreibArtSymbol") = 3 And Info.MandantNummer = 2 Then
                    PVAEinmalDruck = True
                End If


                ' Chooses which precomputed old/new pair to store, by PoArtKennz. The
                ' classification pair is then chosen by the cut percentage: kind 44 applies when
                ' it is 35, kind 45 when it is 45. A position matching none of these keeps 0 and
                ' 0.
                If Info.SAPExport And BeRow.Item("SubBnVorschreibArtSymbol") = 3 And Info.MandantNummer = 2 Then
                    Dim curAlteBetr As Decimal
                    Dim curNeueBetr As Decimal

                    curAlteBetr = 0
                    curNeueBetr = 0


                    If VoRow("PoArtKennz") = 1 And VoRow("SubVoPoNr") = 1 Then
                        curAlteBetr = curMieteALT
                        curNeueBetr = curMieteNeu

                    ElseIf VoRow("PoArtKennz") = 41 Then
                        curAlteBetr = curUstBetrMieteALT
                        curNeueBetr = curUstBetrMieteNeu

                    ElseIf VoRow("PoArtKennz") = 42 Then
                        curAlteBetr = curAbschlag30ALT
                        curNeueBetr = curAbschlag30

                    ElseIf VoRow("PoArtKennz") = 43 And VoRow("SubVoPoNr") = 4 Then
                        curAlteBetr = curJahresAbschl50ALT
                        curNeueBetr = curJahresAbschl50


                    End If
                    If BeRow.Item("SubBnKuerzungsproz") = 35 Then        'KZH
                        If VoRow("PoArtKennz") = 44 Then
                            curAlteBetr = curEinreihungALT
                            curNeueBetr = curEinreihung
                        End If
                    ElseIf BeRow.Item("SubBnKuerzungsproz") = 45 Then    'KZH ISVA
                        If VoRow("PoArtKennz") = 45 Then
                            curAlteBetr = curEinreihungALT
                            curNeueBetr = curEinreihung
                        End If
                    Else

                    End If

                    ' A new record is created by NeuerWsBrief2DatensatzSubBn if none exists for
                    ' object, unit and position number. Otherwise the existing record is
                    ' overwritten with the pair chosen above.
                    ExistiertIv2Satz = GetBeWertsBriefe2ObjBePoSubBn(BeRow("BeObjNr"), BeRow("BeBeNr"), VoRow("SubVoPoNr"))
                    If ExistiertIv2Satz Is Nothing Then
                        NeuerWsBrief2DatensatzSubBn(BeRow, OpSummen.EHBoWS, OpSummen.EHBoWS, VoRow, PoInfoKennz, #12/30/1899#, #12/30/1899#)
                    Else
                        dbMandant.ChangeDaten("UPDATE SubBeWertsBriefe2  " &
                                               "SET SubIv2PoBetragAlt = ?" &
                                               ", SubIv2PoBetragNeu = ?" &
                                               ", SubIv2PoMwstProzent = ?" &
                                               ", SubIv2PoIndexKennz = ?" &
                                               ", SubIv2PoArtKennz = ?" &
                                               ", SubIv2PoInfoKennz = ?" &
                                               ", SubIv2PoAbDatum = ?" &
                                               " WHERE SubIv2ObjNr = ?" &
                                               " AND SubIv2BeNr = ?" &
                                               " AND SubIv2PoNr = ?",
                                              New OleDbParameter() {
                                                  New OleDbParameter("@BetragAlt", curAlteBetr),
                                                  New OleDbParameter("@BetragNeu", curNeueBetr),
                                                  New OleDbParameter("@MwstProzent", CDec(VoRow("SubVoPoMwstProzent"))),
                                                  New OleDbParameter("@IndexKennz", VoRow("PoIndexKennz")),
                                                  New OleDbParameter("@ArtKennz", VoRow("PoArtKennz").ToString),
                                                  New OleDbParameter("@InfoKennz", PoInfoKennz),
                                                  New OleDbParameter("@AbDatum", CDate(VoRow("SubVoPoAbDatum"))),
                                                  New OleDbParameter("@ObjNr", BeRow.Item("BeObjNr")),
                                                  New OleDbParameter("@BeNr", BeRow.Item("BeBeNr")),
                                                  New OleDbParameter("@PoNr", VoRow("SubVoPoNr"))}
                                              )
                    End If
                Else
                    ' Outside the special case, unchanged amounts are not stored. A new record
                    ' also gets one extra record per staffelMieten entry, carrying that entry's
                    ' amounts and period. The update branch writes only the main amounts.
                    If PostenBetragAlt <> PostenBetragNeu Then
                        ExistiertIv2Satz = GetBeWertsBriefe2ObjBePoSubBn(BeRow("BeObjNr"), BeRow("BeBeNr"), VoRow("SubVoPoNr"))
                        If ExistiertIv2Satz Is Nothing Then
                            NeuerWsBrief2DatensatzSubBn(BeRow, PostenBetragAlt, PostenBetragNeu, VoRow, PoInfoKennz, #12/30/1899#, #12/30/1899#)
                            If staffelMieten.Count > 0 Then
                                For Each Staffelm In staffelMieten
                                    NeuerWsBrief2DatensatzSubBn(BeRow, Staffelm.AlterBetrag, Staffelm.NeuerBetrag, VoRow, PoInfoKennz, Staffelm.VoPoAbDatum, Staffelm.VoPoBisDatum)
                                Next
                            End If
                        Else
                            dbMandant.ChangeDaten("UPDATE SubBeWertsBriefe2  " &
                                                   "SET SubIv2PoBetragAlt = ?" &
                                                   ", SubIv2PoBetragNeu = ?" &
                                                   ", SubIv2PoMwstProzent = ?" &
                                                   ", SubIv2PoIndexKennz = ?" &
                                                   ", SubIv2PoArtKennz = ?" &
                                                   ", SubIv2PoInfoKennz = ?" &
                                                   ", SubIv2PoAbDatum = ?" &
                                                   " WHERE SubIv2ObjNr = ?" &
                                                   " AND SubIv2BeNr = ?" &
                                                   " AND SubIv2PoNr = ?",
                                                  New OleDbParameter() {
                                                      New OleDbParameter("@BetragAlt", PostenBetragAlt),
                                                      New OleDbParameter("@BetragNeu", PostenBetragNeu),
                                                      New OleDbParameter("@MwstProzent", CDec(VoRow("SubVoPoMwstProzent"))),
                                                      New OleDbParameter("@IndexKennz", VoRow("PoIndexKennz")),
                                                      New OleDbParameter("@ArtKennz", VoRow("PoArtKennz").ToString),
                                                      New OleDbParameter("@InfoKennz", PoInfoKennz),
                                                      New OleDbParameter("@AbDatum", CDate(VoRow("SubVoPoAbDatum"))),
                                                      New OleDbParameter("@ObjNr", BeRow.Item("BeObjNr")),
                                                      New OleDbParameter("@BeNr", BeRow.Item("BeBeNr")),
                                                      New OleDbParameter("@PoNr", VoRow("SubVoPoNr"))}
                                                  )
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Labels the error with this method's location before passing it to the shared
            ' handler.
            err.ProgrammName = "frmWertsicherung, in WsPostenverarbSubBn"
            err.VbStandardFehler(ex)
        End Try
    End Sub

#End Region

End Class
