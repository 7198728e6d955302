Option Explicit On

Imports hvwZwInfo.Info
Imports prileVex
Imports hvwDBCon
Imports hvwAllgError.err
Imports quariRa
Imports GlobaleProperties
Imports combit.ListLabel24
Imports combit.ListLabel24.DataProviders

Partial Public Class frmAllgBuSchnittstelle
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Imports the old export of the property entered in inpVonObjNr. The file is first normalised
    ''' into tmp.txt with fixed 120-character records, then read again and posted. Each saldo
    ''' counter and booking row is saved through update() as soon as it is built, so a run that
    ''' stops midway keeps everything saved before that point.
    ''' </summary>
    Private Sub LanvivexVerarbeitung()
        ' Declared before Try so the Finally block can close whichever reader is assigned when the
        ' method is left. The same variable is reused three times: once for the export file, once
        ' for the first pass over tmp.txt and once for the posting pass over tmp.txt. Each earlier
        ' reader is closed before the next one is assigned.
        Dim ImportDateiReader As IO.StreamReader = Nothing
        Try

            Dim outfile As Integer
            Dim intMaxZeilenJournal As Long
            Dim SaveSatz As String
            Dim SaveSatzImport As String
            ' A fresh record object is created for every line in the posting loop, so no field
            ' value carries over from the previous line.
            Dim BuchungsRecord As LanvivexBuchungsRecord
            Dim NeuObjNr As Long
            Dim BuDat As Date
            Dim KtoOK As Boolean
            ' Stays 0 until the first posting of the run needs a journal number. All later rows of
            ' the run reuse that number, and SHCheck receives it after the loop.
            Dim JournalNr As Long
            Dim nextSsbuNr As Long
            ' Guards the one-time journal creation. Every posting path checks it before it first
            ' needs JournalNr, so BuJournSetzen is called at most once per run.
            Dim FlagJournalOK As Boolean
            Dim BuchungsbetragAlt As String
            ' Placement counter for the ledger rows this method writes itself. It starts at 1 and
            ' rises by one for every plain, tenant-linked and VAT ledger row. Suspense calls
            ' receive intLaufNrBuch + 1, but the counter is not changed here for them.
            Dim intLaufNrBuch As Long
            Dim NextBbBuNr As Long
            ' Placement counter for tenant booking rows, kept apart from intLaufNrBuch. It starts
            ' at 1 and rises by one per tenant row written.
            Dim intLaufNrJournal As Long
            Dim AnzImports As Long
            ' Reset to False for each record and set to True by any path that writes a posting for
            ' it. At the end of the loop it decides whether the record counts as a booking or as
            ' an erroneous entry.
            Dim BbFlag As Boolean
            Dim AnzBuchungen As Long
            Dim AnzFehleingaben As Long
            Dim Buchungsbetrag As Decimal
            Dim ustBerechnung As Decimal
            Dim ObjBuKto1 As String
            Dim ObjBuKto2 As String
            Dim ObjTyp As Long
            Dim ImportDateiName As String
            Dim StringvorUst As String
            ' False at the start and after every month change. It is set True after a record whose
            ' text contains "AUFGLIEDERUNG". While it is False, records of the current month block
            ' are read but not posted.
            Dim AufgliederungFlag As Boolean
            Dim AltObjType As Byte
            Dim AltObjNr As Long
            Dim dummy As String
            Dim AnzImportSätze As Long
            Dim neueRow As DataRow
            Dim findrow As DataRow
            ' Debit/credit difference returned by SHCheck after the posting loop. A non-zero value
            ' leads to the offer of a balancing entry on 8888.
            Dim JournalDiff As Decimal

            ' Collects all normalised records as one string, each followed by a line break.
            ' tmp.txt is then rewritten with it in a single write.
            SaveSatzImport = ""

            ' lblAnzBuSätze is a member counter reset for this run. Every plain ledger row, every
            ' tenant-linked ledger row and every suspense call adds one; tenant booking rows and
            ' VAT rows do not.
            lblAnzBuSätze = 0
            intMaxZeilenJournal = 60
            outfile = FreeFile()
            ' The check runs before any database or file access, so a non-numeric entry ends the
            ' method with nothing read or written. The Exit Sub still passes through Finally,
            ' where the reader is still Nothing.
            If IsNumeric(inpVonObjNr.Text) = False Then
                MsgBox("Objektnummer darf nur Zahlen beinhalten!")
                Exit Sub
            End If
            ' At this point NeuObjNr still holds the old number as entered. It is used only for
            ' the mapping query and the error message until the mapping row replaces it.
            NeuObjNr = CLng(inpVonObjNr.Text)

            ' Both mapping connections are pointed at the mandant database before their first
            ' query. Object mappings (UmBuObj) and unit mappings (UmBuBe) are read through them.
            UmBuObjCon.pfad = Info.HvDbPfadMand
            UmBuKtoCon.pfad = Info.HvDbPfadMand

            ' The entered number is the old object number. From here on NeuObjNr holds the mapped
            ' new number, while inpVonObjNr.Text is still used for the file name. If there are
            ' several mappings, the first row is used.
            UmBuObjData = UmBuObjCon.abfrageAusführen("SELECT * FROM UmBuObj WHERE ObjAlt = " & NeuObjNr)

            ' ObjTyp goes to HoleNeuKontoNummer and to the kind-3 suspense call. AltObjNr goes to
            ' the kind-2 and kind-3 suspense calls. Both come from the same first mapping row as
            ' NeuObjNr.
            If UmBuObjData.Rows.Count > 0 Then
                NeuObjNr = UmBuObjData.Rows(0)("ObjNeu")
                ObjTyp = UmBuObjData.Rows(0)("ObjTyp")
                AltObjNr = UmBuObjData.Rows(0)("ObjAlt")
            Else
                'Meldung: Objekt ist nicht im Datenbestand vorhanden. verarbeitung wird abgebrochen
                MsgBox(NeuObjNr & " ist nicht vorhanden. Verarbeitung wird abgebrochen")
                ' Leaves before any file is opened, so Finally finds no reader to close.
                Exit Sub
            End If

            ' All running counters start at 1 for each run. Because AufgliederungFlag starts
            ' False, the first record is not posted whether its month equals the starting
            ' AltObjType of 1 or starts a new block.
            intLaufNrBuch = 1
            NextBbBuNr = 1
            intLaufNrJournal = 1
            AltObjType = 1

            ' The folder is the entered number padded to 3 digits, and the file is "BUCH0" plus
            ' the number, padded so a one-digit number gets two zeros, then "1.DAT". Example: 7
            ' gives "007\BUCH0071.DAT", and 42 gives "042\BUCH0421.DAT".
            If Len(inpVonObjNr.Text) = 1 Then
                ImportDateiName = "E:\Programme\Ixverio\HVBBB\" & Format(inpVonObjNr.Text, "000") & "\BUCH00" & inpVonObjNr.Text & "1.DAT"
            Else
                ImportDateiName = "E:\Programme\Ixverio\HVBBB\" & Format(inpVonObjNr.Text, "000") & "\BUCH0" & inpVonObjNr.Text & "1.DAT"
            End If
            ' Opening the export throws if the folder or the file is missing. The Catch then
            ' reports it, and at that point neither tmp.txt nor any table has been written.
            ImportDateiReader = New IO.StreamReader(ImportDateiName)

            ' Only the first line of the export is read. TextWrap at 120 prepares it for the temp
            ' file, whose lines are processed one by one below.
            SaveSatz = ImportDateiReader.ReadLine
            ' The export reader is closed before tmp.txt is written, and the same variable is
            ' later reassigned for tmp.txt.
            ImportDateiReader.Close()
            SaveSatz = TextWrap(SaveSatz, 120)


            'Temp File schreiben
            StringvorUst = StrReverse(Info.HvDbPfadMand)
            ' Drops the last segment of the mandant database path to get the folder for tmp.txt.
            ' Example: "C:\Data\M1\db.mdb" reversed, cut after the first "\" and reversed back
            ' gives "C:\Data\M1", so the file is "C:\Data\M1\tmp.txt". A path without "\" is kept
            ' whole and gets "\tmp.txt" appended.
            StringvorUst = Mid(StringvorUst, InStr(StringvorUst, "\") + 1)
            StringvorUst = StrReverse(StringvorUst)
            StringvorUst = StringvorUst & "\tmp.txt"
            Dim ImportDateiWriter As IO.StreamWriter
            ' A StreamWriter opened with only a path replaces any existing tmp.txt, so content
            ' from an earlier run does not mix into this one.
            ImportDateiWriter = New IO.StreamWriter(StringvorUst)
            ImportDateiWriter.WriteLine(SaveSatz)
            ImportDateiWriter.Close()

            'wichtig:InfoFelder(Konto 23,24,25...sind 1.Stelle freibleibend bei 903/04 fällt 1.Stelle weg

            ImportDateiReader = New IO.StreamReader(StringvorUst)
            While ImportDateiReader.Peek <> -1
                SaveSatz = ImportDateiReader.ReadLine
                ' The trimmed copy is used only for the length test. SaveSatz itself keeps its
                ' leading and trailing spaces.
                dummy = Trim(SaveSatz)
                ' A record whose trimmed text is exactly 58 characters gets "00" in front. This
                ' shifts every field two positions to the right so the fixed offsets used in the
                ' second loop fit.
                If Len(dummy) = 58 Then
                    ' Example: a line of exactly 58 characters with no surrounding spaces becomes
                    ' 60 characters after the prefix, and is then padded with 60 spaces up to 120.
                    ' A line that only trims to 58 also gets the prefix in front of its untrimmed
                    ' text.
                    SaveSatz = "00" & SaveSatz
                End If
                ' Short records are padded to 120 characters so the Substring calls below, which
                ' reach up to offset 120, do not run past the end. Longer records are cut to 120
                ' by the Mid in the next step.
                If Len(SaveSatz) < 120 Then
                    ' The loop ends because each pass adds exactly one character to a string
                    ' shorter than 120. An empty line becomes 120 spaces.
                    Do Until Len(SaveSatz) = 120
                        SaveSatz = SaveSatz & " "
                    Loop
                End If
                AnzImportSätze = AnzImportSätze + 1

                ' Mid keeps the first 120 characters, so a line longer than 120 loses its tail.
                ' vbNewLine separates the collected records.
                SaveSatzImport = SaveSatzImport & Mid(SaveSatz, 1, 120) & vbNewLine
                ' Lets the form process pending messages during the pass, so it keeps repainting
                ' while a long file is read.
                System.Windows.Forms.Application.DoEvents()
            End While
            ImportDateiReader.Close()

            ' tmp.txt is overwritten with the normalised records. The second read loop relies on
            ' each line being one 120-character record.
            ImportDateiWriter = New IO.StreamWriter(StringvorUst)
            ImportDateiWriter.WriteLine(SaveSatzImport)
            ImportDateiWriter.Close()

            ' Tells the user that posting has begun. The label is set again only at the very end
            ' of the method.
            lblProgress.Text = "Phase 1 - Echtverbuchung"

            ' Called once, after tmp.txt has its final content and before the first record is
            ' posted.
            ImportExportVorbereitung()

            System.Windows.Forms.Application.DoEvents()
            ' Second pass: each line of tmp.txt becomes one booking record and goes through the
            ' posting rules below.
            ImportDateiReader = New IO.StreamReader(StringvorUst)
            Dim DateiSatz As String = ""
            While ImportDateiReader.Peek <> -1
                DateiSatz = ImportDateiReader.ReadLine
                BuchungsRecord = New LanvivexBuchungsRecord

                With BuchungsRecord
                    ' Fixed layout: account 0-4, date DDMM 5-8, counter account 14-18, amount
                    ' 19-29, VAT percent 30-32, text 33-52, remark 60-119. These offsets depend on
                    ' the padding and the "00" prefix applied in the first loop.
                    .KontoNr = DateiSatz.Substring(0, 5)
                    ' BuDat keeps the raw four characters, and day and month are cut out later.
                    ' For example, "1503" gives day 15 and month 03.
                    .BuDat = DateiSatz.Substring(5, 4)
                    'Zeitwechsel
                    .Fill1 = DateiSatz.Substring(9, 2)
                    .Kz1 = DateiSatz.Substring(11, 3)
                    .GegKontoNr = DateiSatz.Substring(14, 5)
                    .BtoBetr = DateiSatz.Substring(19, 11)
                    .Kz2 = DateiSatz.Substring(30, 3)
                    .BuText = DateiSatz.Substring(33, 20)
                    .Kz3 = DateiSatz.Substring(53, 3)
                    .Kz4 = DateiSatz.Substring(56, 4)
                    ' All 60 remark characters, trimmed, are appended to the booking texts below.
                    ' The VAT row uses only the first 40.
                    .KtoAnmerk = DateiSatz.Substring(60, 60)
                    ' For a line of 120 characters this yields the empty string, because Mid
                    ' returns "" when the start position lies past the end.
                    .Umbr = Mid(DateiSatz, 121, 2)
                End With

                ' Counts every line read in this pass, whether or not it is posted.
                AnzImports = AnzImports + 1
                BbFlag = False
                ' errortext is a member that is cleared here for each record. This method does not
                ' read it again.
                errortext = ""

                'Überprüfung Objektnummer Kontonummer und Saldo 0
                If IsNumeric(BuchungsRecord.KontoNr) = True Then

                    ' A date field containing "=" marks a line that is never posted. It still
                    ' counts as an erroneous entry in the totals.
                    If InStr(BuchungsRecord.BuDat, "=") <> 0 Then

                    Else
                        ' AltObjType holds the month (characters 3-4 of BuDat) of the last record
                        ' that started a block, not an object type. When the month changes, only a
                        ' new block is started and this record itself is not posted. A non-numeric
                        ' month makes CByte throw, which ends the whole run in the Catch below.
                        If AltObjType <> CByte(Mid(BuchungsRecord.BuDat, 3, 2)) Then
                            'Neue Aufteilung beginnt. AufgliederungFlag auf dasch
                            AufgliederungFlag = False
                            ' Example: with AltObjType 1, a record dated "1002" gives month 2,
                            ' which differs. The flag is cleared, AltObjType becomes 2 and the
                            ' record is not posted. The next February record then reaches the Else
                            ' branch.
                            AltObjType = CByte(Mid(BuchungsRecord.BuDat, 3, 2))

                        Else

                            ' A record is posted only if an earlier record in the same month block
                            ' had "AUFGLIEDERUNG" in its text. The marker line is not posted
                            ' itself, because the flag is set only after the record is processed
                            ' (see the check after this block).
                            If AufgliederungFlag Then
                                'Buchung ins nächste Konto finden
                                BuDat = CDate(Mid(BuchungsRecord.BuDat, 1, 2) & "." & Mid(BuchungsRecord.BuDat, 3, 2) & "." & Info.Buchungsjahr)
                                ' Cleared for every record so a VAT account left from the previous
                                ' record is not reused at the VAT step below.
                                _vatAccountNumber = ""
                                UstProz = 0
                                ' Kz2 carries the VAT percent for this record; a non-numeric value
                                ' means no VAT.
                                If IsNumeric(BuchungsRecord.Kz2) Then
                                    ' Example: Kz2 "020" gives UstProz 20 and " 10" gives 10. Only
                                    ' these two values lead to VAT further on.
                                    UstProz = CDec(BuchungsRecord.Kz2)
                                Else
                                    UstProz = 0
                                End If
                                ' The account and the counter account are both converted for the
                                ' object type, and the two calls differ only in their last
                                ' argument. alteKtoNrExist and _objectNotFoundBe, read further
                                ' down, are members that this method reads but never assigns.
                                ObjBuKto1 = HoleNeuKontoNummer(ObjTyp, BuchungsRecord.KontoNr, 0)
                                ObjBuKto2 = HoleNeuKontoNummer(ObjTyp, BuchungsRecord.GegKontoNr, 1)
                                ' An empty new account number leaves the record unposted, unless
                                ' the old account is flagged as existing. Then the record can
                                ' still reach the 8888 suspense posting.
                                If ObjBuKto1 = "" And alteKtoNrExist = False Then
                                    KtoOK = False
                                Else
                                    ' This ends the whole import immediately. It skips the
                                    ' debit/credit check at the end, while everything posted so
                                    ' far stays saved.
                                    If ObjBuKto1 = "Ungültiger Objtypus" Then
                                        Exit Sub
                                    Else

                                        'Konto existent prüfen
                                        KtoOK = CheckKontoNummer(ObjBuKto1, ObjBuKto2)

                                        'Wenn Konto 900 oder 901 dann kein Konto 8888
                                        If alteKtoNrExist _
                                                And BuchungsRecord.KontoNr <> "00900" _
                                                And BuchungsRecord.KontoNr <> "00901" _
                                                And CLng(BuchungsRecord.KontoNr) <> 900 _
                                                And CLng(BuchungsRecord.KontoNr) <> 901 Then
                                            'Ausgleichskonto 8888 bebuchen

                                            SsData = _subledgerConnection.abfrageAusführen(("SELECT * FROM ObjKanzleiSalden WHERE SSJJ = " & Info.Buchungsjahr))
                                            With SsData
                                                findrow = .Select("SSObjNr = " & CStr(NeuObjNr) & " AND SSKontoNr = '8888' AND SSJJ = " & Info.Buchungsjahr).FirstOrDefault()
                                                If findrow Is Nothing Then
                                                    'neue Row
                                                    findrow = SsData.NewRow()
                                                    With findrow
                                                        .Item("SSJJ") = Info.Buchungsjahr
                                                        .Item("SSObjNr") = NeuObjNr
                                                        .Item("SSKontoNr") = "8888"
                                                        .Item("SSBuNr") = 1
                                                    End With
                                                    SsData.Rows.Add(findrow)
                                                Else
                                                    findrow.Item("SSBuNr") = findrow.Item("SSBuNr") + 1
                                                End If
                                                nextSsbuNr = findrow.Item("SSBuNr")
                                                ' Commits the pending edit held by the form's
                                                ' binding manager for this table, so the changed
                                                ' counter is part of the save that follows.
                                                BindingContext(SsData).EndCurrentEdit()
                                                ' The counter is saved at once, before the booking
                                                ' that uses it. The reserved number therefore stays
                                                ' reserved even if the following booking step fails.
                                                _subledgerConnection.update()

                                            End With
                                            BuchungsbetragAlt = BuchungsRecord.BtoBetr
                                            ' Strips leading zeros, then turns the file's "."
                                            ' decimal into ",". The result must then parse under
                                            ' the current culture. Example: "00001234.56" becomes
                                            ' "1234.56", then "1234,56", then "1.234,56", and CDec
                                            ' gives 1234.56. A leading minus stops the stripping,
                                            ' and Format removes the zeros after it.
                                            Do Until Microsoft.VisualBasic.Left(BuchungsbetragAlt, 1) <> "0"
                                                BuchungsbetragAlt = Mid(BuchungsbetragAlt, 2)
                                            Loop
                                            BuchungsbetragAlt = Replace(BuchungsbetragAlt, ".", ",")
                                            BuchungsbetragAlt = Format(BuchungsbetragAlt, "#,##0.00")

                                            Buchungsbetrag = CDec(BuchungsbetragAlt)
                                            ' Only 10 and 20 percent produce VAT; any other value
                                            ' of Kz2 gives 0. The result is rounded to 2 places
                                            ' through Format. Example: 1.234,56 at 20 percent
                                            ' gives 246,912, stored as 246,91. Here the amount
                                            ' keeps its sign.
                                            If UstProz = 10 Then
                                                ustBerechnung = CDec(Format((Buchungsbetrag / 100) * 10, "0.00"))
                                            Else
                                                If UstProz = 20 Then
                                                    ustBerechnung = CDec(Format((Buchungsbetrag / 100) * 20, "0.00"))
                                                Else
                                                    ustBerechnung = 0
                                                End If
                                            End If
                                            'Journal gibt es schon bei IsSaldoOk
                                            If FlagJournalOK = False Then
                                                ' The journal is created at the first posting of the
                                                ' run. If no record gets as far as a posting,
                                                ' JournalNr stays 0.
                                                JournalNr = BuJournSetzen()
                                                FlagJournalOK = True

                                            End If


                                            ' Passes the booking number reserved above for 8888,
                                            ' kind 3, the record's VAT amount, and both raw old
                                            ' account numbers for the suspense entry.
                                            Call Fehlbuchungen(3, NeuObjNr, BuDat, nextSsbuNr, intLaufNrBuch + 1, JournalNr, Buchungsbetrag, ustBerechnung, RTrim(BuchungsRecord.BuText) & " " & Trim(Mid(BuchungsRecord.KtoAnmerk, 1, 60)), AltObjNr, 0, BuchungsRecord.KontoNr, ObjTyp, BuchungsRecord.GegKontoNr)
                                            BbFlag = True
                                            lblAnzBuSätze += 1
                                            ' Clearing KtoOK keeps the plain ledger posting
                                            ' further down from also running for this record. The
                                            ' branch for accounts starting with 21, 22 and 23 does
                                            ' not read KtoOK.
                                            KtoOK = False
                                        End If

                                    End If
                                End If

                                'Offene Konten salden ausgleichen auf konto 8888
                                'Useranmerkung ausgleichskonten buchen auf 8888

                                'Useranmerkung keine Sonderkosten abfragen
                                If CheckValidBuSatz(BuchungsRecord.BuText) = False Then
                                    ' Only the plain ledger posting depends on this result. The
                                    ' tenant branches and any suspense posting already made are
                                    ' unaffected.
                                    KtoOK = False
                                End If

                                'Ungebuchte Konten auf Konto 8888 buchen

                                If Len(BuchungsRecord.KontoNr) = 5 And (CDbl(Mid(BuchungsRecord.KontoNr, 1, 2)) = 21 Or CDbl(Mid(BuchungsRecord.KontoNr, 1, 2)) = 22 Or CDbl(Mid(BuchungsRecord.KontoNr, 1, 2)) = 23) Then
                                    'überprüfen ob Konto rotiert, und das Buchungs-Konto zugeordnet werden solll
                                    ObjBuKto1 = BuchungsRecord.KontoNr
                                    ' UmBuBe maps the old account number, taken as a unit number,
                                    ' to UmBeBeNeu for this object. Missing entries lead to
                                    ' suspense in the KontoNr case and to no posting in the
                                    ' counter-account case.
                                    UmBuKtoData = UmBuKtoCon.abfrageAusführen("SELECT * FROM UmBuBe WHERE UmBeBeAlt = " & CLng(ObjBuKto1) & " AND UmBeObjNr = " & NeuObjNr)
                                    ' Without a unit mapping the amount goes to suspense, here as
                                    ' kind 2 rather than the kind 3 used for the old-account case
                                    ' above.
                                    If UmBuKtoData.Rows.Count = 0 Then
                                        'Buchung ins Konto 8888
                                        'Ausgleichskonto 8888 bebuchen

                                        SsData = _subledgerConnection.abfrageAusführen(("SELECT * FROM ObjKanzleiSalden WHERE SSJJ = " & Info.Buchungsjahr))
                                        With SsData
                                            findrow = .Select("SSObjNr = " & CStr(NeuObjNr) & " AND SSKontoNr = '8888' AND SSJJ = " & Info.Buchungsjahr).FirstOrDefault()
                                            If findrow Is Nothing Then
                                                'neue Row
                                                findrow = SsData.NewRow()
                                                With findrow
                                                    .Item("SSJJ") = Info.Buchungsjahr
                                                    .Item("SSObjNr") = NeuObjNr
                                                    .Item("SSKontoNr") = "8888"
                                                    .Item("SSBuNr") = 1
                                                End With
                                                SsData.Rows.Add(findrow)
                                            Else
                                                findrow.Item("SSBuNr") = findrow.Item("SSBuNr") + 1
                                            End If
                                            nextSsbuNr = findrow.Item("SSBuNr")
                                            BindingContext(SsData).EndCurrentEdit()
                                            _subledgerConnection.update()

                                        End With

                                        BuchungsbetragAlt = BuchungsRecord.BtoBetr
                                        Do Until Microsoft.VisualBasic.Left(BuchungsbetragAlt, 1) <> "0"
                                            BuchungsbetragAlt = Mid(BuchungsbetragAlt, 2)
                                        Loop
                                        BuchungsbetragAlt = Replace(BuchungsbetragAlt, ".", ",")
                                        BuchungsbetragAlt = Format(BuchungsbetragAlt, "#,##0.00")

                                        Buchungsbetrag = CDec(BuchungsbetragAlt)


                                        If FlagJournalOK = False Then
                                            JournalNr = BuJournSetzen()
                                            FlagJournalOK = True
                                        End If

                                        ' Kind 2 passes the raw old KontoNr and the fixed counter
                                        ' account "2301", with no VAT amount.
                                        Call Fehlbuchungen(2, NeuObjNr, BuDat, nextSsbuNr, intLaufNrBuch + 1, JournalNr, Buchungsbetrag, Nothing, RTrim(BuchungsRecord.BuText) & " " & Trim(Mid(BuchungsRecord.KtoAnmerk, 1, 60)), AltObjNr, BuchungsRecord.KontoNr, "", Nothing, "2301")
                                        BbFlag = True
                                        lblAnzBuSätze += 1
                                        KtoOK = False

                                    Else
                                        ' Only 21xxx accounts get the exception for the two fixed
                                        ' object/unit pairs below. For those pairs the tenant is
                                        ' found without any move-in or move-out filter.
                                        If Mid(BuchungsRecord.KontoNr, 1, 2) = 21 Then
                                            If (NeuObjNr = 225 And UmBuKtoData.Rows(0)("UmBeBeNeu") = 50) Or (NeuObjNr = 703 And UmBuKtoData.Rows(0)("UmBeBeNeu") = 616) Then
                                                'BestandseinheitsDaten Neu
                                                BeData = UnitConnection.abfrageAusführen(" SELECT * FROM BestandnehmerDaten INNER JOIN (ObjDaten INNER JOIN BestandseinheitsDaten " & _
                                                     " ON ObjDaten.ObjNummer = BestandseinheitsDaten.BeObjNr) " & _
                                                     " ON BestandnehmerDaten.BnBeNr = BestandseinheitsDaten.BeBeNr " & _
                                                     " AND (BestandnehmerDaten.BnObjNr = BestandseinheitsDaten.BeObjNr) " & _
                                                     " WHERE BeObjNr = " & NeuObjNr & " AND BeBeNr = " & UmBuKtoData.Rows(0)("UmBeBeNeu"))
                                            Else
                                                ' Only a tenant living in the unit in the booking
                                                ' month is matched. A move-out date on or before
                                                ' 01.01.1900 counts as not moved out. The dates are
                                                ' built as text, so DATEVALUE must read the current
                                                ' culture's format.
                                                BeData = UnitConnection.abfrageAusführen(" SELECT * FROM BestandnehmerDaten INNER JOIN (ObjDaten INNER JOIN BestandseinheitsDaten " & _
                                                      " ON ObjDaten.ObjNummer = BestandseinheitsDaten.BeObjNr) " & _
                                                      " ON BestandnehmerDaten.BnBeNr = BestandseinheitsDaten.BeBeNr " & _
                                                      " AND (BestandnehmerDaten.BnObjNr = BestandseinheitsDaten.BeObjNr) " & _
                                                      " WHERE BeObjNr = " & NeuObjNr & " AND BeBeNr = " & UmBuKtoData.Rows(0)("UmBeBeNeu") & _
                                                      " AND BnBezugsDatum <= DATEVALUE('" & "01." & Month(BuDat) & "." & Info.Buchungsjahr & "')" & _
                                                      " AND (BnAuszugsDatum >= DATEVALUE('" & funktionen.dhLastDayinMonth(BuDat) & "')" & _
                                                      " OR BnAuszugsdatum <= DateValue('01.01.1900'))")
                                            End If
                                        Else
                                            ' Accounts starting with 22 or 23 always use the dated
                                            ' tenant filter.
                                            BeData = UnitConnection.abfrageAusführen(" SELECT * FROM BestandnehmerDaten INNER JOIN (ObjDaten INNER JOIN BestandseinheitsDaten " & _
                                                  " ON ObjDaten.ObjNummer = BestandseinheitsDaten.BeObjNr) " & _
                                                  " ON BestandnehmerDaten.BnBeNr = BestandseinheitsDaten.BeBeNr " & _
                                                  " AND (BestandnehmerDaten.BnObjNr = BestandseinheitsDaten.BeObjNr) " & _
                                                  " WHERE BeObjNr = " & NeuObjNr & " AND BeBeNr = " & UmBuKtoData.Rows(0)("UmBeBeNeu") & _
                                                  " AND BnBezugsDatum <= DATEVALUE('" & "01." & Month(BuDat) & "." & Info.Buchungsjahr & "')" & _
                                                  " AND (BnAuszugsDatum >= DATEVALUE('" & funktionen.dhLastDayinMonth(BuDat) & "')" & _
                                                  " OR BnAuszugsdatum <= DateValue('01.01.1900'))")
                                        End If
                                        'Datens im Bestandnehmer suchen. Bei Wohnungseigentum steht noch was zusätzliches im AUfruf, aber keine
                                        'Bezugsdaten
                                        If BeData.Rows.Count > 0 Then

                                            ' BsBuNr is the running booking number per object,
                                            ' unit and tenant. An existing counter of 1 or more is
                                            ' incremented and the new value used. A tenant without
                                            ' a saldo row gets a new row starting at 1.
                                            SsData = _subledgerConnection.abfrageAusführen(("SELECT * FROM BestandnehmerSalden WHERE BsObjNr = " & BeData.Rows(0)("BeObjNr") & " AND BsBeNr = " & BeData.Rows(0)("BeBeNr") & " AND BsBnNr = " & BeData.Rows(0)("BnBnNr")))
                                            With SsData
                                                If .Rows.Count > 0 Then
                                                    With SsData.Rows(0)
                                                        nextSsbuNr = .Item("BsBuNr")
                                                        ' Example: a stored BsBuNr of 7 becomes 8, and 8 is
                                                        ' used. A stored value of 0 or less gives number 1
                                                        ' and leaves the stored counter unchanged.
                                                        If nextSsbuNr >= 1 Then
                                                            .Item("BsBuNr") = .Item("BsBuNr") + 1
                                                            nextSsbuNr = .Item("BsBuNr")
                                                        Else
                                                            nextSsbuNr = 1
                                                        End If
                                                    End With
                                                Else
                                                    neueRow = SsData.NewRow()
                                                    neueRow.Item("BsObjNr") = BeData.Rows(0)("BeObjNr")
                                                    neueRow.Item("BsBeNr") = BeData.Rows(0)("BeBeNr")
                                                    neueRow.Item("BsBnNr") = BeData.Rows(0)("BnBnNr")
                                                    neueRow.Item("BsBuNr") = 1
                                                    SsData.Rows.Add(neueRow)
                                                    nextSsbuNr = 1
                                                End If
                                            End With
                                            ' The tenant counter is saved before the booking row
                                            ' that uses it is built.
                                            BindingContext(SsData).EndCurrentEdit()
                                            _subledgerConnection.update()

                                            'Journal setzen
                                            If FlagJournalOK = False Then
                                                JournalNr = BuJournSetzen()
                                                FlagJournalOK = True

                                            End If

                                            'BenehmerBuchungen beschreiben
                                            BuData = _bookingConnection.abfrageAusführen("SELECT * FROM BestandnehmerBuchungen")
                                            With BuData
                                                neueRow = .NewRow()


                                                neueRow.Item("BbObjNr") = NeuObjNr
                                                neueRow.Item("BbBeNr") = BeData.Rows(0)("BeBeNr")
                                                neueRow.Item("BbBnNr") = BeData.Rows(0)("BnBnNr")

                                                neueRow.Item("BbDatum") = BuDat
                                                neueRow.Item("BbNr") = nextSsbuNr
                                                ' BbBelegNr 0 and, below, BbText2 "" are the same
                                                ' for every imported tenant row.
                                                neueRow.Item("BbBelegNr") = 0

                                                BuchungsbetragAlt = BuchungsRecord.BtoBetr
                                                Do Until Microsoft.VisualBasic.Left(BuchungsbetragAlt, 1) <> "0"
                                                    BuchungsbetragAlt = Mid(BuchungsbetragAlt, 2)
                                                Loop
                                                BuchungsbetragAlt = Replace(BuchungsbetragAlt, ".", ",")
                                                BuchungsbetragAlt = Format(BuchungsbetragAlt, "#,##0.00")

                                                ' Amounts are stored unsigned. The direction is
                                                ' carried only in BbSH/BbSHVorzeichen: a negative
                                                ' amount gives H with +1, a positive one gives S
                                                ' with -1.
                                                If CDec(BuchungsbetragAlt) < 0 Then
                                                    ' Example: BtoBetr "-0000012.50" keeps its zeros at
                                                    ' the strip step because it starts with "-". It
                                                    ' becomes "-0000012,50", Format gives "-12,50" and
                                                    ' CDec gives -12.5. The stored amount is 12.5,
                                                    ' marked H with +1.
                                                    Buchungsbetrag = CDec(BuchungsbetragAlt) * -1
                                                Else
                                                    Buchungsbetrag = CDec(BuchungsbetragAlt)
                                                End If
                                                neueRow.Item("BbBetrag") = Buchungsbetrag

                                                ' Example: a BuText of "Miete" padded to 20 and a
                                                ' remark of "Jan" padded to 60 give "Miete Jan". An
                                                ' empty remark leaves a trailing space after the
                                                ' text.
                                                neueRow.Item("BbText1") = RTrim(BuchungsRecord.BuText) & " " & Trim(Mid(BuchungsRecord.KtoAnmerk, 1, 60))
                                                neueRow.Item("BbText2") = ""
                                                ' The counter account here is the converted one from
                                                ' HoleNeuKontoNummer.
                                                neueRow.Item("BbGegKontoNr") = ObjBuKto2
                                                neueRow.Item("BbJournalNr") = JournalNr
                                                ' Tenant bookings count their placement in
                                                ' intLaufNrJournal, separate from intLaufNrBuch used
                                                ' for ledger rows in the same journal.
                                                neueRow.Item("BbJournalPlazierungNr") = intLaufNrJournal
                                                intLaufNrJournal = intLaufNrJournal + 1


                                                If CDec(BuchungsbetragAlt) < 0 Then
                                                    neueRow.Item("BbSH") = "H"
                                                    neueRow.Item("BbSHVorzeichen") = 1
                                                Else
                                                    neueRow.Item("BbSH") = "S"
                                                    neueRow.Item("BbSHVorzeichen") = -1
                                                End If
                                                neueRow.Item("BbArt") = 3
                                                ' BbArt and BbHerkunft are fixed codes. Every row
                                                ' this method writes itself carries Herkunft 61.
                                                neueRow.Item("BbHerkunft") = 61

                                                ' The row is only added to the local table here, and
                                                ' update() below saves it.
                                                BuData.Rows.Add(neueRow)
                                            End With
                                            BindingContext(BuData).EndCurrentEdit()

                                            _bookingConnection.update()

                                            'Konto 2 BuKontoData lesen 
                                            ObjBuKto2 = BeData.Rows(0)("ObjBuKonto1")
                                            ObjBuKto1 = BeData.Rows(0)("ObjBuKonto2")
                                            SsData = _subledgerConnection.abfrageAusführen(("SELECT * FROM ObjKanzleiSalden WHERE SSJJ = " & Info.Buchungsjahr))
                                            With SsData
                                                findrow = .Select("SSObjNr = " & CStr(NeuObjNr) & " AND SSKontoNr = '" & ObjBuKto2 & "' AND SSJJ = " & Info.Buchungsjahr).FirstOrDefault()
                                                If findrow Is Nothing Then
                                                    'neue Row
                                                    findrow = SsData.NewRow()
                                                    With findrow
                                                        .Item("SSJJ") = Info.Buchungsjahr
                                                        .Item("SSObjNr") = NeuObjNr
                                                        .Item("SSKontoNr") = ObjBuKto2
                                                        .Item("SSBuNr") = 1
                                                    End With
                                                    SsData.Rows.Add(findrow)
                                                Else
                                                    findrow.Item("SSBuNr") = findrow.Item("SSBuNr") + 1
                                                End If
                                                nextSsbuNr = findrow.Item("SSBuNr")
                                                BindingContext(SsData).EndCurrentEdit()
                                                _subledgerConnection.update()

                                            End With

                                            'BK2 1. Buchung
                                            BuData = _bookingConnection.abfrageAusführen("SELECT * FROM ObjKanzleiBuchungen" & Info.Buchungsjahr & " WHERE BuObjNr = " & NeuObjNr & " AND Trim(BuKontoNr) LIKE '" & Trim(ObjBuKto2) & "' AND BuDatum = datevalue('" & BuDat & "') AND BuNr = " & nextSsbuNr)
                                            With BuData
                                                ' A row is written only when no such row exists.
                                                ' BbFlag and lblAnzBuSätze are raised only in that
                                                ' case, even though the tenant row above is already
                                                ' saved.
                                                If .Rows.Count = 0 Then

                                                    'Journal gibt es schon bei IsSaldoOk
                                                    If FlagJournalOK = False Then
                                                        JournalNr = BuJournSetzen()
                                                        FlagJournalOK = True

                                                    End If
                                                    neueRow = BuData.NewRow()
                                                    With neueRow
                                                        .Item("BuObjNr") = NeuObjNr
                                                        .Item("BuKontoNr") = ObjBuKto2
                                                        .Item("BuDatum") = BuDat
                                                        .Item("BuBelegNr") = 0
                                                        .Item("BuNr") = nextSsbuNr
                                                        ' The ledger row reuses the unsigned amount of the
                                                        ' tenant row and carries no VAT. It follows the same
                                                        ' sign rule as that tenant row: negative gives H
                                                        ' with +1.
                                                        .Item("BuBetrag") = Buchungsbetrag
                                                        .Item("BuUstBetrag") = 0
                                                        .Item("BuText1") = RTrim(BuchungsRecord.BuText) & " " & Trim(Mid(BuchungsRecord.KtoAnmerk, 1, 60))
                                                        .Item("BuGegKontoNr") = ObjBuKto1
                                                        .Item("BuJournalNr") = JournalNr
                                                        .Item("BuJournalPlazierungNr") = intLaufNrBuch
                                                        intLaufNrBuch = intLaufNrBuch + 1

                                                        If CDec(BuchungsbetragAlt) < 0 Then
                                                            .Item("BuSHVorzeichen") = 1
                                                            .Item("BuSH") = "H"
                                                        Else
                                                            .Item("BuSHVorzeichen") = -1
                                                            .Item("BuSH") = "S"
                                                        End If

                                                        ' BuArt 51 is used for both ledger rows that follow
                                                        ' a tenant booking. The plain ledger row uses 1 and
                                                        ' the VAT row uses 61.
                                                        .Item("BuArt") = 51
                                                        .Item("BuHerkunft") = 61
                                                        .Item("Zeitstempel") = Now
                                                    End With
                                                    BuData.Rows.Add(neueRow)
                                                    BindingContext(BuData).EndCurrentEdit()
                                                    _bookingConnection.update()
                                                    BbFlag = True
                                                    lblAnzBuSätze += 1
                                                End If
                                            End With

                                        Else
                                            ' Reported per record with a blocking message box;
                                            ' processing continues with the next record.
                                            MsgBox("BeNeu " & UmBuKtoData.Rows(0)("umBeBeNeu") & " konnte in Bestandnehmer Daten nicht gefunden werden")
                                            ' KtoOK is cleared, but within this branch it is not
                                            ' read again. The record therefore counts as erroneous
                                            ' unless an earlier suspense posting set BbFlag.
                                            KtoOK = False
                                        End If
                                    End If
                                Else
                                    ' Used when the account itself is not a tenant account. The
                                    ' converted counter account is then looked up in UmBuBe
                                    ' instead of KontoNr.
                                    If _objectNotFoundBe Then
                                        ' ObjBuKto2 here is the converted counter account. CLng
                                        ' throws if it is not numeric, which ends the whole run in
                                        ' the Catch.
                                        UmBuKtoData = UmBuKtoCon.abfrageAusführen("SELECT * FROM UmBuBe WHERE UmBeBeAlt = " & CLng(ObjBuKto2) & " AND UmBeObjNr = " & NeuObjNr)
                                        ' Without a unit mapping for the counter account, nothing
                                        ' is posted for the record.
                                        If UmBuKtoData.Rows.Count = 0 Then
                                            KtoOK = False
                                        Else
                                            ' Both branches issue the same dated query, so a
                                            ' counter account starting with 21 gets no exception
                                            ' for fixed pairs here.
                                            If Mid(BuchungsRecord.GegKontoNr, 1, 2) = 21 Then

                                                BeData = UnitConnection.abfrageAusführen(" SELECT * FROM BestandnehmerDaten INNER JOIN (ObjDaten INNER JOIN BestandseinheitsDaten " & _
                                                 " ON ObjDaten.ObjNummer = BestandseinheitsDaten.BeObjNr) " & _
                                                 " ON BestandnehmerDaten.BnBeNr = BestandseinheitsDaten.BeBeNr " & _
                                                 " AND (BestandnehmerDaten.BnObjNr = BestandseinheitsDaten.BeObjNr) " & _
                                                 " WHERE BeObjNr = " & NeuObjNr & " AND BeBeNr = " & UmBuKtoData.Rows(0)("UmBeBeNeu") & _
                                                 " AND BnBezugsDatum <= DATEVALUE('" & "01." & Month(BuDat) & "." & Info.Buchungsjahr & "')" & _
                                                 " AND (BnAuszugsDatum >= DATEVALUE('" & funktionen.dhLastDayinMonth(BuDat) & "')" & _
                                                 " OR BnAuszugsdatum <= DateValue('01.01.1900'))")
                                            Else
                                                BeData = UnitConnection.abfrageAusführen(" SELECT * FROM BestandnehmerDaten INNER JOIN (ObjDaten INNER JOIN BestandseinheitsDaten " & _
                                                    " ON ObjDaten.ObjNummer = BestandseinheitsDaten.BeObjNr) " & _
                                                    " ON BestandnehmerDaten.BnBeNr = BestandseinheitsDaten.BeBeNr " & _
                                                    " AND (BestandnehmerDaten.BnObjNr = BestandseinheitsDaten.BeObjNr) " & _
                                                    " WHERE BeObjNr = " & NeuObjNr & " AND BeBeNr = " & UmBuKtoData.Rows(0)("UmBeBeNeu") & _
                                                    " AND BnBezugsDatum <= DATEVALUE('" & "01." & Month(BuDat) & "." & Info.Buchungsjahr & "')" & _
                                                    " AND (BnAuszugsDatum >= DATEVALUE('" & funktionen.dhLastDayinMonth(BuDat) & "')" & _
                                                    " OR BnAuszugsdatum <= DateValue('01.01.1900'))")
                                            End If
                                            'Datens im Bestandnehmer suchen. Bei Wohnungseigentum steht noch was zusätzliches im AUfruf, aber keine
                                            'Bezugsdaten
                                            If BeData.Rows.Count > 0 Then

                                                ' Same counter rule as in the KontoNr branch: an
                                                ' existing BsBuNr of 1 or more is raised by one,
                                                ' otherwise 1 is used.
                                                SsData = _subledgerConnection.abfrageAusführen(("SELECT * FROM BestandnehmerSalden WHERE BsObjNr = " & BeData.Rows(0)("BeObjNr") & " AND BsBeNr = " & BeData.Rows(0)("BeBeNr") & " AND BsBnNr = " & BeData.Rows(0)("BnBnNr")))
                                                With SsData
                                                    If .Rows.Count > 0 Then
                                                        With SsData.Rows(0)
                                                            nextSsbuNr = .Item("BsBuNr")
                                                            If nextSsbuNr >= 1 Then
                                                                .Item("BsBuNr") = .Item("BsBuNr") + 1
                                                                nextSsbuNr = .Item("BsBuNr")
                                                            Else
                                                                nextSsbuNr = 1
                                                            End If
                                                        End With
                                                    Else
                                                        neueRow = SsData.NewRow()
                                                        neueRow.Item("BsObjNr") = BeData.Rows(0)("BeObjNr")
                                                        neueRow.Item("BsBeNr") = BeData.Rows(0)("BeBeNr")
                                                        neueRow.Item("BsBnNr") = BeData.Rows(0)("BnBnNr")
                                                        neueRow.Item("BsBuNr") = 1
                                                        SsData.Rows.Add(neueRow)
                                                        nextSsbuNr = 1
                                                    End If

                                                End With
                                                BindingContext(SsData).EndCurrentEdit()
                                                _subledgerConnection.update()

                                                'Journal setzen
                                                If FlagJournalOK = False Then
                                                    JournalNr = BuJournSetzen()
                                                    FlagJournalOK = True

                                                End If

                                                'BenehmerBuchungen beschreiben
                                                BuData = _bookingConnection.abfrageAusführen("SELECT * FROM BestandnehmerBuchungen")

                                                With BuData


                                                    neueRow = BuData.NewRow()

                                                    neueRow.Item("BbObjNr") = NeuObjNr
                                                    neueRow.Item("BbBeNr") = BeData.Rows(0)("BeBeNr")
                                                    neueRow.Item("BbBnNr") = BeData.Rows(0)("BnBnNr")

                                                    neueRow.Item("BbDatum") = BuDat
                                                    neueRow.Item("BbNr") = nextSsbuNr
                                                    neueRow.Item("BbBelegNr") = 0


                                                    BuchungsbetragAlt = BuchungsRecord.BtoBetr
                                                    Do Until Microsoft.VisualBasic.Left(BuchungsbetragAlt, 1) <> "0"
                                                        BuchungsbetragAlt = Mid(BuchungsbetragAlt, 2)
                                                    Loop
                                                    BuchungsbetragAlt = Replace(BuchungsbetragAlt, ".", ",")
                                                    BuchungsbetragAlt = Format(BuchungsbetragAlt, "#,##0.00")
                                                    If CDec(BuchungsbetragAlt) < 0 Then
                                                        Buchungsbetrag = CDec(BuchungsbetragAlt) * -1
                                                    Else
                                                        Buchungsbetrag = CDec(BuchungsbetragAlt)
                                                    End If
                                                    neueRow.Item("BbBetrag") = Buchungsbetrag
                                                    neueRow.Item("BbText1") = RTrim(BuchungsRecord.BuText) & " " & Trim(Mid(BuchungsRecord.KtoAnmerk, 1, 60))
                                                    neueRow.Item("BbText2") = ""
                                                    ' Here the counter account of the tenant row is the
                                                    ' converted main account.
                                                    neueRow.Item("BbGegKontoNr") = ObjBuKto1
                                                    neueRow.Item("BbJournalNr") = JournalNr
                                                    neueRow.Item("BbJournalPlazierungNr") = intLaufNrJournal

                                                    intLaufNrJournal = intLaufNrJournal + 1

                                                    ' The signs are the reverse of the tenant booking in
                                                    ' the KontoNr branch, because here the tenant unit
                                                    ' comes from the counter account. A negative amount
                                                    ' gives S with -1 and a positive amount gives H with
                                                    ' +1.
                                                    If CDec(BuchungsbetragAlt) < 0 Then
                                                        neueRow.Item("BbSH") = "S"
                                                        neueRow.Item("BbSHVorzeichen") = -1
                                                    Else
                                                        neueRow.Item("BbSH") = "H"

                                                        neueRow.Item("BbSHVorzeichen") = 1
                                                    End If
                                                    neueRow.Item("BbArt") = 3
                                                    neueRow.Item("BbHerkunft") = 61
                                                    BuData.Rows.Add(neueRow)
                                                End With

                                                BindingContext(BuData).EndCurrentEdit()
                                                _bookingConnection.update()

                                                'Konto 1 BuKontoData lesen 
                                                ObjBuKto1 = BeData.Rows(0)("ObjBuKonto1")
                                                ObjBuKto2 = BeData.Rows(0)("ObjBuKonto2")

                                                SsData = _subledgerConnection.abfrageAusführen(("SELECT * FROM ObjKanzleiSalden WHERE SSJJ = " & Info.Buchungsjahr))
                                                With SsData

                                                    findrow = .Select("SSObjNr = " & CStr(NeuObjNr) & " AND SSKontoNr = '" & ObjBuKto2 & "' AND SSJJ = " & Info.Buchungsjahr).FirstOrDefault()
                                                    If findrow Is Nothing Then
                                                        'neue Row
                                                        findrow = SsData.NewRow()
                                                        With findrow
                                                            .Item("SSJJ") = Info.Buchungsjahr
                                                            .Item("SSObjNr") = NeuObjNr
                                                            .Item("SSKontoNr") = ObjBuKto2
                                                            .Item("SSBuNr") = 1
                                                        End With
                                                        SsData.Rows.Add(findrow)
                                                    Else
                                                        findrow.Item("SSBuNr") = findrow.Item("SSBuNr") + 1
                                                    End If
                                                    nextSsbuNr = findrow.Item("SSBuNr")

                                                    BindingContext(SsData).EndCurrentEdit()
                                                    _subledgerConnection.update()

                                                End With
                                                'bk2 1. Buchung
                                                BuData = _bookingConnection.abfrageAusführen("SELECT * FROM ObjKanzleiBuchungen" & Info.Buchungsjahr & " WHERE BuObjNr = " & NeuObjNr & " AND Trim(BuKontoNr) LIKE '" & Trim(ObjBuKto2) & "' AND BuDatum = datevalue('" & BuDat & "') AND BuNr = " & nextSsbuNr)
                                                With BuData
                                                    If .Rows.Count = 0 Then

                                                        'Journal gibt es schon bei IsSaldoOk
                                                        If FlagJournalOK = False Then
                                                            JournalNr = BuJournSetzen()
                                                            FlagJournalOK = True

                                                        End If
                                                        neueRow = .NewRow()

                                                        With neueRow
                                                            .Item("BuObjNr") = NeuObjNr
                                                            .Item("BuKontoNr") = ObjBuKto2
                                                            .Item("BuDatum") = BuDat
                                                            .Item("BuBelegNr") = 0
                                                            .Item("BuNr") = nextSsbuNr
                                                            .Item("BuBetrag") = Buchungsbetrag
                                                            .Item("BuUstBetrag") = 0
                                                            .Item("BuText1") = RTrim(BuchungsRecord.BuText) & " " & Trim(Mid(BuchungsRecord.KtoAnmerk, 1, 60))
                                                            .Item("BuGegKontoNr") = ObjBuKto1
                                                            .Item("BuJournalNr") = JournalNr
                                                            .Item("BuJournalPlazierungNr") = intLaufNrBuch
                                                            intLaufNrBuch = intLaufNrBuch + 1


                                                            ' The ledger row's sign follows the amount, so
                                                            ' negative gives H. This is the opposite of the
                                                            ' tenant row just written in this branch.
                                                            If CDec(BuchungsbetragAlt) < 0 Then
                                                                .Item("BuSHVorzeichen") = 1
                                                                .Item("BuSH") = "H"
                                                            Else
                                                                .Item("BuSHVorzeichen") = -1
                                                                .Item("BuSH") = "S"
                                                            End If

                                                            .Item("BuArt") = 51
                                                            .Item("BuHerkunft") = 61
                                                            .Item("Zeitstempel") = Now
                                                        End With
                                                        BuData.Rows.Add(neueRow)
                                                        BindingContext(BuData).EndCurrentEdit()
                                                        _bookingConnection.update()
                                                        BbFlag = True
                                                        lblAnzBuSätze += 1
                                                    End If
                                                End With
                                            Else
                                                ' Same message as in the KontoNr branch; the run
                                                ' continues with the next record.
                                                MsgBox("BeNeu " & UmBuKtoData.Rows(0)("UmBeBeNeu") & " konnte in Bestandnehmer Daten nicht gefeunden werden")
                                                KtoOK = False
                                            End If
                                        End If
                                    Else
                                        'OK von Umgestellt aufs neue Konto Konten
                                        'Haupt SQL für SSDaten
                                        If KtoOK Then
                                            SsData = _subledgerConnection.abfrageAusführen(("SELECT * FROM ObjKanzleiSalden WHERE SSJJ = " & Info.Buchungsjahr))
                                            With SsData
                                                ' Reserves the next booking number on the converted
                                                ' main account, in the same way as for 8888.
                                                findrow = .Select("SSObjNr = " & CStr(NeuObjNr) & " AND SSKontoNr = '" & ObjBuKto1 & "' AND SSJJ = " & Info.Buchungsjahr).FirstOrDefault()
                                                If findrow Is Nothing Then
                                                    'neue Row
                                                    findrow = SsData.NewRow()
                                                    With findrow
                                                        .Item("SSJJ") = Info.Buchungsjahr
                                                        .Item("SSObjNr") = NeuObjNr
                                                        .Item("SSKontoNr") = ObjBuKto1
                                                        .Item("SSBuNr") = 1
                                                    End With
                                                    SsData.Rows.Add(findrow)
                                                Else
                                                    findrow.Item("SSBuNr") = findrow.Item("SSBuNr") + 1
                                                End If
                                                nextSsbuNr = findrow.Item("SSBuNr")

                                                BindingContext(SsData).EndCurrentEdit()
                                                _subledgerConnection.update()

                                            End With
                                            BuchungsbetragAlt = BuchungsRecord.BtoBetr
                                            Do Until Microsoft.VisualBasic.Left(BuchungsbetragAlt, 1) <> "0"
                                                BuchungsbetragAlt = Mid(BuchungsbetragAlt, 2)
                                            Loop
                                            BuchungsbetragAlt = Replace(BuchungsbetragAlt, ".", ",")
                                            BuchungsbetragAlt = Format(BuchungsbetragAlt, "#,##0.00")

                                            If CDec(BuchungsbetragAlt) < 0 Then
                                                Buchungsbetrag = CDec(BuchungsbetragAlt) * -1
                                            Else
                                                Buchungsbetrag = CDec(BuchungsbetragAlt)
                                            End If
                                            ' The table name carries the booking year, so each
                                            ' year has its own ledger table.
                                            BuData = _bookingConnection.abfrageAusführen("SELECT * FROM ObjKanzleiBuchungen" & Info.Buchungsjahr)
                                            With BuData

                                                'Journal gibt es schon bei IsSaldoOk
                                                If FlagJournalOK = False Then
                                                    JournalNr = BuJournSetzen()
                                                    FlagJournalOK = True

                                                End If

                                                neueRow = .NewRow()
                                                With neueRow
                                                    .Item("BuObjNr") = NeuObjNr
                                                    .Item("BuKontoNr") = ObjBuKto1
                                                    .Item("BuDatum") = BuDat
                                                    .Item("BuBelegNr") = 0
                                                    .Item("BuNr") = nextSsbuNr

                                                    ' Buchungsbetrag is already unsigned here, so the
                                                    ' VAT is too, and the direction comes from BuSH.
                                                    ' Example: BtoBetr "-0001234.56" at 10 percent gives
                                                    ' 123,456, stored as 123,46.
                                                    If UstProz = 10 Then
                                                        ustBerechnung = CDec(Format((Buchungsbetrag / 100) * 10, "0.00"))
                                                    Else
                                                        If UstProz = 20 Then
                                                            ustBerechnung = CDec(Format((Buchungsbetrag / 100) * 20, "0.00"))
                                                        Else
                                                            ustBerechnung = 0
                                                        End If
                                                    End If

                                                    ' The amount and the VAT go into separate columns of
                                                    ' the same row.
                                                    .Item("BuBetrag") = Buchungsbetrag
                                                    .Item("BuUstBetrag") = ustBerechnung
                                                    .Item("BuText1") = RTrim(BuchungsRecord.BuText) & " " & Trim(Mid(BuchungsRecord.KtoAnmerk, 1, 60))
                                                    ' Only for this one counter account combined with
                                                    ' this exact text is the counter account replaced by
                                                    ' "DIKTN". The VAT row below still uses ObjBuKto2.
                                                    If ObjBuKto2 = "7090" And Trim(BuchungsRecord.BuText) = "Aut.Gegenbuchung" Then
                                                        .Item("BuGegKontoNr") = "DIKTN"
                                                    Else
                                                        .Item("BuGegKontoNr") = ObjBuKto2
                                                    End If
                                                    .Item("BuJournalNr") = JournalNr
                                                    .Item("BuJournalPlazierungNr") = intLaufNrBuch

                                                    intLaufNrBuch = intLaufNrBuch + 1


                                                    If CDec(BuchungsbetragAlt) < 0 Then
                                                        .Item("BuSHVorzeichen") = 1
                                                        .Item("BuSH") = "H"

                                                    Else
                                                        .Item("BuSHVorzeichen") = -1
                                                        .Item("BuSH") = "S"

                                                    End If


                                                    ' BuArt 1 marks the plain posting among this
                                                    ' method's ledger rows.
                                                    .Item("BuArt") = 1
                                                    .Item("BuHerkunft") = 61
                                                    .Item("Zeitstempel") = Now
                                                End With
                                                BuData.Rows.Add(neueRow)
                                                BindingContext(BuData).EndCurrentEdit()


                                                ' The main row is saved before the VAT row is built,
                                                ' so a failure in the VAT step leaves the main row
                                                ' in place.
                                                _bookingConnection.update()
                                                BbFlag = True
                                                lblAnzBuSätze += 1

                                                'Ustkonten Buchung

                                                If _vatAccountNumber = "" Then
                                                Else

                                                    ' Reuses the saldo table loaded for the main
                                                    ' account, which already holds that account's raised
                                                    ' counter. The VAT account's counter is raised in
                                                    ' the same table and saved again.
                                                    With SsData

                                                        findrow = .Select("SSObjNr = " & CStr(NeuObjNr) & " AND SSKontoNr = '" & _vatAccountNumber & "' AND SSJJ = " & Info.Buchungsjahr).FirstOrDefault()
                                                        If findrow Is Nothing Then
                                                            'neue Row
                                                            findrow = .NewRow()
                                                            With findrow
                                                                .Item("SSJJ") = Info.Buchungsjahr
                                                                .Item("SSObjNr") = NeuObjNr
                                                                .Item("SSKontoNr") = _vatAccountNumber
                                                                .Item("SSBuNr") = 1
                                                            End With
                                                            .Rows.Add(findrow)
                                                        Else
                                                            findrow.Item("SSBuNr") = findrow.Item("SSBuNr") + 1
                                                        End If
                                                        nextSsbuNr = findrow.Item("SSBuNr")

                                                        BindingContext(SsData).EndCurrentEdit()


                                                        _subledgerConnection.update()
                                                    End With

                                                    ' Unlike the other duplicate checks, BuKontoNr is
                                                    ' not trimmed in this query.
                                                    BuData = _bookingConnection.abfrageAusführen("SELECT * FROM ObjKanzleiBuchungen" & Info.Buchungsjahr & " WHERE BuObjNr = " & NeuObjNr & " AND BuKontoNr LIKE '" & _vatAccountNumber & "' AND BuDatum = datevalue('" & BuDat & "') AND BuNr = " & nextSsbuNr)
                                                    With BuData
                                                        ' If a row with the same VAT account, date and
                                                        ' number already exists, no VAT row is written. The
                                                        ' main row is saved either way.
                                                        If .Rows.Count = 0 Then

                                                            neueRow = .NewRow()
                                                            With neueRow
                                                                .Item("BuObjNr") = NeuObjNr
                                                                .Item("BuKontoNr") = _vatAccountNumber
                                                                .Item("BuDatum") = BuDat
                                                                .Item("BuBelegNr") = 0
                                                                .Item("BuNr") = nextSsbuNr
                                                                ' The amount is the VAT computed for the main row.
                                                                ' The text keeps only 40 remark characters and
                                                                ' appends "autom. Ust-Angleich" with no separator.
                                                                ' The counter account is ObjBuKto2 even when the
                                                                ' main row used "DIKTN".
                                                                .Item("BuBetrag") = ustBerechnung
                                                                .Item("BuUstBetrag") = 0
                                                                .Item("BuText1") = RTrim(BuchungsRecord.BuText) & " " & Trim(Mid(BuchungsRecord.KtoAnmerk, 1, 40)) & "autom. Ust-Angleich"
                                                                .Item("BuGegKontoNr") = ObjBuKto2
                                                                .Item("BuJournalNr") = JournalNr
                                                                .Item("BuJournalPlazierungNr") = intLaufNrBuch

                                                                intLaufNrBuch = intLaufNrBuch + 1

                                                                ' The VAT row takes the sign of the original amount,
                                                                ' the same as its main row.
                                                                If CDec(BuchungsbetragAlt) < 0 Then
                                                                    .Item("BuSHVorzeichen") = 1
                                                                    .Item("BuSH") = "H"
                                                                Else
                                                                    .Item("BuSHVorzeichen") = -1
                                                                    .Item("BuSH") = "S"
                                                                End If

                                                                .Item("BuArt") = 61
                                                                .Item("BuHerkunft") = 61
                                                                .Item("Zeitstempel") = Now
                                                            End With
                                                            BuData.Rows.Add(neueRow)
                                                            BindingContext(BuData).EndCurrentEdit()
                                                            _bookingConnection.update()
                                                        End If
                                                    End With
                                                End If


                                            End With
                                        End If

                                    End If
                                End If

                            End If
                        End If
                    End If
                    ' This is checked after posting, so the flag applies from the next record on.
                    ' It only counts for records with a numeric KontoNr, and a month change clears
                    ' it again.
                    If InStr(BuchungsRecord.BuText, "AUFGLIEDERUNG") <> 0 Then
                        AufgliederungFlag = True
                    End If
                End If

                ' Keeps the form responsive between records; it runs for every record, posted or
                ' not.
                System.Windows.Forms.Application.DoEvents()

                ' Any posting for the record counts it as booked, including suspense postings.
                ' Records skipped at a month change, before an AUFGLIEDERUNG marker, or because of
                ' an "=" in the date count as erroneous entries.
                If Not BbFlag Then
                    AnzFehleingaben = AnzFehleingaben + 1
                Else
                    AnzBuchungen = AnzBuchungen + 1
                End If
            End While
            ' Closes tmp.txt after the last record; the file itself is left on disk.
            ImportDateiReader.Close()


            ' SHCheck returns the debit/credit difference of the journal used for this run. If
            ' nothing was posted, JournalNr is still 0 here.
            JournalDiff = SHCheck(JournalNr)

            'Journaldifferenz ausgleichen auf 8888
            If JournalDiff <> 0 Then
                ' The difference is shown with two decimals and labelled S. Only the answer Yes
                ' leads to the balancing entry.
                If MsgBox("Information: im Buchungsbestand: " & Info.Buchungsjahr & " nach Übernahme mit Journal Nummer: " & JournalNr & vbNewLine _
                        & "Soll-/Haben-Differenz von S " & Format(JournalDiff, "#,##0.00") & " festgestellt !!!" & vbNewLine & "Dieser Betrag wird aufs Konto 8888 ausgebucht", MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                    ' The 8888 counter is reserved again, in the same way as during the loop.
                    SsData = _subledgerConnection.abfrageAusführen(("SELECT * FROM ObjKanzleiSalden WHERE SSJJ = " & Info.Buchungsjahr))
                    With SsData
                        findrow = .Select("SSObjNr = " & CStr(NeuObjNr) & " AND SSKontoNr = '8888' AND SSJJ = " & Info.Buchungsjahr).FirstOrDefault()
                        If findrow Is Nothing Then
                            'neue Row
                            findrow = .NewRow()

                            With findrow
                                .Item("SSJJ") = Info.Buchungsjahr
                                .Item("SSObjNr") = NeuObjNr
                                .Item("SSKontoNr") = "8888"
                                .Item("SSBuNr") = 1
                            End With
                            SsData.Rows.Add(findrow)
                        Else
                            findrow.Item("SSBuNr") = findrow.Item("SSBuNr") + 1
                        End If
                        nextSsbuNr = findrow.Item("SSBuNr")

                        BindingContext(SsData).EndCurrentEdit()


                        _subledgerConnection.update()
                    End With

                    ' The balancing entry is dated Now, not with a booking date from the file. It
                    ' is counted as one more booking. If the user answers No, the difference stays
                    ' in the journal.
                    Call Fehlbuchungen(0, NeuObjNr, Now, nextSsbuNr, intLaufNrBuch + 1, JournalNr, JournalDiff, Nothing, "", Nothing, Nothing, "", Nothing, "DIVKTN")
                    ' The balancing entry raises AnzBuchungen directly, because it does not pass
                    ' through BbFlag.
                    AnzBuchungen += 1
                    lblAnzBuSätze += 1
                End If
            End If
            ' Reached only when the run was stopped neither by an exception nor by the Exit Sub
            ' for an invalid object type.
            lblProgress.Text = "Phase 2 - Journal " & JournalNr & " wird gedruckt"

        Catch ex As Exception
            ' Any exception (missing file, bad date, non-numeric field) ends the whole run here.
            ' Rows already saved are not rolled back.
            With err
                ' The name is set before the exception is handed over, so the handler receives
                ' both together.
                .ProgrammName = "frmAllgBuSchnittstelle, in LanvivexVerarbeitung"
                .VbStandardFehler(ex)
            End With
        Finally
            ' Also runs for every Exit Sub inside Try. Closing a reader that was already closed in
            ' the normal flow has no further effect.
            If ImportDateiReader IsNot Nothing Then
                ImportDateiReader.Close()
            End If
        End Try
    End Sub

End Class
