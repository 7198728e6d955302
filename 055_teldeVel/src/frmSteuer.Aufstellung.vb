' Appends one object's tax listing to ÜbergabeTabelleListe as a fixed sequence of rows. Each row
' pairs a text from getUstCodeText with an amount read from UstTab or UstTab1 under the same code
' index, and a GruppenKz group key. The totals UStSumme1, UStSumme2, UstSumme3UebBemes,
' USTSummeInnerBemes and UStSumme5VST become the closing rows of their groups, and UVAJahr decides
' which codes appear in groups 4 and 7. A final row in ÜbergabeTabelleDifferenzUst sets the
' computed total beside the negated code 99 amount, so the arrays and sums must be filled before
' the call.
Imports quariRa
Imports hvwDBCon
Imports combit.ListLabel24

Partial Public Class frmSteuer
    Inherits quariRa.hvwStandardForm

''' <summary>
''' Pr_ObjNr is written into the ObjNr column of every row, so several objects can be collected in
''' the same two tables. Rows are appended in display order, and nothing is removed first, so a
''' second call for the same object adds a duplicate set of rows.
''' </summary>
Public Sub AufstellungVerarb_2009(ByVal Pr_ObjNr As String)

        ' One DataRow variable is reused for every row: each block creates it with NewRow, fills
        ' it and adds it before the variable is replaced. An Add that is skipped therefore loses
        ' the row silently.
        Dim NeueZeile As DataRow

        Try

            'Ust Zeile 1-5 enthält den Export
            NeueZeile = ÜbergabeTabelleListe.NewRow
            ' Group 1 holds only code 5. The amount comes from UstTab, as it does for every row
            ' that fills only Betrag from a code.
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(5)
                .Item("Betrag") = UstTab(5)
                .Item("GruppenKz") = 1
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)

            'für Zeile 6-26 wird die Summe benötigt
            'Zeile 6 Ist-Besteuerung
            NeueZeile = ÜbergabeTabelleListe.NewRow
            ' Group 2 lists codes 0, 1 and 21 in that order, not in numeric order, so the listing
            ' order is fixed here and not by the codes.
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(0) & ""
                .Item("Betrag") = UstTab(0)
                .Item("GruppenKz") = 2
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)
            'zeile 6A Soll-Besteuerung
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(1) & ""
                .Item("Betrag") = UstTab(1)
                .Item("GruppenKz") = 2
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)
            '10%
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(21) & ""
                .Item("Betrag") = UstTab(21)
                .Item("GruppenKz") = 2
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)

            'Zeile 2
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = "Summe"
                ' The method only reads UStSumme1; it does not add up the three rows above. The
                ' total shown matches them only if the caller computed it from the same UstTab
                ' entries.
                .Item("Betrag") = UStSumme1
                ' The key "2_1" is the group number followed by _1, which marks the total row that
                ' closes group 2. The column therefore receives both numbers and strings and has
                ' to accept both.
                .Item("GruppenKz") = "2_1"
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)

            'A
            'Zeile 7 
            NeueZeile = ÜbergabeTabelleListe.NewRow
            ' Group 3 runs through codes 11, 12, 15, 17, 18, 19, 16 and 20. Codes 16 and 20 come
            ' after 19, so the sequence of blocks, not the code value, sets the order.
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(11) & ""
                .Item("Betrag") = UstTab(11)
                .Item("GruppenKz") = 3
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)

            'ZEILE 8
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(12) & ""
                .Item("Betrag") = UstTab(12)
                .Item("GruppenKz") = 3
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)
            'Zeile 10
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(15) & ""
                .Item("Betrag") = UstTab(15)
                .Item("GruppenKz") = 3
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)

            'Zeile 11
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(17) & ""
                .Item("Betrag") = UstTab(17)
                .Item("GruppenKz") = 3
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)

            'Zeile 12
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(18) & ""
                .Item("Betrag") = UstTab(18)
                .Item("GruppenKz") = 3
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)

            'Zeile 13
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(19) & ""
                .Item("Betrag") = UstTab(19)
                .Item("GruppenKz") = 3
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)


            'Zeile 22 B
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(16) & ""
                .Item("Betrag") = UstTab(16)
                .Item("GruppenKz") = 3
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)
            'Zeile 22 A
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(20) & ""
                .Item("Betrag") = UstTab(20)
                .Item("GruppenKz") = 3
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)

            'Zeile 22
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = "Gesamtbetrag"
                ' UStSumme2 is taken as given, just like UStSumme1, and closes group 3 under the
                ' key "3_1".
                .Item("Betrag") = UStSumme2
                .Item("GruppenKz") = "3_1"
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)

            'geschuldete Steuer
            'Zeile 4 
            NeueZeile = ÜbergabeTabelleListe.NewRow
            ' Group 4 rows fill two amount columns: Betrag comes from UstTab1 and Betrag1 from
            ' UstTab, both at the same code index.
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(22)
                .Item("Betrag") = UstTab1(22)
                .Item("Betrag1") = UstTab(22)
                .Item("GruppenKz") = 4
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)
            'ZEILE 4a 
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(29)
                .Item("Betrag") = UstTab1(29)
                .Item("Betrag1") = UstTab(29)
                .Item("GruppenKz") = 4
            End With
            ' Both branches first add the pending code 29 row and then build the next row, which
            ' is added by the shared Add after End If. For UVAJahr 2016 or later that row is code
            ' 6; for 2015 or earlier it is code 25. Exactly one of the two codes is listed.
            If UVAJahr > 2015 Then
                ÜbergabeTabelleListe.Rows.Add(NeueZeile)
                'ZEILE 5
                NeueZeile = ÜbergabeTabelleListe.NewRow
                With NeueZeile
                    .Item("ObjNr") = Pr_ObjNr
                    .Item("Text") = getUstCodeText(6)
                    .Item("Betrag") = UstTab1(6)
                    .Item("Betrag1") = UstTab(6)
                    .Item("GruppenKz") = 4
                End With
            Else
                ÜbergabeTabelleListe.Rows.Add(NeueZeile)
                'ZEILE 13
                NeueZeile = ÜbergabeTabelleListe.NewRow
                With NeueZeile
                    .Item("ObjNr") = Pr_ObjNr
                    .Item("Text") = getUstCodeText(25)
                    .Item("Betrag") = UstTab1(25)
                    .Item("Betrag1") = UstTab(25)
                    .Item("GruppenKz") = 4
                End With
            End If

            ÜbergabeTabelleListe.Rows.Add(NeueZeile)

            'Zeile 12 (47)
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(37)
                .Item("Betrag") = UstTab1(37)
                .Item("Betrag1") = UstTab(37)
                .Item("GruppenKz") = 4
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)
            'Zeile 13 (47)
            'Letzte Zeile vor unterer Trennlinie
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(52)
                .Item("Betrag") = UstTab1(52)
                .Item("Betrag1") = UstTab(52)
                .Item("GruppenKz") = 4
            End With

            ' The code 52 row is added in both branches, and the shared Add after End If adds
            ' whichever row was built last. UVAJahr 2021 gives the order 52, 7, 9. Any other year
            ' after 2015 gives 52, 7. Years up to 2015 give 52, 38.
            If UVAJahr > 2015 Then
                ÜbergabeTabelleListe.Rows.Add(NeueZeile)
                NeueZeile = ÜbergabeTabelleListe.NewRow
                With NeueZeile
                    .Item("ObjNr") = Pr_ObjNr
                    .Item("Text") = getUstCodeText(7)
                    .Item("Betrag") = UstTab1(7)
                    .Item("Betrag1") = UstTab(7)
                    .Item("GruppenKz") = 4
                End With
                ' Only in 2021 is the code 7 row added here and replaced by code 9. In every other
                ' year after 2015, code 7 is still pending and is added after End If.
                If UVAJahr = 2021 Then
                    ÜbergabeTabelleListe.Rows.Add(NeueZeile)
                    NeueZeile = ÜbergabeTabelleListe.NewRow
                    With NeueZeile
                        .Item("ObjNr") = Pr_ObjNr
                        .Item("Text") = getUstCodeText(9)
                        .Item("Betrag") = UstTab1(9)
                        .Item("Betrag1") = UstTab(9)
                        .Item("GruppenKz") = 4
                    End With
                End If
            Else
                ÜbergabeTabelleListe.Rows.Add(NeueZeile)
                NeueZeile = ÜbergabeTabelleListe.NewRow
                With NeueZeile
                    .Item("ObjNr") = Pr_ObjNr
                    .Item("Text") = getUstCodeText(38)
                    .Item("Betrag") = UstTab1(38)
                    .Item("Betrag1") = UstTab(38)
                    .Item("GruppenKz") = 4
                End With
            End If
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)
            'Zeile 35 (61)
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(56)
                ' Code 56 puts its UstTab amount into Betrag only, while the next row, code 57,
                ' takes its Betrag from UstTab1. The two columns of group 4 are therefore not
                ' filled the same way for every row.
                .Item("Betrag") = UstTab(56)
                .Item("GruppenKz") = 4
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(57)
                .Item("Betrag") = UstTab1(57)
                .Item("GruppenKz") = 4
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)

            'Zeile 28 Summe 3
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = "Übertrag"
                ' UstSumme3UebBemes closes group 4 as the carried-forward total ("4_1"). The same
                ' value is written later as Errechnet in the control table, so the listing and
                ' that comparison always show the same figure.
                .Item("Betrag") = UstSumme3UebBemes 'summe1
                .Item("GruppenKz") = "4_1"
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)


            'ab Zeile 36
            'Zeile 36
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(48)
                .Item("Betrag") = UstTab(48)
                ' Group 5 lists codes 48, 44 and 32 with Betrag from UstTab and has no total row
                ' of its own.
                .Item("GruppenKz") = 5
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)
            'Zeile 37
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(44)
                .Item("Betrag") = UstTab(44)
                .Item("GruppenKz") = 5
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)
            'Zeile 38
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(32)
                .Item("Betrag") = UstTab(32)
                .Item("GruppenKz") = 5
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)


            'Zeile 40
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(70)
                ' Group 6 fills only Betrag1, so its amounts and its total "6_1" from
                ' USTSummeInnerBemes appear in the second column while Betrag stays unset.
                .Item("Betrag1") = UstTab(70)
                .Item("GruppenKz") = 6
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)
            'Zeile41
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(71)
                .Item("Betrag1") = UstTab(71)
                .Item("GruppenKz") = 6
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)
            'Zeile 42
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = "Gesamtbetrag"
                .Item("Betrag1") = USTSummeInnerBemes
                .Item("GruppenKz") = "6_1"
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)

            'Zeile 43
            NeueZeile = ÜbergabeTabelleListe.NewRow
            ' Group 7 again fills both columns (UstTab1 in Betrag, UstTab in Betrag1). Its length
            ' depends on the year: codes 72, 73 and 88 always appear, 8 appears after 2015, and 10
            ' appears only in 2021.
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(72)
                .Item("Betrag") = UstTab1(72)
                .Item("Betrag1") = UstTab(72)
                .Item("GruppenKz") = 7
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)

            'Zeile 43 b)
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(73)
                .Item("Betrag") = UstTab1(73)
                .Item("Betrag1") = UstTab(73)
                .Item("GruppenKz") = 7
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)
            'Zeile 43 c ab 2016
            If UVAJahr > 2015 Then
                ' Unlike the earlier year branches, this block builds and adds its row inside the
                ' If. For years up to 2015 no code 8 row is created at all, and the rows on either
                ' side are unaffected.
                NeueZeile = ÜbergabeTabelleListe.NewRow
                With NeueZeile
                    .Item("ObjNr") = Pr_ObjNr
                    .Item("Text") = getUstCodeText(8)
                    .Item("Betrag") = UstTab1(8)
                    .Item("Betrag1") = UstTab(8)
                    .Item("GruppenKz") = 7
                End With
                ÜbergabeTabelleListe.Rows.Add(NeueZeile)
            End If


            'Zeile 43 dc
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(88)
                .Item("Betrag") = UstTab1(88)
                .Item("Betrag1") = UstTab(88)
                .Item("GruppenKz") = 7
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)
            'es folgt bei 2021 die Zeile 43e
            If UVAJahr = 2021 Then
                ' The 2021 row for code 10 lands after code 88 and before the group 8 rows for
                ' codes 76 and 77.
                NeueZeile = ÜbergabeTabelleListe.NewRow
                With NeueZeile
                    .Item("ObjNr") = Pr_ObjNr
                    .Item("Text") = getUstCodeText(10)
                    .Item("Betrag") = UstTab1(10)
                    .Item("Betrag1") = UstTab(10)
                    .Item("GruppenKz") = 7
                End With
                ÜbergabeTabelleListe.Rows.Add(NeueZeile)

            End If

            'Zeile 43d)
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(76)
                .Item("Betrag") = UstTab1(76)
                .Item("Betrag1") = UstTab(76)
                ' Group 8 holds codes 76 and 77 with the same two-column layout as group 7 but its
                ' own key, so the two groups stay apart in the listing.
                .Item("GruppenKz") = 8
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)
            'Zeile 43e)
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(77)
                .Item("Betrag") = UstTab1(77)
                .Item("Betrag1") = UstTab(77)
                .Item("GruppenKz") = 8
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)

            'Zeile 44 
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(60)
                ' Group 9 runs through codes 60, 61, 83, 65, 66, 82, 87, 89, 64, 62, 63, 67, 27
                ' and 28 in this fixed order, each with Betrag from UstTab, and ends with the
                ' total row "9_1".
                .Item("Betrag") = UstTab(60)
                .Item("GruppenKz") = 9
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)
            'Zeile45
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(61)
                .Item("Betrag") = UstTab(61)
                .Item("GruppenKz") = 9
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)
            'Zeile46
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(83)
                .Item("Betrag") = UstTab(83)
                .Item("GruppenKz") = 9
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)
            'Zeile 46a
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(65)
                .Item("Betrag") = UstTab(65)
                .Item("GruppenKz") = 9
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)
            'Zeile 46b,c
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(66)
                .Item("Betrag") = UstTab(66)
                .Item("GruppenKz") = 9
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)
            'Zeile 46d
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(82)
                .Item("Betrag") = UstTab(82)
                .Item("GruppenKz") = 9
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)
            'Zeile 46e,f
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(87)
                .Item("Betrag") = UstTab(87)
                .Item("GruppenKz") = 9
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)
            'Zeile 46g
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(89)
                .Item("Betrag") = UstTab(89)
                .Item("GruppenKz") = 9
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)

            'Zeile 47 u.48
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(64)
                .Item("Betrag") = UstTab(64)
                .Item("GruppenKz") = 9
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)
            'Zeile 49
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(62)
                .Item("Betrag") = UstTab(62)
                .Item("GruppenKz") = 9
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)
            'Zeile 50
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(63)
                .Item("Betrag") = UstTab(63)
                .Item("GruppenKz") = 9
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)
            'Zeile 52
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(67)
                .Item("Betrag") = UstTab(67)
                .Item("GruppenKz") = 9
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)
            'Zeile 53
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(27)
                .Item("Betrag") = UstTab(27)
                .Item("GruppenKz") = 9
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)
            'Zeile 54
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(28)
                .Item("Betrag") = UstTab(28)
                .Item("GruppenKz") = 9
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)

            'Summenzeile:
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = "Gesamtbetrag Vst"
                ' UStSumme5VST is used as given and is not checked against the group 9 rows above
                ' it.
                .Item("Betrag") = UStSumme5VST
                .Item("GruppenKz") = "9_1"
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)


            'Zeile 55
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                .Item("Text") = getUstCodeText(90)
                .Item("Betrag") = UstTab(90)
                ' Group 10 holds the single code 90 row.
                .Item("GruppenKz") = 10
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)


            'Zeile 58
            NeueZeile = ÜbergabeTabelleListe.NewRow
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                ' The sign of code 95 picks the text. A positive value is shown as it is under
                ' VORAUSZAHLUNG. Zero or a negative value goes under ÜBERSCHUSS with its sign
                ' flipped, so the listing always shows a non-negative amount: for example, -1200
                ' is shown as 1200.
                If UstTab(95) > 0 Then
                    .Item("Text") = "VORAUSZAHLUNG (Code 095)"
                Else
                    .Item("Text") = "ÜBERSCHUSS (Code 095)"
                    ' The flip is written back into UstTab itself, so after the call the shared
                    ' array holds the positive amount. A second call would then see 1200, take the
                    ' VORAUSZAHLUNG branch and label the same figure the other way.
                    UstTab(95) = -UstTab(95)
                End If
                .Item("Betrag") = UstTab(95)
                .Item("GruppenKz") = 11
            End With
            ÜbergabeTabelleListe.Rows.Add(NeueZeile)

            'Zeile in die Tabelle für die Kontrollübersicht mit dem Differenzkonto kopieren
            NeueZeile = ÜbergabeTabelleDifferenzUst.NewRow
            ' A single row per object goes into the control table for the difference account,
            ' beside the listing.
            With NeueZeile
                .Item("ObjNr") = Pr_ObjNr
                ' Errechnet uses UstSumme3UebBemes, the same value shown as the "4_1"
                ' carried-forward total.
                .Item("Errechnet") = UstSumme3UebBemes
                ' Sammelkonto stores code 99 with its sign reversed, so an entry of -500 is stored
                ' as 500 and can be compared directly with Errechnet.
                .Item("Sammelkonto") = -UstTab(99)
            End With
            ÜbergabeTabelleDifferenzUst.Rows.Add(NeueZeile)

        Catch ex As Exception
            ' Any exception is handed to err with a program name. Rows added before the failure
            ' stay in both tables, so after an error the listing for this object may be
            ' incomplete.
            err.ProgrammName = "frmSteuer, in AufstellungVerarb"
            err.VbStandardFehler(ex)
        End Try

    End Sub

End Class
