' Fills an Excel worksheet with unit-type statistics for a ';'-separated list of object numbers,
' and switches the layout on Info.MandantNummer. For each object, ObjVerarbeitung calls a series
' of count and qmAuswertung methods, then reads the results from class-level members such as
' anzDienstwohnungen and qmSummeDienst, so each group of calls must run before its values are
' read. Mandant 1 gets a fixed summary block in rows 1 to 12 with labels, counts, percentages and
' areas. Mandant 2 gets one row per object from row 10 on, plus category and garage columns.
' Running totals are kept across all objects, and a progress label and bar are updated once per
' object.
Imports quariRa.clsDB
Imports quariRa.modCommon
Imports quariRa.clsFmta
Imports Microsoft.Office.Interop
Imports Microsoft.Office.Interop.Excel

Partial Public Class frmNORVARELDruck
    Inherits quariRa.hvwStandardForm


#Region "ExportExcel Object in Liste"


    ''' <summary>
    ''' Expects range as object numbers joined by ';', worksheet as a 1-based sheet index into
    ''' oExl.Worksheets, and an already opened Excel instance; it writes directly into that sheet
    ''' and returns nothing.
    ''' </summary>
    Private Sub ObjVerarbeitung(ByVal range As String, ByVal worksheet As Integer, ByVal oExl As Microsoft.Office.Interop.Excel.Application)

        ' lngUBound holds the highest array index after Split, which is the object count minus one
        ' because Split returns a zero-based array.
        Dim lngUBound As Long
        Dim lngLBound As Long
        Dim lngObjNrTmp As Long
        Dim lngZeile As Integer
        Dim arrTmp() As String
        Dim spalte1 As Integer
        Dim spalte2 As Integer
        Dim straße As String
        Dim objNr As Integer
        Dim ColName1 As String
        Dim ColName2 As String
        Dim stichtagWert

        'Feldverschiebung
        Dim intVers As Integer

        ' Column offset added to the category columns written in the mandant 2 block; it is 21 for
        ' mandant 1 and 0 otherwise.
        intVers = 0
        If Info.MandantNummer = 1 Then
            intVers = 21
        End If

        ' Per-category unit counts summed over all objects in the list, starting from 0.
        Dim gesamtAnzDW As Long
        Dim gesamtAnzMW As Long
        Dim gesamtAnzLe As Long
        Dim gesamtAnzBu As Long
        Dim gesamtAnzLo As Long
        Dim gesamtAnzMa As Long
        Dim gesamtAnzOr As Long
        Dim gesamtAnzSo As Long

        ' objeinheitenSumme is the per-object base for the percentages; gesamtAnz becomes the
        ' all-object base after the loop.
        Dim objeinheitenSumme As Long
        Dim gesamtAnz As Long

        Dim prozDW As Double
        Dim prozMW As Double
        Dim prozLe As Double
        Dim prozBu As Double
        Dim prozLo As Double
        Dim prozMa As Double
        Dim prozOr As Double
        Dim prozSo As Double

        gesamtAnzDW = 0
        gesamtAnzMW = 0
        gesamtAnzLe = 0
        gesamtAnzBu = 0
        gesamtAnzLo = 0
        gesamtAnzMa = 0
        gesamtAnzOr = 0
        gesamtAnzSo = 0

        ' Per-category area totals over all objects; they are not set explicitly and start at 0,
        ' which is the VB default for Long locals.
        Dim qmGesamtAnzDW As Long
        Dim qmGesamtAnzMW As Long
        Dim qmGesamtAnzLe As Long
        Dim qmGesamtAnzBu As Long
        Dim qmGesamtAnzLo As Long
        Dim qmGesamtAnzMa As Long
        Dim qmGesamtAnzOr As Long
        Dim qmGesamtAnzSo As Long
        Dim qmGesamtAnz As Long

        'Daten aufteilen
        arrTmp = Split(range, ";")

        ' merken um wieviel Objekte es sich handelt
        lngUBound = UBound(arrTmp) - LBound(arrTmp)

        'Datum anpassen
        If Info.MandantNummer = 1 Then
            ' Mandant 1 clears A1:BV300 including formats, then prefills C3:J11 with '-'
            ' right-aligned, so any cell the loop skips because its value is zero still shows a
            ' dash.
            oExl.Worksheets(worksheet).range("A1:BV300").Clear()
            oExl.Worksheets(worksheet).UsedRange.ClearContents()
            oExl.Worksheets(worksheet).range("C3:J11") = "-"
            For Each cell As Excel.Range In oExl.Worksheets(worksheet).range("C3:J11")
                cell.cells.HorizontalAlignment = Excel.XlHAlign.xlHAlignRight
            Next
            ' The reference date goes into F1 as a real date shown as month and year; CDate throws
            ' if stichtag cannot be read as a date.
            oExl.Worksheets(worksheet).cells(1, 6).NumberFormat = "mm.yyyy"
            oExl.Worksheets(worksheet).cells(1, 6) = CDate(stichtag)
        Else
            ' Mandant 2 clears nothing here and only writes the reference date into row 3, columns
            ' N, AB and AL.
            oExl.Worksheets(worksheet).cells(3, 14) = stichtag
            oExl.Worksheets(worksheet).cells(3, 28) = stichtag
            oExl.Worksheets(worksheet).cells(3, 38) = stichtag
        End If

        ' alle Objekte eintragen und alle ausrechnen
        stichtagWert = stichtag

        'Daten über alle Objekte durchlaufen
        For lngObjNrTmp = 10 To lngUBound + 10
            'Ausgabe zur Demonstration der ProgressBar
            lblProgress.Text = "Status: Verarbeite Obj-Nr: " & arrTmp(lngObjNrTmp - 10)
            ' One progress step per object; DoEvents lets the form repaint the label and bar while
            ' Excel is being filled, and it also lets other UI events run during the loop.
            progBar.PerformStep()
            Application.DoEvents()

            ' The loop counter also serves as the target row for mandant 2: for '101;102;103' the
            ' indices 0 to 2 map to rows 10 to 12. CLng throws on any entry that is not numeric,
            ' such as the empty entry a trailing ';' produces, and the result must also fit objNr,
            ' which is an Integer.
            objNr = CLng(arrTmp(lngObjNrTmp - 10))
            'Objekt durchlaufen und addieren
            DienstwohnungCount(objNr)
            MietwohnungCount(objNr)
            LeerCount(objNr)

            ' Mandant 1 also needs the address for the header and the additional Buero, Lokal,
            ' Magazin, Ordi, GarPa and sonst counts; mandant 2 skips these calls.
            If Info.MandantNummer = 1 Then
                straße = GetObjAdresse(objNr)
                BEDruckMand1(objNr, worksheet, oExl, straße)
                BueroCount(objNr)
                LokalCount(objNr)
                MagazinCount(objNr)
                OrdiCount(objNr)
                GarPaCount(objNr)
                sonstCount(objNr)
            End If
            ' The Kat counts and the garage and carport counts are gathered for both mandants, but
            ' this method writes them out only in the mandant 2 block further down.
            KatSatzCount(objNr)

            GaragenCount(objNr)
            GaragenHeizCount(objNr)
            CarportCount(objNr)
            ' anzStellplatz is refreshed only for mandant 2, which is also the only place it is
            ' written.
            If Info.MandantNummer = 2 Then
                StellplatzCount(objNr)
            End If

            'qmAuswertung
            qmAuswertungDienst(objNr)
            qmAuswertungMiet(objNr)
            qmAuswertungLeer(objNr)
            ' The area evaluations follow the count calls: the three housing categories run for
            ' every mandant, the commercial and GarPa areas for mandant 1 only.
            If Info.MandantNummer = 1 Then
                qmAuswertungBuero(objNr)
                qmAuswertungLokal(objNr)
                qmAuswertungMagazin(objNr)
                qmAuswertungOrdi(objNr)
                qmAuswertungSonst(objNr)
                qmAuswertungGarPa(objNr)
            End If

            ' Per-object unit total used as the percentage base; it includes anzSonst and
            ' anzPacht, although no percentage is computed for those two.
            objeinheitenSumme = anzDienstwohnungen + anzMietwohnungen + anzLeerstehungen + anzBuero + anzLokal + anzMagazin + anzOrdi + anzSonst + anzPacht

            ' Percentages are reset for every object, so an object with a zero total gets 0
            ' instead of the previous object's values.
            prozDW = 0
            prozMW = 0
            prozLe = 0
            prozBu = 0
            prozLo = 0
            prozMa = 0
            prozOr = 0
            ' The guard prevents division by zero for an object without units. '/' is
            ' floating-point division, so 1 Dienstwohnung out of 3 units gives 33.333..., which is
            ' rounded below to 33.33.
            If objeinheitenSumme <> 0 Then
                prozDW = (anzDienstwohnungen * 100) / objeinheitenSumme
                prozMW = (anzMietwohnungen * 100) / objeinheitenSumme
                prozLe = (anzLeerstehungen * 100) / objeinheitenSumme
                prozBu = (anzBuero * 100) / objeinheitenSumme
                prozLo = (anzLokal * 100) / objeinheitenSumme
                prozMa = (anzMagazin * 100) / objeinheitenSumme
                prozOr = (anzOrdi * 100) / objeinheitenSumme

                prozDW = Math.Round(prozDW, 2)
                prozMW = Math.Round(prozMW, 2)
                prozLe = Math.Round(prozLe, 2)
                prozBu = Math.Round(prozBu, 2)
                prozLo = Math.Round(prozLo, 2)
                prozMa = Math.Round(prozMa, 2)
                prozOr = Math.Round(prozOr, 2)
            End If

            'Hier wird Platz für den Kopfteil gelassen
            ' wird nur noch für HV1 gebraucht
            If Info.MandantNummer = 1 Then
                ' Mandant 1 uses a fixed layout anchored at row 3: header in row 1, column titles
                ' in row 2, and category rows 3 to 12 in columns A to J. Every object in the list
                ' writes into this same block.
                lngZeile = 3
                CellColor(worksheet, oExl, lngZeile - 2, 1, 10, 253, 249, 161)
                'gelbes Feld
                oExl.Worksheets(worksheet).cells((lngZeile - 2), 1) = "Gesamtsummen " & straße
                oExl.Worksheets(worksheet).cells((lngZeile - 2), 9) = objNr
                'hellgelbe Felder
                CellColor(worksheet, oExl, lngZeile - 1, 1, 10, 249, 254, 202)
                ' Corner references for Rahmen are taken from row 2, column 1 and from row 12,
                ' column 10, so the frame spans the title row plus all ten category rows.
                ColName1 = getColName(worksheet, oExl, lngZeile - 1, 1)
                ColName2 = getColName(worksheet, oExl, lngZeile + 9, 10)
                Rahmen(worksheet, oExl, ColName1, ColName2)
                'Spaltentitel eintragen
                oExl.Worksheets(worksheet).cells((lngZeile - 1), 1) = "Widmung"
                oExl.Worksheets(worksheet).cells((lngZeile - 1), 3) = "Anzahl"
                oExl.Worksheets(worksheet).cells((lngZeile - 1), 4) = "Anzahl %"
                oExl.Worksheets(worksheet).cells((lngZeile - 1), 6) = "Größe"
                oExl.Worksheets(worksheet).cells((lngZeile - 1), 7) = "Größe %"
                oExl.Worksheets(worksheet).cells((lngZeile - 1), 8) = "Einheit"

                oExl.Worksheets(worksheet).cells((lngZeile - 1), 9) = "Leerstand"
                oExl.Worksheets(worksheet).cells((lngZeile - 1), 10) = "L p. Einheit"

                ' The label order sets the row offsets used below, from Dienstwohnungen at +0 to
                ' Leerstehungen at +9. The count, percentage, area and unit writes must use the
                ' same offsets.
                oExl.Worksheets(worksheet).cells(lngZeile, 1) = "Dienstwohnungen"
                oExl.Worksheets(worksheet).cells(lngZeile + 1, 1) = "Mietwohnungen"
                oExl.Worksheets(worksheet).cells(lngZeile + 2, 1) = "Buero"
                oExl.Worksheets(worksheet).cells(lngZeile + 3, 1) = "Lokal"
                oExl.Worksheets(worksheet).cells(lngZeile + 4, 1) = "Magazin"
                oExl.Worksheets(worksheet).cells(lngZeile + 5, 1) = "Ordination"
                oExl.Worksheets(worksheet).cells(lngZeile + 6, 1) = "Stellplatz"
                oExl.Worksheets(worksheet).cells(lngZeile + 7, 1) = "Sonstig"
                oExl.Worksheets(worksheet).cells(lngZeile + 8, 1) = "Pacht"
                oExl.Worksheets(worksheet).cells(lngZeile + 9, 1) = "Leerstehungen"
                'Werte (Anzahl der Widmungen) eintragen
                If anzDienstwohnungen <> 0 Then
                    ' Counts go to column C only when non-zero; otherwise the '-' placeholder
                    ' stays. Row 12 (Leerstehungen) lies outside the prefilled C3:J11 and stays
                    ' empty instead.
                    oExl.Worksheets(worksheet).cells(lngZeile, 3) = anzDienstwohnungen
                End If
                If anzMietwohnungen <> 0 Then
                    oExl.Worksheets(worksheet).cells(lngZeile + 1, 3) = anzMietwohnungen
                End If
                If anzBuero <> 0 Then
                    oExl.Worksheets(worksheet).cells(lngZeile + 2, 3) = anzBuero
                End If
                If anzLokal <> 0 Then
                    oExl.Worksheets(worksheet).cells(lngZeile + 3, 3) = anzLokal
                End If
                If anzMagazin <> 0 Then
                    oExl.Worksheets(worksheet).cells(lngZeile + 4, 3) = anzMagazin
                End If
                If anzOrdi <> 0 Then
                    oExl.Worksheets(worksheet).cells(lngZeile + 5, 3) = anzOrdi
                End If
                If anzGarPa <> 0 Then
                    oExl.Worksheets(worksheet).cells(lngZeile + 6, 3) = anzGarPa
                End If
                If anzSonst <> 0 Then
                    oExl.Worksheets(worksheet).cells(lngZeile + 7, 3) = anzSonst
                End If
                If anzPacht <> 0 Then
                    oExl.Worksheets(worksheet).cells(lngZeile + 8, 3) = anzPacht
                End If
                If anzLeerstehungen <> 0 Then
                    oExl.Worksheets(worksheet).cells(lngZeile + 9, 3) = anzLeerstehungen
                End If
                ' Column D gets percentages only for the seven categories computed above; the
                ' Stellplatz, Sonstig and Pacht rows keep the '-'.
                If prozDW <> 0 Then
                    oExl.Worksheets(worksheet).cells(lngZeile, 4) = prozDW
                End If
                If prozMW <> 0 Then
                    oExl.Worksheets(worksheet).cells(lngZeile + 1, 4) = prozMW
                End If
                If prozBu <> 0 Then
                    oExl.Worksheets(worksheet).cells(lngZeile + 2, 4) = prozBu
                End If
                If prozLo <> 0 Then
                    oExl.Worksheets(worksheet).cells(lngZeile + 3, 4) = prozLo
                End If
                If prozMa <> 0 Then
                    oExl.Worksheets(worksheet).cells(lngZeile + 4, 4) = prozMa
                End If
                If prozOr <> 0 Then
                    oExl.Worksheets(worksheet).cells(lngZeile + 5, 4) = prozOr
                End If
                If prozLe <> 0 Then
                    oExl.Worksheets(worksheet).cells(lngZeile + 9, 4) = prozLe
                End If
                'Werte einheit eintragen
                oExl.Worksheets(worksheet).cells(lngZeile, 5) = "%"
                oExl.Worksheets(worksheet).cells(lngZeile + 1, 5) = "%"
                oExl.Worksheets(worksheet).cells(lngZeile + 2, 5) = "%"
                oExl.Worksheets(worksheet).cells(lngZeile + 3, 5) = "%"
                oExl.Worksheets(worksheet).cells(lngZeile + 4, 5) = "%"
                oExl.Worksheets(worksheet).cells(lngZeile + 5, 5) = "%"

                ' Stellplatz, Sonstig and Pacht get 'Anz.' in column E because no percentage is
                ' computed for them; the Leerstehungen row goes back to '%'.
                oExl.Worksheets(worksheet).cells(lngZeile + 6, 5) = "Anz."
                oExl.Worksheets(worksheet).cells(lngZeile + 7, 5) = "Anz."
                oExl.Worksheets(worksheet).cells(lngZeile + 8, 5) = "Anz."
                oExl.Worksheets(worksheet).cells(lngZeile + 9, 5) = "%"

                ' The Leerstehungen row (row 12) gets its own colour across columns 1 to 10, set
                ' after the frame and the titles.
                CellColor(worksheet, oExl, lngZeile + 9, 1, 10, 169, 249, 182)
            Else
                'Spalte D
                oExl.Worksheets(worksheet).cells(lngObjNrTmp, 4) = anzDienstwohnungen
                ' Mandant 2 writes one row per object: Dienst, Miet and Leer counts go to columns
                ' D, H and L, and the matching areas go to F, J and N further down.
                oExl.Worksheets(worksheet).cells(lngObjNrTmp, 8) = anzMietwohnungen
                oExl.Worksheets(worksheet).cells(lngObjNrTmp, 12) = anzLeerstehungen
            End If


            'Gesamtmenge der Objekte ermittlen , aufsummieren
            ' Anzahl der Widmungen des aktuellen Objektes merken
            gesamtAnzDW = gesamtAnzDW + anzDienstwohnungen
            ' Running totals over all objects are added after the current object's values have
            ' been written.
            gesamtAnzMW = gesamtAnzMW + anzMietwohnungen
            gesamtAnzLe = gesamtAnzLe + anzLeerstehungen
            gesamtAnzBu = gesamtAnzBu + anzBuero
            gesamtAnzLo = gesamtAnzLo + anzLokal
            gesamtAnzMa = gesamtAnzMa + anzMagazin
            gesamtAnzOr = gesamtAnzOr + anzOrdi
            gesamtAnzSo = gesamtAnzSo + anzSonst
            gesamtAnz = gesamtAnz + anzPacht
            If Info.MandantNummer = 1 Then
                ' Qm aus der Akt holen und ausgeben
                If qmSummeDienst <> 0 Then
                    ' Areas go to column F (Größe) only when non-zero, so zero areas keep the '-'
                    ' placeholder in rows 3 to 11.
                    oExl.Worksheets(worksheet).cells(lngZeile, 6) = qmSummeDienst
                End If
                If qmSummeMiet <> 0 Then
                    oExl.Worksheets(worksheet).cells(lngZeile + 1, 6) = qmSummeMiet
                End If
                If qmSummeBuero <> 0 Then
                    oExl.Worksheets(worksheet).cells(lngZeile + 2, 6) = qmSummeBuero
                End If
                If qmSummeLokal <> 0 Then
                    oExl.Worksheets(worksheet).cells(lngZeile + 3, 6) = qmSummeLokal
                End If
                If qmSummeMagazin <> 0 Then
                    oExl.Worksheets(worksheet).cells(lngZeile + 4, 6) = qmSummeMagazin
                End If
                If qmSummeOrdi <> 0 Then
                    oExl.Worksheets(worksheet).cells(lngZeile + 5, 6) = qmSummeOrdi
                End If

                If qmGarPa <> 0 Then
                    ' The GarPa area comes from qmGarPa rather than from a qmSumme member and is
                    ' converted to Double before writing.
                    oExl.Worksheets(worksheet).cells(lngZeile + 6, 6) = CDbl(qmGarPa)
                End If

                If qmSummeSonst <> 0 Then
                    oExl.Worksheets(worksheet).cells(lngZeile + 7, 6) = qmSummeSonst
                End If
                If qmSummePacht <> 0 Then
                    oExl.Worksheets(worksheet).cells(lngZeile + 8, 6) = qmSummePacht
                End If
                If qmSummeLeer <> 0 Then
                    oExl.Worksheets(worksheet).cells(lngZeile + 9, 6) = qmSummeLeer
                End If

                ' Column G (Größe %) is filled from the qmDienst to qmLeer members; it gets no
                ' entries for Stellplatz, Sonstig or Pacht.
                If qmDienst <> 0 Then
                    oExl.Worksheets(worksheet).cells(lngZeile, 7) = CDbl(qmDienst)
                End If
                If qmMiet <> 0 Then
                    oExl.Worksheets(worksheet).cells(lngZeile + 1, 7) = CDbl(qmMiet)
                End If
                If qmBuero <> 0 Then
                    oExl.Worksheets(worksheet).cells(lngZeile + 2, 7) = CDbl(qmBuero)
                End If
                If qmLokal <> 0 Then
                    oExl.Worksheets(worksheet).cells(lngZeile + 3, 7) = CDbl(qmLokal)
                End If
                If qmMagazin <> 0 Then
                    oExl.Worksheets(worksheet).cells(lngZeile + 4, 7) = CDbl(qmMagazin)
                End If
                If qmOrdi <> 0 Then
                    oExl.Worksheets(worksheet).cells(lngZeile + 5, 7) = CDbl(qmOrdi)
                End If
                If qmLeer <> 0 Then
                    oExl.Worksheets(worksheet).cells(lngZeile + 9, 7) = CDbl(qmLeer)
                End If

                ' qm Einheit
                oExl.Worksheets(worksheet).cells(lngZeile, 8) = "%"
                ' Column H repeats the unit pattern of column E for the area values, row for row.
                oExl.Worksheets(worksheet).cells(lngZeile + 1, 8) = "%"
                oExl.Worksheets(worksheet).cells(lngZeile + 2, 8) = "%"
                oExl.Worksheets(worksheet).cells(lngZeile + 3, 8) = "%"
                oExl.Worksheets(worksheet).cells(lngZeile + 4, 8) = "%"
                oExl.Worksheets(worksheet).cells(lngZeile + 5, 8) = "%"
                oExl.Worksheets(worksheet).cells(lngZeile + 6, 8) = "Anz."
                oExl.Worksheets(worksheet).cells(lngZeile + 7, 8) = "Anz."
                oExl.Worksheets(worksheet).cells(lngZeile + 8, 8) = "Anz."
                oExl.Worksheets(worksheet).cells(lngZeile + 9, 8) = "%"
            Else
                'Spalte F
                oExl.Worksheets(worksheet).cells(lngObjNrTmp, 6) = qmSummeDienst
                ' Mandant 2 areas go beside the counts on the object's own row: F for Dienst, J
                ' for Miet and N for Leer.
                oExl.Worksheets(worksheet).cells(lngObjNrTmp, 10) = qmSummeMiet
                oExl.Worksheets(worksheet).cells(lngObjNrTmp, 14) = qmSummeLeer
            End If


            ' Area totals are summed per category. CLng converts each new sum back to Long, so a
            ' fractional area would be rounded at every step rather than once at the end.
            qmGesamtAnzDW = CLng(qmGesamtAnzDW + qmSummeDienst)
            qmGesamtAnzMW = CLng(qmGesamtAnzMW + qmSummeMiet)
            qmGesamtAnzLe = CLng(qmGesamtAnzLe + qmSummeLeer)
            qmGesamtAnzBu = CLng(qmGesamtAnzBu + qmSummeBuero)
            qmGesamtAnzLo = CLng(qmGesamtAnzLo + qmSummeLokal)
            qmGesamtAnzMa = CLng(qmGesamtAnzMa + qmSummeMagazin)
            qmGesamtAnzOr = CLng(qmGesamtAnzOr + qmSummeOrdi)
            qmGesamtAnzSo = CLng(qmGesamtAnzSo + qmSummeSonst)

            ' Category and garage counts are per-object columns for mandant 2 only. intVers is 0
            ' here, so the Kat columns are U to Y (21 to 25), and heated garages, garages,
            ' carports and parking spaces follow in AI to AL (35 to 38).
            If Info.MandantNummer = 2 Then
                'Katsatz ausgeben HV2
                oExl.Worksheets(worksheet).cells(lngObjNrTmp, 21 + intVers) = anzKatA
                oExl.Worksheets(worksheet).cells(lngObjNrTmp, 22 + intVers) = anzKatB
                oExl.Worksheets(worksheet).cells(lngObjNrTmp, 23 + intVers) = anzKatC
                oExl.Worksheets(worksheet).cells(lngObjNrTmp, 24 + intVers) = anzKatD
                oExl.Worksheets(worksheet).cells(lngObjNrTmp, 25 + intVers) = anzKatN
                oExl.Worksheets(worksheet).cells(lngObjNrTmp, 35) = anzGarageHeiz
                oExl.Worksheets(worksheet).cells(lngObjNrTmp, 36) = anzGarage
                oExl.Worksheets(worksheet).cells(lngObjNrTmp, 37) = anzCarport
                oExl.Worksheets(worksheet).cells(lngObjNrTmp, 38) = anzStellplatz
            End If

        Next 'Objekt

        ' The grand totals after the loop cover the eight categories from DW to So; Pacht is not
        ' part of this sum.
        gesamtAnz = gesamtAnzDW + gesamtAnzMW + gesamtAnzLe + gesamtAnzBu + gesamtAnzLo + gesamtAnzMa + gesamtAnzOr + gesamtAnzSo
        qmGesamtAnz = qmGesamtAnzDW + qmGesamtAnzMW + qmGesamtAnzLe + qmGesamtAnzBu + qmGesamtAnzLo + qmGesamtAnzMa + qmGesamtAnzOr + qmGesamtAnzSo

        ' Same zero guard as per object. Dienst, Miet and Leer percentages are rounded to whole
        ' numbers and the others to two decimals, so 1 of 3 units gives prozDW 33 but prozBu
        ' 33.33. Math.Round rounds halves to even by default, so 12.5 becomes 12.
        If gesamtAnz <> 0 Then
            prozDW = (gesamtAnzDW * 100) / gesamtAnz
            prozMW = (gesamtAnzMW * 100) / gesamtAnz
            prozLe = (gesamtAnzLe * 100) / gesamtAnz
            prozBu = Math.Round(((gesamtAnzBu * 100) / gesamtAnz), 2)
            prozLo = Math.Round(((gesamtAnzLo * 100) / gesamtAnz), 2)
            prozMa = Math.Round(((gesamtAnzMa * 100) / gesamtAnz), 2)
            prozOr = Math.Round(((gesamtAnzOr * 100) / gesamtAnz), 2)
            prozSo = Math.Round(((gesamtAnzSo * 100) / gesamtAnz), 2)
            prozDW = Math.Round(prozDW, 0)
            prozMW = Math.Round(prozMW, 0)
            prozLe = Math.Round(prozLe, 0)

        End If

        'Tabelle formatieren
        oExl.Worksheets(worksheet).range("A16:A50").Columns.AutoFit()

    End Sub

#End Region


End Class
