' Reads a fixed-width debit file line by line and builds a SEPA pain.008 direct-debit document as
' one string, which is written to disk only at the end. A counter steps through the lines as a
' small state machine: a 00 header opens a group, each transaction is a 01 line followed by a 02
' line, and a 99 line in the 01 slot closes the group. The XML for each transaction is kept in
' chunk buffers until the 99 line arrives, because the group's PmtInf head needs the object data
' found through the last 02 line. Mandate rows are read from and partly saved to BnBankVerbind
' while the file is read. The collection dates held in memory are written back by parameterized
' UPDATEs only after the XML file exists. First debits are also gathered into two DataTables for
' mandate letters.
Imports System.IO
Imports hvwAllgError.err
Imports quariRa.funktionen

Partial Public Class frmEinzAusgabe
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Converts the fixed-width debit file at lblPfadAusgabe into a pain.008 document at
    ''' lblXMLFile. It returns True only after the XML file has been written; a failed check or an
    ''' exception returns False. Mandate data in BnBankVerbind is updated as each record is read,
    ''' the collection dates only once the XML file is written.
    ''' The FRST tables and AnzFirst/AnzNext are refilled on every call. AnzSätze must equal the
    ''' number of transactions, because it sets NbOfTxs, the array sizes and the progress range.
    ''' </summary>
    Public Function XMLDirDeb2(AnzSätze As Integer) As Boolean
        Dim Status As Boolean = False
        Dim Einzug_00 As V2Record00
        Dim Einzug_01 As V2Record01
        Dim Einzug_02 As V2Record02
        Dim Einzug_99 As V2Record99

        Dim Zahlungswährung As String = "EUR"

        Dim AbsenderBez As String = inpAbsenderBez.Text
        Dim EmpfängerBez As String = inpEmpfängerBez.Text
        ' EinzugsDatum starts as the form date, which gives the MsgId and CreDtTm below. From the
        ' first 01 line on, it is overwritten with that line's booking date.
        Dim EinzugsDatum As String = inpDatumMiethaus.Text
        ' Filled below as ddMMyy from the form date and passed to CreateEndToEndId. For example,
        ' 15.03.2025 gives 150325.
        Dim EndToEndDatum As String = ""

        Dim EGB_SeqTp As String
        Dim ebBN As String
        Dim Mandatsnummer As String
        Dim SignaturDatum As String
        Dim EzBIC As String
        Dim EzIBAN As String
        Dim sr As StreamReader = Nothing

        Try

            ÜbergabeTabelleFRST = New DataTable("FRST")
            ÜbergabeTabelleFRST.Columns.Add("Anschrift")
            ÜbergabeTabelleFRST.Columns.Add("AnredeName")
            ÜbergabeTabelleFRST.Columns.Add(New DataColumn("KeinNameNachAnrede", System.Type.GetType("System.Boolean")))
            ÜbergabeTabelleFRST.Columns.Add("MandatID")
            ÜbergabeTabelleFRST.Columns.Add("SignaturDatum")
            ÜbergabeTabelleFRST.Columns.Add("KreditorID")
            ÜbergabeTabelleFRST.Columns.Add("IBAN")
            ÜbergabeTabelleFRST.Columns.Add("BIC")
            ÜbergabeTabelleFRST.Columns.Add("EmpfängerIBAN")
            ÜbergabeTabelleFRST.Columns.Add("EmpfängerBIC")
            ÜbergabeTabelleFRST.Columns.Add("Text")

            ÜbergabeTabelleFRSTBottom = New DataTable("FRSTBottom")
            ÜbergabeTabelleFRSTBottom.Columns.Add("MandatID")
            ÜbergabeTabelleFRSTBottom.Columns.Add("Text")

            Dim EGB_Umsätze As Decimal
            Dim GesamtGesamt As Decimal
            Dim EGB_Einzugssequenz As Long
            Dim SammelInfo As String
            Dim ValutaGesamt As Long = 3
            Dim Satzzähler As Integer
            Dim Zählsätzeart01 As Long

            Dim EGB_BNGesamtType As Decimal
            Dim EGB_Datensatz As String

            Dim EGB_VarText As String

            ' Chunk buffers for the current group's transactions, used from index 1. A new chunk
            ' starts at every hundredth transaction of a group, and all chunks are emptied when
            ' the group is closed.
            Dim EGB_Arrays() As String
            ' Collects the complete DrctDbtTxInf elements of the current group's FRST debits. It
            ' is emptied when the group's PmtInf blocks are built.
            Dim EGB_FRST As String = ""
            Dim EGB_ArrayZähler As Long
            Dim EGB_SammelZähler As Long
            Dim SammelZähler As Long
            Dim EGB_Kreditor As String

            Dim er As String
            Dim Dateiname As String
            Dim ValutaDatum As String
            Dim lfdNr As Integer
            Dim Wds As String

            Dim Status_BnGesamt As Boolean = False
            ' Each BnBankVerbind row whose collection dates were changed in memory. The dates in
            ' these rows are written to the database only after the XML file is saved.
            Dim Eingezogen As New List(Of DataRow)

            ' The mandant's creditor ID is the fallback for every object without its own ID, so a
            ' missing or blank value stops the run before any file is opened.
            If IsDBNull(MaData.Rows(0).Item("MandCreditorID")) Then
                MsgBox("Es wurde keine Kreditoren-ID im Mandantenstamm angegeben." & vbNewLine & "XML-Transport nicht möglich.", MsgBoxStyle.Critical, "Fehler")
                GoTo Verlassen
            Else
                If Trim(MaData.Rows(0).Item("MandCreditorID")) = Nothing Then
                    MsgBox("Es wurde keine Kreditoren-ID im Mandantenstamm angegeben." & vbNewLine & "XML-Transport nicht möglich.", MsgBoxStyle.Critical, "Fehler")
                    GoTo Verlassen
                End If
            End If

            Dim XMLString As String = ""
            Dim ÜbergabeDateiXML As String = lblXMLFile.Text
            Dim Übergabedatei As String = lblPfadAusgabe.Text
            ' Index 0 later holds the InitgPty part that closes GrpHdr, and index k holds the
            ' finished PmtInf text of group k. The final loop joins them in index order.
            Dim ÜbergabeDateiLesenComma() As String


            Wds = CStr(AnzSätze)

            ' The upper bound is AnzSätze \ 100 + 1, enough chunks for one group holding all
            ' transactions. For example, 250 records give indexes 0 to 3.
            ReDim EGB_Arrays(CLng(Wds) \ 100 + 1)

            lfdNr = 0
            Status = False
            ' The currency comes from the year of Info.Monatsstatus: 2001 or earlier gives ATS,
            ' anything later gives EUR. This replaces the EUR set at the declaration.
            Zahlungswährung = IIf(DatePart("yyyy", Info.Monatsstatus) <= 2001, "ATS", "EUR")

            Dim intTeiler, intVorigteiler As Object
            Dim i As Integer
            intVorigteiler = 0 : intTeiler = 1
            ' Moves intVorigteiler to the position of the last backslash in the XML path, one
            ' match at a time. The loop ends when no backslash is left in the remaining text.
            While Not intTeiler = 0
                intTeiler = InStr(Mid(ÜbergabeDateiXML, CInt(intVorigteiler) + 1, Len(ÜbergabeDateiXML) - CInt(intVorigteiler)), "\")
                If Not intTeiler = 0 Then intVorigteiler = intVorigteiler + intTeiler
            End While

            ' Takes the text after the last backslash. For example, C:\out\dd.xml gives DD.XML; a
            ' path without a backslash is taken whole.
            Dateiname = UCase(Trim(Mid(ÜbergabeDateiXML, CInt(intVorigteiler) + 1, Len(ÜbergabeDateiXML) - CInt(intVorigteiler))))
            er = "<?xml version=""1.0"" encoding=""UTF-8""?>" & vbCrLf
            XMLString = XMLString & er
            XMLString = XMLString & "<Document xmlns=""urn:iso:std:iso:20022:tech:xsd:pain.008.001.02"" xmlns:xsi=""http://www.w3.org/2001/XMLSchema-instance"">" & vbCrLf
            XMLString = XMLString & "<CstmrDrctDbtInitn>" & vbCrLf

            ' MsgHd
            XMLString = XMLString & "<GrpHdr>" & vbCrLf
            Dim MsgId As String
            Dim dta As Date = CDate(EinzugsDatum)
            ' MsgId is the form date as yyMMddHHmmss plus today's day of the month. For example,
            ' 15.03.2025 on the 7th gives 25031500000007.
            MsgId = Format(dta, "yyMMddHHmmss")
            MsgId = MsgId & Format(Now.Day, "00")
            XMLString = XMLString & "<MsgId>" & MsgId & "</MsgId>" & vbCrLf
            Dim xmlTime As String = Format(dta, "yyyy-MM-dd") & "T" & Format(dta, "HH:mm:ss")
            EndToEndDatum = String.Concat(dta.Day.ToString("D2"), dta.Month.ToString("D2"), dta.Year.ToString.Substring(2, 2))
            XMLString = XMLString & "<CreDtTm>" & xmlTime & "</CreDtTm>" & vbCrLf
            i = AnzSätze
            ' Sized AnzSätze + 2 so that index 0 and every possible group index fit.
            ReDim ÜbergabeDateiLesenComma(i + 1)
            GesamtGesamt = 0.0
            ' NbOfTxs is written from the parameter, not counted from the file.
            XMLString = XMLString & "<NbOfTxs>" & CStr(i) & "</NbOfTxs>" & vbCrLf


            EGB_VarText = Nothing
            ' These counters are reset on each call and raised once per transaction in the 02
            ' branch.
            AnzFirst = 0
            AnzNext = 0


            Satzzähler = 0
            EGB_Umsätze = 0.0
            ' The sequence numbers a group's transactions from 1 and decides which chunk a
            ' transaction goes to.
            EGB_Einzugssequenz = 1
            Zählsätzeart01 = 0
            lfdNr = 0
            ' The chunk index of the current group. It is never below 1, because the 99 branch
            ' sets it back to 1.
            EGB_SammelZähler = 1
            EGB_BNGesamtType = 0.0
            EGB_ArrayZähler = 0

            sr = New StreamReader(Übergabedatei)
            Dim Zeile As String
            Dim y As Integer
            Dim BeNummer As String = CStr(0)
            Dim BnNummer As String = CStr(0)
            ' Obj holds the object number from the most recent 02 line. The 99 branch uses it to
            ' find the creditor account, so a group's creditor is the object of its last debtor.
            Dim Obj As String = CStr(0)

            lblProgress.Text = "Verarbeite XML-Datenträger......"
            progBar.Value = 0
            ' A negative record count would be an invalid progress maximum, so it is clamped to 0.
            progBar.Maximum = IIf(AnzSätze < 0, 0, AnzSätze)
            Application.DoEvents()

            ' Satzzähler selects the layout of the next line: 0 is a header, 1 is an amount line
            ' or trailer, and 2 is an address line. Each branch sets the counter so that the
            ' increment at the end of the loop gives the next expected layout.
            Do While sr.Peek <> -1
                y = 0
                Zeile = sr.ReadLine

                Select Case Satzzähler

                    Case 0

                        Einzug_00 = New V2Record00
                        ' Every field is cut at a fixed offset, with y advanced by each width. A
                        ' line shorter than the layout throws from Substring and ends the run
                        ' through the outer handler.
                        Einzug_00.BelegArt = Zeile.Substring(y, 2) : y += 2
                        Einzug_00.Leer1 = Zeile.Substring(y, 14) : y += 14
                        Einzug_00.BestandsKontrollNr = Zeile.Substring(y, 8) : y += 8
                        Einzug_00.BLZEmpfaenger = Zeile.Substring(y, 7) : y += 7
                        Einzug_00.KontoEmpfaenger = Zeile.Substring(y, 11) : y += 11
                        Einzug_00.DatumErstellung = Zeile.Substring(y, 6) : y += 6
                        Einzug_00.Leer2 = Zeile.Substring(y, 6) : y += 6
                        Einzug_00.BLZAbsender = Zeile.Substring(y, 7) : y += 7
                        Einzug_00.KontoAbsender = Zeile.Substring(y, 11) : y += 11
                        Einzug_00.NameAbsender = Zeile.Substring(y, 38) : y += 38
                        Einzug_00.Leer3 = Zeile.Substring(y, 8) : y += 8
                        Einzug_00.SatzArt = Zeile.Substring(y, 2) : y += 2

                        ' Only a line whose record type reads 00 opens a new group. The first one
                        ' also builds the InitgPty part from the sender account.
                        If Einzug_00.SatzArt = "00" Then
                            EGB_Einzugssequenz = 1
                            If EGB_ArrayZähler = 0 Then
                                SammelInfo = "<InitgPty>" & vbCrLf & "<Id>" & vbCrLf & "<OrgId>" & vbCrLf & "<Othr><Id>" & Trim(Einzug_00.KontoAbsender) & "</Id></Othr>" & vbCrLf & "</OrgId>" & vbCrLf & "</Id>" & vbCrLf & "</InitgPty>" & vbCrLf & "</GrpHdr>" & vbCrLf
                                ÜbergabeDateiLesenComma(0) = SammelInfo
                                ValutaGesamt += 4
                            End If
                            ' Groups are numbered from 1 in file order. This number is the group's
                            ' slot in ÜbergabeDateiLesenComma and part of its PmtInfId.
                            EGB_ArrayZähler += 1
                            EGB_Datensatz = Nothing
                        End If


                    Case 1

                        Einzug_01 = New V2Record01
                        Einzug_01.BelegArt = Zeile.Substring(y, 2) : y += 2
                        Einzug_01.Leer1 = Zeile.Substring(y, 3) : y += 3
                        Einzug_01.Betrag = Zeile.Substring(y, 11) : y += 11
                        Einzug_01.LeitwegA = Zeile.Substring(y, 7) : y += 7
                        Einzug_01.LeitwegB = Zeile.Substring(y, 5) : y += 5
                        Einzug_01.KontoEmpfaenger = Zeile.Substring(y, 11) : y += 11
                        Einzug_01.BLZEmpfaenger = Zeile.Substring(y, 5) : y += 5
                        Einzug_01.KontoAuftraggeber = Zeile.Substring(y, 11) : y += 11
                        Einzug_01.Leer2 = Zeile.Substring(y, 7) : y += 7
                        Einzug_01.Text = Zeile.Substring(y, 28) : y += 28
                        Einzug_01.IdentiNr = Zeile.Substring(y, 12) : y += 12
                        Einzug_01.KlauselDatum = Zeile.Substring(y, 6) : y += 6
                        Einzug_01.FunktionsSchluessel = Zeile.Substring(y, 1) : y += 1
                        Einzug_01.FormularArt = Zeile.Substring(y, 1) : y += 1
                        Einzug_01.BuchungsDatum = Zeile.Substring(y, 6) : y += 6
                        Einzug_01.AnzahlTextzeilen = Zeile.Substring(y, 2) : y += 2
                        Einzug_01.SatzArt = Zeile.Substring(y, 2) : y += 2

                        ' The six-digit yyMMdd booking date is turned into dd.MM.yy, and an
                        ' all-zero value gives no date. For example, 250315 gives 15.03.25.
                        If Einzug_01.BuchungsDatum <> 0 And Not IsDBNull(Einzug_01.BuchungsDatum) Then
                            EinzugsDatum = Mid(Einzug_01.BuchungsDatum, 5, 2) & "." & Mid(Einzug_01.BuchungsDatum, 3, 2) & "." & Mid(Einzug_01.BuchungsDatum, 1, 2)
                        Else
                            EinzugsDatum = ""
                        End If

                        If Einzug_01.SatzArt <> "99" Then
                            ' ebBN keeps the booking date of the latest transaction line. The 99
                            ' branch uses it as the group's requested collection date.
                            ebBN = EinzugsDatum
                        End If

                        ' The trailer arrives in the 01 slot, so it is recognised by its
                        ' record-type field in the 01 layout and then parsed again from offset 0
                        ' in the 99 layout.
                        If Einzug_01.SatzArt = "99" Then

                            y = 0
                            Einzug_99 = New V2Record99
                            Einzug_99.BelegArt = Zeile.Substring(y, 2) : y += 2
                            Einzug_99.KontrollSumme1 = Zeile.Substring(y, 14) : y += 14
                            Einzug_99.BestandsKontrollNr = Zeile.Substring(y, 8) : y += 8
                            Einzug_99.BLZEmpfaenger = Zeile.Substring(y, 7) : y += 7
                            Einzug_99.KontoEmpfaenger = Zeile.Substring(y, 11) : y += 11
                            Einzug_99.DatumErstellung = Zeile.Substring(y, 6) : y += 6
                            Einzug_99.AnzahlUmsaetze = Zeile.Substring(y, 6) : y += 6
                            Einzug_99.BLZAbsender = Zeile.Substring(y, 7) : y += 7
                            Einzug_99.KontoAbsender = Zeile.Substring(y, 11) : y += 11
                            Einzug_99.KontrollSumme2 = Zeile.Substring(y, 14) : y += 14
                            Einzug_99.KontrollSumme3 = Zeile.Substring(y, 14) : y += 14
                            Einzug_99.Leer1 = Zeile.Substring(y, 10) : y += 10
                            Einzug_99.AnzahlZusatzInfoZeilen = Zeile.Substring(y, 8) : y += 8
                            Einzug_99.SatzArt = Zeile.Substring(y, 2) : y += 2


                            ' If the group had no dated transaction, the requested collection date
                            ' falls back to the header's creation date, read as yyMMdd. For
                            ' example, 250301 gives 2025-03-01.
                            If Not ebBN = "" And Not IsDBNull(ebBN) Then
                                ValutaDatum = Format(CDate(ebBN), "yyyy-MM-dd")
                            Else
                                ValutaDatum = Format(CDate(Mid(Einzug_00.DatumErstellung, 5, 2) & "." & Mid(Einzug_00.DatumErstellung, 3, 2) & "." & Mid(Einzug_00.DatumErstellung, 1, 2)), "yyyy-MM-dd")
                            End If

                            ' The object number comes from the last 02 line read. A missing object
                            ' row makes Rows(0) throw, which ends the run through the outer
                            ' handler.
                            ObjData = ObjCon.abfrageAusführen("SELECT * FROM ObjDaten WHERE ObjNummer = " & CLng(Obj))

                            If Not IsDBNull(ObjData.Rows(0).Item("ObjMiIBAN")) Then
                                If Trim(ObjData.Rows(0).Item("ObjMiIBAN")) = "" Then
                                    MsgBox("Für das Objekt " & Obj & " ist keine gültige IBAN eingetragen." & vbNewLine & _
                                           "Erstellen des Einzugsdatenträgers ist nicht möglich.", MsgBoxStyle.Critical, "Fehler")
                                    GoTo Verlassen
                                End If
                            Else
                                MsgBox("Für das Objekt " & Obj & " ist keine gültige IBAN eingetragen." & vbNewLine & _
                                       "Erstellen des Einzugsdatenträgers ist nicht möglich.", MsgBoxStyle.Critical, "Fehler")
                                GoTo Verlassen
                            End If

                            ' The object's own creditor ID wins when it is not blank. Otherwise
                            ' the mandant's ID is used.
                            If Not IsDBNull(ObjData.Rows(0).Item("ObjMikoCreditorID")) Then
                                If Not Trim(ObjData.Rows(0).Item("ObjMikoCreditorID")) = "" Then
                                    EGB_Kreditor = ObjData.Rows(0).Item("ObjMikoCreditorID")
                                Else
                                    EGB_Kreditor = MaData.Rows(0).Item("MandCreditorID")
                                End If
                            Else
                                EGB_Kreditor = MaData.Rows(0).Item("MandCreditorID")
                            End If

                            EGB_Kreditor = Trim(EGB_Kreditor)

                            Dim SeqTp As String = ""
                            ' SeqTp holds the yyMMdd date used in the PmtInfId, not a sequence
                            ' type. Here EinzugsDatum was just recomputed from the trailer line at
                            ' the booking-date offset of the 01 layout.
                            If Not EinzugsDatum = "" And Not EinzugsDatum = Nothing Then
                                Dim CollDate As String = Format(CDate(EinzugsDatum), "yyMMdd")
                                SeqTp = CollDate
                            Else
                                Dim CollDate As String = Format(CDate(Mid(Einzug_00.DatumErstellung, 5, 2) & "." & Mid(Einzug_00.DatumErstellung, 3, 2) & "." & Mid(Einzug_00.DatumErstellung, 1, 2)), "yyMMdd")
                                SeqTp = CollDate
                            End If

                            ' PmtInfId has the form EinzHV<group number>-<yyMMdd>. This PmtInf
                            ' carries the group's recurring debits; its first debits get a PmtInf
                            ' of their own below.
                            EGB_Datensatz = "<PmtInf>" & vbCrLf & "<PmtInfId>EinzHV" & CStr(EGB_ArrayZähler) & "-" & SeqTp & "</PmtInfId>" & vbCrLf & "<PmtMtd>DD</PmtMtd>" & vbCrLf & "<PmtTpInf>" & vbCrLf & "<SvcLvl>" & vbCrLf & "<Cd>SEPA</Cd>" & vbCrLf & "</SvcLvl>" & vbCrLf & "<LclInstrm>" & vbCrLf & "<Cd>CORE</Cd>" & vbCrLf & "</LclInstrm>" & vbCrLf & "<SeqTp>RCUR</SeqTp>" & vbCrLf & "</PmtTpInf>" & vbCrLf

                            ' Any character outside this list becomes "?" before XML escaping.
                            Dim pattern As String = "[^\-A-Za-z0-9\+/\?:\(\)\.,' äöüßÄÖÜ&><""\|€$§%!=#~;\*\{\}\[\]@\\_°\^]"

                            ' The creditor name is the first 35 characters of the header's sender
                            ' name. Special characters are converted and every & becomes " u. ",
                            ' so A&B gives A u. B.
                            Dim BnName As String = RTrim(Replace(Sonderzeichenkonvertierung(RTrim(Microsoft.VisualBasic.Left(Einzug_00.NameAbsender, 35))), "&", " u. "))
                            BnName = Trim(BnName)

                            Dim CdtrIBAN As String = ObjData.Rows(0).Item("ObjMiIBAN")
                            CdtrIBAN = Replace(CdtrIBAN, " ", "")

                            ' The creditor IBAN is the object's IBAN with its spaces removed.
                            EGB_Datensatz = EGB_Datensatz & "<ReqdColltnDt>" & ValutaDatum & "</ReqdColltnDt>" & vbCrLf & "<Cdtr>" & vbCrLf & "<Nm>" & System.Security.SecurityElement.Escape(System.Text.RegularExpressions.Regex.Replace(BnName, pattern, "?")) & "</Nm>" & vbCrLf & "</Cdtr>" & vbCrLf & "<CdtrAcct>" & vbCrLf & "<Id>" & vbCrLf & "<IBAN>" & CdtrIBAN & "</IBAN>" & vbCrLf & "</Id>" & vbCrLf & "</CdtrAcct>" & vbCrLf

                            ' Clearing ebBN makes the next group fall back to its own header date
                            ' if it has no dated transaction.
                            ebBN = ""

                            Dim CdtrBIC As String = ""
                            ' In the group head, a missing object BIC becomes NOTPROVIDED. The
                            ' check on 02 lines demands a BIC for every object that has debtors.
                            If IsDBNull(ObjData.Rows(0).Item("ObjMiBIC")) Then CdtrBIC = "NOTPROVIDED" Else CdtrBIC = ObjData.Rows(0).Item("ObjMiBIC")
                            CdtrBIC = Replace(CdtrBIC, " ", "")

                            EGB_Datensatz = EGB_Datensatz & "<CdtrAgt>" & vbCrLf & "<FinInstnId>" & vbCrLf & "<BIC>" & CdtrBIC & "</BIC>" & vbCrLf & "</FinInstnId>" & vbCrLf & "</CdtrAgt>" & vbCrLf

                            ' Ausgabe der gepufferten Datenzeilen ab hier:
                            Dim EGB_Kopf As String = EGB_Datensatz

                            ' All of the group's chunks are joined in order and then emptied, so
                            ' the next group starts with blank buffers.
                            For SammelZähler = 1 To EGB_SammelZähler
                                EGB_Datensatz = EGB_Datensatz & EGB_Arrays(SammelZähler)
                                EGB_Arrays(SammelZähler) = ""
                            Next SammelZähler

                            EGB_Datensatz = EGB_Datensatz & "</PmtInf>" & vbCrLf
                            ' The first debits follow in a PmtInf with SeqTp FRST, whose id ends in F
                            ' when the group also has recurring debits; else it takes their place.
                            If EGB_FRST <> "" Then
                                EGB_Kopf = Replace(EGB_Kopf, "<SeqTp>RCUR</SeqTp>", "<SeqTp>FRST</SeqTp>")
                                If EGB_Datensatz.Contains("<DrctDbtTxInf>") Then
                                    EGB_Datensatz = EGB_Datensatz & Replace(EGB_Kopf, "</PmtInfId>", "F</PmtInfId>") & EGB_FRST & "</PmtInf>" & vbCrLf
                                Else
                                    EGB_Datensatz = EGB_Kopf & EGB_FRST & "</PmtInf>" & vbCrLf
                                End If
                                EGB_FRST = ""
                            End If
                            ÜbergabeDateiLesenComma(EGB_ArrayZähler) = EGB_Datensatz
                            ÜbergabeDateiLesenComma(EGB_ArrayZähler) = Replace(ÜbergabeDateiLesenComma(EGB_ArrayZähler), "EINZIEHERIDERSETZEN", EGB_Kreditor)

                            EGB_SammelZähler = 1
                            ValutaGesamt = ValutaGesamt + 6
                            ' Setting Satzzähler to -1 makes the increment at the end of the loop
                            ' give 0, so the line after a trailer is parsed as a new header.
                            EGB_Einzugssequenz = 1 : Satzzähler = -1
                            EGB_BNGesamtType = 0

                        Else

                            ' A new chunk starts when the sequence reaches a multiple of 100.
                            ' Sequences 1 to 99 go to chunk 1, and 100 to 199 go to chunk 2. The
                            ' chunk only changes here, so the part of a transaction added on its
                            ' 02 line goes to the same chunk.
                            If EGB_Einzugssequenz \ 100 + 1 > EGB_SammelZähler Then
                                EGB_SammelZähler = EGB_SammelZähler + 1
                                EGB_Arrays(EGB_SammelZähler) = ""
                            End If

                            ' The eleven-digit amount is in cents. For example, 00000012345 gives
                            ' 123.45, and 00000010000 gives 100. A decimal comma from the current
                            ' culture is turned into a dot.
                            Dim BetragChanged As String = CStr(CDbl(Einzug_01.Betrag) / 100)
                            BetragChanged = Replace(BetragChanged, ",", ".")

                            Dim EndToEndID As String = "NOTPROVIDED"
                            ' Gives the processing month as MMyy, for example March 2025 gives
                            ' 0325.
                            Dim yymmStatusID As String = String.Concat(VerarbMonstat.Month.ToString("D2"), VerarbMonstat.Year.ToString.Substring(2, 2))
                            ' Only these two licence numbers get a generated EndToEndId. All
                            ' others keep NOTPROVIDED.
                            If Info.LizenzNummer = 99 Or Info.LizenzNummer = 2019 Then
                                EndToEndID = CreateEndToEndId(Einzug_01.Text, EndToEndDatum, yymmStatusID)
                            End If

                            ' Only the opening half of the transaction is written here. The 02
                            ' branch adds the mandate, debtor and remittance parts and closes
                            ' DrctDbtTxInf.
                            EGB_Arrays(EGB_SammelZähler) = EGB_Arrays(EGB_SammelZähler) & "<DrctDbtTxInf>" & vbCrLf _
                                & "<PmtId>" & vbCrLf _
                                & "<EndToEndId>" & EndToEndID & "</EndToEndId>" & vbCrLf _
                                & "</PmtId>" & vbCrLf _
                                & "<InstdAmt Ccy=""" & Zahlungswährung & """>" & BetragChanged & "</InstdAmt>" & vbCrLf

                            ' The overall total feeds CtrlSum in the group header.
                            GesamtGesamt = GesamtGesamt + CDbl(Einzug_01.Betrag) / 100
                            EGB_BNGesamtType = EGB_BNGesamtType + CDbl(Einzug_01.Betrag) / 100

                            ValutaGesamt = ValutaGesamt + 2
                        End If


                    ' Anschriftenzeile
                    Case 2
                        Einzug_02 = New V2Record02
                        Einzug_02.BelegArt = Zeile.Substring(y, 2) : y += 2
                        ' The message shows why a short address line failed. The same read is
                        ' repeated below, and a failure there reaches the outer handler.
                        Try
                            Einzug_02.NameEmpfaenger = Zeile.Substring(y, 38)
                        Catch ex As Exception
                            MsgBox(ex.Message)
                        End Try

                        Einzug_02.NameEmpfaenger = Zeile.Substring(y, 38) : y += 38
                        Einzug_02.AnschriftEmpfaenger = Zeile.Substring(y, 38) : y += 38
                        Einzug_02.Leer1 = Zeile.Substring(y, 2) : y += 2
                        Einzug_02.NameAuftraggeber = Zeile.Substring(y, 38) : y += 38
                        Einzug_02.SatzArt = Zeile.Substring(y, 2) : y += 2

                        ' Zusatzinfo

                        Dim yymmStatusID As Double = CDbl(Format(Mid(Einzug_01.Text, 15, 5) & Mid(Einzug_01.Text, 21, 4) & Mid(Einzug_01.Text, 26, 2), "000000000000"))
                        Dim EndToEndNr As String = CStr(yymmStatusID)

                        Dim Text As String = Sonderzeichenkonvertierung(RTrim(Einzug_01.Text))
                        Dim Zusatzinfo As String
                        ' The key is cut out of the transaction text. The slice starts right after
                        ' the first "/" and is as long as the position of the first "-" in the
                        ' whole text. Its first three "-" parts are taken as the object, Be and Bn
                        ' numbers.
                        Dim LeimWasserPos As Long = InStr(Text, "/") + 1
                        Zusatzinfo = Mid(Text, LeimWasserPos, InStr(Text, "-"))
                        Dim LeimWasserData() As String = Zusatzinfo.Split("-"c)
                        BnNummer = LeimWasserData(2)
                        BeNummer = LeimWasserData(1)
                        Obj = LeimWasserData(0)

                        ' The three numbers select the debtor's row in BnBankVerbind. If no row
                        ' matches, the run stops below.
                        EzData = EzCon.abfrageAusführen("SELECT * FROM BnBankVerbind WHERE EzObjNr = " & _
                                                           CLng(Obj) & " AND EzBeNr = " & _
                                                           CLng(BeNummer) & " AND EzBnNr = " & _
                                                           CLng(BnNummer))

                        ' If no row matches, the run stops.
                        If EzData.Rows.Count > 0 Then

                            With EzData.Rows(0)
                                ' A missing, empty or "0" mandate number is built as object (5
                                ' digits), Be (4 digits) and Bn (2 digits), then saved right away.
                                ' For example, 12, 3 and 1 give 00012000301.
                                If IsDBNull(.Item("EzNummer")) Then .Item("EzNummer") = String.Concat(Format(CLng(Obj), "00000"), Format(CLng(BeNummer), "0000"), Format(CLng(BnNummer), "00")) : EzCon.update()
                                If .Item("EzNummer") = "" Or .Item("EzNummer") = "0" Then .Item("EzNummer") = String.Concat(Format(CLng(Obj), "00000"), Format(CLng(BeNummer), "0000"), Format(CLng(BnNummer), "00")) : EzCon.update()

                                Mandatsnummer = .Item("EzNummer")
                                ' A missing signature date, or one on or before 1.1.1900, is set
                                ' to today and saved at once. This happens before any later check
                                ' can stop the run.
                                If IsDBNull(.Item("EzSignatur")) Then
                                    .Item("EzSignatur") = Format(Now, "yyyy-MM-dd")
                                    EzCon.update()
                                Else
                                    If .Item("EzSignatur") <= DateValue("01.01.1900") Or .Item("EzSignatur") <= DateValue("01.01.1900") Then
                                        .Item("EzSignatur") = Format(Now, "yyyy-MM-dd")
                                        EzCon.update()
                                    End If
                                End If

                                SignaturDatum = Format(.Item("EzSignatur"), "yyyy-MM-dd")

                                ' Überprüfung auf First/Next Lastschriften

                                If Not IsDBNull(.Item("EzLetzterEinzug")) Then
                                    ' A debit counts as first (FRST) if there was no earlier one
                                    ' or the last was more than 1095 days ago. For example, a last
                                    ' debit four years back gives about 1461 days and therefore
                                    ' FRST.
                                    Dim Diff As Long = DateDiff("d", .Item("EzLetzterEinzug"), Now)

                                    If Diff > 3 * 365 Then
                                        EGB_SeqTp = "FRST"
                                    Else
                                        EGB_SeqTp = "RCUR"
                                    End If
                                Else
                                    EGB_SeqTp = "FRST"
                                End If

                                If EGB_SeqTp = "FRST" Then
                                    AnzFirst += 1
                                Else
                                    AnzNext += 1
                                End If

                                ' This date and the first collection below stay in the row until
                                ' the XML file is written, so a run that stops earlier leaves the
                                ' debtor as he was and a repeated run still finds his FRST.
                                .Item("EzLetzterEinzug") = CDate(Format(Now, "dd.MM.yyyy"))
                                Eingezogen.Add(EzData.Rows(0))

                                ' Datum des ersten Einzugs eintragen.

                                If IsDBNull(.Item("EzErstEinzug")) Then
                                    ' A missing or pre-1900 first-debit date is set to today. The
                                    ' first-debit month becomes the first day of the month typed
                                    ' into inpMonstat.
                                    .Item("EzErstEinzug") = CDate(Format(Now, "dd.MM.yyyy")) : .Item("EzLetzterEinzug") = CDate(Format(Now, "dd.MM.yyyy")) : .Item("EzErsteinzugMonstat") = CDate("01." & inpMonstat.Text)
                                Else
                                    If .Item("EzErstEinzug") <= DateValue("01.01.1900") Then
                                        .Item("EzErstEinzug") = CDate(Format(Now, "dd.MM.yyyy")) : .Item("EzLetzterEinzug") = CDate(Format(Now, "dd.MM.yyyy")) : .Item("EzErsteinzugMonstat") = CDate("01." & inpMonstat.Text)
                                    End If
                                End If

                                ' An empty or missing debtor BIC is sent as NOTPROVIDED.
                                If IsDBNull(.Item("EzBIC")) Then
                                    EzBIC = "NOTPROVIDED"
                                Else
                                    If .Item("EzBIC") = "" Then
                                        EzBIC = "NOTPROVIDED"
                                    Else
                                        EzBIC = .Item("EzBIC")
                                    End If
                                End If

                                ' A tenant without an IBAN stops the whole run. Rows already
                                ' updated keep their mandate data.
                                If IsDBNull(.Item("EzIBAN")) Then
                                    MsgBox("Die Einzugsdaten des Bestandnehmers " & funktionen.FormatObjBeBn(CInt(Obj), CInt(BeNummer), CInt(BnNummer), "-", 0) & " enthalten keinen gültigen IBAN." & vbNewLine & _
                                           "Erstellung des Datenträgers fehlgeschlagen!", MsgBoxStyle.Exclamation, "Achtung")
                                    lblProgress.Text = "Fehler in der Verarbeitung des XML-Datenträgers."
                                    GoTo Verlassen
                                Else

                                    If .Item("EzIBAN") = "" Then
                                        MsgBox("Die Einzugsdaten des Bestandnehmers " & funktionen.FormatObjBeBn(CInt(Obj), CInt(BeNummer), CInt(BnNummer), "-", 0) & " enthalten keinen gültigen IBAN." & vbNewLine & _
                                               "Erstellung des Datenträgers fehlgeschlagen!", MsgBoxStyle.Exclamation, "Achtung")
                                        lblProgress.Text = "Fehler in der Verarbeitung des XML-Datenträgers."
                                        GoTo Verlassen
                                    Else
                                        EzIBAN = .Item("EzIBAN")
                                        EzIBAN = Replace(EzIBAN, " ", "")
                                    End If

                                End If
                            End With

                        Else
                            MsgBox("Die Einzugsdaten des Bestandnehmers " & funktionen.FormatObjBeBn(CInt(Obj), CInt(BeNummer), CInt(BnNummer), "-", 0) & " enthalten keinen gültigen IBAN." & vbNewLine & _
                                   "Erstellung des Datenträgers fehlgeschlagen!", MsgBoxStyle.Exclamation, "Achtung")
                            lblProgress.Text = "Fehler in der Verarbeitung des XML-Datenträgers."
                            GoTo Verlassen
                        End If

                        ' The object is read again here, because ObjData may still hold the
                        ' previous debtor's BestandnehmerDaten row.
                        ObjData = ObjCon.abfrageAusführen("SELECT * FROM ObjDaten WHERE ObjNummer = " & CLng(Obj))

                        Dim EmpfaengerIBAN As String = ""
                        Dim EmpfaengerBIC As String = ""

                        ' Unlike the group head, a debtor line needs both an IBAN and a BIC on its
                        ' object.
                        If Not IsDBNull(ObjData.Rows(0).Item("ObjMiIBAN")) Then
                            If Trim(ObjData.Rows(0).Item("ObjMiIBAN")) = "" Then
                                MsgBox("Für das Objekt " & Obj & " ist keine gültige IBAN eingetragen." & vbNewLine & _
                                       "Erstellen des Einzugsdatenträgers ist nicht möglich.", MsgBoxStyle.Critical, "Fehler")
                                lblProgress.Text = "Fehler in der Verarbeitung des XML-Datenträgers."
                                GoTo Verlassen
                            End If
                        Else
                            MsgBox("Für das Objekt " & Obj & " ist keine gültige IBAN eingetragen." & vbNewLine & _
                                   "Erstellen des Einzugsdatenträgers ist nicht möglich.", MsgBoxStyle.Critical, "Fehler")
                            lblProgress.Text = "Fehler in der Verarbeitung des XML-Datenträgers."
                            GoTo Verlassen
                        End If

                        If Not IsDBNull(ObjData.Rows(0).Item("ObjMiBIC")) Then
                            If Trim(ObjData.Rows(0).Item("ObjMiBIC")) = "" Then
                                MsgBox("Für das Objekt " & Obj & " ist kein gültiger BIC eingetragen." & vbNewLine & _
                                       "Erstellen des Einzugsdatenträgers ist nicht möglich.", MsgBoxStyle.Critical, "Fehler")
                                lblProgress.Text = "Fehler in der Verarbeitung des XML-Datenträgers."
                                GoTo Verlassen
                            End If
                        Else
                            MsgBox("Für das Objekt " & Obj & " ist kein gültiger BIC eingetragen." & vbNewLine & _
                                   "Erstellen des Einzugsdatenträgers ist nicht möglich.", MsgBoxStyle.Critical, "Fehler")
                            lblProgress.Text = "Fehler in der Verarbeitung des XML-Datenträgers."
                            GoTo Verlassen
                        End If

                        EmpfaengerIBAN = ObjData.Rows(0).Item("ObjMiIBAN")
                        EmpfaengerBIC = ObjData.Rows(0).Item("ObjMiBIC")

                        ' All account data is upper-cased and stripped of spaces before it reaches
                        ' the XML or the FRST tables.
                        EmpfaengerIBAN = UCase(EmpfaengerIBAN)
                        EmpfaengerBIC = UCase(EmpfaengerBIC)
                        EzIBAN = UCase(EzIBAN)
                        EzBIC = UCase(EzBIC)

                        EmpfaengerIBAN = Replace(EmpfaengerIBAN, " ", "")
                        EmpfaengerBIC = Replace(EmpfaengerBIC, " ", "")
                        EzIBAN = Replace(EzIBAN, " ", "")
                        EzBIC = Replace(EzBIC, " ", "")


                        ' The same creditor choice as in the group head, repeated so that this
                        ' transaction's CdtrSchmeId matches the debtor's object.
                        If Not IsDBNull(ObjData.Rows(0).Item("ObjMikoCreditorID")) Then
                            If Not Trim(ObjData.Rows(0).Item("ObjMikoCreditorID")) = "" Then
                                EGB_Kreditor = ObjData.Rows(0).Item("ObjMikoCreditorID")
                            Else
                                EGB_Kreditor = MaData.Rows(0).Item("MandCreditorID")
                            End If
                        Else
                            EGB_Kreditor = MaData.Rows(0).Item("MandCreditorID")
                        End If

                        EGB_Kreditor = Trim(EGB_Kreditor)

                        If EGB_SeqTp = "FRST" Then
                            ' ObjData is reused for the debtor's master row. The delivery address
                            ' is preferred, then the main address, and "-1" when neither is set.
                            ObjData = ObjCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten WHERE BnObjNr = " & CLng(Obj) & " AND BnBeNr = " & CLng(BeNummer) & " AND BnBnNr = " & CLng(BnNummer))

                            Dim eAdresse As String = ""
                            If IsDBNull(ObjData.Rows(0).Item("VersAdrNr")) Then
                                If IsDBNull(ObjData.Rows(0).Item("AdrNr")) Then
                                    eAdresse = -1
                                Else
                                    eAdresse = ObjData.Rows(0).Item("AdrNr")
                                End If
                            Else
                                eAdresse = ObjData.Rows(0).Item("VersAdrNr")
                            End If

                            ' The mandate text is split at "#". The first part goes to the FRST
                            ' table as HTML, and a second part, if present, goes to the bottom
                            ' table as plain text.
                            Dim SepaText() As String = objTexteEinzugMandat.DruckText(0, False).Split("#"c)
                            Dim SepaHtml As String = SepaText(0)
                            Dim SepaPlainText As String = ""

                            If SepaText.Length > 1 Then
                                SepaPlainText = SepaText(1)
                            End If

                            Dim ZeilenSP As DataRow = ÜbergabeTabelleFRST.NewRow
                            With ZeilenSP
                                .Item("Anschrift") = funktionen.getAdresse(CInt(eAdresse), Info, False, False)
                                Dim AnredePart As String = funktionen.AnredeBildenAdrNr(Info, CInt(eAdresse), True)
                                ' KeinNameNachAnrede is read only after AnredeBildenAdrNr has run
                                ' for this address. It decides whether the name is added after the
                                ' salutation.
                                If Not funktionen.KeinNameNachAnrede Then
                                    .Item("AnredeName") = AnredePart & " " & funktionen.getAdressName(CInt(eAdresse), Info, False, False, False)
                                Else
                                    .Item("AnredeName") = AnredePart
                                End If
                                .Item("KeinNameNachAnrede") = funktionen.KeinNameNachAnrede
                                .Item("MandatID") = Mandatsnummer
                                .Item("SignaturDatum") = SignaturDatum
                                .Item("KreditorID") = EGB_Kreditor
                                .Item("IBAN") = EzIBAN
                                ' For the letter, the BIC placeholder NOTPROVIDED is shown as
                                ' "nicht angegeben".
                                .Item("BIC") = IIf(EzBIC = "NOTPROVIDED", "nicht angegeben", EzBIC)
                                .Item("EmpfängerIBAN") = EmpfaengerIBAN
                                .Item("EmpfängerBIC") = EmpfaengerBIC
                                .Item("Text") = SepaHtml
                            End With

                            ÜbergabeTabelleFRST.Rows.Add(ZeilenSP)


                            ' Zweite Tabelle
                            Dim ZeilenF As DataRow = ÜbergabeTabelleFRSTBottom.NewRow
                            With ZeilenF
                                .Item("MandatID") = Mandatsnummer
                                .Item("Text") = SepaPlainText
                            End With

                            ÜbergabeTabelleFRSTBottom.Rows.Add(ZeilenF)

                        End If


                        ' This continues the DrctDbtTxInf opened on the 01 line, in the same
                        ' chunk.
                        EGB_Arrays(EGB_SammelZähler) = EGB_Arrays(EGB_SammelZähler) & "<DrctDbtTx>" & vbCrLf _
                            & "<MndtRltdInf>" & vbCrLf _
                            & "<MndtId>" & Mandatsnummer & "</MndtId>" & vbCrLf _
                            & "<DtOfSgntr>" & SignaturDatum & "</DtOfSgntr>" & vbCrLf _
                            & "</MndtRltdInf>" & vbCrLf

                        EGB_Arrays(EGB_SammelZähler) = EGB_Arrays(EGB_SammelZähler) & "<CdtrSchmeId>" & vbCrLf _
                            & "<Id>" & vbCrLf _
                            & "<PrvtId>" & vbCrLf _
                            & "<Othr><Id>" & EGB_Kreditor & "</Id></Othr>" & vbCrLf _
                            & "</PrvtId>" & vbCrLf & "</Id>" & vbCrLf & "</CdtrSchmeId>" & vbCrLf & "</DrctDbtTx>" & vbCrLf

                        EGB_Arrays(EGB_SammelZähler) = EGB_Arrays(EGB_SammelZähler) & "<DbtrAgt>" & vbCrLf _
                            & "<FinInstnId>" & vbCrLf _
                            & "<BIC>" & RTrim(EzBIC) & "</BIC>" & vbCrLf _
                            & "</FinInstnId>" & vbCrLf _
                            & "</DbtrAgt>" & vbCrLf


                        Dim pattern As String = "[^\-A-Za-z0-9\+/\?:\(\)\.,' äöüßÄÖÜ&><""\|€$§%!=#~;\*\{\}\[\]@\\_°\^]"

                        ' Each & in the debtor name becomes " u. ". Characters outside the pattern
                        ' become "?", and the result is XML-escaped.
                        Dim DebtorName As String = RTrim(Replace(Einzug_02.NameEmpfaenger, "&", " u. "))
                        DebtorName = Trim(DebtorName)

                        EGB_Arrays(EGB_SammelZähler) = EGB_Arrays(EGB_SammelZähler) & "<Dbtr>" & vbCrLf _
                                & "<Nm>" & System.Security.SecurityElement.Escape(System.Text.RegularExpressions.Regex.Replace(DebtorName, pattern, "?")) & "</Nm>" & vbCrLf _
                                & "</Dbtr>" & vbCrLf

                        EGB_Arrays(EGB_SammelZähler) = EGB_Arrays(EGB_SammelZähler) & "<DbtrAcct>" & vbCrLf _
                            & "<Id>" & vbCrLf _
                            & "<IBAN>" & EzIBAN & "</IBAN>" & vbCrLf _
                            & "</Id>" & vbCrLf _
                            & "</DbtrAcct>" & vbCrLf

                        ' The remittance text is the converted 01 text, XML-escaped but not
                        ' filtered by the pattern.
                        EGB_Arrays(EGB_SammelZähler) = EGB_Arrays(EGB_SammelZähler) & "<RmtInf>" & vbCrLf _
                            & "<Ustrd>" & System.Security.SecurityElement.Escape(Text) & "</Ustrd>" & vbCrLf _
                            & "</RmtInf>" & vbCrLf _
                            & "</DrctDbtTxInf>" & vbCrLf

                        ' A first debit moves from the block to the group's FRST transactions.
                        If EGB_SeqTp = "FRST" Then
                            ' LastIndexOf finds the start of the transaction just closed. Its full
                            ' text moves to EGB_FRST, so the RCUR chunk keeps only recurring
                            ' debits.
                            Dim TxAnfang As Integer = EGB_Arrays(EGB_SammelZähler).LastIndexOf("<DrctDbtTxInf>")
                            EGB_FRST = EGB_FRST & EGB_Arrays(EGB_SammelZähler).Substring(TxAnfang)
                            EGB_Arrays(EGB_SammelZähler) = EGB_Arrays(EGB_SammelZähler).Remove(TxAnfang)
                        End If

                        lfdNr += 1
                        Zählsätzeart01 += 1
                        ValutaGesamt = ValutaGesamt + 3

                        EGB_Einzugssequenz = EGB_Einzugssequenz + 1
                        ' Set to 0 so that the increment at the end of the loop expects a 01 line,
                        ' either the next transaction or the trailer.
                        Satzzähler = 0

                        lblProgress.Text = "Erstelle XML-Datenträger - Satz: " & lfdNr.ToString() & "/" & AnzSätze.ToString()
                        progBar.PerformStep()
                        Application.DoEvents()
                End Select

                Satzzähler = Satzzähler + 1
            Loop
            Dim CtrlSum As String
            ' The total is formatted with two decimals and a dot. For example, 1234.5 gives
            ' 1234.50.
            CtrlSum = Format(GesamtGesamt, "#.00")
            CtrlSum = Replace(CtrlSum, ",", ".")


            ' CtrlSum has to come here, after NbOfTxs and before index 0, because index 0 is where
            ' GrpHdr closes.
            XMLString = XMLString & " <CtrlSum>" & CtrlSum & "</CtrlSum> " & vbCrLf
            EGB_ArrayZähler = 0

            ' The header part and the groups are joined in index order. Empty slots, which exist
            ' because the array is sized by record count, are skipped.
            For EGB_ArrayZähler = 0 To ÜbergabeDateiLesenComma.Length - 1
                If Not ÜbergabeDateiLesenComma(EGB_ArrayZähler) = Nothing And Not IsDBNull(ÜbergabeDateiLesenComma(EGB_ArrayZähler)) Then
                    XMLString = XMLString & ÜbergabeDateiLesenComma(EGB_ArrayZähler)
                End If
            Next EGB_ArrayZähler

            XMLString = XMLString & "</CstmrDrctDbtInitn>" & vbCrLf & "</Document>"

            progBar.Value = progBar.Maximum
            lblProgress.Text = "Schreibe XML-Datei......"
            Application.DoEvents()

            ' The file is written as UTF-8, matching the encoding in the XML declaration.
            IO.File.WriteAllText(ÜbergabeDateiXML, XMLString, New System.Text.UTF8Encoding(False))
            ' The mandate dates are saved only from here on, after the file exists. A run that
            ' failed earlier leaves them unchanged in the database.
            EzCon.verbinden()
            For Each ez As DataRow In Eingezogen
                ' OleDb binds "?" placeholders by position, so the value array must keep the order
                ' of the SET and WHERE columns.
                Dim cmd As New JetOleDb.OleDbCommand("UPDATE BnBankVerbind SET EzLetzterEinzug = ?, EzErstEinzug = ?, EzErsteinzugMonstat = ? WHERE EzObjNr = ? AND EzBeNr = ? AND EzBnNr = ?", EzCon.OLEconnection)
                For Each wert As Object In {ez("EzLetzterEinzug"), ez("EzErstEinzug"), ez("EzErsteinzugMonstat"), ez("EzObjNr"), ez("EzBeNr"), ez("EzBnNr")}
                    cmd.Parameters.Add(New JetOleDb.OleDbParameter("", wert))
                Next
                cmd.ExecuteNonQuery()
            Next

            progBar.PerformStep()

            lblProgress.Text = "Verarbeitung abgeschlossen!"
            Application.DoEvents()

            sr.Close()

            ' True is reached only after both the file write and all updates have succeeded.
            Status = True

        Catch ex As Exception
            ' Every exception, including a short line, a non-numeric field or a missing object
            ' row, ends here and returns False.
            lblProgress.Text = "Fehler beim Erstellen des XML-Datenträgers....."
            ProgrammName = "frmEinzAusgabe, in XMLDirDeb2"
            VbStandardFehler(ex)
            GoTo Verlassen
        End Try

Verlassen:

        ' The reader is closed on every exit path, including the GoTo jumps from failed checks.
        If sr IsNot Nothing Then sr.Close()

        Return Status

    End Function

End Class
