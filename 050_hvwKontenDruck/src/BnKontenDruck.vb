' Builds the tenant account statements behind the "Kontoauszug BN" List & Label template from the
' booking table BestandnehmerBuchungen. FülleLlTabelle walks the Stammdaten rows, loads each
' account's bookings in date order and fills one header row per account plus detail rows split
' into a Schilling table, a Euro table and a transition table, all linked by a shared DruckIndex.
' While rows are read, the running balance and the charge and payment totals build up in a
' BnKontenSatz. Balances before PeriodenBeginn collapse into a carried-forward line, and the first
' booking after 31.12.2001 triggers the Schilling-to-Euro switch. The filled tables are then bound
' to List & Label for preview, designer or per-account PDF export, and accounts flagged for e-mail
' are logged for mail dispatch.
Imports System.Windows.Forms
Imports hvwDbAccessor

Public Class BnKontenDruck : Inherits KontenDruckVorlage

    ''' <summary>
    ''' Detail tables per account: Euro rows, Schilling rows, and the three transition rows written
    ''' at the currency switch; _llTables holds them with ÜbergabeTabelle for data binding.
    ''' </summary>
    Private _llVoTabelle, _llVoTabelleATS, _llVoTabelleZwischen As DataTable
    Private _llTables As DataSet

    ''' <summary>
    ''' Set by ErstelleMailversandTable; while False, a PDF export writes no mail dispatch log
    ''' entry.
    ''' </summary>
    Private _istMailversandMöglich As Boolean

    Private _ausstellDatum As Date
    Private _korrekturenAusgeben As Boolean
    ''' <summary>
    ''' When True, PeriodenBeginn is moved for each account to the date its balance last reached
    ''' zero.
    ''' </summary>
    Private _bewegungenAbLetztemNullsaldo As Boolean

    Public Property AusstellDatum As Date
        Get
            Return _ausstellDatum
        End Get
        Set(value As Date)
            _ausstellDatum = value
        End Set
    End Property

    Public Property KorrekturenAusgeben As Boolean
        Get
            Return _korrekturenAusgeben
        End Get
        Set(value As Boolean)
            _korrekturenAusgeben = value
        End Set
    End Property

    Public Property BewegungenAbLetztemNullsaldo As Boolean
        Get
            Return _bewegungenAbLetztemNullsaldo
        End Get
        Set(value As Boolean)
            _bewegungenAbLetztemNullsaldo = value
        End Set
    End Property

    ''' <summary>
    ''' ErstelleLlDataSet adds the four table fields as they are when it runs, so they must already
    ''' exist by then or the DataSet is built without them.
    ''' </summary>
    Public Sub New(info As hvwZwInfo.hvwZwInfo, periodenBeginn As Date, periodenEnde As Date)
        MyBase.New(info, periodenBeginn, periodenEnde)
        AusstellDatum = Today
        ErstelleLlDataSet()
        IntArt = 3
    End Sub

    Public Overrides Sub Auswahlhilfe()
    End Sub

    ''' <summary>
    ''' Each column is added untyped, so every value is stored as a string; amounts are formatted
    ''' before they are written.
    ''' </summary>
    Private Sub AddColumnsLlTable(llTable As DataTable, spalten As String())
        For Each spalte In spalten
            llTable.Columns.Add(spalte)
        Next
    End Sub

    ''' <summary>
    ''' The DataTable names are the names the template sees; all four tables carry DruckIndex, which
    ''' ErstelleLlDataBinding relates from the header table to each detail table.
    ''' </summary>
    Public Overrides Sub ErstelleLlTabellen()
        ÜbergabeTabelle = New DataTable("BnDaten")
        Dim headerSpalten As String() = {"DruckIndex", "BeArt", "Anrede", "Name", "Anschrift", "BeAnschrift",
                                        "PlzOrt", "EDVNr", "DVR", "ObjektText", "SummeVorschreibungen",
                                        "SummeZahlungen", "NachlaufText", "BetreffZeile1", "Zahlungsref"}
        AddColumnsLlTable(ÜbergabeTabelle, headerSpalten)

        _llVoTabelle = New DataTable("VoDatenEUR")
        Dim datenSpalten = {"DruckIndex", "Datum", "Beleg", "JournalNr", "Text", "Vorschreibung", "Zahlung", "Saldo", "ATSKZ"}
        AddColumnsLlTable(_llVoTabelle, datenSpalten)

        _llVoTabelleATS = New DataTable("VoDaten")
        AddColumnsLlTable(_llVoTabelleATS, datenSpalten)

        _llVoTabelleZwischen = New DataTable("ZwischenTabelle")
        AddColumnsLlTable(_llVoTabelleZwischen, datenSpalten)
    End Sub

    ''' <summary>
    ''' For each selected account: optionally move the period start, load bookings up to
    ''' PeriodenEnde, fill header and detail rows, and export a PDF if requested. Any exception ends
    ''' the whole loop with a message box.
    ''' </summary>
    Public Overrides Sub FülleLlTabelle()

        Dim druckIndex As Integer
        Try
            druckIndex = 0
            InitializePrintDialog()

            For Each _beRow As DataRow In Stammdaten.Rows
                Dim _objNr = CInt(_beRow("BnObjNr"))
                Dim _beNr = CInt(_beRow("BnBeNr"))
                Dim _bnNr = CInt(_beRow("BnBnNr"))

                ' PeriodenBeginn is a shared property, so the value set here stays in place for
                ' later accounts and for the PDF file name until another account overwrites it.
                If _bewegungenAbLetztemNullsaldo Then
                    PeriodenBeginn = GetLetztenNullsaldo(_beRow)
                End If
                ' Period end is the only date limit in the query; bookings before PeriodenBeginn
                ' are still loaded so VerarbeiteBuchungen can sum them into the carried-forward
                ' balance.
                Dim whereParameter As String = "BbObjNr = " & _objNr & " AND BbBeNr = " & _beNr & " AND BbBnNr = " & _bnNr &
                                               " AND " &
                                               " BbDatum " & " <= DATEVALUE('" & PeriodenEnde & "')"
                Dim buchungsDaten As DataTable = GetBuchungsDaten(_beRow, whereParameter)

                ' Nothing means either no rows or a failed query; either way the account gets no
                ' print rows and no DruckIndex.
                If buchungsDaten Is Nothing Then
                    _info.NotifyService.ShowBalloonTip(5000, "Hinweis",
                                                       "Konto " & _allgFunktionen.FormatObjBeBn(_objNr, _beNr, _bnNr, "-", 0) & " enthält innerhalb der ausgewählten Zahlungsperiode (bis " & PeriodenEnde & ") keine Bewegungen",
                                                       ToolTipIcon.Warning)
                Else
                    VerarbeiteBuchungen(druckIndex, buchungsDaten, _beRow)
                    If Me.isToExportAsPdf Then ExportiereAlsPdf(_beRow, druckIndex)
                    ' The index only advances for accounts with bookings, so the values stay
                    ' gapless (0, 1, 2, …) and match header and detail rows one to one.
                    druckIndex += 1
                End If
            Next
        Catch ex As Exception
            MsgBox(ex.Message)
        Finally
            ' Runs after success or failure, so the preview dialog is released once the loop ends.
            If _druckVorschau IsNot Nothing Then _druckVorschau.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Relies on bookings being sorted by date. Older bookings only build up sums, the first
    ''' in-period booking is preceded by a carried-forward line, and each later booking becomes a
    ''' detail row in the Schilling or Euro table by its date.
    ''' </summary>
    Private Sub VerarbeiteBuchungen(druckIndex As Integer, buchungsDaten As DataTable, bestandnehmer As DataRow)
        Dim bnKontenSatz As New BnKontenSatz(druckIndex)
        Dim isErsteBuchung As Boolean = True
        Dim isErsteBuchungNachVorjahren As Boolean = True

        For Each buchung As DataRow In buchungsDaten.Rows
            With buchung
                ' The switch to Euro fires once, before the first booking dated after 2001. The
                ' Schilling amounts summed so far are converted, so later Euro amounts build on a
                ' Euro balance.
                If isErsteBuchung And (.Item("BbDatum") > DateValue("31.12.2001")) Then
                    isErsteBuchung = False
                    StelleVonSchillingAufEuroUm(bnKontenSatz)
                End If

                ' Bookings dated exactly on PeriodenBeginn count as in-period, so with
                ' BewegungenAbLetztemNullsaldo the booking that closed the balance is shown.
                If .Item("BbDatum") < PeriodenBeginn Then
                    SummiereBeträgeAusVorjahren(bnKontenSatz, .Item("BbSh"), .Item("BbBetrag"))
                Else
                    ' True when any earlier-period total is non-zero; only then is a
                    ' carried-forward line written, and only before the first in-period booking.
                    Dim istNullsaldoInVorjahren = Not (bnKontenSatz.SummeVorjahre = 0 And
                                                       bnKontenSatz.SummeVorjahreS = 0 And
                                                       bnKontenSatz.SummeVorjahreH = 0)
                    If isErsteBuchungNachVorjahren And istNullsaldoInVorjahren Then
                        ' The carried-forward line goes into the table of the currency the first
                        ' in-period booking belongs to, so it heads that section of the statement.
                        If .Item("BbDatum") <= New Date(2001, 12, 31) Then
                            VerarbeiteVorjahresSummen(bnKontenSatz, _llVoTabelleATS)
                        Else
                            VerarbeiteVorjahresSummen(bnKontenSatz, _llVoTabelle)
                        End If
                        isErsteBuchungNachVorjahren = False
                    End If

                    If .Item("BbDatum") <= New Date(2001, 12, 31) Then
                        VerarbeiteEinzelbuchung(bnKontenSatz, buchung, _llVoTabelleATS)
                    Else
                        VerarbeiteEinzelbuchung(bnKontenSatz, buchung, _llVoTabelle)
                    End If
                End If
            End With
        Next
        ' Written after all bookings so the header receives the final totals.
        AddDruckBeRow(bnKontenSatz, bestandnehmer)
    End Sub

    ''' <summary>
    ''' Sign rule used throughout: S (charge) lowers the balance, anything else (payment) raises it.
    ''' Example: S 100 then H 40 gives MonatsSaldo -60, SummeVorjahreS -100, SummeVorjahreH 40.
    ''' </summary>
    Private Sub SummiereBeträgeAusVorjahren(bnKontenSatz As BnKontenSatz, sollHaben As String, betrag As Decimal)
        If sollHaben = "S" Then
            bnKontenSatz.MonatsSaldo -= betrag
            bnKontenSatz.SummeVorjahre -= betrag
            bnKontenSatz.SummeVorjahreS -= betrag
        Else
            bnKontenSatz.MonatsSaldo += betrag
            bnKontenSatz.SummeVorjahre += betrag
            bnKontenSatz.SummeVorjahreH += betrag
        End If
    End Sub

    Private Sub VerarbeiteEinzelbuchung(bnKontenSatz As BnKontenSatz, buchung As DataRow, voTable As DataTable)
        Dim datenRow As DataRow
        Dim ausgabeZeile As String

        With buchung
            datenRow = voTable.NewRow
            datenRow.Item("DruckIndex") = bnKontenSatz.DruckIndex
            ' Each row shows its amount in exactly one of Vorschreibung or Zahlung and leaves the
            ' other empty, while Saldo shows the running balance after this booking.
            If .Item("BbSh") = "S" Then
                bnKontenSatz.MonatsSaldo -= .Item("BbBetrag")
                bnKontenSatz.SummeVorschrAktuellesJahr += .Item("BbBetrag")
                datenRow.Item("Vorschreibung") = Format(.Item("BbBetrag"), "##0.00")
                datenRow.Item("Zahlung") = ""
            Else
                bnKontenSatz.MonatsSaldo += .Item("BbBetrag")
                bnKontenSatz.SummeZahlungAktuellesJahr += .Item("BbBetrag")
                datenRow.Item("Vorschreibung") = ""
                datenRow.Item("Zahlung") = Format(.Item("BbBetrag"), "##0.00")
            End If
            datenRow.Item("Saldo") = Format(bnKontenSatz.MonatsSaldo, "##0.00")
            datenRow.Item("Datum") = Format(.Item("BbDatum"), "dd.MM.yy")
            datenRow.Item("Beleg") = .Item("BbBelegNr")
            datenRow.Item("JournalNr") = .Item("BbJournalNr")

            ' The two text fields are right-trimmed and joined with a space; if only BbText2 is
            ' present the text starts with that space.
            ausgabeZeile = ""
            If Not IsDBNull(.Item("BbText1")) Then
                ausgabeZeile = ausgabeZeile & RTrim(.Item("BbText1"))
            End If
            If Not IsDBNull(.Item("BbText2")) Then
                ausgabeZeile = ausgabeZeile & " " & RTrim(.Item("BBText2"))
            End If

            datenRow.Item("Text") = ausgabeZeile
            voTable.Rows.Add(datenRow)
        End With
    End Sub

    ''' <summary>
    ''' Writes the single "Saldovortrag" row for an account. The charge sum is stored negative, so
    ''' it is negated for display. Example: S 100, H 40 before the period shows Vorschreibung
    ''' 100.00, Zahlung 40.00, Saldo -60.00.
    ''' </summary>
    Private Sub VerarbeiteVorjahresSummen(bnKontenSatz As BnKontenSatz, voLlTable As DataTable)
        Dim ausgabeZeile As String
        Dim absolutBetrag As Decimal
        Dim summe, summeH As String
        Dim summeS As Decimal

        If bnKontenSatz.SummeVorjahre < 1 Then
            absolutBetrag = -bnKontenSatz.SummeVorjahre
        Else
            absolutBetrag = bnKontenSatz.SummeVorjahre
        End If

        summeS = -bnKontenSatz.SummeVorjahreS

        summe = Format(summeS, "##0.00")
        summeH = Format(bnKontenSatz.SummeVorjahreH, "##0.00")
        Dim Saldo As String = Format(bnKontenSatz.MonatsSaldo, "##0.00")

        ' The carried-forward amounts are folded into the current totals, so the header's
        ' SummeVorschreibungen and SummeZahlungen include the earlier periods.
        bnKontenSatz.SummeVorschrAktuellesJahr += summeS
        bnKontenSatz.SummeZahlungAktuellesJahr += bnKontenSatz.SummeVorjahreH
        ausgabeZeile = "Saldovortrag"

        Dim datenRow = voLlTable.NewRow()
        datenRow.Item("DruckIndex") = bnKontenSatz.DruckIndex
        datenRow.Item("Datum") = ""
        datenRow.Item("Beleg") = ""
        datenRow.Item("JournalNr") = ""
        datenRow.Item("Text") = ausgabeZeile
        datenRow.Item("Vorschreibung") = summe
        datenRow.Item("Zahlung") = summeH
        datenRow.Item("Saldo") = Saldo
        datenRow.Item("ATSKZ") = 1 ' bedeutet in Schilling (damit später im Template die Überschrift "Euro" dazwischen gerissen werden kann)

        voLlTable.Rows.Add(datenRow)
    End Sub

    ''' <summary>
    ''' Picks the amounts to show at the switch: the current-period totals, or the earlier-period
    ''' totals if no current-period booking exists yet. Writes an ATS line, converts, then writes a
    ''' Euro line, plus a third line if the account already has Schilling detail rows.
    ''' </summary>
    Private Sub StelleVonSchillingAufEuroUm(bnKontenSatz As BnKontenSatz)
        'Addiere Vorjahressummen/Mai1999 Komm Ue 22, Zusammen- bzw Aufzählung auf Monatsbeträge , das gleiche auch bei Haben
        bnKontenSatz.SollUeb = IIf((bnKontenSatz.SummeVorschrAktuellesJahr = 0) And (bnKontenSatz.SummeZahlungAktuellesJahr = 0), bnKontenSatz.SummeVorjahreS * (-1), bnKontenSatz.SummeVorschrAktuellesJahr)
        bnKontenSatz.HabenUeb = IIf((bnKontenSatz.SummeZahlungAktuellesJahr = 0) And (bnKontenSatz.SummeVorschrAktuellesJahr = 0), bnKontenSatz.SummeVorjahreH, bnKontenSatz.SummeZahlungAktuellesJahr)

        ' With nothing to carry over, no transition rows are written and no conversion takes
        ' place.
        If (bnKontenSatz.SollUeb = 0 And bnKontenSatz.HabenUeb = 0) Then Exit Sub

        ' ATSKZ 0 marks the Schilling line; the following lines carry 1.
        AddDruckVoZwischenRow(bnKontenSatz, "ATS-Stand per 31.12.2001", 0)

        WandleInEuroUm(bnKontenSatz)
        AddDruckVoZwischenRow(bnKontenSatz, "EURO-Stand per 1.1.2002", 1)

        ' DruckIndex is stored as a string column, hence the quoted value in the filter.
        If _llVoTabelleATS.Select("DruckIndex = '" & bnKontenSatz.DruckIndex.ToString & "'").Length = 0 Then Exit Sub

        AddDruckVoZwischenRow(bnKontenSatz, "Saldovotrag ATS", 1)
    End Sub

    ''' <summary>
    ''' Divides balance and transition amounts by 13.7603, e.g. a balance of -137.603 becomes
    ''' -10.00. Only the total group that fed SollUeb/HabenUeb is converted, matching the choice
    ''' made in StelleVonSchillingAufEuroUm.
    ''' </summary>
    Private Sub WandleInEuroUm(bnKontenSatz As BnKontenSatz)
        bnKontenSatz.MonatsSaldo = bnKontenSatz.MonatsSaldo / 13.7603
        bnKontenSatz.SollUeb = bnKontenSatz.SollUeb / 13.7603
        bnKontenSatz.HabenUeb = bnKontenSatz.HabenUeb / 13.7603

        If bnKontenSatz.SummeZahlungAktuellesJahr = 0 And bnKontenSatz.SummeVorschrAktuellesJahr = 0 Then
            bnKontenSatz.SummeVorjahreH = bnKontenSatz.SummeVorjahreH / 13.7603
            bnKontenSatz.SummeVorjahreS = bnKontenSatz.SummeVorjahreS / 13.7603
        Else
            bnKontenSatz.SummeVorschrAktuellesJahr = bnKontenSatz.SummeVorschrAktuellesJahr / 13.7603
            bnKontenSatz.SummeZahlungAktuellesJahr = bnKontenSatz.SummeZahlungAktuellesJahr / 13.7603
        End If
    End Sub

    ''' <summary>
    ''' Every transition row uses the current SollUeb, HabenUeb and MonatsSaldo, so values depend on
    ''' whether WandleInEuroUm has run yet.
    ''' </summary>
    Private Function AddDruckVoZwischenRow(bnKontenSatz As BnKontenSatz, ausgabeZeile As String, atsKz As Integer) As DataRow
        Dim datenRow = _llVoTabelleZwischen.NewRow
        datenRow.Item("DruckIndex") = bnKontenSatz.DruckIndex
        datenRow.Item("Datum") = ""
        datenRow.Item("Beleg") = ""
        datenRow.Item("JournalNr") = ""
        datenRow.Item("Text") = ausgabeZeile
        datenRow.Item("Vorschreibung") = Format(bnKontenSatz.SollUeb, "##0.00")
        datenRow.Item("Zahlung") = Format(bnKontenSatz.HabenUeb, "##0.00")
        datenRow.Item("Saldo") = Format(bnKontenSatz.MonatsSaldo, "##0.00")
        datenRow.Item("ATSKZ") = atsKz
        _llVoTabelleZwischen.Rows.Add(datenRow)
        Return datenRow
    End Function

    ''' <summary>
    ''' Reads all of the account's bookings in date order, with no date limit, and returns the date
    ''' of the last booking after which the summed S and H amounts were equal. Example: S 100 on
    ''' 1.3., H 100 on 5.3., S 50 on 1.4. returns 5.3.
    ''' </summary>
    Private Function GetLetztenNullsaldo(bestandnehmer As DataRow) As Date
        ' Fallback when the account has no bookings or its balance never reached zero; it lies
        ' before any normal booking date, so all bookings stay in-period.
        Dim letzterNullsaldo As Date = "1.1.1900"
        Dim summeSoll, summeHaben As Decimal

        Dim whereParameter As String = "BbObjNr = " & bestandnehmer.Item("BnObjNr") &
                                  " AND BbBeNr = " & bestandnehmer.Item("BnBeNr") &
                                  " AND BbBnNr = " & bestandnehmer.Item("BnBnNr")

        Dim buchungsDaten As DataTable = GetBuchungsDaten(bestandnehmer, whereParameter)

        If buchungsDaten Is Nothing Then
            Return letzterNullsaldo
        End If

        For Each buchungsRow As DataRow In buchungsDaten.Rows
            With buchungsRow
                If .Item("BbSH") = "S" Then
                    summeSoll += .Item("BbBetrag")
                Else
                    summeHaben += .Item("BbBetrag")
                End If
                ' Checked after each booking, so a later zero balance replaces an earlier one.
                If summeHaben = summeSoll Then
                    letzterNullsaldo = .Item("BbDatum")
                End If
            End With
        Next

        Return letzterNullsaldo
    End Function

    ''' <summary>
    ''' Shared query for FülleLlTabelle and GetLetztenNullsaldo. The ORDER BY puts bookings in the
    ''' date order both callers rely on. Errors are shown and turned into Nothing, like an empty
    ''' result.
    ''' </summary>
    Private Function GetBuchungsDaten(beRow As DataRow, whereParameter As String) As DataTable
        Try
            ' Unless KorrekturenAusgeben is set, KorrekturKzFilter is appended to the caller's
            ' condition, so it also affects zero-balance detection.
            If Not _korrekturenAusgeben Then
                whereParameter = whereParameter & KorrekturKzFilter
            End If

            Using dbBBAccessor As New hvwDBCon.hvwDBConNET()
                Dim buchungsDaten As DataTable = dbBBAccessor.abfrageAusführen(
                    "SELECT * " &
                    "FROM BestandnehmerBuchungen " &
                    "WHERE " & whereParameter &
                    " ORDER BY BBObjNr, BbBeNr, BbBnNr, BbDatum, BbBelegNr, BbNr ")

                If buchungsDaten.Rows.Count = 0 Then
                    Return Nothing
                End If
                Return buchungsDaten
            End Using

        Catch ex As Exception
            MsgBox(ex.Message)
            Return Nothing
        End Try

    End Function

    ''' <summary>
    ''' Fills the header row for one account; its DruckIndex must equal the one used for the
    ''' account's detail rows so the relations in ErstelleLlDataBinding find them.
    ''' </summary>
    Private Sub AddDruckBeRow(bnKontenSatz As BnKontenSatz, BeRow As DataRow)
        Dim druckBeRow As DataRow = ÜbergabeTabelle.NewRow()
        druckBeRow.Item("DruckIndex") = bnKontenSatz.DruckIndex
        druckBeRow.Item("BeArt") = SetBestandseinheitsArt(BeRow.Item("BeArt"))
        SetBestandnehmerInfos(druckBeRow, BeRow)
        druckBeRow.Item("EDVNr") = _allgFunktionen.FormatObjBeBn(BeRow.Item("BnObjNr"), BeRow.Item("BnBeNr"), BeRow.Item("BnBnNr"), " ", 0)
        druckBeRow.Item("DVR") = GetMandantenDvrNummer()
        druckBeRow.Item("ObjektText") = _druckText.DruckText(BeRow.Item("BnObjNr"), False)
        druckBeRow.Item("NachlaufText") = ""
        ' These totals already include any carried-forward amounts added by
        ' VerarbeiteVorjahresSummen.
        druckBeRow.Item("SummeVorschreibungen") = bnKontenSatz.SummeVorschrAktuellesJahr
        druckBeRow.Item("SummeZahlungen") = bnKontenSatz.SummeZahlungAktuellesJahr
        druckBeRow.Item("Zahlungsref") = ""

        ÜbergabeTabelle.Rows.Add(druckBeRow)
    End Sub

    ''' <summary>
    ''' Name and postal fields use the dispatch address VersAdrNr when set, otherwise AdrNr;
    ''' BeAnschrift always uses AdrNr.
    ''' </summary>
    Private Sub SetBestandnehmerInfos(druckBeRow As DataRow, dbBeRow As DataRow)

        Dim adrNr = CInt(dbBeRow.Item("AdrNr"))
        If Not dbBeRow.IsNull("VersAdrNr") Then
            adrNr = CInt(dbBeRow.Item("VersAdrNr"))
        End If
        druckBeRow.Item("Anrede") = _allgFunktionen.AnredeBildenAdrNr(_info, adrNr, False)
        druckBeRow.Item("Name") = _allgFunktionen.getAdressName(adrNr, _info, True, False, False)
        druckBeRow.Item("Anschrift") = _allgFunktionen.getAnschriftOhnePlzOrt(adrNr, _info, False)
        druckBeRow.Item("PlzOrt") = _allgFunktionen.getAnschriftPLZ(adrNr, _info) & " " & _allgFunktionen.getAnschriftOrt(adrNr, _info)
        druckBeRow.Item("BeAnschrift") = _allgFunktionen.getAnschriftEinzeilig(dbBeRow.Item("AdrNr"), _info, False)
    End Sub

    ''' <summary>
    ''' Maps the unit type code to its display label; codes 3 and 7 both give "Abstellplatz", and
    ''' unknown codes give an empty string.
    ''' </summary>
    Private Function SetBestandseinheitsArt(beArt As Integer) As String
        Select Case beArt
            Case 0
                Return "Wohnung"
            Case 1
                Return "Lokal"
            Case 2
                Return "Garage"
            Case 3
                Return "Abstellplatz"
            Case 4
                Return "Sonstige Einheit"
            Case 5
                Return "Startwohnung"
            Case 6
                Return "Wohnplatz"
            Case 7
                Return "Abstellplatz"
            Case 8
                Return "Büro"
            Case 9
                Return "Ordination"
            Case Else
                Return ""
        End Select
    End Function

    ''' <summary>
    ''' Exports one PDF per account right after its rows are filled; uses the base class's PDF copy
    ''' of the tables, filtered to this DruckIndex.
    ''' </summary>
    Public Overrides Sub ExportiereAlsPdf(stammdatenRow As DataRow, druckIndex As Integer)

        Dim tables As DataSet = ErstelleLlTabellenForPdf(_llTables)
        Dim pdfDateiname As String = ""
        Dim whereFilter As String = "DruckIndex = '" & druckIndex.ToString & "'"
        ' No header row means the account produced no print data, so no file is written.
        Dim objRows As DataRow() = ÜbergabeTabelle.Select(whereFilter, "")

        If objRows.Length = 0 Then
            Exit Sub
        End If

        For druckBeIndex As Integer = 0 To objRows.Length - 1
            ImportiereDatenForPdfTables(_llTables, tables, "DruckIndex = '" & druckIndex.ToString & "'", "")

            ' File name from the account number with spaces as dashes and the period as months,
            ' e.g. "Kontoauszug_1-2-3_01_2023-12_2023.pdf".
            pdfDateiname = "Kontoauszug_" & objRows(0).Item("EDVNr").ToString().Replace(" ", "-") & "_" & Format(PeriodenBeginn, "MM_yyyy") & "-" & Format(PeriodenEnde, "MM_yyyy") & ".pdf"
        Next

        ' Exits when the import left nothing in the base class's PDF header table.
        If Me.PDFÜbergabeTabelle.Rows.Count = 0 Then Exit Sub

        Me.ErstelleSharedLlVariablen()
        Me.ErstelleLlDataBinding(tables)
        _info.ListLabel.AutoProjectFile = _info.HvDbPfadTemplate & "\Templates\Kontoauszug BN.lst"

        _druckVorschau.ObjNr = stammdatenRow.Item("BnObjNr")
        _druckVorschau.BeNr = stammdatenRow.Item("BnBeNr")
        _druckVorschau.BnNr = stammdatenRow.Item("BnBnNr")
        _druckVorschau.DirectPDF(pdfDateiname, False)

        If _istMailversandMöglich Then
            LoggeDatenFürMailversand(stammdatenRow, druckIndex, pdfDateiname)
        End If
    End Sub

    ''' <summary>
    ''' Records the generated PDF in the mail dispatch table with its page count.
    ''' </summary>
    Private Sub LoggeDatenFürMailversand(beRow As DataRow, druckIndex As Integer, pdfDateiName As String)

        ' One page is assumed when the PDF is not found at the document path.
        Dim anzahlSeiten As Integer = 1
        Dim dokuPfad As String = _druckVorschau.SetDokuPfad(pdfDateiName, False, True) & pdfDateiName
        If (IO.File.Exists(dokuPfad)) Then
            anzahlSeiten = _druckVorschau.CountPdfPages(dokuPfad)
        End If

        'Mail Versand Table
        Dim neuerBebewOb As New quariRa.clsMailversandTabelle.BnObjekt
        neuerBebewOb.ObjNr = CInt(beRow.Item("BnObjNr"))
        neuerBebewOb.BeNr = CInt(beRow.Item("BnBeNr"))
        neuerBebewOb.BnNr = CInt(beRow.Item("BnBnNr"))
        neuerBebewOb.AdrNr = CInt(beRow.Item("AdrNr"))
        neuerBebewOb.Name = _allgFunktionen.getAdressName(neuerBebewOb.AdrNr, _info, True, False, False)
        ' A missing e-mail flag counts as no e-mail dispatch.
        neuerBebewOb.MailVersand = IIf(IsDBNull(beRow.Item("BnEmailVersandJN")), False, beRow.Item("BnEmailVersandJN"))

        If MailversandTable IsNot Nothing Then
            MailversandTable.ProtokolliereDruck(neuerBebewOb, pdfDateiName, druckIndex, anzahlSeiten, -1)
        End If
    End Sub

    ''' <summary>
    ''' Configures the preview dialog with the period, the storage option and the "Kontoauszug"
    ''' label before init.
    ''' </summary>
    Public Overrides Sub ErstelleDruckVorschau()
        _druckVorschau = New quariRa.hvwPrintDialog With {
            .intArt = 3,
            .AuswertAbDatum = Me.PeriodenBeginn,
            .AuswertBisDatum = Me.PeriodenEnde,
            .bInDokuSpeichern = Me.isToStoreInDokuverwaltung,
            .DruckÜbergabeText = "Kontoauszug"
        }

        _druckVorschau.init(_info, Nothing, "1", "1", "1", "1", "1", "1")
    End Sub

    Public Overrides Sub ErstelleListLabelInstanz()
        Me.ErstelleSharedLlVariablen()
        ErstelleLlDataBinding(_llTables)
        _info.ListLabel.AutoProjectFile = _info.HvDbPfadTemplate & "\Templates\Kontoauszug BN.lst"
    End Sub

    Protected Overrides Sub ErstelleSharedLlVariablen()
        MyBase.ErstelleSharedLlVariablen()
        _info.ListLabel.Variables.Add("ListenDatum", AusstellDatum)
    End Sub

    ''' <summary>
    ''' Table order sets the indices used in ErstelleLlDataBinding: 0 header, 1 Euro, 2 Schilling, 3
    ''' transition.
    ''' </summary>
    Private Sub ErstelleLlDataSet()
        _llTables = New DataSet

        _llTables.Tables.AddRange(New DataTable() {ÜbergabeTabelle, _llVoTabelle, _llVoTabelleATS, _llVoTabelleZwischen})
    End Sub

    ''' <summary>
    ''' Links the header table to each detail table by DruckIndex so the template can print each
    ''' account's detail rows beneath its header; tables are addressed by position.
    ''' </summary>
    Private Sub ErstelleLlDataBinding(tables As DataSet)
        tables.Relations.Add(tables.Tables(0).Columns("DruckIndex"), tables.Tables(1).Columns("DruckIndex"))
        tables.Relations.Add(tables.Tables(0).Columns("DruckIndex"), tables.Tables(2).Columns("DruckIndex"))
        tables.Relations.Add(tables.Tables(0).Columns("DruckIndex"), tables.Tables(3).Columns("DruckIndex"))

        _info.ListLabel.SetDataBinding(tables)
    End Sub

    ''' <summary>
    ''' Runs the base processing, turns off List &amp; Label's own file and option dialogs, then
    ''' shows the preview with the mail log attached.
    ''' </summary>
    Public Overrides Sub DruckInVorschau()
        DruckVerarbeitung()

        _info.ListLabel.AutoShowSelectFile = False
        _info.ListLabel.AutoDestination = combit.ListLabel24.LlPrintMode.Normal
        _info.ListLabel.AutoShowPrintOptions = False
        ErstelleDruckVorschau()
        SetMailversandKennzeichen()
        _druckVorschau.ShowDialog()

    End Sub

    ''' <summary>
    ''' Hands the mail log built during this run to the preview, then clears it so the next run
    ''' starts with a fresh table.
    ''' </summary>
    Private Sub SetMailversandKennzeichen()

        If Not IsNothing(MailversandTable) Then
            If Not IsNothing(MailversandTable.GetMailversandTabelle()) Then
                _druckVorschau.dtDruckProtokoll = MailversandTable.GetMailversandTabelle()
                _druckVorschau.MailVorlagenID = 5
            End If

            'Nutzungsdauer ist beendet, Mailversandtabelle wird resettet
            MailversandTable = Nothing
        End If

    End Sub

    ''' <summary>
    ''' A mail dispatch table is created only if at least one selected account has BnEmailVersandJN
    ''' = 1; otherwise no logging occurs during PDF export.
    ''' </summary>
    Protected Overrides Sub ErstelleMailversandTable()
        _istMailversandMöglich = False
        MailversandTable = Nothing
        Dim bnRows As DataRow() = Stammdaten.Select("BnEmailVersandJN = 1", "")

        If IsNothing(bnRows) OrElse bnRows.Length = 0 Then
            Exit Sub
        End If

        MailversandTable = New quariRa.clsMailversandTabelle(_info)
        _istMailversandMöglich = True
    End Sub


    Public Overrides Sub DruckInDesigner()
        DruckVerarbeitung()

        _info.ListLabel.AutoProjectType = combit.ListLabel24.LlProject.List Or combit.ListLabel24.LlProject.FileAlsoNew

        ' An ObjectDisposedException from the designer is caught and ignored; other exceptions
        ' still propagate.
        Try
            _info.ListLabel.Design()
        Catch ex As System.ObjectDisposedException
        End Try
    End Sub

    ''' <summary>
    ''' Column names of the account number fields in the selection data, used by the base class
    ''' selection.
    ''' </summary>
    Public Overrides Sub SetSpaltennamenFürAuswahl()
        StammdatenAuswahl.TabellenBezeichner = "BestandnehmerDaten"
        StammdatenAuswahl.ObjBezeichner = "BnObjNr"
        StammdatenAuswahl.BeBezeichner = "BnBeNr"
        StammdatenAuswahl.BnBezeichner = "BnBnNr"
    End Sub
End Class
