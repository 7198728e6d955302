' Builds the VAT return figures for one object from the account balances in KkData, with each
' row's kontovoranmpos value choosing the UstTab slot where its balance is accumulated. Balances
' of listed positions are stored with the sign reversed. From these bases the method derives the
' taxes in UstTab1, the tax-free amounts in UStFrei, and totals such as UStSumme1, UStSumme5VST
' and GesamtBemess, all held in fields of the frmSteuer class. It reads KkData, ListenArt and
' UVAJahr, resets every total at its start, and asks the user for a decision when the overall
' result is negative.
Imports hvwDBCon
Imports hvwAllgError.err
Imports quariRa.hvwFunktion
Imports GlobaleProperties
Partial Public Class frmSteuer
    Inherits quariRa.hvwStandardForm

    ' befüllen der Datatabelle mit den Daten


    Public Sub TabelleBefüllen_2016(ByVal Pr_ObjNr As String)
        Try
            ' The totals from an earlier call are cleared, and the ReDim lines below recreate the
            ' arrays with every slot at its default, so accumulation starts from zero.
            UstTab = Nothing
            UstTab1 = Nothing
            UStFrei = Nothing

            UStSumme1 = Nothing
            UstFreiGesamt = Nothing
            UStSumme2 = Nothing
            UStSummeAbzug = Nothing
            UStSumme3Ueb = Nothing
            UStSumme3UebBas = Nothing
            UstSumme3UebBemes = Nothing
            UStSumme4Stfrei = Nothing
            UStSumme5VST = Nothing
            ÜbertragMwst = Nothing
            GesamtBemess = Nothing
            USTSummeInner = Nothing
            USTSummeInnerBemes = Nothing
            ' Slots are indexed directly by kontovoranmpos, so a position outside 0 to 100 raises
            ' an exception that ends in the Catch block.
            ReDim UstTab(0 To 100)
            ReDim UstTab1(0 To 100)
            ReDim UStFrei(0 To 60)
            ' Rates are whole percentages; mwst10 and mwst10b are both 10 but are applied to
            ' different positions.
            Dim mwst20 As Integer = 20
            Dim mwst10 As Integer = 10
            Dim mwst13 As Integer = 13
            Dim mwst19 As Integer = 19
            Dim mwst10b As Integer = 10
            Dim mwst7 As Integer = 7

            For Each row As DataRow In KkData.Rows
                With row
                    ' Both branches treat 27, 28 and 96 alike and reverse the same position list;
                    ' they differ only for 97 and 98, which these two list types skip and other
                    ' lists store reversed.
                    If ListenArt = Art.JahreserklKontendetailListe Or ListenArt = Art.JahreserklListendruck Then
                        ' Positions 27 and 28 are not in the reversed list below, so their own
                        ' slots receive the balance with its sign kept, as well as slot 60.
                        If .Item("kontovoranmpos") = 27 Or .Item("kontovoranmpos") = 28 Then _
                            UstTab(60) = UstTab(60) + Format(.Item("KontoSaldo"), "#0.00")

                        ' A position-96 balance goes into slots 60, 62 and 96; UStSumme5VST adds
                        ' slot 60 and subtracts slot 62, so this amount offsets itself there.
                        If .Item("kontovoranmpos") = 96 Then
                            UstTab(60) = UstTab(60) + Format(.Item("KontoSaldo"), "#0.00")
                            UstTab(62) = UstTab(62) + Format(.Item("KontoSaldo"), "#0.00")
                        End If
                        ' Each balance is formatted to two decimals before it is added.
                        If .Item("kontovoranmpos") = 1 Or .Item("kontovoranmpos") = 6 Or .Item("kontovoranmpos") = 7 _
                        Or .Item("kontovoranmpos") = 8 Or .Item("kontovoranmpos") = 48 Or .Item("kontovoranmpos") = 52 _
                        Or .Item("kontovoranmpos") = 56 Or .Item("kontovoranmpos") = 66 _
                        Or .Item("kontovoranmpos") = 48 Or .Item("kontovoranmpos") = 44 _
                        Or .Item("kontovoranmpos") = 32 _
                            Or .Item("kontovoranmpos") = 88 Or .Item("kontovoranmpos") = 90 _
                            Or (.Item("kontovoranmpos") >= 21 And .Item("kontovoranmpos") <= 26) _
                            Or (.Item("kontovoranmpos") >= 29 And .Item("kontovoranmpos") <= 38) _
                            Or (.Item("kontovoranmpos") >= 11 And .Item("kontovoranmpos") <= 20) _
                            Or (.Item("kontovoranmpos") >= 70 And .Item("kontovoranmpos") <= 77) _
                        Then
                            UstTab(.Item("kontovoranmpos")) = UstTab(.Item("kontovoranmpos")) + Format(-.Item("KontoSaldo"), "#0.00")

                        Else
                            ' Only 97 and 98 are excluded, so for these list types UstTab(97) and
                            ' UstTab(98) stay zero and the later 97/98 deductions come to nothing.
                            If .Item("kontovoranmpos") < 97 Or .Item("kontovoranmpos") > 98 Then _
                                UstTab(.Item("kontovoranmpos")) = UstTab(.Item("kontovoranmpos")) + Format(.Item("KontoSaldo"), "#0.00")

                        End If
                    Else
                        If .Item("kontovoranmpos") = 27 Or .Item("kontovoranmpos") = 28 Then _
                            UstTab(60) = UstTab(60) + Format(.Item("KontoSaldo"), "#0.00")

                        If .Item("kontovoranmpos") = 96 Then
                            UstTab(60) = UstTab(60) + Format(.Item("KontoSaldo"), "#0.00")
                            UstTab(62) = UstTab(62) + Format(.Item("KontoSaldo"), "#0.00")

                        End If

                        If .Item("kontovoranmpos") = 1 Or .Item("kontovoranmpos") = 6 Or .Item("kontovoranmpos") = 7 _
                        Or .Item("kontovoranmpos") = 8 Or .Item("kontovoranmpos") = 52 Or .Item("kontovoranmpos") = 56 _
                        Or .Item("kontovoranmpos") = 66 Or .Item("kontovoranmpos") = 48 Or .Item("kontovoranmpos") = 44 _
                        Or .Item("kontovoranmpos") = 32 _
                            Or .Item("kontovoranmpos") = 88 Or .Item("kontovoranmpos") = 90 _
                            Or .Item("kontovoranmpos") = 97 Or .Item("kontovoranmpos") = 98 _
                            Or (.Item("kontovoranmpos") >= 21 And .Item("kontovoranmpos") <= 26) _
                            Or (.Item("kontovoranmpos") >= 29 And .Item("kontovoranmpos") <= 38) _
                            Or (.Item("kontovoranmpos") >= 11 And .Item("kontovoranmpos") <= 20) _
                            Or (.Item("kontovoranmpos") >= 70 And .Item("kontovoranmpos") <= 77) _
                        Then
                            UstTab(.Item("kontovoranmpos")) = UstTab(.Item("kontovoranmpos")) + Format(-.Item("KontoSaldo"), "#0.00")

                        Else
                            UstTab(.Item("kontovoranmpos")) = UstTab(.Item("kontovoranmpos")) + Format(.Item("KontoSaldo"), "#0.00")
                        End If

                    End If

                    ' Positions 11 to 20 are also collected for the tax-free totals, here with the
                    ' balance's own sign, while UstTab holds the reversed one.
                    If .Item("kontovoranmpos") >= 11 And .Item("kontovoranmpos") <= 20 Then
                        UStFrei(.Item("kontovoranmpos")) = UStFrei(.Item("kontovoranmpos")) + Format(.Item("KontoSaldo"), "#0.00")
                        UstFreiGesamt = UstFreiGesamt + Format(.Item("KontoSaldo"), "#0.00")

                    End If
                End With
            Next

            ' Tax is base times rate, rounded to cents by adding 0.0051 and truncating with Int: a
            ' base of 1234.56 at 20 gives 246.912, plus 0.0051 is 246.9171, so 246.91; a tax of
            ' 246.915 becomes 246.9201, so 246.92.
            UstTab1(22) = Int(((UstTab(22) * mwst20 / 100) + 0.0051) * 100) / 100
            UstTab1(29) = Int(((UstTab(29) * mwst10 / 100) + 0.0051) * 100) / 100
            UstTab1(6) = Int(((UstTab(6) * mwst13 / 100) + 0.0051) * 100) / 100
            UstTab1(37) = Int(((UstTab(37) * mwst19 / 100) + 0.0051) * 100) / 100
            UstTab1(52) = Int(((UstTab(52) * mwst10b / 100) + 0.0051) * 100) / 100
            UstTab1(7) = Int(((UstTab(7) * mwst7 / 100) + 0.0051) * 100) / 100
            ' Position 56 is carried over as it is, with no rate applied.
            UstTab1(56) = UstTab1(56) + UstTab(56)
            Dim intUstTab1 As Decimal = Nothing
            ' The position-57 tax passes through Decimal.TryParse and is zero if the conversion
            ' fails; when the base is nonzero it is also added to slot 66.
            If Not Decimal.TryParse(Int(((UstTab(57) * mwst20 / 100) + 0.0051) * 100) / 100, intUstTab1) Then
                intUstTab1 = Nothing
            End If
            UstTab1(57) = intUstTab1
            If UstTab(57) <> 0 Then UstTab(66) = UstTab(66) + intUstTab1
            UstTab1(97) = Int(((UstTab(97) * mwst20 / 100) + 0.0051) * 100) / 100
            UstTab1(98) = Int(((UstTab(98) * mwst10 / 100) + 0.0051) * 100) / 100
            ' Both totals are taken before 97 and 98 are subtracted from slots 22 and 29 below;
            ' computing them afterwards would deduct 97 and 98 twice.
            UstSumme3UebBemes = UstTab1(22) + UstTab1(29) + UstTab1(6) + UstTab1(37) +
                UstTab1(52) + UstTab(56) + UstTab1(57) + UstTab1(7) - UstTab1(97) -
                UstTab1(98)

            UStSumme3UebBas = UstTab(22) + UstTab(29) + UstTab(6) + UstTab(37) +
          UstTab(52) + UstTab(7) - UstTab(97) -
            UstTab(98)
            UstTab(22) = UstTab(22) - UstTab(97)
            UstTab1(22) = UstTab1(22) - UstTab1(97)
            UstTab(29) = UstTab(29) - UstTab(98)
            UstTab1(29) = UstTab1(29) - UstTab1(98)


            ' The tax is computed on the absolute base. Base and tax are made positive afterwards.
            UstTab1(72) = Int(((Math.Abs(UstTab(72)) * mwst20 / 100) + 0.0051) * 100) / 100
            UstTab1(73) = Int(((Math.Abs(UstTab(73)) * mwst10 / 100) + 0.0051) * 100) / 100
            UstTab1(8) = Int(((Math.Abs(UstTab(8)) * mwst13 / 100) + 0.0051) * 100) / 100
            UstTab1(88) = Int(((Math.Abs(UstTab(88)) * mwst19 / 100) + 0.0051) * 100) / 100


            If UstTab(72) < 0 Then
                UstTab(72) = UstTab(72) * -1
            End If
            If UstTab(73) < 0 Then
                UstTab(73) = UstTab(73) * -1
            End If
            If UstTab(8) < 0 Then
                UstTab(8) = UstTab(8) * -1
            End If
            If UstTab(88) < 0 Then
                UstTab(88) = UstTab(88) * -1
            End If

            If UstTab1(72) < 0 Then
                UstTab1(72) = UstTab1(72) * -1
            End If
            If UstTab1(73) < 0 Then
                UstTab1(73) = UstTab1(73) * -1
            End If
            If UstTab1(8) < 0 Then
                UstTab1(8) = UstTab1(8) * -1
            End If
            If UstTab1(88) < 0 Then
                UstTab1(88) = UstTab1(88) * -1
            End If
            UstTab(65) = Nothing
            ' Slot 65 is the sum of the four taxes; every term is already non-negative at this
            ' point.
            UstTab(65) = UstTab1(72) + UstTab1(73) + UstTab1(8) + UstTab1(88)
            If UstTab(65) < 0 Then
                UstTab(65) = UstTab(65) * -1
            End If
            'Zusammenfassende Meldung
            UstTab(70) = UstTab(72) + UstTab(73) + UstTab(8) + UstTab(88) + UstTab(71)
            If UstTab(70) < 0 Then
                UstTab(70) = UstTab(70) * -1
            End If
            ' These sums use the values after the sign changes above, so neither can be negative.
            USTSummeInner = UstTab1(72) + UstTab1(73) + UstTab1(8) + UstTab1(88)
            USTSummeInnerBemes = UstTab(72) + UstTab(73) + UstTab(8) + UstTab(88)

            ' From 2022 slots 21 and 1 enter here and cancel again in UStSumme1: with base 10000,
            ' tax-free 2000, slot 21 at 500 and slot 1 at 300, UstTab(0) is 8200, UStSumme1 8000
            ' and UStSumme2 10000; before 2022 UstTab(0) is 8000, UStSumme1 7800 and UStSumme2
            ' 9800.
            UstTab(0) = UStSumme3UebBas - UstFreiGesamt + UstTab(21) - UstTab(1)
            If UVAJahr < 2022 Then
                UstTab(0) = UStSumme3UebBas - UstFreiGesamt
            End If
            UStSumme1 = UstTab(0) + UstTab(1) - UstTab(21)
            UStSumme2 = UStSumme1 + UstFreiGesamt
            UStSumme4Stfrei = UstTab(70)
            ' Slot 62 is the only slot subtracted in this sum.
            UStSumme5VST = UstTab(60) + UstTab(61) + UstTab(83) + UstTab(65) +
            UstTab(66) + UstTab(82) + UstTab(87) + UstTab(89) + UstTab(64) -
            UstTab(62) + UstTab(63) + UstTab(67)

            ' The overall result is the tax total plus slots 48, 44, 32 and 90 and the
            ' intra-Community tax, less UStSumme5VST; slot 95 is the Kennzahl 095 named in the
            ' prompt.
            GesamtBemess = UstSumme3UebBemes + UstTab(48) + UstTab(44) + UstTab(32) + USTSummeInner + UstTab(90) - UStSumme5VST

            UstTab(95) = GesamtBemess
            ' Überschuss' Wird über eine MSGbox abgefragt
            If UstTab(95) < 0 Then
                Dim answer As Integer = MsgBox("Überschuss bei Objekt " & Pr_ObjNr & vbCrLf & vbCrLf & "Ich beantrage die Verwendung des unter der Kennzahl 095" & vbCrLf &
                        "ausgewiesenen Überschuss zur Abdeckung von Abgaben",
                        MsgBoxStyle.YesNo)
                ' ueberschuss is set only when the result is negative; otherwise it keeps the
                ' value it had before the call.
                ueberschuss = False
                If answer = MsgBoxResult.Yes Then
                    ueberschuss = True
                End If
            End If

        Catch ex As Exception
            ' Any exception, including an out-of-range position index, is passed to
            ' VbStandardFehler after ProgrammName is set to name this method.
            ProgrammName = "frmSteuer, in TabelleBefüllen_2016"
            VbStandardFehler(ex)
        End Try
    End Sub

End Class
