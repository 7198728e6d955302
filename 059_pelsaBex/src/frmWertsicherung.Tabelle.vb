Imports hvwDbAccessor
Imports GlobaleProperties.HvwProperties

Partial Public Class frmWertsicherung
    Inherits quariRa.hvwStandardForm

    ' Zwischenspeicher für den EVB des Hauptmieters, bis der Hauptzinsposten derselben Einheit kommt
    Private zwEvbObjNr, zwEvbBeNr As Integer
    Private zwEvb As Decimal
    ' SAP-Export: eine Protokollzeile und ein Vorschreibungsupdate je Beziehung
    Private PobetragAltSumme, PobetragNeuSumme As Decimal
    ''' <summary>
    ''' Both flags are reset to False each time TabelleFüllen reaches a new unit, so their values
    ''' only ever describe the unit currently being processed.
    ''' </summary>
    Private PVAEinmalKz, PVAEinmalDruck As Boolean
    Private istEhbMitHmPosten As Boolean

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Opens one DbAccessor on the client database path and one on the general path, both reporting
    ''' through err. Any exception is passed to err.VbStandardFehler, and the form still finishes
    ''' loading.
    ''' </summary>
    Private Sub frmWertsicherung_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Try
            ' Set before the DbAccessor constructors receive err, so errors raised while they open
            ' are already tagged with this name.
            err.DllName = "pelsaBex"
            dbMandant = New DbAccessor(Info.HvDbPfadMand, False, err)
            dbAllg = New DbAccessor(Info.HvDbPfadAllg, False, err)
            Auswahl.init(Info)
        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>Legt die Tabellen an, die der Druck des Protokolls bindet.</summary>
    Private Sub BuildTabelle()
        ÜbergabeTabelle = NeueTabelle("Wertsicherung", "ObjBe", "ObjNr", "BeNr", "WertsichKz", "IndexArt", "letztIndex", "letztÄnderung", "TolProz",
                                      "neuIndex", "neuProz", "KatKz", "KatZins", "Nutzfl", "PoNr", "PoText", "WertsichJN", "PoArt", "BetragAlt",
                                      "EchtProz", "BetragNeu", "KZ", "klInd", "AdressName", "IstEhbPosten", "PoArtKennz")
        ÜbergabeTabelleRichtw = ÜbergabeTabelle.Clone
        ÜbergabeTabelleRichtw.TableName = "Richtwerte"
        ÜbergabeTabelleNachverr = NeueTabelle("Nachverrechnung", "ObjBe", "ObjNr", "BeNr", "PoNr", "PoText", "KZ", "Betrag", "Richtwert", "KatZins", "Nutzfl")
        ÜbergabeTabelleAnalys = NeueTabelle("Analyse", "ObjBe", "ObjNr", "BeNr", "MMJJ", "MonAnz", "Stufe", "Index", "NachvMon", "NachvGes")
        ÜbergabeTabelleObjekteAndererMonstat = NeueTabelle("AndererMonatsstatus", "ObjNr", "ObjBezeichnung", "ObjAnschrift", "ObjPlz", "ObjOrt",
                                                           "ObjHvStatusDatum", "ObjGültigBisDatum")
        ÜbergabeTabelleBeFehlerReport = NeueTabelle("Fehler", "ObjNr", "BeNr", "PoNr", "BeAnschrift", "BePlz", "BeOrt", "FehlerBeschreibung")
        BuildTempTable()
    End Sub

    ''' <summary>
    ''' Columns are added by name only, so each one gets the default column type String. Passing the
    ''' same name twice throws, and passing no names gives a table with no columns.
    ''' </summary>
    Private Shared Function NeueTabelle(ByVal name As String, ByVal ParamArray spalten() As String) As DataTable
        Dim tabelle As New DataTable(name)
        For Each spalte In spalten
            tabelle.Columns.Add(spalte)
        Next
        Return tabelle
    End Function

    ''' <summary>
    ''' Verarbeitet jede ausgewählte Zeile (eine Einheit mit einem ihrer wertgesicherten Posten) nach
    ''' ihrer Wertsicherungsvariante; bSubBn wählt die Spalten der Sub-Bestandnehmer.
    ''' </summary>
    Private Sub TabelleFüllen()
        ' Prefix for every per-post column read below. For example, the post number comes from
        ' "SubBeWsPoNr" for sub-tenants and from "BeWsPoNr" otherwise.
        Dim ws As String = If(bSubBn, "SubBeWs", "BeWs")
        ' -1 ensures the first row always counts as a change of object and of unit.
        Dim objNrAkt As Integer = -1, beNrAkt As Integer = -1
        Try
            ' The bar advances once for every row, including rows that are skipped further down.
            progBar.Maximum = BeData.Rows.Count
            progBar.Value = 0
            For Each BeRow As DataRow In BeData.Rows
                progBar.PerformStep()
                Dim objNr As Integer = BeRow("BeObjNr"), beNr As Integer = BeRow("BeBeNr")
                ' The list of locked objects is built once, on first need. If it is still Nothing
                ' afterwards, no object is skipped.
                If hvwProperties.GesperrteObjekte Is Nothing Then EinmaligErzeugen("", Info)
                If hvwProperties.GesperrteObjekte IsNot Nothing AndAlso hvwProperties.GesperrteObjekte.Contains(objNr) Then Continue For
                lblProgress.Text = "Verarbeite Wertsicherung... " & funktionen.FormatObjBeBn(objNr, beNr)
                ' Lets the label and bar repaint inside this loop; pending user input is also
                ' processed at this point.
                Application.DoEvents()

                ' ObjSelect runs only when the object number changes, so BeData must keep the rows
                ' of one object together. An object that appears again later is selected a second
                ' time.
                If objNr <> objNrAkt Then
                    objNrAkt = objNr
                    ' Resetting the unit forces a unit change even when the new object starts with
                    ' the same unit number as the last one.
                    beNrAkt = -1
                    ObjSelect(objNr)
                    ' Objekte, deren Monatsstatus nicht passt, werden nur protokolliert
                    If ObjData.Rows.Count = 0 Then ProtokolliereObjekteMitAnderemMonatsstatus(objNr)
                End If
                ' Checked on every row because ObjData keeps the result of the last ObjSelect,
                ' which may be empty for the whole object.
                If ObjData.Rows.Count = 0 Then Continue For
                If chkMitGueltigAbDatum.Checked AndAlso Not GültigAbDatumIsValidBeiObjMonStatus(objNr) Then Continue For

                If beNr <> beNrAkt Then
                    ' Einheitswechsel: Summen der vorigen Einheit in die Briefe, Vorschreibungen der neuen lesen
                    SetVoBetragWsPostenAktuellNichtWertgesichertProBe()
                    beNrAkt = beNr
                    VoSelect(BeRow)
                    EvbHauptzins = 0
                    PVAEinmalKz = False
                    PVAEinmalDruck = False
                    abbruchWegenVoDatumInVergangenheit = False
                End If
                ' Picks the Vo rows of this post. For example, post number 3 gives the filter
                ' "VoPoNr = 3". A post without a Vo row is skipped.
                Dim voRows() As DataRow = VoData.Select(If(bSubBn, "SubVoPoNr", "VoPoNr") & " = " & BeRow(ws & "PoNr"))
                If voRows.Length = 0 Then Continue For

                WsVariante = BeRow(ws & "Variante")
                WsIndexArt = BeRow(ws & "IndexArt")
                ' The main-tenant column is read under its qualified name
                ' "BeWertsDaten.BeWsPrfMon"; the sub-tenant column is read without a prefix.
                WsPrüfMon = BeRow(If(bSubBn, "SubBeWsPrfMon", "BeWertsDaten.BeWsPrfMon"))
                WsTolProz = BeRow(ws & "TlProz")
                WsBlKz = BeRow(ws & "BlKz")
                WsLtztIndMon = BeRow(ws & "LtztIndexDatum")
                Dim ltztIndex As Decimal = BeRow(ws & "LtztIndex")
                Dim katSatz As Decimal = KatsatzEntnahme(BeRow)
                ' The processing methods below set KeineWsVerarb and fehlerText, so both are
                ' cleared for every row.
                KeineWsVerarb = False
                fehlerText = ""

                ' Variant 7 and variant 9 each have their own routine, split by tenant kind. Every
                ' other variant looks up the index values first and then runs both common parts.
                Select Case WsVariante
                    Case 7
                        If bSubBn Then
                            MrgTypus7VerarbSubBn(BeRow, voRows(0), ltztIndex, WsLtztIndMon, katSatz)
                        Else
                            MrgTypus7Verarb(BeRow, voRows(0), ltztIndex, WsLtztIndMon, katSatz)
                        End If
                    Case 9
                        If bSubBn Then
                            ' 0 is only a starting value; AlteWertsVerarb replaces it with
                            ' AlteWsNeuInd.
                            AlteWertsVerarbSubBn(BeRow, voRows(0), ltztIndex, WsLtztIndMon, katSatz, 0)
                        Else
                            AlteWertsVerarb(BeRow, voRows(0), ltztIndex, WsLtztIndMon, katSatz, 0)
                        End If
                    Case Else
                        IxWertSelect()
                        GemeinsamerWertsTeil1(BeRow, voRows(0), ltztIndex, WsLtztIndMon, katSatz)
                        ' Part 2 is skipped when part 1 has flagged the post as not to be
                        ' processed.
                        If Not KeineWsVerarb Then GemeinsamerWertsTeil2(BeRow, ltztIndex, WsLtztIndMon, 0)
                End Select
                ' Only main-tenant rows produce an error line; for sub-tenants, fehlerText is not
                ' written here.
                If fehlerText <> "" And Not bSubBn Then ErstelleFehlerProtokollZeile(BeRow, voRows(0))
            Next
            ' The loop only flushes a unit when the next one begins, so the last unit is flushed
            ' here.
            SetVoBetragWsPostenAktuellNichtWertgesichertProBe()
        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in TabelleFüllen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>Ob die neue Vorschreibung weniger als 15 Tage nach heute gilt (die gesetzliche Frist ist 14 Tage).</summary>
    Private Function DifferenzTageKleiner15(ByVal datum As Date) As Boolean
        ' Counts calendar days from today. For example, today 01.03 and datum 15.03 give 14, which
        ' returns True; 16.03 gives 15, which returns False. Past dates give negative values and
        ' also return True.
        Return DateDiff(DateInterval.Day, Today, datum) < 15
    End Function

    ''' <summary>
    ''' Resets the three check flags and builds the protocol row for a sub-tenant post. Object and
    ''' unit numbers are zero-padded, so 42 becomes "00042" and 7 becomes "0007".
    ''' </summary>
    Private Sub HauptbefüllungProtzeileSubBn(BeRow As DataRow, VoRow As DataRow, LtztIndex As Decimal, LtztIndexDatum As Date,
                                             NeuerIndex As Decimal, NeuProz As Decimal, KatSatz As Decimal, NutzFl As Decimal)
        Try
            CheckBetrag = False
            CheckBetragEVB = False
            CheckBetragHMZoWS = False
            HauptBefüllung = New HauptBefüllungZeile With {.ObjNr = Format(BeRow("BeObjNr"), "00000"), .BeNr = Format(BeRow("BeBeNr"), "0000"),
                .PoNr = VoRow("SubVoPoNr"), .WertsichKz = WsVariante, .IndexArt = "" & WsIndexArt, .letztIndex = Format(LtztIndex, "#0.0"),
                .letztÄnderung = Format(LtztIndexDatum, "MM.yy"), .TolProz = Format(WsTolProz, "#0.00")}
            ' wie bei den Bestandnehmern: Variante 9 ohne neuen Index, Prozent, Kategorie und Nutzfläche, Variante 7 mit Index 0
            If WsVariante <> 9 Then
                ' For variant 7 the protocol always shows 0.0, whatever NeuerIndex is.
                HauptBefüllung.neuIndex = Format(If(WsVariante = 7, 0, NeuerIndex), "#0.0")
                ' "#0.00#" shows two or three decimals, so 3.1234 becomes "3.123" and 3.1 becomes
                ' "3.10".
                HauptBefüllung.neuProz = Format(NeuProz, "#0.00#")
                HauptBefüllung.KatKz = BeRow("BeKategorie")
                HauptBefüllung.KatZins = Format(KatSatz, "#0.00")
                HauptBefüllung.Nutzfl = Format(NutzFl, "#0.00##")
            End If
        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in HauptbefüllungProtzeileSubBn"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Protokolliert den Nachverrechnungsposten einer Mwst-Gruppe unter der Zeile des wertgesicherten
    ''' Postens (ObjBe).
    ''' </summary>
    Private Sub NachverrPostenZeile(BeRow As DataRow, VoRow As DataRow, PoNr As String, PoBez As String, Kz As String, Betrag As String,
                                    Richtwert As Decimal, KatSatz As Decimal, NutzFl As Decimal)
        ' The ObjBe key is the padded object number, the padded unit number and the unformatted
        ' post number. For example, object 42, unit 7 and post 3 give "0004200073". The
        ' Nachverrechnung post number is formatted "#00", so 5 becomes "05"; a non-numeric PoNr
        ' makes CInt throw.
        Dim objNr As String = Format(BeRow("BeObjNr"), "00000"), beNr As String = Format(BeRow("BeBeNr"), "0000")
        ÜbergabeTabelleNachverr.Rows.Add(objNr & beNr & VoRow(If(bSubBn, "SubVoPoNr", "VoPoNr")), objNr, beNr, Format(CInt(PoNr), "#00"), PoBez, Kz,
                                         Format(CDec(Betrag), "#,##0.00"), Format(Richtwert, "#0.00"), Format(KatSatz, "#0.00"), Format(NutzFl, "#0.00##"))
    End Sub

    ''' <summary>Eine Nachverrechnung braucht im Objekt einen Nachverrechnungsposten ihres Mwst-Satzes.</summary>
    Private Sub NachverrPoPrüf(BeRow As DataRow, Betrag As String, PoNr As String, MwstProz As Integer)
        ' Val yields 0 for an empty or non-numeric PoNr, so such a value counts as missing. This
        ' method only ever sets FehlerEingetreten and never clears it.
        If Val(PoNr) <> 0 Then Exit Sub
        FehlerEingetreten = True
        ' TabelleFüllen reads fehlerText after the variant routine returns, to write the error
        ' protocol row.
        fehlerText = "Objekt " & Format(BeRow("BeObjNr"), "00000") & ": kein Nachverrechnungsposten mit " & MwstProz & "% Mwst für " &
                     Format(CDec(Betrag), "#,##0.00") & " vorhanden"
    End Sub

    ''' <summary>Schreibt den Nachverrechnungsbetrag (PostenBetragNeu) als Vorschreibung des Monats.</summary>
    Private Sub WsVoUpdatenNachverrPosten(BeRow As DataRow, PoNr As String, MwstProz As Integer)
        ' The new amount must already be in PostenBetragNeu. The record runs until the last day of
        ' the month of the valid-from date.
        WsVoUpdaten(BeRow, CInt(PoNr), MwstProz, funktionen.dhLastDayinMonth(GetGültigAbDatum()))
    End Sub

    ''' <summary>
    ''' Variant 9 works in this order. It checks the entered index month, reads the index months
    ''' since the last change, runs common part 1, and totals the Nachverrechnung per VAT rate. It
    ''' then logs and optionally writes one Nachverrechnung post per rate, and finally writes the
    ''' main protocol row and the post.
    ''' </summary>
    Private Sub AlteWertsVerarb(ByVal BeRow As DataRow, ByVal VoRow As DataRow, ByVal LtztIndex As Decimal, ByVal LtztIndexDatum As Date, ByVal KatSatz As Decimal, ByVal NeuerIndex As Decimal)
        Try
            Dim ulbuAlt As Date
            ' The input holds month and year, and the "1." prefix makes it the first of that
            ' month. For example, "03.2021" gives 01.03.2021. Unparsable text throws and is
            ' reported by the handler below.
            ulbuAlt = DateValue("1." & inpNeuIndexDatum.Text)
            ' An entered month on or before the post's last index month is reported and the post
            ' is left unprocessed.
            If ulbuAlt <= WsLtztIndMon Then
                MsgBox("Obj: " & BeRow.Item("BeObjNr") & _
                            " , Be: " & BeRow.Item("BeBeNr") & _
                        ", Po: " & VoRow.Item("VoPoNr") & vbCrLf & _
                          "Index aus Monat = " & ulbuAlt & " , PO letzter Index = " & WsLtztIndMon & vbCrLf & _
                          "Der eingegebene ""Index aus Monat"" entspricht dem ""PO letzter Index"" oder ist kleiner!" & vbCrLf & _
                          "Dieser Posten wird nicht verarbeitet!", MsgBoxStyle.Information)
                Exit Sub ' es wird für den posten kein ulbu berechnet
            End If
            AlteWsNeuInd = 0
            ' DateSerial rolls over. For example, 31.01.2021 gives DateSerial(2021, 2, 31), which
            ' is 03.03.2021, and a December date moves into January of the next year.
            Dim datNeuIndexDatum As Date = DateSerial(Year(LtztIndexDatum), Month(LtztIndexDatum) + 1, LtztIndexDatum.Day)
            Dim IXNachvTable As DataTable
            IXNachvTable = IXNachvSelect(datNeuIndexDatum, ulbuAlt)
            Dim indexZeile As DataRow
            Dim ixVonRech As Decimal = LtztIndex
            ' Stops at the first index month after which NachverrBeginnDatum lies later than
            ' 30.12.1899.
            For Each indexZeile In IXNachvTable.Rows
                IXMonatNachverrVerarb(True, BeRow, indexZeile, ixVonRech)
                If NachverrBeginnDatum > DateValue("30.12.1899") Or _
                   NachverrBeginnDatum > DateValue("30.12.1899") Then
                    Exit For
                End If
            Next
            StufenAnz = 0
            vorigeStufenAnz = 0
            GemeinsamerWertsTeil1(BeRow, VoRow, LtztIndex, LtztIndexDatum, KatSatz)
            ' After either early exit, no Nachverrechnung, protocol row or post update is made for
            ' this post.
            If KeineWsVerarb Then
                Exit Sub
            End If
            If abbruchWegenVoDatumInVergangenheit Then
                Exit Sub
            End If
            ' The three NachverrGesamt totals tested below are read only after this call.
            NachverrVerarb(BeRow, VoRow, LtztIndex, ulbuAlt, IXNachvTable)
            Dim prgNachvPo, prgNachvPoBez, prgNachvKz, prgNachvBetr As String
            prgNachvPo = ""
            prgNachvPoBez = ""
            prgNachvKz = ""
            prgNachvBetr = ""
            NeuerIndex = AlteWsNeuInd
            ' Percentage change of the index. For example, new 110 and last 100 give 10.00. A last
            ' index of 0 throws, and the handler below reports it.
            Dim Richtwert As Decimal = Format((NeuerIndex * 100 / LtztIndex) - 100, "0.00")
            Dim NutzFl As Decimal = NutzflEntnahme(BeRow)
            With OpSuche
                ' Each VAT group (0, 10 and 20 percent, marked "0", "I" and "N") is handled the
                ' same way. The group is always logged, and its post must exist. The Vo is written
                ' only when no error has been flagged and real changes are selected. If the post
                ' row is not found, prgNachvPoBez keeps the text of an earlier group, or stays
                ' empty.
                If NachverrGesamt_00 <> 0 Then
                    prgNachvPo = OpSummen.NachvPo00Nr
                    Dim PosData() As DataRow = OpData.Select("ObjPoNr = " & OpSummen.NachvPo00Nr)
                    If PosData.Length > 0 Then
                        prgNachvPoBez = PosData(0).Item("PoKurzBezeich")
                    End If
                    prgNachvKz = "0"
                    prgNachvBetr = NachverrGesamt_00
                    NachverrPostenZeile(BeRow, VoRow, prgNachvPo, prgNachvPoBez, prgNachvKz, prgNachvBetr, Richtwert, KatSatz, NutzFl)
                    NachverrPoPrüf(BeRow, prgNachvBetr, prgNachvPo, 0)
                    If FehlerEingetreten = False Then
                        ' Without real changes selected, the run only fills the protocol tables.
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
            NeuerIndex = AlteWsNeuInd
            ' Richtwert is recomputed from AlteWsNeuInd after the Nachverrechnung blocks, before
            ' the main protocol row is built.
            Richtwert = Format((NeuerIndex * 100 / LtztIndex) - 100, "0.00")
            HauptbefüllungProtzeile(BeRow, VoRow, LtztIndex, LtztIndexDatum, NeuerIndex, Richtwert, KatSatz, NutzFl)
            WsPostenverarb(BeRow, VoRow, NutzFl, KatSatz, Richtwert, NeuerIndex, LtztIndex)
            ' Part 2 receives 30.12.1899 as its date argument here.
            GemeinsamerWertsTeil2(BeRow, LtztIndex, LtztIndexDatum, NeuerIndex, #12/30/1899#)
        Catch ex As Exception
            err.ProgrammName = "frmWertsicherung, in AlteWertsVerarb"
            err.VbStandardFehler(ex)
        End Try
    End Sub

End Class
