Imports quariRa.funktionen

Partial Public Class frmAllgBuSchnittstelle
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Exports the selected bookings into the file named in inpFileName and fills ÜbergabeTabelle
    ''' with the totals. The result is True only when the end of the Try block is reached. Every
    ''' Return 0 (0 converts to False), the Exit Function at 1303 and the Catch all leave it False.
    ''' With the SAP flag and format 2 or 3, the bookings are first condensed into the BuDataPVA
    ''' work table and the records are written from that table. In every other case each selected
    ''' booking becomes one record. Run numbers are stamped and the export date is stored only when
    ''' EchtDurchführen is set.
    ''' </summary>
    Private Function ExportVerarbeitung() As Boolean

        ' Numbers the rows added to BuDataPVA in this call. As a local it starts again at 0 on
        ' every run. It is raised in three places: the main row, the duplicate row and the VAT
        ' row.
        Dim SatzZähler As Long
        ' w, wKz and UstKz are per-booking flags of the first phase. w records whether the
        ' booking's net amount was negative and decides the side of new rows and of the duplicate.
        ' wKz marks the four accounts whose row carries only VAT. UstKz asks for a separate VAT
        ' row. All three live for the whole method and are cleared together at the end of each
        ' booking, so every booking starts with them False.
        Dim w As Boolean
        Dim wKz As Boolean
        Dim UstKz As Boolean
        ' Holds the side of the row that took the booking's net amount. The VAT row of the same
        ' booking is matched and written on this side. It is not reset per booking, but every path
        ' that can set UstKz also sets this value before the VAT step reads it.
        Dim ObjStapelBuchungsart As String
        ' Target account for the duplicate and for the VAT row. The duplicate step sets it to the
        ' object's ObjBuKonto1 or to 261102. The VAT step may replace it with 261102 or 261103,
        ' depending on the account's VAT rate. When neither step replaces it, the value from the
        ' last assignment stays.
        Dim ErsterObjNr As String
        ' Text that a VAT row is matched on and written with. Only the rate 10 and rate 20 cases
        ' of the VAT step assign it.
        Dim VerdichtetKtoText As String
        ' Area and cost centre of the current object. The cost-centre lookups fill them, and the
        ' duplicate and VAT rows copy them into BuGbereich and BuKostenstelle. They are not
        ' cleared between bookings.
        Dim VerGrundstück As String
        Dim VerKostenstellr As Long
        ' VerdichtZeilenUstBetrag holds the absolute VAT of the booking for gross duplicates. It
        ' is cleared before the listed-account check and again after each booking, so a booking
        ' without VAT adds 0 to its duplicate. VerdichtSumme and VerdichtZeilenBetrag hold the
        ' object sums and are cleared only at that first point.
        Dim VerdichtZeilenUstBetrag As Decimal
        Dim VerdichtSumme As Decimal
        Dim VerdichtZeilenBetrag As Decimal
        Dim verdichtkonto As Boolean
        ' akt is the next free slot in aZeiger, and akt2 is the slot where the current object was
        ' found. akt starts at 0 and never goes down during the run, so the scan over aZeiger
        ' grows with every listed-account booking.
        Dim akt As Long
        Dim akt2 As Long
        Dim verdichtet As Boolean
        ' True when the main amount went into an existing BuDataPVA row instead of a new one. It
        ' then decides that ObjStapelBuchungsart is read from that row and that no row is added.
        ' It is cleared after each booking.
        Dim verdichtObj As Boolean
        Dim PvaSumme As Decimal
        Dim PvaUstSumme As Decimal
        ' Work row reused for every row the first phase adds to BuDataPVA: main, duplicate and VAT
        ' rows. At the end it also takes the single summary row of ÜbergabeTabelle.
        Dim RDr2 As DataRow
        ' Running totals for the netting of one group in the second phase. They start at 0 and are
        ' cleared after every row of mySubDTable, so each kept row sums only its own group.
        Dim netto As Decimal
        Dim ust As Decimal
        ' Key of the group whose first row was last kept during netting. It holds 261102 or 261103
        ' for those collecting accounts and the area for accounts below 800000. A row is deleted
        ' when its key equals the one kept just before it, which works only because the netting
        ' table is sorted so that each group's rows are adjacent.
        Dim sapGbereich As Long
        ' True for a row that is deleted, or left untouched as a VAT-only duplicate, during
        ' netting. Such a row gets no new amounts.
        Dim SatzÜberspringen As Boolean
        ' sapKst and sapKtoGes together key the groups of accounts from 800000 up. Both start at
        ' 0, so the first such row always opens a new group.
        Dim sapKst As Long
        Dim sapKtoGes As Long
        ' Declared outside the Try so the Catch can close it. For a trial run it wraps
        ' Stream.Null, so every Write call below runs but nothing reaches a file.
        Dim streamWriter As System.IO.StreamWriter = Nothing

        Try
            ' Counts the rows handled by the output loops: each work-table row in the condensing
            ' branch, and each booking otherwise. It is set to 0 before either loop starts, and
            ' its final value is handed back through lblAnzBuSätze.
            Dim l As Long
            ' Holds an amount as text before it goes into a record field. The same variable serves
            ' the net amount and then the VAT in turn.
            Dim OpBetrag As String
            ' BuZeile is the record built for each output row, and VorlageZeile supplies its fixed
            ' fields. hv7Buchungszeile and sapBuchungszeile hold the same data converted to the
            ' HV7 and SAP layouts.
            Dim BuZeile As BuchungsRecord
            Dim hv7Buchungszeile As HV7BuchungsRecord
            Dim VorlageZeile As BuchungsRecord
            Dim sapBuchungszeile As SAPBuchungsRecord
            ' Set to 1 before each SAP conversion. The SAP record is written only while it is 1.
            Dim ID1stellen As Integer
            Dim SAPKto As String
            ' Five-character row number for BuSatzz, rebuilt each time SatzZähler rises.
            Dim SatzNr As String
            Dim x As String = ""
            Dim provByp As Boolean
            Dim VerdichtetKz As String = ""
            Dim iPos As Integer
            ' aZeiger holds the object numbers already condensed for the six listed accounts, and
            ' akt is the next slot to fill. akt grows by one for every booking on those accounts,
            ' not once per object, so slots can stay 0. The array starts with 101 slots (0 to 100)
            ' and is enlarged whenever akt passes its end.
            Dim aZeiger(100) As Long

            ÜbergabeTabelle = New DataTable("Exportübersicht")

            ÜbergabeTabelleDetail = New DataTable("ExportDetail")

            ÜbergabeTabelle.Columns.Add("NettosummeSoll")
            ÜbergabeTabelle.Columns.Add("NettosummeHaben")
            ÜbergabeTabelle.Columns.Add("BruttosummeSoll")
            ÜbergabeTabelle.Columns.Add("BruttosummeHaben")

            ÜbergabeTabelleDetail.Columns.Add("ID")
            ÜbergabeTabelleDetail.Columns.Add("Datum")
            ÜbergabeTabelleDetail.Columns.Add("ObjNr")
            ÜbergabeTabelleDetail.Columns.Add("Konto")
            ÜbergabeTabelleDetail.Columns.Add("Beleg")
            ÜbergabeTabelleDetail.Columns.Add("BuNr")
            ÜbergabeTabelleDetail.Columns.Add("Brutto")
            ÜbergabeTabelleDetail.Columns.Add("SH")
            ÜbergabeTabelleDetail.Columns.Add("Netto")
            ÜbergabeTabelleDetail.Columns.Add("Ust")
            ÜbergabeTabelleDetail.Columns.Add("Text")
            ÜbergabeTabelleDetail.Columns.Add("GegenKonto")

            Dim herkunftProvision As Boolean
            ' ZeilenBetrag and ZeilenUstBetrag hold the absolute net and VAT of a booking while it
            ' is merged into an existing row in the verdichtkz loop.
            Dim ZeilenBetrag As Decimal
            Dim ZeilenUstBetrag As Decimal

            ' Template for every output record. The fields set here (line-break filler, text
            ' number "000", five-space reserve) are the same in all records; the rest is filled
            ' per row.
            VorlageZeile = New BuchungsRecord
            With VorlageZeile
                .Filler = vbNewLine
                .BuTextNr = "000"
                ' BuTextNr "000" and the five-space Reserve already have the widths the format 0
                ' writer uses (3 and 5), so that writer adds no padding to them.
                .Reserve = Space(5)
            End With

            Dim rc As Boolean = False

            ExportVerarbeitung = False

            ' An empty file name stops the run before any query runs or any file is touched.
            If inpFileName.Text = Nothing Then
                MsgBox("Keine Buchungsdatei zum Export ausgewählt.", MsgBoxStyle.OkOnly, "Export nicht möglich")
                inpFileName.Focus()
                Return 0
            End If
            ' Year of the booking table read and written here. The table name is
            ' ObjKanzleibuchungen followed by this year. The same value goes to BildeSAPKto, to
            ' the account master queries, to ConvertHVWIN32toSAP and to the query for the next run
            ' number.
            Dim DruckJahr As Integer = Info.Buchungsjahr

            ' For the SAP export the booking table year comes from the from-date, not from the
            ' booking year in Info.
            If Info.SAPExport Then

                ' Keeps the booking year for the comparison below before DruckJahr is overwritten
                ' with the year of the from-date.
                tmpVerarbJahr = DruckJahr
                tmpVerarbDatum = inpVonDatum.Text
                ' Mid from position 7 yields the year of a from-date entered as dd.MM.yyyy. Other
                ' text fails the conversion to Integer and ends in the Catch block. A year before
                ' Info.Buchungsjahr is accepted and selects that year's booking table.
                DruckJahr = Mid(tmpVerarbDatum, 7)
                ' A year after Info.Buchungsjahr ends the run with False before anything is read.
                If DruckJahr > tmpVerarbJahr Then
                    MsgBox("Buchungsjahr liegt in der Zukunft...")
                    Return 0
                End If

            End If

            Dim bSummarimSatz As Boolean

            ' lblAnzBuSätze below iMaxBuAusgabeNr means an earlier run is exported again. Its rows
            ' are selected by their stored BuAusgabeNr, and the range fields are not used.
            ' iMaxBuAusgabeNr is the next free run number (see 2779), so equality means a new
            ' export.
            If lblAnzBuSätze < iMaxBuAusgabeNr Then
                ' In a repeated run, format 2 picks the joined query. All other formats read the
                ' run's bookings alone, ordered only by object.
                If optFormat2.Checked Then

                    bSummarimSatz = False
                    ' Format 2 joins the account master of the same year on BuKontoNr = KontoNr,
                    ' so every booking row also carries its account's settings.
                    BuData = _bookingConnection.abfrageAusführen("SELECT * FROM ObjKanzleibuchungen" & DruckJahr & " " & _
                                                    ",ObjKanzleiKontenstamm " & _
                                                    " WHERE BuAusgabeNr = " & lblAnzBuSätze & " AND kontojj=" & _
                                                    DruckJahr & " and BuKontoNr=KontoNr " & _
                                                    " ORDER BY bubelegnr, budatum, bukontonr,bujournalplazierungnr" & _
                                                    ", BuObjNr ")

                Else

                    BuData = _bookingConnection.abfrageAusführen("SELECT * FROM ObjKanzleibuchungen" & DruckJahr & _
                                                " WHERE BuAusgabeNr = " & lblAnzBuSätze & _
                                                " ORDER BY BuObjNr")

                End If
            Else
                ' The date fields are checked before their text goes into datevalue().
                If inpBuchdatumPrüf() = False Then Return 0

                ' The numeric range fields pass through CLng, so only numbers reach the SQL;
                ' non-numeric text raises and ends in the Catch block. Quotes in the text fields
                ' are doubled. Only bookings with BuAusgabeNr = 0, never stamped by a run, are
                ' taken.
                BuData = _bookingConnection.abfrageAusführen("SELECT * FROM ObjKanzleibuchungen" & DruckJahr & _
                                    " WHERE BuObjNr BETWEEN " & CLng(inpVonObjNr.Text) & " AND " & CLng(inpBisObjNr.Text) & _
                                    " AND BuKontoNr BETWEEN '" & Replace(FromAccountNrField.Text, "'", "''") & "' AND '" & Replace(InputToAccountNr.Text, "'", "''") & "'" & _
                                    " AND BuDatum BETWEEN datevalue('" & Replace(inpVonDatum.Text, "'", "''") & "') " & _
                                                    " AND datevalue('" & Replace(inpBisDatum.Text, "'", "''") & "')" & _
                                    " AND BuBelegNr BETWEEN " & CLng(inpVonBelegNr.Text) & " AND " & CLng(inpBisBelegNr.Text) & _
                                    " AND BuAusgabeNr = 0 " & _
                                    " ORDER BY BuObjNr  ")
            End If

            ' With nothing selected the run returns before the file is opened, so an existing file
            ' stays untouched.
            If BuData.Rows.Count = 0 Then
                MsgBox("Keine Datensätze zum Exportieren gefunden.")
                Return 0
            End If

            Dim fs As Integer

            ' Only a real run may touch the target file. The overwrite question and the deletion
            ' here, and the folder creation below, are all skipped when EchtDurchführen is False.
            If EchtDurchführen Then

                rc = True


                rc = False
                ' An existing file is deleted only after the user confirms. Answering No keeps it
                ' and returns False.
                If System.IO.File.Exists(inpFileName.Text) Then
                    ' A No answer keeps the file and ends the run. Any other answer deletes the
                    ' file before the writer creates it again.
                    If MsgBox("Die angegebene Datei existiert bereits. Soll sie überschrieben werden?", vbQuestion + vbYesNo, "Datei bereits vorhanden") = vbNo Then
                        inpFileName.Focus()
                        Return 0
                    Else
                        Kill(inpFileName.Text)
                    End If
                End If

                Dim pc As Boolean = False
                fs = FreeFile()

            End If

            If EchtDurchführen Then
                ' Creates a missing target folder, because the StreamWriter constructor does not
                ' create one. StreamWriter(path) writes UTF-8 without a byte order mark.
                ' Characters such as umlauts therefore take more than one byte, while the padding
                ' below counts characters.
                If Not System.IO.Directory.Exists(System.IO.Path.GetDirectoryName(inpFileName.Text)) Then
                    System.IO.Directory.CreateDirectory(System.IO.Path.GetDirectoryName(inpFileName.Text))
                End If
                streamWriter = New System.IO.StreamWriter(inpFileName.Text)
            Else
                ' With EchtDurchführen False, every record goes to Stream.Null and is discarded.
                ' The record-building code therefore runs the same way in both modes.
                streamWriter = New System.IO.StreamWriter(System.IO.Stream.Null)
            End If

            ImportExportVorbereitung()

            If optFormat2.Checked Then

                ' Only format 2 calls this before the condensing phase. Format 3 enters the same
                ' phase without it.
                WrkTabLöschenEröffnenPVA()


            End If

            ' Condensing runs only for the SAP flag with format 2 or 3. Without it, the Else
            ' branch at 2094 writes one record per booking.
            If Info.SAPExport And (optFormat3.Checked Or optFormat2.Checked) Then

                ' The counter restarts here. It rises once per work-table row in the second phase,
                ' not once per booking.
                l = 0

                lblProgress.Text = "Temporäre Tabelle wird erstellt. Bitte warten"


                ' First phase: every selected booking is folded into BuDataPVA. Each step saves
                ' the table at once, because the next booking reads it again from the database to
                ' find rows to add to.
                For Each BuDZeile As DataRow In BuData.Rows


                    With BuDZeile


                        lblProgress.Text = funktionen.FormatObjBeBn(.Item("BuObjNr"), .Item("BuKontoNr"), 0, "-", 0)
                        ' DoEvents lets the progress label repaint during the long loop. It also
                        ' handles other events of the form while the export runs.
                        System.Windows.Forms.Application.DoEvents()

                        ' Bookings with BuHerkunft 61 stay out of the work table and so out of the
                        ' file; a null BuHerkunft counts as not 61. They still get the run number
                        ' at 2717.
                        If IsDBNull(.Item("BuHerkunft")) = False Then


                            If .Item("BuHerkunft") = 61 Then

                                herkunftProvision = True
                            Else
                                herkunftProvision = False
                            End If

                        Else
                            herkunftProvision = False
                        End If

                        If herkunftProvision = False Then

                            If Info.SAPExport Then

                                If IsDBNull(.Item("BuHerkunft")) = False Then
                                    provByp = False
                                Else
                                    provByp = False
                                End If

                            Else
                                provByp = False
                            End If

                            ' A booking without a contra account (null or blank) also stays out of
                            ' the work table and the file. Like the rest, it is stamped at 2717.
                            If IsDBNull(.Item("BuGegKontoNr")) = False AndAlso Trim(.Item("BuGegKontoNr")) <> "" Then

                                If provByp = False Then

                                    ' SapConnection is pointed at the PVA export path, then the
                                    ' table is read again for each booking, so rows added or
                                    ' summed for earlier bookings are found.
                                    SapConnection.pfad = PVAExportCon.pfad
                                    ExistingSapRows = SapConnection.abfrageAusführen("SELECT * FROM BuDataPVA" & " " & _
                                                                     "ORDER BY BuSapKtoges")

                                    ' Bildung der SAP-Kontogesamteil
                                    SAPKto = BildeSAPKto(.Item("BuObjNr"), .Item("BuKontoNr"), DruckJahr)

                                    ' BildeSAPKto returns "invalid" for a booking it cannot map.
                                    ' Such a booking adds nothing to the work table.
                                    If SAPKto <> "invalid" Then


                                        ' With verdichtkz set, the booking is added to every
                                        ' existing row with the same SAP account, the same
                                        ' effective side and KontoVerdichtKZ "V". It gets its own
                                        ' row only if none matches.
                                        If verdichtkz Then
                                            ' Erster Check ob verdichtbar -> summieren

                                            ' Betrag / Vorzeichen ermitteln und Check statt gegenKto
                                            If .Item("BuBetrag") < 0 Then
                                                ' A negative amount swaps the side: BuSH "H" with
                                                ' BuBetrag -50 counts as "S" 50. A BuSH other than
                                                ' "S" or "H" leaves x as it was set for the previous
                                                ' booking.
                                                Select Case .Item("BuSH")
                                                    Case = "H"
                                                        x = "S"
                                                    Case = "S"
                                                        x = "H"
                                                End Select
                                            Else
                                                x = .Item("BuSH")
                                            End If


                                            ' The loop does not stop at the first match, so the
                                            ' booking is added to each matching row. Amounts are
                                            ' added as absolute values because the side already
                                            ' carries the sign.
                                            For Each RstRow As DataRow In ExistingSapRows.Rows
                                                With RstRow
                                                    ' A row matches only on SAP account, effective side
                                                    ' and the V mark. Date, area and cost centre play no
                                                    ' part in this merge, unlike the lookup used later
                                                    ' when the booking is placed on its own.
                                                    If SAPKto = .Item("BuSapKtoges") And x = .Item("BuSH") And .Item("KontoVerdichtKZ") = "V" Then
                                                        ' berExist is declared outside this method. A merge
                                                        ' here never sets UstKz, so a merged booking gets no
                                                        ' separate VAT row. Its VAT goes straight into the
                                                        ' matching row's BuUstBetrag.
                                                        berExist = True

                                                        ' Eruierung Vorzeichen für Summen
                                                        ' Zeilenbetrag -1 im Falle Credit
                                                        If BuDZeile.Item("BuUstBetrag") <> 0 Then
                                                            If BuDZeile.Item("BuUstBetrag") < 0 Then
                                                                ZeilenUstBetrag = BuDZeile.Item("BuUstBetrag") * -1
                                                                ' PvaUstSumme and PvaSumme collect the absolute
                                                                ' amounts merged here over the whole run.
                                                                PvaUstSumme = PvaUstSumme + ZeilenUstBetrag
                                                                ' Format rounds to two places and adds group
                                                                ' separators in the current culture. The text is
                                                                ' converted back with the same culture for the
                                                                ' addition, so 1234.567 is added as 1234.57. The
                                                                ' same pattern recurs wherever an amount passes
                                                                ' through Format before it is stored.
                                                                .Item("BuUstBetrag") = .Item("BuUstBetrag") + Format(BuDZeile.Item("BuUstBetrag") * -1, "#,##0.00")
                                                            Else
                                                                ZeilenUstBetrag = BuDZeile.Item("BuUstBetrag")
                                                                PvaUstSumme = PvaUstSumme + ZeilenUstBetrag
                                                                .Item("BuUstBetrag") = .Item("BuUstBetrag") + Format(BuDZeile.Item("BuUstBetrag"), "#,##0.00")
                                                            End If
                                                        End If

                                                        ' Verdichtung
                                                        If BuDZeile.Item("BuBetrag") < 0 Then
                                                            ZeilenBetrag = BuDZeile.Item("BuBetrag") * -1
                                                            PvaSumme = PvaSumme + ZeilenBetrag
                                                            .Item("BuSumBetrag") = .Item("BuSumBetrag") + Format(BuDZeile.Item("BuBetrag") * -1, "#,##0.00")
                                                            ' w marks a negative booking amount. Later it
                                                            ' decides the side of a new row (717) and of the
                                                            ' duplicate (839).
                                                            w = True
                                                        Else
                                                            ZeilenBetrag = BuDZeile.Item("BuBetrag")
                                                            PvaSumme = PvaSumme + ZeilenBetrag
                                                            .Item("BuSumBetrag") = .Item("BuSumBetrag") + Format(BuDZeile.Item("BuBetrag"), "#,##0.00")
                                                            w = False
                                                        End If

                                                    End If
                                                End With
                                                System.Windows.Forms.Application.DoEvents()

                                            Next

                                            ' Saves the summed rows before the next booking reads
                                            ' the table again.
                                            Me.BindingContext(ExistingSapRows).EndCurrentEdit()
                                            SapConnection.update()
                                        Else
                                            berExist = False
                                        End If

                                        ' berExist False means no row took the booking, or
                                        ' verdichtkz is off. A row is then built or merged below.
                                        If berExist = False Then

                                            ' The counter rises before the decision at 494 on
                                            ' whether to merge into an existing row. Merged
                                            ' bookings therefore leave gaps in the BuSatzz
                                            ' numbers.
                                            SatzZähler = SatzZähler + 1

                                            ' Left-pads to five digits: 7 gives "00007", 42 gives
                                            ' "00042", 12345 stays "12345". From 100000 on the
                                            ' number has six digits. The five-wide Satzz field at
                                            ' 1930 is not cut, so such an SAP record grows by one
                                            ' character.
                                            If SatzZähler > 9999 Then
                                                SatzNr = SatzZähler
                                            Else
                                                If SatzZähler > 999 Then
                                                    SatzNr = "0" & SatzZähler
                                                Else
                                                    If SatzZähler > 99 Then
                                                        SatzNr = "00" & SatzZähler
                                                    Else
                                                        If SatzZähler > 9 Then
                                                            SatzNr = "000" & SatzZähler
                                                        Else
                                                            SatzNr = "0000" & SatzZähler
                                                        End If
                                                    End If
                                                End If
                                            End If


                                            ' Cleared per booking so the sums of a previous object
                                            ' do not carry over.
                                            VerdichtZeilenUstBetrag = 0
                                            VerdichtSumme = 0
                                            VerdichtZeilenBetrag = 0
                                            verdichtet = False
                                            verdichtkonto = False

                                            ' Die folgenden Konten werden an Objekten verdichtet

                                            If Trim(.Item("BuKontoNr")) = "7074" Or _
                                               Trim(.Item("BuKontoNr")) = "7075" Or _
                                               Trim(.Item("BuKontoNr")) = "7076" Or _
                                               Trim(.Item("BuKontoNr")) = "71025" Or _
                                               Trim(.Item("BuKontoNr")) = "71026" Or _
                                               Trim(.Item("BuKontoNr")) = "71027" Then

                                                ' For the six listed accounts, the first booking of
                                                ' an object is taken together with the sum of all
                                                ' that object's 7075 and 71026 bookings in this
                                                ' selection. Later bookings of the same object are
                                                ' found in aZeiger and add nothing, unless the
                                                ' object has no 71026 booking.
                                                For iPos = 0 To akt


                                                    ' Compares each slot with the booking's object
                                                    ' number. The first hit sets verdichtet and keeps
                                                    ' its slot in akt2.
                                                    If aZeiger(iPos) = .Item("BuObjnr") Then
                                                        verdichtet = True

                                                        akt2 = iPos

                                                        Exit For
                                                    End If

                                                Next


                                                If verdichtet = False Then

                                                    ' The object is recorded before its sum is read, so
                                                    ' its later bookings are recognised.
                                                    aZeiger(akt) = .Item("BuObjnr")

                                                    ' Repeats the main selection, narrowed to this
                                                    ' object and to accounts 7075 and 71026, so the sums
                                                    ' cover only bookings that belong to this export.
                                                    ' LIKE without wildcards matches the account
                                                    ' exactly.
                                                    CostPostRows = CostPostConnection.abfrageAusführen("SELECT * FROM ObjKanzleibuchungen" & DruckJahr & _
                                                                     " WHERE BuObjNr BETWEEN " & CLng(inpVonObjNr.Text) & " AND " & CLng(inpBisObjNr.Text) & _
                                                                     " AND BuKontoNr BETWEEN '" & Replace(FromAccountNrField.Text, "'", "''") & "' AND '" & Replace(InputToAccountNr.Text, "'", "''") & "'" & _
                                                                     " AND BuDatum BETWEEN datevalue('" & Replace(inpVonDatum.Text, "'", "''") & "') " & _
                                                                                     " AND datevalue('" & Replace(inpBisDatum.Text, "'", "''") & "')" & _
                                                                     " AND BuBelegNr BETWEEN " & CLng(inpVonBelegNr.Text) & " AND " & CLng(inpBisBelegNr.Text) & _
                                                                     " AND BuAusgabeNr = 0 AND BuObjnr = " & aZeiger(akt) & _
                                                                     " AND (BuKontoNr LIKE '7075' OR BuKontoNr LIKE '71026')")

                                                    If CostPostRows.Rows.Count > 0 Then


                                                        For Each KkRst As DataRow In CostPostRows.Rows
                                                            With KkRst

                                                                ' These are signed sums: VerdichtSumme collects
                                                                ' BuBetrag and VerdichtZeilenBetrag collects
                                                                ' BuUstBetrag. Bookings of 100 on 7075 and -30 on
                                                                ' 71026 give VerdichtSumme 70.
                                                                VerdichtSumme = VerdichtSumme + Format(.Item("BuBetrag"), "#,##0.00")
                                                                VerdichtZeilenBetrag = VerdichtZeilenBetrag + Format(.Item("BuUstBetrag"), "#,##0.00")

                                                                ' verdichtkonto is set only when a 71026 booking
                                                                ' exists. Without one, the booking is handled like
                                                                ' any other and VerdichtSumme is not used.
                                                                If Trim(.Item("BuKontoNr")) = "71026" Then
                                                                    verdichtkonto = True
                                                                End If

                                                            End With

                                                        Next

                                                    End If


                                                Else

                                                    ' For an object seen before, having no 71026 booking
                                                    ' in the selection clears verdichtet. This booking
                                                    ' then gets its own row, with VerdichtSumme at 0 and
                                                    ' verdichtkonto False.
                                                    CostPostRows = CostPostConnection.abfrageAusführen("SELECT * FROM ObjKanzleibuchungen" & DruckJahr & _
                                                                 " WHERE BuObjNr BETWEEN " & CLng(inpVonObjNr.Text) & " AND " & CLng(inpBisObjNr.Text) & _
                                                                 " AND BuKontoNr BETWEEN '" & Replace(FromAccountNrField.Text, "'", "''") & "' AND '" & Replace(InputToAccountNr.Text, "'", "''") & "'" & _
                                                                 " AND BuDatum BETWEEN datevalue('" & Replace(inpVonDatum.Text, "'", "''") & "') " & _
                                                                                 " AND datevalue('" & Replace(inpBisDatum.Text, "'", "''") & "')" & _
                                                                 " AND BuBelegNr BETWEEN " & CLng(inpVonBelegNr.Text) & " AND " & CLng(inpBisBelegNr.Text) & _
                                                                 " AND BuAusgabeNr = 0 AND BuObjnr = " & aZeiger(akt2) & _
                                                                 " AND BuKontoNr LIKE '71026'")

                                                    If CostPostRows.Rows.Count = 0 Then

                                                        verdichtet = False

                                                    End If

                                                End If

                                                ' Advances on every listed-account booking, also for
                                                ' objects already seen.
                                                akt = akt + 1
                                                ' ReDim Preserve keeps the recorded objects while
                                                ' adding slots. After the 101st listed-account
                                                ' booking, akt is 101, above UBound 100, and the
                                                ' array grows to slots 0 to 101.
                                                If akt > UBound(aZeiger) Then ReDim Preserve aZeiger(akt)

                                            End If

                                            ' verdichtet True means the object's sum already
                                            ' covers this booking. It adds no main row, no
                                            ' duplicate and no VAT row.
                                            If verdichtet = False Then

                                                ' Only MandantNummer 2 on SAP accounts 800910,
                                                ' 800850 and 800841 may merge into an existing row.
                                                ' All other bookings always get a new row, because
                                                ' verdichtObj is False at this point.
                                                If Info.MandantNummer = 2 And (SAPKto = "800910" Or SAPKto = "800850" Or SAPKto = "800841") Then

                                                    ' Belasten auf HV
                                                    ' Vorzeichen ermitteln


                                                    If verdichtkonto = True Then

                                                        ' The side to match follows the sign of the object
                                                        ' sum when one was built. Otherwise it follows the
                                                        ' sign of the booking, swapped when negative as at
                                                        ' 252.
                                                        If VerdichtSumme < 0 Then

                                                            ' As with x above, a BuSH other than S or H leaves
                                                            ' VerdichtetKz at its last value, and that value
                                                            ' then picks the side to match.
                                                            Select Case .Item("BuSH")
                                                                Case = "H"
                                                                    VerdichtetKz = "S"
                                                                Case = "S"
                                                                    VerdichtetKz = "H"
                                                            End Select


                                                        Else
                                                            VerdichtetKz = .Item("BuSH")
                                                        End If

                                                    Else

                                                        If .Item("BuBetrag") < 0 Then

                                                            Select Case .Item("BuSH")
                                                                Case = "H"
                                                                    VerdichtetKz = "S"
                                                                Case = "S"
                                                                    VerdichtetKz = "H"
                                                            End Select

                                                        Else
                                                            VerdichtetKz = .Item("BuSH")
                                                        End If

                                                    End If

                                                    ' Cleared before the row is built. Only the four
                                                    ' VAT-only accounts set it again in the new-row
                                                    ' step.
                                                    wKz = False

                                                    Dim i As Long
                                                    i = 0

                                                    ' Finds the object's cost centre. If the object is
                                                    ' not in OoData, i ends at Rows.Count and
                                                    ' OoData.Rows(i) at 491 raises, ending the run in
                                                    ' the Catch block. A null cost centre only shows a
                                                    ' message and keeps VerGrundstück and
                                                    ' VerKostenstellr from an earlier booking.
                                                    If OoData.Rows.Count > 0 Then
                                                        For Each OoRow As DataRow In OoData.Rows
                                                            With OoRow

                                                                If .Item("ObjNummer") = BuDZeile.Item("BuObjNr") Then

                                                                    If IsDBNull(.Item("ObjKostenStelle")) = True Then
                                                                        MsgBox("ERROR GeschBereich ist nich vorhanden")
                                                                    Else
                                                                        ' BuGbereich is the first two characters of the cost
                                                                        ' centre: "431200" gives "43".
                                                                        VerGrundstück = Mid$(.Item("ObjKostenStelle"), 1, 2)
                                                                        ' VerKostenstellr is a Long, so the cost centre must
                                                                        ' convert to a whole number. Otherwise the
                                                                        ' conversion raises and the run ends in the Catch.
                                                                        VerKostenstellr = .Item("ObjKostenstelle")
                                                                    End If
                                                                    ' Leaving the loop here keeps i on the matching row.
                                                                    ' Without the exit, i would count on to Rows.Count.
                                                                    Exit For

                                                                End If
                                                                i = i + 1
                                                                System.Windows.Forms.Application.DoEvents()

                                                            End With


                                                        Next
                                                    End If


                                                    ' A row may take this booking only if SAP account,
                                                    ' date, side, area and full cost centre all match.
                                                    ExistingSapRows = SapConnection.abfrageAusführen("SELECT * FROM BuDataPVA" & " " & _
                                                                     "WHERE BuSapKtoges LIKE '" & SAPKto & "'" & _
                                                                     " AND BuDatum = datevalue('" & .Item("budatum") & "')" & _
                                                                     " AND BuSH LIKE " & "'" & VerdichtetKz & "'" & _
                                                                     " AND BuGbereich LIKE " & "'" & VerGrundstück & "'" & _
                                                                     " AND BuKostenstelle = " & OoData.Rows(i).Item("ObjKostenstelle"))


                                                    If ExistingSapRows.Rows.Count > 0 Then


                                                        ' Verdichten auf Pva-Daten

                                                        verdichtObj = True

                                                        ' For 800841 with an object sum, only the net sum is
                                                        ' added. The row's BuUstBetrag is left as it is.
                                                        If SAPKto = "800841" And verdichtkonto = True Then

                                                            ' aufsummieren
                                                            If VerdichtZeilenBetrag <> 0 Then
                                                                ' UstKz set here leads to a separate VAT row
                                                                ' carrying VerdichtZeilenBetrag, because the
                                                                ' net-only addition below leaves the VAT out of this
                                                                ' row.
                                                                UstKz = True
                                                            End If

                                                            If VerdichtSumme < 0 Then

                                                                ' A negative sum is added as its absolute value,
                                                                ' since the side was already chosen from the sign.
                                                                ExistingSapRows.Rows(0).Item("BuSumBetrag") = Format(VerdichtSumme * -1 + ExistingSapRows.Rows(0).Item("BuSumBetrag"), "#,##0.00")

                                                            Else

                                                                ExistingSapRows.Rows(0).Item("BuSumBetrag") = Format(VerdichtSumme + ExistingSapRows.Rows(0).Item("BuSumBetrag"), "#,##0.00")
                                                            End If

                                                        Else

                                                            ' UstKz set here leads to the separate VAT row at
                                                            ' 1112. A null BuUstBetrag in the row is replaced
                                                            ' rather than added to.
                                                            If .Item("BuUstBetrag") <> 0 Then

                                                                UstKz = True

                                                                If IsDBNull(ExistingSapRows.Rows(0).Item("BuUstBetrag")) = True Then

                                                                    If .Item("BuUstBetrag") < 0 Then

                                                                        ExistingSapRows.Rows(0).Item("BuUstBetrag") = Format(.Item("BuUstBetrag") * -1, "#,##0.00")
                                                                    Else
                                                                        ExistingSapRows.Rows(0).Item("BuUstBetrag") = Format(.Item("BuUstBetrag"), "#,##0.00")
                                                                    End If

                                                                Else

                                                                    If .Item("BuUstBetrag") < 0 Then

                                                                        ExistingSapRows.Rows(0).Item("BuUstBetrag") = Format(.Item("BuUstBetrag") * -1 + ExistingSapRows.Rows(0).Item("BuUstBetrag"), "#,##0.00")
                                                                    Else
                                                                        ' Wert aufsummieren
                                                                        ExistingSapRows.Rows(0).Item("BuUstBetrag") = Format(.Item("BuUstBetrag") + ExistingSapRows.Rows(0).Item("BuUstBetrag"), "#,##0.00")
                                                                    End If
                                                                End If

                                                            Else
                                                                UstKz = False
                                                            End If

                                                            ' w marks a negative booking amount, as at 287.
                                                            If .Item("BuBetrag") < 0 Then
                                                                ' The absolute net is added, so the row's
                                                                ' BuSumBetrag keeps growing as a positive total. The
                                                                ' booking's sign survives only in w.
                                                                ExistingSapRows.Rows(0).Item("BuSumBetrag") = Format(ExistingSapRows.Rows(0).Item("BuSumBetrag") + (.Item("BuBetrag") * -1), "#,##0.00")
                                                                ExistingSapRows.Rows(0).Item("BuSumBetrag") = ExistingSapRows.Rows(0).Item("BuSumBetrag")
                                                                w = True
                                                            Else
                                                                ExistingSapRows.Rows(0).Item("BuSumBetrag") = Format(ExistingSapRows.Rows(0).Item("BuSumBetrag") + .Item("BuBetrag"), "#,##0.00")
                                                                ExistingSapRows.Rows(0).Item("BuSumBetrag") = ExistingSapRows.Rows(0).Item("BuSumBetrag")
                                                                w = False
                                                            End If


                                                        End If

                                                        ' Saves the merged row at once. The next lookup in
                                                        ' this booking, or in the next booking, reads
                                                        ' BuDataPVA from the database again.
                                                        Me.BindingContext(ExistingSapRows).EndCurrentEdit()
                                                        SapConnection.update()

                                                    Else

                                                        ' No row matched, so the booking gets its own row
                                                        ' below, numbered with the SatzNr already built.
                                                        verdichtObj = False

                                                    End If

                                                End If

                                                ' NewRow needs only the schema. It makes no
                                                ' difference whether ExistingSapRows holds the
                                                ' filtered rows from 486 or the whole table from
                                                ' 238.
                                                If verdichtObj = False Then

                                                    ' Neuen Datensatz anlegen

                                                    RDr2 = ExistingSapRows.NewRow

                                                    RDr2.Item("BuSatzz") = SatzNr
                                                    RDr2.Item("BuSapKtoges") = SAPKto
                                                    RDr2.Item("BuDatum") = .Item("budatum")
                                                    RDr2.Item("BuText2") = .Item("BuText2")
                                                    ' The booking's own account stays in BUHvwinKto,
                                                    ' while BuSapKtoges holds the mapped SAP account.
                                                    ' The second phase reads BUHvwinKto back into
                                                    ' HVWKtoIntern.
                                                    RDr2.Item("BUHvwinKto") = .Item("BuKontoNr")
                                                    RDr2.Item("BuArt") = .Item("BuArt")

                                                    ' MandantNummer 2 has three cases: the four VAT-only
                                                    ' accounts, bookings with an object sum, and all
                                                    ' others. Every other Mandant number shares one
                                                    ' case.
                                                    If Info.MandantNummer = 2 Then

                                                        ' For these four accounts of MandantNummer 2, the
                                                        ' row carries only the VAT amount in BuSumBetrag,
                                                        ' plus a generated text. UstKz is cleared, so no
                                                        ' separate VAT row follows. With a VAT amount of 0,
                                                        ' BuSumBetrag stays empty.
                                                        If Trim(.Item("BuKontoNr")) = "71031" Or _
                                                      Trim(.Item("BuKontoNr")) = "71032" Or _
                                                      Trim(.Item("BuKontoNr")) = "71041" Or _
                                                      Trim(.Item("BuKontoNr")) = "71042" Then

                                                            ' The text is "dw", the month without a leading
                                                            ' zero, "sa-bez mb" and the amount formatted with
                                                            ' the current culture, for example "dw 3 sa-bez mb
                                                            ' 12,50" under German number settings.
                                                            wKz = True

                                                            UstKz = False

                                                            If .Item("BuUstBetrag") <> 0 Then

                                                                If .Item("BuUstBetrag") < 0 Then

                                                                    RDr2.Item("BuSumBetrag") = Format(.Item("BuUstBetrag") * -1, "#,##0.00")

                                                                Else

                                                                    RDr2.Item("BuSumBetrag") = Format(.Item("BuUstBetrag"), "#,##0.00")

                                                                End If
                                                            End If

                                                            ' Berechnung Buchungstext analog Vorschreibung
                                                            RDr2.Item("BuText1") = "dw " & Month(.Item("BuDatum")) & _
                                                                " sa-bez mb " & Format(RDr2.Item("BuSumBetrag"), "#,##0.00")

                                                        ElseIf verdichtkonto = True Then

                                                            ' With an object sum, the row takes the absolute net
                                                            ' sum. The VAT sum goes to the VAT row at 1112 when
                                                            ' it is not zero.
                                                            If VerdichtZeilenBetrag <> 0 Then

                                                                UstKz = True

                                                            End If

                                                            If VerdichtSumme < 0 Then

                                                                RDr2.Item("BuSumBetrag") = Format(VerdichtSumme * -1, "#,##0.00")
                                                            Else

                                                                RDr2.Item("BuSumBetrag") = Format(VerdichtSumme, "#,##0.00")
                                                            End If

                                                            ' The booking's own text is kept, not the text of
                                                            ' the object's summed bookings.
                                                            RDr2.Item("BuText1") = .Item("BuText1")

                                                        Else
                                                            verdichtkonto = False

                                                            wKz = False

                                                            RDr2.Item("BuText1") = .Item("BuText1")

                                                            ' Here the VAT goes into the row's BuUstBetrag and,
                                                            ' through UstKz, also into a separate VAT row.
                                                            If .Item("BuUstBetrag") <> 0 Then
                                                                UstKz = True
                                                                If .Item("BuUstBetrag") < 0 Then

                                                                    RDr2.Item("BuUstBetrag") = Format(.Item("BuUstBetrag") * -1, "#,##0.00")

                                                                Else

                                                                    RDr2.Item("BuUstBetrag") = Format(.Item("BuUstBetrag"), "#,##0.00")

                                                                End If
                                                            Else
                                                                UstKz = False
                                                            End If

                                                            If .Item("BuBetrag") < 0 Then
                                                                RDr2.Item("BuSumBetrag") = Format(.Item("BuBetrag") * -1, "#,##0.00")
                                                                w = True
                                                            Else

                                                                RDr2.Item("BuSumBetrag") = Format(.Item("BuBetrag"), "#,##0.00")
                                                                w = False
                                                            End If

                                                        End If

                                                    Else

                                                        ' For other Mandant numbers, the absolute net amount
                                                        ' and VAT share one row, with VAT in BuUstBetrag.
                                                        If .Item("BuUstBetrag") <> 0 Then

                                                            ' UstKz is left False in this branch. For these
                                                            ' Mandant numbers no separate VAT row is built, and
                                                            ' the VAT stays in this row.
                                                            If .Item("BuUstBetrag") < 0 Then

                                                                RDr2.Item("BuUstBetrag") = Format(.Item("BuUstBetrag") * -1, "#,##0.00")

                                                            Else

                                                                RDr2.Item("BuUstBetrag") = Format(.Item("BuUstBetrag"), "#,##0.00")

                                                            End If
                                                        End If


                                                        If .Item("BuBetrag") < 0 Then

                                                            RDr2.Item("BuSumBetrag") = Format(.Item("BuBetrag") * -1, "#,##0.00")
                                                            w = True

                                                        Else

                                                            RDr2.Item("BuSumBetrag") = Format(.Item("BuBetrag"), "#,##0.00")
                                                            w = False

                                                        End If

                                                        RDr2.Item("BuText1") = .Item("BuText1")

                                                    End If

                                                    RDr2.Item("BuObjNr") = .Item("BuObjNr")
                                                    ' Every work-table row gets the contra account
                                                    ' DIVKTN instead of the booking's own.
                                                    RDr2.Item("BuGegKontoNr") = "DIVKTN"
                                                    ' Every work-table row gets BuNr 0.
                                                    RDr2.Item("BuNr") = 0

                                                    ' sollte verdichtet werden, 248 nicht übersteuern!
                                                    If verdichtkz Then
                                                        ' Only rows marked "V" can take later bookings in
                                                        ' the verdichtkz merge. Rows written with a blank
                                                        ' mark stay closed to it.
                                                        RDr2.Item("KontoVerdichtKZ") = "V"
                                                    Else
                                                        RDr2.Item("KontoVerdichtKZ") = ""
                                                    End If

                                                    ' Side of the new row. For the four VAT-only
                                                    ' accounts, a negative amount always gives "S".
                                                    ' Otherwise a negative amount (w True) swaps the
                                                    ' side: BuSH "S" with -80 becomes "H" 80.
                                                    If wKz = True Then

                                                        If .Item("BuBetrag") < 0 Then
                                                            RDr2.Item("BuSH") = "S"
                                                        Else
                                                            RDr2.Item("BuSH") = .Item("BuSH")
                                                        End If

                                                    Else


                                                        If w = False Then
                                                            RDr2.Item("BuSH") = .Item("BuSH")
                                                        Else

                                                            Select Case .Item("BuSH")
                                                                Case = "H"
                                                                    RDr2.Item("BuSH") = "S"
                                                                Case = "S"
                                                                    RDr2.Item("BuSH") = "H"
                                                            End Select

                                                        End If

                                                    End If

                                                    RDr2.Item("BuHerkunft") = .Item("BuHerkunft")

                                                    RDr2.Item("BuBelegNr") = .Item("BuBelegNr")

                                                    Dim ö As Long
                                                    ö = 0

                                                    ' Index of the object in OoData, used for area and
                                                    ' cost centre. An object not in OoData leaves ö at
                                                    ' Rows.Count, and 759 raises into the Catch block.
                                                    If OoData.Rows.Count > 0 Then
                                                        For Each OoDaten As DataRow In OoData.Rows
                                                            With OoDaten

                                                                If .Item("ObjNummer") = BuDZeile.Item("BuObjNr") Then

                                                                    ErsterObjNr = .Item("ObjBuKonto1")

                                                                    Exit For

                                                                End If
                                                                ö = ö + 1
                                                                System.Windows.Forms.Application.DoEvents()
                                                            End With


                                                        Next
                                                    End If


                                                    RDr2.Item("BuGbereich") = Mid$(OoData.Rows(ö).Item("ObjKostenStelle"), 1, 2)

                                                    RDr2.Item("BuKostenstelle") = OoData.Rows(ö).Item("ObjKostenstelle")
                                                End If

                                                ' The VAT row at 1112 is posted on the same side as
                                                ' the row this booking went to.
                                                If verdichtObj = False Then
                                                    ObjStapelBuchungsart = RDr2.Item("BuSH")
                                                Else
                                                    ObjStapelBuchungsart = ExistingSapRows.Rows(0).Item("BuSH")
                                                End If

                                                If verdichtObj = False Then

                                                    ' Only new rows are added here. A merged row was
                                                    ' already saved at 561.
                                                    ExistingSapRows.Rows.Add(RDr2)
                                                    Me.BindingContext(ExistingSapRows).EndCurrentEdit()
                                                    SapConnection.update()
                                                End If

                                            End If

                                        End If

                                        ' Duplizieren von MietenVerdichtung Simultan

                                        If Info.MandantNummer = 2 And verdichtet = False Then

                                            ' For MandantNummer 2, every booking not absorbed into
                                            ' an object sum is posted a second time on the
                                            ' opposite side. The target is the object's
                                            ' ObjBuKonto1, or 261102 for the four VAT-only
                                            ' accounts. This also runs when the main row was
                                            ' merged, or when the booking went through the
                                            ' verdichtkz loop.
                                            Dim öDup As Long
                                            öDup = 0

                                            ' For these four accounts the duplicate goes to 261102
                                            ' and matches rows only by account, date and side.
                                            If Trim(.Item("BuKontoNr")) = "71031" Or _
                                                 Trim(.Item("BuKontoNr")) = "71032" Or _
                                                 Trim(.Item("BuKontoNr")) = "71041" Or _
                                                 Trim(.Item("BuKontoNr")) = "71042" Then

                                                ' The main-row step sets wKz for these accounts only
                                                ' when it builds a new row. The duplicate step
                                                ' therefore sets it again for every such booking.
                                                wKz = True


                                                ErsterObjNr = "261102"

                                            Else

                                                wKz = False

                                                If OoData.Rows.Count > 0 Then
                                                    For Each OoDaten As DataRow In OoData.Rows
                                                        With OoDaten

                                                            If .Item("ObjNummer") = BuDZeile.Item("BuObjNr") Then

                                                                ErsterObjNr = .Item("ObjBuKonto1")

                                                                Exit For

                                                            End If
                                                            öDup = öDup + 1
                                                            System.Windows.Forms.Application.DoEvents()

                                                        End With


                                                    Next
                                                End If

                                            End If

                                            ' Side of the duplicate, mirroring the main row. A
                                            ' negative booking on the four accounts gives "H".
                                            ' Otherwise the side is swapped unless w shows a
                                            ' negative amount.
                                            If wKz = True Then

                                                If .Item("BuBetrag") < 0 Then
                                                    VerdichtetKz = "H"
                                                Else

                                                    Select Case .Item("BuSH")
                                                        Case = "H"
                                                            VerdichtetKz = "S"
                                                        Case = "S"
                                                            VerdichtetKz = "H"
                                                    End Select
                                                End If

                                            Else
                                                If w = False Then

                                                    Select Case .Item("BuSH")
                                                        Case = "H"
                                                            VerdichtetKz = "S"
                                                        Case = "S"
                                                            VerdichtetKz = "H"
                                                    End Select

                                                Else
                                                    VerdichtetKz = .Item("BuSH")
                                                End If

                                            End If

                                            If wKz = True Then


                                                ExistingSapRows = SapConnection.abfrageAusführen("SELECT * FROM BuDataPVA" & " " & _
                                                           "WHERE BuSapKtoges LIKE '" & ErsterObjNr & "'" & _
                                                           " AND BuDatum = datevalue('" & .Item("budatum") & "')" & _
                                                           " AND BuSH LIKE " & "'" & VerdichtetKz & "'")
                                            Else

                                                ' Ist ersatz-VornotenObjNr bebucht, dann Sum aufaddieren
                                                ' Sonst einzeln verbuchen

                                                If IsDBNull(OoData.Rows(öDup).Item("ObjKostenStelle")) Then

                                                Else

                                                    ' A null cost centre keeps VerGrundstück and
                                                    ' VerKostenstellr from an earlier booking. The
                                                    ' lookup below matches by area, not cost centre, so
                                                    ' rows of different cost centres in one area are
                                                    ' merged.
                                                    VerGrundstück = Mid$(OoData.Rows(öDup).Item("ObjKostenStelle"), 1, 2)

                                                    VerKostenstellr = OoData.Rows(öDup).Item("ObjKostenstelle")

                                                End If


                                                ExistingSapRows = SapConnection.abfrageAusführen("SELECT * FROM BuDataPVA" & " " & _
                                                           "WHERE BuSapKtoges LIKE '" & ErsterObjNr & "'" & _
                                                           " AND BuDatum = datevalue('" & .Item("budatum") & "')" & _
                                                           " AND BuSH LIKE " & "'" & VerdichtetKz & "'" & _
                                                           " AND BuGbereich LIKE " & "'" & VerGrundstück & "'")
                                            End If


                                            ' Duplicate amounts are gross: the absolute net plus
                                            ' the absolute VAT, so net -100 and VAT -20 add 120.
                                            ' With an object sum, the signed net and VAT sums are
                                            ' added instead.
                                            If ExistingSapRows.Rows.Count > 0 Then
                                                ' Korrektur von Betrag,Ust. Ust Vorzeichen

                                                If wKz = True Then
                                                    If .Item("BuUstBetrag") <> 0 Then
                                                        If .Item("BuUstBetrag") < 0 Then

                                                            ExistingSapRows.Rows(0).Item("BuSumBetrag") = Format(ExistingSapRows.Rows(0).Item("BuSumBetrag") + (.Item("BuUstBetrag") * -1), "#,##0.00")
                                                        Else

                                                            ExistingSapRows.Rows(0).Item("BuSumBetrag") = Format(ExistingSapRows.Rows(0).Item("BuSumBetrag") + .Item("BuUstBetrag"), "#,##0.00")

                                                        End If
                                                    End If
                                                Else
                                                    If verdichtkonto = True Then
                                                        ' With an object sum, the signed sums are added, so
                                                        ' a negative sum lowers the row. A row at 200 with
                                                        ' VerdichtSumme -50 and VerdichtZeilenBetrag -10
                                                        ' ends at 140.
                                                        ExistingSapRows.Rows(0).Item("BuSumBetrag") = Format(ExistingSapRows.Rows(0).Item("BuSumBetrag") + VerdichtSumme + VerdichtZeilenBetrag, "#,##0.00")
                                                    Else

                                                        If .Item("BuUstBetrag") <> 0 Then

                                                            If .Item("BuUstBetrag") < 0 Then

                                                                VerdichtZeilenUstBetrag = Format(.Item("BuUstBetrag") * -1, "#,##0.00")

                                                            Else

                                                                VerdichtZeilenUstBetrag = Format(.Item("BuUstBetrag"), "#,##0.00")

                                                            End If
                                                        End If

                                                        If .Item("BuBetrag") < 0 Then
                                                            ExistingSapRows.Rows(0).Item("BuSumBetrag") = Format(ExistingSapRows.Rows(0).Item("BuSumBetrag") + (.Item("BuBetrag") * -1), "#,##0.00")
                                                            ExistingSapRows.Rows(0).Item("BuSumBetrag") = ExistingSapRows.Rows(0).Item("BuSumBetrag") + VerdichtZeilenUstBetrag
                                                            w = True
                                                        Else
                                                            ' Net 100 and VAT 20 on a row holding 50 give 150
                                                            ' after the first assignment and 170 after the VAT
                                                            ' is added.
                                                            ExistingSapRows.Rows(0).Item("BuSumBetrag") = Format(ExistingSapRows.Rows(0).Item("BuSumBetrag") + .Item("BuBetrag"), "#,##0.00")
                                                            ExistingSapRows.Rows(0).Item("BuSumBetrag") = ExistingSapRows.Rows(0).Item("BuSumBetrag") + VerdichtZeilenUstBetrag
                                                            w = False
                                                        End If

                                                    End If
                                                End If

                                                ' The text is rebuilt after each addition, so it
                                                ' shows the accumulated amount.
                                                If wKz = True Then
                                                    ExistingSapRows.Rows(0).Item("BuText1") = "dw " & Month(.Item("BuDatum")) & _
                                                        " sa-bez mb " & Format(ExistingSapRows.Rows(0).Item("BuSumBetrag"), "#,##0.00")
                                                End If

                                                ' Ablage TabelleRstPva
                                                Me.BindingContext(ExistingSapRows).EndCurrentEdit()
                                                SapConnection.update()

                                            Else

                                                ' Second counter step, giving the duplicate its own
                                                ' row number.
                                                SatzZähler = SatzZähler + 1

                                                If SatzZähler > 9999 Then
                                                    SatzNr = SatzZähler
                                                Else
                                                    If SatzZähler > 999 Then
                                                        SatzNr = "0" & SatzZähler
                                                    Else
                                                        If SatzZähler > 99 Then
                                                            SatzNr = "00" & SatzZähler
                                                        Else
                                                            If SatzZähler > 9 Then
                                                                SatzNr = "000" & SatzZähler
                                                            Else
                                                                SatzNr = "0000" & SatzZähler
                                                            End If
                                                        End If
                                                    End If
                                                End If

                                                ' Neuen Datensatz anlegen

                                                RDr2 = ExistingSapRows.NewRow

                                                RDr2.Item("BuSatzz") = SatzNr
                                                ' Both the SAP account and BUHvwinKto take the
                                                ' target account, not the booking's own account.
                                                RDr2.Item("BuSapKtoges") = ErsterObjNr
                                                RDr2.Item("BuDatum") = .Item("budatum")
                                                RDr2.Item("BuText2") = .Item("BuText2")
                                                RDr2.Item("BUHvwinKto") = ErsterObjNr
                                                RDr2.Item("BuArt") = .Item("BuArt")

                                                If wKz = True Then

                                                    If .Item("BuUstBetrag") <> 0 Then

                                                        If .Item("BuUstBetrag") < 0 Then

                                                            If IsDBNull(RDr2.Item("BuSumBetrag")) = False Then

                                                                RDr2.Item("BuSumBetrag") = Format(RDr2.Item("BuSumBetrag") + (.Item("BuUstBetrag") * -1), "#,##0.00")
                                                            Else

                                                                RDr2.Item("BuSumBetrag") = Format(.Item("BuUstBetrag") * -1, "#,##0.00")

                                                            End If

                                                        Else

                                                            If IsDBNull(RDr2.Item("BuSumBetrag")) = False Then

                                                                RDr2.Item("BuSumBetrag") = Format(RDr2.Item("BuSumBetrag") + .Item("BuUstBetrag"), "#,##0.00")
                                                            Else

                                                                RDr2.Item("BuSumBetrag") = Format(.Item("BuUstBetrag"), "#,##0.00")
                                                            End If

                                                        End If
                                                    End If

                                                Else


                                                    If verdichtkonto = True Then

                                                        ' With an object sum, the duplicate takes the signed
                                                        ' net plus the signed VAT.
                                                        RDr2.Item("BuSumBetrag") = Format(VerdichtSumme + VerdichtZeilenBetrag, "#,##0.00")

                                                    Else


                                                        If .Item("BuUstBetrag") <> 0 Then

                                                            If .Item("BuUstBetrag") < 0 Then

                                                                VerdichtZeilenUstBetrag = Format(.Item("BuUstBetrag") * -1, "#,##0.00")

                                                            Else

                                                                VerdichtZeilenUstBetrag = Format(.Item("BuUstBetrag"), "#,##0.00")

                                                            End If
                                                        End If


                                                        ' Gross row: the absolute net plus the absolute VAT,
                                                        ' so -100 and -20 give 120.
                                                        If .Item("BuBetrag") < 0 Then

                                                            RDr2.Item("BuSumBetrag") = Format(.Item("BuBetrag") * -1, "#,##0.00")

                                                            RDr2.Item("BuSumBetrag") = RDr2.Item("BuSumBetrag") + VerdichtZeilenUstBetrag

                                                            w = True

                                                        Else

                                                            RDr2.Item("BuSumBetrag") = Format(.Item("BuBetrag"), "#,##0.00")

                                                            RDr2.Item("BuSumBetrag") = RDr2.Item("BuSumBetrag") + VerdichtZeilenUstBetrag

                                                            w = False

                                                        End If

                                                    End If

                                                End If

                                                ' Phase 2 recognises VAT-only duplicates on 261102
                                                ' by "sa-bez mb" and leaves them unnetted. Other
                                                ' duplicates get "Vorschreibung", the month without
                                                ' a leading zero, a dot and the four-digit year.
                                                If wKz = True Then
                                                    RDr2.Item("BuText1") = "dw " & Month(.Item("BuDatum")) & _
                                                        " sa-bez mb " & Format(RDr2.Item("BuSumBetrag"), "#,##0.00")
                                                Else
                                                    RDr2.Item("BuText1") = "Vorschreibung " & Month(.Item("BuDatum")) & "." & Year(.Item("BuDatum"))
                                                End If


                                                RDr2.Item("BuObjNr") = .Item("BuObjNr")
                                                RDr2.Item("BuGegKontoNr") = "DIVKTN"
                                                RDr2.Item("BuNr") = 0

                                                ' sollte verdichtet werden, 248 nicht übersteuern!
                                                If verdichtkz Then
                                                    RDr2.Item("KontoVerdichtKZ") = "V"
                                                Else
                                                    RDr2.Item("KontoVerdichtKZ") = ""
                                                End If


                                                ' The new duplicate row gets the side computed the
                                                ' same way as VerdichtetKz above. A later duplicate
                                                ' with the same account, date and side therefore
                                                ' finds this row.
                                                If wKz = True Then

                                                    If .Item("BuBetrag") < 0 Then
                                                        RDr2.Item("BuSH") = "H"
                                                    Else
                                                        Select Case .Item("BuSH")
                                                            Case = "H"
                                                                RDr2.Item("BuSH") = "S"
                                                            Case = "S"
                                                                RDr2.Item("BuSH") = "H"
                                                        End Select

                                                    End If

                                                Else


                                                    If w = False Then
                                                        Select Case .Item("BuSH")
                                                            Case = "H"
                                                                RDr2.Item("BuSH") = "S"
                                                            Case = "S"
                                                                RDr2.Item("BuSH") = "H"
                                                        End Select


                                                    Else
                                                        RDr2.Item("BuSH") = .Item("BuSH")
                                                    End If

                                                End If

                                                RDr2.Item("BuHerkunft") = .Item("BuHerkunft")

                                                RDr2.Item("BuBelegNr") = .Item("BuBelegNr")

                                                ' For duplicates of the four VAT-only accounts,
                                                ' nothing in this step sets area and cost centre.
                                                ' They carry the values last set at 470 or 870.
                                                RDr2.Item("BuGbereich") = VerGrundstück

                                                ' VerKostenstellr is a Long, so the cost centre goes
                                                ' in as a number.
                                                RDr2.Item("BuKostenstelle") = VerKostenstellr

                                                ExistingSapRows.Rows.Add(RDr2)
                                                Me.BindingContext(ExistingSapRows).EndCurrentEdit()
                                                ' Saved at once, so a later duplicate with the same
                                                ' account, date, side and area finds this row and
                                                ' adds to it.
                                                SapConnection.update()
                                            End If
                                        End If

                                        ' A separate VAT row is built only when a VAT amount was
                                        ' flagged, the amount is not already in the row (wKz), and
                                        ' the booking was not absorbed into an object sum.
                                        If UstKz = True And wKz = False And verdichtet = False Then


                                            'Lade PVA-Werte
                                            ' Selektion InsertString

                                            SAPData = SAPCon.abfrageAusführen("SELECT * FROM ObjKanzleiKontenstamm" & " " & _
                                                                              "WHERE KontoJJ = " & DruckJahr & _
                                                                              " AND KontoNr LIKE '" & .Item("BuKontoNr") & "'")

                                            ' The account's VAT rate picks the collecting account:
                                            ' 10 gives 261102 and 20 gives 261103. Any other rate,
                                            ' or an account not in the master, leaves ErsterObjNr
                                            ' from the duplicate step.
                                            If SAPData.Rows.Count > 0 Then

                                                Select Case SAPData.Rows(0).Item("KontoUstProz")
                                                    Case = 10
                                                        ErsterObjNr = "261102"
                                                        VerdichtetKtoText = ""

                                                    Case = 20
                                                        ErsterObjNr = "261103"
                                                        VerdichtetKtoText = ""

                                                End Select

                                            End If

                                            ' VAT rows are merged by collecting account, date, the
                                            ' side of the main row and text.
                                            ExistingSapRows = SapConnection.abfrageAusführen("SELECT * FROM BuDataPVA" & " " & _
                                                                                "WHERE BuSapKtoges LIKE '" & ErsterObjNr & "'" & _
                                                                                " AND BuDatum = datevalue('" & .Item("budatum") & "')" & _
                                                                                " AND BuSH LIKE " & "'" & ObjStapelBuchungsart & "'" & _
                                                                                 "AND BuText1 LIKE " & "'" & VerdichtetKtoText & "'")

                                            If ExistingSapRows.Rows.Count > 0 Then

                                                ' Verdichten auf Pva-Daten


                                                If verdichtkonto = True Then

                                                    ' With an object sum, the signed VAT sum is added.
                                                    ' Otherwise the absolute VAT of the booking is
                                                    ' added.
                                                    ExistingSapRows.Rows(0).Item("BuSumBetrag") = Format(ExistingSapRows.Rows(0).Item("BuSumBetrag") + VerdichtZeilenBetrag, "#,##0.00")

                                                Else

                                                    ' A null BuSumBetrag in the found row is replaced by
                                                    ' the absolute VAT. Otherwise the absolute VAT is
                                                    ' added to it.
                                                    If .Item("BuUstBetrag") < 0 Then

                                                        If IsDBNull(ExistingSapRows.Rows(0).Item("BuSumBetrag")) = False Then


                                                            ExistingSapRows.Rows(0).Item("BuSumBetrag") = Format(ExistingSapRows.Rows(0).Item("BuSumBetrag") + (.Item("BuUstBetrag") * -1), "#,##0.00")
                                                        Else

                                                            ExistingSapRows.Rows(0).Item("BuSumBetrag") = Format(.Item("BuUstBetrag") * -1, "#,##0.00")

                                                        End If

                                                    Else
                                                        ' werte aufaddieren

                                                        If IsDBNull(ExistingSapRows.Rows(0).Item("BuSumBetrag")) = False Then

                                                            ExistingSapRows.Rows(0).Item("BuSumBetrag") = Format(ExistingSapRows.Rows(0).Item("BuSumBetrag") + .Item("BuUstBetrag"), "#,##0.00")
                                                        Else

                                                            ExistingSapRows.Rows(0).Item("BuSumBetrag") = Format(.Item("BuUstBetrag"), "#,##0.00")
                                                        End If

                                                    End If

                                                End If

                                                Me.BindingContext(ExistingSapRows).EndCurrentEdit()
                                                SapConnection.update()


                                            Else

                                                ' A third counter step. A booking that gets a main
                                                ' row, a duplicate and a VAT row uses three BuSatzz
                                                ' numbers.
                                                SatzZähler = SatzZähler + 1

                                                If SatzZähler > 9999 Then
                                                    SatzNr = SatzZähler
                                                Else
                                                    If SatzZähler > 999 Then
                                                        SatzNr = "0" & SatzZähler
                                                    Else
                                                        If SatzZähler > 99 Then
                                                            SatzNr = "00" & SatzZähler
                                                        Else
                                                            If SatzZähler > 9 Then
                                                                SatzNr = "000" & SatzZähler
                                                            Else
                                                                SatzNr = "0000" & SatzZähler
                                                            End If
                                                        End If
                                                    End If
                                                End If

                                                RDr2 = ExistingSapRows.NewRow

                                                RDr2.Item("BuSatzz") = SatzNr
                                                RDr2.Item("BuSapKtoges") = ErsterObjNr
                                                RDr2.Item("BuDatum") = .Item("budatum")
                                                RDr2.Item("BuText2") = .Item("BuText2")
                                                RDr2.Item("BUHvwinKto") = ErsterObjNr
                                                RDr2.Item("BuArt") = .Item("BuArt")

                                                If verdichtkonto = True Then

                                                    RDr2.Item("BuSumBetrag") = Format(VerdichtZeilenBetrag, "#,##0.00")

                                                Else

                                                    If .Item("BuUstBetrag") < 0 Then
                                                        RDr2.Item("BuSumBetrag") = Format(.Item("BuUstBetrag") * -1, "#,##0.00")
                                                    Else
                                                        RDr2.Item("BuSumBetrag") = Format(.Item("BuUstBetrag"), "#,##0.00")
                                                    End If

                                                End If

                                                If ErsterObjNr = "261102" Then

                                                    ' Mietenverdichtung

                                                    RDr2.Item("BuText1") = VerdichtetKtoText

                                                ElseIf ErsterObjNr = "261103" Then

                                                    RDr2.Item("BuText1") = VerdichtetKtoText

                                                End If

                                                ' Same side as the main row, taken at 764.
                                                RDr2.Item("BuSH") = ObjStapelBuchungsart

                                                ' Marked blank, so the verdichtkz merge never adds a
                                                ' booking to a VAT row.
                                                RDr2.Item("KontoVerdichtKZ") = ""
                                                ' The VAT amount travels in BuSumBetrag. With
                                                ' BuUstBetrag at 0, the totals at 1466 see it only
                                                ' through BuSumBetrag.
                                                RDr2.Item("BuUstBetrag") = 0

                                                RDr2.Item("BuObjNr") = .Item("BuObjNr")
                                                RDr2.Item("BuGegKontoNr") = "DIVKTN"
                                                RDr2.Item("BuNr") = 0

                                                RDr2.Item("BuHerkunft") = .Item("BuHerkunft")

                                                RDr2.Item("BuBelegNr") = .Item("BuBelegNr")

                                                RDr2.Item("BuGbereich") = VerGrundstück

                                                RDr2.Item("BuKostenstelle") = VerKostenstellr

                                                ExistingSapRows.Rows.Add(RDr2)
                                                Me.BindingContext(ExistingSapRows).EndCurrentEdit()
                                                ' Saved before the next booking, whose VAT-row
                                                ' lookup reads BuDataPVA again.
                                                SapConnection.update()


                                            End If

                                        End If

                                    End If
                                End If 'ProviBypass
                            End If ' Filtermerkmal

                            System.Windows.Forms.Application.DoEvents()

                        End If 'BuHerkunft Provision-61

                        ' Per-booking flags are cleared so the next booking starts unmerged.
                        wKz = False
                        UstKz = False
                        VerdichtZeilenUstBetrag = 0
                        verdichtObj = False
                        w = False
                        berExist = False

                    End With


                Next BuDZeile

                lblProgress.Text = "Phase 2: Erstelle OP File"
                System.Windows.Forms.Application.DoEvents()


                ' Two more connections on the work-table path. One holds the table that is written
                ' out, the other the table that is netted.
                Dim myPvaCon As New hvwDBCon.hvwDBConNET
                Dim mySubPvaCon As New hvwDBCon.hvwDBConNET
                Dim myDTable As DataTable, mySubDTable As DataTable

                ' Both connections take SapConnection's path, which the first phase points at
                ' PVAExportCon.pfad whenever a booking reaches the work-table lookup. All three
                ' connections then read the same BuDataPVA.
                mySubPvaCon.pfad = SapConnection.pfad
                myPvaCon.pfad = SapConnection.pfad
                ' This first read serves only the empty check below. The table is read again after
                ' the 800841 texts change and once more after netting.
                myDTable = myPvaCon.abfrageAusführen("SELECT * FROM BuDataPVA" & " " & "ORDER BY BuSapKtoges")


                ' An empty work table ends the run with False.
                If myDTable.Rows.Count = 0 Then
                    MsgBox("Keine Datensätze zum Export gefunden." & vbCrLf & _
                        "Verarbeitung wird abgebrochen")
                    ' In a real run, closing leaves the file opened above in place with no
                    ' records. The bookings get no run number, because stamping comes later.
                    streamWriter.Close()
                    Exit Function
                End If

                ' BuText1 of every 800841 row is replaced by the same fixed 80-character text,
                ' whatever the bookings said.
                ExistingSapRows = SapConnection.abfrageAusführen("SELECT * FROM BuDataPVA" & " " & _
                         "WHERE BuSapKtoges LIKE '" & 800841 & "'")

                For Each RstPvaR As DataRow In ExistingSapRows.Rows
                    ' Every 800841 row is changed in this loop and saved once afterwards.
                    RstPvaR.Item("BuText1") = "*HAUPTMIETE 10%                                                                 "

                Next

                Me.BindingContext(ExistingSapRows).EndCurrentEdit()
                SapConnection.update()


                myDTable = myPvaCon.abfrageAusführen("SELECT * FROM BuDataPVA" & " " & "ORDER BY BuSapKtoges")

                Dim BuMiete As String = ""
                ' Sorted by account, area, cost centre and side so each group's rows are adjacent.
                ' The checks below compare only with the last row kept.
                mySubDTable = mySubPvaCon.abfrageAusführen("SELECT * FROM BuDataPVA" & " " & "ORDER BY BuSapKtoGes, BuGBereich, BuKostenstelle, BuSH")

                ' Netting runs for every MandantNummer except 1. For 1 the rows stay as built, one
                ' per side.
                If mySubDTable.Rows.Count > 0 And Info.MandantNummer <> 1 Then

                    For Each BuRow As DataRow In mySubDTable.Rows

                        lblProgress.Text = "Verarbeite Datensätze... " & BuRow.Item("BuSAPKtoGes")

                        ' VAT-only duplicates on 261102 and 261103, recognised by "sa-bez mb", are
                        ' left untouched.
                        If (BuRow.Item("BuSAPKtoGes") = "261102" And InStr(BuRow.Item("BuText1"), "sa-bez mb")) _
                            Or (BuRow.Item("BuSAPKtoGes") = "261103" And InStr(BuRow.Item("BuText1"), "sa-bez mb")) Then

                            ' A skipped row keeps its values and is not used as a group key, so
                            ' sapGbereich still holds the key of the row kept before it.
                            SatzÜberspringen = True

                        Else

                            ' Other rows on 261102 and 261103: the first row of each account is
                            ' kept and netted with the rows of that account whose text matches
                            ' BuMiete. Later rows of the account are deleted.
                            If BuRow.Item("BuSAPKtoGes") = "261102" Or BuRow.Item("BuSAPKtoGes") = "261103" Then

                                ExistingSapRows = SapConnection.abfrageAusführen("SELECT * FROM BuDataPVA WHERE " & _
                                                                    " BuSAPKtoGes LIKE '" & BuRow.Item("BuSAPKtoGes") & "'" & _
                                                                    " AND BuDataPVA.BuText1 LIKE " & "'" & BuMiete & "'" & _
                                                                    " ORDER BY BuSH DESC")

                                If BuRow.Item("BuSAPKtoGes") = "261102" Then
                                    If sapGbereich = 261102 Then
                                        ' Delete on a row loaded from the database only marks it,
                                        ' so the For Each over mySubDTable goes on. The mark
                                        ' reaches the database at the update after the loop. The
                                        ' netting queries read the saved table through
                                        ' SapConnection, so a group still sees its later rows when
                                        ' its first row is netted.
                                        BuRow.Delete()
                                        SatzÜberspringen = True
                                    Else
                                        sapGbereich = 261102
                                    End If

                                Else

                                    If BuRow.Item("BuSAPKtoGes") = "261103" Then

                                        If sapGbereich = 261103 Then
                                            BuRow.Delete()
                                            SatzÜberspringen = True
                                        Else
                                            sapGbereich = 261103
                                        End If
                                    End If

                                End If

                            Else


                                ' Accounts below 800000 are netted per area. The first row of each
                                ' area is kept, and later adjacent rows with the same area are
                                ' deleted.
                                If CLng(BuRow.Item("BuSAPKtoGes")) < 800000 Then  ' Sammelkonto

                                    ' CLng in the test above raises on a non-numeric SAP account,
                                    ' which ends the run in the Catch. sapGbereich is a Long, so
                                    ' the area text is compared as a number: "43" equals 43.
                                    ' Because the same variable may hold 261102 or 261103, the
                                    ' first area row after those accounts always opens a new
                                    ' group.
                                    If sapGbereich = BuRow.Item("BuGBereich") Then
                                        BuRow.Delete()
                                        SatzÜberspringen = True
                                    Else

                                        sapGbereich = BuRow.Item("BuGBereich")

                                        ' The group is every row of this account and area,
                                        ' whatever its cost centre or side, and the kept row takes
                                        ' the net of them all.
                                        ExistingSapRows = SapConnection.abfrageAusführen("SELECT * FROM BuDataPVA WHERE " & _
                                                                        "BuSAPKtoGes LIKE '" & BuRow.Item("BuSAPKtoGes") & "'" & _
                                                                        " AND BuGbereich LIKE " & "'" & BuRow.Item("BuGbereich") & "'" & _
                                                                       " ORDER BY BuSH DESC")
                                    End If

                                Else

                                    ' Accounts from 800000 up are netted per account and cost
                                    ' centre.
                                    If sapKst = BuRow.Item("BuKostenstelle") And sapKtoGes = BuRow.Item("Busapktoges") Then
                                        BuRow.Delete()
                                        SatzÜberspringen = True
                                    Else

                                        sapKst = BuRow.Item("BuKostenstelle")
                                        sapKtoGes = BuRow.Item("BuSapKtoGes")
                                        ' Here the group is every row of the account with this
                                        ' cost centre, whatever its area or side.
                                        ExistingSapRows = SapConnection.abfrageAusführen("SELECT * FROM BuDataPVA WHERE " & _
                                                                            "BuSAPKtoGes LIKE '" & BuRow.Item("BuSAPKtoGes") & "'" & _
                                                                            " AND BuKostenstelle = " & BuRow.Item("BuKostenstelle") & _
                                                                            " ORDER BY BuSH DESC")


                                    End If

                                End If

                            End If
                        End If

                        If SatzÜberspringen = False Then

                            ' Only groups of more than one row are netted; a group of one row
                            ' keeps its values. Debit counts negative, credit positive, and the
                            ' sign of the result picks the side: S 100 and H 30 give -70, so the
                            ' kept row becomes S 70. The kept row is part of ExistingSapRows, so
                            ' its own amount is included.
                            If ExistingSapRows.Rows.Count > 1 Then

                                For Each Maxi As DataRow In ExistingSapRows.Rows

                                    If Maxi.Item("BuSH") = "S" Then
                                        netto = netto + (Maxi.Item("BuSumBetrag") * -1)

                                        If IsDBNull(Maxi.Item("BuUstBetrag")) = False Then
                                            ust = ust + (Maxi.Item("BuUstBetrag") * -1)
                                        End If

                                    Else
                                        netto = netto + Maxi.Item("BuSumBetrag")

                                        If IsDBNull(Maxi.Item("BuUstBetrag")) = False Then
                                            ust = ust + Maxi.Item("BuUstBetrag")
                                        End If

                                    End If


                                    System.Windows.Forms.Application.DoEvents()

                                Next

                                If netto < 0 Then
                                    BuRow.Item("BuSH") = "S"
                                    BuRow.Item("BuSumBetrag") = netto * -1
                                    ' VAT follows the sign of netto, not its own. A negative netto
                                    ' negates the VAT total too.
                                    BuRow.Item("BuUstBetrag") = ust * -1
                                Else
                                    ' A netto of exactly 0 also lands here, so the row ends on H
                                    ' with amount 0.
                                    BuRow.Item("BuSH") = "H"
                                    BuRow.Item("BuSumBetrag") = netto
                                    BuRow.Item("BuUstBetrag") = ust

                                End If

                            End If

                        End If

                        ' Cleared per row so a skipped row leaves no sums for the next group.
                        SatzÜberspringen = False

                        netto = 0
                        ust = 0

                        System.Windows.Forms.Application.DoEvents()

                    Next

                    ' Writes deletions and netted amounts back before the table is read again at
                    ' 1460.
                    Me.BindingContext(mySubDTable).EndCurrentEdit()
                    mySubPvaCon.update()
                End If

                ' Read after the netting update, so the output loop sees only the kept rows with
                ' their netted amounts.
                myDTable = myPvaCon.abfrageAusführen("SELECT * FROM BuDataPVA" & " " & "ORDER BY BuSapKtoges")

                ' The totals use the same netted table, through the other connection.
                ExistingSapRows = SapConnection.abfrageAusführen("SELECT * FROM BuDataPVA")

                If ExistingSapRows.Rows.Count > 0 Then

                    ' Totals from the netted table. Credit rows add net (BuSumBetrag minus VAT),
                    ' gross and VAT; debit rows add only their VAT. A null VAT counts as 0.
                    For Each JournalRow As DataRow In ExistingSapRows.Rows

                        If JournalRow.Item("BuSH") = "S" Then

                            IIf(IsDBNull(JournalRow.Item("BuUstBetrag")), 0, JournalRow.Item("BuUstBetrag"))
                            JournalSummeUstS = JournalSummeUstS + IIf(IsDBNull(JournalRow.Item("BuUstBetrag")), 0, JournalRow.Item("BuUstBetrag"))

                        Else

                            ' A credit row with BuSumBetrag 120 and BuUstBetrag 20 adds 100 net,
                            ' 120 gross and 20 VAT.
                            JournalSummeNettoH = JournalSummeNettoH + JournalRow.Item("BuSumBetrag") - _
                                            IIf(IsDBNull(JournalRow.Item("BuUstBetrag")), 0, JournalRow.Item("BuUstBetrag"))
                            JournalSummeBruttoH = JournalSummeBruttoH + JournalRow.Item("BuSumBetrag")

                            JournalSummeUstH = JournalSummeUstH + IIf(IsDBNull(JournalRow.Item("BuUstBetrag")), 0, JournalRow.Item("BuUstBetrag"))

                        End If

                    Next

                    JournalSummeNettoS = Format(JournalSummeNettoH, "0.00")
                    JournalSummeBruttoS = Format(JournalSummeBruttoH, "0.00")
                    JournalSummeNettoH = Format(JournalSummeNettoH, "0.00")
                    JournalSummeBruttoH = Format(JournalSummeBruttoH, "0.00")

                End If

                Dim BuData1 As DataTable
                BuData1 = myDTable
                For Each datensatz As DataRow In myDTable.Rows
                    With datensatz

                        ' Each amount goes through Format and is saved, so the table holds
                        ' two-decimal values before output.
                        .Item("BuSumBetrag") = Format((.Item("BuSumBetrag")), "#,##0.00")

                        System.Windows.Forms.Application.DoEvents()

                    End With

                Next

                Me.BindingContext(myDTable).EndCurrentEdit()
                ' Saves the formatted amounts before the second phase writes the records.
                myPvaCon.update()

                Dim iZeile As Long
                ' iZeile is the position of the current row in myDTable. It rises by one after
                ' each row that is not left out by Continue For.
                iZeile = 0
                AktDatensatz = 1

                ' Second phase: one record per netted work-table row. Contra account, VAT and
                ' second text are blank or zero here, and the amount is BuSumBetrag.
                For Each BuDR As DataRow In myDTable.Rows
                    With BuDR

                        BuZeile = VorlageZeile
                        ' The object number is padded to five digits, so 42 gives "00042".
                        BuZeile.ObjNr = Format(.Item("BuObjNr"), "00000")
                        BuZeile.KtNr = .Item("BuSAPKtoGes")
                        VorlageZeile.datum = New GepacktesDatum
                        BuZeile.datum.Tag = Format(.Item("BuDatum"), "dd")
                        BuZeile.datum.Monat = Format(.Item("BuDatum"), "MM")
                        BuZeile.datum.Jahr = Format(.Item("BuDatum"), "yy")
                        BuZeile.Beleg = Format(.Item("BuBelegNr"), "00000")
                        ' Amount in cents, eleven digits, without sign: 1234.56 gives
                        ' "00000123456". The sign goes to BetragVorzeichen.
                        OpBetrag = Format((Math.Abs(.Item("BuSumBetrag") * 100)), "00000000000")
                        BuZeile.Betrag = OpBetrag
                        ' A negative BuSumBetrag is written with "-". This can happen where signed
                        ' object sums were added to a row.
                        BuZeile.BetragVorzeichen = IIf(.Item("BuSumBetrag") < 0, "-", "+")
                        BuZeile.SH = .Item("BuSH")
                        OpBetrag = Format(0, "00000000000")
                        BuZeile.UST = OpBetrag
                        BuZeile.UstProzent = "00"
                        BuZeile.GegKtNr = Space(6)
                        BuZeile.BuArt = Format(0, "00")

                        If IsDBNull(.Item("BuText1")) = False Then
                            BuZeile.BuText1 = .Item("BuText1")
                        Else
                            BuZeile.BuText1 = ""
                        End If

                        BuZeile.BuText2 = ""

                        ' HVWKtoIntern takes BUHvwinKto before the format branches run. For a
                        ' duplicate or VAT row, that value is the target account.
                        HVWKtoIntern = .Item("BUHvwinKto")

                        lblProgress.Text = "Input-Obj-/Konto-/GegKto-/Nr: " & BuZeile.ObjNr & "/" & BuZeile.KtNr & "/" & BuZeile.GegKtNr

                        l = l + 1
                        System.Windows.Forms.Application.DoEvents()

                        Dim Layoutstatus As String = ""

                        If optFormat0.Checked Then

                            With BuZeile

                                ' Fixed-width record. Each field is padded on the right to its
                                ' width. A longer field is written as it is and shifts every later
                                ' column; only the two texts are cut. Widths
                                ' 5+6+2+2+2+5+12+1+1+11+1+2+3+40+40+6+5+2 give 146 characters,
                                ' with the date written year, month, day.
                                If .ObjNr.Length <> 5 Then
                                    .ObjNr &= Space(5 - .ObjNr.Length)
                                End If

                                streamWriter.Write(.ObjNr)

                                ' An SAP account such as "800841" already has six characters,
                                ' while "7075" gets two trailing spaces.
                                If .KtNr.Length <> 6 Then
                                    .KtNr &= Space(6 - .KtNr.Length)
                                End If

                                streamWriter.Write(.KtNr)

                                If .datum.Jahr.Length <> 2 Then
                                    .datum.Jahr &= Space(2 - .datum.Jahr.Length)
                                End If

                                streamWriter.Write(.datum.Jahr)

                                If .datum.Monat.Length <> 2 Then
                                    .datum.Monat &= Space(2 - .datum.Monat.Length)
                                End If

                                streamWriter.Write(.datum.Monat)

                                If .datum.Tag.Length <> 2 Then
                                    .datum.Tag &= Space(2 - .datum.Tag.Length)
                                End If

                                streamWriter.Write(.datum.Tag)

                                If .Beleg.Length <> 5 Then
                                    .Beleg &= Space(5 - .Beleg.Length)
                                End If

                                streamWriter.Write(.Beleg)

                                ' The amount field is 12 wide here against the 11 digits from
                                ' 1523, so one space follows the digits.
                                If .Betrag.Length <> 12 Then
                                    .Betrag &= Space(12 - .Betrag.Length)
                                End If

                                streamWriter.Write(.Betrag)

                                If .BetragVorzeichen.Length <> 1 Then
                                    .BetragVorzeichen &= Space(1 - .BetragVorzeichen.Length)
                                End If

                                streamWriter.Write(.BetragVorzeichen)

                                If .SH.Length <> 1 Then
                                    .SH &= Space(1 - .SH.Length)
                                End If

                                streamWriter.Write(.SH)

                                ' In this branch the VAT text is always eleven zeros, so it needs
                                ' no padding.
                                If .UST.Length <> 11 Then
                                    .UST &= Space(11 - .UST.Length)
                                End If

                                streamWriter.Write(.UST)

                                If .UstVorzeichen.Length <> 1 Then
                                    .UstVorzeichen &= Space(1 - .UstVorzeichen.Length)
                                End If

                                streamWriter.Write(.UstVorzeichen)

                                ' UstProzent is "00" here, which already fills its two places.
                                If .UstProzent.Length <> 2 Then
                                    .UstProzent &= Space(2 - .UstProzent.Length)
                                End If

                                streamWriter.Write(.UstProzent)

                                If .BuTextNr.Length <> 3 Then
                                    .BuTextNr &= Space(3 - .BuTextNr.Length)
                                End If

                                streamWriter.Write(.BuTextNr)

                                ' Both texts are padded or cut to exactly 40 characters.
                                If .BuText1.Length < 40 Then
                                    .BuText1 &= Space(40 - .BuText1.Length)
                                ElseIf .BuText1.Length > 40 Then
                                    .BuText1 = .BuText1.Substring(0, 40)
                                End If

                                streamWriter.Write(.BuText1)

                                If .BuText2.Length < 40 Then
                                    .BuText2 &= Space(40 - .BuText2.Length)
                                ElseIf .BuText2.Length > 40 Then
                                    .BuText2 = .BuText2.Substring(0, 40)
                                End If

                                streamWriter.Write(.BuText2)

                                ' The six spaces set above fill this field exactly.
                                If .GegKtNr.Length <> 6 Then
                                    .GegKtNr &= Space(6 - .GegKtNr.Length)
                                End If

                                streamWriter.Write(.GegKtNr)

                                If .Reserve.Length <> 5 Then
                                    .Reserve &= Space(5 - .Reserve.Length)
                                End If

                                streamWriter.Write(.Reserve)

                                ' Format(0, "00") gives "00", the full width of the field.
                                If .BuArt.Length <> 2 Then
                                    .BuArt &= Space(2 - .BuArt.Length)
                                End If

                                streamWriter.Write(.BuArt)
                            End With
                            streamWriter.WriteLine()
                        Else

                            If optFormat1.Checked Then

                                ' HV7 record: 5+6+2+2+2+5+11+1+1+11+1+2+3+30+6+5+2 give 95
                                ' characters. The amount fills its 11 digits without padding.
                                hv7Buchungszeile = ConvertHVWIN32toHV7(BuZeile)

                                With hv7Buchungszeile

                                    If .ObjNr.Length <> 5 Then
                                        .ObjNr = .ObjNr + Space(5 - .ObjNr.Length)
                                    End If

                                    streamWriter.Write(.ObjNr)

                                    If .KtNr.Length <> 6 Then
                                        .KtNr = .KtNr + Space(6 - .KtNr.Length)
                                    End If

                                    streamWriter.Write(.KtNr)

                                    If .datum.Jahr.Length <> 2 Then
                                        .datum.Jahr = .datum.Jahr + Space(2 - .datum.Jahr.Length)
                                    End If

                                    streamWriter.Write(.datum.Jahr)

                                    If .datum.Monat.Length <> 2 Then
                                        .datum.Monat = .datum.Monat + Space(2 - .datum.Monat.Length)
                                    End If

                                    streamWriter.Write(.datum.Monat)

                                    If .datum.Tag.Length <> 2 Then
                                        .datum.Tag = .datum.Tag + Space(2 - .datum.Tag.Length)
                                    End If

                                    streamWriter.Write(.datum.Tag)

                                    If .Beleg.Length <> 5 Then
                                        .Beleg = .Beleg + Space(5 - .Beleg.Length)
                                    End If

                                    streamWriter.Write(.Beleg)

                                    If .Betrag.Length <> 11 Then
                                        .Betrag = .Betrag + Space(11 - .Betrag.Length)
                                    End If

                                    streamWriter.Write(.Betrag)

                                    If .BetragVorzeichen.Length <> 1 Then
                                        .BetragVorzeichen = .BetragVorzeichen + Space(1 - .BetragVorzeichen.Length)
                                    End If

                                    streamWriter.Write(.BetragVorzeichen)

                                    If .SH.Length <> 1 Then
                                        .SH = .SH + Space(1 - .SH.Length)
                                    End If

                                    streamWriter.Write(.SH)

                                    If .UST.Length <> 11 Then
                                        .UST = .UST + Space(11 - .UST.Length)
                                    End If

                                    streamWriter.Write(.UST)

                                    If .UstVorzeichen.Length <> 1 Then
                                        .UstVorzeichen = .UstVorzeichen + Space(1 - .UstVorzeichen.Length)
                                    End If

                                    streamWriter.Write(.UstVorzeichen)


                                    If .UstProzent.Length <> 2 Then
                                        .UstProzent = .UstProzent + Space(2 - .UstProzent.Length)
                                    End If

                                    streamWriter.Write(.UstProzent)

                                    If .BuTextNr.Length <> 3 Then
                                        .BuTextNr = .BuTextNr + Space(3 - .BuTextNr.Length)
                                    End If

                                    streamWriter.Write(.BuTextNr)

                                    ' Padding comes first so that Substring(0, 30) always has
                                    ' thirty characters to take. A 12-character text gets 18
                                    ' spaces, and a 45-character text is cut.
                                    If .BuText.Length < 30 Then
                                        .BuText = .BuText + Space(30 - .BuText.Length)
                                    End If

                                    ' BuText auf 30 Zeichen, weil in hv7 keine Namensfelder vorgesehen sind
                                    streamWriter.Write(.BuText.Substring(0, 30))

                                    If .GegKtNr.Length <> 6 Then
                                        .GegKtNr = .GegKtNr + Space(6 - .GegKtNr.Length)
                                    End If

                                    streamWriter.Write(.GegKtNr)

                                    If .Reserve.Length <> 5 Then
                                        .Reserve = .ObjNr + Space(5 - .Reserve.Length)
                                    End If

                                    streamWriter.Write(.Reserve)


                                    If .BuArt.Length <> 2 Then
                                        .BuArt = .BuArt + Space(2 - .BuArt.Length)
                                    End If


                                    streamWriter.Write(.BuArt)
                                End With
                                streamWriter.WriteLine()

                            Else
                                If optFormat2.Checked Then

                                    ID1stellen = 1
                                    sapBuchungszeile = ConvertHVWIN32toSAP(BuZeile, DruckJahr)

                                    ' A row for which the conversion returns Nothing is left out
                                    ' of the file. Continue For also skips its detail line and the
                                    ' iZeile step at 1950.
                                    If sapBuchungszeile Is Nothing Then
                                        Continue For
                                    End If

                                    ' oberste Gruppe Verdichtkz

                                    If VDichtKz = "V" And False Then
                                        ' 1. Buchung kontogruppieren

                                        ID1stellen = Verdichten(sapBuchungszeile, BuZeile)

                                    Else
                                        ' 2. Letzten Satz verdichten
                                        If VerdichtAnz > 0 Then

                                            iZeile = iZeile - 1

                                            felder_uebertragen(BuZeile, VorlageZeile, myDTable.Rows(iZeile))
                                            sapBuchungszeile = ConvertHVWIN32toSAP(BuZeile, DruckJahr)
                                            verdicht_überschreiben(sapBuchungszeile)

                                            VerdichtAnz = 0
                                            iZeile = iZeile + 1
                                        End If
                                    End If

                                    If ID1stellen = 1 Then

                                        If EchtDurchführen Then

                                            ' Records are written only while abbrSAP and berExist
                                            ' are both unset.
                                            If Not abbrSAP And Not berExist Then

                                                ' SAP record: 1+1+6+4+2+6+12+1+1+1+25+5+10+6+18+2+5
                                                ' give 106 characters, the same width as the closing
                                                ' record at 2698. Text and KtoAnmerk are padded,
                                                ' then cut to exactly 25 and 18.
                                                With sapBuchungszeile
                                                    If .Kart.Length <> 1 Then
                                                        .Kart &= Space(1 - .Kart.Length)
                                                    End If

                                                    streamWriter.Write(.Kart)

                                                    If .Sto.Length <> 1 Then
                                                        .Sto &= Space(1 - .Sto.Length)
                                                    End If

                                                    streamWriter.Write(.Sto)

                                                    If .Konto.Length <> 6 Then
                                                        .Konto &= Space(6 - .Konto.Length)
                                                    End If

                                                    streamWriter.Write(.Konto)

                                                    If .Gbereich.Length <> 4 Then
                                                        .Gbereich &= Space(4 - .Gbereich.Length)
                                                    End If

                                                    streamWriter.Write(.Gbereich)

                                                    If .Fill1.Length <> 2 Then
                                                        .Fill1 &= Space(2 - .Fill1.Length)
                                                    End If

                                                    streamWriter.Write(.Fill1)

                                                    If .BDat.Jahr.Length <> 2 Then
                                                        .BDat.Jahr &= Space(2 - .BDat.Jahr.Length)
                                                    End If

                                                    streamWriter.Write(.BDat.Jahr)

                                                    If .BDat.Monat.Length <> 2 Then
                                                        .BDat.Monat &= Space(2 - .BDat.Monat.Length)
                                                    End If

                                                    streamWriter.Write(.BDat.Monat)

                                                    If .BDat.Tag.Length <> 2 Then
                                                        .BDat.Tag &= Space(2 - .BDat.Tag.Length)
                                                    End If

                                                    streamWriter.Write(.BDat.Tag)

                                                    ' A shorter amount text from the conversion is
                                                    ' left-aligned, with spaces after it.
                                                    If .betr.Length <> 12 Then
                                                        .betr &= Space(12 - .betr.Length)
                                                    End If

                                                    streamWriter.Write(.betr)

                                                    If .Fill2.Length <> 1 Then
                                                        .Fill2 &= Space(1 - .Fill2.Length)
                                                    End If

                                                    streamWriter.Write(.Fill2)

                                                    If .SH.Length <> 1 Then
                                                        .SH = .SH & Space(1 - .SH.Length)
                                                    End If

                                                    streamWriter.Write(.SH)

                                                    If .Fill3.Length <> 1 Then
                                                        .Fill3 &= Space(1 - .Fill3.Length)
                                                    End If

                                                    streamWriter.Write(.Fill3)

                                                    ' As with the HV7 text, padding before Substring
                                                    ' means a short text never makes the cut raise.
                                                    If .Text.Length < 25 Then
                                                        .Text &= Space(25 - .Text.Length)
                                                    End If

                                                    streamWriter.Write(.Text.Substring(0, 25))

                                                    If .Belnr1.Length <> 5 Then
                                                        .Belnr1 &= Space(5 - .Belnr1.Length)
                                                    End If

                                                    streamWriter.Write(.Belnr1)
                                                    If .Belnr2.Length <> 10 Then
                                                        .Belnr2 &= Space(10 - .Belnr2.Length)
                                                    End If

                                                    streamWriter.Write(.Belnr2)

                                                    If .Kst.Length <> 6 Then
                                                        .Kst &= Space(6 - .Kst.Length)
                                                    End If

                                                    streamWriter.Write(.Kst)

                                                    ' KtoAnmerk follows the same rule: it is padded to
                                                    ' at least 18 characters, then cut to exactly 18.
                                                    If .KtoAnmerk.Length < 18 Then
                                                        .KtoAnmerk &= Space(18 - .KtoAnmerk.Length)
                                                    End If

                                                    streamWriter.Write(.KtoAnmerk.Substring(0, 18))

                                                    If .mwstKz.Length <> 2 Then
                                                        .mwstKz &= Space(2 - .mwstKz.Length)
                                                    End If

                                                    streamWriter.Write(.mwstKz)


                                                    If .Satzz.Length <> 5 Then
                                                        .Satzz &= Space(5 - .Satzz.Length)
                                                    End If

                                                    streamWriter.Write(.Satzz)
                                                End With
                                                ' Each SAP record ends with a line break, which is
                                                ' not part of its 106 characters.
                                                streamWriter.WriteLine()
                                                ' AktDatensatz starts at 1 and rises per written SAP
                                                ' record. The closing record uses AktDatensatz - 1.
                                                AktDatensatz = AktDatensatz + 1
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        ' The detail journal gets a line for each row, whether or not a record was
                        ' written.
                        If chkDetail.Checked = True Then
                            JournalDruckZeile(BuDR)

                        End If

                        iZeile = iZeile + 1

                        If EchtDurchführen Then
                            If VerdichtAnz > 0 And iZeile = myDTable.Rows.Count And False Then
                                iZeile = iZeile - 1

                                felder_uebertragen(BuZeile, VorlageZeile, myDTable.Rows(iZeile))
                                sapBuchungszeile = ConvertHVWIN32toSAP(BuZeile, DruckJahr)
                                verdicht_überschreiben(sapBuchungszeile)

                                VerdichtAnz = 0
                                With sapBuchungszeile
                                    If .Kart.Length <> 1 Then
                                        .Kart &= Space(1 - .Kart.Length)
                                    End If

                                    streamWriter.Write(.Kart)

                                    If .Sto.Length <> 1 Then
                                        .Sto &= Space(1 - .Sto.Length)
                                    End If

                                    streamWriter.Write(.Sto)

                                    If .Konto.Length <> 6 Then
                                        .Konto &= Space(6 - .Konto.Length)
                                    End If

                                    streamWriter.Write(.Konto)

                                    If .Gbereich.Length <> 4 Then
                                        .Gbereich &= Space(4 - .Gbereich.Length)
                                    End If

                                    streamWriter.Write(.Gbereich)

                                    If .Fill1.Length <> 2 Then
                                        .Fill1 &= Space(2 - .Fill1.Length)
                                    End If

                                    streamWriter.Write(.Fill1)

                                    If .BDat.Jahr.Length <> 2 Then
                                        .BDat.Jahr &= Space(2 - .BDat.Jahr.Length)
                                    End If

                                    streamWriter.Write(.BDat.Jahr)

                                    If .BDat.Monat.Length <> 2 Then
                                        .BDat.Monat &= Space(2 - .BDat.Monat.Length)
                                    End If

                                    streamWriter.Write(.BDat.Monat)

                                    If .BDat.Tag.Length <> 2 Then
                                        .BDat.Tag &= Space(2 - .BDat.Tag.Length)
                                    End If

                                    streamWriter.Write(.BDat.Tag)

                                    If .betr.Length <> 12 Then
                                        .betr &= Space(12 - .betr.Length)
                                    End If

                                    streamWriter.Write(.betr)

                                    If .Fill2.Length <> 1 Then
                                        .Fill2 &= Space(1 - .Fill2.Length)
                                    End If

                                    streamWriter.Write(.Fill2)

                                    If .SH.Length <> 1 Then
                                        .SH = .SH & Space(1 - .SH.Length)
                                    End If

                                    streamWriter.Write(.SH)

                                    If .Fill3.Length <> 1 Then
                                        .Fill3 &= Space(1 - .Fill3.Length)
                                    End If

                                    streamWriter.Write(.Fill3)

                                    If .Text.Length < 25 Then
                                        .Text &= Space(25 - .Text.Length)
                                    End If

                                    streamWriter.Write(.Text.Substring(0, 25))

                                    If .Belnr1.Length <> 5 Then
                                        .Belnr1 &= Space(5 - .Belnr1.Length)
                                    End If

                                    streamWriter.Write(.Belnr1)
                                    If .Belnr2.Length <> 10 Then
                                        .Belnr2 &= Space(10 - .Belnr2.Length)
                                    End If

                                    streamWriter.Write(.Belnr2)

                                    If .Kst.Length <> 6 Then
                                        .Kst &= Space(6 - .Kst.Length)
                                    End If

                                    streamWriter.Write(.Kst)

                                    If .KtoAnmerk.Length < 18 Then
                                        .KtoAnmerk &= Space(18 - .KtoAnmerk.Length)
                                    End If

                                    streamWriter.Write(.KtoAnmerk.Substring(0, 18))

                                    If .mwstKz.Length <> 2 Then
                                        .mwstKz &= Space(2 - .mwstKz.Length)
                                    End If

                                    streamWriter.Write(.mwstKz)

                                    If .Satzz.Length <> 5 Then
                                        .Satzz &= Space(5 - .Satzz.Length)
                                    End If

                                    streamWriter.Write(.Satzz)
                                End With
                                streamWriter.WriteLine()
                                AktDatensatz = AktDatensatz + 1
                                iZeile = iZeile + 1
                            End If
                        End If

                        System.Windows.Forms.Application.DoEvents()

                    End With

                Next


                BuData1 = Nothing

            Else



                ' Without condensing, one record is written per selected booking, with the signed
                ' net and VAT taken from the booking itself.
                Dim j As Long = 0
                Dim buchdaten As DataTable

                buchdaten = BuData
                l = 0
                For Each dr1 As DataRow In BuData.Rows
                    With dr1
                        BuZeile = VorlageZeile
                        BuZeile.ObjNr = Format(.Item("BuObjNr"), "00000")
                        BuZeile.KtNr = .Item("BuKontoNr")
                        BuZeile.datum = New GepacktesDatum
                        BuZeile.datum.Tag = Format(.Item("BuDatum"), "dd")
                        BuZeile.datum.Monat = Format(.Item("BuDatum"), "MM")
                        BuZeile.datum.Jahr = Format(.Item("BuDatum"), "yy")
                        BuZeile.Beleg = Format(.Item("BuBelegNr"), "00000")
                        ' Net and VAT both go out in cents, eleven digits, with separate sign
                        ' fields.
                        OpBetrag = Format((Math.Abs(.Item("BuBetrag") * 100)), "00000000000")
                        BuZeile.Betrag = OpBetrag

                        ' The sign comes from the booking itself, and the digits hold only the
                        ' absolute value in cents. For example, -12.30 gives "00000001230" and
                        ' "-".
                        BuZeile.BetragVorzeichen = IIf(.Item("BuBetrag") < 0, "-", "+")
                        BuZeile.SH = .Item("BuSH")

                        OpBetrag = Format((Math.Abs(.Item("BuUstBetrag") * 100)), "00000000000")
                        BuZeile.UST = OpBetrag

                        ' A VAT of 0 gets "+".
                        BuZeile.UstVorzeichen = IIf(.Item("BuUstBetrag") < 0, "-", "+")
                        If .Item("BuBetrag") <> 0 Then
                            ' VAT rate from the ratio, rounded to two places. 19.50 on 97.50 gives
                            ' 0.2, written "20"; 10.75 on 100 gives 0.1075, rounded to 0.11,
                            ' written "11". A zero net amount gives "00" instead of a division.
                            BuZeile.UstProzent = Format(Math.Round(.Item("BuUstBetrag") / .Item("BuBetrag"), 2) * 100, "00")
                        Else
                            BuZeile.UstProzent = "00"
                        End If

                        ' A null contra account becomes six spaces, the width of the field.
                        BuZeile.GegKtNr = IIf(IsDBNull(.Item("BuGegKontoNr")), Space(6), .Item("BuGegKontoNr"))
                        ' The booking type is padded to two digits, so 5 gives "05".
                        BuZeile.BuArt = Format(.Item("BuArt"), "00")
                        BuZeile.BuText1 = .Item("BuText1")
                        ' A null second text becomes empty and is then padded to 40 spaces in
                        ' format 0.
                        If IsDBNull(.Item("BuText2")) Then
                            BuZeile.BuText2 = ""
                        Else
                            BuZeile.BuText2 = .Item("BuText2")
                        End If

                        lblProgress.Text = "Input-Obj-/Konto-/GegKto-/Nr: " & BuZeile.ObjNr & "/" & BuZeile.KtNr & "/" & BuZeile.GegKtNr
                        System.Windows.Forms.Application.DoEvents()
                        l = l + 1

                        Dim veinstellung As String = "2"


                        If optFormat0.Checked Then

                            ' Same 146-character layout as in the condensing branch, but with the
                            ' booking's VAT, VAT rate, contra account and type filled in.
                            With BuZeile

                                If .ObjNr.Length <> 5 Then
                                    .ObjNr &= Space(5 - .ObjNr.Length)
                                End If

                                streamWriter.Write(.ObjNr)

                                If .KtNr.Length <> 6 Then
                                    .KtNr &= Space(6 - .KtNr.Length)
                                End If

                                streamWriter.Write(.KtNr)

                                If .datum.Jahr.Length <> 2 Then
                                    .datum.Jahr &= Space(2 - .datum.Jahr.Length)
                                End If

                                streamWriter.Write(.datum.Jahr)

                                If .datum.Monat.Length <> 2 Then
                                    .datum.Monat &= Space(2 - .datum.Monat.Length)
                                End If

                                streamWriter.Write(.datum.Monat)

                                If .datum.Tag.Length <> 2 Then
                                    .datum.Tag &= Space(2 - .datum.Tag.Length)
                                End If

                                streamWriter.Write(.datum.Tag)

                                If .Beleg.Length <> 5 Then
                                    .Beleg &= Space(5 - .Beleg.Length)
                                End If

                                streamWriter.Write(.Beleg)

                                ' 12 wide against 11 digits, as at 1590.
                                If .Betrag.Length <> 12 Then
                                    .Betrag &= Space(12 - .Betrag.Length)
                                End If

                                streamWriter.Write(.Betrag)

                                If .BetragVorzeichen.Length <> 1 Then
                                    .BetragVorzeichen &= Space(1 - .BetragVorzeichen.Length)
                                End If

                                streamWriter.Write(.BetragVorzeichen)

                                If .SH.Length <> 1 Then
                                    .SH &= Space(1 - .SH.Length)
                                End If

                                streamWriter.Write(.SH)

                                If .UST.Length <> 11 Then
                                    .UST &= Space(11 - .UST.Length)
                                End If

                                streamWriter.Write(.UST)

                                If .UstVorzeichen.Length <> 1 Then
                                    .UstVorzeichen &= Space(1 - .UstVorzeichen.Length)
                                End If

                                streamWriter.Write(.UstVorzeichen)

                                If .UstProzent.Length <> 2 Then
                                    .UstProzent &= Space(2 - .UstProzent.Length)
                                End If

                                streamWriter.Write(.UstProzent)

                                If .BuTextNr.Length <> 3 Then
                                    .BuTextNr &= Space(3 - .BuTextNr.Length)
                                End If

                                streamWriter.Write(.BuTextNr)

                                If .BuText1.Length < 40 Then
                                    .BuText1 &= Space(40 - .BuText1.Length)
                                ElseIf .BuText1.Length > 40 Then
                                    .BuText1 = .BuText1.Substring(0, 40)
                                End If

                                streamWriter.Write(.BuText1)

                                If .BuText2.Length < 40 Then
                                    .BuText2 &= Space(40 - .BuText2.Length)
                                ElseIf .BuText2.Length > 40 Then
                                    .BuText2 = .BuText2.Substring(0, 40)
                                End If

                                streamWriter.Write(.BuText2)

                                If .GegKtNr.Length <> 6 Then
                                    .GegKtNr &= Space(6 - .GegKtNr.Length)
                                End If

                                streamWriter.Write(.GegKtNr)

                                If .Reserve.Length <> 5 Then
                                    .Reserve &= Space(5 - .Reserve.Length)
                                End If

                                streamWriter.Write(.Reserve)

                                If .BuArt.Length <> 2 Then
                                    .BuArt &= Space(2 - .BuArt.Length)
                                End If

                                streamWriter.Write(.BuArt)

                            End With
                            streamWriter.WriteLine()
                        Else
                            If optFormat1.Checked Then

                                ' Same 95-character HV7 layout as in the condensing branch, built
                                ' from the booking's own values.
                                hv7Buchungszeile = ConvertHVWIN32toHV7(BuZeile)

                                With hv7Buchungszeile

                                    If .ObjNr.Length <> 5 Then
                                        .ObjNr &= Space(5 - .ObjNr.Length)
                                    End If

                                    streamWriter.Write(.ObjNr)

                                    If .KtNr.Length <> 6 Then
                                        .KtNr &= Space(6 - .KtNr.Length)
                                    End If

                                    streamWriter.Write(.KtNr)

                                    If .datum.Jahr.Length <> 2 Then
                                        .datum.Jahr &= Space(2 - .datum.Jahr.Length)
                                    End If

                                    streamWriter.Write(.datum.Jahr)

                                    If .datum.Monat.Length <> 2 Then
                                        .datum.Monat &= Space(2 - .datum.Monat.Length)
                                    End If

                                    streamWriter.Write(.datum.Monat)

                                    If .datum.Tag.Length <> 2 Then
                                        .datum.Tag &= Space(2 - .datum.Tag.Length)
                                    End If

                                    streamWriter.Write(.datum.Tag)

                                    If .Beleg.Length <> 5 Then
                                        .Beleg = .Beleg + Space(5 - .Beleg.Length)
                                    End If

                                    streamWriter.Write(.Beleg)

                                    If .Betrag.Length <> 11 Then
                                        .Betrag &= Space(11 - .Betrag.Length)
                                    End If

                                    streamWriter.Write(.Betrag)

                                    If .BetragVorzeichen.Length <> 1 Then
                                        .BetragVorzeichen &= Space(1 - .BetragVorzeichen.Length)
                                    End If

                                    streamWriter.Write(.BetragVorzeichen)

                                    If .SH.Length <> 1 Then
                                        .SH &= Space(1 - .SH.Length)
                                    End If

                                    streamWriter.Write(.SH)

                                    If .UST.Length <> 11 Then
                                        .UST &= Space(11 - .UST.Length)
                                    End If

                                    streamWriter.Write(.UST)

                                    If .UstVorzeichen.Length <> 1 Then
                                        .UstVorzeichen &= Space(1 - .UstVorzeichen.Length)
                                    End If

                                    streamWriter.Write(.UstVorzeichen)

                                    If .UstProzent.Length <> 2 Then
                                        .UstProzent &= Space(2 - .UstProzent.Length)
                                    End If

                                    streamWriter.Write(.UstProzent)

                                    If .BuTextNr.Length <> 3 Then
                                        .BuTextNr &= Space(3 - .BuTextNr.Length)
                                    End If

                                    streamWriter.Write(.BuTextNr)

                                    ' BuText auf 30 Zeichen, weil in hv7 keine Namensfelder vorgesehen sind

                                    If .BuText.Length < 30 Then
                                        .BuText &= Space(30 - .BuText.Length)
                                    End If

                                    streamWriter.Write(.BuText.Substring(0, 30))

                                    If .GegKtNr.Length <> 6 Then
                                        .GegKtNr &= Space(6 - .GegKtNr.Length)
                                    End If

                                    streamWriter.Write(.GegKtNr)

                                    If .Reserve.Length <> 5 Then
                                        .Reserve = .ObjNr + (Space(5 - .Reserve.Length))
                                    End If

                                    streamWriter.Write(.Reserve)

                                    If .BuArt.Length <> 2 Then
                                        .BuArt &= Space(2 - .BuArt.Length)
                                    End If

                                    streamWriter.Write(.BuArt)

                                End With
                                streamWriter.WriteLine()
                            Else

                                If optFormat2.Checked Then

                                    ID1stellen = 1

                                    sapBuchungszeile = ConvertHVWIN32toSAP(BuZeile, DruckJahr)

                                    If VDichtKz = "V" And False Then

                                        ID1stellen = Verdichten(sapBuchungszeile, BuZeile)

                                    Else
                                        If VerdichtAnz > 0 Then

                                            j = j - 1

                                            felder_uebertragen(BuZeile, VorlageZeile, BuData.Rows(j))
                                            sapBuchungszeile = ConvertHVWIN32toSAP(BuZeile, DruckJahr)
                                            verdicht_überschreiben(sapBuchungszeile)

                                            VerdichtAnz = 0

                                            j = j + 1
                                        End If
                                    End If

                                    If ID1stellen = 1 Then

                                        If EchtDurchführen Then

                                            ' Here only abbrSAP gates the write. berExist is not
                                            ' tested in this branch.
                                            If Not abbrSAP Then

                                                With sapBuchungszeile
                                                    If .Kart.Length <> 1 Then
                                                        .Kart &= Space(1 - .Kart.Length)
                                                    End If

                                                    streamWriter.Write(.Kart)

                                                    If .Sto.Length <> 1 Then
                                                        .Sto &= Space(1 - .Sto.Length)
                                                    End If

                                                    streamWriter.Write(.Sto)

                                                    If .Konto.Length <> 6 Then
                                                        .Konto &= Space(6 - .Konto.Length)
                                                    End If

                                                    streamWriter.Write(.Konto)

                                                    If .Gbereich.Length <> 4 Then
                                                        .Gbereich &= Space(4 - .Gbereich.Length)
                                                    End If

                                                    streamWriter.Write(.Gbereich)

                                                    If .Fill1.Length <> 2 Then
                                                        .Fill1 &= Space(2 - .Fill1.Length)
                                                    End If

                                                    streamWriter.Write(.Fill1)

                                                    If .BDat.Jahr.Length <> 2 Then
                                                        .BDat.Jahr &= Space(2 - .BDat.Jahr.Length)
                                                    End If

                                                    streamWriter.Write(.BDat.Jahr)

                                                    If .BDat.Monat.Length <> 2 Then
                                                        .BDat.Monat &= Space(2 - .BDat.Monat.Length)
                                                    End If

                                                    streamWriter.Write(.BDat.Monat)

                                                    If .BDat.Tag.Length <> 2 Then
                                                        .BDat.Tag &= Space(2 - .BDat.Tag.Length)
                                                    End If

                                                    streamWriter.Write(.BDat.Tag)

                                                    If .betr.Length <> 12 Then
                                                        .betr &= Space(12 - .betr.Length)
                                                    End If

                                                    streamWriter.Write(.betr)

                                                    If .Fill2.Length <> 1 Then
                                                        .Fill2 &= Space(1 - .Fill2.Length)
                                                    End If

                                                    streamWriter.Write(.Fill2)

                                                    If .SH.Length <> 1 Then
                                                        .SH &= Space(1 - .SH.Length)
                                                    End If

                                                    streamWriter.Write(.SH)

                                                    If .Fill3.Length <> 1 Then
                                                        .Fill3 &= Space(1 - .Fill3.Length)
                                                    End If

                                                    streamWriter.Write(.Fill3)

                                                    If .Text.Length < 25 Then
                                                        .Text &= Space(25 - .Text.Length)
                                                    End If

                                                    streamWriter.Write(.Text.Substring(0, 25))

                                                    If .Belnr1.Length <> 5 Then
                                                        .Belnr1 &= Space(5 - .Belnr1.Length)
                                                    End If

                                                    streamWriter.Write(.Belnr1)

                                                    If .Belnr2.Length <> 10 Then
                                                        .Belnr2 &= Space(10 - .Belnr2.Length)
                                                    End If

                                                    streamWriter.Write(.Belnr2)

                                                    If .Kst.Length <> 6 Then
                                                        .Kst &= Space(6 - .Kst.Length)
                                                    End If

                                                    streamWriter.Write(.Kst)

                                                    If .KtoAnmerk.Length < 18 Then
                                                        .KtoAnmerk &= Space(18 - .KtoAnmerk.Length)
                                                    End If

                                                    streamWriter.Write(.KtoAnmerk.Substring(0, 18))

                                                    If .mwstKz.Length <> 2 Then
                                                        .mwstKz &= Space(2 - .mwstKz.Length)
                                                    End If

                                                    streamWriter.Write(.mwstKz)

                                                    If .Satzz.Length <> 5 Then
                                                        .Satzz &= Space(5 - .Satzz.Length)
                                                    End If

                                                    streamWriter.Write(.Satzz)

                                                End With

                                                streamWriter.WriteLine()
                                                AktDatensatz = AktDatensatz + 1
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        If chkDetail.Checked = True Then
                            JournalDruckZeile(dr1)
                        End If

                        If EchtDurchführen Then
                            ' Only a new export stamps its rows. A repeated run leaves the run
                            ' number its rows already have.
                            If lblAnzBuSätze = iMaxBuAusgabeNr Then
                                ' A failure inside this loop ends before the update after it, so
                                ' no run number is saved. A trial run stamps nothing.
                                .Item("BuAusgabeNr") = lblAnzBuSätze
                            End If

                            ' Totals taken from the bookings by side, all signed: gross is net
                            ' plus VAT.
                            If .Item("BuSH") = "S" Then
                                ' An S booking of 100 net and 19 VAT adds 119 gross, 100 net and
                                ' 19 VAT to the S totals.
                                JournalSummeBruttoS = JournalSummeBruttoS + .Item("BuBetrag") + .Item("BuUstBetrag")
                                JournalSummeNettoS = JournalSummeNettoS + .Item("BuBetrag")
                                JournalSummeUstS = JournalSummeUstS + .Item("BuUstBetrag")
                            Else
                                JournalSummeBruttoH = JournalSummeBruttoH + .Item("BuBetrag") + .Item("BuUstBetrag")
                                JournalSummeNettoH = JournalSummeNettoH + .Item("BuBetrag")
                                JournalSummeUstH = JournalSummeUstH + .Item("BuUstBetrag")
                            End If
                        End If

                        j = j + 1

                        If EchtDurchführen Then
                            If VerdichtAnz > 0 And j = BuData.Rows.Count And False Then
                                j = j - 1

                                felder_uebertragen(BuZeile, VorlageZeile, BuData.Rows(j))
                                sapBuchungszeile = ConvertHVWIN32toSAP(BuZeile, DruckJahr)
                                verdicht_überschreiben(sapBuchungszeile)

                                VerdichtAnz = 0
                                With sapBuchungszeile
                                    If .Kart.Length <> 1 Then
                                        .Kart &= Space(1 - .Kart.Length)
                                    End If

                                    streamWriter.Write(.Kart)

                                    If .Sto.Length <> 1 Then
                                        .Sto &= Space(1 - .Sto.Length)
                                    End If

                                    streamWriter.Write(.Sto)

                                    If .Konto.Length <> 6 Then
                                        .Konto &= Space(6 - .Konto.Length)
                                    End If

                                    streamWriter.Write(.Konto)

                                    If .Gbereich.Length <> 4 Then
                                        .Gbereich &= Space(4 - .Gbereich.Length)
                                    End If

                                    streamWriter.Write(.Gbereich)

                                    If .Fill1.Length <> 2 Then
                                        .Fill1 &= Space(2 - .Fill1.Length)
                                    End If

                                    streamWriter.Write(.Fill1)

                                    If .BDat.Jahr.Length <> 2 Then
                                        .BDat.Jahr &= Space(2 - .BDat.Jahr.Length)
                                    End If

                                    streamWriter.Write(.BDat.Jahr)

                                    If .BDat.Monat.Length <> 2 Then
                                        .BDat.Monat &= Space(2 - .BDat.Monat.Length)
                                    End If

                                    streamWriter.Write(.BDat.Monat)

                                    If .BDat.Tag.Length <> 2 Then
                                        .BDat.Tag &= Space(2 - .BDat.Tag.Length)
                                    End If

                                    streamWriter.Write(.BDat.Tag)

                                    If .betr.Length <> 12 Then
                                        .betr &= Space(12 - .betr.Length)
                                    End If

                                    streamWriter.Write(.betr)

                                    If .Fill2.Length <> 1 Then
                                        .Fill2 &= Space(1 - .Fill2.Length)
                                    End If

                                    streamWriter.Write(.Fill2)

                                    If .SH.Length <> 1 Then
                                        .SH &= Space(1 - .SH.Length)
                                    End If

                                    streamWriter.Write(.SH)

                                    If .Fill3.Length <> 1 Then
                                        .Fill3 &= Space(1 - .Fill3.Length)
                                    End If

                                    streamWriter.Write(.Fill3)

                                    If .Text.Length < 25 Then
                                        .Text &= Space(25 - .Text.Length)
                                    End If

                                    streamWriter.Write(.Text.Substring(0, 25))

                                    If .Belnr1.Length <> 5 Then
                                        .Belnr1 &= Space(5 - .Belnr1.Length)
                                    End If

                                    streamWriter.Write(.Belnr1)

                                    If .Belnr2.Length <> 10 Then
                                        .Belnr2 &= Space(10 - .Belnr2.Length)
                                    End If

                                    streamWriter.Write(.Belnr2)

                                    If .Kst.Length <> 6 Then
                                        .Kst &= Space(6 - .Kst.Length)
                                    End If

                                    streamWriter.Write(.Kst)

                                    If .KtoAnmerk.Length < 18 Then
                                        .KtoAnmerk &= Space(18 - .KtoAnmerk.Length)
                                    End If

                                    streamWriter.Write(.KtoAnmerk.Substring(0, 18))

                                    If .mwstKz.Length <> 2 Then
                                        .mwstKz &= Space(2 - .mwstKz.Length)
                                    End If

                                    streamWriter.Write(.mwstKz)

                                    If .Satzz.Length <> 5 Then
                                        .Satzz &= Space(5 - .Satzz.Length)
                                    End If

                                    streamWriter.Write(.Satzz)
                                End With
                                streamWriter.WriteLine()
                                AktDatensatz = AktDatensatz + 1
                                j = j + 1
                            End If
                        End If

                    End With
                Next

                buchdaten = Nothing
                ' Saves the stamped run numbers.
                Me.BindingContext(BuData).EndCurrentEdit()
                _bookingConnection.update()

            End If


            If EchtDurchführen Then

                If optFormat2.Checked Then

                    ' Closing record: "2", 100 spaces and the record count in five digits, 106
                    ' characters in all. 37 records give "00037". Right keeps the last five
                    ' digits, so 123456 would give "23456".
                    Dim AnzBuZeilen As String = Microsoft.VisualBasic.Right((Format((AktDatensatz - 1), "00000")), 5)
                    Dim CondText As String = "2" & Space(100) & AnzBuZeilen

                    streamWriter.WriteLine(CondText)
                    ' WriteLine(vbNewLine) writes two line breaks after the closing record.
                    streamWriter.WriteLine(vbNewLine)

                End If
            End If

            If EchtDurchführen Then
                ' Closing flushes the buffered records to the file. Before this point the file may
                ' hold only part of them.
                streamWriter.Close()
            End If

            If EchtDurchführen Then


                If Info.SAPExport Then

                    ' The condensing branch does not stamp in its own loop, so this pass stamps
                    ' its bookings. For a non-condensing SAP export, the rows are already stamped
                    ' and get the same number again.
                    If BuData.Rows.Count > 0 Then

                        ' Every selected booking gets this run's number, including those left out
                        ' of the work table (BuHerkunft 61, no contra account, invalid SAP
                        ' account). A range export selects only BuAusgabeNr = 0, so none of them
                        ' is picked up again.
                        For Each BuR As DataRow In BuData.Rows
                            With BuR
                                ' In a repeated run lblAnzBuSätze holds that run's number, so the
                                ' rows keep the number they had. In a new run it is the next free
                                ' number.
                                .Item("BuAusgabeNr") = lblAnzBuSätze
                            End With

                        Next

                        Me.BindingContext(BuData).EndCurrentEdit()
                        _bookingConnection.update()

                    End If

                    Dim Exportdatum As String

                    ' The stored text follows the pattern yyyy-MM-dd HH-mm, with a hyphen also
                    ' between hours and minutes. KopieErstellen gets the same stamp.
                    Exportdatum = Format(Now, "yyyy-MM-dd") & " " & Format(Now, "HH-mm")

                    ' Only format 2 keeps a copy, under the same time stamp as the stored export
                    ' date.
                    If optFormat2.Checked Then

                        ' Kopie Sicherung des PVA Data
                        KopieErstellen(Exportdatum)

                    End If

                    Dim dataTemp1 As DataTable
                    dataTemp1 = AeData


                    Dim drinsert1 As DataRow
                    ' Setting 251 holds the last export time. The row is created on the first
                    ' export and overwritten after that.
                    drinsert1 = dataTemp1.Select("AllgEinstNr = 251").FirstOrDefault()

                    If drinsert1 Is Nothing Then

                        ' dataTemp1 refers to the same table as AeData, so the new row and the
                        ' overwritten value both land in AeData.
                        drinsert1 = AeData.NewRow
                        With drinsert1
                            .Item("AllgEinstNr") = 251
                            .Item("AllgEinstWert") = Exportdatum
                            .Item("AllgEinstText") = "letztes SAP-Exportdatum"
                        End With

                        AeData.Rows.Add(drinsert1)

                    Else

                        With drinsert1

                            .Item("AllgEinstWert") = Exportdatum

                        End With
                        lblLastExp.Text = Exportdatum

                    End If


                    Me.BindingContext(AeData).EndCurrentEdit()
                    _settingsConnection.update()


                    dataTemp1 = Nothing

                End If

                ' Next run number = highest stored BuAusgabeNr + 1, so a maximum of 41 gives 42.
                BuData = _bookingConnection.abfrageAusführen("SELECT MAX(BuAusgabeNr) AS maxim FROM ObjKanzleibuchungen" & DruckJahr)
                iMaxBuAusgabeNr = BuData.Rows(0).Item("Maxim") + 1
                lblExportNr.Text = iMaxBuAusgabeNr
                ' The run number moves on here. At the end of this method, lblAnzBuSätze is
                ' overwritten with the row count, and DruckStarten_Click and Designer_Click set it
                ' back to iMaxBuAusgabeNr after their protocol.
                lblAnzBuSätze = iMaxBuAusgabeNr


            End If

            ' One summary row for the caller. The gross totals are filled only for the SAP export.
            RDr2 = ÜbergabeTabelle.NewRow

            With RDr2
                ' The net totals come from whichever branch ran: the netted work table or the
                ' bookings themselves.
                .Item("NettosummeSoll") = JournalSummeNettoS
                .Item("NettosummeHaben") = JournalSummeNettoH

                If Info.SAPExport Then
                    .Item("BruttosummeSoll") = JournalSummeBruttoS
                    .Item("BruttosummeHaben") = JournalSummeBruttoH

                End If
            End With

            ÜbergabeTabelle.Rows.Add(RDr2)

            ' DruckStarten_Click and Designer_Click pass this count to the protocol as
            ' AnzahlBuchungen.
            lblAnzBuSätze = l

            ExportVerarbeitung = True

            lblProgress.Text = "Verarbeitung beendet!"
            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception
            ' Any exception is reported through err and the function returns False. Changes
            ' already passed to update() are not undone here.
            err.ProgrammName = "frmAllgBuSchnittstelle, in ExportVerarbeitung"
            err.VbStandardFehler(ex)
            ' Closing releases the file and flushes the records written so far, so a failed real
            ' run can leave a partial file.
            If streamWriter IsNot Nothing Then streamWriter.Close()
            Exit Function
        End Try

    End Function
End Class
