' Reads payment input files for the form, loads unprocessed CSV records of the current Mandant's
' object category into an in-memory work table, and marks or unmarks those records in the CSV
' afterwards. WorktabelleÖffnen has to run before ReadCsv, which refuses to work without WrkData.
' ReadCsv fills WrkData and collects the 1-based numbers of the records it accepted in
' VerarbeitetePvaCsvZeilen. UpdateCsvFile later uses those numbers to set field index 11 to 1 on
' the records with those numbers. cmdResetCsv_Click validates the file name and hands off to
' ResetBuchungenInCsvFile, which sets that flag back to 0 for the current category. Alongside
' these sit a currency conversion, a first-line format probe, a Soll/Haben balance check and
' fixed-width record layouts.
Imports System.Math
Imports System.IO
Imports hvwDbAccessor.DbAccessor
Imports quariRa.CommonFunctions
Imports quariRa.sylavoDBFunktions
Imports sylavoZwInfo.Info
Imports hvwAllgError.err
Imports quariRa.sylavoControlCollections
Imports Microsoft.VisualBasic.FileIO

Partial Public Class frmZahlscheine
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Converts an amount using the MandEurKurs column of the first MaData row. For a Buchungsjahr
    ''' of 2002 or later the amount is divided by the rate; for earlier years it is multiplied. The
    ''' result is rounded to two places. With a rate of 2, 100.00 gives 50.00 in booking year 2002
    ''' and 200.00 in 2001. MaData must hold at least one row. A missing row or a non-numeric
    ''' Buchungsjahr ends in the Catch, which returns Nothing, that is 0 as a Decimal.
    ''' </summary>
    Public Function EurUmrechnung(ByVal Buchungsjahr As String, ByVal curAmount As Decimal) As Decimal
        Try
            Dim dcEurKurs As Decimal
            Dim myRow As DataRow

            myRow = MaData.Rows(0)
            ' A DBNull rate falls back to the fixed constant, so a Mandant without a stored rate
            ' still converts.
            dcEurKurs = IIf(IsDBNull(myRow("MandEurKurs")), 13.7603, myRow("MandEurKurs"))
            myRow = Nothing

            ' CDbl lets a year string such as "2002" compare numerically. Math.Round rounds a
            ' midpoint to the even neighbour by default, so 0.125 becomes 0.12.
            Return Round(IIf(CDbl(Buchungsjahr) >= 2002, curAmount / dcEurKurs, curAmount * dcEurKurs), 2)

        Catch ex As Exception
            ProgrammName = "frmZahlscheine, in CreMulCheck"
            VbStandardFehler(ex)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Classifies an input file by the first two characters of its first line: "49" gives False and
    ''' "UN" gives True. Anything else shows a warning that the file is handled as a V2
    ''' Normdatenträger and also gives False. An empty file or a first line shorter than two
    ''' characters throws inside the Try and, after the standard error report, also yields False.
    ''' Callers therefore see True only for a leading "UN".
    ''' </summary>
    Public Function CreMulCheck(ByVal strfilename As String) As Boolean
        Try
            Dim strBuchungsText As String
            Dim MsgRes As Integer

            ' The Using block closes the file right after the first line, before any decision is
            ' made.
            Using sr As StreamReader = New StreamReader(strfilename)
                strBuchungsText = sr.ReadLine.Substring(0, 2)
            End Using
            Select Case strBuchungsText
                Case "49"
                    Return False
                Case "UN"
                    Return True
                Case Else
                    MsgRes = MsgBox("Warnung: Eingabedatei wurde weder als V2 noch als V3 Normdatenträger erkannt. Der Prozess wird fortgesetzt als handle es sich um einen V2 Normdatenträger.", MsgBoxStyle.Critical, "Normdatenträger nicht erkannt")
                    Return False
            End Select

        Catch ex As Exception
            ProgrammName = "frmZahlscheine, in CreMulCheck"
            VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds a fresh, empty WrkData table with the column set that ReadCsv's converted rows are
    ''' added to. Calling it again discards any rows collected so far. ReadCsv checks WrkData for
    ''' Nothing, so this has to run first.
    ''' </summary>
    Private Sub WorktabelleÖffnen()
        Try
            '
            '   Worktabelle erstellen um Originaldaten anzuspeichern und die Infos später in Reihenfolge eintragen zu können
            '
            WrkData = New DataTable("ZiDaten")

            ' The column types fix what the rows added later may hold, for example ZiBetrag as
            ' Decimal and ZiDatum as DateTime.
            WrkData.Columns.Add(New DataColumn("ZiObjNr", Type.GetType("System.Int32")))
            WrkData.Columns.Add(New DataColumn("ZiBeNr", Type.GetType("System.Int32")))
            WrkData.Columns.Add(New DataColumn("ZiBnNr", Type.GetType("System.Int32")))
            WrkData.Columns.Add(New DataColumn("ZiDatum", Type.GetType("System.DateTime")))
            WrkData.Columns.Add(New DataColumn("ZiOriginalVerwendzweck", Type.GetType("System.String")))
            WrkData.Columns.Add(New DataColumn("ZiPerDat", Type.GetType("System.String")))
            WrkData.Columns.Add(New DataColumn("ZiNr", Type.GetType("System.Int32")))
            WrkData.Columns.Add(New DataColumn("ZiBetrag", Type.GetType("System.Decimal")))
            WrkData.Columns.Add(New DataColumn("ZiAuszNr", Type.GetType("System.Int32")))
            WrkData.Columns.Add(New DataColumn("ZiBereichKz", Type.GetType("System.String")))
            WrkData.Columns.Add(New DataColumn("ZiSymbol", Type.GetType("System.Int32")))
            WrkData.Columns.Add(New DataColumn("ZiUmsArt", Type.GetType("System.Int32")))
            WrkData.Columns.Add(New DataColumn("ZiText", Type.GetType("System.String")))
            WrkData.Columns.Add(New DataColumn("ZiKontoZahlpfl", Type.GetType("System.Decimal")))
            WrkData.Columns.Add(New DataColumn("ZiInstZahlpfl", Type.GetType("System.Int32")))
            WrkData.Columns.Add(New DataColumn("ZiUnverbuchbar", Type.GetType("System.Boolean")))
            WrkData.Columns.Add(New DataColumn("ZiUnverbuchbarInfo", Type.GetType("System.String")))
            WrkData.Columns.Add(New DataColumn("ZiBelegNr", Type.GetType("System.Int32")))
            WrkData.Columns.Add(New DataColumn("ZiAuftraggeber", Type.GetType("System.String")))
            WrkData.Columns.Add(New DataColumn("ZiIBAN", Type.GetType("System.String")))
            WrkData.Columns.Add(New DataColumn("ZiBIC", Type.GetType("System.String")))
            WrkData.Columns.Add(New DataColumn("ZiObjKategorie", Type.GetType("System.String")))
            WrkData.Columns.Add(New DataColumn("ZiIBANEmpf", Type.GetType("System.String")))
            WrkData.Columns.Add(New DataColumn("ZiBICEmpf", Type.GetType("System.String")))

        Catch ex As Exception
            ProgrammName = "frmZahlscheine (Zahleingang), in WorktabelleÖffnen,"
            VbStandardFehler()
        End Try
    End Sub

    ''' <summary>
    ''' Sums BuBetrag per BuSH side in the ObjKanzleiBuchungen table of VerarbBuchjahr and asks the
    ''' user what to do when Soll and Haben differ. The result is True to continue and False to
    ''' abort; it is False only when the user answers Yes to the imbalance prompt. SelectJahr and
    ''' FehlerText only feed the message text.
    ''' </summary>
    Private Function SHCheck(ByVal SelectJahr As Integer, ByVal FehlerText As String) As Boolean
        Try
            Dim SHtab As DataTable
            Dim curSollBetrag As Decimal
            Dim curHabenBetrag As Decimal
            Dim curDifferenz As Decimal

            ' The table name is built by appending VerarbBuchjahr, so each booking year has its
            ' own table. GROUP BY yields at most one row per side.
            SHtab = dbMandant.GetDatenAsDataTable("SELECT SUM(BuBetrag) AS GesamtSumme, BuSH " &
                                              " FROM ObjKanzleiBuchungen" & VerarbBuchjahr &
                                              " WHERE BuSH = 'H' OR BuSH = 'S' " &
                                              " GROUP BY BuSH")
            If SHtab IsNot Nothing Then
                ' The comparison runs only when both S and H rows exist. With bookings on only one
                ' side, or none at all, the check is skipped and True is returned.
                If SHtab.Rows.Count = 2 Then
                    '
                    '   Prüfen ob in beiden Spalten (H und S) eine Value steht, wenn ja
                    '   die Summenwerte in eigene Curr-Felder übertragen
                    ' 
                    curSollBetrag = 0
                    curHabenBetrag = 0
                    For Each row As DataRow In SHtab.Rows
                        ' A NULL sum leaves that side at 0.
                        If Not row.IsNull("GesamtSumme") Then
                            If row("BuSH") = "S" Then
                                curSollBetrag = row("GesamtSumme")
                            End If

                            If row("BuSH") = "H" Then
                                curHabenBetrag = row("GesamtSumme")
                            End If
                        End If
                    Next

                    '
                    '   Differenz zw. S und H ermitteln und je nach Betrag abst. Fehlermeldung
                    '
                    curDifferenz = curSollBetrag - curHabenBetrag
                    ' With Soll 1,500.00 and Haben 1,450.00 the difference is 50.00 and the prompt
                    ' appears. A negative difference, with Haben above Soll, prompts the same way.
                    If curDifferenz <> 0 Then
                        If MsgBox(FehlerText & " im Jahr: " & SelectJahr & " ergibt Soll/Haben-Ungleichheit." & vbCrLf & vbCrLf _
                                   & "Summe Soll:     " & Format(curSollBetrag, "#,##0.00") & vbCrLf _
                                   & "Summe Haben: " & Format(curHabenBetrag, "#,##0.00") & vbCrLf _
                                   & "Differenz: " & Format(curDifferenz, "#,##0.00") & vbCrLf & vbCrLf _
                                   & "Überprüfen Sie die Ursache." & vbCrLf & vbCrLf _
                                   & "Abbrechen ... ""JA"" klicken" & vbCrLf _
                                   & "Weiterverarbeitung ... ""NEIN"" klicken", MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "Soll-/Haben-Differenz festgestellt:") = MsgBoxResult.Yes Then
                            ' Yes means abort, so Yes returns False and No falls through to the
                            ' final True.
                            Return False
                        End If
                    End If

                End If
            End If

            Return True

        Catch ex As Exception
            ProgrammName = "frmZahlscheine, in SHCheck"
            VbStandardFehler(ex)
            ' An exception while checking does not block processing: after the error report the
            ' caller is told to continue.
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Parses the CSV record by record with the given delimiter and wraps each record in a
    ''' PvaCsvSet. A WrkData row is added for each record that belongs to the current Mandant's
    ''' category, is not flagged as processed and has a valid value date that
    ''' PrüfeDatumInDatenträgerBenutzerAbbruch does not reject. Records with a wrong category, an
    ''' invalid date or a failed conversion are reported one by one and skipped, and the method
    ''' still returns True. It returns False when WrkData is missing, on the user-abort path or on
    ''' an exception.
    ''' </summary>
    Private Function ReadCsv(ByVal csvFilePath As String, ByVal buchungsDatum As Date, ByVal delimiter As String, ByVal vonDatum As Date, ByVal bisDatum As Date) As Boolean

        Try
            '
            '   PVA CSV Datensatz in Worktabelle übertragen
            '   ReadCsv kopiert Daten aus der CSV in die WorkTabelle
            '
            If WrkData Is Nothing Then
                MsgBox("Tabelle erstellen schlug fehl...", MsgBoxStyle.Critical, "Fehler Tabelle Erstellen")
                Return False
            End If    '//    If WrkData Is Nothing Then

            ' rowIndex counts every parsed record starting at 1, including skipped ones.
            ' UpdateCsvFile uses it as the key to find the record again.
            Dim rowIndex As Integer = 0

            Dim ObjKategorie_Info As String

            ' Mandant 1 processes MZH records; every other Mandant number processes PWH records.
            If Info.MandantNummer = 1 Then
                'MZH
                ObjKategorie_Info = "MZH"

            Else
                'PWH
                ObjKategorie_Info = "PWH"

            End If

            Using csvReader As TextFieldParser = New TextFieldParser(csvFilePath)

                'Set the delimiter
                csvReader.Delimiters = New String() {delimiter}
                csvReader.SetDelimiters(New String() {delimiter})

                While True
                    ' Quotes are not interpreted, so a quote character stays part of the field
                    ' value.
                    csvReader.HasFieldsEnclosedInQuotes = False
                    Dim fields As String() = csvReader.ReadFields()
                    ' ReadFields returns Nothing at end of file, which ends the loop.
                    If fields Is Nothing Then
                        Exit While    'No more line
                    End If

                    rowIndex += 1

                    Dim B2Set As New PvaCsvSet(fields)

                    '
                    '   Object Kategorie von der Übertragung aus dem PVA CSV (ist MZH oder PWH im Feld 'ObjektKategorie')
                    '   Nur gültige Objekt Kategorien verarbeiten (MZH oder PWH)
                    ' 
                    If Not B2Set.ObjektKategorie.ToUpper.Equals("MZH") AndAlso Not B2Set.ObjektKategorie.ToUpper.Equals("PWH") Then

                        ' A category other than MZH or PWH, compared case-insensitively, only
                        ' produces a message. The record is skipped and reading goes on.
                        MsgBox("Ungültige Objekt-Kategorie erkannt: " & B2Set.ObjektKategorie & vbNewLine & "Erwartet: MZH oder PWH", MsgBoxStyle.Critical, "Ungültige Objekt-Kategorie")
                    Else

                        ' Records of the other Mandant's category are skipped silently, so one
                        ' file can carry both categories.
                        If Not ObjKategorie_Info.ToUpper.Equals(B2Set.ObjektKategorie.ToUpper) Then ' Nur Zeilen des aktuellen Mandanten
                            Continue While
                        End If

                        '
                        '   Zeile NUR übertragen wenn "Verarbeitet Kz" nicht 1 ist (Leer oder 0 bedeutet "unverarbeitet")
                        ' 
                        If B2Set.VerarbeitetKz = "1" Then
                            ' Only the exact value "1" counts as processed. An empty value, "0" or
                            ' any other value lets the record through.
                            Continue While
                        End If

                        ' ValutaDatum is expected as yyyyMMdd and is rearranged into dd.MM.yyyy
                        ' for IsDate and CDate. A value shorter than eight characters makes
                        ' Substring throw, which ends the whole read in the Catch with False.
                        Dim Datum As String = B2Set.ValutaDatum.Substring(6, 2) & "." & B2Set.ValutaDatum.Substring(4, 2) & "." & B2Set.ValutaDatum.Substring(0, 4)

                        If Not IsDate(Datum) Then
                            MsgBox("Ungültiges Buchungsdatum erkannt: " & B2Set.ValutaDatum, MsgBoxStyle.Critical, "Ungültiges Buchungsdatum")
                        Else

                            ' A True result here never adds the record. The read stops only if
                            ' FehlerImErstenTeil is set; otherwise the record is skipped and
                            ' reading continues.
                            If PrüfeDatumInDatenträgerBenutzerAbbruch(CDate(Datum), vonDatum, bisDatum) Then
                                If FehlerImErstenTeil Then
                                    Info.NotifyService.ShowBalloonTip(5000, "Abbruch", "Verarbeitung durch den Benutzer abgebrochen...", ToolTipIcon.Warning)
                                    Me.lblProgress.Text = "Verarbeitung durch den Benutzer abgebrochen..."

                                    Return False
                                End If
                            Else

                                Dim belegnummer As Integer = 0

                                ' A non-numeric Belegnummer entry falls back to 0 rather than
                                ' failing.
                                If IsNumeric(Me.inpBelegNr.Text) Then
                                    belegnummer = CInt(Me.inpBelegNr.Text)
                                End If

                                Dim row As DataRow = B2Set.ConvertPvaCsvSetToWrkDataSet(WrkData, buchungsDatum, VerarbBuchjahr, dbMandant, Info, belegnummer)
                                If row Is Nothing Then
                                    MsgBox("Fehler beim Erstellen einer WrkZeile...", MsgBoxStyle.Critical, "Fehler DataRow Erstellen")
                                Else
                                    ' Only rows actually added are recorded in
                                    ' VerarbeitetePvaCsvZeilen, so only those records get flagged
                                    ' later by UpdateCsvFile.
                                    WrkData.Rows.Add(row)
                                    VerarbeitetePvaCsvZeilen.Add(rowIndex)
                                End If
                            End If
                        End If
                    End If


                End While
            End Using
            Return True

        Catch ex As Exception
            ProgrammName = "frmZahlscheine, in ReadCsv"
            VbStandardFehler(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds the whole file in memory, record by record, and overwrites it. Each kept field is
    ''' written back followed by ";", and field index 11 becomes "1" when the record's 1-based
    ''' number is in VerarbeitetePvaCsvZeilen. The delimiter is fixed to ";" here, independent of
    ''' the delimiter ReadCsv was called with.
    ''' </summary>
    Private Sub UpdateCsvFile(ByVal csvFilePath As String)
        Try

            Dim updatedLine As String = ""

            ' Alle Zeilen lesen
            Dim lineCounter As Integer = 0

            Using csvReader As TextFieldParser = New TextFieldParser(csvFilePath)
                'Set the delimiter
                csvReader.Delimiters = New String() {";"}
                csvReader.SetDelimiters(New String() {";"})

                csvReader.HasFieldsEnclosedInQuotes = False

                While True
                    ' The counter is raised before ReadFields so the first record is 1, matching
                    ' ReadCsv's rowIndex.
                    lineCounter += 1
                    Dim fields As String() = csvReader.ReadFields()
                    If fields Is Nothing Then
                        Exit While    'No more line
                    End If

                    ' Feld ist %Verarbeitet KZ%
                    For i As Integer = 0 To fields.Length - 1
                        Dim field As String = fields(i)

                        ' The twelfth field (index 11) holds the processed flag. Quotes are not
                        ' interpreted, so quote characters are written back as part of the field.
                        If i = 11 And VerarbeitetePvaCsvZeilen.Contains(lineCounter) Then
                            ' Update mit 1 da korrekt verbuchbar und verarbeitet
                            updatedLine &= "1;"
                        Else
                            ' Keine Änderungen
                            If (field.Length = 0) And i >= 11 Then Exit For ' Leere Felder ab dem Kennzeichen ignorieren
                            ' From index 11 on, the first empty field stops the record. A record
                            ' whose field 11 is empty and not marked is written up to index 10
                            ' only, each field followed by ";". Fields before index 11 are always
                            ' copied, empty or not.
                            updatedLine &= field & ";"
                        End If
                    Next
                    ' Every record, including the last, ends in vbNewLine.
                    updatedLine &= vbNewLine
                End While
            End Using

            ' Sicherheitsüberprüfung vor dem Schreiben
            If updatedLine.Length = 0 Then
                ' An empty file yields an empty string, and the file is then left untouched
                ' instead of being truncated.
                MsgBox("CSV wurde nicht geändert da der String zum aktualisieren des Datenträgers LEER blieb...", MsgBoxStyle.Critical, "Fehler beim Erstellen des Aktualisierungstextes")
                Exit Sub ' Verhindert das Überschreiben mit leerem String
            End If

            ' Datei aktualisieren
            File.WriteAllText(csvFilePath, updatedLine)

        Catch ex As Exception
            ProgrammName = "frmZahlscheine, in UpdateCsvFile"
            VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the path typed into inpDateiName and resets the processed flags of the current
    ''' Mandant's category in that file, so those records can be read and booked again.
    ''' </summary>
    Private Sub cmdResetCsv_Click(sender As System.Object, e As System.EventArgs) Handles cmdResetCsv.Click
        Try
            Dim csvFilePath As String = Trim(Me.inpDateiName.Text)

            ' An empty path also fails File.Exists, so both conditions lead to the same message.
            If Not File.Exists(csvFilePath) OrElse csvFilePath.Length = 0 Then
                MsgBox("Die angegebene Datei ist nicht vorhanden.", MsgBoxStyle.Exclamation, "Ungültige Datei")
                Me.inpDateiName.Focus()
                Return
            End If

            ' The extension check is case-insensitive; only .csv and .txt endings pass.
            If Not csvFilePath.ToUpper.EndsWith(".CSV") AndAlso Not csvFilePath.ToUpper.EndsWith(".TXT") Then
                MsgBox("Bitte geben Sie einen gültigen Dateinamen an. Erwarteter Dateityp: CSV oder TXT",
                MsgBoxStyle.Exclamation, "Ungültige Datei")
                Me.inpDateiName.Focus()
                Return
            End If

            ' Verbuchungen in CSV-Datei zurücksetzen
            ResetBuchungenInCsvFile(csvFilePath)

            MsgBox("Buchungen vom Mandanten " & Info.MandantNummer.ToString & " wurden in der CSV-Datei erfolgreich zurückgesetzt...", MsgBoxStyle.Information, "CSV erneut verbuchbar")
        Catch ex As Exception
            ProgrammName = "frmZahlscheine, in cmdResetCsv_Click"
            VbStandardFehler(ex)
            Return
        End Try
    End Sub

    ''' <summary>
    ''' Sets the processed flag back to 0 only on lines of the current Mandant's category, so marks
    ''' of the other category survive a reset.
    ''' </summary>
    Private Sub ResetBuchungenInCsvFile(ByVal csvFilePath As String)
        Try
            ' Mandant 1 maps to MZH and all others to PWH, the same mapping ReadCsv uses to select
            ' records.
            Dim objektKategorie As String
            ' Objektkategorie bestimmen
            If Info.MandantNummer = 1 Then
                'MZH
                objektKategorie = "MZH"
            Else
                'PWH
                objektKategorie = "PWH"
            End If

            Dim resetLine As String = ""

            ' The whole file is rebuilt as one string, with ";" after every kept field and
            ' vbNewLine after every record, then written over the original.
            Using csvReader As TextFieldParser = New TextFieldParser(csvFilePath)
                ' Set the delimiter
                csvReader.Delimiters = New String() {";"}
                csvReader.SetDelimiters(New String() {";"})
                csvReader.HasFieldsEnclosedInQuotes = False

                While True
                    Dim fields As String() = csvReader.ReadFields()
                    If fields Is Nothing Then
                        Exit While    ' No more lines
                    End If

                    For i As Integer = 0 To fields.Length - 1
                        Dim field As String = fields(i)
                        ' Feld ist %Verarbeitet KZ%
                        If i = 11 Then

                            ' Wenn Objektkategorie übereinstimmt, auf 0 setzen, ansonsten beibehalten
                            If objektKategorie.ToUpper.Equals(fields(10)) Then
                                ' fields(10) is read only once i reaches 11, so the record has at
                                ' least twelve fields and index 10 exists. The category field is
                                ' compared as stored against the uppercase MZH or PWH.
                                resetLine &= "0;"
                            Else
                                ' Verarbeitungskz. nicht zurücksetzen wenn Objektkategorie nicht übereinstimmt
                                resetLine &= field & ";"
                            End If
                        Else
                            ' As in UpdateCsvFile, an empty field ends the record, but here only
                            ' from index 12 on. Index 11 itself is always written, as 0 or
                            ' unchanged.
                            If (field.Length = 0) And i >= 11 Then Exit For ' Leere Felder ab dem Kennzeichen ignorieren
                            resetLine &= field & ";"
                        End If
                    Next

                    ' Neue Zeile in den zurückgesetzten String einfügen
                    resetLine &= vbNewLine

                End While
            End Using

            ' Sicherheitsüberprüfung vor dem Schreiben
            If resetLine.Length = 0 Then
                ' An empty file leaves the target unchanged instead of overwriting it with
                ' nothing.
                MsgBox("CSV wurde nicht geändert da der String zum aktualisieren des Datenträgers LEER blieb...", MsgBoxStyle.Critical, "Fehler beim Erstellen des Aktualisierungstextes")
                Exit Sub ' Verhindert das Überschreiben mit leerem String
            End If

            ' Datei aktualisieren und zurückgesetzte Datenzeilen schreiben
            File.WriteAllText(csvFilePath, resetLine)

        Catch ex As Exception
            ProgrammName = "frmZahlscheine, in ResetBuchungenInCsvFile"
            VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Looks up a row of BankverbindungProBn whose column dbField matches ibanOrName with LIKE. It
    ''' returns the first match, or Nothing when there is none or the query fails. dbField is
    ''' inserted as a column name, so it must name a column of that table. Single quotes in the
    ''' value are doubled to keep it inside its string literal. Because LIKE is used, % or _ in the
    ''' value act as wildcards, and with several matches the row order decides which row is
    ''' returned.
    ''' </summary>
    Private Function FindObjBeBnBy(ByVal ibanOrName As String, ByVal dbField As String) As DataRow
        Try
            ' Über IBAN oder Name als lokales Feld die Bezahldaten herausfinden.
            ' Lokales Feld kann IBAN oder Name sein

            Dim ds As DataTable = dbMandant.GetDatenAsDataTable("SELECT * FROM BankverbindungProBn WHERE " &
                                                            dbField & " LIKE '" & Replace(ibanOrName, "'", "''") & "'")

            ' A Nothing table and an empty result are treated alike.
            If ds Is Nothing OrElse ds.Rows.Count = 0 Then
                Return Nothing
            End If

            Return ds.Rows(0)
        Catch ex As Exception
            ProgrammName = "frmZahlscheine, in FindObjBeBnBy"
            VbStandardFehler(ex)

            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Re-runs the format check on the chosen file when the selection changes. CheckedChanged fires
    ''' on both checking and unchecking. An empty or missing file name skips the check.
    ''' </summary>
    Private Sub rdCmt54_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdCmt54.CheckedChanged
        If IsNothing(Me.inpDateiName.Text) OrElse Trim(Me.inpDateiName.Text).Length = 0 Then Exit Sub
        If Not IO.File.Exists(Me.inpDateiName.Text) Then Exit Sub


        PrüfeDatenträgerFormat(Me.inpDateiName.Text)
        Return
    End Sub

    ''' <summary>
    ''' Same guard and check as rdCmt54_CheckedChanged, for the other radio button.
    ''' </summary>
    Private Sub rdCremul_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdCremul.CheckedChanged

        If IsNothing(Me.inpDateiName.Text) OrElse Trim(Me.inpDateiName.Text).Length = 0 Then Exit Sub
        If Not IO.File.Exists(Me.inpDateiName.Text) Then Exit Sub

        PrüfeDatenträgerFormat(Me.inpDateiName.Text)
        Return
    End Sub

    ''' <summary>
    ''' Fixed-width layout of record type 00; VBFixedString sets each field's length for Visual
    ''' Basic record file I/O. The widths add up to 122 characters, the same total as V2Record01,
    ''' V2Record02 and V2Record99. Widening one field therefore needs an equal cut elsewhere to keep
    ''' the record length.
    ''' </summary>
    Private Class V2Record00
        '//////    DTA Satzart 00 V2     //////
        <VBFixedString(2)> Public BelegArt As String              '//    2 - Belegart (==00)
        <VBFixedString(14)> Public Leer1 As String                '//   14 - kann leer sein
        <VBFixedString(8)> Public BestandsKontrollNr As String    '//    8 - DTA-Belegnummer
        <VBFixedString(7)> Public BLZEmpfaenger As String         '//    7 - BLZ Empfänger
        <VBFixedString(11)> Public KontoEmpfaenger As String      '//   11 - Konto des Empfängers
        ''' <summary>
        ''' TTMMJJ carries only a two-digit year.
        ''' </summary>
        <VBFixedString(6)> Public DatumErstellung As String       '//    6 - Datum der Erstellung im Muster TTMMJJ
        <VBFixedString(6)> Public Leer2 As String                 '//    6 - kann leer sein
        <VBFixedString(7)> Public BLZAbsender As String           '//    7 - BLZ Absender
        <VBFixedString(11)> Public KontoAbsender As String        '//   11 - Konto des Absenders
        <VBFixedString(38)> Public NameAbsender As String         '//   38 - Name des Absenders
        <VBFixedString(8)> Public Leer3 As String                 '//    8 - kann leer sein
        <VBFixedString(2)> Public SatzArt As String               '//    2 - Satzart: 00
        <VBFixedString(2)> Public Filler As String                '//    2 - nicht benötigt
    End Class

    ''' <summary>
    ''' Layout of record type 01, one payment, also 122 characters wide in total.
    ''' </summary>
    Private Class V2Record01
        '//////    DTA Satzart 01 V2     //////
        <VBFixedString(2)> Public BelegArt As String              '//    2 - BelegArt (== 01)
        <VBFixedString(3)> Public Leer1 As String                 '//    3 - kann leer sein
        ''' <summary>
        ''' Cent amount: the eleven digits 00000012345 stand for 123.45.
        ''' </summary>
        <VBFixedString(11)> Public Betrag As String               '//   11 - Betrag in Cent (rechtsbündig aufgefüllt mit nullen)
        <VBFixedString(7)> Public LeitwegA As String              '//    7 - Leerstellen
        <VBFixedString(5)> Public LeitwegB As String              '//    5 - kann leer sein
        <VBFixedString(11)> Public KontoEmpfaenger As String      '//   11 - Konto des Empfängers
        <VBFixedString(5)> Public BLZEmpfaenger As String         '//    5 - BLZ des Empfängers
        <VBFixedString(11)> Public KontoAuftraggeber As String    '//   11 - Konto des Absenders
        <VBFixedString(7)> Public Leer2 As String                 '//    7 - kann leer sein
        <VBFixedString(28)> Public Text As String                 '//   28 - Verwendungszweck
        <VBFixedString(12)> Public IdentiNr As String             '//   12 - Kann Leer sein
        <VBFixedString(6)> Public KlauselDatum As String          '//    6 - Klauseldatum
        <VBFixedString(1)> Public FunktionsSchluessel As String   '//    1 - Funktionsschlüssel
        <VBFixedString(1)> Public FormularArt As String           '//    1 - Formularart
        <VBFixedString(6)> Public BuchungsDatum As String         '//    6 - Buchungsdatum im Format TTMMJJ
        ''' <summary>
        ''' Tells how many type 02 records follow this one, so a reader must consume that many
        ''' before the next record.
        ''' </summary>
        <VBFixedString(2)> Public AnzahlTextzeilen As String      '//    2 - Anzahl der nachfolgenden Satzart-02 Records
        <VBFixedString(2)> Public SatzArt As String               '//    2 - Satzart: 01
        <VBFixedString(2)> Public Filler As String                '//    2 - nicht benötigt
    End Class

    ''' <summary>
    ''' Layout of type 02 continuation records with names and address; 2+38+38+2+38+2+2 gives 122
    ''' characters.
    ''' </summary>
    Private Class V2Record02
        '//////    DTA Satzart 02 V2     //////
        <VBFixedString(2)> Public BelegArt As String              '//    2 - Belegart (==02)
        <VBFixedString(38)> Public NameEmpfaenger As String       '//   38 - Name des Empfängers
        <VBFixedString(38)> Public AnschriftEmpfaenger As String  '//   38 - Anschrift des Empfängers
        <VBFixedString(2)> Public Leer1 As String                 '//    2 - kann leer sein
        <VBFixedString(38)> Public NameAuftraggeber As String     '//   38 - kann leer sein
        <VBFixedString(2)> Public SatzArt As String               '//    2 - Satzart: 02
        <VBFixedString(2)> Public Filler As String                '//    2 - nicht benötigt
    End Class

    ''' <summary>
    ''' Closing record type 99 with counts and control sums, also 122 characters wide.
    ''' </summary>
    Private Class V2Record99
        '//////    DTA Satzart 99 V2     //////
        <VBFixedString(2)> Public BelegArt As String              '//    2 - Belegart
        <VBFixedString(14)> Public KontrollSumme1 As String       '//   14 - Kontrollsumme1
        <VBFixedString(8)> Public BestandsKontrollNr As String    '//    8 - Bestandskontrollnummer
        <VBFixedString(7)> Public BLZEmpfaenger As String         '//    7 - BLZ Empfänger
        <VBFixedString(11)> Public KontoEmpfaenger As String      '//   11 - Konto des Empfängers
        <VBFixedString(6)> Public DatumErstellung As String       '//    6 - Datum der Erstellung
        ''' <summary>
        ''' Six digits allow at most 999,999 transfers per file.
        ''' </summary>
        <VBFixedString(6)> Public AnzahlUmsaetze As String        '//    6 - Anzahl der einzelnen Überweisungen
        <VBFixedString(7)> Public BLZAbsender As String           '//    7 - BLZ des Absenders
        <VBFixedString(11)> Public KontoAbsender As String        '//   11 - Kontonummer des Absenders
        <VBFixedString(14)> Public KontrollSumme2 As String       '//   14 - Kontrollsumme 2
        <VBFixedString(14)> Public KontrollSumme3 As String       '//   14 - Kontrollsumme 3
        <VBFixedString(10)> Public Leer1 As String                '//   10 - kann leer sein
        <VBFixedString(8)> Public AnzahlZusatzInfoZeilen As String    '//    8 - Anzahl der zusätzlichen Infozeilen (vgl. Satzart 02)
        <VBFixedString(2)> Public SatzArt As String               '//    2 - Satzart: 99
        <VBFixedString(2)> Public Filler As String                '//    2 - nicht benötigt
    End Class

End Class
