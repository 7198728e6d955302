Imports quariRa.frmMain
Imports quariRa.clsListe
Imports quariRa.funktionen
Imports Excel = Microsoft.Office.Interop.Excel

Partial Public Class frmNORVARELDruck
    Inherits quariRa.hvwStandardForm


    ' Neuer Druckmandant für die BE mit einer Detailübersicht in A4 hoch
    ' Herausforderung: Spaltenanzahl variabel
    ' Vorher Objekt bestimmen
    Private Sub BEDruckMand1(ByVal obj As Integer, ByVal worksheet As Integer, ByVal oExl As Excel.Application, ByVal ObjUeber As String)

        ' Gibt es das Objekt zum Stichtag (nicht Späteintritt, Auszug nicht vor 1.10. dieses Jahres?
        If Not CheckObjGültigDate(obj) Then
            ' Returns before any query or cell write when CheckObjGültigDate rejects the object.
            Exit Sub
        End If

        ' A tenancy counts when it began strictly before stichtagDatum and has no move-out (0) or
        ' a move-out on or after that date; sorting by BeStiege then BeBeNr keeps each stairway's
        ' units next to each other, which the block switch in the loop relies on.
        BEData = BECon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten  INNER JOIN BestandnehmerDaten ON (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr)  AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr)  WHERE (BestandnehmerDaten.BnObjNr = " & obj & ") AND(BnAuszugsDatum = 0 OR BnAuszugsDatum >= datevalue('" & stichtagDatum & "'))  AND BnBezugsDatum < datevalue('" & stichtagDatum & "') ORDER BY BestandseinheitsDaten.BeStiege, BestandseinheitsDaten.BeBeNr")
        If BEData.Rows.Count = 0 Then
            Exit Sub
        End If

        ' Die Populierung zweier Arrays: Summen je nach Art, Summen-qm je nach Art, Leerstehende Einheiten je nach Art
        ReDim DetSumme(17)
        ' ReDim 17 gives indices 0 to 17, one slot per BeArt value used as index, with slot 17
        ' used for units of BeArt 4 with BeTypus 6. The DetLeerSum arrays are sized only here, so
        ' they total the whole object across all stairways.
        ReDim DetSummeqm(17)
        ReDim DetLeer(17)
        ReDim DetLeerSum(17)
        ReDim DetLeerSumqm(17)
        Dim il As Integer
        Dim strStiegeAlt As String
        Dim SummeTops As Integer
        Dim SummeTopsqm As Double
        ' Summenbildung pro Stiege. Zu Beginn ohne Stiegen.
        SummeTops = 0
        SummeTopsqm = 0
        ' immer ab der Spalte 1. Eine Spalte für die Art der Einheit.
        zeile = 17
        ' Data rows of every block start at row 17, rows 15 and 16 hold the block title and column
        ' headings, and each further stairway block moves five columns right: four data columns
        ' plus one gap.
        spalte = 1
        ' Zu Beginn Stiege 0 (gibt es auch auf einem Objekt)
        strStiegeAlt = ""
        Dim strspalte As String
        Dim strspalteBis As String
        Dim KlSchl As Integer

        Dim strStiege As String = ""
        ' The first row's stairway seeds strStiegeAlt, so the first unit does not trigger a block
        ' switch; a null or blank BeStiege leaves it empty.
        If Not BEData.Rows(0).IsNull("BeStiege") Then
            If Microsoft.VisualBasic.Trim(BEData.Rows(0)("BeStiege").ToString).Length > 0 Then
                strStiege = BEData.Rows(0)("BeStiege")
            End If
        End If

        ' Zuerst oben links den Namen des Objektes
        strspalte = getColName(worksheet, oExl, zeile - 1, spalte)
        ' A blank stairway gets the plain object title and no colour on the heading row; otherwise
        ' the title carries "/ Stiege" and the headings are coloured too. Here strspalte was taken
        ' from heading row 16, whereas later blocks take it from title row 15.
        If Microsoft.VisualBasic.Trim(strStiege).Length = 0 Then
            strStiegeAlt = ""
            CellColor(worksheet, oExl, zeile - 2, spalte, 4, 249, 254, 202)
            oExl.Worksheets(worksheet).cells(zeile - 2, spalte) = ObjUeber
            oExl.Worksheets(worksheet).cells(zeile - 1, spalte) = "  Bestandsobjekt"
            oExl.Worksheets(worksheet).cells(zeile - 1, spalte + 1) = "Widmung"
            oExl.Worksheets(worksheet).cells(zeile - 1, spalte + 2) = "Größe"
            oExl.Worksheets(worksheet).cells(zeile - 1, spalte + 3) = "Einheit"
        Else
            strStiegeAlt = strStiege
            CellColor(worksheet, oExl, zeile - 2, spalte, 4, 249, 254, 202)
            If strStiegeAlt <> "" Then
                oExl.Worksheets(worksheet).cells(zeile - 2, spalte) = ObjUeber & "/ Stiege " & strStiegeAlt
            Else
                oExl.Worksheets(worksheet).cells(zeile - 2, spalte) = ObjUeber
            End If
            CellColor(worksheet, oExl, zeile - 1, spalte, 4, 200, 255, 255)
            oExl.Worksheets(worksheet).cells(zeile - 1, spalte) = "  Bestandsobjekt"
            oExl.Worksheets(worksheet).cells(zeile - 1, spalte + 1) = "Widmung"
            oExl.Worksheets(worksheet).cells(zeile - 1, spalte + 2) = "Größe"
            oExl.Worksheets(worksheet).cells(zeile - 1, spalte + 3) = "Einheit"
        End If

        ' Jetzt die übrigen Einheiten
        SchlData = SchlCon.abfrageAusführen("SELECT * FROM BeSchlDaten WHERE BeSchlObjNr = " & obj & " AND (BeSchlBisDatum = 0 OR BeSchlBisDatum >= datevalue('" & stichtagDatum & "'))  AND BeSchlAbDatum < datevalue('" & stichtagDatum & "')  ORDER BY BeSchlObjNr, BeSchlBeNr, BeSchlSchlPos; ")

        ' One pass over the active tenancies: each row may first close the current stairway block,
        ' then writes one or more lines for its unit and updates the counters.
        For Each zeileBE As DataRow In BEData.Rows
            With zeileBE
                retwert = funktionen.chkDate(CDate(.Item("BnBezugsDatum")), CDate(.Item("BnAuszugsDatum")), stichtagDatum, stichtagDatum)

                ' Only rows for which chkDate returns more than 12 are printed or counted; all
                ' others are skipped entirely.
                If retwert > 12 Then

                    ' KlSchl selects which key position in BeSchlDaten supplies the size value:
                    ' position 1 by default, and for MandantNummer 1 position 50 for types 2, 3
                    ' and 10 to 13 and position 51 for type 4 with typus 6.
                    KlSchl = 1
                    If Info.MandantNummer = 1 Then
                        If .Item("BeArt") = 2 _
                            Or .Item("BeArt") = 3 _
                            Or .Item("BeArt") = 10 _
                            Or .Item("BeArt") = 11 _
                            Or .Item("BeArt") = 12 _
                            Or .Item("BeArt") = 13 _
                        Then
                            KlSchl = 50
                        End If
                        If .Item("BeArt") = 4 And .Item("BeTypus") = 6 Then
                            KlSchl = 51
                        End If
                    End If

                    ' A new stairway closes the current block with the Summe row, then one row per
                    ' type with a non-zero count (DetLeer in the fourth column only when
                    ' non-zero), then a frame from strspalte down to the last written row.
                    If .Item("BeStiege") <> strStiegeAlt Then
                        CellColor(worksheet, oExl, zeile, spalte, 4, 200, 255, 255)
                        oExl.Worksheets(worksheet).cells(zeile, spalte) = "Summe"
                        oExl.Worksheets(worksheet).cells(zeile, spalte + 1) = SummeTops
                        oExl.Worksheets(worksheet).cells(zeile, spalte + 2) = SummeTopsqm
                        ' The Summe row holds the stairway's unit count and its m2 total; the type
                        ' rows follow directly below it.
                        zeile += 1

                        ' In Detailsumme und Detailsummeqm stehen je nach Art des Objektes NUR die Anzahl der Tops
                        ' bzw. die qm. Diese Info noch ausdrucken
                        For il = 0 To 17
                            If DetSumme(il) <> 0 Then
                                ' BeArt(il) supplies the type text, DetSumme the count and
                                ' DetSummeqm the size sum of that type within this stairway.
                                oExl.Worksheets(worksheet).cells(zeile, spalte) = BeArt(il)
                                oExl.Worksheets(worksheet).cells(zeile, spalte + 1) = DetSumme(il)
                                oExl.Worksheets(worksheet).cells(zeile, spalte + 2) = DetSummeqm(il)
                                If DetLeer(il) <> 0 Then
                                    oExl.Worksheets(worksheet).cells(zeile, spalte + 3) = DetLeer(il)
                                End If
                                zeile += 1
                            End If
                        Next il
                        ' Hier die Umrahmung der Detailanzeige. strspalte war bei Druckbeginn noch nicht gegeben
                        strspalteBis = getColName(worksheet, oExl, zeile - 1, spalte + 3)
                        Call Rahmen(worksheet, oExl, strspalte, strspalteBis)

                        ' Only the per-stairway arrays and totals are cleared; DetLeerSum and
                        ' DetLeerSumqm keep accumulating for the object totals. Example: with the
                        ' first block in column 1, the second starts in column 6 and the third in
                        ' column 11, each again from row 17.
                        ReDim DetSumme(17)
                        ReDim DetSummeqm(17)
                        ReDim DetLeer(17)
                        SummeTops = 0
                        SummeTopsqm = 0
                        zeile = 17
                        spalte = spalte + 5
                        strStiegeAlt = .Item("BeStiege")
                        CellColor(worksheet, oExl, zeile - 2, spalte, 4, 249, 254, 202)
                        oExl.Worksheets(worksheet).cells(zeile - 2, spalte) = ObjUeber & "/ Stiege " & strStiegeAlt
                        ' From the second block on, the frame starts at the title row.
                        strspalte = getColName(worksheet, oExl, zeile - 2, spalte)
                        CellColor(worksheet, oExl, zeile - 1, spalte, 4, 200, 255, 255)
                        oExl.Worksheets(worksheet).cells(zeile - 1, spalte) = "  Bestandsobjekt"
                        oExl.Worksheets(worksheet).cells(zeile - 1, spalte + 1) = "Widmung"
                        oExl.Worksheets(worksheet).cells(zeile - 1, spalte + 2) = "Größe"
                        oExl.Worksheets(worksheet).cells(zeile - 1, spalte + 3) = "Einheit"
                    End If

                    ' Key rows matching this unit and KlSchl decide the line count and the size.
                    ' With no match, one line is printed with Betrag 0. With two matches, the unit
                    ' is printed twice, counted twice and its first match's BeSchlBetrag is added
                    ' twice.
                    Dim drSchlData = SchlData.Select("BeSchlBeNr = " & .Item("BeBeNr") & " AND BeSchlSchlPos = " & KlSchl, "")
                    Dim AnzRows As Integer = 1
                    Dim Betrag As Double = 0
                    If (Not drSchlData Is Nothing) AndAlso (drSchlData.Length > 0) Then
                        AnzRows = drSchlData.Length
                        Betrag = drSchlData(0).Item("BeSchlBetrag")
                    End If

                    ' Every repetition uses the same Betrag, since only drSchlData(0) is read.
                    For i As Integer = 1 To AnzRows
                        strspalteBis = getColName(worksheet, oExl, zeile - 1, spalte + 3)

                        oExl.Worksheets(worksheet).cells(zeile, spalte) = "Top " & .Item("BeTuerNr")
                        ' Type 99 units get only the text "inaktiv"; they add to no counter, and
                        ' zeile is not advanced for them because the increment sits in the Else
                        ' branch.
                        If .Item("BeArt") = 99 Then
                            ' Nur Text, weil zusammengeführt
                            oExl.Worksheets(worksheet).cells(zeile, spalte + 1) = "inaktiv"
                        Else
                            ' A tenant name containing LEER in any letter case marks the unit
                            ' vacant. It is labelled "(LEER)", counted in the stairway's DetLeer
                            ' and the object's DetLeerSum, and its Betrag is added to
                            ' DetLeerSumqm; type 4 with typus 6 uses slot 17 and its label.
                            If InStr(1, UCase(.Item("BnName")), "LEER") <> 0 Then
                                If .Item("BeArt") = 4 And .Item("BeTypus") = 6 Then
                                    oExl.Worksheets(worksheet).cells(zeile, spalte + 1) = BeArt(17) + " (LEER)"
                                    DetLeer(17) += 1
                                    DetLeerSum(17) += 1
                                    DetLeerSumqm(17) += Betrag
                                Else
                                    oExl.Worksheets(worksheet).cells(zeile, spalte + 1) = BeArt(.Item("BeArt")) & " (LEER)"
                                    DetLeer(.Item("BeArt")) += 1
                                    DetLeerSum(.Item("BeArt")) += 1
                                    DetLeerSumqm(.Item("BeArt")) += Betrag
                                End If
                            Else
                                If .Item("BeArt") = 4 And .Item("BeTypus") = 6 Then
                                    oExl.Worksheets(worksheet).cells(zeile, spalte + 1) = BeArt(17)
                                Else
                                    oExl.Worksheets(worksheet).cells(zeile, spalte + 1) = BeArt(.Item("BeArt"))
                                End If
                            End If
                            ' Hier wird die Anzahl der Einheiten heraufgezählt.
                            ' Kann nur geschehen, wenn es zu dieser Art bereits eine Zuzählung gab.
                            ' Daher separate Abfrage der Anzahl pro Art vor allem wegen des unterschiedlichen Sortierungsmerkmales Mrkt/Buero gemeinsam und 
                            ' Verkauf/Lager gemeinsam
                            If .Item("BeArt") = 4 And .Item("BeTypus") = 6 Then
                                ' The per-type count is kept for every non-99 unit, vacant or not;
                                ' type 4 with typus 6 goes to slot 17 instead of slot 4.
                                DetSumme(17) += 1
                            Else
                                DetSumme(.Item("BeArt")) += 1
                            End If
                            ' Alle Tops, die nur 1 Kat-Stck haben, auch zusammenzählen und die Summe aller Tops berechnen.
                            SummeTops = SummeTops + 1

                            ' Betrag is written for every non-99 line, but only MandantNummer 1
                            ' adds it to any size sum; for other mandants the unit column stays
                            ' empty and DetSummeqm and SummeTopsqm stay 0.
                            oExl.Worksheets(worksheet).cells(zeile, spalte + 2) = Betrag
                            If Info.MandantNummer = 1 Then
                                ' Nur die qm des Objekts und der Buchungsdetails als FreeArea oder symbolische Parzelle Ball (Art 2) in Summe eintragen.
                                If .Item("BeArt") = 2 _
                                        Or .Item("BeArt") = 3 _
                                        Or .Item("BeArt") = 10 _
                                        Or .Item("BeArt") = 11 _
                                        Or .Item("BeArt") = 12 _
                                        Or .Item("BeArt") = 13 _
                                        Or (.Item("BeArt") = 4 And .Item("BeTypus") = 6) Then
                                    ' These types are counted items ("Anz."): their Betrag goes
                                    ' into the per-type DetSummeqm but not into the stairway's
                                    ' SummeTopsqm. Example: a type 2 unit with Betrag 3 and a type
                                    ' 0 unit with Betrag 70 give SummeTopsqm 70, DetSummeqm(2) 3
                                    ' and DetSummeqm(0) 70.
                                    oExl.Worksheets(worksheet).cells(zeile, spalte + 3) = "Anz."
                                    ' Nur die qm der Büro/Markeitng Einheit addieren.
                                    If .Item("BeArt") = 4 And .Item("BeTypus") = 6 Then
                                        DetSummeqm(17) = DetSummeqm(17) + Betrag
                                    Else
                                        DetSummeqm(.Item("BeArt")) = DetSummeqm(.Item("BeArt")) + Betrag
                                    End If
                                Else
                                    ' All other types are measured in m2 and count toward both the
                                    ' per-type sum and the stairway total.
                                    oExl.Worksheets(worksheet).cells(zeile, spalte + 3) = "m2"
                                    ' Nur die qm der Büro/Markeitng Einheit addieren.
                                    ' Die Summen-qm pro Art
                                    If .Item("BeArt") = 4 And .Item("BeTypus") = 6 Then
                                        DetSummeqm(17) = DetSummeqm(17) + Betrag
                                    Else
                                        DetSummeqm(.Item("BeArt")) = DetSummeqm(.Item("BeArt")) + Betrag
                                    End If

                                    ' Gesamtsumme qm der Einheiten auf dem Objekt.
                                    SummeTopsqm = SummeTopsqm + Betrag
                                End If

                            End If
                            ' zeile advances only here, once per printed line of a non-99 unit.
                            zeile += 1
                        End If
                    Next
                End If
            End With
        Next
        ' Letzte Stiege auswerten
        CellColor(worksheet, oExl, zeile, spalte, 4, 200, 255, 255)
        ' The last stairway never meets a change of BeStiege inside the loop, so its Summe row is
        ' written here.
        oExl.Worksheets(worksheet).cells(zeile, spalte) = "Summe"
        oExl.Worksheets(worksheet).cells(zeile, spalte + 1) = SummeTops
        oExl.Worksheets(worksheet).cells(zeile, spalte + 2) = SummeTopsqm
        ' Hier die Umrahmung der Detailanzeige. strspalte war bei Druckbeginn noch nicht gegeben
        strspalteBis = getColName(worksheet, oExl, zeile, spalte + 3)
        ' Unlike the close inside the loop, this frame is drawn before the type breakdown and
        ' drawn again after it.
        Call Rahmen(worksheet, oExl, strspalte, strspalteBis)
        zeile += 1
        ' Die qm-Summe, die noch nicht vermietet ist.
        Dim Leerstand As Double = 0
        ' This breakdown also lists types that have only vacancies, and it sums every slot of
        ' DetLeerSumqm, slot 17 included, into Leerstand for the whole object.
        For il = 0 To 17
            If DetSumme(il) <> 0 Or DetLeer(il) <> 0 Then
                oExl.Worksheets(worksheet).cells(zeile, spalte) = BeArt(il)
                oExl.Worksheets(worksheet).cells(zeile, spalte + 1) = DetSumme(il)
                oExl.Worksheets(worksheet).cells(zeile, spalte + 2) = DetSummeqm(il)
                If DetLeer(il) <> 0 Then
                    oExl.Worksheets(worksheet).cells(zeile, spalte + 3) = DetLeer(il)
                End If
                zeile += 1
            End If
            ' Die gesamte Leerstehende qm Fläche addieren
            Leerstand += DetLeerSumqm(il)
        Next il
        ' Hier die Umrahmung der Detailanzeige. strspalte war bei Druckbeginn noch nicht gegeben
        strspalteBis = getColName(worksheet, oExl, zeile - 1, spalte + 3)
        Call Rahmen(worksheet, oExl, strspalte, strspalteBis)

        ' Ein großer Block Gesamtsummen der Auswertungen
        ' Spalte I beginnen
        oExl.Worksheets(worksheet).cells(4, 9) = "-"
        oExl.Worksheets(worksheet).cells(5, 9) = "-"
        oExl.Worksheets(worksheet).cells(6, 9) = "-"
        oExl.Worksheets(worksheet).cells(7, 9) = "-"
        oExl.Worksheets(worksheet).cells(8, 9) = "-"
        oExl.Worksheets(worksheet).cells(9, 9) = "-"
        oExl.Worksheets(worksheet).cells(10, 9) = "-"
        oExl.Worksheets(worksheet).cells(11, 9) = "-"
        oExl.Worksheets(worksheet).cells(4, 10) = "-"
        oExl.Worksheets(worksheet).cells(5, 10) = "-"
        oExl.Worksheets(worksheet).cells(6, 10) = "-"
        oExl.Worksheets(worksheet).cells(7, 10) = "-"
        oExl.Worksheets(worksheet).cells(8, 10) = "-"
        oExl.Worksheets(worksheet).cells(9, 10) = "-"
        oExl.Worksheets(worksheet).cells(10, 10) = "-"
        oExl.Worksheets(worksheet).cells(11, 10) = "-"
        Dim Summin As Double = 0
        Dim Summinqm As Double = 0

        If DetLeerSum(0) <> 0 Then
            oExl.Worksheets(worksheet).cells(4, 9) = DetLeerSum(0)
        End If
        If DetLeerSum(8) <> 0 Then
            oExl.Worksheets(worksheet).cells(5, 9) = DetLeerSum(8)
        End If
        If DetLeerSum(1) <> 0 Then
            oExl.Worksheets(worksheet).cells(6, 9) = DetLeerSum(1)
        End If
        If DetLeerSum(14) <> 0 Then
            oExl.Worksheets(worksheet).cells(7, 9) = DetLeerSum(14)
        End If
        If DetLeerSum(9) <> 0 Then
            oExl.Worksheets(worksheet).cells(8, 9) = DetLeerSum(9)
        End If
        ' Example: one vacant type 2 unit and two vacant type 11 units give Summin 3 in row 9.
        Summin = DetLeerSum(2) + DetLeerSum(3) + DetLeerSum(10) + DetLeerSum(11) + DetLeerSum(12) + DetLeerSum(13)
        If Summin <> 0 Then
            oExl.Worksheets(worksheet).cells(9, 9) = Summin
        End If
        If DetLeerSum(4) <> 0 Then
            oExl.Worksheets(worksheet).cells(10, 9) = DetLeerSum(4)
        End If

        If DetLeerSumqm(0) <> 0 Then
            oExl.Worksheets(worksheet).cells(4, 10) = DetLeerSumqm(0)
        End If
        If DetLeerSumqm(8) <> 0 Then
            oExl.Worksheets(worksheet).cells(5, 10) = DetLeerSumqm(8)
        End If
        If DetLeerSumqm(1) <> 0 Then
            oExl.Worksheets(worksheet).cells(6, 10) = DetLeerSumqm(1)
        End If
        If DetLeerSumqm(14) <> 0 Then
            oExl.Worksheets(worksheet).cells(7, 10) = DetLeerSumqm(14)
        End If
        If DetLeerSumqm(9) <> 0 Then
            oExl.Worksheets(worksheet).cells(8, 10) = DetLeerSumqm(9)
        End If
        Summinqm = DetLeerSumqm(2) + DetLeerSumqm(3) + DetLeerSumqm(10) + DetLeerSumqm(11) + DetLeerSumqm(12) + DetLeerSumqm(13)
        If Summinqm <> 0 Then
            oExl.Worksheets(worksheet).cells(9, 10) = Summinqm
        End If
        If DetLeerSumqm(4) <> 0 Then
            oExl.Worksheets(worksheet).cells(10, 10) = DetLeerSumqm(4)
        End If

        ' Row 12 of column J holds the sum of all DetLeerSumqm slots, so it also includes types
        ' with no row of their own, such as 5 or 15.
        If Leerstand <> 0 Then
            oExl.Worksheets(worksheet).cells(12, 10) = Leerstand
        End If
        ' Büro und Mrkt werden zusammengezählt, daher geht der qm-Wert nur dort hin
        If DetLeerSumqm(17) <> 0 Then
            oExl.Worksheets(worksheet).cells(11, 10) = DetLeerSumqm(17)
        End If

        ' Jetzt werden noch die leer stehenden Einheiten aufgelistet, die in der Art nicht als LEER
        ' beschriftet wurden.
        BEData = BECon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten  INNER JOIN BestandnehmerDaten ON (BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr)  AND (BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr)  WHERE (BestandnehmerDaten.BnObjNr = " & obj & ")  AND BestandseinheitsDaten.BeArt <> 99 ORDER BY BestandseinheitsDaten.BeStiege, BestandnehmerDaten.BnBeNr DESC, BestandnehmerDaten.BnBnNr DESC")
        ' zur Aufstellung der Top-Annahmen
        If BEData.Rows.Count = 0 Then
            ' The query above takes all non-99 tenancies of the object with no date filter,
            ' ordered so that within a stairway each unit's rows are adjacent with the highest
            ' BnBnNr first; with no rows the listing and its frame are skipped.
            Exit Sub
        End If
        ' MerkBeNr holds the last unit number seen, so only the first row of each unit, the one
        ' with the highest BnBnNr, is checked.
        Dim MerkBeNr As Integer = 0
        Dim first As Boolean = True
        ' PutTopMerkRow records that at least one unit was listed, so the frame is drawn only in
        ' that case.
        Dim PutTopMerkRow As Boolean = False
        ' Be-Array durchlesen, vor der liste Summe der Tops zu erstellen. Die muss nebeneinander ausgeworfen werden können
        ' Dort auch einen Fixwert der letzten Übersicht angeben.
        zeile = 15
        ' The list starts in column F at row 15, with its title and headings in rows 13 and 14
        ' (lRowCount - 2 and lRowCount - 1).
        spalte = 6
        Dim lRowCount As Integer

        lRowCount = zeile
        For Each zeileBE As DataRow In BEData.Rows
            With zeileBE
                If MerkBeNr = .Item("BnBeNr") Then
                Else
                    ' Letzte Eintragung oder erster Datensatz
                    retwert = funktionen.chkDate(CDate(.Item("BnBezugsDatum")), CDate(.Item("BnAuszugsDatum")), stichtagDatum, stichtagDatum)
                    ' Only a chkDate result of exactly 11 lists the unit, with the object, BeBeNr
                    ' and BnBnNr numbers joined by " / ".
                    If retwert = 11 Then
                        ' Leerstand BE ohne Auszug und noch nicht verkauft
                        oExl.Worksheets(worksheet).cells(zeile, spalte) = "Top " & .Item("BeTuerNr")
                        oExl.Worksheets(worksheet).cells(zeile, spalte + 1) = obj & " / " _
                        & .Item("BeBeNr") & " / " & .Item("BnBnNr")
                        oExl.Worksheets(worksheet).cells(zeile, spalte + 2) = BeArt(.Item("BeArt"))
                        zeile += 1
                        ' Überschrift nochmals ausgeben
                        If first = True Then
                            ' first stays True, so the title and headings are written again for
                            ' each listed unit, always with the same text.
                            CellColor(worksheet, oExl, lRowCount - 2, spalte, 3, 252, 166, 132)
                            oExl.Worksheets(worksheet).cells(lRowCount - 2, spalte) = "Leerstand ohne LEER als Name"
                            CellColor(worksheet, oExl, lRowCount - 1, spalte, 3, 249, 254, 202)
                            oExl.Worksheets(worksheet).cells(lRowCount - 1, spalte) = "TuerNr"
                            oExl.Worksheets(worksheet).cells(lRowCount - 1, spalte + 1) = "Obj/Be/Bn"
                            oExl.Worksheets(worksheet).cells(lRowCount - 1, spalte + 2) = "Widmung"
                            oExl.Worksheets(worksheet).cells(lRowCount - 2, spalte) = "Leerstand ohne LEER als Name"
                            PutTopMerkRow = True
                        End If
                    End If
                    ' Updated for every unit examined, listed or not, so later rows of the same
                    ' unit are skipped.
                    MerkBeNr = .Item("BnBeNr")
                End If
            End With
        Next

        ' The frame spans from the title row in column F to the last listed row in column H.
        If PutTopMerkRow Then
            strspalte = getColName(worksheet, oExl, lRowCount - 2, spalte)
            strspalteBis = getColName(worksheet, oExl, zeile - 1, spalte + 2)
            Call Rahmen(worksheet, oExl, strspalte, strspalteBis)
        End If

    End Sub


End Class
