' Converts an EDIFACT bank statement, segment by segment, into a text file of fixed-width
' V2Record01 lines framed by 49 marker lines, written beside the work database.
' CreMulKonvertierung reads the input one character at a time, buffers each segment until an
' unescaped quote, and dispatches on its three-letter tag. Two records rotate: DTM, FII, FTX, RFF
' and MOA fill aktRecord01, while LIN, SEQ and CNT write it and promote a freshly blanked
' newRecord01 in its place. The flags BelegZuNr, NewAnalyse and NewAnalyse2 track whether a group
' or item has begun, which decides when a record is written and which segments are applied. The
' result is the output path, or "ERROR".
Imports System.IO

Partial Public Class clsStanBu


    ''' <summary>
    ''' Returns the full path of the written file, or "ERROR" after a UNA mismatch, a user cancel,
    ''' an unknown currency or any exception; in those cases this method closes or abandons the
    ''' partly written output file but does not delete it. rstMA and Buchungsjahr are used only for
    ''' the currency plausibility check in the MOA branch.
    ''' </summary>
    Private Function CreMulKonvertierung(ByVal rstMA As DataTable, ByVal strfilename As String, ByVal Buchungsjahr As String, ByVal WrkDbDrivePathName As String) As String

        ' Counts completed segments; it is incremented at each terminator.
        Dim i As Long
        Try
            Dim kmWrkDbDrivePathName As String
            Dim rec As String = ""
            Dim strs02 As String = ""
            ' True until the first LIN after the start or after a CNT; while True, a LIN neither
            ' writes the pending record nor writes the closing 99 marker.
            Dim BelegZuNr As Boolean
            Dim startpos, endpos As Integer
            Dim Amount As Decimal
            Dim Am_EUR As Decimal
            ' NewAnalyse is True right after LIN or CNT, so the first SEQ of a group only clears
            ' it instead of writing a record; NewAnalyse2 turns True at SEQ and gates the FTX, RFF
            ' and MOA branches, so those segments fill a record only once a SEQ has been seen.
            Dim NewAnalyse As Boolean
            Dim NewAnalyse2 As Boolean
            ' aktRecord01 is the record being filled; newRecord01 is a pre-filled blank that
            ' becomes the next aktRecord01 whenever a record is written, after which a new blank
            ' is built.
            Dim aktRecord01 As V2Record01
            Dim newRecord01 As New V2Record01
            Dim oldKonto As String
            Dim oldLeitw As String


            Dim Dezimaltrennzeichen As String
            Dim REC_var As Object
            Dim outStream As StreamWriter
            Dim t As StreamReader
            Dim fldSTA As Single

            Dim temp_record As String

            ' Blank layout: zero-filled numeric fields of fixed widths, 28 spaces of text,
            ' BelegArt 40 and SatzArt 01. Filler holds vbCrLf but is never concatenated when a
            ' record is written; WriteLine supplies the line end.
            newRecord01.BelegArt = "40"
            newRecord01.Leer1 = New String("0", 3)
            newRecord01.Betrag = New String("0", 11)
            newRecord01.LeitwegA = New String("0", 7)
            newRecord01.LeitwegB = New String("0", 5)
            newRecord01.KontoEmpfaenger = New String("0", 11)
            newRecord01.BLZEmpfaenger = New String("0", 5)
            newRecord01.KontoAuftraggeber = New String("0", 11)
            newRecord01.Leer2 = New String("0", 7)
            newRecord01.Text = New String(" ", 28)
            newRecord01.IdentiNr = New String("0", 12)
            newRecord01.KlauselDatum = New String("0", 6)
            newRecord01.FunktionsSchluessel = "0"
            newRecord01.FormularArt = "0"
            newRecord01.BuchungsDatum = New String("0", 6)
            newRecord01.AnzahlTextzeilen = New String("0", 2)
            newRecord01.SatzArt = "01"
            newRecord01.Filler = vbCrLf
            ' Set by a user cancel or an unknown currency; it suppresses the final 99 marker and
            ' turns the return value into "ERROR".
            Dim myErrorFlag As Boolean
            myErrorFlag = False

            Dim myMidname As Integer
            Dim myCrePos As Integer
            Dim myCrePos2 As Integer
            Dim myCrePos3 As Integer

            ' Output name is the input's base name plus "_v2conv" plus its extension, in
            ' WrkDbDrivePathName's folder. Example: "C:\in\data.edi" gives last backslash 6, dot
            ' 11, name start 7, base "data"; with "D:\wrk\db.mdb" the folder part is "D:\wrk\" and
            ' the result is "D:\wrk\data_v2conv.edi".
            myMidname = InStrRev(strfilename, "\", -1, CompareMethod.Binary)
            ' The dot is searched only after the last backslash, so a dot in a folder name is
            ' ignored; with no dot, myCrePos points past the end and no extension is appended.
            ' strfilename needs a backslash here, since Mid with start 0 raises and ends in the
            ' Catch.
            myCrePos = InStrRev(Mid(strfilename, myMidname, Len(strfilename)), ".", -1, CompareMethod.Binary)
            If myCrePos = 0 Then
                myCrePos = Len(strfilename) + 1
            Else
                myCrePos = myCrePos + (myMidname - 1)
            End If
            myCrePos2 = InStrRev(WrkDbDrivePathName, "\", -1, CompareMethod.Binary)
            ' Start of the base name: one past the last backslash, otherwise one past a drive
            ' colon.
            myCrePos3 = InStrRev(strfilename, "\", -1, CompareMethod.Binary) + 1
            If myCrePos3 = 1 Then
                myCrePos3 = InStrRev(strfilename, ":", -1, CompareMethod.Binary) + 1
            End If
            kmWrkDbDrivePathName = Mid(WrkDbDrivePathName, 1, myCrePos2) & Mid(strfilename, myCrePos3, myCrePos - myCrePos3) & "_v2conv" & Mid(strfilename, myCrePos)


            ' False overwrites any earlier conversion of the same input.
            outStream = New System.IO.StreamWriter(kmWrkDbDrivePathName, False)

            t = New System.IO.StreamReader(strfilename)
            BelegZuNr = True
            NewAnalyse = True
            NewAnalyse2 = False

            ' The first blank becomes the working record and a second blank is prepared, so the
            ' rotation rule (aktRecord01 being filled, newRecord01 blank) holds before the first
            ' segment.
            aktRecord01 = newRecord01
            newRecord01 = New V2Record01

            newRecord01.BelegArt = "40"
            newRecord01.Leer1 = New String("0", 3)
            newRecord01.Betrag = New String("0", 11)
            newRecord01.LeitwegA = New String("0", 7)
            newRecord01.LeitwegB = New String("0", 5)
            newRecord01.KontoEmpfaenger = New String("0", 11)
            newRecord01.BLZEmpfaenger = New String("0", 5)
            newRecord01.KontoAuftraggeber = New String("0", 11)
            newRecord01.Leer2 = New String("0", 7)
            newRecord01.Text = New String(" ", 28)
            newRecord01.IdentiNr = New String("0", 12)
            newRecord01.KlauselDatum = New String("0", 6)
            newRecord01.FunktionsSchluessel = "0"
            newRecord01.FormularArt = "0"
            newRecord01.BuchungsDatum = New String("0", 6)
            newRecord01.AnzahlTextzeilen = New String("0", 2)
            newRecord01.SatzArt = "01"
            newRecord01.Filler = vbCrLf

            'Set def. value vor loop! sonst jedesmal Error
            fldSTA = 0
            ' Default decimal mark; a UNA segment may replace it before any MOA is parsed.
            Dezimaltrennzeichen = ","

            ' Characters are collected in strs02 until a segment terminator, then the whole
            ' segment is handled at once.
            While t.Peek <> -1

                ' REC_var keeps the previous character so a release-escaped quote "?'" is not
                ' taken as a terminator; the "?" itself stays in the buffer.
                REC_var = rec
                rec = ChrW(t.Read)

                If (rec = "'") And (REC_var <> "?") Then
                    ' Dispatch uses only the first three characters of the buffer,
                    ' case-insensitively; a segment preceded by any extra character, such as a
                    ' line break after the previous terminator, matches no case and is dropped.
                    Select Case UCase(Left(strs02, 3))

                        ' Because the UNA's own quote ends the segment, strs02 holds "UNA" plus
                        ' the service characters at positions 4 to 8: component ":", element "+",
                        ' decimal mark, release "?", and a space. Any mismatch closes both streams
                        ' and returns "ERROR" at once, without the closing marker.
                        Case "UNA"
                            If Mid(strs02, 4, 1) <> ":" Then
                                MsgBox(("Gruppen-Daten-Element-Trennzeichen nicht ':'"), MsgBoxStyle.Critical, ("Fehler im EDIFACT-Normdatenträger"))
                                CreMulKonvertierung = "ERROR"
                                t.Close()
                                outStream.Close()
                                Exit Function

                            End If
                            If Mid(strs02, 5, 1) <> "+" Then
                                MsgBox(("Daten-Element-Trennzeichen nicht '+'"), MsgBoxStyle.Critical, ("Fehler im EDIFACT-Normdatenträger"))
                                CreMulKonvertierung = "ERROR"
                                t.Close()
                                outStream.Close()
                                Exit Function

                            End If
                            'Dezimaltrennzeichen
                            If Mid(strs02, 6, 1) <> "," Then
                                ' Any decimal mark other than "," is adopted unless it collides
                                ' with a separator or the release character; "UNA:+.? " makes it
                                ' ".".
                                Dezimaltrennzeichen = Mid(strs02, 6, 1)
                                If (Dezimaltrennzeichen = ":") Or (Dezimaltrennzeichen = "+") Or (Dezimaltrennzeichen = "?") Then
                                    MsgBox(("Dezimaltrennzeichenfehler '" & Dezimaltrennzeichen & "' statt ',' oder '.'"), MsgBoxStyle.Critical, ("Fehler im EDIFACT-Normdatenträger"))
                                    CreMulKonvertierung = "ERROR"
                                    t.Close()
                                    outStream.Close()
                                    Exit Function

                                End If
                            End If
                            If Mid(strs02, 7, 1) <> "?" Then
                                MsgBox(("Release-Character nicht '?'"), MsgBoxStyle.Critical, ("Fehler im EDIFACT-Normdatenträger"))
                                CreMulKonvertierung = "ERROR"
                                t.Close()
                                outStream.Close()
                                Exit Function

                            End If
                            'Wiederholungs-Trennzeichen
                            If Mid(strs02, 8, 1) <> " " Then
                                MsgBox(("Wiederholungs-Trennzeichen nicht ' '"), MsgBoxStyle.Critical, ("Fehler im EDIFACT-Normdatenträger"))
                                CreMulKonvertierung = "ERROR"
                                t.Close()
                                outStream.Close()
                                Exit Function

                            End If


                        ' For every LIN except the first of a block, the pending record is
                        ' written, the records rotate and a 99 marker closes the previous group;
                        ' every LIN then writes a 00 marker opening the new one.
                        Case "LIN"
                            If BelegZuNr = False Then
                                temp_record = ""
                                With aktRecord01
                                    temp_record = temp_record & .BelegArt
                                    temp_record = temp_record & .Leer1
                                    temp_record = temp_record & .Betrag
                                    temp_record = temp_record & .LeitwegA
                                    temp_record = temp_record & .LeitwegB
                                    temp_record = temp_record & .KontoEmpfaenger
                                    temp_record = temp_record & .BLZEmpfaenger
                                    temp_record = temp_record & .KontoAuftraggeber
                                    temp_record = temp_record & .Leer2
                                    temp_record = temp_record & .Text
                                    temp_record = temp_record & .IdentiNr
                                    temp_record = temp_record & .KlauselDatum
                                    temp_record = temp_record & .FunktionsSchluessel
                                    temp_record = temp_record & .FormularArt
                                    temp_record = temp_record & .BuchungsDatum
                                    temp_record = temp_record & .AnzahlTextzeilen
                                    temp_record = temp_record & .SatzArt
                                End With
                                ' Fields are concatenated in layout order without separators, so
                                ' each must keep its fixed width for the columns to line up.
                                outStream.WriteLine(temp_record)

                                aktRecord01 = newRecord01
                                newRecord01 = New V2Record01
                                newRecord01.BelegArt = "40"
                                newRecord01.Leer1 = New String("0", 3)
                                newRecord01.Betrag = New String("0", 11)
                                newRecord01.LeitwegA = New String("0", 7)
                                newRecord01.LeitwegB = New String("0", 5)
                                newRecord01.KontoEmpfaenger = New String("0", 11)
                                newRecord01.BLZEmpfaenger = New String("0", 5)
                                newRecord01.KontoAuftraggeber = New String("0", 11)
                                newRecord01.Leer2 = New String("0", 7)
                                newRecord01.Text = New String(" ", 28)
                                newRecord01.IdentiNr = New String("0", 12)
                                newRecord01.KlauselDatum = New String("0", 6)
                                newRecord01.FunktionsSchluessel = "0"
                                newRecord01.FormularArt = "0"
                                newRecord01.BuchungsDatum = New String("0", 6)
                                newRecord01.AnzahlTextzeilen = New String("0", 2)
                                newRecord01.SatzArt = "01"
                                newRecord01.Filler = vbCrLf
                                ' The appended vbCrLf plus WriteLine's own terminator leaves an
                                ' empty line after each marker.
                                outStream.WriteLine("49 !!!!!!!!!!! VERWENDUNG NICHT ALS V2 NORMDATENTRÄGER SONDERN AUSSCHLIESSLICH FÜR HVWIN32 INTERNE ZWECKE !!!!!!!!!!! 99" & vbCrLf)
                            Else
                                BelegZuNr = False
                            End If
                            outStream.WriteLine("49 !!!!!!!!!!! VERWENDUNG NICHT ALS V2 NORMDATENTRÄGER SONDERN AUSSCHLIESSLICH FÜR HVWIN32 INTERNE ZWECKE !!!!!!!!!!! 00" & vbCrLf)
                            ' Reset so the group's first SEQ does not write a record and FTX, RFF
                            ' and MOA are ignored until it arrives.
                            NewAnalyse2 = False
                            NewAnalyse = True

                        ' The first SEQ after LIN or CNT only clears NewAnalyse; each later one
                        ' writes the pending record and starts a fresh one that inherits account,
                        ' bank code and booking date, so FII and DTM data given once apply to the
                        ' following items.
                        Case "SEQ"
                            If NewAnalyse = False Then
                                temp_record = ""
                                With aktRecord01
                                    temp_record = temp_record & .BelegArt
                                    temp_record = temp_record & .Leer1
                                    temp_record = temp_record & .Betrag
                                    temp_record = temp_record & .LeitwegA
                                    temp_record = temp_record & .LeitwegB
                                    temp_record = temp_record & .KontoEmpfaenger
                                    temp_record = temp_record & .BLZEmpfaenger
                                    temp_record = temp_record & .KontoAuftraggeber
                                    temp_record = temp_record & .Leer2
                                    temp_record = temp_record & .Text
                                    temp_record = temp_record & .IdentiNr
                                    temp_record = temp_record & .KlauselDatum
                                    temp_record = temp_record & .FunktionsSchluessel
                                    temp_record = temp_record & .FormularArt
                                    temp_record = temp_record & .BuchungsDatum
                                    temp_record = temp_record & .AnzahlTextzeilen
                                    temp_record = temp_record & .SatzArt
                                End With
                                outStream.WriteLine(temp_record)

                                ' The three values are saved first because aktRecord01 is replaced
                                ' by the blank next.
                                strDate = aktRecord01.BuchungsDatum
                                oldKonto = aktRecord01.KontoEmpfaenger
                                oldLeitw = aktRecord01.LeitwegB
                                aktRecord01 = newRecord01
                                newRecord01 = New V2Record01
                                newRecord01.BelegArt = "40"
                                newRecord01.Leer1 = New String("0", 3)
                                newRecord01.Betrag = New String("0", 11)
                                newRecord01.LeitwegA = New String("0", 7)
                                newRecord01.LeitwegB = New String("0", 5)
                                newRecord01.KontoEmpfaenger = New String("0", 11)
                                newRecord01.BLZEmpfaenger = New String("0", 5)
                                newRecord01.KontoAuftraggeber = New String("0", 11)
                                newRecord01.Leer2 = New String("0", 7)
                                newRecord01.Text = New String(" ", 28)
                                newRecord01.IdentiNr = New String("0", 12)
                                newRecord01.KlauselDatum = New String("0", 6)
                                newRecord01.FunktionsSchluessel = "0"
                                newRecord01.FormularArt = "0"
                                newRecord01.BuchungsDatum = New String("0", 6)
                                newRecord01.AnzahlTextzeilen = New String("0", 2)
                                newRecord01.SatzArt = "01"
                                newRecord01.Filler = vbCrLf

                                aktRecord01.KontoEmpfaenger = oldKonto
                                aktRecord01.LeitwegB = oldLeitw
                                ' kompletten Bu.Datum aus dem letzten Datensatz übernehmen
                                aktRecord01.BuchungsDatum = strDate


                            Else
                                NewAnalyse = False
                            End If
                            NewAnalyse2 = True
                            ' fldSTA counts SEQ segments.
                            fldSTA = fldSTA + 1

                        ' Qualifiers 202 and 209 set the booking date from characters 11 to 16,
                        ' the value after the colon at 8 minus its first two characters; an
                        ' eight-digit CCYYMMDD value leaves YYMMDD, which the MOA dialogs print as
                        ' DD.MM.YY. Both flag branches do the same, so the date is taken with or
                        ' without a SEQ.
                        Case "DTM"
                            If NewAnalyse2 = False Then
                                If Mid(strs02, 5, 3) = "202" Then
                                    aktRecord01.BuchungsDatum = Mid(strs02, 11, 6)
                                End If
                                If Mid(strs02, 5, 3) = "209" Then
                                    aktRecord01.BuchungsDatum = Mid(strs02, 11, 6)
                                End If
                            End If
                            If NewAnalyse2 = True Then
                                If Mid(strs02, 5, 3) = "202" Then
                                    aktRecord01.BuchungsDatum = Mid(strs02, 11, 6)

                                End If
                                If Mid(strs02, 5, 3) = "209" Then
                                    aktRecord01.BuchungsDatum = Mid(strs02, 11, 6)

                                End If
                            End If

                        Case "FII"
                            ' Example: "FII+AS+12345:X+67890" gives startpos 7 (the plus after
                            ' AS), endpos 13 at the colon, account "12345", then endpos 15 at the
                            ' next plus and bank code "67890". With no colon before the next plus,
                            ' the account ends at that plus.
                            If Mid(strs02, 5, 2) = "AS" Then
                                'KontoNr
                                ' Splitten bei ":"
                                startpos = 5
                                startpos = InStr(startpos, strs02, "+")
                                endpos = InStr(startpos + 1, strs02, ":")
                                If (endpos = 0) Or (endpos > InStr(startpos + 1, strs02, "+")) Then
                                    endpos = InStr(startpos + 1, strs02, "+")
                                End If
                                ' Formatted against an 11-digit zero mask; a non-numeric result
                                ' becomes all nines. A segment with no plus after the account
                                ' leaves endpos at zero, Mid raises and the Catch returns "ERROR".
                                aktRecord01.KontoEmpfaenger = Format(Mid(strs02, startpos + 1, endpos - startpos - 1), "00000000000")
                                If IsNumeric(aktRecord01.KontoEmpfaenger) Then
                                    'alles OK
                                Else
                                    aktRecord01.KontoEmpfaenger = "99999999999"
                                End If

                                'Bankleitzahl (LeitwegB)
                                endpos = InStr(startpos + 1, strs02, "+")
                                ' The bank code is the five characters after the plus that follows
                                ' the account, with the same all-nines fallback.
                                aktRecord01.LeitwegB = Format(Mid(strs02, endpos + 1, 5), "00000")
                                If IsNumeric(aktRecord01.LeitwegB) Then
                                    'alles OK
                                Else
                                    aktRecord01.LeitwegB = "99999"
                                End If

                            End If

                        ' Only VWZ text after a SEQ is used: its last 12 characters become
                        ' IdentiNr. Segments shorter than 12 are padded with zeros first so Mid
                        ' never starts before position 1.
                        Case "FTX"
                            If NewAnalyse2 = True Then
                                If Mid(strs02, 5, 3) = "VWZ" Then
                                    If Len(strs02) < 12 Then
                                        strs02 = strs02 & "000000000000"
                                    End If
                                    aktRecord01.IdentiNr = Format(Mid(strs02, Len(strs02) - 11, 12), "000000000000")
                                End If
                            End If

                        ' AEF takes characters 9 to 20 as IdentiNr, CR splits characters 8 to 10
                        ' into Leer1 and 11 to 17 into Leer2, PQ copies text from position 8. AEF
                        ' and FTX VWZ both write IdentiNr, so the later segment wins.
                        Case "RFF"
                            If NewAnalyse2 = True Then
                                If Mid(strs02, 5, 3) = "AEF" Then
                                    aktRecord01.IdentiNr = Format(Mid(strs02, 9, 12), "000000000000")
                                End If
                                If Mid(strs02, 5, 2) = "CR" Then
                                    aktRecord01.Leer1 = Mid(strs02, 8, 3)
                                    aktRecord01.Leer2 = Format(Mid(strs02, 11, 7), "0000000")
                                End If
                                If Mid(strs02, 5, 2) = "PQ" Then
                                    ' Switch caps the length at 40; Text is then not cut or padded
                                    ' to its 28-character default, so its width follows the
                                    ' segment.
                                    aktRecord01.Text = Mid(strs02, 8, Interaction.Switch(Len(strs02) < 41, Len(strs02), Len(strs02) > 40, 40))
                                End If
                            End If
                        ' Example: "MOA+203:2356.75:EUR" gives startpos 8 and endpos 16, the dot
                        ' becomes a comma, "2356,75" converts to 2356.75, and times 100 gives
                        ' 235675, stored as "00000235675".
                        Case "MOA"
                            If NewAnalyse2 = True Then
                                'MOA+203:Betrag(2356.75):EUR'
                                'MOA+203:Betrag(3635,24):ATS'
                                startpos = 5
                                startpos = InStr(startpos, strs02, ":")

                                endpos = InStr(startpos + 1, strs02, ":")
                                ' Both "." and the UNA decimal mark are turned into ","; CDec
                                ' parses with the current culture, so this expects "," as decimal
                                ' separator there. Single-character replacement keeps startpos and
                                ' endpos valid.
                                strs02 = Replace(strs02, ".", ",", 1, -1, CompareMethod.Binary)
                                If Dezimaltrennzeichen <> "," Then
                                    strs02 = Replace(strs02, Dezimaltrennzeichen, ",", 1, -1, CompareMethod.Binary)
                                End If
                                Amount = CDec(Mid(strs02, startpos + 1, endpos - startpos - 1)) * 100

                                ' The currency is everything after the second colon, matched
                                ' case-sensitively.
                                Select Case Mid(strs02, endpos + 1)
                                    Case "ATS"
                                        ' The String year is compared numerically. ATS in 2002 or
                                        ' later, or EUR in 2001 or earlier, asks the user: Yes
                                        ' books the EurUmrechnung result, No keeps the parsed
                                        ' amount, Cancel flags an error and jumps past the loop.
                                        ' ATS before 2002 and EUR from 2002 pass without a prompt.
                                        If Buchungsjahr >= 2002 Then
                                            Am_EUR = EurUmrechnung(rstMA, CInt(Buchungsjahr), Amount / 100)
                                            Select Case MsgBox("ATS-Betrag gefunden obwohl Buchungsjahr >= 2002." & vbCrLf _
                                            & "Betroffener Datensatz:" & vbCrLf _
                                            & "BLZ/Kontonummer: " & aktRecord01.LeitwegB & "/" & aktRecord01.KontoEmpfaenger & vbCrLf _
                                            & "Buchungsdatum: " & Right(aktRecord01.BuchungsDatum, 2) & "." & Mid(aktRecord01.BuchungsDatum, 3, 2) & "." & Left(aktRecord01.BuchungsDatum, 2) & vbCrLf _
                                            & "Buchungstext: " & aktRecord01.Text & vbCrLf _
                                            & "Betrag in ATS: " & (Amount / 100) & vbCrLf _
                                            & "Betrag in EUR (umgerechnet): " & Am_EUR & vbCrLf & vbCrLf _
                                            & "Mit ""Ja"" können Sie den umgerechneten EUR-Betrag verbuchen." & vbCrLf _
                                            & "Mit ""Nein"" wird der ATS-Betrag verbucht." & vbCrLf _
                                            & "Mit ""Abbrechen"" können Sie die Verarbeitung allerdings auch abbrechen.", _
                                            vbQuestion + vbYesNoCancel)
                                                Case vbYes
                                                    ' Int truncates the converted amount to whole cents,
                                                    ' e.g. 12.345 gives 1234.
                                                    Amount = Int((Am_EUR) * 100)
                                                Case vbNo

                                                ' Jumps past the loop with both streams still open;
                                                ' they are closed after the label.
                                                Case vbCancel
                                                    myErrorFlag = True
                                                    GoTo I2
                                            End Select

                                        End If

                                    Case "EUR"
                                        If Buchungsjahr <= 2001 Then
                                            Am_EUR = EurUmrechnung(rstMA, CInt(Buchungsjahr), Amount / 100)

                                            Select Case MsgBox("EUR-Betrag gefunden obwohl Buchungsjahr < 2002." & vbCrLf _
                                            & "Betroffener Datensatz:" & vbCrLf _
                                            & "BLZ/Kontonummer: " & aktRecord01.LeitwegB & "/" & aktRecord01.KontoEmpfaenger & vbCrLf _
                                            & "Buchungsdatum: " & Right(aktRecord01.BuchungsDatum, 2) & "." & Mid(aktRecord01.BuchungsDatum, 3, 2) & "." & Left(aktRecord01.BuchungsDatum, 2) & vbCrLf _
                                            & "Buchungstext: " & aktRecord01.Text & vbCrLf _
                                            & "Betrag in EUR: " & (Amount / 100) & vbCrLf _
                                            & "Betrag in ATS (umgerechnet): " & Am_EUR & vbCrLf & vbCrLf _
                                            & "Mit ""Ja"" können Sie den umgerechneten ATS-Betrag verbuchen." & vbCrLf _
                                            & "Mit ""Nein"" wird der EUR-Betrag verbucht." & vbCrLf _
                                            & "Mit ""Abbrechen"" können Sie die Verarbeitung allerdings auch abbrechen.", _
                                            vbQuestion + vbYesNoCancel)
                                                Case vbYes
                                                    Amount = Int((Am_EUR) * 100)
                                                Case vbNo

                                                Case vbCancel
                                                    myErrorFlag = True
                                                    GoTo I2
                                            End Select

                                        End If
                                    Case Else

                                        ' Any other currency stops the whole conversion; Exit
                                        ' While lands at the same label as the Cancel jumps.
                                        MsgBox("Fremdwährung """ & Mid(strs02, endpos + 1) & """ festgestellt, Verarbeitung wird abgebrochen.", MsgBoxStyle.Exclamation)
                                        myErrorFlag = True
                                        Exit While

                                End Select
                                ' Reached for both currencies and for a Yes or No answer alike.
                                aktRecord01.Betrag = Format(Amount, "00000000000")
                            End If

                        ' A "1" before the first colon writes the pending record; otherwise it is
                        ' discarded by the rotation below. The flags then reset as at the start,
                        ' so the next LIN writes no 99 marker. A CNT without a colon makes the Mid
                        ' length negative and ends in the Catch.
                        Case "CNT"
                            startpos = 5
                            startpos = InStr(startpos, strs02, ":")
                            If Mid(strs02, 5, startpos - 5) = "1" Then
                                temp_record = ""
                                With aktRecord01
                                    temp_record = temp_record & .BelegArt
                                    temp_record = temp_record & .Leer1
                                    temp_record = temp_record & .Betrag
                                    temp_record = temp_record & .LeitwegA
                                    temp_record = temp_record & .LeitwegB
                                    temp_record = temp_record & .KontoEmpfaenger
                                    temp_record = temp_record & .BLZEmpfaenger
                                    temp_record = temp_record & .KontoAuftraggeber
                                    temp_record = temp_record & .Leer2
                                    temp_record = temp_record & .Text
                                    temp_record = temp_record & .IdentiNr
                                    temp_record = temp_record & .KlauselDatum
                                    temp_record = temp_record & .FunktionsSchluessel
                                    temp_record = temp_record & .FormularArt
                                    temp_record = temp_record & .BuchungsDatum
                                    temp_record = temp_record & .AnzahlTextzeilen
                                    temp_record = temp_record & .SatzArt
                                End With
                                outStream.WriteLine(temp_record)
                            End If

                            BelegZuNr = True
                            NewAnalyse = True
                            NewAnalyse2 = False
                            aktRecord01 = newRecord01
                            newRecord01 = New V2Record01
                            newRecord01.BelegArt = "40"
                            newRecord01.Leer1 = New String("0", 3)
                            newRecord01.Betrag = New String("0", 11)
                            newRecord01.LeitwegA = New String("0", 7)
                            newRecord01.LeitwegB = New String("0", 5)
                            newRecord01.KontoEmpfaenger = New String("0", 11)
                            newRecord01.BLZEmpfaenger = New String("0", 5)
                            newRecord01.KontoAuftraggeber = New String("0", 11)
                            newRecord01.Leer2 = New String("0", 7)
                            newRecord01.Text = New String(" ", 28)
                            newRecord01.IdentiNr = New String("0", 12)
                            newRecord01.KlauselDatum = New String("0", 6)
                            newRecord01.FunktionsSchluessel = "0"
                            newRecord01.FormularArt = "0"
                            newRecord01.BuchungsDatum = New String("0", 6)
                            newRecord01.AnzahlTextzeilen = New String("0", 2)
                            newRecord01.SatzArt = "01"
                            newRecord01.Filler = vbCrLf

                    End Select
                    ' Clears the buffer; concatenating onto Nothing yields just the next
                    ' character.
                    strs02 = Nothing
                    i = i + 1
                Else
                    strs02 = strs02 & rec
                End If
            End While
' Reached at end of input, by the Cancel jumps and by Exit While.
I2:

            ' Only a run without cancel or unknown currency ends with a 99 marker. The record
            ' still pending at end of input is not written here; records reach the file only at
            ' LIN, SEQ or CNT.
            If myErrorFlag = False Then
                outStream.WriteLine("49 !!!!!!!!!!! VERWENDUNG NICHT ALS V2 NORMDATENTRÄGER SONDERN AUSSCHLIESSLICH FÜR HVWIN32 INTERNE ZWECKE !!!!!!!!!!! 99" & vbCrLf)
            End If
            t.Close()
            outStream.Close()
            ' Selects the return text from the error flag.
            CreMulKonvertierung = IIf(myErrorFlag, "ERROR", kmWrkDbDrivePathName)

        Catch ex As Exception
            ' Any exception, including one from EurUmrechnung or from CInt on Buchungsjahr, is
            ' tagged with this location, passed to err.VbStandardFehler and returned as "ERROR".
            err.ProgrammName = "clsStanBu, in CreMulKonvertierung"
            err.VbStandardFehler(ex)
            CreMulKonvertierung = "ERROR"
        End Try

    End Function


End Class
