' Handles index-based value adjustment (Wertsicherung) for sub-units of a letting unit.
' MrgTypus7VerarbSubBn applies a reference-value percentage. AlteWertsVerarbSubBn applies an index
' with back-charging over the months since the last index. Both methods take a unit row (BeRow)
' and its charge row (VoRow), fill a protocol line, process the postings and, only when the
' real-change option is selected, write prescription updates. Iv1DatenAusgebenSubBn then stores
' the index letter record. All of them share form-level state: PostenBetragNeu, FehlerEingetreten,
' OpSummen, the NachverrGesamt totals and several one-shot flags that each run resets after use.
Imports JetOleDb
Imports hvwAllgError

Partial Public Class frmWertsicherung
    Inherits quariRa.hvwStandardForm
    'Zefix 44196G

#Region "Moduleigene Variable"

    Private OpSuche As DataView

#End Region

#Region " Pva-Abschaltung: Public Variable "

#End Region

#Region "subs u funktionen von basis/1.basis"


#Region "Formausgabe"

    ''' <summary>
    ''' Stores the index data of one sub-unit in SubBeWertsBriefe1. If no live row exists for
    ''' object, unit and position number, it delegates to NeuerWsBrief1DatensatzSubBn; otherwise it
    ''' updates that row in place.
    ''' </summary>
    Private Sub Iv1DatenAusgebenSubBn(ByVal BeRow As DataRow, ByVal LtztIndex As Decimal, ByVal LtztIndexDatum As Date, ByVal NeuerIndex As Decimal, ByVal NeuesLtztÄndDatum As Date, ByVal NeuProz As Decimal, ByVal NutzFl As Decimal)

        Try

            ' No record is written when the posting amount did not change or an earlier step set
            ' FehlerEingetreten. Because Or evaluates both sides, both values must already be set.
            If PostenBetragAlt = PostenBetragNeu Or FehlerEingetreten Then Exit Sub

            Dim lastWsDate As Date
            ' The last-adjustment date defaults to the status date of the first object row. When
            ' the check box is set and the "MM.yyyy" text parses as a date with "01." in front,
            ' the first of that month replaces it.
            lastWsDate = ObjData.Rows(0)("ObjHvStatusDatum")

            If IsDate("01." & inpGueltigAbDatum.Text) And chkMitGueltigAbDatum.Checked Then
                lastWsDate = "01." & inpGueltigAbDatum.Text
            End If

            ' OpSummen is built only once and then reused. Its non-indexed amounts for 0, 10 and
            ' 20 percent feed the UPDATE below.
            If OpSummen Is Nothing Then
                OpSummenBilden(BeRow, lastWsDate, False)
            End If

            Dim ObjNr As Integer = BeRow.Item("BeObjNr")
            Dim BeNr As Integer = BeRow.Item("BeBeNr")
            Dim subBeNr As Integer = BeRow.Item("SubBeWsPoNr")

            ' The same three keys (object, unit, position) are used in the UPDATE's WHERE clause,
            ' so lookup and update address the same row.
            Dim BeWertsBriefe As DataRow = GetBeWertsBriefeObjBePoSubBn(ObjNr, BeNr, subBeNr)

            ' By default the back-charge columns are reset to the fixed base date and zero
            ' amounts. Only variant 9 writes a real period, from NachverrBeginnDatum to the first
            ' of the new index month, with the three rate totals.
            Dim Nachv1 As String = ", SubIvNachvVonDatum = " & FormatDatumForQueryString(DateValue("30.12.1899")) & ", SubIvNachvBisDatum = " & FormatDatumForQueryString(DateValue("30.12.1899")) & ", SubIvNachvBetr00 = 0 , SubIvNachvBetr10 = 0 , SubIvNachvBetr20 = 0 "

            If WsVariante = 9 Then
                Dim datIxMonat As Date = CType("01." & Me.inpNeuIndexDatum.Text, Date)
                Nachv1 = ", SubIvNachvVonDatum = " & FormatDatumForQueryString(Me.NachverrBeginnDatum) & ", SubIvNachvBisDatum = " & FormatDatumForQueryString(datIxMonat) & ", SubIvNachvBetr00 = " & FormatBetragForQueryString(Me.NachverrGesamt_00) & ", SubIvNachvBetr10 = " & FormatBetragForQueryString(Me.NachverrGesamt_10) & ", SubIvNachvBetr20 = " & FormatBetragForQueryString(Me.NachverrGesamt_20)
            End If

            ' A row marked Deleted counts as missing, so a fresh record is created instead of
            ' updating a row that is going away.
            If BeWertsBriefe Is Nothing OrElse BeWertsBriefe.RowState = DataRowState.Deleted Then
                'hier neuerstellen..
                NeuerWsBrief1DatensatzSubBn(BeRow, LtztIndex, LtztIndexDatum, NeuerIndex, NeuesLtztÄndDatum, NeuProz, NutzFl, lastWsDate)
            Else
                Dim sql As String
                ' Amounts and dates are embedded through the Format helpers. Only the category
                ' goes through the single positional "?" placeholder, which matches the one
                ' OleDbParameter passed below.
                sql = "UPDATE SubBeWertsBriefe1 " & _
                      " SET SubIvMrgTypus = " & WsVariante & _
                      ", SubIvIndexArt = " & WsIndexArt & _
                      ", SubIvWsPrfMon = " & WsPrüfMon & _
                      ", SubIvLtztIndex = " & FormatBetragForQueryString(LtztIndex) & _
                      ", SubIvLtztIndexDatum = " & FormatDatumForQueryString(LtztIndexDatum) & _
                      ", SubIvNeuIndex = " & FormatBetragForQueryString(NeuerIndex) & _
                      ", SubIvNeuIndexDatum = " & FormatDatumForQueryString(NeuesLtztÄndDatum) & _
                      ", SubIvTlProz = " & FormatBetragForQueryString(WsTolProz) & _
                      ", SubIvKategorie = ?" & _
                      ", SubIvNeuProz = " & FormatBetragForQueryString(NeuProz) & _
                      ", SubIvNutzfl = " & FormatBetragForQueryString(NutzFl) & _
                      ", SubIvNichtWertgEntg00 = " & FormatBetragForQueryString(OpSummen.NichtWertgEntg00) & _
                      ", SubIvNichtWertgEntg10 = " & FormatBetragForQueryString(OpSummen.NichtWertgEntg10) & _
                      ", SubIvNichtWertgEntg20 = " & FormatBetragForQueryString(OpSummen.NichtWertgEntg20) & _
                      ", SubIvNichtWertgEntgMwst10 = " & FormatBetragForQueryString(OpSummen.NichtWertgEntgMwst10) & _
                      ", SubIvNichtWertgEntgMwst20 = " & FormatBetragForQueryString(OpSummen.NichtWertgEntgMwst20) & _
                      Nachv1 & _
                      ", SubIvLetzteWsDatum = " & FormatDatumForQueryString(lastWsDate) & _
                      " WHERE SubIvObjNr = " & BeRow.Item("BeObjNr") & _
                      " And SubIvBeNr = " & BeRow.Item("BeBeNr") & _
                      " And SubIvPoNr = " & BeRow.Item("SubBeWsPoNr")

                dbMandant.ChangeDaten(sql, New OleDbParameter() {New OleDbParameter("@SubIvKategorie", BeRow.Item("BeKategorie").ToString())})

            End If

        Catch ex As Exception
            ' Errors are reported with the method name and not rethrown, so the calling loop
            ' continues with the next unit.
            err.ProgrammName = "frmWertsicherung, in Iv1DatenAusgebenSubBn"
            err.VbStandardFehler(ex)
        End Try


    End Sub

#End Region

#Region "Mrg-Typ 7"


    ''' <summary>
    ''' Reference-value (Mrg type 7) adjustment of one sub-unit. It reads the new index, checks
    ''' percentage, month, tolerance and fixed-month rules, and chooses the province percentage. It
    ''' then builds the protocol line, processes postings, writes the flagged prescription amounts
    ''' and, on real change, the index data. Each failed check ends the method early without
    ''' changes.
    ''' </summary>
    Private Sub MrgTypus7VerarbSubBn(ByVal BeRow As DataRow, ByVal VoRow As DataRow, ByVal LtztIndex As Decimal, ByVal LtztIndexDatum As Date, ByVal KatSatz As Decimal)

        Try

            Dim datDate As Date
            ' The new index date is the first of December of the year before the status month's
            ' year. For a status in year Y it is December 1 of Y−1. It is written by
            ' UpdateIndexDatenFürSubBNs and Iv1DatenAusgebenSubBn.
            datDate = DateSerial(Year(Info.Monatsstatus) - 1, 12, 1)

            'wm7 nicht bei OP mit Voriger Miete verrechnen, sondern:
            'eigene routine um nur posten ab dem Jahr verr, welches zur derzeit fälligen miete gehört...

            'Group 15 Objekt-Ergebnisposten verarbeiten...
            IxWertSelect()

            'hier werden alle jene OPs bearbeitet, die derzeit außer der Miete auch
            'noch nicht weitergegebene Geldbeträge vorschreiben... auch die Miete
            'vom derzeitigen Monat wird mit-neu-indexiert!

            GemeinsamerWertsTeil1(BeRow, VoRow, LtztIndex, LtztIndexDatum, KatSatz)

            '-> Neuer Vo-Satz.
            '-> 1 Stufe nur.

            Dim NeuerIndex As Decimal
            ' With no index rows the new index is 0. Otherwise WsIndexArt is used as the column
            ' position in the first row. A WsIndexArt of 0 sets KeineWsVerarb and stops before
            ' that lookup.
            If IxWertData.Rows.Count = 0 Then
                NeuerIndex = 0
            Else
                If WsIndexArt = 0 Then
                    KeineWsVerarb = True
                    Exit Sub
                End If
                NeuerIndex = IxWertData.Rows(0).Item(WsIndexArt)
            End If

            Dim NeuProz As Decimal
            NeuProz = NeuprozBerechnung(LtztIndex, NeuerIndex)

            'kein WSMend.prozentsatz.. keine wertsicherung

            If Info.SAPExport And BeRow("SubBnVorschreibArtSymbol") = 3 And Info.MandantNummer = 2 Then
                'nicht senden...
            Else
                ' Without a percentage change the unit is skipped. The special case (SAPExport,
                ' prescription symbol 3, mandant 2) continues even at 0 percent.
                If NeuProz = 0 Then
                    Exit Sub
                End If
            End If

            ' WsBlKz chooses which province column of the reference-value row supplies the
            ' percentage.
            Dim RichtwLocalKz As Integer = WsBlKz

            'Hier!! muß der Richtwert mit dem Info_Recordset mit der Variablen bzw. mit dem Array
            'unterschiedlich sein in bezug auf Bundesländer!!!
            'bzw. muß je nach Kennzeichen der unterschiedliche Richtwert hergenommen werden!!
            'Richtwertdaten Select
            'liefert RichtwData

            Dim Richtwert As Decimal
            Dim Richtwprozent As Decimal
            Dim BlText As String

            ' Only the first RichtwData row is read. An empty table raises an exception that the
            ' Catch reports.
            Dim RichtwDataRow As DataRow = RichtwData.Rows(0)

            ' Codes 0 to 9 map to the general column or one province column. Any other code falls
            ' back to the general column.
            Select Case RichtwLocalKz
                Case 0
                    Richtwert = RichtwDataRow.Item("RichtwProzent")
                    Richtwprozent = RichtwDataRow.Item("RichtwProzent")
                    BlText = ""
                Case 1
                    Richtwert = RichtwDataRow.Item("RichtwProzentWien")
                    Richtwprozent = RichtwDataRow.Item("RichtwProzentWien")
                    BlText = "(W)"
                Case 2
                    Richtwert = RichtwDataRow.Item("RichtwProzentNOe")
                    Richtwprozent = RichtwDataRow.Item("RichtwProzentNOe")
                    BlText = "(N)"
                Case 3
                    Richtwert = RichtwDataRow.Item("RichtwProzentOOe")
                    Richtwprozent = RichtwDataRow.Item("RichtwProzentOOe")
                    BlText = "(O)"
                Case 4
                    Richtwert = RichtwDataRow.Item("RichtwProzentSbg")
                    Richtwprozent = RichtwDataRow.Item("RichtwProzentSbg")
                    BlText = "(S)"
                Case 5
                    Richtwert = RichtwDataRow.Item("RichtwProzentTirol")
                    Richtwprozent = RichtwDataRow.Item("RichtwProzentTirol")
                    BlText = "(T)"
                Case 6
                    Richtwert = RichtwDataRow.Item("RichtwProzentVbg")
                    Richtwprozent = RichtwDataRow.Item("RichtwProzentVbg")
                    BlText = "(V)"
                Case 7
                    Richtwert = RichtwDataRow.Item("RichtwProzentBgl")
                    Richtwprozent = RichtwDataRow.Item("RichtwProzentBgl")
                    BlText = "(B)"
                Case 8
                    Richtwert = RichtwDataRow.Item("RichtwProzentStmk")
                    Richtwprozent = RichtwDataRow.Item("RichtwProzentStmk")
                    BlText = "(St)"
                Case 9
                    Richtwert = RichtwDataRow.Item("RichtwProzentKtn")
                    Richtwprozent = RichtwDataRow.Item("RichtwProzentKtn")
                    BlText = "(K)"
                Case Else
                    Richtwert = RichtwDataRow.Item("RichtwProzent")
            End Select

            Dim ToleranzProz As Decimal = RichtwDataRow.Item("RichtwProzent") - Richtwert

            Dim Richtwfaktor As Decimal
            Richtwfaktor = Richtwert / 100 + 1

            Dim ToleranzDiff As Decimal
            ' The tolerance difference is computed from the chosen province percentage, not the
            ' general one.
            ToleranzDiff = ToleranzDiffErmittlung(BeRow, LtztIndex, NeuerIndex, Richtwert)

            ' Variant 7 only proceeds in the check month, which is when WsPrüfMon equals the month
            ' of the object status date.
            If WsVariante = 7 And (WsPrüfMon <> DatePart("M", ObjData.Rows(0).Item("ObjHvStatusDatum"))) Then
                Exit Sub
            End If

            Dim FixmonTF As Boolean = FixmonCheck(BeRow)

            'tolerzCheck aufgehoben
            If Info.SAPExport And BeRow("SubBnVorschreibArtSymbol") = 3 And Info.MandantNummer = 2 Then
                'auch senden, wenn tol unterschritten
            Else
                ' Normally both a positive tolerance difference and a passed fixed-month check are
                ' required. The special export case skips both tests.
                If ToleranzDiff > 0 And FixmonTF Then
                    'Zefix: 36610G 2-indexierung
                Else
                    Exit Sub
                End If
            End If

            ' Tested on the general column even when a province column was chosen. A zero there
            ' shows a 5-second error balloon and skips the unit.
            If RichtwDataRow("RichtwProzent") = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Objekt-Nr: " & Format(BeRow.Item("BeObjNr"), "00000") & vbCrLf & "Be-Nr: " & Format(BeRow.Item("BeBeNr"), "0000") & vbCrLf & "Der Richtwert-Erhöhungsprozentsatz im Firmenstamm ist NULL. " & vbCrLf & "Diese Bestandseinheit wird nicht verarbeitet.", ToolTipIcon.Error)
                Exit Sub
            End If

            ' The old amount comes from the first VoData row, so a unit without a prescription row
            ' is skipped.
            If VoData.Rows.Count = 0 Then
                Exit Sub
            End If

            Dim VorschrAltesRichtw As Decimal = VoData.Rows(0).Item("SubVoPoBetrag")
            ' In the special case the old amount is recalculated instead. FehlerEingetreten is
            ' cleared right here so the next unit is not blocked, and a failed old/new comparison
            ' stops the unit.
            If Info.SAPExport And BeRow("SubBnVorschreibArtSymbol") = 3 And Info.MandantNummer = 2 Then
                'pva-absch
                VorschrAltesRichtw = CalcPvaRichtwert(BeRow)

                If FehlerEingetreten Then
                    FehlerEingetreten = False
                    Exit Sub
                End If

                If PVAaltneuVergleich() = False Then

                    Exit Sub
                End If

            End If

            Dim ErhBeitragVorhanden As Decimal
            ' Any maintenance contribution blocks this adjustment type. The message box is modal,
            ' so the batch waits for confirmation.
            ErhBeitragVorhanden = ErhBeitrVorhandenCheck(BeRow, 2)

            If ErhBeitragVorhanden <> 0 Then
                MsgBox("Objekt-Nr: " & Format(BeRow.Item("BeObjNr"), "00000") & vbCrLf & "Be-Nr: " & Format(BeRow.Item("BeBeNr"), "0000") & vbCrLf & "Erhaltungsbeitrag festgestellt (bei dieser Wertberichtigungsart ""Richtwerte"" nicht möglich." & vbCrLf & "Diese Bestandseinheit wird nicht verarbeitet.")
                Exit Sub
            End If

            ' The same usable area goes to the protocol line and to the posting processing.
            Dim ProtzeileNutzFl As Decimal = NutzflEntnahme(BeRow)

            ' The protocol line is filled before posting processing, which sets the amounts and
            ' flags used below.
            HauptbefüllungProtzeileSubBn(BeRow, VoRow, LtztIndex, LtztIndexDatum, NeuerIndex, Richtwert, KatSatz, ProtzeileNutzFl)

            '-> Objektposten verarbeiten.
            WsPostenverarbSubBn(BeRow, VoRow, ProtzeileNutzFl, KatSatz, Richtwert, NeuerIndex, LtztIndex)

            Dim MwstProz As Decimal
            MwstProz = BeRow.Item("SubBnMwstProzent")

            ' Each flag set during posting processing copies its amount into PostenBetragNeu and
            ' updates one prescription type. The types are 6 or 5 for reduction 45 or 35, then 3,
            ' 4 and 1. Each flag is then cleared for the next unit. After this sequence
            ' PostenBetragNeu holds the last amount written, which Iv1DatenAusgebenSubBn compares
            ' with PostenBetragAlt.
            If EinreihungKz Then
                If BeRow.Item("SubBnKuerzungsproz") = 45 Then
                    PostenBetragNeu = curEinreihung
                    WsVoUpdaten(BeRow, 6, MwstProz, #12/31/2099#, #12/31/1899#, 0)
                ElseIf BeRow.Item("SubBnKuerzungsproz") = 35 Then
                    PostenBetragNeu = curEinreihung
                    WsVoUpdaten(BeRow, 5, MwstProz, #12/31/2099#, #12/31/1899#, 0)
                End If
                EinreihungKz = False
            End If

            If Abschl30Kz Then
                PostenBetragNeu = curAbschlag30
                WsVoUpdaten(BeRow, 3, MwstProz, #12/31/2099#, #12/31/1899#, 0)
                Abschl30Kz = False
            End If

            If JahrAbschl50Kz Then
                PostenBetragNeu = curJahresAbschl50
                WsVoUpdaten(BeRow, 4, MwstProz, #12/31/2099#, #12/31/1899#, 0)
                JahrAbschl50Kz = False
            End If

            If MieteKz Then
                PostenBetragNeu = curMieteNeu
                WsVoUpdaten(BeRow, 1, MwstProz, #12/31/2099#, #12/31/1899#, 0)
                MieteKz = False
            End If

            ' Without the real-change option only the protocol and posting steps above have run.
            ' Dates, index data and the letter record are left untouched.
            If optEchteÄnd.Checked Then

                If Info.SAPExport And BeRow("SubBnVorschreibArtSymbol") = 3 And Info.MandantNummer = 2 Then
                    'In beiden Fällen VoBuchKz Updatieren: Achtung! ErhBeitr.verrechnung!!
                End If

                UpdateLetztesWsDatum(BeRow)
                UpdateIndexDatenFürSubBNs(BeRow, NeuerIndex, datDate)

                ' The reference-value percentage is passed in the NeuProz slot, and datDate as the
                ' new index date.
                Iv1DatenAusgebenSubBn(BeRow, LtztIndex, LtztIndexDatum, NeuerIndex, datDate, Richtwert, ProtzeileNutzFl)
            End If

        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in MrgTypus7VerarbSubBn"
            err.VbStandardFehler(ex)
        End Try
    End Sub
#End Region


#Region "Alte Wertsicherung"

    ''' <summary>
    ''' Index-based adjustment with back-charging for one sub-unit. It selects the index months
    ''' after the last index, runs the shared first step, computes back-charge totals per tax rate,
    ''' writes one back-charge posting per non-zero rate, then builds the protocol line and postings
    ''' and finishes with the shared second step.
    ''' </summary>
    Private Sub AlteWertsVerarbSubBn(ByVal BeRow As DataRow, ByVal VoRow As DataRow, ByVal LtztIndex As Decimal, ByVal LtztIndexDatum As Date, ByVal KatSatz As Decimal, ByVal NeuerIndex As Decimal)

        Try

            Dim ulbuAlt As Date
            ' The entered "MM.yyyy" text becomes the first of that month. Unparseable text throws
            ' and ends up in the Catch.
            ulbuAlt = DateValue("1." & inpNeuIndexDatum.Text)


            ' The new index month must lie after the position's last index month. Equal or earlier
            ' months show a message and skip this position.
            If ulbuAlt <= WsLtztIndMon Then
                MsgBox("Obj: " & BeRow.Item("BeObjNr") & _
                            " , Be: " & BeRow.Item("BeBeNr") & _
                        ", Po: " & VoRow.Item("SubVoPoNr") & vbCrLf & _
                          "Index aus Monat = " & ulbuAlt & " , PO letzter Index = " & WsLtztIndMon & vbCrLf & _
                          "Der eingegebene ""Index aus Monat"" entspricht dem ""PO letzter Index"" oder ist kleiner!" & vbCrLf & _
                          "Dieser Posten wird nicht verarbeitet!", MsgBoxStyle.Information)

                Exit Sub ' es wird für den posten kein ulbu berechnet

            End If

            ' Reset before the back-charge steps; its value after NachverrVerarb is taken as the
            ' new index.
            AlteWsNeuInd = 0

            ' The month after the last index date, keeping the day. DateSerial rolls overflow
            ' forward, so month 13 becomes January of the next year and a day past the month's end
            ' moves into the following month.
            Dim datNeuIndexDatum As Date = DateSerial(Year(LtztIndexDatum), Month(LtztIndexDatum) + 1, LtztIndexDatum.Day)

            '-> Indexwerte der Nachverrechnungszeit für Posten selektieren.
            Dim IXNachvTable As DataTable
            IXNachvTable = IXNachvSelect(datNeuIndexDatum, ulbuAlt)

            '-> Nachverrechnungsmonate abarbeiten.
            Dim indexZeile As DataRow
            Dim ixVonRech As Decimal = LtztIndex
            ' Each index month is evaluated in order, starting from the last index. The loop stops
            ' at the first month after which NachverrBeginnDatum lies beyond the fixed base date.
            For Each indexZeile In IXNachvTable.Rows
                '-> Nachverrechnungsindexstatus ermitteln.
                IXMonatNachverrVerarb(True, BeRow, indexZeile, ixVonRech)

                If NachverrBeginnDatum > DateValue("30.12.1899") Or _
                   NachverrBeginnDatum > DateValue("30.12.1899") Then
                    Exit For
                End If

            Next

            ' Stage counters are cleared before the shared first step, which may set KeineWsVerarb
            ' or the past-end-date abort flag.
            StufenAnz = 0
            vorigeStufenAnz = 0

            '-> Generell Bestandseinheitenbezogene Daten vorverarbeiten.
            GemeinsamerWertsTeil1(BeRow, VoRow, LtztIndex, LtztIndexDatum, KatSatz)

            If KeineWsVerarb Then
                Exit Sub
            End If


            'bei Miet-WSVerarbeitung kann ein altes gesetztes Voend-Datum im Vorschreibungsstamm die Wertsicherung
            'abbrechen

            If abbruchWegenVoDatumInVergangenheit Then
                Exit Sub
            End If


            '-> Indexbezogene Nachverrechnung verarbeiten.
            NachverrVerarb(BeRow, VoRow, LtztIndex, ulbuAlt, IXNachvTable)

            Dim prgNachvPo, prgNachvPoBez, prgNachvKz, prgNachvBetr As String
            prgNachvPo = ""
            prgNachvPoBez = ""
            prgNachvKz = ""
            prgNachvBetr = ""

            NeuerIndex = AlteWsNeuInd
            ' Percentage change of the index, rounded to two decimals by Format. For example, last
            ' 100 and new 103.456 gives 3.456, stored as 3.46. A last index of 0 raises a divide
            ' error handled by the Catch.
            Dim Richtwert As Decimal = Format((NeuerIndex * 100 / LtztIndex) - 100, "0.00")

            Dim NutzFl As Decimal = NutzflEntnahme(BeRow)

            With OpSuche

                ' One block per tax rate (0, 10, 20 with codes "0", "I", "N"). Each writes a
                ' protocol line, checks the back-charge position and, only without an error and
                ' with real change, updates that position's prescription with the total.
                If NachverrGesamt_00 <> 0 Then
                    prgNachvPo = OpSummen.NachvPo00Nr
                    ' The short name comes from the object position list when the position number
                    ' is found there.
                    Dim PosData() As DataRow = OpData.Select("ObjPoNr = " & OpSummen.NachvPo00Nr)
                    If PosData.Length > 0 Then
                        prgNachvPoBez = PosData(0).Item("PoKurzBezeich")
                    End If

                    'Zefix 44541G
                    prgNachvKz = "0"
                    prgNachvBetr = NachverrGesamt_00


                    NachverrPostenZeile(BeRow, VoRow, prgNachvPo, prgNachvPoBez, prgNachvKz, prgNachvBetr, Richtwert, KatSatz, NutzFl)

                    NachverrPoPrüf(BeRow, prgNachvBetr, prgNachvPo, 0)

                    If FehlerEingetreten = False Then
                        If optEchteÄnd.Checked Then
                            PostenBetragNeu = prgNachvBetr
                            WsVoUpdatenNachverrPosten(BeRow, prgNachvPo, 0)
                        End If
                    End If
                End If

                If NachverrGesamt_10 <> 0 Then
                    prgNachvPo = OpSummen.NachvPo10Nr
                    Dim PosData() As DataRow = OpData.Select("ObjPoNr = " & OpSummen.NachvPo10Nr)
                    If PosData.Length > 0 Then
                        prgNachvPoBez = PosData(0).Item("PoKurzBezeich")
                    End If

                    'Zefix 44541G
                    prgNachvKz = "I"
                    prgNachvBetr = NachverrGesamt_10

                    NachverrPostenZeile(BeRow, VoRow, prgNachvPo, prgNachvPoBez, prgNachvKz, prgNachvBetr, Richtwert, KatSatz, NutzFl)

                    NachverrPoPrüf(BeRow, prgNachvBetr, prgNachvPo, 10)

                    If FehlerEingetreten = False Then
                        If optEchteÄnd.Checked Then
                            PostenBetragNeu = prgNachvBetr
                            WsVoUpdatenNachverrPosten(BeRow, prgNachvPo, 10)
                        End If
                    End If

                End If

                If NachverrGesamt_20 <> 0 Then
                    prgNachvPo = OpSummen.NachvPo20Nr
                    Dim PosData() As DataRow = OpData.Select("ObjPoNr = " & OpSummen.NachvPo20Nr)
                    If PosData.Length > 0 Then
                        prgNachvPoBez = PosData(0).Item("PoKurzBezeich")
                    End If

                    'Zefix 44541G
                    prgNachvKz = "N"
                    prgNachvBetr = NachverrGesamt_20

                    NachverrPostenZeile(BeRow, VoRow, prgNachvPo, prgNachvPoBez, prgNachvKz, prgNachvBetr, Richtwert, KatSatz, NutzFl)

                    NachverrPoPrüf(BeRow, prgNachvBetr, prgNachvPo, 20)

                    If FehlerEingetreten = False Then
                        If optEchteÄnd.Checked Then
                            PostenBetragNeu = prgNachvBetr
                            WsVoUpdatenNachverrPosten(BeRow, prgNachvPo, 20)

                        End If
                    End If

                End If

            End With

            ' Recomputed from AlteWsNeuInd in the same way before the main protocol line and
            ' posting processing.
            NeuerIndex = AlteWsNeuInd

            Richtwert = Format((NeuerIndex * 100 / LtztIndex) - 100, "0.00")

            '-> Textbausteine zuordnen, Bestellnummer an Vo-Kopf setzen, falls OP, damit Updatefunktion funktioniert.
            '-> Vorschreibungsempfänger setzen.

            HauptbefüllungProtzeileSubBn(BeRow, VoRow, LtztIndex, LtztIndexDatum, NeuerIndex, Richtwert, KatSatz, NutzFl)

            '-> Objektposten verarbeiten.
            WsPostenverarbSubBn(BeRow, VoRow, NutzFl, KatSatz, Richtwert, NeuerIndex, LtztIndex)

            ' Final shared step, given the new index and the fixed base date.
            GemeinsamerWertsTeil2(BeRow, LtztIndex, LtztIndexDatum, NeuerIndex, #12/30/1899#)

        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in AlteWertsVerarbSubBn"
            err.VbStandardFehler(ex)
        End Try

    End Sub

#End Region

#End Region

#Region " Pva-Abschaltung "


#End Region

#Region "Form1 Ereignisse"

    Private Sub chkSubBn_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSubBN.CheckedChanged
        ' Keeps the selection object in step with the check box so later processing sees whether
        ' sub-units are included.
        Auswahl.SubBn = chkSubBN.Checked
    End Sub

    Private Sub inpGueltigAbDatum_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpGueltigAbDatum.Leave
        ' An invalid entry falls back to the month and year of the month status date.
        If GültigAbDatumIsValid() = False Then
            ' Uses the same "MM.yyyy" form that Iv1DatenAusgebenSubBn prefixes with "01." to get a
            ' date.
            inpGueltigAbDatum.Text = Info.Monatsstatus.ToString("MM.yyyy")
        End If
    End Sub


#End Region


End Class
