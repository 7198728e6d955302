' Builds the VAT return tables for one object from the account rows in KkData, using state shared
' across the frmSteuer partial class. Each row's saldo is added to UstTab at the slot given by its
' kontovoranmpos, with some slots sign-flipped and some also copied to other slots. Tax amounts
' are then worked out into UstTab1 at fixed rates, and the bases are netted and summed into the
' class-level totals. If the final total in slot 95 is negative, the user is asked whether to use
' the surplus, and the answer is stored in ueberschuss.
Imports quariRa.allgFunk
Imports hvwDBCon.dbKlaBibo
Imports hvwAllgError.Err
Imports JetOleDb

Partial Public Class frmSteuer
    Inherits quariRa.hvwStandardForm


#Region "Tabelle befüllen"
    Public Sub TabelleBefüllen_2021(ByVal Pr_ObjNr As String)
        Try
            ' Clears the arrays and every running total so a repeated call for another object
            ' starts from zero rather than adding to the last result.
            Erase UstTab, UstTab1, UStFrei
            UStSumme1 = 0 : UstFreiGesamt = 0 : UStSumme2 = 0 : UStSummeAbzug = 0 : UStSumme3Ueb = 0 : UStSumme3UebBas = 0 : UstSumme3UebBemes = 0
            UStSumme4Stfrei = 0 : UStSumme5VST = 0 : ÜbertragMwst = 0 : GesamtBemess = 0
            USTSummeInner = 0 : USTSummeInnerBemes = 0

            ' UstTab and UstTab1 get indexes 0 to 100, and UStFrei gets 0 to 60. A kontovoranmpos
            ' above 100 throws an index error, which ends in the Catch block.
            ReDim UstTab(100), UstTab1(100), UStFrei(60)
            Dim Ust20, Ust10, Ust13, Ust19, Ustm10, Ust7, Ust5 As Integer
            Ust20 = 20 : Ust10 = 10 : Ust13 = 13 : Ust19 = 19 : Ustm10 = 10 : Ust7 = 7 : Ust5 = 5
            For Each kksatz As DataRow In KkData.Rows
                With kksatz
                    ' The two year-end list kinds differ from other lists only in positions 97 and
                    ' 98. Here those two are neither sign-flipped nor summed, so their slots stay
                    ' 0.
                    If ListenArt = Art.JahreserklKontendetailListe Or ListenArt = Art.JahreserklListendruck Then
                        ' Positions 27, 28 and 96 are not in the flip list, so their saldo is also
                        ' added unflipped to their own slot by the Else branch below.
                        If .Item("kontovoranmpos") = 27 Or .Item("kontovoranmpos") = 28 Then
                            UstTab(60) = UstTab(60) + Format(.Item("KontoSaldo"), "#0.00")
                        End If
                        If .Item("kontovoranmpos") = 96 Then
                            UstTab(60) = UstTab(60) + Format(.Item("KontoSaldo"), "#0.00")
                            UstTab(62) = UstTab(62) + Format(.Item("KontoSaldo"), "#0.00")
                        End If
                        If .Item("kontovoranmpos") = 1 Or .Item("kontovoranmpos") = 6 Or .Item("kontovoranmpos") = 7 Or .Item("kontovoranmpos") = 8 _
                            Or .Item("kontovoranmpos") = 9 Or .Item("kontovoranmpos") = 48 Or .Item("kontovoranmpos") = 52 _
                            Or .Item("kontovoranmpos") = 56 Or .Item("kontovoranmpos") = 66 Or .Item("kontovoranmpos") = 48 _
                            Or .Item("kontovoranmpos") = 44 Or .Item("kontovoranmpos") = 32 Or .Item("kontovoranmpos") = 88 _
                            Or .Item("kontovoranmpos") = 10 Or .Item("kontovoranmpos") = 90 _
                            Or (.Item("kontovoranmpos") >= 21 And .Item("kontovoranmpos") <= 26) _
                            Or (.Item("kontovoranmpos") >= 29 And .Item("kontovoranmpos") <= 38) _
                            Or (.Item("kontovoranmpos") >= 11 And .Item("kontovoranmpos") <= 20) _
                            Or (.Item("kontovoranmpos") >= 70 And .Item("kontovoranmpos") <= 77) Then
                            ' For the listed positions, the saldo enters negated. Format first
                            ' rounds it to two decimals as text, and the addition converts that
                            ' text back to a number.
                            UstTab(.Item("kontovoranmpos")) = UstTab(.Item("kontovoranmpos")) + Format(-.Item("KontoSaldo"), "#0.00")
                        Else
                            If .Item("kontovoranmpos") < 97 Or .Item("kontovoranmpos") > 98 Then
                                UstTab(.Item("kontovoranmpos")) = UstTab(.Item("kontovoranmpos")) + Format(.Item("KontoSaldo"), "#0.00")
                            End If
                        End If
                    Else
                        If .Item("kontovoranmpos") = 27 Or .Item("kontovoranmpos") = 28 Then
                            UstTab(60) = UstTab(60) + Format(.Item("KontoSaldo"), "#0.00")
                        End If
                        If .Item("kontovoranmpos") = 96 Then
                            UstTab(60) = UstTab(60) + Format(.Item("KontoSaldo"), "#0.00")
                            UstTab(62) = UstTab(62) + Format(.Item("KontoSaldo"), "#0.00")
                        End If
                        If .Item("kontovoranmpos") = 1 Or .Item("kontovoranmpos") = 6 Or .Item("kontovoranmpos") = 7 Or .Item("kontovoranmpos") = 8 _
                            Or .Item("kontovoranmpos") = 9 _
                            Or .Item("kontovoranmpos") = 52 Or .Item("kontovoranmpos") = 56 _
                            Or .Item("kontovoranmpos") = 66 Or .Item("kontovoranmpos") = 48 Or .Item("kontovoranmpos") = 44 _
                            Or .Item("kontovoranmpos") = 32 Or .Item("kontovoranmpos") = 88 Or .Item("kontovoranmpos") = 10 Or .Item("kontovoranmpos") = 90 _
                            Or .Item("kontovoranmpos") = 97 Or .Item("kontovoranmpos") = 98 _
                            Or (.Item("kontovoranmpos") >= 21 And .Item("kontovoranmpos") <= 26) _
                            Or (.Item("kontovoranmpos") >= 29 And .Item("kontovoranmpos") <= 38) _
                            Or (.Item("kontovoranmpos") >= 11 And .Item("kontovoranmpos") <= 20) _
                            Or (.Item("kontovoranmpos") >= 70 And .Item("kontovoranmpos") <= 77) Then
                            UstTab(.Item("kontovoranmpos")) = UstTab(.Item("kontovoranmpos")) + Format(-.Item("KontoSaldo"), "#0.00")
                        Else
                            UstTab(.Item("kontovoranmpos")) = UstTab(.Item("kontovoranmpos")) + Format(.Item("KontoSaldo"), "#0.00")
                        End If
                    End If

                    'Festsetzung Umsätze, die steuerfrei sind ohne Anspruch auf Kürzung der Vorsteuer
                    If (.Item("kontovoranmpos") >= 11 And .Item("kontovoranmpos") <= 20) Then
                        UStFrei(.Item("kontovoranmpos")) = UStFrei(.Item("kontovoranmpos")) + Format(.Item("KontoSaldo"), "#0.00")
                        UstFreiGesamt = UstFreiGesamt + Format(.Item("KontoSaldo"), "#0.00")
                    End If
                End With
            Next
            ' The rounding adds 0.0051 before truncating to cents. For example, a base of 10.03 at
            ' 20 gives 2.006 + 0.0051 = 2.0111, which becomes 201.11, then Int 201, then 2.01.
            UstTab1(22) = Int((UstTab(22) * Ust20 / 100 + 0.0051) * 100) / 100
            UstTab1(29) = Int((UstTab(29) * Ust10 / 100 + 0.0051) * 100) / 100
            UstTab1(6) = Int((UstTab(6) * Ust13 / 100 + 0.0051) * 100) / 100
            UstTab1(37) = Int((UstTab(37) * Ust19 / 100 + 0.0051) * 100) / 100
            UstTab1(52) = Int((UstTab(52) * Ustm10 / 100 + 0.0051) * 100) / 100
            UstTab1(7) = Int((UstTab(7) * Ust7 / 100 + 0.0051) * 100) / 100
            UstTab1(9) = Int((UstTab(9) * Ust5 / 100 + 0.0051) * 100) / 100
            UstTab1(56) += UstTab(56)
            Dim ust20erg As Decimal
            ' The rounded value passes through Decimal.TryParse, and 0 is used if that fails.
            If Not Decimal.TryParse(Int((UstTab(57) * Ust20 / 100 + 0.0051) * 100) / 100, ust20erg) Then
                ust20erg = 0.0
            End If

            UstTab1(57) = ust20erg
            ' The tax on base 57 is also added to slot 66, which feeds the UStSumme5VST total.
            If UstTab(57) <> Decimal.Zero Then UstTab(66) = UstTab(66) + ust20erg


            ' In the year-end lists, slots 97 and 98 are 0, so these give Int(0.51)/100 = 0 and
            ' subtract nothing.
            UstTab1(97) = Int((UstTab(97) * Ust20 / 100 + 0.0051) * 100) / 100
            UstTab1(98) = Int((UstTab(98) * Ust10 / 100 + 0.0051) * 100) / 100

            ' Both sums subtract 97 and 98 themselves. The netting of slots 22 and 29 must come
            ' after these lines, or 97 and 98 would be taken off twice.
            UstSumme3UebBemes = UstTab1(22) + UstTab1(29) + UstTab1(6) + UstTab1(37) + UstTab1(52) + UstTab(56) + UstTab1(57) + UstTab1(7) + UstTab1(9) - UstTab1(97) - UstTab1(98)
            UStSumme3UebBas = UstTab(22) + UstTab(29) + UstTab(6) + UstTab(37) + UstTab(52) + UstTab(7) + UstTab(9) - UstTab(97) - UstTab(98)


            UstTab(22) = UstTab(22) - UstTab(97)        'Minus korrigieren
            UstTab1(22) = UstTab1(22) - UstTab1(97)     'Minus korrigieren
            UstTab(29) = UstTab(29) - UstTab(98)        'Minus korrigieren
            UstTab1(29) = UstTab1(29) - UstTab1(98)     'Minus korrigieren

            ' The tax is taken on the absolute base. Bases and taxes are then turned into absolute
            ' values.
            UstTab1(72) = Int((Math.Abs(UstTab(72)) * Ust20 / 100 + 0.0051) * 100) / 100
            UstTab1(73) = Int((Math.Abs(UstTab(73)) * Ust10 / 100 + 0.0051) * 100) / 100
            UstTab1(8) = Int((Math.Abs(UstTab(8)) * Ust13 / 100 + 0.0051) * 100) / 100
            UstTab1(88) = Int((Math.Abs(UstTab(88)) * Ust19 / 100 + 0.0051) * 100) / 100
            UstTab1(10) = Int((Math.Abs(UstTab(10)) * Ust5 / 100 + 0.0051) * 100) / 100

            ' The tax was already taken from the absolute base, so making the base positive here
            ' does not change the tax amounts.
            If UstTab(72) < Decimal.Zero Then UstTab(72) = UstTab(72) * -1
            If UstTab(73) < Decimal.Zero Then UstTab(73) = UstTab(73) * -1
            If UstTab(8) < Decimal.Zero Then UstTab(8) = UstTab(8) * -1
            If UstTab(88) < Decimal.Zero Then UstTab(88) = UstTab(88) * -1
            If UstTab(10) < Decimal.Zero Then UstTab(10) = UstTab(10) * -1

            If UstTab1(72) < Decimal.Zero Then UstTab1(72) = UstTab1(72) * -1
            If UstTab1(73) < Decimal.Zero Then UstTab1(73) = UstTab1(73) * -1
            If UstTab1(8) < Decimal.Zero Then UstTab1(8) = UstTab1(8) * -1
            If UstTab1(88) < Decimal.Zero Then UstTab1(88) = UstTab1(88) * -1
            If UstTab1(10) < Decimal.Zero Then UstTab1(10) = UstTab1(10) * -1

            UstTab(65) = Nothing
            ' Slot 65 always equals USTSummeInner, since each part is non-negative. It is added
            ' into GesamtBemess and also subtracted through UStSumme5VST, so the two cancel there.
            UstTab(65) = UstTab1(72) + UstTab1(73) + UstTab1(8) + UstTab1(88) + UstTab1(10)
            If UstTab(65) < Decimal.Zero Then UstTab(65) = UstTab(65) * -1

            ' Slot 71 is added as it stands, not made absolute. Only the total is made positive
            ' afterwards.
            UstTab(70) = UstTab(72) + UstTab(73) + UstTab(8) + UstTab(88) + UstTab(10) + UstTab(71)
            If UstTab(70) < Decimal.Zero Then UstTab(70) = UstTab(70) * -1

            USTSummeInner = UstTab1(72) + UstTab1(73) + UstTab1(8) + UstTab1(88) + UstTab1(10)
            USTSummeInnerBemes = UstTab(72) + UstTab(73) + UstTab(8) + UstTab(88) + UstTab(10)

            UstTab(0) = UStSumme3UebBas - UstFreiGesamt + UstTab(21) - UstTab(1)
            UStSumme1 = UstTab(0) + UstTab(1) - UstTab(21)
            UStSumme2 = UStSumme1 + UstFreiGesamt
            UStSumme4Stfrei = UstTab(70)

            ' A position-96 saldo was added to both slot 60 and slot 62, so it cancels here. A
            ' saldo of 50 gives +50 − 50.
            UStSumme5VST = UstTab(60) + UstTab(61) + UstTab(83) + UstTab(65) + UstTab(66) + UstTab(82) + UstTab(87) + UstTab(89) + UstTab(64) - UstTab(62) + UstTab(63) + UstTab(67)
            GesamtBemess = UstSumme3UebBemes + UstTab(48) + UstTab(44) + UstTab(32) + USTSummeInner + UstTab(90) - UStSumme5VST
            UstTab(95) = GesamtBemess
            ' Slot 95 is the final total, and only a negative value prompts the question.
            If UstTab(95) < Decimal.Zero Then
                Dim Ueberschussfrage As Integer

                Ueberschussfrage = MsgBox("Überschuss bei Objekt " & Pr_ObjNr & vbNewLine & vbNewLine & "Ich beantrage die Verwendung des unter der Kennzahl 095" & vbNewLine & "ausgewiesenen Überschuss zur Abdeckung von Abgaben", vbYesNo)
                ' ueberschuss is reset only on this branch. When the total is zero or positive, it
                ' keeps its earlier value.
                ueberschuss = False
                ' MsgBox returns 6 when the user answers Yes.
                If Ueberschussfrage = 6 Then
                    ueberschuss = True
                End If
            End If

        Catch ex As Exception
            ' The label stored in ProgrammName is passed on to the shared error routine, which
            ' receives the exception.
            ProgrammName = "frmSteuer, in TabelleBefüllen_2016"
            VbStandardFehler(ex)

        End Try
    End Sub
#End Region

End Class
