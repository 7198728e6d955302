' Produces one notification letter per sub-tenant row of BeData and exports each as its own PDF.
' TabelleFüllenSubBn works out the period for each row, loads the object into ObjData and calls
' VorschreibungenSelectSubBn to fill OpData with the charge items. It then fills a header row, one
' charge line per OpData row (built by BeVorschrZeileBildenSubBn) and a footer row, all sharing
' one DruckIndex, and binds them to List & Label for the PDF export. OpData must be filled before
' the line builder runs, because that builder reads OpData by row index. AbfrageMitWerten runs
' every query with positional parameters.
Imports GlobaleProperties.HvwProperties
Imports quariRa
Imports InputFeld
Imports hvwDBCon
Imports hvwAuswahlhilfen
Imports GlobaleProperties.clsUserData
Imports System.IO
Imports combit.ListLabel24
Imports hvwZwInfo
Imports hvwQrCodeGenerator
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices

Partial Public Class frmVerständigung
    Inherits hvwStandardForm
#Region "Subs und Functions"

    ''' <summary>
    ''' Works through BeData one row at a time. Each sub-tenant with at least one charge item gets a
    ''' fresh DataSet, an immediate PDF export and a copy of its rows in the tmpDruck tables. Before
    ''' the next row, the hand-over tables are emptied.
    ''' </summary>
    Private Sub TabelleFüllenSubBn()
        Try
            Dim NeueÜbergabeTabelleOben As DataRow
            Dim NeueÜbergabeTabelleUnten As DataRow
            ' Shared key for the header, charge-line and footer rows of one letter. It only goes
            ' up after a letter has been built, so rows that are skipped use no index.
            Dim _IndexOrdering As Integer = 0

            Dim iOb As Integer
            Dim iBe As Integer
            Dim iSubBn As Integer

            ' Starts at -1 so the first row always loads its object. After that, consecutive rows
            ' of the same object reuse ObjData without a new query.
            Dim lastiOb As Integer = -1

            Dim BeLines() As String

            Dim BeBkText As String
            Dim BeExpText As String

            Dim iBeWä As Integer

            Dim bNurBka As Boolean

            Dim MonatsstatusDatum As Date

            Dim RelevantStart As Date
            Dim RelevantEnd As Date

            Dim bRe As Integer

            Dim bOK As Boolean
            Dim tDateWork As Date

            ' Any swift code other than "A" sets this flag. It is handed to the line builder as
            ' NonEuro, where it chooses the long item names over the short ones.
            If cmbSwiftCode.Text <> "A" Then
                bNurBka = True
            Else
                bNurBka = False
            End If

            MonatsstatusDatum = Info.Monatsstatus

            If chkIndMonStat.Checked = True Then
                ' The input is expected as month and year; adding "01." makes CDate parse the
                ' first day of that month. Text that cannot be parsed throws here, and the outer
                ' Catch ends the run before any row is handled.
                tDateWork = CDate("01." & inpMonStatInd.Text)
            End If

            ' The default period is one calendar month: the first day of the chosen or current
            ' status month to its last day.
            If chkIndMonStat.Checked = True Then
                RelevantStart = tDateWork
                RelevantEnd = funktionen.dhLastDayinMonth(tDateWork)
            Else
                RelevantStart = DateValue(MonatsstatusDatum)
                RelevantEnd = funktionen.dhLastDayinMonth(MonatsstatusDatum)
            End If

            ÜbersetzungsTabelleLaden(bNurBka)

            ' The result is kept so each print dialog below knows whether to store the PDF in the
            ' document management.
            bOK = funktionen.SaveToDokuVerw(Info)

            For Each Be As DataRow In BeData.Rows
                Dim objNr As Integer = Be.Item("BeObjNr")
                ' The blocked-object list is built on first use. Rows whose object number is in it
                ' are skipped without output.
                If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then
                    'initialisieren der liste, damit sie für alle abfragen verfügbar ist
                    GlobaleProperties.HvwProperties.EinmaligErzeugen("", Info)
                End If

                If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte IsNot Nothing Then
                    If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte.Contains(objNr) = True Then
                        Continue For
                    End If
                End If


                iOb = Be.Item("BeObjNr")
                iBe = Be.Item("BeBeNr")
                iSubBn = Be.Item("SubBnSubBnNr")

                ' The period is reset for every row because the code further down overwrites
                ' RelevantStart and RelevantEnd for codes 31, 41, 32 and 42. Without this reset,
                ' one row's changed dates would carry over to the next row.
                If chkIndMonStat.Checked = True Then
                    RelevantStart = tDateWork
                    RelevantEnd = funktionen.dhLastDayinMonth(tDateWork)
                Else
                    RelevantStart = DateValue(MonatsstatusDatum)
                    RelevantEnd = funktionen.dhLastDayinMonth(MonatsstatusDatum)
                End If

                ' ObjSelect only runs when the object number changes, so ObjData stays valid for
                ' the following rows of the same object.
                If iOb <> lastiOb Then
                    Call ObjSelect(iOb, RelevantStart)
                    lastiOb = iOb
                End If

                ' With no object data there is nothing to print for this row.
                If ObjData.Rows.Count = 0 Then
                    Continue For
                End If

                ' chkDate compares the row's Bezugsdatum and Auszugsdatum with the period and
                ' returns a code. Codes 11 and 12 are skipped below; 31, 41, 32 and 42 change the
                ' period.
                bRe = funktionen.chkDate(CDate(Be("SubBnBezugsdatum")), CDate(Be("SubBnAuszugsdatum")), RelevantStart, RelevantEnd)
                lblProgress.Text = "Verarbeite Datensätze...." & funktionen.FormatObjBeBn(iOb, iBe, iSubBn, "-", 0)
                progBar.PerformStep()
                Application.DoEvents()

                If bRe = 11 Or bRe = 12 Then
                    Continue For
                End If

                iBeWä = CInt(ObjData.Rows(0).Item("ObjTypus"))
                ' For 31 or 41 the period becomes the first day of the Auszugsdatum month up to
                ' that date; for example, 17.05.2024 gives 01.05.2024 to 17.05.2024. If that date
                ' is missing or not after 1900, only the start moves, to 31.12.2099. For 32 or 42
                ' the start becomes the Bezugsdatum, or 01.01.2000 if it is missing, and the end
                ' stays at the month's last day.
                If bRe = 32 Or bRe = 42 Or bRe = 31 Or bRe = 41 Then
                    If bRe = 31 Or bRe = 41 Then
                        If Be("SubBnAuszugsdatum") = Date.MinValue Or Be("SubBnAuszugsdatum") <= #1/1/1900# Then
                            RelevantStart = DateValue("31.12.2099")
                        Else
                            RelevantStart = DateSerial(Year(Be("SubBnAuszugsdatum")), Month(Be("SubBnAuszugsdatum")), 1)
                            RelevantEnd = Be("SubBnAuszugsdatum")
                        End If
                    Else
                        If Be("SubBnBezugsdatum") = Date.MinValue Or Be("SubBnBezugsdatum") <= #1/1/1900# Then
                            RelevantStart = DateValue("01-01-2000")
                        Else
                            RelevantStart = CDate(Be("SubBnBezugsdatum"))
                        End If
                    End If
                End If


                'Selektieren der Vorschreibungen
                VorschreibungenSelectSubBn(Be, iOb, iBe, iSubBn, CDate(ObjData.Rows(0).Item("ObjHvStatusDatum")), RelevantStart, RelevantEnd, bRe)

                ' A letter is only built when the selection found at least one charge item.
                ' Otherwise the row produces nothing, and the index does not advance.
                If OpData.Rows.Count > 0 Then
                    NeueÜbergabeTabelleOben = ÜbergabeTabelleOben.NewRow
                    NeueÜbergabeTabelleOben.Item("Überschrift") = OUT(1, 0)

                    If chkKeinVertretenDurch.Checked = False Then
                        NeueÜbergabeTabelleOben.Item("VertretenDurch") = OUT(2, 0) & ":"
                        vertretenDurch = OUT(2, 0) & ":"
                    Else
                        NeueÜbergabeTabelleOben.Item("VertretenDurch") = ""
                        vertretenDurch = ""
                    End If


                    'Addresse des Objekts

                    Dim objAdresse As String = ""
                    ' The object address is built from the name, street, postcode with town, and
                    ' UID. Street gets a line break only when something comes before it, but town
                    ' and UID always start a new line, even on an otherwise empty address.
                    If Not IsDBNull(ObjData.Rows(0).Item("Objrename")) Then
                        If RTrim(CStr(ObjData.Rows(0).Item("Objrename"))) <> Nothing Then
                            objAdresse += ObjData.Rows(0).Item("Objrename")
                        End If
                    End If


                    If Not IsDBNull(ObjData.Rows(0).Item("Objrestr")) Then
                        If RTrim(CStr(ObjData.Rows(0).Item("Objrestr"))) <> Nothing Then
                            objAdresse += IIf(objAdresse = "", "", vbNewLine) & ObjData.Rows(0).Item("Objrestr")
                        End If
                    End If

                    If Not IsDBNull(ObjData.Rows(0).Item("Objreort")) Then
                        If RTrim(CStr(ObjData.Rows(0).Item("Objreort"))) <> Nothing Then
                            objAdresse += vbNewLine & ObjData.Rows(0).Item("ObjRepost") & " " & ObjData.Rows(0).Item("Objreort")
                        End If
                    End If

                    If Not IsDBNull(ObjData.Rows(0).Item("ObjUID")) Then
                        If RTrim(CStr(ObjData.Rows(0).Item("ObjUID"))) <> Nothing Then
                            objAdresse += vbNewLine & OUT(41, 0) + ": " + ObjData.Rows(0).Item("ObjUID")
                        End If
                    End If

                    NeueÜbergabeTabelleOben.Item("ObjAdresse") = objAdresse

                    NeueÜbergabeTabelleOben.Item("ObjNr") = iOb
                    ' BeTypus 1 takes its text from objTexteEigent and every other type from
                    ' objTexteMieter. The text is split at "#": the part before it goes into the
                    ' upper block and the part after it into the lower block.
                    If Be("BeTypus") = 1 Then
                        BeLines = objTexteEigent.DruckText(iOb, chkSubBn.Checked).Split(New Char() {"#"c})
                    Else
                        BeLines = objTexteMieter.DruckText(iOb, chkSubBn.Checked).Split(New Char() {"#"c})
                    End If
                    ' More than one "#" stops the whole run through Exit Sub. Letters already
                    ' exported stay exported, and the remaining rows are not processed.
                    If BeLines.Count > 2 Then
                        Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurden zu viele Rautezeichen im Verständigungstext angegeben." & vbNewLine &
                                                                            "Erlaubte Anzahl: 1" & vbNewLine &
                                                                            "Gefundene Rautezeichen: " & (BeLines.Count - 1), ToolTipIcon.Error)
                        Exit Sub
                    Else
                        BeBkText = BeLines(0)

                        If BeLines.Count = 2 Then
                            BeExpText = BeLines(1)
                        Else
                            BeExpText = ""
                        End If

                        ' A leading BLOCKENDE marker is removed from the lower text before the
                        ' placeholders are replaced.
                        If BeExpText.StartsWith("BLOCKENDE") Then
                            BeExpText = BeExpText.Substring("BLOCKENDE".ToCharArray.Length)
                        End If

                        Dim KontoDaten As String
                        KontoDaten = ObjData.Rows(0).Item("ObjMiKontoNr") & " / " & ObjData.Rows(0).Item("ObjMikoBankltz")
                        ' The placeholder is replaced in both text parts so it can appear in
                        ' either block.
                        BeBkText = BeBkText.Replace("<KONTODATEN>", KontoDaten)
                        BeExpText = BeExpText.Replace("<KONTODATEN>", KontoDaten)


                        Dim BezugsMonat As String
                        Dim iyear As Double
                        Dim iMonth As Double
                        Dim imod As Double

                        Dim iVSBez As String
                        Dim KundenDaten As String
                        Dim Re As String

                        ' Worked example for period start 03.2024: "24" is below 31, so it becomes
                        ' 124, then 118. Then 118*12+3-1058 = 361, which is above 89, so 70 is
                        ' subtracted to give 291. That is above 99, so 291 Mod 100 + 10 = 101, and
                        ' imod is 101.
                        BezugsMonat = Format(RelevantStart, "yy")
                        If BezugsMonat < 31 Then BezugsMonat += 100
                        BezugsMonat -= 6
                        iMonth = Format(RelevantStart, "MM")

                        iyear = BezugsMonat * 12 + iMonth - 1058

                        If iyear > 89 Then iyear = iyear - 70
                        If iyear > 99 Then
                            iyear = iyear Mod 100
                            iyear += 10
                        End If


                        imod = iyear

                        ' Example with object 123, unit 45 and sub-number 7: Re is "00123  0045
                        ' 07". Reversing, cutting up to the first space and reversing again drops
                        ' the sub-number. Removing the spaces gives "001230045". The leading zero
                        ' of the four-digit part is then dropped, giving "00123045".
                        Re = Format(iOb, "00000") & Space(2) & Format(iBe, "0000") & Space(2) & Format(iSubBn, "00")
                        KundenDaten = StrReverse(Re)
                        KundenDaten = Mid(KundenDaten, InStr(KundenDaten, " ") + 1)
                        KundenDaten = StrReverse(KundenDaten)
                        KundenDaten = Replace(KundenDaten, " ", "")
                        iVSBez = Mid(KundenDaten, 6, 4)
                        If iVSBez.Substring(0, 1) = "0" Then
                            iVSBez = Mid(iVSBez, 2)
                            KundenDaten = Mid(KundenDaten, 1, 5) & iVSBez & Mid(KundenDaten, 10)
                        End If
                        ' A length of 11 gets a leading "0". Any other length is prefixed with
                        ' imod, or with "00" when SubBnVorschreibArtSymbol is 2 or 4. For the
                        ' example above and imod 101, the result is "10100123045".
                        If Len(KundenDaten) = 11 Then
                            KundenDaten = "0" & KundenDaten
                        Else
                            If Be("SubBnVorschreibArtSymbol") <> 2 And Be("SubBnVorschreibArtSymbol") <> 4 Then
                                KundenDaten = CStr(imod) & KundenDaten
                            Else : KundenDaten = "00" & KundenDaten
                            End If

                        End If

                        ' ReNr is the padded number triple followed by the period as MM.yy, for
                        ' example "… 03.24".
                        NeueÜbergabeTabelleOben.Item("ReNr") = Re & " " & Format(RelevantStart, "MM.yy")

                        BeBkText = BeBkText.Replace("<KUNDENDATENFELD>", KundenDaten)
                        BeExpText = BeExpText.Replace("<KUNDENDATENFELD>", KundenDaten)

                        NeueÜbergabeTabelleOben.Item("TextTeil1") = BeBkText

                        If IsDBNull(Be("SubBnUID")) Then
                            NeueÜbergabeTabelleOben.Item("UID") = ""
                        Else
                            NeueÜbergabeTabelleOben.Item("UID") = Be("SubBnUID")
                        End If

                        Dim Anschrift As String = ""
                        Dim AdrNr As Integer = -1
                        Dim VersandAdrNr As Integer = -1
                        ' A VersAdressNr of 0 or more sets the flag to 1, but only a number above
                        ' 0 replaces AdrNr and fills the Versand fields. For 0, the Else branch
                        ' below sets the flag back to 0.
                        If Not IsDBNull(Be("VersAdressNr")) Then
                            If Be("VersAdressNr") >= 0 Then
                                NeueÜbergabeTabelleOben.Item("HatVersandAdresse") = 1
                                VersandAdrNr = Be("VersAdressNr")
                            End If
                        End If
                        If Not Be.IsNull("AdressNr") Then
                            AdrNr = Be.Item("AdressNr")
                            If VersandAdrNr > 0 Then
                                AdrNr = VersandAdrNr
                            End If
                        Else
                            ' Without an address assignment, the row is still printed using
                            ' address number 999999, and the user is warned with the number
                            ' triple.
                            AdrNr = 999999

                            MsgBox("ACHTUNG: Für folgende Obj-/BE-/SUBBN-Nummer wurde keine Zuordnung gefunden. Anschrift wird LEER ausgegeben:" & vbNewLine & vbNewLine &
                                   Re, MsgBoxStyle.Exclamation, "Fehlende Adressen-Zuordnung")
                        End If

                        NeueÜbergabeTabelleOben.Item("Anrede") = funktionen.AnredeBildenAdrNr(Info, AdrNr, True)
                        ' KeinNameNachAnrede is read straight after the AnredeBildenAdrNr call
                        ' with True. Moving another call between the two would change the value
                        ' that is stored here.
                        NeueÜbergabeTabelleOben.Item("KeinNameNachAnrede") = funktionen.KeinNameNachAnrede
                        NeueÜbergabeTabelleOben.Item("AnredeKurz") = funktionen.AnredeBildenAdrNr(Info, AdrNr, False)

                        If VersandAdrNr > 0 Then
                            NeueÜbergabeTabelleOben.Item("VersandAnrede") = funktionen.AnredeBildenAdrNr(Info, VersandAdrNr, True)
                            NeueÜbergabeTabelleOben.Item("VersandAnredeKurz") = funktionen.AnredeBildenAdrNr(Info, VersandAdrNr, False)
                            NeueÜbergabeTabelleOben.Item("VersandName") = funktionen.getAdressName(VersandAdrNr, Info, True, False, False).Replace(vbNewLine, ", ")
                            NeueÜbergabeTabelleOben.Item("VersandAnschrift") = funktionen.getAdresse(VersandAdrNr, Info, False, False)
                        Else
                            NeueÜbergabeTabelleOben.Item("VersandAnrede") = ""
                            NeueÜbergabeTabelleOben.Item("VersandAnredeKurz") = ""
                            NeueÜbergabeTabelleOben.Item("VersandName") = ""
                            NeueÜbergabeTabelleOben.Item("VersandAnschrift") = ""
                            NeueÜbergabeTabelleOben.Item("HatVersandAdresse") = 0
                        End If

                        Dim Name As String
                        Name = funktionen.getAdressName(AdrNr, Info, True, False, False).Replace(vbNewLine, ", ")
                        NeueÜbergabeTabelleOben.Item("Name") = Name

                        Anschrift = funktionen.getAdresse(AdrNr, Info, False, False)

                        NeueÜbergabeTabelleOben.Item("BeAnschrift") = Anschrift
                        Dim beArt As String = BeKzToTxtTranslator.GetBeArtText(Be.Item("BeArt"))

                        With Be
                            ' Block, stair and floor are each followed by "/" when they are not
                            ' blank. For example, "A", "2" and "3" give "A/2/3/" before " Tür: ".
                            Dim BeBlock As String = ""
                            If Not IsDBNull(.Item("BeBlock")) Then
                                If .Item("BeBlock") <> "" Then BeBlock += RTrim(CStr(.Item("BeBlock"))) + "/"
                            End If
                            If Not IsDBNull(.Item("BeStiege")) Then
                                If .Item("BeStiege") <> "" Then BeBlock += RTrim(CStr(.Item("BeStiege"))) + "/"
                            End If
                            If Not IsDBNull(.Item("BeStock")) Then
                                If .Item("BeStock") <> "" Then BeBlock += RTrim(CStr(.Item("BeStock"))) + "/"
                            End If

                            NeueÜbergabeTabelleOben.Item("BeArt") = beArt & " " & .Item("BeStrasse") & BeBlock & " Tür: " & RTrim(CStr(.Item("BeTuerNr"))) & ", " & RTrim(CStr(.Item("BePlz"))) & " " & .Item("BeOrt")
                        End With

                        NeueÜbergabeTabelleOben.Item("Blocküberschrift") = OUT(1, 0) & " " & Format(RelevantStart, "MM.yyyy")
                        ' The special heading is used only when chkSonderVo is set and text entry
                        ' 1 matches exactly; any other text keeps the normal heading.
                        If chkSonderVo.Checked Then
                            If OUT(1, 0) = "Vorschreibung-Verständigung" Then
                                NeueÜbergabeTabelleOben.Item("Blocküberschrift") = "Sondervorschreibung " & " für " & Format(RelevantStart, "MM.yyyy")
                            End If
                        End If

                        NeueÜbergabeTabelleOben.Item("FürText") = OUT(39, 0) & " " & Be.Item("SubBnName")
                        ' A second FürText line is added only when SubBnName2 is neither DBNull
                        ' nor blank after trimming.
                        If Not IsDBNull(Be.Item("SubBnName2")) AndAlso Not RTrim(Be.Item("SubBnName2")) = "" Then
                            NeueÜbergabeTabelleOben.Item("FürText") += vbNewLine & OUT(39, 0) & " " & Be.Item("SubBnName2")
                        End If

                        NeueÜbergabeTabelleUnten = ÜbergabeTabelleUnten.NewRow
                        NeueÜbergabeTabelleUnten.Item("TextTeil2") = BeExpText

                        ' The same DruckIndex on the header and footer, and on every charge line,
                        ' is what the DataSet relations below use to join them.
                        NeueÜbergabeTabelleOben.Item("DruckIndex") = _IndexOrdering
                        NeueÜbergabeTabelleUnten.Item("DruckIndex") = _IndexOrdering

                        ÜbergabeTabelleOben.Rows.Add(NeueÜbergabeTabelleOben)
                        ÜbergabeTabelleUnten.Rows.Add(NeueÜbergabeTabelleUnten)


                        Dim _Counter As Integer = 0
                        ' Each pass hands _Counter to the line builder as the OpData row index, so
                        ' the lines follow the ORDER BY of the selection.
                        With OpData
                            If .Rows.Count > 0 Then
                                For Each SubBnZeile As DataRow In .Rows
                                    BeVorschrZeileBildenSubBn(Be, iOb, iBe, iSubBn, RelevantStart, MonatsstatusDatum, CDate(ObjData.Rows(0).Item("ObjHvStatusDatum")), _Counter, _IndexOrdering, bNurBka)
                                    _Counter = _Counter + 1
                                Next
                            End If
                        End With


                        With Info.ListLabel.Variables
                            ' The report variables are cleared and filled again for every letter,
                            ' so checkbox and text settings come from the form as it is at this
                            ' moment.
                            .Clear()
                            .Add("KeineAnrede", chkKeineAnrede.Checked)
                            .Add("Dauerverrechnung", chkTextDauerrechnung.Checked)

                            Dim tmpTextDauerr As String = inpTextDauerrech.Text
                            tmpTextDauerr = tmpTextDauerr.Replace("<ABDATUM>", inpVerstDatum.Text)
                            .Add("DauerverrechnungText", tmpTextDauerr)

                            .Add("FreiTextEDVText", inpTextEDV.Text)
                            .Add("FreiTextEDV", chkFreiTextEDV.Checked)

                            .Add("VerstDatum", inpVerstDatum.Text)

                            Dim ZusatzText As String = ""
                            If chkTextZusatz.Checked = True Then
                                ZusatzText = "(gilt als Zusatz zum Vertrag)"
                            End If

                            If chkKeinVertretenDurch.Checked = False Then
                                vertretenDurch = OUT(2, 0) & ":"
                            Else
                                vertretenDurch = ""
                            End If
                            Dim BriefKopfNr As Integer = -1

                            ' Only the entry with key 0 of the letterhead dictionary is used.
                            ' Without entries, -1 is passed on.
                            If Not briefKopfDict Is Nothing AndAlso briefKopfDict.Count > 0 Then
                                BriefKopfNr = briefKopfDict(0)
                            End If
                            funktionen.ErstelleMandantenAnschrift(Info, vertretenDurch, Nothing, ZusatzText, chkKeineAdresse.Checked, False, 14.5, 198.76, BriefKopfNr)
                            funktionen.SetFirmenLogo(Info, briefKopfDict, mitFirmenLogo, 0)
                        End With
                        Application.DoEvents()

                        ' A new DataSet is built for each letter. The relations are created
                        ' without constraints, so the header column does not have to be unique.
                        Tabellen = New DataSet
                        Tabellen.Tables.Add(ÜbergabeTabelleOben)
                        Tabellen.Tables.Add(ÜbergabeTabelleVo)
                        Tabellen.Tables.Add(ÜbergabeTabelleUnten)

                        Tabellen.Relations.Add("Verbindung1", ÜbergabeTabelleOben.Columns("DruckIndex"), ÜbergabeTabelleVo.Columns("DruckIndex"), False)
                        Tabellen.Relations.Add("Verbindung2", ÜbergabeTabelleOben.Columns("DruckIndex"), ÜbergabeTabelleUnten.Columns("DruckIndex"), False)

                        Info.ListLabel.SetDataBinding(Tabellen)

                        progBar.PerformStep()
                        Application.DoEvents()
                        ' Every letter uses the same List & Label project from the template path.
                        Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Verständigung Hoch.lst"


                        ' The PDF folder for the client number is created if it is missing, before
                        ' the export.
                        If Not Directory.Exists(funktionen.getDatPath() + "PDF\" & Info.MandantNummer & "\") Then
                            Directory.CreateDirectory(funktionen.getDatPath() + "PDF\" & Info.MandantNummer & "\")
                        End If


                        lblProgress.Text = "Exportiere PDF..." & funktionen.FormatObjBeBn(iOb, iBe, iSubBn, "-", 0)

                        ' An export error is logged and the loop carries on. The rows are still
                        ' copied below and the index still advances.
                        Try
                            Dim frmPrit As New quariRa.hvwPrintDialog
                            frmPrit.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
                            frmPrit.bInDokuSpeichern = bOK
                            frmPrit.intArt = 4
                            frmPrit.ObjNr = CInt(Be("BeObjNr"))
                            frmPrit.BeNr = CInt(Be("BeBeNr"))
                            frmPrit.BnNr = CInt(Be("BeAktuellBnNr"))
                            frmPrit.SubBnNr = CInt(Be("SubBnSubBnNr"))
                            ' The file name joins the formatted number triple with the period as
                            ' MM_yyyy, for example "..._03_2024.pdf". This name is also recorded
                            ' in the mail log.
                            Dim tmpDateiname As String = "Verst_" & funktionen.FormatObjBeBn(iOb, iBe, iSubBn, "-", frmPrit.BnNr) & "_" & Format(RelevantStart, "MM_yyyy") & ".pdf"
                            frmPrit.SubBn = True
                            frmPrit.DirectPDF(tmpDateiname, False)

                            frmPrit.Dispose()

                            Dim tmpSubBnObjekt As New clsMailversandTabelle.SubBnObjekt
                            tmpSubBnObjekt.ObjNr = Be.Item("BeObjNr")
                            tmpSubBnObjekt.BeNr = Be.Item("BeBeNr")
                            ' BnNr of the mail entry holds the sub-tenant number, not
                            ' BeAktuellBnNr.
                            tmpSubBnObjekt.BnNr = Be.Item("SubBnSubBnNr")
                            tmpSubBnObjekt.AdrNr = AdrNr
                            tmpSubBnObjekt.Name = Name
                            tmpSubBnObjekt.MailVersand = CBool(Be.Item("SubBnEmailVersandJN"))

                            ' A mail-log entry is only written when mail sending is not switched
                            ' off and a mail table exists.
                            If Not bKeinMailVersand And Not IsNothing(MailversandTable) Then
                                MailversandTable.ProtokolliereDruckSubBn(tmpSubBnObjekt, tmpDateiname, _IndexOrdering, 1)
                            End If
                        Catch ex As Exception
                            err.ProgrammName = "frmVerständigung (Vorschreibung), in TabelleFüllen Aufruf DirectPDF SubBn"
                            err.VbStandardFehler(ex)
                        End Try

                        ' The letter's rows are copied into the tmpDruck tables before the
                        ' hand-over tables are emptied. This keeps every letter available after
                        ' the loop.
                        For i As Integer = 0 To ÜbergabeTabelleOben.Rows.Count - 1
                            tmpDruckTabelleOben.ImportRow(ÜbergabeTabelleOben.Rows(i))
                        Next

                        For i As Integer = 0 To ÜbergabeTabelleVo.Rows.Count - 1
                            tmpDruckTabelleVo.ImportRow(ÜbergabeTabelleVo.Rows(i))
                        Next

                        For i As Integer = 0 To ÜbergabeTabelleUnten.Rows.Count - 1
                            tmpDruckTabelleUnten.ImportRow(ÜbergabeTabelleUnten.Rows(i))
                        Next

                        ÜbergabeTabelleOben.Rows.Clear()
                        ÜbergabeTabelleVo.Rows.Clear()
                        ÜbergabeTabelleUnten.Rows.Clear()

                        ' The tables are cleared from the DataSet because a DataTable can belong
                        ' to only one DataSet. Next time, the same tables are added to a new one.
                        Tabellen.Relations.Clear()
                        Tabellen.Tables.Clear()
                        Tabellen.Dispose()

                        ' The index only advances after a complete letter, so the next letter's
                        ' rows get a new key.
                        _IndexOrdering = _IndexOrdering + 1

                    End If

                End If

            Next
        Catch ex As Exception
            ' Any error not caught inside the loop ends the whole run, and later rows are not
            ' processed.
            err.ProgrammName = "frmVerständigung, in TabelleFüllenSubBn"
            err.VbStandardFehler(ex)
        End Try


    End Sub

    ''' <summary>
    ''' As VorschreibungenSelect, for a sub-tenant: SubVorschreibungen holds the charges per unit, without a sub-tenant
    ''' number. The varying items and the item validity follow ObjMonStatus.
    ''' </summary>
    Private Function VorschreibungenSelectSubBn(BeRow As DataRow, ObjNr As Integer, BeNr As Integer, SubBnNr As Integer, ObjMonStatus As Date, perdatum As Date, perdatumBis As Date, retwert As Integer) As Boolean
        Try
            ' The values must be added in the same order as the "?" markers appear in the SQL
            ' text, because OleDb binds parameters by position.
            Dim werte As New List(Of Object) From {ObjNr, BeNr}
            Dim sql As String = "SELECT ObjPoNr, ObjPoSchlPos, PoKurzBezeich, PoBezeichnung, PoBezeichnung2, PoMwstProz, SubVoPoMwstProzent, SubVoPoBetrag, SubVoPoAbdatum " &
                                "FROM (ObjEntgPoDaten INNER JOIN SubVorschreibungen ON (ObjEntgPoDaten.ObjPoNr = SubVorschreibungen.SubVoPoNr) AND (ObjEntgPoDaten.ObjPoObjNr = SubVorschreibungen.SubVoPoObjNr)) INNER JOIN AllgPostenDaten ON ObjEntgPoDaten.ObjPoNr = AllgPostenDaten.PoNr " &
                                "WHERE ObjPoObjNr = ? AND SubVoPoBeNr = ?"
            ' The period as in whereparaalongesetzen: on move-out (31, 41) the items that end in it, if there are any.
            If (retwert = 31 Or retwert = 41) AndAlso AbfrageMitWerten("SELECT SubVoPoNr FROM SubVorschreibungen WHERE SubVoPoObjNr = ? AND SubVoPoBeNr = ? AND SubVoPoBisdatum BETWEEN ? AND ? AND SubVoPoBetrag <> 0", ObjNr, BeNr, perdatum, perdatumBis).Rows.Count > 0 Then
                ' This branch is only taken for 31 or 41 when items with a non-zero amount end
                ' inside the period. Otherwise these codes fall to the Else branch and select the
                ' items valid on perdatum.
                sql &= " AND SubVoPoBisdatum BETWEEN ? AND ?"
                werte.AddRange({perdatum, perdatumBis})
            ElseIf retwert = 32 Or retwert = 42 Then
                sql &= " AND SubVoPoAbdatum BETWEEN ? AND ?"
                werte.AddRange({perdatum, perdatumBis})
            Else
                sql &= " AND ? BETWEEN SubVoPoAbdatum AND SubVoPoBisdatum"
                werte.Add(perdatum)
            End If
            If chkSonderVo.Checked Then
                sql &= " AND PoArtKennz = 5"
            Else
                ' Codes below 2 every month, 2 to 13 in one month, 14 to 16 quarterly, 17 to 22 half-yearly.
                sql &= " AND (PoVarKz < 2 OR PoVarKz = ? OR PoVarKz = ? OR PoVarKz = ?)"
                ' Example for March: the codes are 4, 14+2=16 and 17+2=19. For July they are 8, 14
                ' and 17, so each month picks exactly one code from each range.
                werte.AddRange({ObjMonStatus.Month + 1, 14 + (ObjMonStatus.Month - 1) Mod 3, 17 + (ObjMonStatus.Month - 1) Mod 6})
            End If
            sql &= " AND ? BETWEEN ObjPoAbdatum AND ObjPoBisdatum AND SubVoPoBetrag <> 0 ORDER BY ObjPoPlazierungNr"
            ' ObjMonStatus is added last because it belongs to the final "?" of the closing
            ' condition.
            werte.Add(ObjMonStatus)
            OpData = AbfrageMitWerten(sql, werte.ToArray)
            ' OpData is replaced even when the result is empty. If an error occurs, it keeps the
            ' rows of the previous call.
            Return OpData.Rows.Count > 0
        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in VorschreibungSelectSubBn"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' As BeVorschrZeileBilden, with the sub-tenant's tax rate and VAT display and the charges of SubVorschreibungen.
    ''' </summary>
    Private Sub BeVorschrZeileBildenSubBn(BeRow As DataRow, ObjNr As Integer, BeNr As Integer, SubBnNr As Integer, ZahlschPerDatum As Date,
                                          HvStatus As Date, ObjMonStatus As Date, OpRowCounter As Integer, DruckIndex As Integer, NonEuro As Boolean)
        Try
            Dim LLBez As String = Nothing, schldaten As String = ""
            ' ObjMonStatus receives the object's ObjHvStatusDatum from the caller, and
            ' SchluesselSelect uses it for this row counter.
            SchluesselSelect(ObjNr, BeNr, ObjMonStatus, OpRowCounter)
            If SchlData.Rows.Count > 0 Then
                Dim stellen As Integer = SchlData.Rows(0)("SchlAnzDezimalen")
                ' With 2 to 4 decimals the amount is shown with exactly that many places; for
                ' example, 3 gives "#,##0.000". Any other setting shows 2 to 6 decimals.
                schldaten = Format(SchlData.Rows(0)("BeSchlBetrag"), If(stellen >= 2 And stellen <= 4, "#,##0." & New String("0"c, stellen), "#,##0.00####"))
                LLBez = SchlData.Rows(0)("SchlKurzBezeich")
            End If
            With OpData.Rows(OpRowCounter)
                Dim MwProz As Integer = BeRow("SubBnMwstProzent")
                Dim AktMwstsatz As Integer = .Item("PoMwstProz")
                ' Rate 98 becomes 20 and 88 becomes 19, but either becomes 0 when the sub-tenant's
                ' rate is 0. Rates 99 and 89 take the sub-tenant's rate, and any other rate is
                ' used as it is.
                Select Case AktMwstsatz
                    Case 98
                        AktMwstsatz = If(MwProz = 0, 0, 20)
                    Case 88
                        AktMwstsatz = If(MwProz = 0, 0, 19)
                    Case 99, 89
                        AktMwstsatz = MwProz
                End Select
                ' A stored rate that differs is written back to SubVorschreibungen, keyed by
                ' object, unit, item and Abdatum. Building the printout therefore also changes the
                ' database.
                If Not IsDBNull(.Item("SubVoPoMwstProzent")) AndAlso .Item("SubVoPoMwstProzent") <> AktMwstsatz Then
                    AbfrageMitWerten("UPDATE SubVorschreibungen SET SubVoPoMwstProzent = ? WHERE SubVoPoObjNr = ? AND SubVoPoBeNr = ? AND SubVoPoNr = ? AND SubVoPoAbdatum = ?",
                                     AktMwstsatz, ObjNr, BeNr, .Item("ObjPoNr"), .Item("SubVoPoAbdatum"))
                End If
                Dim betr As Decimal = .Item("SubVoPoBetrag")
                ' The tax is rounded to two places through Format. For example, 33.33 at 20 %
                ' gives 6.666, which is stored as 6.67.
                Dim mwstbetr As Decimal = Format(betr * AktMwstsatz / 100, "0.00")
                ' The gross amount includes the tax only when SubBnMwstAusweis is 1; otherwise it
                ' equals the net amount.
                Dim btto As Decimal = If(BeRow("SubBnMwstAusweis") = 1, betr + mwstbetr, betr)
                Dim pobez As String = If(NonEuro, .Item("PoBezeichnung") & If(IsDBNull(.Item("PoBezeichnung2")), "", " " & .Item("PoBezeichnung2")), .Item("PoKurzBezeich"))
                ÜbergabeTabelleVo.Rows.Add(DruckIndex, pobez, betr, AktMwstsatz, mwstbetr, btto, LLBez, schldaten,
                                           OUT(12, 0), OUT(13, 0), OUT(14, 0), OUT(15, 0), OUT(16, 0), OUT(18, 0), OUT(19, 0))
                ' sumPoBtto adds up across every line built and is not reset in this method.
                sumPoBtto += btto
            End With
        Catch ex As Exception
            err.ProgrammName = "frmVerständigung, in BeVorschrZeileBildenSubBn"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs each statement on a new connection to the client database, which is closed when the
    ''' Using ends. Each value becomes a positional "?" parameter in the order given. For the
    ''' UPDATE, the returned table is empty.
    ''' </summary>
    Private Function AbfrageMitWerten(sql As String, ParamArray werte() As Object) As DataTable
        Using con As New hvwDBCon.hvwDBConNET
            con.pfad = Info.HvDbPfadMand
            con.verbinden()
            Dim cmd As New JetOleDb.OleDbCommand(sql, con.OLEconnection)
            For Each w In werte
                cmd.Parameters.Add(New JetOleDb.OleDbParameter("?", w))
            Next
            Dim dt As New DataTable
            Using leser = cmd.ExecuteReader()
                dt.Load(leser)
            End Using
            Return dt
        End Using
    End Function

#End Region

End Class
