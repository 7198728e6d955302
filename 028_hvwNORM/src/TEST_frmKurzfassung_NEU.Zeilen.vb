' Builds the cost-listing rows of a billing summary: each account record becomes one row in
' ÜbergabeTabelleAufstellungKosten with heading texts, a VAT label, the account amount and the
' party's share under the applicable allocation key. Kontenzeile is the per-row step for both
' general (KkDataAllg) and deviating (KkDataABW) allocation. AbweichendeAufteilung drives it over
' the deviating rows and closes each block with BlockSummenzeile. All routines share state through
' BnVar and ObjVar: previous-position markers, running sums (PosSumme, BlockSumme, RömSumme,
' ZwischenSummeBe) and the per-VAT-rate table. RechMwstProz_ermitteln must run before
' KontoUstTabEintrag, which reads BnVar.RechMwstProz.
Imports System.IO
Imports hvwZwInfo.zwInfo
Imports quariRa.quariRa
Imports hvwDBCon

Partial Public Class TEST_frmKurzfassung_NEU
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Appends one cost row for row KkCounter of KkDataAllg (AllgAufteilVerarb True) or KkDataABW
    ''' (False), updating the shared position markers, heading texts and running sums along the way.
    ''' </summary>
    Private Sub Kontenzeile(BeRow As DataRow, AllgAufteilVerarb As Boolean, KkCounter As Long)
        Try

            Dim KkDataRow As DataRow
            Dim KkDataZeile As DataRow
            Dim BkBlockPosDataZeile() As DataRow

            Dim SollBetrag As Decimal
            Dim HabenBetrag As Decimal
            Dim KontoText As String
            Dim KontoNr As String
            Dim Betrag As Decimal
            Dim UstProz As String

            ' General branch: the block key is always ObjVar.AllgSchlPos, and APos3 is recorded
            ' from the row.
            If AllgAufteilVerarb Then
                KkDataRow = KkDataAllg.Rows(KkCounter)
                BnVar.APos1 = KkDataRow("KontoÖNORMAbrPos_I_II_III")
                BnVar.APos2 = KkDataRow("KontoÖNORMAbrPos_ABC")
                BnVar.APos3 = KkDataRow("KontoBkBlockPos")
                KontoText = KkDataRow("Kontobezeichnung")
                KontoNr = KkDataRow("bukontonr")
                If IsDBNull(KkDataRow("S")) Then SollBetrag = 0 Else SollBetrag = KkDataRow("S")
                If IsDBNull(KkDataRow("H")) Then HabenBetrag = 0 Else HabenBetrag = KkDataRow("H")
                ' Net amount is credit minus debit, with missing values as zero, e.g. S = 150, H =
                ' 0 gives Betrag = -150.
                Betrag = HabenBetrag - SollBetrag
                UstProz = KkDataRow("KontoAbrUstproz")
                BlockSchlPos = ObjVar.AllgSchlPos
                KkDataRow = Nothing

            Else
                ' Deviating branch: the block key comes from KkBlockDataABW for the row's block
                ' position.
                KkDataZeile = KkDataABW.Rows(KkCounter)
                BnVar.APos1 = KkDataZeile("KontoÖNORMAbrPos_I_II_III")
                BnVar.APos2 = KkDataZeile("KontoÖNORMAbrPos_ABC")
                KontoText = KkDataZeile("Kontobezeichnung")
                KontoNr = KkDataZeile("bukontonr")
                If IsDBNull(KkDataZeile("S")) Then SollBetrag = 0 Else SollBetrag = KkDataZeile("S")
                If IsDBNull(KkDataZeile("H")) Then HabenBetrag = 0 Else HabenBetrag = KkDataZeile("H")
                Betrag = HabenBetrag - SollBetrag
                UstProz = KkDataZeile("KontoAbrUstproz")
                BkBlockPosDataZeile = KkBlockDataABW.Select("BkBlockPos = " & KkDataZeile("KontoBkBlockPos"))
                ' With no matching block entry, BlockPosFehlerABW is called and BlockSchlPos keeps
                ' the value left by the previous row.
                If BkBlockPosDataZeile.Length = 0 Then
                    BlockPosFehlerABW(SollBetrag, HabenBetrag, KkDataZeile("KontoBkBlockPos"), KkDataABW.Rows(KkCounter))
                Else
                    BlockSchlPos = BkBlockPosDataZeile(0).Item("BkBlockSchlPos")
                End If
                KkDataZeile = Nothing
            End If
            ' In general processing, accounts of kind Abgabe are left out entirely for
            ' AbgabenUnbezahlt parties: no row and no sums. BnVar.APos1/APos2 have already been
            ' overwritten at this point.
            If AllgAufteilVerarb Then
                If BeRow.Item("BeTypus") = Typen.AbgabenUnbezahlt Then
                    If KkDataAllg.Rows(KkCounter).Item("KontoÖNORMAbrKontenArt") = enBK.Abgabe Then Exit Sub
                End If
            End If

            Dim DtRows() As DataRow
            ' A change of ABC position closes the previous one. In deviating mode PosSummenzeile
            ' books its totals if rows were written; in general mode only the row counter is
            ' reset.
            If BnVar.APos2 <> BnVar.VorigeApos2 Then
                BnVar.VorigeApos2 = BnVar.APos2
                If BnVar.ZeilenAnz > 0 Then
                    If Not AllgAufteilVerarb Then
                        PosSummenzeile(AllgAufteilVerarb)
                    End If
                    BnVar.ZeilenAnz = 0
                End If
                If AllgAufteilVerarb Then
                    ' Only general rows get an ABC heading text, with a placeholder if none is
                    ' found. Deviating rows get an empty text.
                    DtRows = BkPosData.Select("AbrposBkPos1 = " & BnVar.APos1 & " And AbrPosBkPos2 = " & BnVar.APos2)
                    If DtRows.Length = 0 Then
                        BnVar.ABCPos2 = "ABC-Pos nicht gefunden"
                    Else
                        BnVar.ABCPos2 = DtRows(0).Item("AbrPosBkPosText")
                    End If
                Else
                    BnVar.ABCPos2 = ""
                End If
            End If

            'an dieser Stelle wird unterschieden, ob durch einen neuen Block-Schlüsselpos eine neue Block-Kopfzeile gedruckt wird
            If AllgAufteilVerarb Then
                With KkDataAllg.Rows(KkCounter)
                    ' A new block position refreshes BnVar.BkBlockPosText before the row below
                    ' copies it. AbweichendeAufteilung's start value of 999999 forces this on the
                    ' first row.
                    If .Item("KontoBkBlockPos") <> BnVar.vorigeKontoBkBlockPos Then
                        BnVar.vorigeKontoBkBlockPos = .Item("KontoBkBlockPos")
                        BlockÜberschrZeile(AllgAufteilVerarb, KkCounter)
                    End If
                End With
            Else
                With KkDataABW.Rows(KkCounter)
                    If .Item("KontoBkBlockPos") <> BnVar.vorigeKontoBkBlockPos Then
                        BnVar.vorigeKontoBkBlockPos = .Item("KontoBkBlockPos")
                        BlockÜberschrZeile(AllgAufteilVerarb, KkCounter)
                    End If
                End With
            End If

            BnVar.ZeilenAnz = BnVar.ZeilenAnz + 1
            Dim objZeile As DataRow
            objZeile = ÜbergabeTabelleAufstellungKosten.NewRow
            With objZeile
                .Item("EDVNr") = EdvNr
                .Item("RömPos1") = BnVar.RömPos1
                .Item("AbcPos2") = BnVar.ABCPos2
                .Item("BkBlockText") = BnVar.BkBlockPosText
                .Item("KontoText") = KontoText
                .Item("KontoNr") = KontoNr

                ' UstProz is converted to Decimal on the call. The call sets BnVar.RechMwstProz,
                ' which both the label below and KontoUstTabEintrag read.
                RechMwstProz_ermitteln(AbrBisDatum, UstProz)
                ' Plain rates give "-NN-" (10 → "-10-"). Codes 900/910/920 give
                ' "Be00"/"Be10"/"Be20".
                Select Case BnVar.RechMwstProz
                    Case 0, 10, Is = 20
                        .Item("Ust") = "-" & Format(BnVar.RechMwstProz, "00") & "-"
                    Case Is = 900
                        .Item("Ust") = "Be00"
                    Case Is = 910
                        .Item("Ust") = "Be10"
                    Case Is = 920
                        .Item("Ust") = "Be20"
                    Case Else
                        .Item("Ust") = "-" & Format(BnVar.RechMwstProz, "00") & "-"
                End Select

                ' PosSumme collects every row. BlockSumme collects deviating rows only.
                BnVar.PosSumme = BnVar.PosSumme + Betrag
                If AllgAufteilVerarb = False Then
                    BnVar.BlockSumme = BnVar.BlockSumme + Betrag
                End If
                ' Must run before the share columns below, because it sets
                ' BnVar.SchlüsselBetragIhrAnteil.
                KontoUstTabEintrag(BlockSchlPos, AllgAufteilVerarb, Betrag)

                .Item("ObjGes") = Betrag

                ' For deviating rows with a key, the key's index is searched from 0. If found and
                ' its total parses, the row gets that total and a rounded share, then jumps past
                ' the general total.
                If AllgAufteilVerarb = False And BlockSchlPos > 0 Then
                    Dim AktSchlPos As Integer
                    Dim posIndex As Integer = -1
                    For AktSchlPos = 0 To ObjVar.TabSchlPos.Length - 1
                        If ObjVar.TabSchlPos(AktSchlPos) = BlockSchlPos Then
                            posIndex = AktSchlPos
                            Exit For
                        End If
                    Next

                    If posIndex >= 0 Then
                        'Aufteilung erfolgt nach Block-Pos, Objekt-Gesamtanteil eventuell durch Differenzierung vorgegeben
                        If Not IsNothing(ObjVar.TabSchlSumme(posIndex)) Then
                            Dim ObjGesamtAnteil As Decimal
                            If Decimal.TryParse(ObjVar.TabSchlSumme(posIndex), ObjGesamtAnteil) Then
                                .Item("ObjGesAnteil") = ObjGesamtAnteil
                                Try
                                    ' Share = amount times the party's key value over the key
                                    ' total, e.g. 300 × 25 / 100 = 75.00.
                                    ObjGesamtAnteil = Math.Round(Betrag * (BnVar.SchlüsselBetragIhrAnteil / ObjVar.TabSchlSumme(posIndex)), 2)
                                Catch ex As Exception
                                    If ex.Message.IndexOf("Division") <> 0 Then
                                        ObjGesamtAnteil = 0
                                    End If
                                End Try
                                .Item("IhrAnteilBetrag") = ObjGesamtAnteil

                                GoTo ende
                            End If
                        End If
                    End If
                End If

                ' Fallback for rows that did not take the key path: the object total of the
                ' general key.
                .Item("ObjGesAnteil") = ObjVar.AllgSchlSumme
ende:
                .Item("IhrAnteil") = BnVar.SchlüsselBetragIhrAnteil

                ' General rows get an unrounded share, e.g. -200 × 30 / 600 = -10. A zero key
                ' total makes the Decimal division throw, and the catch yields 0. Deviating rows
                ' that skipped the key path get no IhrAnteilBetrag.
                If AllgAufteilVerarb = True Then
                    Dim BeAnteilImBetrag As Decimal
                    BeAnteilImBetrag = 0
                    Try
                        BeAnteilImBetrag = Betrag * (BnVar.SchlüsselBetragIhrAnteil / ObjVar.AllgSchlSumme)
                    Catch ex As Exception
                        BeAnteilImBetrag = 0
                    End Try
                    .Item("IhrAnteilBetrag") = BeAnteilImBetrag
                End If

            End With
            ÜbergabeTabelleAufstellungKosten.Rows.Add(objZeile)

        Catch ex As Exception
            ' Errors are reported with the routine name. A failure before Rows.Add means the row
            ' is not written.
            err.ProgrammName = "frmKurzfassung, in KontenZeile"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets the roman-numeral heading text: the BkPosData row with the current APos1 and second
    ''' position 0, or a placeholder if absent.
    ''' </summary>
    Private Sub RömÜberschrZeile()
        Try
            Dim DtRows() As DataRow
            DtRows = BkPosData.Select("AbrposBkPos1 = " & BnVar.APos1 & " AND AbrposBkPos2 = 0")
            If DtRows.Length = 0 Then
                BnVar.RömPos1 = "Römische-Pos nicht gefunden"
            Else
                BnVar.RömPos1 = DtRows(0).Item("AbrPosBkPosText")
            End If

        Catch ex As Exception
            err.ProgrammName = "frmKurzfassung, in RömÜberschrZeile"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Computes the party's share of Betr under BlockSchlPos and adds it to the first matching or
    ''' free slot of the per-VAT-rate totals.
    ''' </summary>
    Private Sub KontoUstTabEintrag(BlockSchlPos As String, AllgAufteilVerarb As Boolean, Betr As Decimal)
        Try
            Dim I As Integer
            Dim SchlSumme As Decimal
            '-----------------------

            'Evtl. tauchen Objekte auf, die eine Null-Summe aufweisen, dann rechnen wir einfach weiter, der auszuweisende Schlüssel-Betrag ist Null
            If BlockSchlPos = ObjVar.AllgSchlPos Then
                SchlSumme = ObjVar.AllgSchlSumme
                BnVar.SchlüsselBetragIhrAnteil = BnVar.AllgBeEinzelSchlüssel
            Else
                For I = 1 To 100
                    If ObjVar.TabSchlPos(I) = BlockSchlPos Then
                        SchlSumme = ObjVar.TabSchlSumme(I)
                        Exit For
                    End If
                Next

                ObjVar.SchlüsselPos = BlockSchlPos
                BnVar.SchlüsselBetragIhrAnteil = GetBeSchlBetrag() 'wird sowohl für die Spaltenausgabe Ihr Anteil als auch für die Betragsberechnung benötigt (BeAnteiligerBetrag)
            End If

            If SchlSumme = 0 Then
                BnVar.BeAnteiligerBetrag = 0

            Else
                ' General shares stay unrounded. Deviating shares are rounded through a "0.00"
                ' string, e.g. 100 × 1 / 3 gives 33.33 instead of 33.333….
                If AllgAufteilVerarb Then
                    BnVar.BeAnteiligerBetrag = Betr * BnVar.SchlüsselBetragIhrAnteil / SchlSumme
                Else
                    BnVar.BeAnteiligerBetrag = Format(Betr * BnVar.SchlüsselBetragIhrAnteil / SchlSumme, "0.00")
                End If
            End If

            Dim s As String
            ' Ten slots. A slot holding 999 is free and gets claimed for the rate. Codes
            ' 900/910/920 fold into 0/10/20, so "Be10" and "-10-" amounts share a slot. If all
            ' slots hold other rates, the amount is not booked.
            For I = 0 To 9
                Select Case BnVar.RechMwstProz
                    Case 0, 10, Is = 20
                        s = BnVar.RechMwstProz
                    Case Is = 900
                        s = 0
                    Case Is = 910
                        s = 10
                    Case Is = 920
                        s = 20
                    Case Else
                        s = BnVar.RechMwstProz
                End Select

                If BnVar.TabMwstProz(I) = s Then
                    BnVar.TabMwstGesamtAufwBeAnteilSumme(I) = BnVar.TabMwstGesamtAufwBeAnteilSumme(I) + BnVar.BeAnteiligerBetrag
                    Exit For
                ElseIf BnVar.TabMwstProz(I) = 999 Then
                    Select Case BnVar.RechMwstProz
                        Case 0, 10, Is = 20
                            s = BnVar.RechMwstProz
                        Case Is = 900
                            s = 0
                        Case Is = 910
                            s = 10
                        Case Is = 920
                            s = 20
                        Case Else
                            s = BnVar.RechMwstProz
                    End Select

                    BnVar.TabMwstProz(I) = s
                    BnVar.TabMwstGesamtAufwBeAnteilSumme(I) = BnVar.BeAnteiligerBetrag
                    Exit For
                End If
            Next I

        Catch ex As Exception
            err.ProgrammName = "frmKurzfassung, in KontoUstTabEintrag"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sets BnVar.RechMwstProz from the account's code and, for the categories 0/10/20, the actual
    ''' rate valid on datum in BnVar.varRechMwstProz.
    ''' </summary>
    Private Sub RechMwstProz_ermitteln(datum As Date, CheckPoMwstProz As Decimal)
        Try
            ' Rates are read from the database once per form and then reused via the
            ' SaetzeVonDBHolen flag.
            If Not SaetzeVonDBHolen Then
                MwstSaetze = funktionen.MwstSaetzeFromDB(Info)
                SaetzeVonDBHolen = True
            End If

            Dim I As Integer

            ' Code 98 means 0 if the party's rate is 0, else 20. Code 99 takes the party's rate.
            ' Any other value is used as is.
            Select Case CheckPoMwstProz
                Case Is = 98
                    BnVar.RechMwstProz = IIf(BnVar.BnMwstProz = 0, 0, 20)
                Case Is = 99
                    BnVar.RechMwstProz = BnVar.BnMwstProz
                Case Else
                    BnVar.RechMwstProz = CheckPoMwstProz
            End Select

            ' The first entry in array order whose ValidFrom lies strictly before datum wins. If
            ' none qualifies, MWSTsatz keeps its earlier values.
            For I = 0 To UBound(MwstSaetze)
                If datum > MwstSaetze(I).ValidFrom Then
                    MWSTsatz(0) = MwstSaetze(I).Satz(0)
                    MWSTsatz(1) = MwstSaetze(I).Satz(1)
                    MWSTsatz(2) = MwstSaetze(I).Satz(2)
                    Exit For
                End If
            Next I

            ' Codes outside 0/10/20, such as 900–920, leave varRechMwstProz at its previous value.
            Select Case BnVar.RechMwstProz
                Case Is = 0
                    BnVar.varRechMwstProz = MWSTsatz(0)
                Case Is = 10
                    BnVar.varRechMwstProz = MWSTsatz(1)
                Case Is = 20
                    BnVar.varRechMwstProz = MWSTsatz(2)
                Case Else
                    'Nun ja, was immer hier gefunden wird, bleibt unverändert
            End Select

        Catch ex As Exception
            err.ProgrammName = "frmKurzfassung, in RechMwstProz_ermitteln"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the block heading text for the current row's block position with a database query on
    ''' each block change, with a placeholder if not found.
    ''' </summary>
    Private Sub BlockÜberschrZeile(AllgAufteilVerarb As Boolean, KkCounter As Long)
        Try
            Dim BkBlockPos As Integer

            If AllgAufteilVerarb Then
                BkBlockPos = KkDataAllg.Rows(KkCounter)("KontoBkBlockPos")
            Else
                BkBlockPos = KkDataABW.Rows(KkCounter)("KontoBkBlockPos")
            End If

            BKBlockPosData = BkBlockPosCon.abfrageAusführen("SELECT BkBlockText from AbrPosBkBlöcke WHERE BkBlockPos = " & BkBlockPos)
            If BKBlockPosData.Rows.Count = 0 Then
                BnVar.BkBlockPosText = "Block-Pos nicht gefunden"
            Else
                With BKBlockPosData.Rows(0)
                    BnVar.BkBlockPosText = .Item("BkBlockText")
                End With
            End If

        Catch ex As Exception
            err.ProgrammName = "frmKurzfassung, in BlockÜberschrZeile"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Deviating accounts are processed only if any exist. The subtotal is set only when both
    ''' general and deviating accounts are present.
    ''' </summary>
    Private Sub KostenAbweichAufteilung(BeRow As DataRow)
        If ObjVar.AnzKontenAbwAuft > 0 Then
            AbweichendeAufteilung(BeRow)
        End If

        If ObjVar.AnzKontenAbwAuft = 0 Or ObjVar.AnzKontenAllgAuft = 0 Then
        Else
            ZwischenSummenzeile()
        End If
    End Sub

    ''' <summary>
    ''' Walks KkDataABW from its first row, writing a row per non-zero account and closing each
    ''' block when the next row's block position differs or the data ends.
    ''' </summary>
    Private Sub AbweichendeAufteilung(BeRow As DataRow)

        Try
            Dim SollBetrag As Decimal
            Dim HabenBetrag As Decimal
            Dim Betrag As Decimal
            Dim KkCounter As Long = 0
            Dim x As Boolean = False

            x = False
            ' 999999 markers make the first row count as a new ABC position and a new block. Sums
            ' start at zero.
            BnVar.VorigeApos2 = 999999
            BnVar.vorigeKontoBkBlockPos = 999999
            BnVar.ZeilenAnz = 0
            BnVar.PosSumme = 0
            BnVar.RömSumme = 0
            BnVar.BlockSumme = 0
            BnVar.VerarbPos2 = "000999"
            ' The limit is 200 followed by "000999". Row keys are formed the same way, e.g. Pos1
            ' 1, ABC 5 gives "1" & "000005".
            BnVar.VerarbPos1Pos2 = 200 & BnVar.VerarbPos2

            ' Reads row 0, so at least one deviating row is required. KostenAbweichAufteilung
            ' ensures this through AnzKontenAbwAuft.
            With KkDataABW.Rows(0)
                BnVar.APos1 = .Item("KontoÖNORMAbrPos_I_II_III")
                RömÜberschrZeile()
                BnVar.VerglPos2 = Format(.Item("KontoÖNORMAbrPos_ABC"), "000000")
                BnVar.VerglPos1Pos2 = .Item("KontoÖNORMAbrPos_I_II_III") & BnVar.VerglPos2
            End With

            Do While x = False And BnVar.VerglPos1Pos2 <= BnVar.VerarbPos1Pos2
                With KkDataABW.Rows(KkCounter)
                    If IsDBNull(.Item("S")) Then SollBetrag = 0 Else SollBetrag = .Item("S")
                    If IsDBNull(.Item("H")) Then HabenBetrag = 0 Else HabenBetrag = .Item("H")
                    ' Only used to skip zero-balance rows. The skipped row still advances the
                    ' counter and runs the block-end check.
                    Betrag = SollBetrag - HabenBetrag

                    If Betrag = 0 Then
                        GoTo NächsterSatz
                    End If

                    Kontenzeile(BeRow, False, KkCounter)
NächsterSatz:
                    KkCounter = KkCounter + 1
                    ' The block closes after the last row or when the next row's block position
                    ' differs from the last one written by Kontenzeile.
                    If KkCounter = KkDataABW.Rows.Count Then
                        BlockSummenzeile(False)
                    Else
                        With KkDataABW.Rows(KkCounter)
                            If .Item("KontoBkBlockPos") <> BnVar.vorigeKontoBkBlockPos Then
                                BlockSummenzeile(False)
                            End If
                        End With
                    End If
                    ' Lets the form process pending window messages during long runs.
                    System.Windows.Forms.Application.DoEvents()

                    If KkCounter = KkDataABW.Rows.Count Then
                        x = True
                    Else
                        BnVar.VerglPos2 = Format(KkDataABW.Rows(KkCounter).Item("KontoÖNORMAbrPos_ABC"), "000000")
                        BnVar.VerglPos1Pos2 = KkDataABW.Rows(KkCounter).Item("KontoÖNORMAbrPos_I_II_III") & BnVar.VerglPos2
                    End If
                End With
            Loop

        Catch ex As Exception
            err.ProgrammName = "frmKurzfassung, in AbweichendeAufteilung"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Formats an amount with thousands grouping and 0 to 4 decimals. Other counts fall back to 2.
    ''' Separators follow the current culture.
    ''' </summary>
    Private Function AnzDezimalenFormatieren(AnzDezimalen As Integer, Betr As Decimal) As String

        Dim x As String = ""
        Select Case AnzDezimalen
            Case 2
                x = Format(Betr, "#,##0.00")
            Case 3
                x = Format(Betr, "#,##0.000")
            Case 4
                x = Format(Betr, "#,##0.0000")
            Case 1
                x = Format(Betr, "#,##0.0")
            Case 0
                x = Format(Betr, "#,##0")
            Case Else
                x = Format(Betr, "#,##0.00")
        End Select
        Return x
    End Function

    ''' <summary>
    ''' In general mode, books the party's share of RömSumme under the object's general key into
    ''' ZwischenSummeBe, e.g. 1000 × 50 / 1000 = 50.00. PosSumme is cleared in either mode.
    ''' </summary>
    Private Sub RömSummenzeile(AllgAufteilVerarb As Boolean)
        Dim GesAufSchlSumme As Decimal = 0
        Dim BeSchlSumme As Decimal = 0
        BnVar.PosSumme = 0

        If AllgAufteilVerarb Then
            GesAufSchlSumme = ObjVar.AllgSchlSumme
            ObjVar.SchlüsselPos = ObjData.Rows(0).Item("ObjAllgAufteilSchlNr")
            BeSchlSumme = GetBeSchlBetrag()
            If GesAufSchlSumme = 0 Then
                BnVar.BeAnteiligerBetrag = 0
            Else
                BnVar.BeAnteiligerBetrag = Format(BnVar.RömSumme * BeSchlSumme / GesAufSchlSumme, "0.00")
            End If

            BnVar.ZwischenSummeBe = BnVar.ZwischenSummeBe + BnVar.BeAnteiligerBetrag
        End If
    End Sub

    ''' <summary>
    ''' In deviating mode, books the party's rounded share of PosSumme under the current
    ''' BlockSchlPos into ZwischenSummeBe. In both modes, it then moves PosSumme into RömSumme.
    ''' </summary>
    Private Sub PosSummenzeile(AllgAufteilVerarb As Boolean)
        Dim AllgSchlSumme As Decimal = 0

        If AllgAufteilVerarb Then
        Else
            Dim I As Integer
            For I = 1 To 100
                If ObjVar.TabSchlPos(I) = BlockSchlPos Then
                    AllgSchlSumme = ObjVar.TabSchlSumme(I)
                    I = 101
                End If
            Next
            'rechnerisch nicht ganz einwandfrei, da die Multiplikaiton und Division von noch gerundeter Mwst-Anteilssumme erfolgt

            ObjVar.SchlüsselPos = BlockSchlPos
            Dim BeSchlSumme As Decimal = GetBeSchlBetrag()
            If AllgSchlSumme = 0 Then
                BnVar.BeAnteiligerBetrag = 0
            Else
                BnVar.BeAnteiligerBetrag = Format(BnVar.PosSumme * BeSchlSumme / AllgSchlSumme, "0.00")
            End If

            BnVar.ZwischenSummeBe = BnVar.ZwischenSummeBe + BnVar.BeAnteiligerBetrag
        End If

        BnVar.RömSumme = BnVar.RömSumme + BnVar.PosSumme
        BnVar.PosSumme = 0


    End Sub

    ''' <summary>
    ''' Same booking as PosSummenzeile for the block's pending position amount, and also clears
    ''' BlockSumme for the next block.
    ''' </summary>
    Private Sub BlockSummenzeile(AllgAufteilVerarb As Boolean)
        Dim AllgSchlSumme As Decimal = 0
        Dim BeSchlSumme As Decimal = 0

        If AllgAufteilVerarb Then
        Else
            Dim I As Integer
            For I = 1 To 100
                If ObjVar.TabSchlPos(I) = BlockSchlPos Then
                    AllgSchlSumme = ObjVar.TabSchlSumme(I)
                    I = 101
                End If
            Next
            ObjVar.SchlüsselPos = BlockSchlPos
            BeSchlSumme = GetBeSchlBetrag()
            If AllgSchlSumme = 0 Then
                BnVar.BeAnteiligerBetrag = 0
            Else
                BnVar.BeAnteiligerBetrag = Format(BnVar.PosSumme * BeSchlSumme / AllgSchlSumme, "0.00")
            End If

            BnVar.ZwischenSummeBe = BnVar.ZwischenSummeBe + BnVar.BeAnteiligerBetrag
        End If
        BnVar.RömSumme = BnVar.RömSumme + BnVar.PosSumme
        BnVar.PosSumme = 0
        BnVar.BlockSumme = 0
    End Sub

    ''' <summary>
    ''' Takes the accumulated party share as the overall expense total and clears the pending
    ''' position sum.
    ''' </summary>
    Private Sub ZwischenSummenzeile()
        BnVar.PosSumme = 0
        BnVar.GesamtAufwandSumme = BnVar.ZwischenSummeBe
    End Sub

    ''' <summary>
    ''' Writes every transfer table's columns out for inspection, but only when a fixed local test
    ''' directory exists. Otherwise it does nothing.
    ''' </summary>
    Private Sub GibAlleTabellenAus()

        If Directory.Exists("D:\HVW\Datenbanken\HVWDAT.PRIROVIO\textTests\") = False Then Exit Sub

        GibAlleSpaltenAus(ÜbergabeTabelleBasis)
        GibAlleSpaltenAus(ÜbergabeTabelleAufteilungSchlüssel)
        GibAlleSpaltenAus(ÜbergabeTabelleAufstellungKosten)
        GibAlleSpaltenAus(ÜbergabeTabelleGesamtAufwand)
        GibAlleSpaltenAus(ÜbergabeTabelleAkontoVorschreibung)
        GibAlleSpaltenAus(ÜbergabeTabelleGutschrift)
        GibAlleSpaltenAus(ÜbergabeTabelleErgebnisUstBasen)

    End Sub

End Class
