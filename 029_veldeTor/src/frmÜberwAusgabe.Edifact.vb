' Converts a fixed-width file of 120-character transfer records into a single-line UN/EDIFACT
' PAYMUL interchange, and builds the 99 trailer records of such files. PayMulKonvertierung walks
' the input with a record-number state machine. It buffers each transfer's segments and writes
' them behind a LIN group whenever a 99 record closes a Bestand, and it escapes every free-text
' value through Sonderzeichenkonvertierung. BuildTabelle prepares the report tables in a detail or
' summary shape chosen by chkDetailzeilen. RettFelderÜbertragen snapshots the running per-Bestand
' counters and sums, and Ezsa99_Ausgeben formats that snapshot into a 120-character trailer line
' through the shared writer StrWrt, which PayMulKonvertierung also opens and writes to.
Imports JetOleDb
Imports System.IO
Imports hvwDBCon.DBTools
Imports System.Environment
Imports System.Math
Imports combit.ListLabel24.Designer
Imports quariRa
Imports hvwDBCon
Imports GlobaleProperties
Partial Public Class frmÜberwAusgabe
    Inherits quariRa.hvwStandardForm

#Region "Class Declarations"
    ' Class Proberties

    ' Used Globally
    Private Ez99AusgabeAusständig As Boolean
    ''' <summary>
    ''' Count of text lines reported in the next 99 trailer; Ezsa99_Ausgeben writes it as eight
    ''' digits and then sets it back to 0.
    ''' </summary>
    Private AnzTexteSummensatz As Long
    Private AnzÜberwJeBestand As Long 'Anzahl der Überweisungen je Bestand
    ''' <summary>
    ''' Running control sums of the current Bestand; RettFelderÜbertragen copies all three into the
    ''' Rett fields that the trailer actually formats.
    ''' </summary>
    Private Kontrsumm1 As Decimal
    Private Kontrsumm2 As Decimal
    Private Kontrsumm3 As Decimal
    ''' <summary>
    ''' Amount total of the current Bestand, copied to RettBestandBetragSumme by
    ''' RettFelderÜbertragen.
    ''' </summary>
    Private BestandBetragSumme As Decimal
    ''' <summary>
    ''' Snapshots taken by RettFelderÜbertragen; Ezsa99_Ausgeben writes them as 14-digit fields, so
    ''' a value with more than 14 digits makes the record longer than 120 characters.
    ''' </summary>
    Private RettKontrsumm1 As Decimal
    Private RettKontrsumm2 As Decimal
    Private RettKontrsumm3 As Decimal
    ' Misc.
    Private ez0InstMiein As String
    ''' <summary>
    ''' Six-character creation date, copied unchanged into columns 42 to 47 of the 99 trailer.
    ''' </summary>
    Private ez0ErstellJJMMTT As String
    ''' <summary>
    ''' Last trailer record built by Ezsa99_Ausgeben, kept so its length can be checked after
    ''' writing.
    ''' </summary>
    Private AusgabeSatz As String


    ' Tables
    Private ÜbergabeTabelleTexte As DataTable

    ' Controls
    Friend WithEvents chkDetailzeilen As System.Windows.Forms.CheckBox

#End Region

#Region "convert to UN/EDIFACT"
    ''' <summary>
    ''' Reads strfilename line by line and writes the converted interchange to strNewFileName,
    ''' replacing any existing file. Returns the text of a Boolean, "True" on success and "False" on
    ''' any failure, so callers compare strings. VerarbMonStatus only picks the currency. The two
    ''' names go into UNB after being cut to 35 characters and escaped. A non-empty strWunschdatum
    ''' overrides the requested execution date of every LIN group.
    ''' </summary>
    Public Function PayMulKonvertierung(ByVal strfilename As String,
                                        ByVal strNewFileName As String,
                                        ByVal VerarbMonStatus As Date,
                                        ByVal strAbsenderBez As String,
                                        ByVal strEmpfaengerBez As String,
                                        Optional ByVal strWunschdatum As String = "") As String

        ' Last parsed header, transaction and address records; the 99 branch still reads rec0,
        ' rec1 and rec2, so they must keep their values across loop passes.
        Dim rec0 As V2Record00 = Nothing
        Dim rec1 As V2Record01 = Nothing
        Dim rec2 As V2Record02 = Nothing
        Dim RetVal As String
        Dim SatzNr As Integer
        Dim AnzLIN As Long
        Dim SeqNr As Long
        Dim AnzUmsätze As Long
        Dim AnzSegmente As Long
        Dim Referenz As String
        Dim ZeileWrt As String
        Dim SeqSegmente As String = ""
        Dim Währung As String
        Dim BetragSumme As Decimal
        Dim rec3bis10 As V2Record03bis10
        Dim rec99 As V2Record99
        Dim strBenName As String
        Dim strBenAdress1 As String
        Dim strBenPLZ As String
        Dim strBenAdress2 As String
        Dim strBenAnschrift As String
        Dim index As Long
        Dim d As Long
        Dim c As Long
        Dim MsgTexte As String
        Dim JeglicheInfo As Boolean
        ' Text lines of one transfer, indexed by their two-digit line number; only indices 6 to 25
        ' are ever emitted, in four groups of five.
        Dim Msg(30) As String
        Dim MsgSumme As Decimal
        Dim Msg1 As String
        Dim iDatensatz_Vorhanden As Boolean = False
        Dim Leser As StreamReader = Nothing

        Try
            RetVal = CStr(False)
            ' Processing years up to 2001 produce ATS amounts and later years EUR; the same code
            ' goes into every MOA and FII+OR segment.
            Währung = CStr(IIf(DatePart("yyyy", VerarbMonStatus) <= 2001, "ATS", "EUR"))
            Dim ZeileLesen As Boolean
            Dim Zeile As String

            ' The old file is deleted before anything is opened, so a locked file is reported and
            ' "False" returned without touching the input.
            If File.Exists(strNewFileName) Then
                Try
                    File.Delete(strNewFileName)
                Catch ex As Exception
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Fehler beim Überschreiben des vorhandenen Datenträgers. Möglicherweise ist die Datei bereits geöffnet.", ToolTipIcon.Error)
                    RetVal = CStr(False)
                    Return RetVal
                End Try
            End If

            StrWrt = New StreamWriter(strNewFileName)
            Leser = New StreamReader(strfilename)
            ' The last 12 characters of the output path, upper-cased, serve as the interchange and
            ' message reference in UNB, UNH, BGM, UNT and UNZ; a shorter path is used whole.
            Referenz = UCase(Microsoft.VisualBasic.Right(strNewFileName, 12))
            ' Names are cut to 35 characters before escaping, so a name that contains separators
            ' can come out longer than 35.
            strAbsenderBez = Sonderzeichenkonvertierung(Microsoft.VisualBasic.Left(strAbsenderBez, 35))
            strEmpfaengerBez = Sonderzeichenkonvertierung(Microsoft.VisualBasic.Left(strEmpfaengerBez, 35))

            ' UNA declares ':' for components, '+' for elements, ',' as decimal mark, '?' as
            ' release character and ''' as segment terminator. No line breaks are written
            ' anywhere, so the whole interchange ends up on one line.
            ZeileWrt = "UNA:+,? 'UNB+UNOC:2+" & strAbsenderBez & "+" & strEmpfaengerBez & "+" & Format(Now, "yyMMdd") & ":" & Format(Now, "HHmm") & "+" & Referenz & "'"
            StrWrt.Write(ZeileWrt)
            ZeileWrt = "UNH+" & Referenz & "+PAYMUL:D:96A:UN:FAT01G'BGM+452+" & Referenz & "+9'DTM+137:" & Format(Now, "yyyyMMdd") & Format(Now, "HHmm") & ":203'"
            StrWrt.Write(ZeileWrt)

            Msg1 = CStr(AnzahlSätze)
            AnzLIN = 0
            SatzNr = 0
            SeqNr = 1
            BetragSumme = 0
            ' Segment counter for UNT; it starts at 4, each branch below adds the segments it
            ' writes, and 3 more are added at the end.
            AnzSegmente = 4
            AnzUmsätze = 0
            MsgSumme = 0
            ' ZeileLesen False means Zeile was already read ahead by the text-line branch and must
            ' be parsed again instead of reading a new line.
            ZeileLesen = True
            Zeile = ""

            ' SatzNr 0 parses a header, 1 a transaction, 2 its name/address record, and 3 to 11
            ' text or trailer lines. The step at the bottom advances SatzNr by one, and the
            ' branches set it to -1 or 0 so that the next pass lands on 0 or 1.
            Do While Not Leser.Peek() = -1
                Select Case SatzNr
                    Case 0
                        rec0 = New V2Record00
                        If ZeileLesen Then
                            Zeile = Leser.ReadLine()
                        Else
                            ZeileLesen = True
                        End If
                        ' Fixed column layout of the 00 header; Substring throws on a line shorter
                        ' than 120 characters, which ends the conversion through the Catch block.
                        rec0.BelegArt = Zeile.Substring(0, 2)
                        rec0.Leer1 = Zeile.Substring(2, 14)
                        rec0.BestandsKontrollNr = Zeile.Substring(16, 8)
                        rec0.BLZEmpfaenger = Zeile.Substring(24, 7)
                        rec0.KontoEmpfaenger = Zeile.Substring(31, 11)
                        rec0.DatumErstellung = Zeile.Substring(42, 6)
                        rec0.Leer2 = Zeile.Substring(48, 6)
                        rec0.BLZAbsender = Zeile.Substring(54, 7)
                        rec0.KontoAbsender = Zeile.Substring(61, 11)
                        rec0.NameAbsender = Zeile.Substring(72, 38)
                        rec0.Leer3 = Zeile.Substring(110, 8)
                        rec0.SatzArt = Zeile.Substring(118, 2)

                        ' Only the first header of the file writes the ordering party's FII, NAD,
                        ' CTA and COM segments. Each header starts a new LIN group with sequence
                        ' numbers from 1 and an empty segment buffer.
                        If rec0.SatzArt = "00" Then
                            SeqNr = 1
                            If AnzLIN = 0 Then
                                ZeileWrt = "FII+MR+" & Trim(rec0.KontoAbsender) & "+:::" & RTrim(Microsoft.VisualBasic.Right(rec0.BLZEmpfaenger, 5)) & "+AT'"
                                ZeileWrt &= "NAD+MS+++Beispiel AG++++AT'CTA+MS+Programmierung:Abteilung EBANKING'COM+012345678:TE'"
                                AnzSegmente += 4
                                StrWrt.Write(ZeileWrt)
                            End If
                            AnzLIN += 1
                            SeqSegmente = Nothing
                        End If

                    Case 1
                        rec1 = New V2Record01
                        If ZeileLesen Then
                            Zeile = Leser.ReadLine()
                        Else
                            ZeileLesen = True
                        End If
                        rec1.BelegArt = Zeile.Substring(0, 2)
                        rec1.Leer1 = Zeile.Substring(2, 3)
                        rec1.Betrag = Zeile.Substring(5, 11)
                        rec1.LeitwegA = Zeile.Substring(16, 7)
                        rec1.LeitwegB = Zeile.Substring(23, 5)
                        rec1.KontoEmpfaenger = Zeile.Substring(28, 11)
                        rec1.BLZEmpfaenger = Zeile.Substring(39, 5)
                        rec1.KontoAuftraggeber = Zeile.Substring(44, 11)
                        rec1.Leer2 = Zeile.Substring(55, 7)
                        rec1.Text = Zeile.Substring(62, 28)
                        rec1.IdentiNr = Zeile.Substring(90, 12)
                        rec1.KlauselDatum = Zeile.Substring(102, 6)
                        rec1.FunktionsSchluessel = Zeile.Substring(108, 1)
                        rec1.FormularArt = Zeile.Substring(109, 1)
                        rec1.BuchungsDatum = Zeile.Substring(110, 6)
                        rec1.AnzahlTextzeilen = Zeile.Substring(116, 2)
                        rec1.SatzArt = Zeile.Substring(118, 2)

                        ' Amounts are stored in cents: a Betrag of 00000012345 yields MOA+9:123.45
                        ' or 123,45, depending on the current culture. The transfer's segments
                        ' wait in SeqSegmente until the 99 trailer writes the LIN header in front
                        ' of them.
                        SeqSegmente = SeqSegmente & "SEQ++" & SeqNr & "'MOA+9:" & IIf(Trim(rec1.Betrag) = "", 0, rec1.Betrag) / 100 & ":" & Währung & "'"

                        ' Type 15 records carry their text in the FTX built from record 2 rather
                        ' than in an RFF+PQ; the count covers SEQ, MOA and the optional RFF.
                        If Len(RTrim(rec1.Text)) > 0 And rec1.BelegArt <> "15" Then
                            SeqSegmente = SeqSegmente & "RFF+PQ:" & Sonderzeichenkonvertierung(Mid(RTrim(rec1.Text), 1, 28)) & "'"
                            AnzSegmente += 3
                        Else
                            AnzSegmente += 2
                        End If

                        If Len(Trim(rec1.IdentiNr)) > 0 And rec1.BelegArt <> "15" Then
                            ' The identification number is padded to 12 digits, so 4711 becomes
                            ' 000000004711; non-numeric content makes CLng throw and aborts the
                            ' run.
                            SeqSegmente = SeqSegmente & "RFF+AEF:" & Format(CLng(Trim(Mid(rec1.IdentiNr, 1, 12))), "000000000000") & "'"
                            AnzSegmente += 1
                        End If

                        ' BetragSumme totals the whole file for CNT+1; MsgSumme covers only the
                        ' current LIN group for its MOA and is reset when the group is written.
                        BetragSumme = BetragSumme + CDbl(rec1.Betrag) / 100
                        MsgSumme = MsgSumme + CDbl(rec1.Betrag) / 100
                        AnzUmsätze += 1

                    Case 2
                        iDatensatz_Vorhanden = True
                        rec2 = New V2Record02
                        If ZeileLesen Then
                            Zeile = Leser.ReadLine()
                        Else
                            ZeileLesen = True
                        End If
                        rec2.BelegArt = Zeile.Substring(0, 2)
                        rec2.NameEmpfaenger = Zeile.Substring(2, 38)
                        rec2.AnschriftEmpfaenger = Zeile.Substring(40, 38)
                        rec2.Leer1 = Zeile.Substring(78, 2)
                        rec2.NameAuftraggeber = Zeile.Substring(80, 38)
                        rec2.SatzArt = Zeile.Substring(118, 2)

                        ' For type 15 the address area from column 40 to 117 is split at the first
                        ' Chr(147) at or after position 5. The first four characters become the
                        ' postal code, the text from position 6 up to the mark one address part,
                        ' and the trimmed rest the other. Example: "1010 Wien" & Chr(147) & "Ring
                        ' 1" gives PLZ 1010, Adress2 Wien and Adress1 Ring 1.
                        If rec2.BelegArt = "15" Then
                            strBenName = Microsoft.VisualBasic.Left(Sonderzeichenkonvertierung(Trim(rec2.NameEmpfaenger)), 35)
                            strBenAnschrift = rec2.AnschriftEmpfaenger & rec2.Leer1 & rec2.NameAuftraggeber
                            strBenPLZ = Microsoft.VisualBasic.Left(Sonderzeichenkonvertierung(Mid(strBenAnschrift, 1, 4)), 35)
                            ' Without a Chr(147), InStr returns 0, Mid receives a negative length
                            ' and the exception ends the conversion.
                            strBenAdress2 = Microsoft.VisualBasic.Left(Sonderzeichenkonvertierung(Mid(strBenAnschrift, 6, InStr(5, strBenAnschrift, Chr(147)) - 6)), 35)
                            strBenAdress1 = Microsoft.VisualBasic.Left(Sonderzeichenkonvertierung(Trim(Mid(strBenAnschrift, InStr(5, strBenAnschrift, Chr(147)) + 1, Len(strBenAnschrift) - InStr(5, strBenAnschrift, Chr(147))))), 35)
                            SeqSegmente = SeqSegmente & "NAD+BE+++" & strBenName & "+" & strBenAdress1 & "+" & strBenAdress2 & "++" & strBenPLZ & "+AT'"
                            SeqSegmente = SeqSegmente & "PRC+11'FTX+ZV2+++38" & Sonderzeichenkonvertierung(RTrim(rec1.Text)) & Format(CLng(Trim(Mid(rec1.IdentiNr, 1, 12))), "000000000000")
                            AnzSegmente += 3
                        Else
                            ' Other types name the beneficiary by account, escaped name and the
                            ' five-character LeitwegB bank code in a single FII+BF segment.
                            SeqSegmente = SeqSegmente & "FII+BF+" & Trim(rec1.KontoEmpfaenger) & ":" & Sonderzeichenkonvertierung(Trim(rec2.NameEmpfaenger)) & "+:::" & Trim(rec1.LeitwegB) & "+AT'"
                            AnzSegmente += 1
                        End If

                    Case 3 To 11
                        rec3bis10 = New V2Record03bis10
                        If ZeileLesen Then
                            Zeile = Leser.ReadLine()
                        Else
                            ZeileLesen = True
                        End If
                        ' Text records hold two numbered lines, A at column 0 and B at column 59;
                        ' column 118 still tells whether the line is really a 99 trailer or the
                        ' next 01 transaction.
                        rec3bis10.ZeilennummerA = Zeile.Substring(0, 2)
                        rec3bis10.ZusatzInformationsZeileA = Zeile.Substring(2, 35)
                        rec3bis10.Leer1 = Zeile.Substring(37, 22)
                        rec3bis10.ZeilennummerB = Zeile.Substring(59, 2)
                        rec3bis10.ZusatzInformationsZeileB = Zeile.Substring(61, 35)
                        rec3bis10.Leer2 = Zeile.Substring(96, 22)
                        rec3bis10.SatzArt = Zeile.Substring(118, 2)

                        ' A 99 trailer closes the LIN group: its header and the buffered transfer
                        ' segments are written together.
                        If rec3bis10.SatzArt = "99" Then
                            rec99 = New V2Record99
                            rec99.BelegArt = Zeile.Substring(0, 2)
                            rec99.KontrollSumme1 = Zeile.Substring(2, 14)
                            rec99.BestandsKontrollNr = Zeile.Substring(16, 8)
                            rec99.BLZEmpfaenger = Zeile.Substring(24, 7)
                            rec99.KontoEmpfaenger = Zeile.Substring(31, 11)
                            rec99.DatumErstellung = Zeile.Substring(42, 6)
                            rec99.AnzahlUmsaetze = Zeile.Substring(48, 6)
                            rec99.BLZAbsender = Zeile.Substring(54, 7)
                            rec99.KontoAbsender = Zeile.Substring(61, 11)
                            rec99.KontrollSumme2 = Zeile.Substring(72, 14)
                            rec99.KontrollSumme3 = Zeile.Substring(86, 14)
                            rec99.Leer1 = Zeile.Substring(100, 10)
                            rec99.AnzahlZusatzInfoZeilen = Zeile.Substring(110, 8)
                            rec99.SatzArt = Zeile.Substring(118, 2)

                            Dim Wunschdatum As String
                            If strWunschdatum <> "" And Not IsDBNull(strWunschdatum) Then
                                Wunschdatum = Format(CDate(strWunschdatum), "yyyyMMdd")
                            Else
                                ' DatumErstellung is YYMMDD; it is rearranged to DD.MM.YY so CDate
                                ' can parse it under a day-first culture, then written as
                                ' yyyyMMdd.
                                Wunschdatum = Format(CDate(Mid(rec0.DatumErstellung, 5, 2) & "." & Mid(rec0.DatumErstellung, 3, 2) & "." & Mid(rec0.DatumErstellung, 1, 2)), "yyyyMMdd")
                            End If

                            ' The BUS code follows the type of the last record 2: CPP for type 15,
                            ' TRF otherwise. The six segments LIN, DTM, RFF, BUS, MOA and FII+OR
                            ' are counted below.
                            If rec2.BelegArt = "15" Then
                                ZeileWrt = "LIN+" & AnzLIN & "'DTM+203:" & Wunschdatum & ":102'RFF+AEK:UEBERWEISUNGHV" & AnzLIN & "'BUS++DO++CPP'MOA+9:" & MsgSumme & ":" & Währung & "'FII+OR+" & Trim(rec0.KontoAbsender) & ":" & Sonderzeichenkonvertierung(RTrim(Microsoft.VisualBasic.Left(rec0.NameAbsender, 35))) & "::" & Währung & "+:::" & RTrim(Microsoft.VisualBasic.Right(rec0.BLZEmpfaenger, 5)) & "+AT'"
                            Else
                                ZeileWrt = "LIN+" & AnzLIN & "'DTM+203:" & Wunschdatum & ":102'RFF+AEK:UEBERWEISUNGHV" & AnzLIN & "'BUS++DO++TRF'MOA+9:" & MsgSumme & ":" & Währung & "'FII+OR+" & Trim(rec0.KontoAbsender) & ":" & Sonderzeichenkonvertierung(RTrim(Microsoft.VisualBasic.Left(rec0.NameAbsender, 35))) & "::" & Währung & "+:::" & RTrim(Microsoft.VisualBasic.Right(rec0.BLZEmpfaenger, 5)) & "+AT'"
                            End If

                            StrWrt.Write(ZeileWrt & SeqSegmente)
                            AnzSegmente += 6
                            ' -1 becomes 0 at the bottom of the loop, so the next line is parsed
                            ' as a header.
                            SatzNr = -1
                            MsgSumme = 0

                        ElseIf rec3bis10.SatzArt = "01" Then
                            ' The line already read is the next transaction. SatzNr 0 becomes 1 at
                            ' the bottom, so Case 1 parses that same line with a new sequence
                            ' number.
                            ZeileLesen = False
                            SatzNr = 0
                            SeqNr += 1

                        Else
                            If rec2.BelegArt = "15" Then
                                If CDbl(rec3bis10.ZeilennummerA) = 36 Then SeqSegmente = SeqSegmente & ":39" & Sonderzeichenkonvertierung(RTrim(rec3bis10.ZusatzInformationsZeileA))
                                If CDbl(rec3bis10.ZeilennummerB) = 37 Then SeqSegmente = SeqSegmente & ":40" & Sonderzeichenkonvertierung(RTrim(rec3bis10.ZusatzInformationsZeileB))
                                If CDbl(rec3bis10.ZeilennummerA) = 39 Then SeqSegmente = SeqSegmente & ":41" & Sonderzeichenkonvertierung(RTrim(rec3bis10.ZusatzInformationsZeileA)) & "'"
                            Else
                                ' Other transfers collect all their text lines at once when the
                                ' first line number lies between 6 and 29; lines numbered 5 or
                                ' lower, or 30 and higher, are not collected.
                                If CDbl(rec3bis10.ZeilennummerA) > 5 And CDbl(rec3bis10.ZeilennummerA) < 30 Then
                                    For index = 0 To 25
                                        Msg(index) = ""
                                    Next

                                    ' Reads ahead until a 01 or 99 record, storing each line's two
                                    ' parts at the indices named by their line numbers. ZeileLesen
                                    ' False afterwards makes the next pass parse the stopping line
                                    ' again instead of reading past it.
                                    Do Until rec3bis10.SatzArt = "01" Or rec3bis10.SatzArt = "99"
                                        Msg(CInt(rec3bis10.ZeilennummerA)) = Sonderzeichenkonvertierung(RTrim(rec3bis10.ZusatzInformationsZeileA))
                                        Msg(CInt(rec3bis10.ZeilennummerB)) = Sonderzeichenkonvertierung(RTrim(rec3bis10.ZusatzInformationsZeileB))
                                        rec3bis10 = New V2Record03bis10
                                        Zeile = Leser.ReadLine()
                                        rec3bis10.ZeilennummerA = Zeile.Substring(0, 2)
                                        rec3bis10.ZusatzInformationsZeileA = Zeile.Substring(2, 35)
                                        rec3bis10.Leer1 = Zeile.Substring(37, 22)
                                        rec3bis10.ZeilennummerB = Zeile.Substring(59, 2)
                                        rec3bis10.ZusatzInformationsZeileB = Zeile.Substring(61, 35)
                                        rec3bis10.Leer2 = Zeile.Substring(96, 22)
                                        rec3bis10.SatzArt = Zeile.Substring(118, 2)
                                    Loop
                                    ZeileLesen = False

                                    For index = 0 To 15 Step 5
                                        MsgTexte = ""
                                        For c = 6 + index To 10 + index
                                            MsgTexte &= Msg(c)
                                        Next
                                        If MsgTexte <> "" Then
                                            SeqSegmente &= "PRC+11'FTX+PMD+++"
                                            JeglicheInfo = False
                                            For d = 6 + index To 10 + index
                                                If Msg(d) <> "" Then
                                                    If JeglicheInfo Then
                                                        SeqSegmente = SeqSegmente & ":" & Msg(d)
                                                    Else
                                                        SeqSegmente &= Msg(d)
                                                        JeglicheInfo = True
                                                    End If
                                                End If
                                            Next
                                            SeqSegmente &= "'"
                                            AnzSegmente += 2
                                        End If
                                    Next
                                End If
                            End If
                        End If
                End Select

                ' After record 11 the next line is treated as a new transaction with the next
                ' sequence number.
                If SatzNr = 11 Then
                    SeqNr += 1
                    SatzNr = 1
                Else
                    SatzNr += 1
                End If
            Loop

            ' CNT+1 carries the file total, CNT+2 the number of LIN groups and CNT+39 the number
            ' of transactions; UNT adds 3 to the running segment count.
            ZeileWrt = "CNT+1:" & BetragSumme & "'CNT+2:" & AnzLIN & "'CNT+39:" & AnzUmsätze & "'UNT+" & (AnzSegmente + 3) & "+" & Referenz & "'"
            ZeileWrt = ZeileWrt & "UNZ+1+" & Referenz & "'"
            StrWrt.Write(ZeileWrt)
            Leser.Close()
            StrWrt.Close()
            RetVal = CStr(True)

        Catch ex As Exception
            ' Both streams are closed on failure so neither file stays locked; the partly written
            ' output remains on disk.
            If Leser IsNot Nothing Then Leser.Close()
            If StrWrt IsNot Nothing Then StrWrt.Close()
            err.ProgrammName = "frmÜberwAusgabe, in PayMulKonvertierung"
            err.VbStandardFehler(ex)
            FehlerEingetreten = True
            RetVal = CStr(False)
        End Try

        Return RetVal
    End Function
#End Region

#Region "UTFKonvertierung"
    ''' <summary>
    ''' Puts the release character '?' before '+', ':', ''' and '?', so these characters in free text do
    ''' not end an element, component or segment.
    ''' </summary>
    Public Function Sonderzeichenkonvertierung(ByVal InputString As String) As String
        Dim Z As Long
        Dim B As String
        Dim Ausgabestring As String = ""

        ' Works character by character, so each escaped character lengthens the result by one:
        ' A+B? becomes A?+B??. An empty or Nothing input gives an empty string.
        For Z = 1 To Len(InputString)
            B = Mid(InputString, Z, 1)
            Select Case B
                Case "+"
                    Ausgabestring = Ausgabestring & "?+"
                Case ":"
                    Ausgabestring = Ausgabestring & "?:"
                Case "'"
                    Ausgabestring = Ausgabestring & "?'"
                Case "?"
                    Ausgabestring = Ausgabestring & "??"
                Case Else
                    Ausgabestring = Ausgabestring & B
            End Select
        Next

        Return Ausgabestring

    End Function
#End Region

#Region "Füllen der Tabellen DatTab und SatTab"
    Private Sub BuildTabelle()
        Try

            ÜbergabeTabelleBasis = New DataTable("Basis")
            ÜbergabeTabelleTexte = New DataTable("Texte")


            ' In detail mode the base table gets one row layout per transfer, plus a text table
            ' linked by BestandLaufend. Otherwise the base table holds only per-Bestand totals,
            ' and the text table is left without columns.
            If chkDetailzeilen.Checked = True Then
                ' Datatable     BasisSätze
                ÜbergabeTabelleBasis.Columns.Add("BestandNr")
                ÜbergabeTabelleBasis.Columns.Add("KontoNrAbsender")
                ÜbergabeTabelleBasis.Columns.Add("KontrollNummer")
                ÜbergabeTabelleBasis.Columns.Add("LfdNr")
                ÜbergabeTabelleBasis.Columns.Add("Leitw")
                ÜbergabeTabelleBasis.Columns.Add("Kontonummer")
                ÜbergabeTabelleBasis.Columns.Add("Betrag")
                ÜbergabeTabelleBasis.Columns.Add("EmpfName")
                ÜbergabeTabelleBasis.Columns.Add("VerwZweck")
                ÜbergabeTabelleBasis.Columns.Add("SF")
                ÜbergabeTabelleBasis.Columns.Add("TZ")
                ÜbergabeTabelleBasis.Columns.Add("BestandLaufend")

                ' Datatable     TextSätze
                ÜbergabeTabelleTexte.Columns.Add("BestandLaufend")
                ÜbergabeTabelleTexte.Columns.Add("Text")
            Else
                ÜbergabeTabelleBasis.Columns.Add("BestandNr")
                ÜbergabeTabelleBasis.Columns.Add("KontoNrAbsender")
                ÜbergabeTabelleBasis.Columns.Add("KontrollNummer")
                ÜbergabeTabelleBasis.Columns.Add("BestandSumme")
                ÜbergabeTabelleBasis.Columns.Add("AnzUmsätze")

            End If

        Catch ex As Exception
            err.ProgrammName = "frmÜberwAusgabe, in cmdOK_Click"
            err.VbStandardFehler(ex)
            FehlerEingetreten = True
            lblProgress.Text = "Verarbeitung fehlgeschlagen..."
        End Try
    End Sub
#End Region

#Region "Ezs99-Satz - ausgeben"
    ''' <summary>
    ''' Ezsa99_Ausgeben formats only these Rett copies, so this must run before it for the trailer
    ''' to carry the finished Bestand's totals while the working fields move on.
    ''' </summary>
    Private Sub RettFelderÜbertragen()
        RettAnzÜberwJeBestand = AnzÜberwJeBestand
        RettBestandBetragSumme = BestandBetragSumme

        RettKontrsumm1 = Kontrsumm1
        RettKontrsumm2 = Kontrsumm2
        RettKontrsumm3 = Kontrsumm3

    End Sub
    Private Sub Ezsa99_Ausgeben()

        ' Cleared first, so the pending flag is off even when building the record fails.
        Ez99AusgabeAusständig = False
        Try
            ' Field widths mirror the 99 layout parsed in PayMulKonvertierung: control sum 1 at
            ' column 2, Bestand control number at 16, count at 48, control sums 2 and 3 at 72 and
            ' 86, text count at 110 and 99 at 118. The fixed literals fill the gaps, so a
            ' 120-character line needs ez0InstMiein to be 5 characters and ez0KtoMiein 11.
            Dim Ez99Konst As String = "49"

            Dim Ez99Kontrsumm1 As String = Format(RettKontrsumm1, "00000000000000")
            Dim Ez99BestKontrNr As String = Format(BestKontrNr, "00000000")
            Dim Ez99ez0InstMiein As String = ez0InstMiein
            Dim Ez99ez0ErstellJJMMTT As String = ez0ErstellJJMMTT
            Dim Ez99AnzÜberwJeBestand As String = Format(RettAnzÜberwJeBestand, "000000")
            Dim Ez99ez0KtoMiein As String = ez0KtoMiein
            Dim Ez99Kontrsumm2 As String = Format(RettKontrsumm2, "00000000000000")
            Dim Ez99Kontrsumm3 As String = Format(RettKontrsumm3, "00000000000000")
            Dim Ez99AnzTexteJeBestand As String = Format(AnzTexteSummensatz, "00000000")
            Dim Ez99Konst2 As String = "99"
            AusgabeSatz = Ez99Konst & Ez99Kontrsumm1 & Ez99BestKontrNr & "00" &
                          Ez99ez0InstMiein & "00000000000" & Ez99ez0ErstellJJMMTT & Ez99AnzÜberwJeBestand &
                          "0000000" & Ez99ez0KtoMiein & Ez99Kontrsumm2 & Ez99Kontrsumm3 & "0000000000" & Ez99AnzTexteJeBestand &
                          Ez99Konst2

            ' The length check below runs after the line is written and only shows a message box
            ' with the actual length.
            StrWrt.WriteLine(AusgabeSatz)
            If Len(AusgabeSatz) <> 120 Then
                MsgBox("in Ezsa99_Ausgeben" & vbCrLf & "Satzlänge nicht 120, sondern " & Len(AusgabeSatz))
            End If

            ' In summary mode each trailer also triggers BestandSummenZeile; in both modes the
            ' text count is then reset for the next Bestand.
            If chkDetailzeilen.Checked = False Then
                BestandSummenZeile()
            End If
            AnzTexteSummensatz = 0

        Catch ex As Exception
            err.ProgrammName = "frmÜberwAusgabe, in Ezsa99_Ausgeben"
            err.VbStandardFehler(ex)
            FehlerEingetreten = True

        End Try
    End Sub

#End Region

End Class
