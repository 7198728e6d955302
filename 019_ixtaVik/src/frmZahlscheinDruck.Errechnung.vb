' Computes the gross and net totals of the prescriptions (Vorschreibungen) for one unit of an
' object, for the payment-slip form, by querying Vorschreibungen joined with AllgPostenDaten
' through VoCon. Each function runs one query over positive amounts and one over negative amounts,
' rounding VAT to cents per row. It adds both results and returns gross at index 0 and net at
' index 1, or Nothing once err has reported an exception. BeVorschrErrechnungOhneVar builds its
' own filter from the slip date and a variant code, and also fills per-VAT-rate buckets in
' form-level arrays, picking one of two array sets through the shared flag s. BeVorschrErrechnung
' takes its WHERE clause from whereparasetzen and only returns totals.
Imports JetOleDb

Imports combit.ListLabel24
Imports combit.ListLabel24.Preview
Imports System


Partial Public Class frmZahlscheinDruck
   Inherits quariRa.hvwStandardForm

#Region "Declarations"

   'Zugriff auf Hauptdatenbank


#End Region


   ''' <summary>
   ''' Totals as of ZahlschPerDatum, restricted by the PoVarKz filter below; besides returning them
   ''' it writes BeVorschreibBruttoFix/BeVorschreibNettoFix and adds into the VAT buckets and
   ''' maximum-rate fields.
   ''' </summary>
   Private Function BeVorschrErrechnungOhneVar(ObjNr As Integer, BeNr As Integer, BnNr As Integer, VerglPoVarKz As Integer, ZahlschPerDatum As Date) As Decimal()
      Try
         Dim BeVorschreibBruttoVar As Decimal = 0
         Dim BeVorschreibNettoVar As Decimal = 0
         Dim BeVorschreibBruttoVarMin As Decimal = 0
         Dim BeVorschreibNettoVarMin As Decimal = 0
         Dim beVorschreibArray(2) As Decimal

         ' Month codes in PoVarKz run 2 to 13, so the slip month is shifted by one: March gives 4.
         Dim ZahlscheinMonat = DatePart("m", ZahlschPerDatum) + 1
         Dim ZahlscheinQt As Object
         ' Quarter code by the month's position inside its quarter: first month 14, second 15,
         ' third 16; May gives 15.
         Select Case DatePart("m", ZahlschPerDatum)
            Case 1, 4, 7, 10
               ZahlscheinQt = 14
            Case 2, 5, 8, 11
               ZahlscheinQt = 15
            Case 3, 6, 9, 12
               ZahlscheinQt = 16
            Case Else
               ZahlscheinQt = 0
         End Select

         Dim ZahlscheinHj As Object
         ' Half-year code by the month's position inside its half-year, 17 to 22; October gives
         ' 20.
         Select Case DatePart("m", ZahlschPerDatum)
            Case 1, 7
               ZahlscheinHj = 17
            Case 2, 8
               ZahlscheinHj = 18
            Case 3, 9
               ZahlscheinHj = 19
            Case 4, 10
               ZahlscheinHj = 20
            Case 5, 11
               ZahlscheinHj = 21
            Case 6, 12
               ZahlscheinHj = 22
            Case Else
               ZahlscheinHj = 0
         End Select

         Dim promoVar As String
         ' A post passes when PoVarKz is below 2 or equals the slip's month, quarter or half-year
         ' code; for a May slip the codes are 6, 15 and 21.
         promoVar = " AND (((PoVarKz >= 2 AND PoVarKz <= 13 AND " & ZahlscheinMonat & " = PoVarKz) or (PoVarKz < 2))"
         promoVar = promoVar & " OR ((PoVarKz >= 14 AND PoVarKz <= 16 AND " & ZahlscheinQt & " = PoVarKz) or (PoVarKz < 2))"
         promoVar = promoVar & " OR ((PoVarKz >= 17 AND PoVarKz <= 22 AND " & ZahlscheinHj & " = PoVarKz) or (PoVarKz < 2)))"
         ' Code 0 replaces the whole filter; 1, 99 and any other value leave it as built.
         Select Case VerglPoVarKz
            Case 0    'wg. Zahlschein PoArtKennz unbedingt 21-40
               promoVar = " AND PoVarKz = 1 AND PoArtKennz BETWEEN 21 AND 40"
            Case 1, 99
               promoVar = promoVar
         End Select

         ' Posts with PoVarKz 1 count only when VoPoAbdatum is exactly the slip date. The date is
         ' turned into text by implicit conversion and parsed back by DateValue, so both sides
         ' must use the same date format.
         promoVar = promoVar & " AND ((PoVarKz = 1 AND VoPoAbdatum = DateValue('" & ZahlschPerDatum & "')) or (PoVarKz <> 1))"

         Dim monstatKopie As Integer = VerglPoVarKz
         Dim strbnnrvar4 As String = ""
         ' Above 10000 exactly that VoPoBNNr is selected; 10000 or less, including 10000 itself,
         ' selects every VoPoBNNr below 10000.
         If BnNr > 10000 Then
            strbnnrvar4 = " AND VoPoBNNr =" & BnNr
         Else
            strbnnrvar4 = " AND VoPoBNNr < 10000"
         End If


         ' ReDim without Preserve clears VorschrMWST on every call, but VorschrMWST1 only while s
         ' is 0. Both are indexed by the whole VAT percent, so a rate outside 0 to 25 throws and
         ' ends in the Catch.
         ReDim VorschrMWST(25, 1)
         If s = 0 Then
            ReDim VorschrMWST1(25, 1)
         End If

         ' Gross per row is net plus VAT rounded by adding 0.0051 and truncating to cents: 33.33
         ' at 20% gives 6.666 + 0.0051 = 6.6711, then 667 cents, so VAT is 6.67. This query covers
         ' only positive amounts, with one row per VAT rate.
         VoData = VoCon.abfrageAusführen("SELECT SUM(VoPoBetrag + Int(((VoPoBetrag / 100 * VoPoMwstProzent) + 0.0051) * 100) / 100) AS SelectVorschrBrutto, " &
                                     " SUM(VoPoBetrag) AS SelectVorschrNetto, " &
                                     " SUM((VoPoBetrag + Int(((VoPoBetrag / 100 * VoPoMwstProzent) + 0.0051) * 100) / 100) - VoPoBetrag) as SelectMwst, " &
                                     " VoPoMwstProzent " &
                                     " FROM Vorschreibungen LEFT JOIN AllgPostenDaten ON Vorschreibungen.VoPoNr = AllgPostenDaten.PoNr" &
                                     " where VoPoObjNr = " & ObjNr & " AND VoPoBeNr = " & BeNr & _
                                     " AND DateValue('" & ZahlschPerDatum & "') BETWEEN VoPoAbdatum AND VoPoBisdatum " & _
                                     " AND DateValue('" & ZahlschPerDatum & "') BETWEEN PoAbdatum AND PoBisdatum " & _
                                     " AND VoPoBetrag > 0" & promoVar & strbnnrvar4 & " GROUP BY VoPoMwstProzent ORDER By VoPoMwstProzent")
         With VoData
            If .Rows.Count > 0 Then
               For Each Row As DataRow In .Rows
                  With Row
                     ' Gross is summed even when the net column is DBNull; net and buckets need
                     ' the inner check.
                     If Not IsDBNull(.Item("SelectVorschrBrutto")) Then BeVorschreibBruttoVar += .Item("SelectVorschrBrutto")
                     If Not IsDBNull(.Item("SelectVorschrNetto")) Then
                        ' DBNull is overwritten in the row itself so the rate can serve as an
                        ' array index and the tax can be added.
                        If IsDBNull(.Item("VoPoMwstProzent")) Then .Item("VoPoMwstProzent") = 0
                        If IsDBNull(.Item("SelectMwst")) Then .Item("SelectMwst") = 0
                        ' While s is 0 the results go to the "1" set (VorschrMWST1, MaxUstSatz1),
                        ' otherwise to VorschrMWST and MaxUstSatz.
                        If s = 0 Then
                           If MaxUstSatz1 < .Item("VoPoMwstProzent") Then MaxUstSatz1 = .Item("VoPoMwstProzent")

                           BeVorschreibNettoVar += .Item("SelectVorschrNetto")
                           VorschrMWST1(.Item("VoPoMwstProzent"), 0) += .Item("SelectMwst")
                           VorschrMWST1(.Item("VoPoMwstProzent"), 1) += .Item("SelectVorschrNetto")
                        Else
                           If MaxUstSatz < .Item("VoPoMwstProzent") Then MaxUstSatz = .Item("VoPoMwstProzent")
                           BeVorschreibNettoVar += .Item("SelectVorschrNetto")
                           VorschrMWST(.Item("VoPoMwstProzent"), 0) += .Item("SelectMwst")
                           VorschrMWST(.Item("VoPoMwstProzent"), 1) += .Item("SelectVorschrNetto")
                        End If
                     End If
                  End With
               Next
            End If
         End With

         ' For credits, VAT is computed on the absolute amount and subtracted: -50 at 10% gives
         ' gross -55, while SelectMwstMin comes out as +5.
         VoData = VoCon.abfrageAusführen("SELECT SUM(VoPoBetrag - Int(((VoPoBetrag * -1 / 100 * VoPoMwstProzent) + 0.0051) * 100) / 100) AS SelectVorschrBruttoMin, " &
                                        " SUM(VoPoBetrag) as SelectVorschrNettoMin, " &
                                        " SUM((VoPoBetrag + Int(((VoPoBetrag * -1 / 100 * VoPoMwstProzent) + 0.0051) * 100) / 100) - VoPoBetrag) as SelectMwstMin, " &
                                        " VoPoMwstProzent " &
                                        " FROM Vorschreibungen LEFT JOIN AllgPostenDaten ON Vorschreibungen.VoPoNr = AllgPostenDaten.PoNr" &
                                        " WHERE VoPoBetrag < 0 AND VoPoObjNr = " & ObjNr & " and VoPoBeNr = " & BeNr & _
                                        " AND DateValue('" & ZahlschPerDatum & "') BETWEEN VoPoAbdatum AND VoPoBisdatum " & _
                                        " AND DateValue('" & ZahlschPerDatum & "') BETWEEN PoAbdatum AND PoBisdatum " & _
                                        promoVar & strbnnrvar4 & " GROUP BY VoPoMwstProzent ORDER By VoPoMwstProzent")
         With VoData
            If .Rows.Count > 0 Then
               For Each Row As DataRow In .Rows
                  With Row
                     If Not IsDBNull(.Item("SelectVorschrBruttoMin")) Then BeVorschreibBruttoVarMin += .Item("SelectVorschrBruttoMin")
                     If Not IsDBNull(.Item("SelectVorschrNettoMin")) Then
                        If IsDBNull(.Item("VoPoMwstProzent")) Then .Item("VoPoMwstProzent") = 0
                        If IsDBNull(.Item("SelectMwstMin")) Then .Item("SelectMwstMin") = 0
                        If s = 0 Then
                           If MaxUstSatz1 < .Item("VoPoMwstProzent") Then MaxUstSatz1 = .Item("VoPoMwstProzent")
                           BeVorschreibNettoVarMin += .Item("SelectVorschrNettoMin")
                           ' Because SelectMwstMin is positive, subtracting it lowers the bucket's
                           ' tax; the negative net is added as it stands.
                           VorschrMWST1(.Item("VoPoMwstProzent"), 0) -= .Item("SelectMwstMin")
                           VorschrMWST1(.Item("VoPoMwstProzent"), 1) += .Item("SelectVorschrNettoMin")
                        Else
                           If MaxUstSatz < .Item("VoPoMwstProzent") Then MaxUstSatz = .Item("VoPoMwstProzent")
                           BeVorschreibNettoVarMin += .Item("SelectVorschrNettoMin")
                           VorschrMWST(.Item("VoPoMwstProzent"), 0) -= .Item("SelectMwstMin")
                           VorschrMWST(.Item("VoPoMwstProzent"), 1) += .Item("SelectVorschrNettoMin")
                        End If
                     End If
                  End With
               Next
            End If

            ' After the first pass s becomes 1, so later calls fill VorschrMWST; with
            ' WertsichSteuerung 2, s stays 0 and each call keeps adding to VorschrMWST1.
            If s = 0 And IIf(WertsichSteuerung = 2, True, False) = False Then s = 1

         End With

         ' Credits carry their own sign, so adding them nets them against the positive totals.
         BeVorschreibBruttoVar += BeVorschreibBruttoVarMin
         BeVorschreibNettoVar += BeVorschreibNettoVarMin

         ' These form-level fields hold the last result for other code of the form.
         BeVorschreibNettoFix = BeVorschreibNettoVar
         BeVorschreibBruttoFix = BeVorschreibBruttoVar

         ' The array has three slots; index 2 stays zero.
         beVorschreibArray(0) = BeVorschreibBruttoFix
         beVorschreibArray(1) = BeVorschreibNettoFix

         Return beVorschreibArray

      Catch ex As Exception
         err.ProgrammName = "frmZahlscheinDruck, in BeVorschrErrechnungOhneVar"
         err.VbStandardFehler(ex)
         ' Callers receive Nothing after an error and must check before indexing.
         Return Nothing
      End Try      'Ende von BeVorschrErrechnungOhneVar
   End Function

   ''' <summary>
   ''' Totals for the period monstat to monstatbis with the WHERE clause from whereparasetzen;
   ''' unlike the variant above it touches neither the VAT buckets nor s.
   ''' </summary>
   Public Function BeVorschrErrechnung(ObjNr As Integer, BeNr As Integer, BnNr As Integer,
                                       Optional bBKNachV As Boolean = False, Optional monstat As Date = Nothing, Optional monstatbis As Date = Nothing, Optional retwert As Integer = 0) As Decimal()
      Try
         Dim BeVorschreibBrutto As Decimal = 0
         Dim BeVorschreibNetto As Decimal = 0
         Dim BeVorschreibBruttoMin As Decimal = 0
         Dim BeVorschreibNettoMin As Decimal = 0

         Dim strwhereab As String
         Dim strbnnrvar As String = ""
         ' BnNr 10000 or less selects every VoPoBNNr below 10000; a larger value selects only that
         ' number.
         If BnNr > 10000 Then
            strbnnrvar = " AND VoPoBNNr =" & BnNr
         Else
            strbnnrvar = " AND VoPoBNNr < 10000"
         End If

         ' An unset end date, or the OLE zero date 30.12.1899, becomes the last day of the start
         ' month; the string is compared through implicit date conversion.
         If monstatbis = Nothing Or monstatbis = "30.12.1899" Then monstatbis = funktionen.dhLastDayinMonth(monstat)

         'positive Vorschreibungsbeträge ermitteln
         strwhereab = whereparasetzen(ObjNr, BeNr, BnNr, bBKNachV, True,
                                      monstat, monstatbis, retwert)
         ' The returned clause is appended straight after the join and before strbnnrvar, which
         ' starts with AND, so it must begin with WHERE. Without GROUP BY there is one row, and a
         ' sum over no rows is DBNull, leaving the total at 0.
         VoData = VoCon.abfrageAusführen("SELECT SUM(VoPoBetrag + Int(((VoPoBetrag * VoPoMwstProzent / 100)  + 0.0051) * 100) / 100) AS SelectVorschrBrutto," &
                                         " SUM(VoPoBetrag) AS SelectVorschrNetto" &
                                         " FROM Vorschreibungen AS vs" &
                                         " INNER JOIN AllgPostenDaten AS pd ON vs.VoPoNr = pd.PoNr" &
                                         strwhereab & strbnnrvar)
         With VoData
            If .Rows.Count > 0 Then
               If Not IsDBNull(.Rows(0)("SelectVorschrBrutto")) Then BeVorschreibBrutto = .Rows(0)("SelectVorschrBrutto")
               If Not IsDBNull(.Rows(0)("SelectVorschrNetto")) Then BeVorschreibNetto = .Rows(0)("SelectVorschrNetto")
            End If
         End With

         'negative Vorschreibungsbeträge ermitteln
         strwhereab = whereparasetzen(ObjNr, BeNr, BnNr, bBKNachV, False,
                                      monstat, monstatbis, retwert)
         ' Same absolute-value VAT rounding as in the variant above, so a credit's gross ends more
         ' negative than its net.
         VoData = VoCon.abfrageAusführen("SELECT SUM(VoPoBetrag - Int(((VoPoBetrag * -1 * VoPoMwstProzent / 100)  + 0.0051) * 100) / 100) AS SelectVorschrBruttoMin," &
                                         " SUM(VoPoBetrag) AS SelectVorschrNettoMin" &
                                         " FROM Vorschreibungen AS vs" &
                                         " INNER JOIN AllgPostenDaten AS pd ON vs.VoPoNr = pd.PoNr" &
                                         strwhereab & strbnnrvar)

         With VoData
            If .Rows.Count > 0 Then
               If Not IsDBNull(.Rows(0)("SelectVorschrBruttoMin")) Then BeVorschreibBruttoMin = .Rows(0)("SelectVorschrBruttoMin")
               If Not IsDBNull(.Rows(0)("SelectVorschrNettoMin")) Then BeVorschreibNettoMin = .Rows(0)("SelectVorschrNettoMin")
            End If
         End With

         ' Adding the negative totals yields the balance.
         BeVorschreibBrutto += BeVorschreibBruttoMin
         BeVorschreibNetto += BeVorschreibNettoMin

         ' Only the first two of the three slots are filled.
         Dim beVorschreibArray(2) As Decimal
         beVorschreibArray(0) = BeVorschreibBrutto
         beVorschreibArray(1) = BeVorschreibNetto

         Return beVorschreibArray

      Catch ex As Exception
         err.ProgrammName = "frmZahlscheinDruck, in BeVorschrErrechnung"
         err.VbStandardFehler(ex)
         ' Nothing signals an error already reported through err.
         Return Nothing
      End Try      'Ende von BeVorschrErrechnung
   End Function

End Class
