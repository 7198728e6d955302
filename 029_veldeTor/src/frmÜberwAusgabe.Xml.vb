' Converts a fixed-width bank transfer file into a SEPA pain.001.001.03 credit-transfer XML
' document, and records per-batch summary rows in a DataTable. XMLPayMul2 reads the input line by
' line through a state machine keyed on loc_Z: header, transfer record, recipient record, then
' additional or trailer lines. It builds each transaction's XML in a string and closes a
' payment-information block at every trailer record. The whole document is written in one go once
' the input is exhausted, with the control sum placed in the group header at the end, since it is
' only known after all amounts are added. BestandSummenZeile copies the batch values held in
' fields into a new row of ÜbergabeTabelleBasis.
Partial Public Class frmÜberwAusgabe
    Inherits quariRa.hvwStandardForm

    Friend WithEvents inpAbsenderBez As InputFeld.InputField
    Friend WithEvents inpErwünschtDatum As InputFeld.InputField

    ''' <summary>
    ''' Held as a field rather than a local so the exception handler in XMLPayMul2 can close it
    ''' whatever point the conversion failed at.
    ''' </summary>
    Dim StrWrt As System.IO.StreamWriter

    ''' <summary>
    ''' Set to True by the exception handler of XMLPayMul2; nothing in the method resets it, so once
    ''' set it stays True for the form's lifetime.
    ''' </summary>
    Dim FehlerEingetreten As Boolean ' 02.05.2014

    ''' <summary>
    ''' This and the next three fields, along with ez0KtoMiein and ez0BestKontrNr, are copied
    ''' one-to-one into the summary row built by BestandSummenZeile.
    ''' </summary>
    Dim BestKontrNr As Integer
    ''' <summary>
    ''' Also written unchanged into the group header as NbOfTxs by XMLPayMul2, which never counts
    ''' transactions itself, so it must hold the transaction count before that method is called.
    ''' </summary>
    Dim AnzahlSätze As Long
    Dim RettAnzÜberwJeBestand As Long
    Dim RettBestandBetragSumme As Decimal

    Dim ez0KtoMiein As String
    Dim ez0BestKontrNr As String
    Dim ÜbergabeTabelleBasis As DataTable

    ''' <summary>
    ''' Appends one summary row for the current batch. ÜbergabeTabelleBasis must already exist and
    ''' have the columns BestandNr, KontoNrAbsender, KontrollNummer, BestandSumme and AnzUmsätze, or
    ''' the assignments throw.
    ''' </summary>
    Private Sub BestandSummenZeile()
        Dim da As DataRow
        ' NewRow only creates a row with the table's schema; the row belongs to the table only
        ' after the Rows.Add call below.
        da = ÜbergabeTabelleBasis.NewRow()
        With da
            .Item("BestandNr") = BestKontrNr
            .Item("KontoNrAbsender") = ez0KtoMiein
            .Item("KontrollNummer") = ez0BestKontrNr
            .Item("BestandSumme") = RettBestandBetragSumme
            .Item("AnzUmsätze") = RettAnzÜberwJeBestand
        End With
        ÜbergabeTabelleBasis.Rows.Add(da)
    End Sub

    ' Ausgabe der XML Datei 
    Function XMLPayMul2(ByVal strfilename As String, ByVal strNewFileName As String, ByVal VerarbMonStatus As Date)
        ' Filenamen werden übergeben (alte Datei und neue XML-Datei)
        Dim TransaktionsWährung As String = "EUR" '28.02.2014
        Dim AbsenderLange As String = inpAbsenderBez.Text
        Dim EmpfängerLange As String = inpEmpfängerBez.Text
        Dim ErfüllungsDatum As String = inpErwünschtDatum.Text

        Dim rec00 As V2Record00
        Dim rec01 As V2Record01
        Dim rec02 As V2Record02
        Dim rec03bis10 As V2Record03bis10
        Dim rec99 As V2Record99
        Dim loc_Z As Integer ' Zähler für die Hauptschleife Datensätze Lesen
        Dim Zabs As Long ' Zähler der Blöcke je Absender
        Dim zz As Long ' Zähler für SEPA Datenpaket
        Dim uebsatzzähler As Long
        Dim Zexi As Long
        Dim uebsatzDetails As String = ""
        Dim SummeBeträge As Decimal
        Dim myArray(30) As String
        Dim BlockSumme As Decimal
        Dim AnzahlSätzeFeld As String
        Dim IBAN_Empfänger As String ' 20.09.2014
        Dim BIC_Empfänger As String ' 20.09.2014
        Dim IBANAbsender As String
        Dim BICAbsender As String
        Dim quellen As String
        Dim QuellenDaten As String = ""

        Dim resDatei As System.IO.StreamReader = Nothing
        Try
            TransaktionsWährung = IIf(DatePart("yyyy", VerarbMonStatus) <= 2001, "ATS", "EUR")

            ' Any earlier output is removed first. If it is locked, the user sees a five-second
            ' balloon error and the method returns False before either file is opened.
            If System.IO.File.Exists(strNewFileName) Then
                Try
                    System.IO.File.Delete(strNewFileName)
                Catch ex As Exception
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Fehler beim Überschreiben des vorhandenen Datenträgers. Möglicherweise ist die Datei bereits geöffnet.", ToolTipIcon.Error)
                    Return False
                End Try
            End If
            Dim sh As String
            sh = UCase(Strings.Right(strNewFileName, 12))

            AbsenderLange = Sonderzeichenkonvertierung(Strings.Left(AbsenderLange, 35)) '27.02.2015
            EmpfängerLange = Sonderzeichenkonvertierung(Strings.Left(EmpfängerLange, 35)) '27.02.2015

            '31.08.2016
            quellen = "<?xml version=" & Chr(34) & "1.0" & Chr(34) & " encoding=" & Chr(34) & "UTF-8" & Chr(34) & "?>" & vbCrLf
            QuellenDaten &= quellen
            quellen = "<Document xmlns=" & Chr(34) & "urn:iso:std:iso:20022:tech:xsd:pain.001.001.03" & Chr(34) & " xmlns:xsi=" & Chr(34) & "http://www.w3.org/2001/XMLSchema-instance" & Chr(34) & ">" & vbCrLf
            QuellenDaten &= quellen
            QuellenDaten &= "<CstmrCdtTrfInitn>" & vbCrLf
            QuellenDaten &= "<GrpHdr>" & vbCrLf

            '01.12.2014 Gruppenkopf Belegen
            Dim VBDatum As DateTime
            ' Implicit string-to-date conversion under the current culture; text that isn't a
            ' valid date throws here and ends in the outer handler, which returns False.
            VBDatum = ErfüllungsDatum
            Dim zeitpunkt As String
            ' MsgId is twelve digits of the current date and time with "00" appended, fourteen
            ' characters in all.
            zeitpunkt = Format(Now, "yyMMddHHmmss")
            zeitpunkt &= "00" '10.03.2016 Jederzeit eindeutig
            QuellenDaten &= "<MsgId>" & zeitpunkt & "</MsgId>" & vbCrLf
            Dim zeitpunkt2 As String
            ' CreDtTm is taken from the requested execution date entered on the form, not the
            ' current time, formatted as an ISO-style yyyy-MM-ddTHH:mm:ss value.
            zeitpunkt2 = Format(VBDatum, "yyyy-MM-dd") & "T" & Format(VBDatum, "HH:mm:ss")
            QuellenDaten &= "<CreDtTm>" & zeitpunkt2 & "</CreDtTm>" & vbCrLf
            Dim SummeBuchungsbetrag As Decimal
            SummeBuchungsbetrag = 0.0
            ' NbOfTxs is emitted here, but CtrlSum is only appended after the read loop; GrpHdr is
            ' closed inside BlockDaten, so the final concatenation places CtrlSum between NbOfTxs
            ' and InitgPty.
            QuellenDaten &= "<NbOfTxs>" & AnzahlSätze & "</NbOfTxs>" & vbCrLf
            quellen = Nothing
            AnzahlSätzeFeld = AnzahlSätze

            '01.12.2014 Ende Gruppenkopf
            Zabs = 0
            loc_Z = 0
            zz = 1
            SummeBeträge = 0
            Zexi = 4
            uebsatzzähler = 0
            BlockSumme = 0

            Dim UEB(AnzahlSätze + 1) As String '+1 für Köpfe
            ' Look-ahead flag: False means the line already in Datensatz was read by the previous
            ' state and must be reused instead of reading a new one.
            Dim exis As Boolean
            exis = True
            Dim Datensatz As String = "" '26.03.2014
            Dim BlockDaten As String = ""
            Dim Zusatz_Info_Zeile As String = "" ' LAST CHANGE: 20.09.2014

            ' The output file is created before any input is checked, so an early return on bad
            ' account data leaves an empty file behind.
            StrWrt = System.IO.File.CreateText(strNewFileName)
            resDatei = System.IO.File.OpenText(strfilename)
            ' Loops until the reader reports end of stream; loc_Z selects how the next line is
            ' parsed and is advanced at the bottom of each pass.
            While resDatei.Peek <> -1
                Select Case loc_Z
                    Case 0 ' KNFÜ
                        rec00 = New V2Record00

                        If exis = True Then
                            Datensatz = resDatei.ReadLine
                        Else
                            exis = True
                        End If
                        ' Fields are cut at fixed character positions; a line shorter than the
                        ' last position read throws in Substring and the whole conversion returns
                        ' False via the handler.
                        rec00.BelegArt = Datensatz.Substring(0, 2)
                        rec00.Leer1 = Datensatz.Substring(2, 14)
                        rec00.BestandsKontrollNr = Datensatz.Substring(16, 8)
                        rec00.BLZEmpfaenger = Datensatz.Substring(24, 7)
                        rec00.KontoEmpfaenger = Datensatz.Substring(31, 11)
                        rec00.DatumErstellung = Datensatz.Substring(42, 6)
                        rec00.Leer2 = Datensatz.Substring(48, 6)
                        rec00.BLZAbsender = Datensatz.Substring(54, 7)
                        rec00.KontoAbsender = Datensatz.Substring(61, 11)
                        rec00.NameAbsender = Datensatz.Substring(72, 38)
                        rec00.Leer3 = Datensatz.Substring(110, 8)
                        rec00.SatzArt = Datensatz.Substring(118, 2)
                        ' Only a record whose type code at positions 118–119 is "00" opens a new
                        ' batch; otherwise the fields are parsed but nothing is emitted.
                        If rec00.SatzArt = "00" Then '26.03.2014
                            'Neuer Block erzeugt aus einzelnen Sätzen
                            '04.03.2016
                            zz = 1
                            ' Only the first header writes InitgPty, with the sender account from
                            ' that header, and closes GrpHdr; later headers only start new blocks.
                            If Zabs = 0 Then
                                quellen = "<InitgPty>" & vbCrLf & _
                                "<Id>" & vbCrLf & _
                                "<OrgId>" & vbCrLf & _
                                "<Othr><Id>" & Trim(rec00.KontoAbsender) & "</Id></Othr>" & vbCrLf & _
                                "</OrgId>" & vbCrLf & _
                                "</Id>" & vbCrLf & _
                                "</InitgPty>" & vbCrLf & _
                                "</GrpHdr>" & vbCrLf
                                Zexi = Zexi + 4
                                BlockDaten &= quellen ' 02.01.2015
                            End If
                            Zabs = Zabs + 1
                            ' Transaction XML is gathered per batch and cleared at each header so
                            ' no entries leak across blocks.
                            uebsatzDetails = "" ' 02.05.2014
                        End If
                    Case 1 ' ZFÜ
                        rec01 = New V2Record01
                        If exis = True Then
                            Datensatz = resDatei.ReadLine
                        Else
                            exis = True
                        End If
                        rec01.BelegArt = Datensatz.Substring(0, 2)
                        rec01.Leer1 = Datensatz.Substring(2, 3)
                        rec01.Betrag = Datensatz.Substring(5, 11)
                        rec01.LeitwegA = Datensatz.Substring(16, 7)
                        rec01.LeitwegB = Datensatz.Substring(23, 5)
                        rec01.KontoEmpfaenger = Datensatz.Substring(28, 11)
                        rec01.BLZEmpfaenger = Datensatz.Substring(39, 5)
                        rec01.KontoAuftraggeber = Datensatz.Substring(44, 11)
                        rec01.Leer2 = Datensatz.Substring(55, 7)
                        rec01.Text = Datensatz.Substring(62, 28)
                        rec01.IdentiNr = Datensatz.Substring(90, 12)
                        rec01.KlauselDatum = Datensatz.Substring(102, 6)
                        rec01.FunktionsSchluessel = Datensatz.Substring(108, 1)
                        rec01.FormularArt = Datensatz.Substring(109, 1)
                        rec01.BuchungsDatum = Datensatz.Substring(110, 6)
                        rec01.AnzahlTextzeilen = Datensatz.Substring(116, 2)
                        rec01.SatzArt = Datensatz.Substring(118, 2)
                        ' The transfer record carries IBAN and BIC for both sides in positions
                        ' 120–211, so it must be at least 212 characters long.
                        rec01.IBANAbsender = Datensatz.Substring(120, 35)
                        rec01.BICAbsender = Datensatz.Substring(155, 11)
                        rec01.IBANEmpfänger = Datensatz.Substring(166, 35) '24.09.2014
                        rec01.BICEmpfänger = Datensatz.Substring(201, 11) '24.09.2014

                        IBANAbsender = rec01.IBANAbsender
                        BICAbsender = rec01.BICAbsender
                        IBAN_Empfänger = rec01.IBANEmpfänger
                        BIC_Empfänger = rec01.BICEmpfänger

                        ' All four values must be non-blank; otherwise a message box is shown,
                        ' both streams are closed and the method returns False without writing
                        ' anything.
                        If Trim(IBANAbsender) = "" Or Trim(IBAN_Empfänger) = "" Or Trim(BICAbsender) = "" Or Trim(BIC_Empfänger) = "" Then
                            MsgBox("Für mindestens eine Überweisung wurden keine gültigen IBAN/BIC-Kontodaten angegeben. Erstellung des XML-Datenträgers nicht möglich.", MsgBoxStyle.Critical, "Fehler")
                            resDatei.Close()
                            StrWrt.Close()
                            Return False
                        End If

                        ' Remittance text is right-trimmed, limited to 28 characters and run
                        ' through Sonderzeichenkonvertierung; it is emitted as Ustrd when the
                        ' recipient record is processed.
                        If Len(rec01.Text) > 1 Then
                            Zusatz_Info_Zeile = (Sonderzeichenkonvertierung(Mid(RTrim(rec01.Text), 1, 28)))
                            Zexi = Zexi + 3
                        Else
                            Zusatz_Info_Zeile = ""
                            Zexi = Zexi + 2
                        End If

                        If Len(Trim(rec01.IdentiNr)) > 0 Then
                            uebsatzDetails &= "<CdtTrfTxInf>" & vbCrLf
                            uebsatzDetails &= "<PmtId>" & vbCrLf
                            ' The 12-character id is converted to a number and zero-padded to 12
                            ' digits, e.g. "       4711" gives "000000004711"; a non-numeric id
                            ' makes CLng throw, which ends the conversion with False.
                            uebsatzDetails &= "<EndToEndId>" & Format(CLng(Trim(Mid(rec01.IdentiNr, 1, 12))), "000000000000") & "</EndToEndId>" & vbCrLf
                            uebsatzDetails &= "</PmtId>" & vbCrLf

                            Zexi = Zexi + 1
                        Else
                            uebsatzDetails = uebsatzDetails & "<CdtTrfTxInf>" & vbCrLf
                            uebsatzDetails = uebsatzDetails & "<PmtId>" & vbCrLf
                            ' A blank id still produces an EndToEndId element, filled with twelve
                            ' zeros.
                            uebsatzDetails = uebsatzDetails & "<EndToEndId>" & "000000000000" & "</EndToEndId>" & vbCrLf ' 10.03.2016
                            uebsatzDetails = uebsatzDetails & "</PmtId>" & vbCrLf
                            Zexi = Zexi + 1
                        End If

                        Dim myBetrag As String
                        ' Betrag holds cents; "00000012345" divided by 100 gives 123.45.
                        ' Converting to a string may use a comma under the current culture, hence
                        ' the replace with a dot on the next line.
                        myBetrag = (IIf(Trim(rec01.Betrag) = "", 0, rec01.Betrag) / 100)
                        myBetrag = Replace(myBetrag, ",", ".")

                        ' The currency attribute is fixed to EUR for every transaction.
                        uebsatzDetails = uebsatzDetails & "<Amt>" & vbCrLf & "<InstdAmt Ccy=" & Chr(34) & "EUR" & Chr(34) & ">" & myBetrag & "</InstdAmt>" & vbCrLf & "</Amt>" & vbCrLf
                        ' The amount is added both to the file-wide total used for CtrlSum and to
                        ' the running block total.
                        SummeBeträge = SummeBeträge + rec01.Betrag / 100
                        BlockSumme = BlockSumme + rec01.Betrag / 100
                        uebsatzzähler = uebsatzzähler + 1
                    Case 2 'EMPF
                        rec02 = New V2Record02

                        If exis = True Then
                            Datensatz = resDatei.ReadLine
                        Else
                            exis = True
                        End If
                        rec02.BelegArt = Datensatz.Substring(0, 2)
                        rec02.NameEmpfaenger = Datensatz.Substring(2, 38)
                        rec02.AnschriftEmpfaenger = Datensatz.Substring(40, 38)
                        rec02.Leer1 = Datensatz.Substring(78, 2)
                        rec02.NameAuftraggeber = Datensatz.Substring(80, 38)
                        rec02.SatzArt = Datensatz.Substring(118, 2)

                        ' Zulässige Zeichen, alle anderen werden durch ? ersetzt; 02.06.2015 Leerzeichen und Umlaute
                        Dim rxscap As String = "[^\-A-Za-z0-9\+/\?:\(\)\.,' äöüßÄÖÜ&><""\|€$§%!=#~;\*\{\}\[\]@\\_°\^]"
                        Dim EmpfängerXML As String = Sonderzeichenkonvertierung(Trim(rec02.NameEmpfaenger))

                        'LAST CHANGE: 02.01.2015
                        uebsatzDetails = uebsatzDetails & "<CdtrAgt>" & vbCrLf & _
                                "<FinInstnId>" & vbCrLf & _
                                "<BIC>" & Trim(BIC_Empfänger) & "</BIC>" & vbCrLf & _
                                "</FinInstnId>" & vbCrLf & _
                                "</CdtrAgt>" & vbCrLf & _
                                "<Cdtr>" & vbCrLf & _
                                "<Nm>" & System.Text.RegularExpressions.Regex.Replace(EmpfängerXML, rxscap, "?") & "</Nm>" & vbCrLf & _
                                "</Cdtr>" & vbCrLf & _
                                "<CdtrAcct>" & vbCrLf & _
                                "<Id>" & vbCrLf & _
                                "<IBAN>" & Trim(IBAN_Empfänger) & "</IBAN>" & vbCrLf & _
                                "</Id>" & vbCrLf & _
                                "</CdtrAcct>" & vbCrLf & _
                                "<RmtInf>" & vbCrLf & _
                                "<Ustrd>" & System.Text.RegularExpressions.Regex.Replace(Zusatz_Info_Zeile, rxscap, "?") & "</Ustrd>" & vbCrLf & _
                                "</RmtInf>" & vbCrLf & _
                                "</CdtTrfTxInf>"

                        Zexi = Zexi + 1
                    ' States 3 to 11 read a line that may be an additional information line, the
                    ' batch trailer (type "99") or the next transfer record (type "01"); the type
                    ' code at positions 118–119 decides which.
                    Case 3 To 11
                        rec03bis10 = New V2Record03bis10

                        If exis = True Then
                            Datensatz = resDatei.ReadLine
                        Else
                            exis = True
                        End If
                        rec03bis10.ZeilennummerA = Datensatz.Substring(0, 2)
                        rec03bis10.ZusatzInformationsZeileA = Datensatz.Substring(2, 35)
                        rec03bis10.Leer1 = Datensatz.Substring(37, 22)
                        rec03bis10.ZeilennummerB = Datensatz.Substring(59, 2)
                        rec03bis10.ZusatzInformationsZeileB = Datensatz.Substring(61, 35)
                        rec03bis10.Leer2 = Datensatz.Substring(96, 22)
                        rec03bis10.SatzArt = Datensatz.Substring(118, 2)
                        If rec03bis10.SatzArt = "99" Then
                            rec99 = New V2Record99
                            rec99.BelegArt = Datensatz.Substring(0, 2)
                            rec99.KontrollSumme1 = Datensatz.Substring(2, 14)
                            rec99.BestandsKontrollNr = Datensatz.Substring(16, 8)
                            rec99.BLZEmpfaenger = Datensatz.Substring(24, 7)
                            rec99.KontoEmpfaenger = Datensatz.Substring(31, 11)
                            rec99.DatumErstellung = Datensatz.Substring(42, 6)
                            rec99.AnzahlUmsaetze = Datensatz.Substring(48, 6)
                            rec99.BLZAbsender = Datensatz.Substring(54, 7)
                            rec99.KontoAbsender = Datensatz.Substring(61, 11)
                            rec99.KontrollSumme2 = Datensatz.Substring(72, 14)
                            rec99.KontrollSumme3 = Datensatz.Substring(86, 14)
                            rec99.Leer1 = Datensatz.Substring(100, 10)
                            rec99.AnzahlZusatzInfoZeilen = Datensatz.Substring(110, 8)
                            rec99.SatzArt = Datensatz.Substring(118, 2)

                            '15.01.2015
                            Dim BuchDatum As String
                            ' The requested date from the form takes precedence. Otherwise the
                            ' header's creation date is rearranged: characters 5–6, 3–4 and 1–2
                            ' are joined with dots, so a yyMMdd value becomes dd.MM.yy before
                            ' CDate parses it.
                            If ErfüllungsDatum <> "" And Not IsDBNull(ErfüllungsDatum) Then
                                BuchDatum = Format(CDate(ErfüllungsDatum), "yyyy-MM-dd")
                            Else
                                BuchDatum = Format(CDate(Mid(rec00.DatumErstellung, 5, 2) & "." & Mid(rec00.DatumErstellung, 3, 2) & "." & Mid(rec00.DatumErstellung, 1, 2)), "yyyy-MM-dd")
                            End If

                            Dim rxscap As String = "[^\-A-Za-z0-9\+/\?:\(\)\.,' äöüßÄÖÜ&><""\|€$§%!=#~;\*\{\}\[\]@\\_°\^]"
                            Dim AbsenderXML As String = Sonderzeichenkonvertierung(RTrim(Strings.Left(rec00.NameAbsender, 35)))

                            If rec02.BelegArt = "15" Then
                            Else
                                '02.01.2015
                                quellen = "<PmtInf>" & vbCrLf & _
                                "<PmtInfId>UEBERWEISUNGHV" & Zabs & "</PmtInfId>" & vbCrLf & _
                                "<PmtMtd>TRF</PmtMtd>" & vbCrLf & _
                                "<PmtTpInf>" & vbCrLf & _
                                "<SvcLvl>" & vbCrLf & _
                                "<Cd>SEPA</Cd>" & vbCrLf & _
                                "</SvcLvl>" & vbCrLf & _
                                "</PmtTpInf>" & vbCrLf & _
                                "<ReqdExctnDt>" & BuchDatum & "</ReqdExctnDt>" & vbCrLf & _
                                "<Dbtr>" & vbCrLf & _
                                "<Nm>" & System.Text.RegularExpressions.Regex.Replace(AbsenderXML, rxscap, "?") & "</Nm>" & vbCrLf & _
                                "</Dbtr>" & vbCrLf & _
                                "<DbtrAcct>" & vbCrLf & _
                                "<Id>" & vbCrLf & _
                                "<IBAN>" & Trim(IBANAbsender) & "</IBAN>" & vbCrLf & _
                                "</Id>" & vbCrLf & _
                                "</DbtrAcct>" & vbCrLf & _
                                "<DbtrAgt>" & vbCrLf & _
                                "<FinInstnId>" & vbCrLf & _
                                "<BIC>" & Trim(BICAbsender) & "</BIC>" & vbCrLf & _
                                "</FinInstnId>" & vbCrLf & _
                                "</DbtrAgt>" & vbCrLf
                            End If

                            '08.10.2014
                            BlockDaten = BlockDaten & quellen & uebsatzDetails & "</PmtInf>" & vbCrLf
                            ' The collected transactions have just been wrapped into the block, so
                            ' they are cleared before the next batch starts.
                            uebsatzDetails = "" '26.03.2014
                            Zexi = Zexi + 6

                            ' Set to -1 so the increment at the bottom of the loop makes it 0 and
                            ' the next line is parsed as a header record.
                            loc_Z = -1
                            BlockSumme = 0 ' 02.05.2014
                        ElseIf rec03bis10.SatzArt = "01" Then
                            ' Neue Überweisung: der gelesene Satz wird im nächsten Durchlauf ausgewertet
                            exis = False
                            ' The line just read belongs to the next transfer. With exis False and
                            ' loc_Z 0, the bottom of the loop moves to state 1, which reuses
                            ' Datensatz instead of reading again.
                            loc_Z = 0 ' 24.09.2014
                            zz = zz + 1 ' 14.02.2015
                        End If
                End Select
                ' After state 11 the machine wraps back to state 1, so the line following the
                ' ninth extra line is always parsed as a transfer record.
                If loc_Z = 11 Then
                    zz = zz + 1
                    loc_Z = 1
                Else

                    loc_Z = loc_Z + 1

                End If

            End While
            ' Last Change: 20.09.2014
            Dim ctrlSum As String
            ' "#.00" always gives two decimals, e.g. 1234.5 becomes "1234,50" under a comma
            ' culture, then "1234.50" after the replace.
            ctrlSum = Format(SummeBeträge, "#.00")
            ctrlSum = Replace(ctrlSum, ",", ".")

            ' Header, control sum, all batch blocks and the closing tags are concatenated in this
            ' order; the output is written only here, so a failure earlier leaves the file empty.
            QuellenDaten = QuellenDaten & "<CtrlSum>" & ctrlSum & "</CtrlSum>" & vbCrLf & BlockDaten & "</CstmrCdtTrfInitn>" & vbCrLf & "</Document>"
            StrWrt.Write(QuellenDaten)
            resDatei.Close()
            StrWrt.Close()
            Return True
        Catch ex As Exception
            ' The handler records where the failure happened and passes the exception on for
            ' reporting. It then closes whichever streams were opened and returns False.
            err.ProgrammName = "frmÜberwAusgabe, in XMLPayMul2"
            ' Letzte Änderung: 02.05.2014
            err.VbStandardFehler(ex)
            FehlerEingetreten = True
            If resDatei IsNot Nothing Then resDatei.Close()
            If StrWrt IsNot Nothing Then StrWrt.Close()
            Return False
        End Try
    End Function

End Class
