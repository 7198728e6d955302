' Builds the year-2009 tax table for one object from the account rows in KkData and derives the
' totals that later output reads from shared form fields. Each row's KontoSaldo is added into
' UstTab at the index given by its kontovoranmpos. Some positions are sign-flipped, and tax-free
' positions are also collected in UStFrei. Per-rate tax amounts are then computed into UstTab1 and
' combined into the sums, ending in position 95. If that result is negative, the user is asked
' whether to apply the surplus, which sets ueberschuss.
Imports JetOleDb
Imports combit.ListLabel24
Imports System.Math

Imports quariRa.S
Imports quariRa.X

Partial Public Class frmSteuer
    Inherits quariRa.hvwStandardForm


    ''' <summary>
    ''' Pr_ObjNr is used only in the surplus prompt. Any error, such as a kontovoranmpos above 100,
    ''' is caught and reported through err rather than thrown to the caller.
    ''' </summary>
    Public Sub TabelleBefüllen_2009(ByVal Pr_ObjNr As String)

        Try
            ' Every shared total is cleared so that a second call does not add onto the previous
            ' object's figures.
            UstTab = Nothing
            UstTab1 = Nothing
            UStFrei = Nothing
            UStSumme1 = 0.0@
            UstFreiGesamt = 0.0@

            UStSumme2 = 0.0@
            UStSummeAbzug = 0.0@
            UStSumme3Ueb = 0.0@
            'vorher Jahreserklärung USTSumme3Ueb als Endbetrag von UStSumme3UebBeMess
            UStSumme3UebBas = 0.0@
            UstSumme3UebBemes = 0.0@
            UStSumme4Stfrei = 0.0@
            UStSumme5VST = 0.0@
            ÜbertragMwst = 0.0@
            GesamtBemess = 0.0@
            USTSummeInner = 0.0@
            USTSummeInnerBemes = 0.0@

            ' UstTab and UstTab1 have 101 slots, indices 0 to 100. UStFrei has 61 slots, which
            ' covers the tax-free positions 11 to 20.
            ReDim UstTab(100)
            ReDim UstTab1(100)
            ReDim UStFrei(60)
            'ab 01.07.02
            Dim MwSt16 As Integer

            ' These values are percentages: each tax line below multiplies a base by one of them
            ' and divides by 100.
            MwSt16 = 20
            'Beträge
            Dim MwSt7 As Integer
            MwSt7 = 10

            'ab 01.04.84
            Dim MwSt13 As Integer
            MwSt13 = 12
            'ab 01.07.98
            Dim MwSt15 As Integer
            MwSt15 = 19
            'Beträge
            Dim MwSt5 As Integer
            MwSt5 = 10
            Dim MwSt10 As Integer
            MwSt10 = 8

            ' Each saldo goes through Format "#0.00" before it is added, so amounts are rounded to
            ' two decimals as they accumulate.
            For Each EinzlDataRow As DataRow In KkData.Rows
                With EinzlDataRow
                    ' The two annual-declaration list types use the first branch and all other
                    ' list types use the second. The two branches differ only in how positions 97
                    ' and 98 are handled.
                    If ListenArt = frmSteuer.Art.JahreserklKontendetailListe Or ListenArt = frmSteuer.Art.JahreserklListendruck Then
                        ' Positions 27 and 28 also total into 60, and in the Else part below they
                        ' are kept in their own slots as well.
                        If (.Item("kontovoranmpos") = 27 Or .Item("kontovoranmpos") = 28) Then  ' Betriebseinnahmen
                            UstTab(60) = UstTab(60) + Format(.Item("KontoSaldo"), "#0.00")
                        End If

                        ' A position-96 saldo is added to both 60 and 62. Because the input-tax
                        ' sum adds 60 and subtracts 62, the two cancel there.
                        If .Item("kontovoranmpos") = 96 Then  'Pfaendung
                            UstTab(60) = UstTab(60) + Format(.Item("KontoSaldo"), "#0.00")
                            UstTab(62) = UstTab(62) + Format(.Item("KontoSaldo"), "#0.00")
                        End If

                        'Umsätze anderer als der oben angeführten Wirtschaftsgüter
                        If (.Item("kontovoranmpos") = 1 Or .Item("kontovoranmpos") = 52 Or .Item("kontovoranmpos") = 56 _
                             Or .Item("kontovoranmpos") = 66 Or .Item("kontovoranmpos") = 48 Or .Item("kontovoranmpos") = 44 _
                             Or .Item("kontovoranmpos") = 32 Or .Item("kontovoranmpos") = 88 Or .Item("kontovoranmpos") = 90 _
                             Or (.Item("kontovoranmpos") >= 21 And .Item("kontovoranmpos") <= 26) _
                             Or (.Item("kontovoranmpos") >= 29 And .Item("kontovoranmpos") <= 38) _
                             Or (.Item("kontovoranmpos") >= 11 And .Item("kontovoranmpos") <= 20) _
                             Or (.Item("kontovoranmpos") >= 70 And .Item("kontovoranmpos") <= 77)) Then 'HV-Entgelte

                            'VStSpalte negativ
                            UstTab(.Item("kontovoranmpos")) = UstTab(.Item("kontovoranmpos")) + Format(-.Item("KontoSaldo"), "#0.00")
                        Else
                            ' In the annual lists, positions 97 and 98 are skipped entirely, so
                            ' their slots stay empty and the tax computed for them later is 0.
                            If (.Item("kontovoranmpos") < 97) Or (.Item("kontovoranmpos") > 98) Then
                                UstTab(.Item("kontovoranmpos")) = UstTab(.Item("kontovoranmpos")) + Format(.Item("KontoSaldo"), "#0.00")
                            End If
                        End If
                    Else
                        If (.Item("kontovoranmpos") = 27 Or .Item("kontovoranmpos") = 28) Then  ' Betriebseinnahmen
                            UstTab(60) = UstTab(60) + Format(.Item("KontoSaldo"), "#0.00")
                        End If

                        If .Item("kontovoranmpos") = 96 Then  'Pfaendung
                            UstTab(60) = UstTab(60) + Format(.Item("KontoSaldo"), "#0.00")
                            UstTab(62) = UstTab(62) + Format(.Item("KontoSaldo"), "#0.00")
                        End If

                        ' In the other lists, 97 and 98 are negated together with the revenue
                        ' positions.
                        If (.Item("kontovoranmpos") = 1 Or .Item("kontovoranmpos") = 52 Or .Item("kontovoranmpos") = 56 _
                             Or .Item("kontovoranmpos") = 66 Or .Item("kontovoranmpos") = 48 Or .Item("kontovoranmpos") = 44 _
                             Or .Item("kontovoranmpos") = 32 Or .Item("kontovoranmpos") = 88 Or .Item("kontovoranmpos") = 90 _
                             Or .Item("kontovoranmpos") = 97 Or .Item("kontovoranmpos") = 98 _
                             Or (.Item("kontovoranmpos") >= 21 And .Item("kontovoranmpos") <= 26) _
                             Or (.Item("kontovoranmpos") >= 29 And .Item("kontovoranmpos") <= 38) _
                             Or (.Item("kontovoranmpos") >= 11 And .Item("kontovoranmpos") <= 20) _
                             Or (.Item("kontovoranmpos") >= 70 And .Item("kontovoranmpos") <= 77)) Then 'HV-Entgelte

                            'VStSpalte negativ
                            UstTab(.Item("kontovoranmpos")) = UstTab(.Item("kontovoranmpos")) + Format(-.Item("KontoSaldo"), "#0.00")
                        Else
                            UstTab(.Item("kontovoranmpos")) = UstTab(.Item("kontovoranmpos")) + Format(.Item("KontoSaldo"), "#0.00")
                        End If
                    End If
                    ' The tax-free range is accumulated both per position and as one grand total,
                    ' independent of the list type.
                    If .Item("kontovoranmpos") >= 11 And .Item("kontovoranmpos") <= 20 Then 'steuerfrei
                        UStFrei(.Item("kontovoranmpos")) = UStFrei(.Item("kontovoranmpos")) + Format(.Item("KontoSaldo"), "#0.00")
                        UstFreiGesamt = UstFreiGesamt + Format(.Item("KontoSaldo"), "#0.00")
                    End If
                End With
            Next

            ' Rounding adds 0.0051 and then truncates to cents. For example, a base of 1234.56 at
            ' 20 gives 246.912 + 0.0051 = 246.9171, then 24691.71, then Int gives 24691, so the
            ' result is 246.91.
            UstTab1(22) = CDec(Int(((UstTab(22) * MwSt16 / 100) + 0.0051) * 100) / 100)
            UstTab1(29) = CDec(Int(((UstTab(29) * MwSt7 / 100) + 0.0051) * 100) / 100)
            UstTab1(25) = CDec(Int(((UstTab(25) * MwSt13 / 100) + 0.0051) * 100) / 100)
            UstTab1(37) = CDec(Int(((UstTab(37) * MwSt15 / 100) + 0.0051) * 100) / 100)
            UstTab1(52) = CDec(Int(((UstTab(52) * MwSt5 / 100) + 0.0051) * 100) / 100)
            '8%
            UstTab1(38) = CDec(Int(((UstTab(38) * MwSt10 / 100) + 0.0051) * 100) / 100)
            'Im Inland nicht steuerbar nachl. Lieferungen
            UstTab1(97) = CDec(Int(((UstTab(97) * MwSt16 / 100) + 0.0051) * 100) / 100)
            UstTab1(98) = CDec(Int(((UstTab(98) * MwSt7 / 100) + 0.0051) * 100) / 100)
            'Summe 3 ÜW Steuer
            UstSumme3UebBemes = UstTab1(22) + UstTab1(29) + UstTab1(25) + UstTab1(37) + UstTab1(52) +
                                                    UstTab(56) + UstTab(57) + UstTab1(38) - UstTab1(97) - UstTab1(98)
            ' Both sums are taken before 97 and 98 are netted out of 22 and 29 below. Moving the
            ' netting earlier would subtract them twice.
            UStSumme3UebBas = UstTab(22) + UstTab(29) + UstTab(25) + UstTab(37) + UstTab(52) +
                            UstTab(38) - UstTab(97) - UstTab(98)

            ' Positions 97 and 98 are netted against 22 and 29 in both the base and the tax
            ' tables, so the per-rate figures are shown net.
            UstTab(22) = UstTab(22) - UstTab(97)
            UstTab1(22) = UstTab1(22) - UstTab1(97)
            UstTab(29) = UstTab(29) - UstTab(98)
            UstTab1(29) = UstTab1(29) - UstTab1(98)

            'NARISKO NEU 13% nur Zahllast in 66
            If UstTab(57) <> 0 Then
                ' Position 66 is overwritten only when 57 has a value. Otherwise, whatever the row
                ' loop put into 66 is kept.
                UstTab(66) = UstTab(57)
            End If

            ' Tax for 72, 73 and 88 is computed on the absolute base. A base of -500 at 20 gives
            ' 100.00.
            UstTab1(72) = CDec(Int(((Math.Abs(UstTab(72)) * MwSt16 / 100) + 0.0051) * 100) / 100)
            UstTab1(73) = CDec(Int(((Math.Abs(UstTab(73)) * MwSt7 / 100) + 0.0051) * 100) / 100)
            UstTab1(88) = CDec(Int(((Math.Abs(UstTab(88)) * MwSt15 / 100) + 0.0051) * 100) / 100)

            ' Both the bases and the taxes are made positive, so 65 and 70 below cannot come out
            ' negative from these three positions.
            If UstTab(72) < 0 Then UstTab(72) = UstTab(72) * -1
            If UstTab(73) < 0 Then UstTab(73) = UstTab(73) * -1
            If UstTab(88) < 0 Then UstTab(88) = UstTab(88) * -1
            If UstTab1(72) < 0 Then UstTab1(72) = UstTab1(72) * -1
            If UstTab1(73) < 0 Then UstTab1(73) = UstTab1(73) * -1
            If UstTab1(88) < 0 Then UstTab1(88) = UstTab1(88) * -1

            UstTab(65) = CDec(0.0)

            UstTab(65) = (UstTab1(72) + UstTab1(73) + UstTab1(88))
            If UstTab(65) < 0 Then UstTab(65) = UstTab(65) * -1

            ' The base total also includes position 71, which carries no computed tax.
            UstTab(70) = (UstTab(72) + UstTab(73) + UstTab(88) + UstTab(71))
            If UstTab(70) < 0 Then UstTab(70) = UstTab(70) * -1

            USTSummeInner = CDec((UstTab1(72) + UstTab1(73) + UstTab1(88)))
            USTSummeInnerBemes = CDec((UstTab(72) + UstTab(73) + UstTab(88)))

            ' Slot 0 holds the taxable base total after subtracting the tax-free total. UStSumme2
            ' adds that total back.
            UstTab(0) = UStSumme3UebBas - UstFreiGesamt

            UStSumme1 = UstTab(0) + UstTab(1) - UstTab(21)  '01 02
            '-01 03
            UStSumme2 = UStSumme1 + UstFreiGesamt

            ' Input tax sums the listed positions, subtracting 62 and adding 63 and 67.
            UStSumme4Stfrei = UstTab(70)
            'Gesamt Vorsteuer
            UStSumme5VST = UstTab(60) + UstTab(61) + UstTab(83) + UstTab(65) + UstTab(66) + UstTab(82) + UstTab(87) + UstTab(89) + UstTab(64) - _
                            UstTab(62) + UstTab(63) + UstTab(67)

            'Summer aller zu versteuernden Umsaetze und Abweichungen01//
            GesamtBemess = UstSumme3UebBemes + UstTab(48) + UstTab(44) + _
                        UstTab(32) + USTSummeInner + _
                          UstTab(90) - UStSumme5VST

            ' Position 95 is the final amount: output tax plus the other tax positions, minus
            ' input tax.
            UstTab(95) = GesamtBemess

            ' Only a negative result triggers the prompt. When 95 is zero or above, ueberschuss
            ' keeps whatever value it already had.
            If UstTab(95) < 0 Then

                Dim PrüfUeberschuss As Integer

                PrüfUeberschuss = MsgBox("Überschuss bei Objekt " + Pr_ObjNr + vbCrLf + vbCrLf + _
                "Ich beantrage die Verwendung des unter der Kennzahl 095" + vbCrLf + _
                "ausgewiesenen Überschuss zur Abdeckung von Abgaben", MsgBoxStyle.YesNo)

                ueberschuss = False

                ' ueberschuss becomes True only on Yes. Answering No leaves it False.
                If PrüfUeberschuss = vbYes Then
                    ueberschuss = True
                End If

            End If

        Catch ex As Exception
            ' The method name is set first so that the standard error handler can report where the
            ' exception came from.
            err.ProgrammName = "frmSteuer, in TabelleBefüllen_2009"
            err.VbStandardFehler(ex)
        End Try
    End Sub

End Class
