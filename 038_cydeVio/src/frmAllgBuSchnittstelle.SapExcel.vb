' Builds a payroll export as a tab-separated text file and, from the same rows, a DataTable that
' drives a printed export protocol. SAPforHRExportExcel first settles the output file name. It
' then reads grouped amounts per person and wage code from SAPforHRtemp or SAPforHRGes, depending
' on the form flag leerVergleich, and polls while that query returns nothing. Per-row lookups
' through RstCon2 and SapConnection decide whether a row is skipped, which end date it gets and
' how its amount is corrected; each kept row gives one line, plus an optional second line. Report
' variables are then filled from form inputs and MaData before the print dialog runs.
Imports System.IO
Imports hvwAllgError.hvwAllgError
Imports hvwDBCon
Imports IntermediateInfo
Imports quariRa
Imports InputFeld
Imports prileVex.DtausSatzarten

Partial Public Class frmAllgBuSchnittstelle
    Inherits quariRa.hvwStandardForm

    ' Export nach SapHR
    Private Sub SAPforHRExportExcel()

        ' Collects one output line field by field; it is cleared after every source row and before
        ' the second line, so two records never mix.
        Dim newlineTemp As String = ""
        ' True means the current row is skipped entirely; it is set anew for every row.
        Dim timostring As Boolean
        ' These declarations sit before the Try block, so a start date that cannot be parsed goes
        ' to the caller instead of the error handler below.
        Dim timoDateVon As Date = CDate(inpVonDatum.Text)
        ' End of the start month; BnAuszugKz 1 rows use it as their end date, and BnAuszugKz 2
        ' rows use it as the base for the previous month's end.
        Dim timoDatelast As Date = funktionen.dhLastDayinMonth(timoDateVon)

        Dim timoDaTa As New DataTable("JournalDaten")

        Dim TimHr As DataRow

        ' The protocol table has seven columns; currency and the blank fields go only to the text
        ' file.
        timoDaTa.Columns.Add("PersonalNr")
        timoDaTa.Columns.Add("VonDatum")
        timoDaTa.Columns.Add("BisDatum")
        timoDaTa.Columns.Add("Lohnart")
        timoDaTa.Columns.Add("Betrag")
        timoDaTa.Columns.Add("Kostenstelle")
        timoDaTa.Columns.Add("Infotyp")

        ' RstCon runs the main grouped query, RstCon2 the lookups inside the row loop; both are
        ' closed in Finally.
        Dim RstCon As hvwDBConNET = Nothing
        Dim RstCon2 As hvwDBConNET = Nothing
        ' Stays Nothing until a target file is opened, which is why Finally checks it before
        ' closing.
        Dim newline As StreamWriter = Nothing

        Try
            RstCon = New hvwDBConNET
            RstCon.pfad = PfadTemp

            RstCon2 = New hvwDBConNET
            RstCon2.pfad = PfadTemp


            ' DoEvents repaints the label before the long work starts.
            lblProgress.Text = "Schreiben in Text  -Datei..."
            Application.DoEvents()

            Dim insgesAnzDat As Decimal = 0

            Dim Lentemp As Long = Len(Info.HvDbPfadMand)
            Wait()

            ' export wird zur Verfügung gestellt 

            Dim FileN As String = Me.inpFileName.Text

            Dim p1 As Object = FreeFile() 'find a file handle
            Dim re As Integer
            Dim tmpDatei As String

            ' The length of the month number separates one-digit from two-digit months. The
            ' branches differ only in the default name: month 3 gives a name starting with 03
            ' followed by the four-digit year, and month 11 one starting with 11.
            If Len(CStr(Month(DateValue(Me.inpVonDatum.Text)))) > 1 Then
                ' A typed name longer than five characters is used as given; shorter input falls
                ' back to the monthly default name in the fixed export folder.
                If Len(FileN) > 5 Then
                    FileN = Me.inpFileName.Text
                    ' An existing file is not overwritten. With report.txt and report2.txt
                    ' present, the loop rebuilds report2.txt, raises re to 3, finds that name
                    ' taken, then builds report3.txt, which is free, and the export goes there.
                    If System.IO.File.Exists(FileN) Then
                        re = 2
                        ' The base name is everything before the first ".txt", found
                        ' case-insensitively; the rebuilt name always ends in lowercase .txt.
                        tmpDatei = Mid$(FileN, 1, InStr(LCase(FileN), ".txt") - 1)
                        tmpDatei = tmpDatei + CStr(re) & ".txt"
                        If System.IO.File.Exists(tmpDatei) Then
                            Do While System.IO.File.Exists(tmpDatei)
                                tmpDatei = Mid$(FileN, 1, InStr(LCase(FileN), ".txt") - 1)
                                tmpDatei = tmpDatei + CStr(re) & ".txt"
                                re = re + 1
                            Loop
                        End If
                        MsgBox("Der Dateiname unter dem Sie versucht haben das Excel zu speichern: " + FileN + vbNewLine + " existiert bereits. Der Export wird gespeichert unter: " + tmpDatei)
                        FileN = tmpDatei
                    End If
                    ' The final name is written back to the field so the user sees where the
                    ' export landed.
                    Me.inpFileName.Text = FileN
                    ' With append False the file is created, or emptied if it already exists.
                    newline = New StreamWriter(FileN, False)
                Else
                    ' The default file is created if missing, then opened with append False, which
                    ' empties any earlier export for the same month.
                    If Not File.Exists("K:\BELDATOR\Dienstwohnungen\" & CStr(Month(DateValue(Me.inpVonDatum.Text))) & CStr(Year(DateValue(Me.inpVonDatum.Text))) & ".txt") Then
                        File.Create("K:\BELDATOR\Dienstwohnungen\" & CStr(Month(DateValue(Me.inpVonDatum.Text))) & CStr(Year(DateValue(Me.inpVonDatum.Text))) & ".txt").Close()
                    End If
                    newline = New StreamWriter("K:\BELDATOR\Dienstwohnungen\" & CStr(Month(DateValue(Me.inpVonDatum.Text))) & CStr(Year(DateValue(Me.inpVonDatum.Text))) & ".txt", False) 'open file for output
                End If
            Else
                ' Same handling as the two-digit branch; only the default name differs.
                If Len(FileN) > 5 Then
                    FileN = Me.inpFileName.Text
                    If System.IO.File.Exists(FileN) Then
                        re = 2
                        tmpDatei = Mid$(FileN, 1, InStr(LCase(FileN), ".txt") - 1)
                        tmpDatei = tmpDatei + CStr(re) & ".txt"
                        If File.Exists(tmpDatei) Then
                            Do While System.IO.File.Exists(tmpDatei)
                                tmpDatei = Mid$(FileN, 1, InStr(LCase(FileN), ".txt") - 1)
                                tmpDatei = tmpDatei + CStr(re) & ".txt"
                                re = re + 1
                            Loop
                        End If
                        MsgBox("Der Dateiname unter dem Sie versucht haben das Excel zu speichern: " + FileN + vbNewLine + " existiert bereits. Der Export wird gespeichert unter: " + tmpDatei)
                        FileN = tmpDatei
                    End If
                    Me.inpFileName.Text = FileN
                    newline = New StreamWriter(FileN, False)
                Else
                    ' The leading 0 gives one-digit months the same two-digit prefix as the other
                    ' branch.
                    If Not File.Exists("K:\BELDATOR\Dienstwohnungen\0" & CStr(Month(DateValue(Me.inpVonDatum.Text))) & CStr(Year(DateValue(Me.inpVonDatum.Text))) & ".txt") Then
                        File.Create("K:\BELDATOR\Dienstwohnungen\0" & CStr(Month(DateValue(Me.inpVonDatum.Text))) & CStr(Year(DateValue(Me.inpVonDatum.Text))) & ".txt").Close()
                    End If
                    newline = New StreamWriter("K:\BELDATOR\Dienstwohnungen\0" & CStr(Month(DateValue(Me.inpVonDatum.Text))) & CStr(Year(DateValue(Me.inpVonDatum.Text))) & ".txt", False) 'open file for output
                End If
            End If

            Dim RstData As DataTable

            ' Both queries sum VoPoBetrag plus vopomwstbetrag per person, wage code, cost centre,
            ' currency, Infotyp and BnAuszugKz. The temp variant also groups by
            ' AusgangMonatDateBis; the SAPforHRGes variant adds AusgangMonatDateVon to the
            ' ordering.
            If leerVergleich Then
                RstData = RstCon.abfrageAusführen("SELECT PersNr, Sum(([VoPoBetrag]+[vopomwstbetrag]))  AS SumLohnArt, Lohncode, AusgangMonatDateVon, AusgangMonatDateBis, ObjKostenstelle, Waehrung, Infotyp, BnAuszugKz From SAPforHRtemp  GROUP BY PersNr, Lohncode,ObjKostenstelle,AusgangMonatDateVon,AusgangMonatDateBis,Waehrung,Infotyp, BnAuszugKz  ORDER BY PersNr,Lohncode")
            Else
                RstData = RstCon.abfrageAusführen("SELECT PersNr, Sum(([VoPoBetrag]+[vopomwstbetrag]))  AS SumLohnArt, Lohncode, AusgangMonatDateVon, ObjKostenstelle, Waehrung, Infotyp, BnAuszugKz From SAPforHRGes  GROUP BY PersNr, Lohncode,ObjKostenstelle,AusgangMonatDateVon,Waehrung,Infotyp, BnAuszugKz  ORDER BY PersNr,Lohncode,AusgangMonatDateVon")
            End If

            ' If the query returns nothing, it is repeated. Both branches poll until rows appear
            ' or timeisover is set.
            If RstData.Rows.Count = 0 Then
                ' secs is reset and Timer2 enabled before polling. DoEvents between passes keeps
                ' the form responsive, and the exit clears timeisover again and disables the
                ' timer.
                If leerVergleich Then
                    timeisover = False
                    secs = 0
                    Timer2.Enabled = True
                    Do
                        RstData = RstCon.abfrageAusführen("SELECT PersNr, Sum(([VoPoBetrag]+[vopomwstbetrag]))  AS SumLohnArt, Lohncode, AusgangMonatDateVon, AusgangMonatDateBis, ObjKostenstelle, Waehrung, Infotyp, BnAuszugKz From SAPforHRtemp  GROUP BY PersNr, Lohncode,ObjKostenstelle,AusgangMonatDateVon,AusgangMonatDateBis,Waehrung,Infotyp, BnAuszugKz  ORDER BY PersNr,Lohncode")
                        If RstData.Rows.Count > 0 Or timeisover Then
                            timeisover = False
                            Timer2.Enabled = False
                            Exit Do
                        End If
                        Application.DoEvents()
                    Loop
                Else
                    timeisover = False
                    secs = 0
                    Timer2.Enabled = True
                    Do
                        RstData = RstCon.abfrageAusführen("SELECT PersNr, Sum(([VoPoBetrag]+[vopomwstbetrag]))  AS SumLohnArt, Lohncode, AusgangMonatDateVon, ObjKostenstelle, Waehrung, Infotyp, BnAuszugKz From SAPforHRGes  GROUP BY PersNr, Lohncode,ObjKostenstelle,AusgangMonatDateVon,Waehrung,Infotyp, BnAuszugKz  ORDER BY PersNr,Lohncode")
                        If RstData.Rows.Count > 0 Or timeisover Then
                            timeisover = False
                            Timer2.Enabled = False
                            Exit Do
                        End If
                        Application.DoEvents()
                    Loop
                End If
            End If

            With RstData

                ' With nothing to export, the already opened file is closed empty, no protocol is
                ' printed and leerVergleich is reset. Finally still runs and closes RstCon2.
                If .Rows.Count = 0 Then
                    RstData = Nothing
                    RstCon.schließen()
                    RstCon = Nothing
                    newline.Close()
                    leerVergleich = False
                    Exit Sub
                End If

                Dim tempPers As String

                ' Each grouped row yields no line, one line, or two lines.
                For Each row As DataRow In .Rows

                    With row

                        ' A BnAuszugKz 2 row is dropped when SAPforHRtemp holds any row for the
                        ' same PersNr. Single quotes are doubled so the value stays one SQL
                        ' literal.
                        If .Item("BnAuszugKz") = 2 Then
                            Dim Rstdummy As DataTable = RstCon2.abfrageAusführen("SELECT PersNr, Sum(([VoPoBetrag]+[vopomwstbetrag]))  AS SumLohnArt, Lohncode, AusgangMonatDateVon, AusgangMonatDateBis, ObjKostenstelle, Waehrung, Infotyp, BnAuszugKz From SAPforHRtemp  WHERE PersNr LIKE '" & Replace(Convert.ToString(.Item("PersNr")), "'", "''") & "'" _
                                                                & " GROUP BY PersNr, Lohncode,ObjKostenstelle,AusgangMonatDateVon,AusgangMonatDateBis,Waehrung,Infotyp, BnAuszugKz " _
                                                                & " ORDER BY PersNr,Lohncode")
                            If Rstdummy.Rows.Count > 0 Then
                                timostring = True
                            Else
                                timostring = False
                            End If
                        Else
                            timostring = False
                        End If

                        ' File field order: PersNr, VonDatum, BisDatum, Lohncode, Betrag, two
                        ' blanks, Waehrung, Kostenstelle, one blank, Infotyp, two blanks. Every
                        ' field, the last included, is followed by a tab.
                        If Not timostring Then
                            tempPers = CStr(.Item("PersNr"))
                            insgesAnzDat = insgesAnzDat + 10
                            TimHr = timoDaTa.NewRow()
                            TimHr("PersonalNr") = tempPers

                            newlineTemp = newlineTemp & tempPers & vbTab

                            ' Dates are written as yyyyMMdd in both the file and the protocol
                            ' table.
                            tempPers = Format(.Item("AusgangMonatDateVon"), "yyyyMMdd")
                            insgesAnzDat = insgesAnzDat + 20
                            TimHr("VonDatum") = tempPers
                            newlineTemp = newlineTemp & tempPers & vbTab

                            ' Looks for a NachVer = 1 row in SAPforHRGes with the same person,
                            ' wage code and month start. The date goes into DateValue as text, so
                            ' matching depends on the date format of the current culture.
                            ExistingSapRows = SapConnection.abfrageAusführen("SELECT * FROM SAPforHRGes  WHERE PersNr LIKE '" & Replace(Convert.ToString(.Item("PersNr")), "'", "''") & "'" _
                                                                & " AND Lohncode LIKE " & "'" & Replace(Convert.ToString(.Item("Lohncode")), "'", "''") & "'" _
                                                                & " AND AusgangMonatDateVon = DateValue('" & .Item("AusgangMonatDateVon") & "')" _
                                                                & " AND NachVer = 1 " _
                                                                & " ORDER BY PersNr,Lohncode")

                            ' A match ends the period on 31.12. of the year before Buchungsjahr,
                            ' i.e. Buchungsjahr minus one followed by 1231. Otherwise BnAuszugKz
                            ' decides: 1 ends at timoDatelast, 2 at the end of the previous month,
                            ' and any other value at 31.12.9999 as an open end.
                            If ExistingSapRows.Rows.Count > 0 Then
                                tempPers = Format(DateValue("31.12." & CStr(Info.Buchungsjahr - 1)), "yyyyMMdd")
                            Else
                                If (.Item("BnAuszugKz") = 1) Then
                                    tempPers = Format(timoDatelast, "yyyyMMdd")
                                Else
                                    If (.Item("BnAuszugKz") = 2) Then
                                        ' From 30 April, DateAdd gives 30 March, which is why the
                                        ' result passes again through dhLastDayinMonth, the same
                                        ' helper that produced timoDatelast.
                                        Dim BrVorMonat = DateAdd("M", -1, timoDatelast)
                                        BrVorMonat = funktionen.dhLastDayinMonth(BrVorMonat)
                                        tempPers = Format(BrVorMonat, "yyyyMMdd")
                                    Else
                                        tempPers = Format(DateValue("31.12.9999"), "yyyyMMdd")
                                    End If
                                End If
                            End If

                            insgesAnzDat = insgesAnzDat + 24
                            TimHr("BisDatum") = tempPers

                            newlineTemp = newlineTemp & tempPers & vbTab

                            tempPers = CStr(.Item("Lohncode"))
                            insgesAnzDat = insgesAnzDat + 20
                            TimHr("Lohnart") = tempPers
                            newlineTemp = newlineTemp & tempPers & vbTab
                            ' SumLohnart arrives as text; the comparison and the multiplication
                            ' convert it implicitly and store the absolute value back as text, so
                            ' -250.5 becomes 250.5.
                            tempPers = CStr(.Item("SumLohnart"))

                            If tempPers < 0 Then
                                tempPers = tempPers * -1
                            End If

                            ' Wage code 8650 is always reduced by the size of the 6075 sum for the
                            ' same person and month. An 8650 amount of -500 becomes 500, and a
                            ' 6075 sum of either 120 or -120 then leaves 380. Only the first
                            ' grouped 6075 row is used.
                            If .Item("Lohncode") = "8650" Then
                                Dim timoRst As DataTable = RstCon2.abfrageAusführen("SELECT PersNr, Sum(([VoPoBetrag]+[vopomwstbetrag]))  AS SumLohnArtHinzu, Lohncode, AusgangMonatDateVon, ObjKostenstelle, Waehrung, Infotyp, BnAuszugKz From SAPforHRGes  WHERE Lohncode LIKE '6075' AND PersNr LIKE '" & Replace(Convert.ToString(.Item("PersNr")), "'", "''") & "'" _
                                                                    & " AND AusgangMonatDateVon = DateValue('" & .Item("AusgangMonatDateVon") & "')" _
                                                                    & " GROUP BY PersNr, Lohncode,ObjKostenstelle,AusgangMonatDateVon,Waehrung,Infotyp, BnAuszugKz " _
                                                                    & " ORDER BY PersNr,Lohncode,AusgangMonatDateVon")
                                If timoRst.Rows.Count > 0 Then
                                    If timoRst.Rows(0)("SumLohnArtHinzu") > 0 Then
                                        tempPers = tempPers - timoRst.Rows(0)("SumLohnArtHinzu")
                                    Else
                                        tempPers = tempPers + timoRst.Rows(0)("SumLohnArtHinzu")
                                    End If
                                End If
                            End If

                            insgesAnzDat = insgesAnzDat + 26
                            ' The protocol keeps the plain number. The file gets it with digit
                            ' grouping and two decimals, e.g. 1234.5 as 1,234.50 under a culture
                            ' with comma grouping and a decimal point.
                            TimHr("Betrag") = tempPers
                            tempPers = Format(tempPers, "###,#0.00")
                            newlineTemp = newlineTemp & tempPers & vbTab

                            tempPers = ""
                            newlineTemp = newlineTemp & tempPers & vbTab

                            tempPers = ""
                            newlineTemp = newlineTemp & tempPers & vbTab

                            tempPers = CStr(.Item("Waehrung"))
                            newlineTemp = newlineTemp & tempPers & vbTab

                            tempPers = CStr(.Item("ObjKostenstelle"))
                            insgesAnzDat = insgesAnzDat + 9
                            TimHr("Kostenstelle") = tempPers
                            newlineTemp = newlineTemp & tempPers & vbTab
                            tempPers = ""

                            newlineTemp = newlineTemp & tempPers & vbTab
                            tempPers = CStr(.Item("Infotyp"))
                            insgesAnzDat = insgesAnzDat + 19
                            TimHr("Infotyp") = tempPers

                            ' The protocol row is added only for lines actually written, so
                            ' skipped rows appear in neither output.
                            timoDaTa.Rows.Add(TimHr)
                            newlineTemp = newlineTemp & tempPers & vbTab

                            tempPers = ""
                            newlineTemp = newlineTemp & tempPers & vbTab
                            tempPers = ""
                            newlineTemp = newlineTemp & tempPers & vbTab
                            insgesAnzDat = 0
                            ' WriteLine closes the record with a newline after the trailing tab.
                            newline.WriteLine(newlineTemp)

                            ' Rückstellung wenn negativ

                            ExistingSapRows = SapConnection.abfrageAusführen("SELECT * FROM SAPforHRGes  WHERE PersNr LIKE '" & Replace(Convert.ToString(.Item("PersNr")), "'", "''") & "'" _
                                                                & " AND Lohncode LIKE " & "'" & Replace(Convert.ToString(.Item("Lohncode")), "'", "''") & "'" _
                                                                & " AND AusgangMonatDateVon = DateValue('" & .Item("AusgangMonatDateVon") & "')" _
                                                                & " AND NachVer = 1 " _
                                                                & " ORDER BY PersNr,Lohncode")

                            ' The second line needs both a NachVer = 1 match and the form flag
                            ' JahresNV. It restates the row from 01.01. of Buchungsjahr to the end
                            ' date set by BnAuszugKz alone, with no previous-year end and no 8650
                            ' correction. And evaluates both operands.
                            If ExistingSapRows.Rows.Count > 0 And JahresNV Then

                                newlineTemp = ""
                                tempPers = ""


                                tempPers = CStr(.Item("PersNr"))
                                insgesAnzDat = insgesAnzDat + 10
                                TimHr = timoDaTa.NewRow()
                                TimHr("PersonalNr") = tempPers

                                newlineTemp = newlineTemp & tempPers & vbTab

                                ' The start is the first day of Buchungsjahr, formatted as that
                                ' year followed by 0101.
                                tempPers = Format(DateValue("01.01." & CStr(Info.Buchungsjahr)), "yyyyMMdd")

                                insgesAnzDat = insgesAnzDat + 20
                                TimHr("VonDatum") = tempPers
                                newlineTemp = newlineTemp & tempPers & vbTab

                                If (.Item("BnAuszugKz") = 1) Then
                                    tempPers = Format(timoDatelast, "yyyyMMdd")
                                Else
                                    If (.Item("BnAuszugKz") = 2) Then
                                        Dim BrVorMonat = DateAdd("M", -1, timoDatelast)
                                        BrVorMonat = funktionen.dhLastDayinMonth(BrVorMonat)
                                        tempPers = Format(BrVorMonat, "yyyyMMdd")
                                    Else
                                        tempPers = Format(DateValue("31.12.9999"), "yyyyMMdd")
                                    End If
                                End If

                                insgesAnzDat = insgesAnzDat + 24
                                TimHr("BisDatum") = tempPers

                                newlineTemp = newlineTemp & tempPers & vbTab

                                tempPers = CStr(.Item("Lohncode"))
                                insgesAnzDat = insgesAnzDat + 20
                                TimHr("Lohnart") = tempPers
                                newlineTemp = newlineTemp & tempPers & vbTab

                                tempPers = CStr(.Item("SumLohnart"))

                                If tempPers < 0 Then
                                    tempPers = tempPers * -1
                                End If

                                insgesAnzDat = insgesAnzDat + 26
                                TimHr("Betrag") = tempPers
                                ' CDec turns the absolute amount text into a number before
                                ' formatting.
                                tempPers = Format(CDec(tempPers), "###,#0.00")
                                newlineTemp = newlineTemp & tempPers & vbTab

                                tempPers = ""
                                newlineTemp = newlineTemp & tempPers & vbTab

                                tempPers = ""
                                newlineTemp = newlineTemp & tempPers & vbTab

                                tempPers = CStr(.Item("Waehrung"))
                                newlineTemp = newlineTemp & tempPers & vbTab

                                tempPers = CStr(.Item("ObjKostenstelle"))
                                insgesAnzDat = insgesAnzDat + 9
                                TimHr("Kostenstelle") = tempPers
                                newlineTemp = newlineTemp & tempPers & vbTab
                                tempPers = ""

                                newlineTemp = newlineTemp & tempPers & vbTab
                                tempPers = CStr(.Item("Infotyp"))
                                insgesAnzDat = insgesAnzDat + 19
                                TimHr("Infotyp") = tempPers

                                timoDaTa.Rows.Add(TimHr)
                                newlineTemp = newlineTemp & tempPers & vbTab

                                tempPers = ""
                                newlineTemp = newlineTemp & tempPers & vbTab
                                tempPers = ""
                                newlineTemp = newlineTemp & tempPers & vbTab
                                insgesAnzDat = 0
                                newline.WriteLine(newlineTemp)

                            End If

                        End If

                        ' Cleared for every source row, whether it was written or skipped.
                        newlineTemp = ""

                    End With
                Next row

            End With

            ' The filter inputs are echoed into the report so the protocol shows the selection the
            ' export was made with; ExportNr is iMaxBuAusgabeNr minus one.
            Info.ListLabel.Variables.Add("SAPExport", Info.SAPExport)
            Info.ListLabel.Variables.Add("vonObj", inpVonObjNr.Text)
            Info.ListLabel.Variables.Add("bisObj", inpBisObjNr.Text)
            Info.ListLabel.Variables.Add("vonKonto", FromAccountNrField.Text)
            Info.ListLabel.Variables.Add("bisKonto", InputToAccountNr.Text)
            Info.ListLabel.Variables.Add("vonDatum", inpVonDatum.Text)
            Info.ListLabel.Variables.Add("bisDatum", inpBisDatum.Text)
            Info.ListLabel.Variables.Add("vonBeleg", inpVonBelegNr.Text)
            Info.ListLabel.Variables.Add("bisBeleg", inpBisBelegNr.Text)
            Info.ListLabel.Variables.Add("AnzahlBuchungen", lblAnzBuSätze)
            Info.ListLabel.Variables.Add("ExportNr", iMaxBuAusgabeNr - 1)
            'Zusatz für Verkürzung 8.5.2018
            Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0)("MandName"))
            ' Client name lines and address come from the first MaData row.
            Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0)("MandName2"))
            Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0)("MandName3"))
            Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0)("MandAnschrift"))
            Dim z As String = ""
            ' OrElse keeps DBNull away from the string comparison. A nation value X produces the
            ' prefix "X-" before postcode and town; with no nation the line starts with the
            ' postcode.
            If IsDBNull(MaData.Rows(0)("MandNation")) OrElse MaData.Rows(0)("MandNation") = "" Then
                z = ""
            Else
                z = MaData.Rows(0)("MandNation") & "-"
            End If

            Info.ListLabel.Variables.Add("MandantZusatzAnschrift", z & MaData.Rows(0)("MandPlz") & " " & MaData.Rows(0)("MandOrt"))
            'Ende Zusatz

            Info.ListLabel.DataSource = timoDaTa
            Application.DoEvents()
            ' The layout is Exportprotokoll_PVASAP.lst in the Templates folder below
            ' HvDbPfadTemplate, filled from timoDaTa.
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Exportprotokoll_PVASAP.lst"
            Application.DoEvents()
            Info.ListLabel.AutoShowSelectFile = False
            Application.DoEvents()
            ' Prints in normal mode with the file-selection and print-options dialogs turned off;
            ' the printer is chosen in hvwPrintDialog instead.
            Info.ListLabel.AutoDestination = combit.ListLabel24.LlPrintMode.Normal
            lblProgress.Text = "Druckerauswahl..."
            Info.ListLabel.AutoShowPrintOptions = False
            progBar.PerformStep()
            Application.DoEvents()
            lblProgress.Text = "Starte Druckvorgang..."

            ' ShowDialog is modal, so the cleanup below waits until the dialog is closed.
            hvwPrinter = New hvwPrintDialog
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")

            hvwPrinter.ShowDialog()

            ' RstCon is set to Nothing after closing so Finally does not close it again. The
            ' writer is closed here and again in Finally, which StreamWriter tolerates.
            RstData = Nothing
            RstCon.schließen()
            RstCon = Nothing
            newline.Close()

            leerVergleich = False

        Catch ex As Exception
            ' Errors are reported through err under the method name, and Finally still releases
            ' the file and both connections.
            err.ProgrammName = "frmAllgBuSchnittst, in SAPforHRExportExcel"
            err.VbStandardFehler(ex)
        Finally
            ' Runs on every exit: the normal end, the early return and the error path.
            If newline IsNot Nothing Then newline.Close()
            If RstCon IsNot Nothing Then RstCon.schließen()
            If RstCon2 IsNot Nothing Then RstCon2.schließen()
        End Try
    End Sub

End Class
