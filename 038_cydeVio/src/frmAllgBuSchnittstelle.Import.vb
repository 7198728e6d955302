' Books a fixed-width booking file, whose path is in inpFileName, in two passes that share the
' form's tables BhData, SsData, BuData and PVAImportData and its running S/H totals. After a
' confirmation and a length check of the first line against the chosen format option, the first
' pass parses every line into a BuchungsRecord, with HV7 and SAP layouts converted into it. Unless
' KeineSAPverarb is set, that pass also checks account and object against KkData and OoData, and
' for SAP records it already writes a journal head, a per-account booking counter and a staging
' row. After a second confirmation the booking pass either copies the staged rows of the booking
' year into BuData, with a duplicate dialog and optional VAT rows, or rereads the file and books
' each line directly. A balancing row on account 999998 evens out unequal S/H totals, the file is
' archived when rows were booked, and a journal table is built for the journal number used in this
' run.
Imports quariRa
Imports System.IO
Imports InputFeld
Imports hvwZwInfo
Imports GlobaleProperties
Imports combit.ListLabel24

Partial Public Class frmAllgBuSchnittstelle
    Inherits hvwStandardForm

    ''' <summary>
    ''' Returns True only after both passes, the balancing step and the journal table build have
    ''' run. Every early Exit Function keeps the False assigned at the start, and any exception is
    ''' reported through err and also yields False. Database writes are committed record by record
    ''' as they happen, so rows saved before a later exit or exception stay stored.
    ''' </summary>
    Private Function ImportVerarbeitung() As Boolean
        ' Declared outside the Try so the Catch can close it. It stays Nothing until the full
        ' check pass opens the file, and the Catch tests for that before closing.
        Dim FileX As StreamReader = Nothing
        Try

            ' Assigned first so that each of the many Exit Function paths below returns False
            ' without setting it again.
            ImportVerarbeitung = False
            ' Runs before the file-name check and the confirmation dialog. With SAPExport set, it
            ' therefore also takes effect when the run stops right after because no file was
            ' chosen or the user cancels.
            If Info.SAPExport Then WrkTabLöschenEröffnenPVAImport() 'lösche alle Einträge in temp Konto

            ' In VB a String compared with = to Nothing is also True for an empty string, so a
            ' cleared text box is caught here as well. Focus goes back to the box so the user can
            ' pick a file.
            If inpFileName.Text = Nothing Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Keine Buchungsdatei zum Verbuchen ausgewählt.", ToolTipIcon.Error)
                inpFileName.Focus()
                Exit Function
            End If

            ' Kontrollabfrage
            If MsgBox("Bitte bestätigen Sie, daß die Buchungsdatei " & inpFileName.Text & " gebucht werden soll.", MsgBoxStyle.OkCancel, "") = MsgBoxResult.Cancel Then Exit Function

            Dim FileNummer As Integer
            Dim EXitFunction As Boolean
            ' A legacy VB file number is used only to read the first line for the format check
            ' below. The Finally closes that handle whether or not LineInput succeeds, so the
            ' StreamReader opened later is the only handle left on the file.
            FileNummer = FreeFile()
            FileOpen(FileNummer, inpFileName.Text, OpenMode.Input)


            If EXitFunction Then Exit Function

                ' egal ob M8 oder W93 beim öffnen wird einmal geprüft und zwar auf die länge.

                Dim tmpLine As String
                Try
                    tmpLine = LineInput(FileNummer)
                Finally
                    FileClose(FileNummer)
                End Try
                ' Each of the three checks blocks the run only when the first line has exactly the
                ' length of one known layout while that layout's option is not selected; = Not
                ' True is the same as = False. Example: a 95-character first line with optFormat0
                ' checked shows the HV7 warning and returns False. A first line of any other
                ' length passes all three checks, and only the first line is measured. For the HV7
                ' layout, 95 is where its last field ends: BuArt starts at offset 93 with length
                ' 2.
                If Len(tmpLine) = 95 And optFormat1.Checked = Not True Then 'gibt eine Warnmeldung aus, wenn die Datei 95 ist, aber kein M8-Format ausgewählt ist.
                    Info.NotifyService.ShowBalloonTip(5000, "Warnung", "Die Importdatei weist Merkmale des HV7-Formats auf. Bitte überprüfen Sie die Importoptionen." & vbCrLf & "Import wird abgebrochen.", ToolTipIcon.Warning)
                    Exit Function
                End If
                If Len(tmpLine) = 145 And optFormat0.Checked = Not True Then 'gibt eine Warnmeldung aus, wenn die Datei 145 ist, aber kein W93-Format ausgewählt ist.
                    Info.NotifyService.ShowBalloonTip(5000, "Warnung", "Die Importdatei weist Merkmale des HVWIN32-Formats auf. Bitte überprüfen Sie die Importoptionen." & vbCrLf & "Import wird abgebrochen.", ToolTipIcon.Warning)
                    Exit Function
                End If
                ' 80 is where the short SAP layout parsed below ends, since its last field Satzz
                ' starts at offset 75 with length 5. This check looks at optFormat2 only, not at
                ' chkSAPKurz.
                If Len(tmpLine) = 80 And optFormat2.Checked = Not True Then 'gibt eine Warnmeldung aus, wenn die Datei 80 ist, aber kein SAP-Format ausgewählt ist.
                    Info.NotifyService.ShowBalloonTip(5000, "Warnung", "Die Importdatei weist Merkmale des SAP-Formats auf. Bitte überprüfen Sie die Importoptionen." & vbCrLf & "Import wird abgebrochen.", ToolTipIcon.Warning)
                    Exit Function
                End If
                If EXitFunction Then Exit Function
                ' DoEvents lets the label repaint before the long check pass starts. The loop
                ' calls it again per record so the window keeps responding.
                lblProgress.Text = "Soll/Haben-Prüfung..."
                Application.DoEvents()

                'Prüfung Soll/Haben
                Me.Refresh()
                ImportExportVorbereitung()
                Dim Anzahl As Long
                Anzahl = 0
                ' One variable per input layout. Every branch ends with its record in BuRec, so
                ' the checks after the format branch and the staging code work on that one type.
                Dim BuRec As BuchungsRecord
                Dim HV7BuRec As HV7BuchungsRecord
                Dim KurzSapBuRec As SAPBuchungsRecordKurz
                Dim SapBuRec As SAPBuchungsRecord

                Dim CommonDatum As String
                Dim tmpResultBetrag As Decimal
                Dim tmpResultUst As Decimal
                ' Zero means no journal head has been created in this run yet. The first record
                ' that reaches the staging code creates the head and sets the number, and the SAP
                ' booking pass keeps using that value later.
                Dim Buchungsjournalnummer As Long
                ' Carries the booking number just taken from the SsData counter into the BuNr of
                ' the row written next. It is overwritten for every counter row touched.
                Dim TmpLongVar As Long  'tmp, wg VB6-Coklassen...
                Dim tmpUstKto As String
                Dim tmpDRow, tmpSelDRow As DataRow
                Dim tmpDRows() As DataRow

                Dim tmpRecord As String
                ' Second open of the same file, this time for the full check pass. Peek returns -1
                ' at end of stream, which ends the loop.
                FileX = New StreamReader(inpFileName.Text)
                Do While FileX.Peek <> -1
                    tmpRecord = FileX.ReadLine
                    ' optFormat0 reads the HVWIN32 layout directly and optFormat1 reads the HV7
                    ' layout and converts it. Any other selection reads a SAP layout, short or
                    ' long depending on chkSAPKurz. Substring throws ArgumentOutOfRangeException
                    ' on a line shorter than the offsets used, which goes to the Catch and ends
                    ' the whole run with False.
                    If optFormat0.Checked Then
                        BuRec = New BuchungsRecord
                        With BuRec
                            ' The offsets are fixed and zero-based: object number at 0 for 5
                            ' characters, account at 5 for 6, then the date as two-digit year,
                            ' month and day at 11, 13 and 15. The fields are kept as raw text,
                            ' including leading zeros and padding.
                            .ObjNr = tmpRecord.Substring(0, 5)
                            .KtNr = tmpRecord.Substring(5, 6)
                            .datum = New GepacktesDatum
                            .datum.Jahr = tmpRecord.Substring(11, 2)
                            .datum.Monat = tmpRecord.Substring(13, 2)
                            .datum.Tag = tmpRecord.Substring(15, 2)
                            .Beleg = tmpRecord.Substring(17, 5)
                            ' The amount is unsigned text in hundredths, with its sign in the next
                            ' character. For example, 000000012345 followed by - stands for
                            ' -123.45 once divided by 100 and signed in the direct booking pass.
                            .Betrag = tmpRecord.Substring(22, 12)
                            .BetragVorzeichen = tmpRecord.Substring(34, 1)
                            .SH = tmpRecord.Substring(35, 1)
                            .UST = tmpRecord.Substring(36, 11)
                            .UstVorzeichen = tmpRecord.Substring(47, 1)
                            .UstProzent = tmpRecord.Substring(48, 2)
                            .BuTextNr = tmpRecord.Substring(50, 3)
                            .BuText1 = tmpRecord.Substring(53, 40)
                            .BuText2 = tmpRecord.Substring(93, 40)
                            .GegKtNr = tmpRecord.Substring(133, 6)
                            .Reserve = tmpRecord.Substring(139, 5)
                            .BuArt = tmpRecord.Substring(144, 2)
                        End With
                    Else
                        If optFormat1.Checked Then
                            HV7BuRec = New HV7BuchungsRecord
                            With HV7BuRec
                                .ObjNr = tmpRecord.Substring(0, 5)
                                .KtNr = tmpRecord.Substring(5, 6)
                                .datum = New GepacktesDatum
                                .datum.Jahr = tmpRecord.Substring(11, 2)
                                .datum.Monat = tmpRecord.Substring(13, 2)
                                .datum.Tag = tmpRecord.Substring(15, 2)
                                .Beleg = tmpRecord.Substring(17, 5)
                                ' The HV7 layout has the same leading fields but one digit less in
                                ' the amount, so every later offset is one lower. It also has a
                                ' single 30-character text instead of two 40-character texts.
                                .Betrag = tmpRecord.Substring(22, 11)
                                .BetragVorzeichen = tmpRecord.Substring(33, 1)
                                .SH = tmpRecord.Substring(34, 1)
                                .UST = tmpRecord.Substring(35, 11)
                                .UstVorzeichen = tmpRecord.Substring(46, 1)
                                .UstProzent = tmpRecord.Substring(47, 2)
                                .BuTextNr = tmpRecord.Substring(49, 3)
                                .BuText = tmpRecord.Substring(52, 30)
                                .GegKtNr = tmpRecord.Substring(82, 6)
                                .Reserve = tmpRecord.Substring(88, 5)
                                .BuArt = tmpRecord.Substring(93, 2)
                            End With
                            ' The HV7 record is turned into a BuchungsRecord so the validation
                            ' below handles both layouts the same way.
                            BuRec = ConvertHV7toHVWIN32(HV7BuRec)
                        Else
                            If chkSAPKurz.Checked Then
                                KurzSapBuRec = New SAPBuchungsRecordKurz
                                With KurzSapBuRec
                                    ' Short SAP layout: record type, account at 2, a filler, the
                                    ' date at 10, a 12-digit amount at 16, the S/H marker at 29, a
                                    ' 25-character text, two document numbers, a VAT code and the
                                    ' record counter Satzz at 75.
                                    .Kart = tmpRecord.Substring(0, 1)
                                    .Sto = tmpRecord.Substring(1, 1)
                                    .Konto = tmpRecord.Substring(2, 6)
                                    .Fill1 = tmpRecord.Substring(8, 2)
                                    .BDat = New GepacktesDatum
                                    .BDat.Jahr = tmpRecord.Substring(10, 2)
                                    .BDat.Monat = tmpRecord.Substring(12, 2)
                                    .BDat.Tag = tmpRecord.Substring(14, 2)
                                    .betr = tmpRecord.Substring(16, 12)
                                    .Fill2 = tmpRecord.Substring(28, 1)
                                    .SH = tmpRecord.Substring(29, 1)
                                    .Fill3 = tmpRecord.Substring(30, 1)
                                    .Text = tmpRecord.Substring(31, 25)
                                    .Belnr1 = tmpRecord.Substring(56, 5)
                                    .Belnr2 = tmpRecord.Substring(61, 10)
                                    .Fill4 = tmpRecord.Substring(71, 2)
                                    .mwstKz = tmpRecord.Substring(73, 2)
                                    .Satzz = tmpRecord.Substring(75, 5)
                                End With
                                ' A record whose Kart is 2 ends the pass before it is converted,
                                ' counted or validated. Lines after it are not read in this pass.
                                If KurzSapBuRec.Kart = "2" Then Exit Do
                                BuRec = ConvertSAPKurzToHVWIN32(KurzSapBuRec)
                                ' Prüfe ob das gefundene Buchungsjahr anders zum Buchungsjahr steht
                                If KurzSapBuRec.BDat.Jahr <> Mid(Info.Buchungsjahr, 3, 2) Then
                                    ' Buchung in Fehlerliste aufnehmen
                                    FehlerprotokollText = FehlerprotokollText & "Es wurde eine Buchungszeile für ein Jahr gefunden, das nicht mit dem aktuellen Buchungsjahr übereinstimmt. Die betreffende Buchung ist:" & vbCrLf & _
                                                        BuRec.ObjNr & "/" & _
                                                        BuRec.KtNr & " " & _
                                      BuRec.datum.Tag & "." & _
                                      BuRec.datum.Monat & "." & _
                                      BuRec.datum.Jahr & "Betrag: " & _
                                      Format(CDec(BuRec.Betrag) / 100, "##,##0.00") & " " & Chr(92) & " "
                                    ' CInt turns the two-digit year text into a number, e.g. 23.
                                    ' In the log text before this, the amount is shown divided by
                                    ' 100 in the ##,##0.00 pattern, with separators taken from the
                                    ' current culture, and entries are separated by a backslash.
                                    intGefundesJahrAnders = CInt(BuRec.datum.Jahr)
                                    bolGefundesJahrAnders = True
                                End If
                            Else
                                SapBuRec = New SAPBuchungsRecord
                                With SapBuRec
                                    .Kart = tmpRecord.Substring(0, 1)
                                    .Sto = tmpRecord.Substring(1, 1)
                                    .Konto = tmpRecord.Substring(2, 6)
                                    ' The long SAP layout adds a 4-character Gbereich after the
                                    ' account, which moves the date to offset 14. It also adds Kst
                                    ' and KtoAnmerk before the VAT code, so Satzz starts at 101
                                    ' and ends at 106.
                                    .Gbereich = tmpRecord.Substring(8, 4)
                                    .Fill1 = tmpRecord.Substring(12, 2)
                                    .BDat = New GepacktesDatum
                                    .BDat.Jahr = tmpRecord.Substring(14, 2)
                                    .BDat.Monat = tmpRecord.Substring(16, 2)
                                    .BDat.Tag = tmpRecord.Substring(18, 2)
                                    .betr = tmpRecord.Substring(20, 12)
                                    .Fill2 = tmpRecord.Substring(32, 1)
                                    .SH = tmpRecord.Substring(33, 1)
                                    .Fill3 = tmpRecord.Substring(34, 1)
                                    .Text = tmpRecord.Substring(35, 25)
                                    .Belnr1 = tmpRecord.Substring(60, 5)
                                    .Belnr2 = tmpRecord.Substring(65, 10)
                                    .Kst = tmpRecord.Substring(75, 6)
                                    .KtoAnmerk = tmpRecord.Substring(81, 18)
                                    .mwstKz = tmpRecord.Substring(99, 2)
                                    .Satzz = tmpRecord.Substring(101, 5)
                                End With
                                If SapBuRec.Kart = "2" Then Exit Do
                                BuRec = ConvertSAPtoHVWIN32(SapBuRec)
                                ' Prüfe ob das gefundene Buchungsjahr anders zum Buchungsjahr steht
                                If SapBuRec.BDat.Jahr <> Mid(Info.Buchungsjahr, 3, 2) Then
                                    ' Buchung in Fehlerliste aufnehmen
                                    FehlerprotokollText = FehlerprotokollText & "Es wurde eine Buchungszeile für ein Jahr gefunden, das nicht mit dem aktuellen Buchungsjahr übereinstimmt. Die betreffende Buchung ist:" & vbCrLf & _
                                                        BuRec.ObjNr & "/" & _
                                                        BuRec.KtNr & " " & _
                                                        BuRec.datum.Tag & "." & _
                                                        BuRec.datum.Monat & "." & _
                                                        BuRec.datum.Jahr & " " & Chr(92) & " "
                                    intGefundesJahrAnders = CInt(BuRec.datum.Jahr)
                                    bolGefundesJahrAnders = True
                                End If
                            End If
                            ' This staging block sits inside the SAP branch only. While
                            ' KeineSAPverarb is False, the check pass already writes, for each SAP
                            ' record, the journal head (once per run), a counter step and a
                            ' staging row, each sent to the database at once. A later stop in
                            ' validation or at the confirmation dialog therefore leaves them
                            ' stored.
                            If Not KeineSAPverarb Then
                                ' Buchungskopfsatz anlegen
                                Dim BhData As DataTable
                                ' The head is created once per run. The new number is BhJournalNr
                                ' of BhData.Rows(0) plus 1, so it is only an unused number if row
                                ' 0 holds the highest existing journal number; with an empty table
                                ' it is 1. Example: row 0 holds 41, so the run uses 42.
                                If Buchungsjournalnummer = 0 Then
                                    BhData = Me.BhData
                                    If BhData.Rows.Count = 0 Then
                                        Buchungsjournalnummer = 1
                                    Else
                                        Buchungsjournalnummer = BhData.Rows(0)("BhJournalNr") + 1
                                    End If
                                    tmpDRow = Me.BhData.NewRow
                                    With tmpDRow
                                        .Item("BhJahr") = Info.Buchungsjahr
                                        .Item("BhJournalNr") = Buchungsjournalnummer
                                        ' Formatting Now to dd.MM.yyyy and parsing it back drops
                                        ' the time of day. The parse uses the current culture, so
                                        ' that culture must read this pattern.
                                        .Item("BhJournaldatum") = CDate(Format(Now, "dd.MM.yyyy"))
                                        .Item("BhBuAusgabeNr") = 0
                                        ' This literal is day zero of the OLE Automation date
                                        ' system that VB dates are based on.
                                        .Item("BhBuletzteAusgabeAuswahlDatum") = DateValue("30.12.1899")
                                        .Item("BhJournalArt") = 61
                                        .Item("BhJournalÜbSpezifikation") = "Allgemeine Buchungsschnittstelle"
                                    End With
                                    BhData.Rows.Add(tmpDRow)
                                    ' Setting the local variable to Nothing only drops this alias;
                                    ' the new row stays in Me.BhData. EndCurrentEdit ends any
                                    ' pending edit on bound controls before the connection writes
                                    ' the table.
                                    BhData = Nothing
                                    'Daten in der physikalischen Tabelle festschreiben
                                    BindingContext(Me.BhData).EndCurrentEdit()
                                    _journalConnection.update()
                                End If
                                'BuchungsSatznummer anlegen
                                Dim SsData As DataTable
                                SsData = Me.SsData
                                ' SsData holds one counter row per object, account and year,
                                ' carrying the last booking number used. The object number goes
                                ' into the filter as a number via CLng, so 00012 becomes 12, while
                                ' the account goes in quoted as text.
                                tmpDRows = SsData.Select("SSObjNr = " & CLng(BuRec.ObjNr) & " AND SSKontoNr = '" & BuRec.KtNr & "' AND SSJJ = " & Info.Buchungsjahr)
                                ' With no counter row yet, one is created starting at 1; otherwise
                                ' the existing number is raised by one. Either way TmpLongVar then
                                ' receives the number. For example, a counter at 7 becomes 8 and
                                ' the staging row gets BuNr 8.
                                If tmpDRows.Count = 0 Then
                                    tmpSelDRow = Me.SsData.NewRow
                                    With tmpSelDRow
                                        .Item("SSJJ") = Info.Buchungsjahr
                                        .Item("SSObjNr") = CLng(BuRec.ObjNr)
                                        .Item("SSKontoNr") = BuRec.KtNr
                                        .Item("SSBuNr") = 1
                                    End With
                                    Me.SsData.Rows.Add(tmpSelDRow)
                                Else
                                    'Bereits eine BuSatznummer eröffnet
                                    tmpSelDRow = tmpDRows(0)
                                    With tmpSelDRow
                                        .Item("SSBuNr") = .Item("SSBuNr") + 1
                                    End With
                                End If
                                With tmpSelDRow
                                    TmpLongVar = .Item("SSBuNr")
                                End With
                                SsData = Nothing
                                'Daten in der physikalischen Tabelle festschreiben
                                BindingContext(Me.SsData).EndCurrentEdit()
                                ' The counter is written before the staging row, so the number
                                ' stays taken even if writing the staging row fails.
                                _subledgerConnection.update()
                                ' Erster Buchungsbeleg -- Sammelkto:
                                tmpDRow = PVAImportData.NewRow
                                tmpDRow("BuObjNr") = BuRec.ObjNr
                                ' Account 999997 swaps the roles of the two accounts: the booking
                                ' goes to SAPImportObjSammelKto with DIVKTN as counter account.
                                ' Any other account keeps its number and gets
                                ' SAPImportObjSammelKto as counter account. SAPImportObjSammelKto
                                ' is form-level and is reassigned in the SAP booking pass from the
                                ' object master.
                                If Trim(BuRec.KtNr) = "999997" Then
                                    tmpDRow("BuKontoNr") = SAPImportObjSammelKto
                                Else
                                    tmpDRow("BuKontoNr") = BuRec.KtNr
                                End If
                                ' The date is rebuilt as DD.MM.YY text and parsed with DateValue
                                ' in the current culture. The system's date settings decide the
                                ' century of the two-digit year.
                                tmpDRow("BuDatum") = DateValue(BuRec.datum.Tag & "." & BuRec.datum.Monat & "." & BuRec.datum.Jahr)
                                tmpDRow("BuBelegNr") = BuRec.Beleg
                                tmpDRow("BuNr") = TmpLongVar
                                ' CDec of the 12-digit text divided by 100 turns hundredths into
                                ' the amount, e.g. 000000012345 becomes 123.45.
                                tmpDRow("BuBetrag") = CDec(BuRec.Betrag) / 100
                                tmpDRow("BuSH") = BuRec.SH
                                ' A VAT field that is not numeric, such as one made of blanks, is
                                ' stored as 0.
                                If IsNumeric(BuRec.UST) Then tmpDRow("BuUstBetrag") = BuRec.UST Else tmpDRow("BuUstBetrag") = 0
                                tmpDRow("BuText1") = BuRec.BuText1 '' Two Strings Possible
                                tmpDRow("BuText2") = BuRec.BuText2
                                If Trim(BuRec.KtNr) = "999997" Then
                                    tmpDRow("BuGegKontoNr") = "DIVKTN"
                                Else
                                    tmpDRow("BuGegKontoNr") = SAPImportObjSammelKto
                                End If
                                tmpDRow("BuJournalNr") = Buchungsjournalnummer
                                ' Takes Satzz from whichever SAP record the chosen layout filled,
                                ' so the placement number follows the record counter in the file.
                                If chkSAPKurz.Checked Then
                                    tmpDRow("BuJournalPlazierungNr") = CLng(KurzSapBuRec.Satzz)
                                Else
                                    tmpDRow("BuJournalPlazierungNr") = CLng(SapBuRec.Satzz)
                                End If
                                tmpDRow("BuArt") = ""
                                tmpDRow("BuHerkunft") = "61"
                                tmpDRow("BuAusgabeNr") = 0
                                ' S gives -1 and every other marker gives 1.
                                If BuRec.SH = "S" Then tmpDRow("BuSHVorzeichen") = -1 Else tmpDRow("BuSHVorzeichen") = 1
                                tmpDRow("Zeitstempel") = Now
                                ' The VAT account stays blank when MandantNummer is 0 or the
                                ' account is 999997; otherwise tmpUstKto is stored.
                                If Not Info.MandantNummer = 0 Then
                                    If Trim(BuRec.KtNr) = "999997" Then
                                        tmpDRow("BuUstKtoNr") = ""
                                    Else
                                        tmpDRow("BuUstKtoNr") = tmpUstKto
                                    End If
                                Else
                                    tmpDRow("BuUstKtoNr") = ""
                                End If
                                ' Each staging row is written on its own, so the database receives
                                ' one update per record.
                                PVAImportData.Rows.Add(tmpDRow)
                                'Daten in der physikalischen Tabelle festschreiben
                                BindingContext(PVAImportData).EndCurrentEdit()
                                PVAImportCon.update()
                            End If
                        End If
                    End If
                    ' Runs after the format branch for all layouts. With KeineSAPverarb set, no
                    ' record is validated or counted. Otherwise the record must pass the account
                    ' and object lookups, or the whole run stops.
                    If Not KeineSAPverarb Then
                        ' The first record whose object or account number is not numeric ends the
                        ' pass, and later lines are not checked. VB's And evaluates both IsNumeric
                        ' calls.
                        If Not (IsNumeric(BuRec.ObjNr) And IsNumeric(BuRec.KtNr)) Then Exit Do
                        lblProgress.Text = "Input-Obj-/Konto-/GegKto-/Nr: " & BuRec.ObjNr & "/" & BuRec.KtNr & "/" & BuRec.GegKtNr
                        Application.DoEvents()
                        Anzahl = Anzahl + 1
                        ' Gleich den Sachkontenstamm als "Master" prüfen
                        With KkData
                            ' The account must exist in KkData. A miss shows a message, closes the
                            ' reader and returns False. Only the first matching row is used.
                            tmpDRows = .Select("KontoNr = '" & BuRec.KtNr & "'")
                            If tmpDRows.Count = 0 Then
                                MsgBox("Konto Nr. " & BuRec.KtNr & " im Sachkontenstamm " & Info.Buchungsjahr & " nicht gefunden. Import wird abgebrochen.", , "Konto nicht gefunden")
                                FileX.Close()
                                Exit Function
                            End If
                            tmpSelDRow = tmpDRows(0)
                        End With
                        'ObjektnummerPrüfen
                        If Not BuRec.ObjNr = "00000" Then
                            With OoData
                                tmpDRows = .Select("ObjNummer = " & CLng(Trim(BuRec.ObjNr)))
                                If tmpDRows.Count = 0 Then
                                    MsgBox("Objekt Nr. " & BuRec.ObjNr & " im Objektstamm nicht gefunden. Import wird abgebrochen.", , "Objekt nicht gefunden")
                                    FileX.Close()
                                    Exit Function
                                End If
                                tmpSelDRow = tmpDRows(0)
                            End With
                        End If
                        Application.DoEvents()
                    End If
                Loop
                ' VerarbAbgebrochen is a form-level flag that this method reads only here, after
                ' the whole check pass, to stop before any row is posted to BuData.
                If VerarbAbgebrochen Then
                    FileX.Close()
                    Exit Function
                End If


            ' Second confirmation. No closes the reader and returns False, with nothing posted to
            ' BuData yet.
            If MsgBox("Phase 1 (Prüfen) ok, jetzt echtverbuchen?", vbQuestion + vbYesNo) = vbNo Then
                FileX.Close()
                Exit Function
            End If
            FileX.Close()
            Dim intjjmonJahr As Integer
            ' The booking year as an Integer is used both for the date range and to build the
            ' yearly table name, ObjKanzleiBuchungen followed by the year.
            intjjmonJahr = Info.Buchungsjahr
            '  4. Buchungssätze verarbeiten
            Dim AnzBhPos As Long ' temp, wg VB6-Coklassen...
            Dim BuSavePoint As Long

            ' The counters are reset only for the direct file path. In the SAP path,
            ' Buchungsjournalnummer keeps the journal number created in the check pass. The Cancel
            ' answer of the duplicate dialog relies on that number to remove this journal's
            ' bookings.
            If Info.SAPExport And optFormat2.Checked Then
            Else
                ' Fortschrittszähler auf 0 setzen
                Anzahl = 0
                AnzBhPos = 0
                lblAnzBuSätze = 0
                Buchungsjournalnummer = 0
            End If

                ' The staged rows are booked only when SAPExport is set and optFormat2 is chosen;
                ' in every other case the file is read again. In that reread, only optFormat0
                ' selects the HVWIN32 layout, and every other selection is read with the HV7
                ' layout.
                If Info.SAPExport And optFormat2.Checked Then
                    Dim daterangestart As Date
                    Dim datenrangelast As Date
                    Dim Result As Long

                    ' The range bounds are built as text from 01.01. and 31.12. plus the year and
                    ' converted to Date in the current culture.
                    daterangestart = "01.01." & intjjmonJahr
                    datenrangelast = "31.12." & intjjmonJahr


                    ' The query result replaces PVAImportData, so the loop below works on every
                    ' staging row dated within the booking year, each with the values stored in
                    ' the database.
                    PVAImportData = PVAImportCon.abfrageAusführen("SELECT * From BudataPVAImport " & _
                                        "WHERE BuDatum BETWEEN datevalue('" & daterangestart & "') AND datevalue('" & datenrangelast & "')")
                    Dim intDoppelbuchung As Boolean
                    For Each PviRow As DataRow In PVAImportData.Rows
                        intDoppelbuchung = False
                        ' Looks for an identical booking in the year's table by account, object,
                        ' date, S/H, amount and first text. Apostrophes in text values are doubled
                        ' for the SQL literal. The amount's decimal comma is swapped for a dot,
                        ' e.g. 1234,56 becomes 1234.56. LIKE without wildcards works as an
                        ' equality test here.
                        BuDataHlp = PostingConnection.abfrageAusführen("SELECT * FROM ObjKanzleiBuchungen" & intjjmonJahr & " WHERE BuKontoNr LIKE '" & Replace(PviRow("BuKontoNr").ToString, "'", "''") & "'" & _
                                                                                            " AND BuObjNr = " & PviRow("BuObjNr") & _
                                                                                            " AND BuDatum = datevalue('" & PviRow("BuDatum") & "')" & _
                                                                                            " AND BuSH LIKE " & "'" & Replace(PviRow("BuSH").ToString, "'", "''") & "'" & _
                                                                                            " AND BuBetrag = " & Replace(PviRow("BuBetrag"), ",", ".") & _
                                                                                            " AND BuText1 LIKE " & "'" & Replace(PviRow("BuText1").ToString, "'", "''") & "'")
                        ' A hit asks the user. Yes books the row anyway. Cancel removes this
                        ' journal's bookings and stops. No skips the row and folds its amount into
                        ' the collective balancing row of that month.
                        If BuDataHlp.Rows.Count > 0 Then
                            Result = MsgBox("ACHTUNG: Verdacht auf Doppelverbuchung beim Buchungssatz: " & vbCrLf & vbCrLf & _
                                                      PviRow("BuKontoNr") & "  " & PviRow("BuDatum") & "  " & PviRow("BuBetrag") & _
                                                      "  " & PviRow("BuText1") & vbCrLf & vbCrLf & "Dennoch verbuchen?", vbYesNoCancel)

                            If Result = vbYes Then
                                intDoppelbuchung = False
                            ElseIf Result = vbCancel Then
                                'import beenden und alle buchungen an diesem SammelbuchungsJournal löschen
                                BuDataHlp = PostingConnection.abfrageAusführen("SELECT * FROM ObjKanzleiBuchungen" & intjjmonJahr & " WHERE BuJournalNr = " & Buchungsjournalnummer)
                                If BuDataHlp.Rows.Count > 0 Then
                                    For Each CancelImportRow As DataRow In BuDataHlp.Rows
                                        CancelImportRow.Delete()
                                    Next
                                End If
                                'Daten in der physikalischen Tabelle festschreiben
                                BindingContext(BuDataHlp).EndCurrentEdit()
                                PostingConnection.update()
                                MsgBox("Verarbeitung wurde vom Benutzer abgebrochen." & vbCrLf & _
                                       "Alle bisherigen verbuchten Sätze von diesem Journal wurden entfernt.")
                                Exit Function
                            Else
                                intDoppelbuchung = True
                                'Sammelbuchungaufrechnung
                                'bei summenkonto eines monats suchen und aufaddieren
                                Dim Monatenummer As Long

                                ' With the No answer, the skipped row is not booked. Instead, the
                                ' staging row of the same month whose first text is the padded
                                ' Sammelbuchung Ausgleich text takes up its amount.
                                Monatenummer = Month(PviRow("BuDatum"))
                                SapConnection.pfad = PVAImportCon.pfad
                                ExistingSapRows = SapConnection.abfrageAusführen("SELECT * From BudataPVAImport " & _
                                                " WHERE DatePart('m',[BuDatum])=" & Monatenummer & _
                                                " AND BuText1 LIKE 'Sammelbuchung Ausgleich                 '")
                                If Not ExistingSapRows.Rows.Count = 0 Then
                                    ' S lowers the collective amount and H raises it; a collective
                                    ' 500.00 with a skipped S row of 120.00, for example, becomes
                                    ' 380.00. The change is saved through SapConnection and copied
                                    ' into the matching row of PVAImportData, found by date,
                                    ' trimmed first text and placement number. That row then books
                                    ' the new amount when the loop reaches it. Only the first
                                    ' collective row found is changed.
                                    If PviRow("BuSH") = "S" Then
                                        ExistingSapRows.Rows(0)("BuBetrag") = ExistingSapRows.Rows(0)("BuBetrag") - PviRow("BuBetrag")
                                    Else
                                        ExistingSapRows.Rows(0)("BuBetrag") = ExistingSapRows.Rows(0)("BuBetrag") + PviRow("BuBetrag")
                                    End If
                                    BindingContext(ExistingSapRows).EndCurrentEdit()
                                    SapConnection.update()
                                    For Each SammelRow As DataRow In PVAImportData.Rows
                                        If SammelRow("BuDatum").Equals(ExistingSapRows.Rows(0)("BuDatum")) And Trim(SammelRow("BuText1").ToString) = Trim(ExistingSapRows.Rows(0)("BuText1").ToString) And SammelRow("BuJournalPlazierungNr").Equals(ExistingSapRows.Rows(0)("BuJournalPlazierungNr")) Then
                                            SammelRow("BuBetrag") = ExistingSapRows.Rows(0)("BuBetrag")
                                            Exit For
                                        End If
                                    Next
                                End If

                            End If
                        Else
                            intDoppelbuchung = False
                        End If
                        'Wärend der Verarbeitung wird die DoppelBuchung berücksichtigt und die Buchung in die BuData nicht übernommen
                        If intDoppelbuchung = False Then
                            ' Erster Buchungsbeleg -- Sammelkto:
                            tmpDRow = BuData.NewRow
                            ' Only rows not marked as duplicates arrive here. Each staged row is
                            ' copied field by field into BuData, with the second text cleared.
                            tmpDRow("BuObjNr") = PviRow("BuObjNr")
                            tmpDRow("BuKontoNr") = PviRow("BuKontoNr")
                            tmpDRow("BuDatum") = PviRow("BuDatum")
                            tmpDRow("BuBelegNr") = PviRow("BuBelegNr")
                            tmpDRow("BuNr") = PviRow("BuNr")
                            tmpDRow("BuBetrag") = PviRow("BuBetrag")
                            tmpDRow("BuSH") = PviRow("BuSH")
                            ' For MandantNummer 1 the VAT amount is booked as 0; for any other
                            ' value the staged VAT amount is kept.
                            If Info.MandantNummer = 1 Then
                                tmpDRow.Item("BuUstBetrag") = 0
                            Else
                                tmpDRow("BuUstBetrag") = PviRow("BuUstBetrag")
                            End If
                            '  quersumme
                            If PviRow("BuSH") = "S" Then
                                ' The S and H totals collect the amount plus the booked VAT of
                                ' each copied row. After the loop they decide whether a balancing
                                ' row is needed. Example: an S row of 100 with VAT 19 adds 119 to
                                ' the S total.
                                JournalSummeNettoS = JournalSummeNettoS + PviRow("BuBetrag") + tmpDRow.Item("BuUstBetrag")
                            Else
                                JournalSummeNettoH = JournalSummeNettoH + PviRow("BuBetrag") + tmpDRow.Item("BuUstBetrag")
                            End If
                            tmpDRow("BuText1") = PviRow("BuText1") '' Two Strings Possible
                            tmpDRow("BuText2") = ""
                            tmpDRow("BuGegKontoNr") = PviRow("BuGegKontoNr")
                            tmpDRow("BuJournalNr") = PviRow("BuJournalNr")
                            tmpDRow("BuJournalPlazierungNr") = PviRow("BuJournalPlazierungNr")
                            tmpDRow("BuSHVorzeichen") = PviRow("BuSHVorzeichen")
                            tmpDRow("BuArt") = PviRow("BuArt")
                            tmpDRow("BuHerkunft") = PviRow("BuHerkunft")
                            tmpDRow("BuAusgabeNr") = PviRow("BuAusgabeNr")
                            tmpDRow("Zeitstempel") = PviRow("Zeitstempel")
                            'Daten in der physikalischen Tabelle festschreiben
                            BuData.Rows.Add(tmpDRow)
                            BindingContext(BuData).EndCurrentEdit()
                            ' Every copied row is written immediately, so rows booked before a
                            ' later Cancel stay until that Cancel deletes this journal's bookings.
                            _bookingConnection.update()

                            ' DBNull values in the staging row are replaced by an empty text and
                            ' 0, so the comparisons below work on plain values.
                            If IsDBNull(PviRow("BuUstKtoNr")) Then
                                PviRow("BuUstKtoNr") = ""
                            End If
                            If IsDBNull(PviRow("BuUstBetrag")) Then
                                PviRow("BuUstBetrag") = 0
                            End If
                            ' Only for MandantNummer 2, with a positive VAT amount and a VAT
                            ' account, does the row get two more bookings. One puts the VAT amount
                            ' on BuUstKtoNr; the other puts the same amount on the opposite side
                            ' of the counter account found below. Continuing the example of S 100
                            ' with VAT 19: the VAT row S 19 is not added to the totals, but the
                            ' offset row H 19 is, giving S +119 and H +19.
                            If PviRow("BuUstBetrag") > 0 And Info.MandantNummer = 2 And (PviRow("BuUstKtoNr") <> "" And Not IsDBNull(PviRow("BuUstKtoNr"))) Then
                                'eventuelle Kontoneueröffnung Ausgleichskonto für MwSt
                                'BuSatznummer anlegen
                                Dim UstData As DataTable
                                ' Same counter handling as in the check pass, keyed by object, VAT
                                ' account and year. UstData is only another name for Me.SsData.
                                UstData = SsData
                                tmpDRows = UstData.Select("SSObjNr = " & PviRow("BuObjNr") & " AND SSKontoNr = '" & PviRow("BuUstKtoNr") & "'" & " AND SSJJ = " & intjjmonJahr)
                                If tmpDRows.Count = 0 Then
                                    tmpSelDRow = SsData.NewRow
                                    With tmpSelDRow
                                        .Item("SSJJ") = intjjmonJahr
                                        .Item("SSObjNr") = PviRow("BuObjNr")
                                        .Item("SSKontoNr") = PviRow("BuUstKtoNr")
                                        .Item("SSBuNr") = 1
                                    End With
                                    SsData.Rows.Add(tmpSelDRow)
                                Else
                                    'Bereits eine BuSatznummer eröffnet
                                    tmpSelDRow = tmpDRows(0)
                                    With tmpSelDRow
                                        .Item("SSBuNr") = .Item("SSBuNr") + 1
                                    End With
                                End If
                                With tmpSelDRow
                                    TmpLongVar = .Item("SSBuNr")
                                End With
                                'Daten in der physikalischen Tabelle festschreiben
                                BindingContext(Me.SsData).EndCurrentEdit()
                                _subledgerConnection.update() 'Herstellen der Objektsätze
                                UstData = Nothing
                                tmpDRow = BuData.NewRow
                                tmpDRow("BuObjNr") = PviRow("BuObjNr")

                                ' Reads the object's ObjBuKonto32 into the form-level
                                ' SAPImportObjSammelKto, using 999997 when that field is DBNull.
                                ' When the object is not found, the previous value stays, so it
                                ' carries over from earlier rows.
                                OoDataHlp = ObjectConnection2.abfrageAusführen("SELECT * FROM ObjDaten WHERE ObjNummer = " & PviRow("BuObjNr"))
                                If OoDataHlp.Rows.Count > 0 Then
                                    If Not IsDBNull(OoDataHlp.Rows(0)("ObjBuKonto32")) Then
                                        SAPImportObjSammelKto = OoDataHlp.Rows(0)("ObjBuKonto32")
                                    Else
                                        SAPImportObjSammelKto = "999997"
                                    End If
                                End If
                                ' The account master row of that collective account in the booking
                                ' year supplies KontoUstKtoNr. DBNull, a blank value or no row at
                                ' all falls back to 999998. The result is the counter account of
                                ' the VAT row and, through tmpUstKto, the account of the offset
                                ' row.
                                CostPostRows = CostPostConnection.abfrageAusführen("SELECT * FROM ObjKanzleiKontenstamm WHERE KontoJJ = " & intjjmonJahr & " AND KontoNr LIKE '" & Trim(SAPImportObjSammelKto) & "'")
                                If CostPostRows.Rows.Count > 0 Then
                                    If IsDBNull(CostPostRows.Rows(0)("KontoUstKtoNr")) Then
                                        tmpDRow("BuGegKontoNr") = "999998"
                                        tmpUstKto = "999998"
                                    ElseIf Trim(CostPostRows.Rows(0)("KontoUstKtoNr")) = "" Then
                                        tmpDRow("BuGegKontoNr") = "999998"
                                        tmpUstKto = "999998"
                                    Else
                                        tmpDRow("BuGegKontoNr") = CostPostRows.Rows(0)("KontoUstKtoNr")
                                        tmpUstKto = CostPostRows.Rows(0)("KontoUstKtoNr")
                                    End If
                                Else
                                    tmpDRow("BuGegKontoNr") = "999998"
                                    tmpUstKto = "999998"
                                End If

                                ' The VAT row itself: the staged VAT amount on the staged VAT
                                ' account, with the same side and sign as the source row and no
                                ' further VAT on it.
                                tmpDRow("BuKontoNr") = PviRow("BuUstKtoNr")
                                tmpDRow("BuDatum") = PviRow("BuDatum")
                                tmpDRow("BuBelegNr") = PviRow("BuBelegNr")
                                tmpDRow("BuNr") = TmpLongVar
                                'Quersumme
                                tmpDRow("BuBetrag") = PviRow("BuUstBetrag")
                                tmpDRow("BuSH") = PviRow("BuSH")
                                tmpDRow("BuUstBetrag") = 0
                                tmpDRow("BuText1") = "MWST % " & PviRow("BuText1") '' Two Strings Possible
                                tmpDRow("BuText2") = ""
                                tmpDRow("BuJournalNr") = PviRow("BuJournalNr")
                                tmpDRow("BuJournalPlazierungNr") = PviRow("BuJournalPlazierungNr")
                                tmpDRow("BuSHVorzeichen") = PviRow("BuSHVorzeichen")
                                tmpDRow("BuArt") = PviRow("BuArt")
                                tmpDRow("BuHerkunft") = PviRow("BuHerkunft")
                                tmpDRow("BuAusgabeNr") = PviRow("BuAusgabeNr")
                                tmpDRow("Zeitstempel") = PviRow("Zeitstempel")

                                'Daten in der physikalischen Tabelle festschreiben
                                BuData.Rows.Add(tmpDRow)
                                BindingContext(BuData).EndCurrentEdit()
                                _bookingConnection.update() 'Herstellen der Objektsätze

                                ' Gegenkontenkollektivbuchung:
                                'BuSatznummer anlegen
                                UstData = SsData
                                tmpDRows = UstData.Select("SSObjNr = " & PviRow("BuObjNr") & " AND SSKontoNr = '" & tmpUstKto & "'" & " AND SSJJ = " & intjjmonJahr)
                                If tmpDRows.Count = 0 Then
                                    tmpSelDRow = SsData.NewRow
                                    With tmpSelDRow
                                        .Item("SSJJ") = intjjmonJahr
                                        .Item("SSObjNr") = PviRow("BuObjNr")
                                        .Item("SSKontoNr") = tmpUstKto
                                        .Item("SSBuNr") = 1
                                    End With
                                    SsData.Rows.Add(tmpSelDRow)
                                Else
                                    'Bereits eine BuSatznummer eröffnet
                                    tmpSelDRow = tmpDRows(0)
                                    With tmpSelDRow
                                        .Item("SSBuNr") = .Item("SSBuNr") + 1
                                    End With
                                End If
                                With tmpSelDRow
                                    TmpLongVar = .Item("SSBuNr")
                                End With
                                'Daten in der physikalischen Tabelle festschreiben
                                BindingContext(Me.SsData).EndCurrentEdit()
                                _subledgerConnection.update() ' Herstellen der Objektsätze
                                UstData = Nothing
                                tmpDRow = BuData.NewRow
                                tmpDRow("BuObjNr") = PviRow("BuObjNr")
                                tmpDRow("BuKontoNr") = tmpUstKto
                                tmpDRow("BuDatum") = PviRow("BuDatum")
                                tmpDRow("BuBelegNr") = PviRow("BuBelegNr")
                                tmpDRow("BuNr") = TmpLongVar
                                tmpDRow("BuBetrag") = PviRow("BuUstBetrag")

                                ' The offset row takes the opposite side, so H becomes S and S
                                ' becomes H. Any other marker leaves BuSH unassigned.
                                Select Case PviRow("BuSH")
                                    Case Is = "H"
                                        tmpDRow("BuSH") = "S"
                                    Case Is = "S"
                                        tmpDRow("BuSH") = "H"
                                End Select
                                tmpDRow("BuUstBetrag") = 0
                                tmpDRow("BuText1") = "Sammelbuchung Ausgleich UST"
                                tmpDRow("BuText2") = ""
                                tmpDRow("BuGegKontoNr") = "DIVKTN"
                                tmpDRow("BuJournalNr") = PviRow("BuJournalNr")
                                tmpDRow("BuJournalPlazierungNr") = PviRow("BuJournalPlazierungNr")

                                ' The sign follows the flipped side, H giving 1 and S giving -1,
                                ' the same mapping as in the direct file path.
                                Select Case tmpDRow("BuSH")
                                    Case Is = "H"
                                        tmpDRow("BuSHVorzeichen") = 1
                                    Case Is = "S"
                                        tmpDRow("BuSHVorzeichen") = -1
                                End Select
                                tmpDRow("BuArt") = PviRow("BuArt")
                                tmpDRow("BuHerkunft") = PviRow("BuHerkunft")
                                tmpDRow("BuAusgabeNr") = PviRow("BuAusgabeNr")
                                tmpDRow("Zeitstempel") = PviRow("Zeitstempel")
                                ' Of the two extra rows, only the offset row goes into the totals,
                                ' on its flipped side.
                                If tmpDRow("BuSH") = "S" Then
                                    JournalSummeNettoS = JournalSummeNettoS + tmpDRow("BuBetrag")
                                Else
                                    JournalSummeNettoH = JournalSummeNettoH + tmpDRow("BuBetrag")
                                End If
                                'Daten in der physikalischen Tabelle festschreiben
                                BuData.Rows.Add(tmpDRow)
                                BindingContext(BuData).EndCurrentEdit()
                                _bookingConnection.update() ' Herstellen der Objektsätze
                            End If
                            'Ausgabe
                            Application.DoEvents()
                            If BuSavePoint = 0 Then
                                BuSavePoint = BuSavePoint + 1
                            ElseIf BuSavePoint = 1 Then
                                BuSavePoint = BuSavePoint + 1
                            ElseIf BuSavePoint = 2 Then
                                BuSavePoint = 0
                            End If
                            ' Fortschrittszähler hochsetzen
                            lblAnzBuSätze = lblAnzBuSätze + 1
                        End If
                    Next




                Else

                    ' Import-Datei als Text-Input öffnen:
                    FileX = New StreamReader(inpFileName.Text)
                    ' The file is read a third time for the direct booking. Unlike in the check
                    ' pass, account and counter account are trimmed here, so padded numbers are
                    ' stored without blanks.
                    Do While FileX.Peek <> -1
                        tmpRecord = FileX.ReadLine
                        If optFormat0.Checked Then
                            BuRec = New BuchungsRecord
                            With BuRec
                                .ObjNr = tmpRecord.Substring(0, 5)
                                .KtNr = Trim(tmpRecord.Substring(5, 6))
                                .datum = New GepacktesDatum
                                .datum.Jahr = tmpRecord.Substring(11, 2)
                                .datum.Monat = tmpRecord.Substring(13, 2)
                                .datum.Tag = tmpRecord.Substring(15, 2)
                                .Beleg = tmpRecord.Substring(17, 5)
                                .Betrag = tmpRecord.Substring(22, 12)
                                .BetragVorzeichen = tmpRecord.Substring(34, 1)
                                .SH = tmpRecord.Substring(35, 1)
                                .UST = tmpRecord.Substring(36, 11)
                                .UstVorzeichen = tmpRecord.Substring(47, 1)
                                .UstProzent = tmpRecord.Substring(48, 2)
                                .BuTextNr = tmpRecord.Substring(50, 3)
                                .BuText1 = tmpRecord.Substring(53, 40)
                                .BuText2 = tmpRecord.Substring(93, 40)
                                .GegKtNr = Trim(tmpRecord.Substring(133, 6))
                                .Reserve = tmpRecord.Substring(139, 5)
                                .BuArt = tmpRecord.Substring(144, 2)
                            End With
                        Else
                            ' HV7-Record:
                            HV7BuRec = New HV7BuchungsRecord
                            With HV7BuRec
                                .ObjNr = tmpRecord.Substring(0, 5)
                                .KtNr = Trim(tmpRecord.Substring(5, 6))
                                .datum = New GepacktesDatum
                                .datum.Jahr = tmpRecord.Substring(11, 2)
                                .datum.Monat = tmpRecord.Substring(13, 2)
                                .datum.Tag = tmpRecord.Substring(15, 2)
                                .Beleg = tmpRecord.Substring(17, 5)
                                .Betrag = tmpRecord.Substring(22, 11)
                                .BetragVorzeichen = tmpRecord.Substring(33, 1)
                                .SH = tmpRecord.Substring(34, 1)
                                .UST = tmpRecord.Substring(35, 11)
                                .UstVorzeichen = tmpRecord.Substring(46, 1)
                                .UstProzent = tmpRecord.Substring(47, 2)
                                .BuTextNr = tmpRecord.Substring(49, 3)
                                .BuText = tmpRecord.Substring(52, 30)
                                .GegKtNr = Trim(tmpRecord.Substring(82, 6))
                                .Reserve = tmpRecord.Substring(88, 5)
                                .BuArt = tmpRecord.Substring(93, 2)
                            End With
                            ' Zum Tückkonvertieren:
                            BuRec = ConvertHV7toHVWIN32(HV7BuRec)
                        End If

                        ' Same stop rule as in the check pass: a record with a non-numeric object
                        ' or account number ends the booking loop. The run still goes on to
                        ' balancing and completion.
                        If Not (IsNumeric(BuRec.ObjNr) And IsNumeric(BuRec.KtNr)) Then Exit Do
                        lblProgress.Text = "Input-Obj-/Konto-/GegKto-/Nr: " & BuRec.ObjNr & "/" & BuRec.KtNr & "/" & BuRec.GegKtNr
                        Anzahl = Anzahl + 1
                        Application.DoEvents()
                        ' CommonDatum is kept as DD.MM.YY text; it is shown in the duplicate
                        ' dialog and stored as BuDatum.
                        CommonDatum = BuRec.datum.Tag & "." & BuRec.datum.Monat & "." & BuRec.datum.Jahr
                        ' Amounts are hundredths with separate sign characters, so 000000012345
                        ' with - gives -123.45; VAT is converted the same way.
                        tmpResultBetrag = BuRec.Betrag / 100
                        If BuRec.BetragVorzeichen = "-" Then tmpResultBetrag = tmpResultBetrag * -1
                        tmpResultUst = BuRec.UST / 100
                        If BuRec.UstVorzeichen = "-" Then tmpResultUst = tmpResultUst * -1

                        'Prüft auf Doppelbuchung
                        If SchonVerbucht(BuRec) And Anzahl = 1 Then
                            ' SchonVerbucht is called for every record because VB's And evaluates
                            ' both sides, but only its answer for the first record (Anzahl = 1)
                            ' opens this dialog. No ends the loop before anything is booked. The
                            ' run then continues to balancing and completion and returns True.
                            If MsgBox("Eine Buchung mit den folgenden Kontierungsmerkmalen:" & vbCrLf & vbCrLf & _
                                      "Objekt-Nr: " & Format(BuRec.ObjNr, "00000") & vbCrLf & _
                                      "Konto-Nr: " & BuRec.KtNr & vbCrLf & _
                                      "Buchungs-Datum: " & CommonDatum & vbCrLf & _
                                      "Buchungs-S/H: " & BuRec.SH & vbCrLf & _
                                      "Buchungs-Betrag: " & tmpResultBetrag & vbCrLf & _
                                      "Buchungstext1: " & BuRec.BuText1 & vbCrLf & _
                                      "Buchungstext2: " & BuRec.BuText2 & vbCrLf & _
                                      "ist bereits im Buchungsbestand vorhanden." & vbCrLf & _
                                      "Verdacht auf Mehrfachverbuchung - Bitte verifizierung." & vbCrLf & _
                                      "Trotzdem verbuchen?", vbYesNo + vbQuestion, "Verdacht auf Mehrfachverbuchung") = vbNo Then Exit Do
                        End If

                        ' Raised before the row is built so it serves as the placement number.
                        ' After the loop it also decides whether the file is archived.
                        lblAnzBuSätze = lblAnzBuSätze + 1

                        ' Buchungskopfsatz anlegen
                        Dim BhData As DataTable
                        ' Same journal-head creation as in the check pass, numbered from
                        ' BhData.Rows(0) plus 1 and using intjjmonJahr.
                        If Buchungsjournalnummer = 0 Then
                            BhData = Me.BhData
                            If BhData.Rows.Count = 0 Then
                                Buchungsjournalnummer = 1
                            Else
                                With BhData.Rows(0)
                                    Buchungsjournalnummer = .Item("BhJournalNr") + 1
                                End With
                            End If
                            tmpDRow = BhData.NewRow
                            With tmpDRow
                                .Item("BhJahr") = intjjmonJahr
                                .Item("BhJournalNr") = Buchungsjournalnummer
                                .Item("BhJournaldatum") = CDate(Format(Now, "dd.MM.yyyy"))
                                .Item("BhBuAusgabeNr") = 0
                                .Item("BhBuletzteAusgabeAuswahlDatum") = DateValue("30.12.1899")
                                .Item("BhJournalArt") = 61
                                .Item("BhJournalÜbSpezifikation") = "Allgemeine Buchungsschnittstelle"
                            End With
                            BhData.Rows.Add(tmpDRow)
                            'Daten in der physikalischen Tabelle festschreiben
                            BhData = Nothing
                            BindingContext(Me.BhData).EndCurrentEdit()
                            _journalConnection.update()
                        End If
                        'BuchungsSatznummer anlegen
                        Dim SsData As DataTable
                        SsData = Me.SsData
                        ' Here the object number goes into the filter as the raw text from the
                        ' file, e.g. 00012.
                        tmpDRows = SsData.Select("SSObjNr = " & BuRec.ObjNr & " AND SSKontoNr = '" & BuRec.KtNr & "' AND SSJJ = " & intjjmonJahr)
                        If tmpDRows.Count = 0 Then
                            tmpSelDRow = Me.SsData.NewRow
                            With tmpSelDRow
                                .Item("SSJJ") = intjjmonJahr
                                .Item("SSObjNr") = BuRec.ObjNr
                                .Item("SSKontoNr") = BuRec.KtNr
                                .Item("SSBuNr") = 1
                            End With
                            Me.SsData.Rows.Add(tmpSelDRow)
                        Else
                            'Bereits eine BuSatznummer eröffnet
                            tmpSelDRow = tmpDRows(0)
                            With tmpSelDRow
                                .Item("SSBuNr") = .Item("SSBuNr") + 1
                            End With
                        End If
                        With tmpSelDRow
                            TmpLongVar = .Item("SSBuNr")
                        End With
                        SsData = Nothing
                        'Daten in der physikalischen Tabelle festschreiben
                        BindingContext(Me.SsData).EndCurrentEdit()
                        _subledgerConnection.update()

                        '' '' ' ''! Buchen Sachkontensatz
                        tmpDRow = BuData.NewRow
                        With tmpDRow
                            ' InitBU runs first, so every assignment below overrides what it set.
                            InitBU(tmpDRow)
                            .Item("BuObjNr") = BuRec.ObjNr
                            .Item("BuKontoNr") = BuRec.KtNr
                            .Item("BuDatum") = CommonDatum
                            .Item("BuBelegNr") = BuRec.Beleg
                            .Item("BuNr") = TmpLongVar
                            .Item("BuBetrag") = tmpResultBetrag
                            .Item("BuSH") = BuRec.SH
                            .Item("BuUstBetrag") = tmpResultUst
                            .Item("BuText1") = BuRec.BuText1
                            .Item("BuText2") = BuRec.BuText2
                            .Item("BuGegKontoNr") = BuRec.GegKtNr
                            .Item("BuJournalNr") = Buchungsjournalnummer
                            .Item("BuJournalPlazierungNr") = lblAnzBuSätze
                            ' H gives 1 and every other marker gives -1, whereas the SAP staging
                            ' code gives -1 for S and 1 for every other marker. Both agree for the
                            ' values S and H.
                            .Item("BuSHVorzeichen") = IIf(.Item("BuSH") = "H", 1, -1)
                            .Item("BuArt") = BuRec.BuArt
                            .Item("BuHerkunft") = 61
                        End With
                        BuData.Rows.Add(tmpDRow)
                        BindingContext(Me.BuData).EndCurrentEdit()
                        'Daten in der physikalischen Tabelle festschreiben
                        _bookingConnection.update()
                        ' The gross, net and VAT totals per side are read back from the saved row,
                        ' so they use the signed amounts.
                        With tmpDRow
                            If .Item("BuSH") = "S" Then
                                JournalSummeBruttoS = JournalSummeBruttoS + .Item("BuBetrag") + .Item("BuUstBetrag")
                                JournalSummeNettoS = JournalSummeNettoS + .Item("BuBetrag")
                                JournalSummeUstS = JournalSummeUstS + .Item("BuUstBetrag")
                            Else
                                JournalSummeBruttoH = JournalSummeBruttoH + .Item("BuBetrag") + .Item("BuUstBetrag")
                                JournalSummeNettoH = JournalSummeNettoH + .Item("BuBetrag")
                                JournalSummeUstH = JournalSummeUstH + .Item("BuUstBetrag")
                            End If
                        End With
                    Loop

                End If
                'Import ist durchgelaufen und erfolgreich abgeschlossen 
                If Not (JournalSummeNettoS = JournalSummeNettoH) Then
                    ' Runs after both paths when the S and H totals differ. One more counter
                    ' number is taken for object 0, account 999998, and a balancing row is booked.
                    lblAnzBuSätze = lblAnzBuSätze + 1
                    Dim SsData As DataTable
                    SsData = Me.SsData
                    tmpDRows = SsData.Select("SSObjNr = 0 AND SSKontoNr = '999998' AND SSJJ = " & intjjmonJahr)
                    If tmpDRows.Count = 0 Then
                        tmpSelDRow = SsData.NewRow
                        With tmpSelDRow
                            .Item("SSJJ") = intjjmonJahr
                            .Item("SSObjNr") = 0
                            .Item("SSKontoNr") = "999998"
                            .Item("SSBuNr") = 1
                        End With
                        SsData.Rows.Add(tmpSelDRow)
                    Else
                        'Bereits eine BuSatznummer eröffnet
                        tmpSelDRow = tmpDRows(0)
                        With tmpSelDRow
                            .Item("SSBuNr") = .Item("SSBuNr") + 1
                        End With
                    End If
                    With tmpSelDRow
                        TmpLongVar = .Item("SSBuNr")
                    End With
                    SsData = Nothing
                    'Daten in der physikalischen Tabelle festschreiben
                    BindingContext(Me.SsData).EndCurrentEdit()
                    _subledgerConnection.update()
                    '' '' ' ''! Buchen Sachkontensatz
                    tmpDRow = BuData.NewRow
                    With tmpDRow
                        InitBU(tmpDRow)
                        .Item("BuObjNr") = 0
                        .Item("BuKontoNr") = "999998"
                        ' The balancing row is dated on the last day of the booking year, with
                        ' document number 99999 and counter account DIVKTN.
                        .Item("BuDatum") = DateValue("31.12." & intjjmonJahr)
                        .Item("BuBelegNr") = "99999"
                        .Item("BuNr") = TmpLongVar
                        ' The amount is the absolute difference, and the side is that of the
                        ' smaller total: S when S is below H, otherwise H. Example: S 1000 and H
                        ' 950 give H 50.00, while S 900 and H 950 give S 50.00. The balancing row
                        ' itself is not added to the totals.
                        .Item("BuBetrag") = Math.Abs(JournalSummeNettoS - JournalSummeNettoH)
                        .Item("BuSH") = IIf(JournalSummeNettoS - JournalSummeNettoH < 0, "S", "H")
                        .Item("BuUstBetrag") = 0
                        .Item("BuText1") = "*S/H-Angleichung"
                        .Item("BuText2") = vbNullString
                        .Item("BuGegKontoNr") = "DIVKTN"
                        .Item("BuJournalNr") = Buchungsjournalnummer
                        .Item("BuJournalPlazierungNr") = lblAnzBuSätze
                        .Item("BuSHVorzeichen") = IIf(.Item("BuSH") = "H", 1, -1)
                        .Item("BuArt") = 1
                        .Item("BuHerkunft") = 61
                    End With
                    BuData.Rows.Add(tmpDRow)
                    BindingContext(Me.BuData).EndCurrentEdit()
                    'Daten in der physikalischen Tabelle festschreiben
                    _bookingConnection.update()
                    MsgBox("Soll/Haben Differenz festgestellt!" & Chr(13) & Chr(10) & "Automatische Angleichungs-Buchung auf Fiktiv-Konto 99998 durchgeführt.")
                End If
                ' In the SAP path the reader was already closed after the second confirmation;
                ' closing a StreamReader again does not raise.
                FileX.Close()

                ' 5. Import abschließen:
                If lblAnzBuSätze > 0 Then
                    ' The archive copy lands beside the source, named V_ plus a ddMMyyHHmmss time
                    ' stamp, an underscore and the original name, and it overwrites any file of
                    ' that name. Example: Import\buch.txt becomes Import\V_<stamp>_buch.txt. With
                    ' no backslash in the path, tmpInstr is 0 and Mid gets a negative length,
                    ' which throws and ends in the Catch.
                    Dim tmpInstr As Integer
                    Dim tmpString As String
                    tmpInstr = InStrRev(inpFileName.Text, "\")
                    tmpString = Format(Now, "ddMMyyHHmmss")
                    ' With SAPExport set, no archive copy is made.
                    If Info.SAPExport Then
                    Else
                        ' Original import file archivieren.
                        File.Copy(inpFileName.Text, String.Concat(Mid(inpFileName.Text, 1, tmpInstr - 1), "\V_", tmpString, "_", Mid(inpFileName.Text, tmpInstr + 1)), True)
                    End If
                    Info.NotifyService.ShowBalloonTip(5000, "Information", "Import abgeschlossen.", ToolTipIcon.Info)
                End If
                lblProgress.Text = "Verarbeitung beendet."
                If Info.SAPExport And Not FehlerprotokollText = "" Then
                End If
                '6. Ausdruck eines Sammelbuchungsprotokolles
                ' Buchungsjournalerstellung:
                Dim ÜbJournalFrm As New prileVex.frmBuJournalDruck
                ÜbJournalFrm.init(Info)
                ' The journal table is built for the number used in this run and the booking year,
                ' and kept in the form-level ÜbergabeTabelle; nothing in this method shows or
                ' prints it. In the direct path, when no record was booked, the number is still 0
                ' here.
                Dim ÜbergabeJournal As New prileVex.BuchungsJournal(Buchungsjournalnummer, Info.Buchungsjahr)
                ÜbergabeTabelle = ÜbJournalFrm.ErstelleBuchungsJournalTable(ÜbergabeJournal)
                ' True is returned even when a loop stopped early at a non-numeric record or at a
                ' refused first-record duplicate.
                ImportVerarbeitung = True
            Exit Function

        Catch ex As Exception
            ' The legacy file handle is already closed by its Finally, so only the StreamReader
            ' needs closing here. Database writes made before the exception stay in place.
            If FileX IsNot Nothing Then FileX.Close()
            ' ProgrammName is set before VbStandardFehler so the error report names this method.
            err.ProgrammName = "frmAllgBuSchnittstelle, in ImportVerarbeitung"
            err.VbStandardFehler(ex)
            ImportVerarbeitung = False
        End Try
    End Function

End Class
