' Moves booking data between database rows, fixed-width booking record structures and a journal
' print table. ImportExportVorbereitung first loads the tables for the current booking year into
' form fields that the other methods read. felder_uebertragen turns a booking row into a
' BuchungsRecord with amounts in zero-padded cents, SchonVerbucht checks a record against the year
' table, and the two Convert functions map between BuchungsRecord and HV7BuchungsRecord.
' Verdichten and verdicht_überschreiben share the running totals VerdichtSoll, VerdichtHaben,
' VerdichtAnz, AlteKontoNr and AltesDatum to merge consecutive records of one account into a
' single total. Most methods catch exceptions and report them through err, tagged with the method
' name.
Imports System.IO

Imports quariRa.startFunctions
Imports quariRa.DatenbankFunktionen
Imports quariRa.hvwListLabel
Imports quariRa.allgError
Imports quariRa.allgemeineFunktionen
Imports quariRa.formFunktionen
Imports combit.ListLabel24
Imports hvwDBCon
Imports hvwAllgError
Imports hvwZwInfo
Imports quariRa

Partial Public Class frmAllgBuSchnittstelle
    Inherits quariRa.hvwStandardForm

#Region "Formular HV-JalteNex"

#Region "   Eigene Datentypen"

#End Region '   Eigene Datentypen

#Region "   Private Datenfelder"

    'Sammelbuchung-Datenfelder

    'Datenfelder für Datenstrukturen für ListLabel-Formulare !!!

#End Region '   Private Datenfelder

#Region "   Private Methoden"

    ''' <summary>
    ''' Builds one journal print row: the BuArt code is mapped to a short letter ID, several columns
    ''' are chosen by optFormat2 and SchnittstArt, and the row is appended to ÜbergabeTabelleDetail.
    ''' If any step throws, the error is reported and no row is added.
    ''' </summary>
    Private Sub JournalDruckZeile(ByVal rsRecord As DataRow)

        'Drucke eine Zeile für das Buchungsjournal

        Dim NeueZeile As DataRow
        Dim BuArtText As String
        Dim rec As DataRow
        Dim BruttoBetrag As Decimal

        Try

            rec = rsRecord

            ' Codes 94 to 98 share the letter "O" with code 1. A code not listed here leaves
            ' BuArtText unassigned, so the ID column gets no letter.
            Select Case rec.Item("BuArt")

                Case 1
                    BuArtText = "O"

                Case 2
                    BuArtText = "OG"

                Case 4
                    BuArtText = "K"

                Case 7
                    BuArtText = "D"

                Case 11
                    BuArtText = "U"

                Case 52
                    BuArtText = "KS"

                Case 54
                    BuArtText = "DS"

                Case 61
                    BuArtText = "US"

                Case 94, 95, 96, 97, 98
                    BuArtText = "O"

            End Select

            NeueZeile = ÜbergabeTabelleDetail.NewRow

            NeueZeile.Item("ID") = BuArtText
            NeueZeile.Item("Datum") = Format(rec.Item("BuDatum"), "dd.MM.yy")
            ' Pads the object number to five digits, e.g. 42 becomes "00042".
            NeueZeile.Item("ObjNr") = Format(rec.Item("BuObjNr"), "00000")

            ' Only format 2 combined with an export reads the account from BuSAPKtoGes. Every
            ' other combination uses BuKontoNr.
            If optFormat2.Checked Then

                If SchnittstArt = ESchnittstArt.Export Then
                    NeueZeile.Item("Konto") = rec.Item("BuSAPKtoGes")
                Else
                    NeueZeile.Item("Konto") = rec.Item("BuKontoNr")
                End If

            Else

                NeueZeile.Item("Konto") = rec.Item("BuKontoNr")

            End If

            ' Under format 2 the Beleg column is never filled.
            If Not optFormat2.Checked Then

                NeueZeile.Item("Beleg") = Format(rec.Item("BuBelegNr"), "0")

            End If

            NeueZeile.Item("BuNr") = Format(rec.Item("BuNr"), "0")

            If optFormat2.Checked Then

                If SchnittstArt = ESchnittstArt.Export Then

                    ' For a format 2 export, gross is BuSumBetrag plus VAT, with a null VAT
                    ' counted as 0, e.g. 100.00 + 19.00 = 119.00. The other two paths add BuBetrag
                    ' and BuUstBetrag without a null check, so a null VAT there lands in the Catch
                    ' and the row is not added.
                    BruttoBetrag = rec.Item("BuSumBetrag") + IIf(IsDBNull(rec.Item("BuUstBetrag")), 0, rec.Item("BuUstBetrag"))

                Else

                    BruttoBetrag = rec.Item("BuBetrag") + rec.Item("BuUstBetrag")

                End If

            Else

                BruttoBetrag = rec.Item("BuBetrag") + rec.Item("BuUstBetrag")

            End If


            NeueZeile.Item("Brutto") = BruttoBetrag

            NeueZeile.Item("SH") = rec.Item("BuSH")

            If optFormat2.Checked Then

                If SchnittstArt = ESchnittstArt.Export Then
                    ' Net follows the same source as the gross amount above: BuSumBetrag for a
                    ' format 2 export, BuBetrag otherwise.
                    NeueZeile.Item("Netto") = rec.Item("BuSumBetrag")
                Else
                    NeueZeile.Item("Netto") = rec.Item("BuBetrag")
                End If

            Else

                NeueZeile.Item("Netto") = rec.Item("BuBetrag")

            End If


            NeueZeile.Item("Ust") = rec.Item("BuUstBetrag")

            NeueZeile.Item("Text") = rec.Item("BuText1")

            If Not IsDBNull(rec.Item("BuText2")) Then

                ' The second text line is appended after a single space, and only when it is not
                ' null.
                NeueZeile.Item("Text") += " " & rec.Item("BuText2")

            End If


            ' Trailing blanks are trimmed from the counter account, and a null value becomes
            ' Nothing.
            NeueZeile.Item("GegenKonto") = If(IsDBNull(rec.Item("BuGegKontoNr")), Nothing, RTrim(rec.Item("BuGegKontoNr")))

            'Einfügen der neuen Zeile in DetailTabelle
            ÜbergabeTabelleDetail.Rows.Add(NeueZeile)

            rec = Nothing

        Catch ex As Exception

            err.ProgrammName = "frmAllgBuSchnittstelle, in JournalDruckZeile"
            err.VbStandardFehler(ex)

        End Try

    End Sub

    'Kopiert die Exportdatei aus der Systemdatei in das Verzeichnis
    'Kanzlei/Kopien. Bis auf weiteres wird diese Kopie immer durchgeführt
    'werden.
    Private Sub KopieErstellen(ByVal ExportDatum As String)

        ' Builds the copy path from the directory of the export file named in inpFileName plus a
        ' "kopien" subfolder, then copies the file there as "export <ExportDatum>.dat".
        Dim KopieZiel As String
        Dim KopieName As String

        Dim StringDreh As String
        Dim LängeVorher As Integer

        Try

            ' Reversing the path lets InStr find the last backslash counted from the end. For
            ' "C:\daten\exp.dat" (16 characters) the reversed backslash is at position 8, and 16 -
            ' 8 = 8 keeps "C:\daten". A path with no backslash gives 0, so the whole path is kept.
            StringDreh = StrReverse(inpFileName.Text)

            LängeVorher = InStr(1, StringDreh, "\", vbBinaryCompare)

            KopieZiel = Mid(inpFileName.Text, 1, Len(inpFileName.Text) - LängeVorher) & "\kopien\"


            ' The kopien folder is created on first use, so the copy does not fail on a missing
            ' directory.
            If Not Directory.Exists(KopieZiel) Then

                Directory.CreateDirectory(KopieZiel)

            End If


            'FileStructur festlegen und übertragen
            KopieName = "export " & ExportDatum & ".dat"
            FileCopy(inpFileName.Text, KopieZiel & KopieName)

        Catch ex As Exception

            err.ProgrammName = "frmAllgBuSchnittstelle, in KopieErstellen"
            err.VbStandardFehler(ex)

        End Try

    End Sub

    'Diese Funktion übernimmt die Verdichtung. Die Verdichtung erfolgt nach
    'Kontonummern
    Private Sub verdicht_überschreiben(ByVal stcSAPRecord As SAPBuchungsRecord)

        ' Writes the net of the accumulated debit and credit sums into the record as 12-digit
        ' cents and sets the side. Soll 150.25 and Haben 50.00 give 100.25 * 100 = "000000010025"
        ' with "S". Equal sums fall through to "H" with a zero amount. The accumulators are then
        ' reset for the next account group.
        Try

            'Vorzeichenermittlung
            If VerdichtSoll > VerdichtHaben Then

                stcSAPRecord.betr = Format((VerdichtSoll - VerdichtHaben) * 100, "000000000000")
                stcSAPRecord.SH = "S"

            Else

                stcSAPRecord.betr = Format((VerdichtHaben - VerdichtSoll) * 100, "000000000000")
                stcSAPRecord.SH = "H"

            End If

            'Vorbereiten für nächste Verdichtung
            VerdichtSoll = 0
            VerdichtHaben = 0
            AlteKontoNr = Nothing
            AltesDatum = DateValue("30.12.1899")

        Catch ex As Exception

            err.ProgrammName = "frmAllgBuSchnittstelle, in verdicht_überschreiben"
            err.VbStandardFehler(ex)

        End Try

    End Sub

    ''' <summary>
    ''' stcrecord is ByRef and is first overwritten with stcemptyrecord, so fields not set below
    ''' keep the empty template's values. Amounts are stored as absolute cents in 11 digits, with
    ''' the sign held in a separate field.
    ''' </summary>
    Private Sub felder_uebertragen(ByRef stcrecord As BuchungsRecord, ByVal stcemptyrecord As BuchungsRecord, ByVal BuRow As DataRow)

        Dim BetragString As String
        Dim BuRowEigen As DataRow

        Try

            BuRowEigen = BuRow

            'Daten für einen neuen Datensatz werden bereitgestellt.
            stcrecord = stcemptyrecord

            'OOPKonto ....
            stcrecord.KtNr = BuRowEigen.Item("BuKontoNr")

            'Datum ....
            stcrecord.datum = New GepacktesDatum
            ' Day, month and year each become two-digit strings. The year is cut to two digits
            ' here.
            stcrecord.datum.Tag = Format(BuRowEigen.Item("BuDatum"), "dd")
            stcrecord.datum.Monat = Format(BuRowEigen.Item("BuDatum"), "MM")
            stcrecord.datum.Jahr = Format(BuRowEigen.Item("BuDatum"), "yy")

            'Beleg ....
            stcrecord.Beleg = Format(BuRowEigen.Item("BuBelegNr"), "00000")

            'Betrag ....
            BetragString = Format(Math.Abs(BuRowEigen.Item("BuBetrag") * 100), "00000000000")
            ' For example, BuBetrag -12.34 gives Abs(-1234) = "00000001234", and the sign field
            ' below receives "-".
            stcrecord.Betrag = BetragString

            'Betragvorzeichen ....
            stcrecord.BetragVorzeichen = IIf(BuRowEigen.Item("BuBetrag") < 0, "-", "+")

            'S/H ....
            stcrecord.SH = BuRowEigen.Item("BuSH")

            'Ust ....
            BetragString = Format(Math.Abs(BuRowEigen.Item("BuUstBetrag") * 100), "00000000000")
            stcrecord.UST = BetragString

            'Ustvorzeichen ....
            stcrecord.UstVorzeichen = IIf(BuRowEigen.Item("BuUstBetrag") < 0, "-", "+")

            'Ust% ....
            If BuRowEigen.Item("BuBetrag") <> 0 Then
                ' The VAT rate is VAT divided by net, rounded to two decimals and then multiplied
                ' by 100: 19.00 / 100.00 = 0.19 gives "19". A zero net amount skips the division
                ' and yields "00".
                stcrecord.UstProzent = Format(Math.Round(BuRowEigen.Item("BuUstBetrag") / BuRowEigen.Item("BuBetrag"), 2) * 100, "00")
            Else
                stcrecord.UstProzent = "00"
            End If

            'Gegkontonummer  ....
            stcrecord.GegKtNr = IIf(IsDBNull(BuRowEigen.Item("BuGegKontoNr")), Space(6), BuRowEigen.Item("BuGegKontoNr"))

            'Buart ....
            stcrecord.BuArt = Format(BuRowEigen.Item("BuArt"), "00")

            'Buchungstext1 & Buchungstext2 ......
            stcrecord.BuText1 = BuRowEigen.Item("BuText1")
            ' A null second text becomes Nothing. A null counter account above becomes six spaces
            ' instead.
            stcrecord.BuText2 = If(IsDBNull(BuRowEigen.Item("BuText2")), Nothing, BuRowEigen.Item("BuText2"))

            BuRowEigen = Nothing

        Catch ex As Exception

            err.ProgrammName = "frmAllgBuSchnittstelle, in felder_uebertragen"
            err.VbStandardFehler(ex)

        End Try

    End Sub

    'Diese Funktion dient für das Verdichten vom Import. Das Datum wird ignoriert da nach Daten verdichtet wird. 
    'Das Verdichten selber geschieht indem bis zur nächsten OOP-Konto-Durchschreibung alles verdichtet wird und
    'dann die Endsumme in einer Buchung zusammengefaßt wird.
    Private Function Verdichten(ByRef stcSAPRecord As SAPBuchungsRecord, ByVal stcrecord As BuchungsRecord) As Object

        ' Returns 0 while the incoming record belongs to the current account group; its amount is
        ' then added to the debit or credit sum. When the account changes, the record's SH and
        ' betr are overwritten with the group total, the count is reset and 1 is returned. The
        ' triggering record's own amount is not added to any sum.
        Dim NeuerDatensatz As Integer

        ' VerdichtAnz = 0 marks the start of a group, so the first record is accepted whatever
        ' AlteKontoNr holds.
        Try

            'Die AlteKontoNr wurde noch nicht gesetzt da es die erste Prüfung ist.
            If AlteKontoNr = stcSAPRecord.Konto Or VerdichtAnz = 0 Then

                If stcSAPRecord.SH = "S" Then

                    ' betr is 12-digit cents text. The first 10 digits, a comma and the last 2
                    ' digits form a decimal string, e.g. "000000012345" becomes "0000000123,45",
                    ' which reads as 123.45 where the comma is the decimal separator.
                    VerdichtSoll += Format(Strings.Left(stcSAPRecord.betr, 10) & "," & Strings.Right(stcSAPRecord.betr, 2), "00000000.00")

                Else

                    VerdichtHaben += Format(Strings.Left(stcSAPRecord.betr, 10) & "," & Strings.Right(stcSAPRecord.betr, 2), "00000000.00")

                End If

                VerdichtAnz += 1

                AlteKontoNr = stcSAPRecord.Konto
                ' AltesDatum is rebuilt from the record's two-digit day, month and year parts.
                AltesDatum = Format(stcSAPRecord.BDat.Tag & "." & stcSAPRecord.BDat.Monat & "." & stcSAPRecord.BDat.Jahr, "dd.MM.yy")

                NeuerDatensatz = 0

            Else

                ' Resetting the count makes the next call start a fresh group, whatever the
                ' account number.
                VerdichtAnz = 0

                'Vorzeichenermittlung
                If (VerdichtSoll > VerdichtHaben) Then

                    stcSAPRecord.SH = "S"
                    stcSAPRecord.betr = Format((VerdichtSoll - VerdichtHaben) * 100, "000000000000")

                Else

                    stcSAPRecord.SH = "H"
                    stcSAPRecord.betr = Format((VerdichtHaben - VerdichtSoll) * 100, "000000000000")

                End If

                NeuerDatensatz = 1

            End If

            Verdichten = NeuerDatensatz

        Catch ex As Exception

            err.ProgrammName = "frmAllgBuSchnittstelle, in Verdichten"
            err.VbStandardFehler(ex)

            ' On error the record is treated as part of the current group.
            Verdichten = 0

        End Try

    End Function

    ''' <summary>
    ''' Resets the amount, text, journal and flag fields of the given row in place. Keys such as
    ''' object, account, date and booking number are not touched. zeitstempel receives today's date
    ''' as "dd.MM.yyyy" text.
    ''' </summary>
    Public Sub InitBU(ByVal BU As DataRow)

        Dim BuRow As DataRow

        BuRow = BU

        BuRow.Item("BuBetrag") = 0
        BuRow.Item("BuSH") = ""
        BuRow.Item("BuUstBetrag") = 0
        BuRow.Item("BuText1") = ""
        BuRow.Item("BuText2") = ""
        BuRow.Item("BuGegKontoNr") = ""
        BuRow.Item("BuJournalNr") = 0
        BuRow.Item("BuJournalPlazierungNr") = 0
        BuRow.Item("BuSHVorzeichen") = 0
        BuRow.Item("BuArt") = ""
        BuRow.Item("BuHerkunft") = 0
        BuRow.Item("BuAusgabeNr") = 0
        BuRow.Item("BuBetr1") = 0
        BuRow.Item("BuKorrKz") = ""
        BuRow.Item("zeitstempel") = Format(Now, "dd.MM.yyyy")

        BuRow = Nothing

    End Sub

    ''' <summary>
    ''' Returns True when the booking year's table already holds a row matching object, account,
    ''' date, side, signed amount and both texts. Any error returns False.
    ''' </summary>
    Private Function SchonVerbucht(ByVal stcrecord As BuchungsRecord) As Boolean

        'Funktion überprüft, ob Buchung schon eingetragen worden ist.

        Dim IstDatum As Date
        Dim Suchbegriff As String
        Dim BuchBetrag As Decimal

        Try

            ' The two-digit date parts are parsed by DateValue. The resulting year selects the
            ' year-specific table name.
            IstDatum = DateValue(stcrecord.datum.Tag & "." & stcrecord.datum.Monat & "." & stcrecord.datum.Jahr)

            ' Betrag is cents text, so the comparison multiplies BuBetrag by 100. For example,
            ' "00000001234" with sign "-" gives -1234, which matches a stored BuBetrag of -12.34.
            BuchBetrag = stcrecord.Betrag

            If stcrecord.BetragVorzeichen = "-" Then

                BuchBetrag *= -1

            End If

            ' Single quotes in text values are doubled so that they stay inside the SQL string
            ' literals.
            Suchbegriff = "SELECT BuObjNr FROM ObjKanzleiBuchungen" & IstDatum.Year & " WHERE BuObjNr = " & stcrecord.ObjNr _
            & " AND BuKontonr = '" & Replace(stcrecord.KtNr, "'", "''") & "'" _
            & " AND BuDatum = datevalue('" & IstDatum & "')" _
            & " AND BuSH = '" & Replace(stcrecord.SH, "'", "''") & "'" _
            & " AND BuBetrag * 100 = " & BuchBetrag _
            & " AND BuText1 = '" & Replace(stcrecord.BuText1, "'", "''") & "'" _
            & " AND BuText2 = '" & Replace(stcrecord.BuText2, "'", "''") & "'"

            BuChkData = BuChkCon.abfrageAusführen(Suchbegriff)

            With BuChkData

                SchonVerbucht = IIf(.Rows.Count > 0, True, False)

            End With

        Catch ex As Exception

            err.ProgrammName = "frmAllgBuSchnittstelle, in SchonVerbucht"
            err.VbStandardFehler(ex)

            SchonVerbucht = False

        End Try

    End Function

    ''' <summary>
    ''' Loads the journal, booking, client, account, object and balance tables for the current
    ''' booking year into form fields used by the other methods, and resets BuchJournalNr to 0. The
    ''' booking table is loaded only for an import.
    ''' </summary>
    Private Sub ImportExportVorbereitung()

        Dim BuJahr As Integer

        Try

            'Aktuelles Buchungsjahr ermitteln
            BuJahr = Info.Buchungsjahr

            'Buchungsjournalnummer bereitstellen
            BuchJournalNr = 0

            ' Sorting by BhJournalNr in descending order puts the highest journal number in the
            ' first row.
            BhData = _journalConnection.abfrageAusführen("SELECT * FROM BhJahresDaten WHERE BhJahr = " & BuJahr & " ORDER BY BhJournalNr DESC")

            'Es wird eine eigene Datentabelle für die Buchungen vorbereitet.
            If SchnittstArt = ESchnittstArt.Import Then
                BuData = _bookingConnection.abfrageAusführen("SELECT * FROM ObjKanzleiBuchungen" & BuJahr)
            End If

            MaData = funktionen.MandSelect(Info)

            KkData = _accountConnection.abfrageAusführen("SELECT KontoNr, KontoTypus FROM ObjKanzleiKontenstamm WHERE KontoJJ = " & BuJahr)
            OoData = ObjectConnection.abfrageAusführen("SELECT ObjNummer, ObjKostenStelle, ObjBuKonto1 from ObjDaten")
            SsData = _subledgerConnection.abfrageAusführen("SELECT * FROM ObjKanzleiSalden WHERE SSJJ = " & BuJahr)

            ' Lets the form process pending window messages after the loads.
            Application.DoEvents()

        Catch ex As Exception

            err.ProgrammName = "frmAllgBuSchnittstelle, in ImportExportVorbereitung"
            err.VbStandardFehler(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Copies a BuchungsRecord field by field into the HV7 layout. Only BuText1 is carried, cut to
    ''' 30 characters, and BuText2 is dropped. Filler gets CRLF to end the fixed-width line.
    ''' </summary>
    Private Function ConvertHVWIN32toHV7(ByVal stcrecord As BuchungsRecord) As HV7BuchungsRecord

        'HV-WIN32 funktioniert zum Teil anders als HV-WIN. Praktisch alle Buchungen werden
        'auf Detailebene eingegeben. Dies führt bei z.B. big buchungszeilen zu mehreren
        'Buchungszeilen in der Schnittstellendatei. Z.B. Buchung für das Grundstück, Buchung
        'für Drittleistungen Verwaltungskosten, Buchung der Mehrwertsteuer. allesamt
        'Buchungen mit unterschiedlichen GegenKontonr. Die Info der Buchungsart wird in
        'das Textfeld aufgenommen.

        Dim HV7ExportSatz As HV7BuchungsRecord
        Dim HV7BuchungsTxt As String

        HV7ExportSatz = New HV7BuchungsRecord

        With HV7ExportSatz

            .Beleg = stcrecord.Beleg
            .Betrag = stcrecord.Betrag
            .BetragVorzeichen = stcrecord.BetragVorzeichen
            .BuArt = stcrecord.BuArt
            HV7BuchungsTxt = stcrecord.BuText1
            .BuText = Strings.Left(HV7BuchungsTxt, 30)
            .BuTextNr = stcrecord.BuTextNr
            .datum = stcrecord.datum
            .GegKtNr = stcrecord.GegKtNr
            .KtNr = stcrecord.KtNr
            .ObjNr = stcrecord.ObjNr
            .Reserve = stcrecord.Reserve
            .SH = stcrecord.SH
            .UST = stcrecord.UST
            .UstProzent = stcrecord.UstProzent
            .UstVorzeichen = stcrecord.UstVorzeichen
            .Filler = vbCrLf
            ' Reserve was copied above but is overwritten here, so the HV7 record always carries
            ' five spaces.
            .Reserve = Space(5)


        End With

        ConvertHVWIN32toHV7 = HV7ExportSatz

    End Function

    ''' <summary>
    ''' Copies an HV7 record back into a BuchungsRecord. The single HV7 text becomes BuText1,
    ''' BuText2 is set to Nothing, and Filler is not carried over.
    ''' </summary>
    Private Function ConvertHV7toHVWIN32(ByVal stcHV7Record As HV7BuchungsRecord) As BuchungsRecord

        Dim newBuchungsRecord As BuchungsRecord
        Dim BuText As String

        newBuchungsRecord = New BuchungsRecord

        With newBuchungsRecord

            .Beleg = stcHV7Record.Beleg
            .Betrag = stcHV7Record.Betrag
            .BetragVorzeichen = stcHV7Record.BetragVorzeichen
            .BuArt = stcHV7Record.BuArt
            BuText = stcHV7Record.BuText
            .BuText1 = BuText
            .BuText2 = Nothing
            .BuTextNr = stcHV7Record.BuTextNr
            .datum = stcHV7Record.datum
            .GegKtNr = stcHV7Record.GegKtNr
            .KtNr = stcHV7Record.KtNr
            .ObjNr = stcHV7Record.ObjNr
            .Reserve = stcHV7Record.Reserve
            .SH = stcHV7Record.SH
            .UST = stcHV7Record.UST
            .UstProzent = stcHV7Record.UstProzent
            .UstVorzeichen = stcHV7Record.UstVorzeichen

        End With

        ConvertHV7toHVWIN32 = newBuchungsRecord


    End Function

#End Region '   Private Methoden

#End Region '   Formular HV-JalteNex

End Class
