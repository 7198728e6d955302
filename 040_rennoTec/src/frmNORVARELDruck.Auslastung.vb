' Fills an Excel template with occupancy figures and with move-in and move-out counts per group of
' object numbers, then saves the workbook under a new path. AuslastungAuswertung writes three
' column pairs, one per month-end reference date, and calls objAuslastung once per group.
' NeuvergabeAuswertung decides from cell A3 whether to overwrite or shift the existing blocks,
' then calls objVergaben once per group. Both rely on shared form state: stichtag and
' stichtagDatum from StichtagBestimmen, the row cursor zeile, and the count and area fields that
' the helper methods set. The remaining helpers handle address text and cell formatting.
Imports Microsoft.Office.Interop
Imports Microsoft.VisualBasic.CallType
Imports System.Runtime.InteropServices.Marshal

Partial Public Class frmNORVARELDruck
    Inherits quariRa.hvwStandardForm

#Region "Variablen"

#End Region

    ''' <summary>
    ''' Loads the object list into the shared OOData table, which GetObjAdresse filters, so this
    ''' must run before any address lookup.
    ''' </summary>
    Private Sub ObjDatenSelect()
        OOData = OOCon.abfrageAusführen("SELECT ObjNummer, ObjOrt, ObjPlz, ObjAnschrift FROM ObjDaten ORDER BY ObjNummer; ")
    End Sub

    Private Function GetObjAdresse(ByVal obj As Integer) As String

        ' With an integer argument the filter reads, for example, "ObjNummer = 651"; an unknown
        ' number gives an empty array and so an empty address.
        Dim rows() As DataRow = OOData.Select("ObjNummer = " & obj)
        If rows Is Nothing OrElse rows.Length = 0 Then
            Return ""
        End If

        Dim Objadresse As String = ""

        With rows(0)
            ' Reversing the text and skipping its leading blanks cuts the trailing blanks off
            ' ObjOrt: "Ort   " reversed is "   trO", the copy from index 4 is "trO", and reversing
            ' that gives "Ort".
            Dim rückwärts As String = StrReverse(.Item("ObjOrt"))
            Dim zurück As String

            For index = 1 To Len(rückwärts)
                If Mid(rückwärts, index, 1) = " " Then
                Else
                    zurück = Mid(rückwärts, index, Len(rückwärts))
                    Exit For
                End If
            Next


            rückwärts = StrReverse(zurück)


            ' Builds "PLZ Ort, Anschrift" from the trimmed town name.
            Objadresse = .Item("ObjPlz") & " " & rückwärts & ", " & .Item("objanschrift")

            ' The same reverse-and-skip pass cuts any trailing blanks off the whole address, such
            ' as blanks at the end of objanschrift.
            rückwärts = StrReverse(Objadresse)



            For index = 1 To Len(rückwärts)
                If Mid(rückwärts, index, 1) = " " Then
                Else
                    zurück = Mid(rückwärts, index, Len(rückwärts))
                    Exit For
                End If
            Next

            Objadresse = StrReverse(zurück)


        End With

        Return Objadresse

    End Function

    ''' <summary>
    ''' Writes area-based and count-based occupancy for three month-end dates into column pairs 2/3,
    ''' 5/6 and 8/9 of the first worksheet, starting at row 7.
    ''' </summary>
    Private Sub AuslastungAuswertung()
        Dim spalteStart As Integer
        Dim spalteSta As Integer
        Dim rückwärts As String
        Dim stichtagAkt As Date
        Dim stichtagVorgänger As Date
        Dim stichtagVorVorgänger As Date

        ' Excel is started before the Try so that Finally can quit it on success and on failure
        ' alike.
        Dim oExl As Microsoft.Office.Interop.Excel.Application = New Microsoft.Office.Interop.Excel.Application
        Try

            oExl.Workbooks.Open(excelTemplateDateiPfad)


            lblProgress.Text = "Status: Beginne Verarbeitung"
            progBar.PerformStep()
            'Außerhalb der Schleife werden der "Stichtag" zu 31.03. (Januar - März), 30.06 (April - Juni), 30.09 (Juli - September) oder 31.12 (Oktober - Dezember) ermittelt
            'Objekt Berechnungen sind nicht durchzuführen, das die Zuordnung in den Spalten 2, 5 und 8 immer als "Spaltenüberschift" angegeben ist und die Funktion 
            'QM Zahlen nur zu diesen "stichtagDatum" in Tblausl ermittelt werden können
            StichtagBestimmen()

            With oExl.Worksheets(1)
                'Spaltenbestimmung
                If (.cells(4, 2) = vbNullString Or .cells(4, 2) = stichtag) Then
                    spalteStart = 1
                    spalteSta = 2
                ElseIf (.cells(4, 5) = vbNullString Or .cells(4, 5) = stichtag) Then
                    spalteStart = 2
                    spalteSta = 5
                Else
                    spalteStart = 3
                    spalteSta = 8
                End If
            End With


            'startzeile bestimmen
            zeile = 4
            ' DateAdd keeps the day number where the target month allows it, so a reference date
            ' of 30.06 minus one month gives 30.05; both earlier dates go through
            ' funktionen.dhLastDayinMonth before use.
            stichtagAkt = stichtagDatum
            stichtagVorgänger = DateAdd(DateInterval.Month, -1, stichtagAkt)
            stichtagVorgänger = funktionen.dhLastDayinMonth(stichtagVorgänger)
            stichtagVorVorgänger = DateAdd(DateInterval.Month, -2, stichtagAkt)
            stichtagVorVorgänger = funktionen.dhLastDayinMonth(stichtagVorVorgänger)

            'Stichtage der Spalten festlegen
            With oExl.Worksheets(1)
                ' Row 4 headers run oldest to newest from left to right, the same order the loop
                ' below fills the columns.
                .cells(zeile, 2) = Strings.Format(stichtagVorVorgänger, "dd.MM.yyyy")
                .cells(zeile, 5) = Strings.Format(stichtagVorgänger, "dd.MM.yyyy")
                .cells(zeile, 8) = Strings.Format(stichtagAkt, "dd.MM.yyyy")
            End With

            ' Each pass switches spalteSta and stichtag together, so one reference date's figures
            ' land in one column pair.
            For index = 1 To 3
                Select Case index
                    Case 1
                        spalteSta = 2
                        stichtag = stichtagVorVorgänger
                    Case 2
                        spalteSta = 5
                        stichtag = stichtagVorgänger
                    Case 3
                        spalteSta = 8
                        stichtag = stichtagAkt
                End Select
                ' stichtagDatum is kept in step with stichtag for the current pass.
                stichtagDatum = CDate(stichtag)
                'Auslastungsarithmetik auch in aufgezeigter Reihenfolge ausführen um "Zellen durcheinander" zu vermeiden
                'Verwendbar auf allen 3 Etagen
                zeile = 7
                ' Each group moves zeile on by its object count plus one, so this fixed call order
                ' decides which template row each object lands in, and the row is reset to 7 on
                ' every pass.
                objAuslastung("651;652", oExl, spalteSta)
                'verwendbar auf Etage 2 & 3
                objAuslastung("421;422", oExl, spalteSta)
                'verwendbar nur auf Etage 3
                objAuslastung("531;532;533;534", oExl, spalteSta)
                objAuslastung("435;436;431;432;433;434", oExl, spalteSta)
                objAuslastung("441", oExl, spalteSta)
                objAuslastung("411;412", oExl, spalteSta)
                objAuslastung("451;452", oExl, spalteSta)
                'verwendbar auf Etage 1
                objAuslastung("501;502", oExl, spalteSta)
                objAuslastung("550;551;552;553", oExl, spalteSta)
                objAuslastung("520;521;522", oExl, spalteSta)
                objAuslastung("541;542;543", oExl, spalteSta)
                objAuslastung("561;562;563", oExl, spalteSta)
                objAuslastung("581;582", oExl, spalteSta)
                'verwendbar auf Etage 2 und 3
                objAuslastung("472;471", oExl, spalteSta)

                ' The progress bar gets one step per object, so it is emptied before the next
                ' date's pass.
                progBar.Value = 0
            Next index


            lblProgress.Text = "Status: Exportiere Daten nach Excel..."
            Windows.Forms.Application.DoEvents()
            ' Save writes the template file itself; SaveAs then writes the same workbook to the
            ' output path.
            oExl.Workbooks(1).Save()
            'Excel - Mappe speichern
            oExl.Workbooks.Item(1).SaveAs(excelNewFileDateiPfad)
            oExl.Workbooks.Close()
            lblProgress.Text = "Status: Verarbeitung abgeschlossen."
            progBar.PerformStep()
            Windows.Forms.Application.DoEvents()
            progBar.Value = 0

        Catch ex As Exception
            ' Any error, including an object number that does not convert to Integer, ends the run
            ' with a message, and the workbook is not saved.
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            If Not (oExl Is Nothing) Then
                oExl.Quit()
                oExl = Nothing
            End If
            ' StichtagBestimmen runs again because the loop has left stichtag and stichtagDatum at
            ' the values of its last pass.
            StichtagBestimmen()
        End Try
    End Sub
    ''' <summary>
    ''' For each object in the semicolon-separated group, writes area-based occupancy to column
    ''' spalte and count-based occupancy to column spalte + 1, one row per object starting at zeile.
    ''' It then writes group totals to the row just above the first object row and leaves zeile one
    ''' row past that group's last object row.
    ''' </summary>
    Private Sub objAuslastung(ByVal range As String, ByVal oExl As Microsoft.Office.Interop.Excel.Application, ByVal spalte As Integer)
        'Datenarray aus der Formularbeschreibung befüllen
        Dim Daten() As String = Split(range, ";")
        Dim iMax As Long = UBound(Daten) - LBound(Daten)
        Dim Index As Long

        Dim anzWohnGesObj As Integer
        Dim anzWohnungenMietDienstGes As Integer
        Dim progStatus As Integer
        Dim summeGesMietDienstQm As Decimal
        Dim summeMietDienstQm As Decimal

        'Wert für Auslastung aufnehmen
        Dim auslastung As Decimal
        Dim auslZelleInhalt As String
        Dim vgl As Integer

        For Index = 0 To iMax
            progStatus = 0
            lblProgress.Text = "Status: Verarbeite Obj-Nr: " & Daten(Index) & " , zum Stichtag: " & stichtag
            progBar.PerformStep()
            Windows.Forms.Application.DoEvents()
            ' Implicit String-to-Integer conversion; a non-numeric entry throws and is caught in
            ' the caller.
            vgl = Daten(Index)

            'aktuellen Wert ermitteln
            DienstwohnungCount(vgl)
            MietwohnungCount(vgl)
            LeerCount(vgl)

            ' The three count methods leave their results in form fields. Vacancies count only in
            ' the denominator, and the group totals are summed in locals that start at zero on
            ' every call.
            anzWohnungenGes = anzDienstwohnungen + anzMietwohnungen + anzLeerstehungen
            anzWohnGesObj = anzWohnGesObj + anzWohnungenGes
            anzWohnungenMietDienstGes = anzWohnungenMietDienstGes + anzDienstwohnungen + anzMietwohnungen

            qmAuswertungDienstQM(vgl)
            qmAuswertungMietQM(vgl)
            qmAuswertungLeerQM(vgl)

            qmSummeGes = qmDienst + qmMiet + qmLeer
            summeGesMietDienstQm = summeGesMietDienstQm + qmSummeGes
            summeMietDienstQm = summeMietDienstQm + qmDienst + qmMiet

            'Anteil in % berechnen. Statusinfo anzeigen und in Zelle schreiben
            With oExl.Worksheets(1)
                If qmSummeGes <> 0 Then
                    ' Example: 300 m² service plus 450 m² rented plus 250 m² vacant gives 750 ×
                    ' 100 / 1000 = 75, written as "75%"; an object with no area gets "0%".
                    auslastung = ((qmDienst + qmMiet) * 100) / qmSummeGes
                Else
                    auslastung = 0
                End If

                ' Math.Round on a Decimal rounds halves to the even number, so 62.5 becomes "62%"
                ' and 63.5 becomes "64%".
                auslastung = Math.Round(auslastung, 0)
                auslZelleInhalt = auslastung & "%"

                .cells(zeile, spalte) = auslZelleInhalt
                'Anteil an allen Wohnungen in % ausrechnen
                If anzWohnungenGes <> 0 Then
                    auslastung = ((anzDienstwohnungen + anzMietwohnungen) * 100) / anzWohnungenGes
                Else
                    auslastung = 0
                End If
                auslastung = Math.Round(auslastung, 0)
                auslZelleInhalt = auslastung & "%"
                .cells(zeile, spalte + 1) = auslZelleInhalt


                zeile = zeile + 1
            End With

        Next Index


        Dim auslastProzKopf As Decimal
        Dim auslastProleDienst As Decimal
        With oExl
            'auslstungsquote in % ausrechnen und in Zelle schreiben
            If summeGesMietDienstQm <> 0 Then
                ' The group rate is weighted by area, not averaged over the objects: 90 of 100 m²
                ' and 10 of 100 m² give 50%, and the same holds for 90 of 100 m² and 10 of 300 m²
                ' only if both are weighted, which gives 25%.
                auslastProzKopf = ((summeMietDienstQm * 100) / summeGesMietDienstQm)
            Else
                auslastProzKopf = 0
            End If
            auslastProzKopf = Math.Round(auslastProzKopf, 0)
            auslZelleInhalt = auslastProzKopf & "%"

            ' After the loop zeile equals the start row plus the object count, so zeile − (iMax +
            ' 2) is the start row minus one. For "651;652" from row 7, objects fill rows 7 and 8
            ' and the totals go to row 6.
            .Worksheets(1).cells(zeile - (iMax + 2), spalte) = auslZelleInhalt

            If anzWohnGesObj <> 0 Then
                auslastProleDienst = ((anzWohnungenMietDienstGes * 100) / anzWohnGesObj)
            Else
                auslastProleDienst = 0
            End If
            auslastProleDienst = Math.Round(auslastProleDienst, 0)
            auslZelleInhalt = auslastProleDienst & "%"

            .Worksheets(1).cells(zeile - (iMax + 2), spalte + 1) = auslZelleInhalt

            ' Skips the next group's header row; after "651;652" zeile becomes 10, and that
            ' group's totals then go to row 9.
            zeile = zeile + 1

        End With
    End Sub
    ''' <summary>
    ''' Writes the move-in and move-out counts per group into 14 blocks spaced five rows apart,
    ''' starting at row 3 or row 4 depending on what the template already holds in A3.
    ''' </summary>
    Private Sub NeuvergabeAuswertung()
        Dim stichtagJahr As Integer
        Dim monat As String
        Dim datumJahr As Integer

        Dim oExl As Microsoft.Office.Interop.Excel.Application = New Microsoft.Office.Interop.Excel.Application
        Try
            oExl.Workbooks.Open(excelTemplateDateiPfad)

            lblProgress.Text = "Status: Beginne Verarbeitung"
            progBar.PerformStep()
            StichtagBestimmen()

            With oExl.Worksheets(1)
                ' An empty A3, or one equal to stichtag, means block rows 3, 8, … are simply
                ' overwritten. A date in A3 later than stichtag also uses row 3 and first clears
                ' the row-4 cells. Any other value uses row 4.
                If .cells(3, 1) = vbNullString Or .cells(3, 1) = stichtag Then
                    zeile = 3
                ElseIf Len(.cells(3, 1)) > 4 Then

                    stichtagJahr = Strings.Right(.cells(3, 1), 4)
                    datumJahr = Strings.Right(stichtag, 4)

                    If CDate(.cells(3, 1)) > CDate(stichtag) Then
                        zeile = 3
                        'Zelleninhalte löschen 
                        For row = 4 To 69 Step 5
                            .cells(row, 1) = vbNullString
                            .cells(row, 2) = vbNullString
                            .cells(row, 3) = vbNullString
                            .cells(row, 4) = vbNullString
                        Next

                    Else
                        zeile = 4
                    End If
                Else
                    zeile = 4
                End If
            End With
            ' Before row 4 is overwritten, a filled A4 has its block values moved up into row 3.
            If zeile = 4 Then
                'liegt die nächste Zeile an auf/neben Zeile 3 ?
                If oExl.Worksheets(1).cells(4, 1) <> vbNullString Then
                    stichtagJahr = Strings.Right(oExl.Worksheets(1).cells(3, 1), 4)
                    datumJahr = Strings.Right(stichtag, 4)

                    datenÜbertragen(oExl, zeile)
                End If
            End If

            ' Fourteen groups, matching the 14 blocks that datenÜbertragen and the clearing loop
            ' handle; objVergaben moves zeile on by five after each group.
            objVergaben("550;551;552;553", oExl, zeile)
            objVergaben("561;562;563", oExl, zeile)
            objVergaben("581;582", oExl, zeile)

            'Objkete auf anderen Etagen gibts auf EG so nicht

            objVergaben("651;652;653", oExl, zeile)
            objVergaben("431;435;436;432;433;434;437", oExl, zeile)
            objVergaben("441;442", oExl, zeile)
            objVergaben("451;452", oExl, zeile)
            objVergaben("541;542;543", oExl, zeile)
            objVergaben("531;532;533;534", oExl, zeile)
            objVergaben("520;521;522", oExl, zeile)
            objVergaben("500;501;502", oExl, zeile)
            objVergaben("421;422;423", oExl, zeile)
            objVergaben("411;412", oExl, zeile)
            objVergaben("472;471", oExl, zeile)

            lblProgress.Text = "Status: Exportiere Daten nach Excel..."
            Windows.Forms.Application.DoEvents()
            oExl.Workbooks(1).Save()
            'Excel - Mappe speichern
            oExl.Workbooks.Item(1).SaveAs(excelNewFileDateiPfad)
            oExl.Workbooks.Close()
            'Excel schließen
            oExl.Quit()
            ' Setting Nothing here keeps Finally from calling Quit a second time.
            oExl = Nothing
            lblProgress.Text = "Status: Verarbeitung abgeschlossen."
            Windows.Forms.Application.DoEvents()
            progBar.Value = 0

        Catch ex As Exception
            MsgBox(ex.Message, MsgBoxStyle.Critical)
        Finally
            'Excel schließen
            If Not (oExl Is Nothing) Then
                oExl.Quit()
                oExl = Nothing
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Neuvergaben (move-ins) and Rückgaben (move-outs) of the group's objects from 1 January of the
    ''' reference year up to the reference date, vacancy records (LEER) left out. The group's block
    ''' gets them in row zeile; the next group's block starts five rows further down.
    ''' </summary>
    Private Sub objVergaben(ByVal range As String, ByVal oExl As Microsoft.Office.Interop.Excel.Application, ByRef zeile As Integer)
        Dim objekte As List(Of Integer) = Split(range, ";").Select(Function(o) CInt(o)).ToList()
        Dim beginn As Date = DateSerial(stichtagDatum.Year, 1, 1)
        ' Both ends of the range are inclusive, and a DBNull date never counts.
        Dim imZeitraum = Function(datum As Object) Not IsDBNull(datum) AndAlso CDate(datum) >= beginn AndAlso CDate(datum) <= stichtagDatum
        ' Loads the whole table and filters it in memory; names containing "LEER" in any case are
        ' left out.
        Dim bestandnehmer = BECon.abfrageAusführen("SELECT BnObjNr, BnName, BnBezugsDatum, BnAuszugsDatum FROM BestandnehmerDaten").Rows.Cast(Of DataRow) _
            .Where(Function(r) objekte.Contains(CInt(r("BnObjNr"))) AndAlso InStr(UCase(r("BnName").ToString), "LEER") = 0)
        ' A tenant who moved in and out within the period counts in both figures.
        anzNeuvergaben = bestandnehmer.Count(Function(r) imZeitraum(r("BnBezugsDatum")))
        anzRückgaben = bestandnehmer.Count(Function(r) imZeitraum(r("BnAuszugsDatum")))
        With oExl.Worksheets(1)
            ' Column 2 of the block row is not written.
            .cells(zeile, 1) = stichtag
            .cells(zeile, 3) = anzNeuvergaben
            .cells(zeile, 4) = anzRückgaben
        End With
        ' zeile is ByRef, so the caller's row cursor moves on to the next block.
        zeile += 5
    End Sub

    ''' <summary>
    ''' The cell's address, e.g. row 16 and column 28 give "AB16".
    ''' </summary>
    Private Function getColName(ByVal worksheet As Integer, ByVal oExl As Microsoft.Office.Interop.Excel.Application, ByVal zeile As Integer, ByVal spalte As Integer) As String
        Dim name As String = ""
        Do While spalte > 0
            ' Base 26 without a zero digit: 28 gives "B" (27 mod 26 = 1) and then spalte 1 gives
            ' "A", so "AB"; 26 gives "Z" alone because (25) \ 26 = 0. A spalte of 0 or less
            ' returns only the row number.
            name = Chr(65 + (spalte - 1) Mod 26) & name
            spalte = (spalte - 1) \ 26
        Loop
        Return name & zeile
    End Function

    ''' <summary>
    ''' Fills anzahl cells of the row from spalte on with the colour rot/grün/blau.
    ''' </summary>
    Private Sub CellColor(ByVal worksheet As Integer, ByVal oExl As Microsoft.Office.Interop.Excel.Application, ByVal zeile As Integer, ByVal spalte As Integer, ByVal anzahl As Integer, ByVal rot As Integer, ByVal grün As Integer, ByVal blau As Integer)
        ' The range runs from the first cell to the one anzahl − 1 columns to the right; for
        ' example spalte 2 and anzahl 3 cover B to D. RGB packs red into the low byte, which is
        ' the order Interior.Color expects.
        oExl.Worksheets(worksheet).Range(getColName(worksheet, oExl, zeile, spalte), getColName(worksheet, oExl, zeile, spalte + anzahl - 1)).Interior.Color = RGB(rot, grün, blau)
    End Sub

    ''' <summary>
    ''' Draws continuous lines round and between the cells from von to bis.
    ''' </summary>
    Private Sub Rahmen(ByVal worksheet As Integer, ByVal oExl As Microsoft.Office.Interop.Excel.Application, ByVal von As String, ByVal bis As String)
        ' von and bis are A1-style addresses such as getColName returns; LineStyle 1 is
        ' xlContinuous.
        oExl.Worksheets(worksheet).Range(von, bis).Borders.LineStyle = 1
    End Sub

    ''' <summary>
    ''' For each of the 14 blocks, copies columns 1, 3, 4 and 5 from block row zeile into the row
    ''' above it. The reads and writes go through Application.Cells, so they act on the active
    ''' sheet.
    ''' </summary>
    Private Sub datenÜbertragen(ByVal oExl As Microsoft.Office.Interop.Excel.Application, ByVal zeile As Integer)
        Dim spalte As Integer
        Dim zeileAkt As Integer
        Dim stichtagJahrObj As Integer
        Dim datumJahr As Integer

        zeileAkt = zeile

        With oExl
            For spalte = 0 To 13
                ' When the block's date is from an earlier year than stichtag, only its last four
                ' characters, the year, are copied to column 1.
                stichtagJahrObj = Strings.Right(.Cells(zeile, 1), 4)
                datumJahr = Strings.Right(stichtag, 4)
                If stichtagJahrObj < datumJahr Then
                    .Cells(zeile - 1, 1) = Strings.Right(.Cells(zeile, 1), 4)
                Else
                    .Cells(zeile - 1, 1) = .Cells(zeile, 1)
                End If

                .Cells(zeile - 1, 3) = .Cells(zeile, 3)
                .Cells(zeile - 1, 4) = .Cells(zeile, 4)
                .Cells(zeile - 1, 5) = .Cells(zeile, 5)

                zeile = zeile + 5
            Next spalte
        End With

        zeile = zeileAkt

    End Sub

End Class
