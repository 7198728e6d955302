Option Explicit On


Imports JetOleDb
Imports hvwDBCon
Imports quariRa
Imports hvwAllgError
Imports prileVex
Imports hvwAuswahlhilfen
Imports combit.ListLabel24


Public Class frmSollstellungen
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Closes all twelve connections. It handles VisibleChanged as well as FormClosed, so it runs
    ''' whenever the form is shown or hidden, not only when it closes. MaData has no connection of
    ''' its own and is not touched here.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles MyBase.VisibleChanged, MyBase.FormClosed
        '********************************************************************
        'Datenbanken schließen
        '********************************************************************
        DebCon.schließen()
        BhCon.schließen()
        BuCon.schließen()
        JbCon.schließen()
        BeCon.schließen()
        HeCon.schließen()
        ObjCon.schließen()
        KntoCon.schließen()
        AbSumCon.schließen()
        AdCon.schließen()
        ArCon.schließen()
        AfCon.schließen()
    End Sub
    ''' <summary>
    ''' Each DataTable field below is paired with the connection that fills it. Load sets every
    ''' connection's pfad. Each query replaces the table field with a new result, so a DataRow kept
    ''' from an earlier query still belongs to the old table.
    ''' </summary>
    Private AfData As DataTable
    Private AfCon As New hvwDBConNET
    Private ArData As DataTable
    Private ArCon As New hvwDBConNET
    Private AdData As DataTable
    Private AdCon As New hvwDBConNET
    Private AbSumData As DataTable
    Private AbSumCon As New hvwDBConNET
    Private KntoData As DataTable
    Private KntoCon As New hvwDBConNET
    Private ObjData As DataTable
    Private ObjCon As New hvwDBConNET
    Private HeData As DataTable
    Private HeCon As New hvwDBConNET
    Private BeData As DataTable
    Private BeCon As New hvwDBConNET
    Private JbData As DataTable
    Private JbCon As New hvwDBConNET
    Private BuData As DataTable
    Private BuCon As New hvwDBConNET
    Private BhData As DataTable
    Private BhCon As New hvwDBConNET
    Private DebData As DataTable
    Private DebCon As New hvwDBConNET
    ''' <summary>
    ''' Client master rows. They are read at Load and again by DB_SammelBuchungAusgeben and
    ''' GegKontoNrErmitteln. JournalDruck takes its header values from row 0, so at least one client
    ''' row must exist.
    ''' </summary>
    Private MaData As DataTable
    ''' <summary>
    ''' Journal table built by the print form and bound to List &amp; Label in JournalDruck.
    ''' </summary>
    Private ÜbergabeTabelle As DataTable
    ''' <summary>
    ''' The value 1 selects the debtor path: invoice date, Soll wording and JournalArt 40. Any other
    ''' value selects the Kreditoren path, which works by delivery date. The same value is the
    ''' AfBelegArtCode filter in every AfDaten query and update. Load fixes it at 1.
    ''' </summary>
    Private VerarbVariante As Integer
    ''' <summary>
    ''' Pass index of EchtVerbuchen, 0 to 2. It is matched against AfBuchungsArt in the joined
    ''' selects and in AfJournalNrUpdateDebitoren, and it holds 3 once the pass loop has finished.
    ''' </summary>
    Private BuchartNr As Integer
    ''' <summary>
    ''' Earliest and latest open date found by the last MIN/MAX query. The sentinel assigned before
    ''' that query means nothing was found. JournalNrEntnehmen prints both in the journal heading.
    ''' </summary>
    Private MaxFakturenDatum As Date
    Private MinFakturenDatum As Date
    ''' <summary>
    ''' Date range of every AfDaten select and update. It holds the wide defaults outside a run and
    ''' the chosen whole months during cmdOk_Click.
    ''' </summary>
    Private AuswVonDatum As Date
    Private AuswBisDatum As Date
    ''' <summary>
    ''' Year of the current run. It names the year-suffixed ObjKanzleiBuchungen table in the
    ''' counterbooking queries and filters balance rows and journal rows.
    ''' </summary>
    Private AuswahlBuchjahr As Integer
    ''' <summary>
    ''' Journal type, 40 or 41, set in Load. JournalNrEntnehmen chooses the heading text and
    ''' BhJournalArt from it.
    ''' </summary>
    Private JournalArt As Integer
    Private AuswertArt As Integer
    ''' <summary>
    ''' Mode switch read by GegKontoNrErmitteln, the collective-booking methods and the journal
    ''' updaters. It is True while a counterbooking or a VAT counter account is being built. Callers
    ''' set it to True around such a call and back to False right after, so it is False whenever a
    ''' single booking is written.
    ''' </summary>
    Private GegBuchungVerarb As Boolean
    ''' <summary>
    ''' Booking number handed from the balance readers (SS_, DS_, BS_ and HS_SaldensatzLesen) to the
    ''' row that is written next. It is one shared field, so a booking must read its balance
    ''' immediately before filling its number. The value left behind also seeds the next balance row
    ''' that is created new.
    ''' </summary>
    Private NeueBuNr As Long
    ''' <summary>
    ''' When True, SS_SaldensatzLesen returns the stored number without raising it. It is set around
    ''' the balance reads that extend an existing collective booking or counterbooking, so that
    ''' booking keeps its BuNr.
    ''' </summary>
    Private SSBuNrNichtErhöhen As Boolean
    ''' <summary>
    ''' Same role for HS_SaldensatzLesen as SSBuNrNichtErhöhen has for SS_SaldensatzLesen.
    ''' </summary>
    Private hSBuNrNichtErhöhen As Boolean
    ''' <summary>
    ''' Run counters, reset at the start of cmdOk_Click. AnzahlSätze grows once per processed row in
    ''' EchtVerbuchen and decides in cmdOk_Click whether the journal number is stamped or the
    ''' no-bookings message appears.
    ''' </summary>
    Private AnzahlBuSätze As Long
    Private AnzahlDbSätze As Long
    Private AnzahlSätze As Long
    Private Gesamtsumme As Decimal
    Private GesamtMwstSumme As Decimal
    ''' <summary>
    ''' VAT amount of the current row. OO_UstBuchungAusgeben computes it, and the collective
    ''' bookings subtract it to get their net amount. GegKontoNrErmitteln sets it to 0 when the
    ''' article's account has a zero VAT percent.
    ''' </summary>
    Private UstBetr As Decimal
    ''' <summary>
    ''' VAT percent used by OO_UstBuchungAusgeben. GegKontoNrErmitteln takes it from the account
    ''' master; BB_SammelBuchungAusgeben overwrites it with the BnMwstProzent of the
    ''' BestandnehmerDaten row.
    ''' </summary>
    Private curUstBetrag As Decimal
    ''' <summary>
    ''' Abort flag, checked after each row in EchtVerbuchen and after the loop in cmdOk_Click. When
    ''' it is True, the journal-number stamping in cmdOk_Click is skipped.
    ''' </summary>
    Private VerarbAbgebrochen As Boolean
    ''' <summary>
    ''' VAT account found by GegKontoNrErmitteln. A value of 0 makes EinzelBuchungSpeichern skip the
    ''' VAT booking for the row.
    ''' </summary>
    Private ErmitteltesUstKonto As String
    ''' <summary>
    ''' Counter account from GegKontoNrErmitteln. For single bookings it is the article's account;
    ''' while GegBuchungVerarb is True it is the collective account of the path.
    ''' </summary>
    Private ErmitteltesGegKonto As String
    ''' <summary>
    ''' Keys of the current row, cut from AfAdKeyNr by the single-booking methods and concatenated
    ''' into SQL by the select helpers. AbfrageKontoNr already carries its quotes; the other keys
    ''' are inserted bare, so they must be numeric text.
    ''' </summary>
    Private AbfrageKrKontoNr As String
    Private AbfrageObjNr As String
    Private AbfrageKontoNr As String
    Private AbfrageHeKontoNr As String
    Private AbfrageBeNr As String
    Private AbfrageBnNr As String

    ''' <summary>
    ''' Collective account with trailing blanks removed. The collective-booking methods leave it
    ''' here for OO_GegenBuchungAnteiligAusgeben_Obj2, which reads its balance number from it.
    ''' </summary>
    Private KontoNrOhneBl As String
    ''' <summary>
    ''' Placement counter for collective and VAT bookings, kept separate from JournalPlazierungNr,
    ''' which counts single bookings. cmdOk_Click resets neither counter, so numbers keep rising
    ''' across runs on the same form instance.
    ''' </summary>
    Private SB_JournalPlazierungNr As Long
    ''' <summary>
    ''' With 0, AfSelectDebitoren reads AfDaten alone. With 1, it joins AbDaten and filters by
    ''' BuchartNr. AfVerarbeitung sets 1 before posting, and cmdOk_Click sets it back to 0
    ''' afterwards.
    ''' </summary>
    Private InternExternKz As Integer
    ''' <summary>
    ''' Receipt number, taken from inpBelegNr when posting starts and written into every booking and
    ''' journal row of the run.
    ''' </summary>
    Private saveBelegNr As String
    ''' <summary>
    ''' Journal number drawn once per run by JournalNrEntnehmen. All bookings, the journal rows, the
    ''' print and the AfBuchungsNr stamp carry it.
    ''' </summary>
    Private BuchJournalNr As Int32
    ''' <summary>
    ''' Placement counter for single bookings. It is raised before each single booking and once more
    ''' at the end of a pass, when the counterbooking gets its final place.
    ''' </summary>
    Private JournalPlazierungNr As Long
    ''' <summary>
    ''' Stops a second journal number from being drawn in the same run. cmdOk_Click resets it to
    ''' False.
    ''' </summary>
    Private JournalNrBereitsEntnommen As Boolean = False

    ''' <summary>
    ''' Points every connection at the client database, reads the open rows over the wide default
    ''' range to show their count and date span, and sets title and label texts for the variant.
    ''' Errors go to the shared handler and the form stays open.
    ''' </summary>
    Private Sub frmSollstellungen_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        err.DllName = "hvwRecnungswesen"

        Try
            MenuBar.Visible = False
            ToolBar.Visible = False

            lblAnzBuSätzeText.Visible = False
            lblAnzBuSätze.Visible = False
            lblAnzDebBuSätzeText.Visible = False
            lblAnzDebBuSätze.Visible = False

            ' The wide default range makes the start-up count cover every open row, whatever its
            ' month.
            AuswVonDatum = DateValue("1.1.2000")
            AuswBisDatum = DateValue("31.12.2099")
            ' Client rows are loaded here once for the print header; DB_SammelBuchungAusgeben and
            ' GegKontoNrErmitteln may reload them later.
            MaData = funktionen.MandSelect(Info)

            AfCon.pfad = Info.HvDbPfadMand
            ArCon.pfad = Info.HvDbPfadMand
            AdCon.pfad = Info.HvDbPfadMand
            AbSumCon.pfad = Info.HvDbPfadMand
            JbCon.pfad = Info.HvDbPfadMand
            BuCon.pfad = Info.HvDbPfadMand
            BhCon.pfad = Info.HvDbPfadMand
            DebCon.pfad = Info.HvDbPfadMand
            KntoCon.pfad = Info.HvDbPfadMand
            ObjCon.pfad = Info.HvDbPfadMand
            HeCon.pfad = Info.HvDbPfadMand
            BeCon.pfad = Info.HvDbPfadMand
            ' The variant is fixed at 1 here, so the Else branches below and the Kreditoren texts
            ' run only if this assignment changes.
            VerarbVariante = 1
            If VerarbVariante = 1 Then
                AfSelectDebitoren()
            Else
                AfSelectKreditoren()
            End If
            ' AfData holds the detail rows here, not the one-row MIN/MAX result, because
            ' InternExternKz is still 0 and the second query in AfSelectDebitoren has replaced the
            ' first.
            With AfData.Rows
                If .Count = 0 Then
                    lblNichtSollgestellte.Text = 0
                Else
                    lblNichtSollgestellte.Text = .Count
                End If

            End With

            BuchartNr = 0
            If VerarbVariante = 1 Then

                Me.Text = "Sollstellungen Kundenkonten für Buchhaltung"
                lblAnzNichtSollg.Text = "Anzahl nicht sollgestellte Aufträge:"
                lblAnzDebBuSätzeText.Text = "Anzahl gebuchter Debitoren-Buchungssätze:"
                ' JournalArt chooses the heading in JournalNrEntnehmen; AuswertArt is the same for
                ' both variants.
                JournalArt = 40
                AuswertArt = 14
            Else
                Me.Text = "Habenstellungen Lieferantenkonten für Buchhaltung"
                lblAnzNichtSollg.Text = "Anzahl nicht habengestellte Eingänge:"
                lblAnzDebBuSätzeText.Text = "Anzahl gebuchter Kreditoren-Buchungssätze:"
                JournalArt = 41
                AuswertArt = 14

            End If
        Catch ex As Exception
            err.ProgrammName = "frmSollstellungen, in FormLoad"
            err.VbStandardFehler(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Reads the unposted invoice rows (AfBuchungsNr null or 0) of variant VerarbVariante whose
    ''' AfFakturenDatum lies between AuswVonDatum and AuswBisDatum. It first runs a MIN/MAX query
    ''' for the date labels, then replaces AfData with the detail rows. These are ordered by date
    ''' and order number, so rows of one order are adjacent.
    ''' </summary>
    Public Sub AfSelectDebitoren()
        '**************************************************************************************************************************************
        'AfDaten für Sollstellung einlesen und auswerten
        '**************************************************************************************************************************************
        Try
            ' Sentinel set before the aggregate. When no row matches, MIN and MAX return DBNull,
            ' the sentinel stays in place, and the labels below show 0.
            MinFakturenDatum = DateValue("30.12.1899")
            MaxFakturenDatum = DateValue("30.12.1899")
            ' The dates enter the SQL as text in the current culture's format and are converted
            ' back by datevalue, so that format must be readable by the database.
            AfData = AfCon.abfrageAusführen("SELECT MIN(AfFakturenDatum) as [KleinstesDatum], MAX(AfFakturenDatum) as [GrösstesDatum] FROM AfDaten " & _
                                            "WHERE ((AfBuchungsNr) IS NULL or AfBuchungsNr = 0) AND AfFakturenDatum BETWEEN datevalue('" & AuswVonDatum & "') AND datevalue('" & AuswBisDatum & "') " & _
                                            "AND AfBelegArtCode = " & VerarbVariante)

            With AfData
                If .Rows.Count > 0 Then
                    If Not IsDBNull(.Rows(0).Item("KleinstesDatum")) Then
                        MinFakturenDatum = .Rows(0).Item("KleinstesDatum")
                    End If
                    If Not IsDBNull(.Rows(0).Item("Grösstesdatum")) Then
                        MaxFakturenDatum = .Rows(0).Item("Grösstesdatum")
                    End If
                End If
            End With
            ' Any value on or before the cutoff counts as no date, so the label shows 0 instead of
            ' the sentinel.
            If MinFakturenDatum <= DateValue("01.01.1900") Then
                lblMinDatum.Text = 0
            Else
                lblMinDatum.Text = MinFakturenDatum
            End If
            If MaxFakturenDatum <= DateValue("01.01.1900") Then
                lblMaxDatum.Text = 0
            Else
                lblMaxDatum.Text = MaxFakturenDatum
            End If
            ' With InternExternKz 0 (at start-up and after a run), every open row is read. With 1
            ' (during posting), AbDaten is joined to supply article number, price, quantity and
            ' short text, and only rows whose AfBuchungsArt equals BuchartNr are read.
            If InternExternKz = 0 Then
                AfData = AfCon.abfrageAusführen("SELECT * FROM AfDaten " & _
                                            " WHERE ((AfBuchungsNr) IS NULL or AfBuchungsNr = 0) AND AfFakturenDatum BETWEEN datevalue('" & AuswVonDatum & "') AND datevalue('" & AuswBisDatum & "') " & _
                                            "AND AfBelegArtCode = " & VerarbVariante & " ORDER BY AfFakturendatum, AfAuftrNr")
            Else
                ' Only the values 0 to 2 are handled. Any other BuchartNr leaves AfData holding
                ' the one-row MIN/MAX result, so callers keep BuchartNr in that range while
                ' InternExternKz is 1.
                Select Case BuchartNr
                    Case 0
                        AfData = AfCon.abfrageAusführen("SELECT * FROM AfDaten INNER JOIN AbDaten ON (AfDaten.AfAuftrNr = AbDaten.AbAuftrNr) " & _
                                                        " WHERE ((AfBuchungsNr) IS NULL or AfBuchungsNr = 0) AND AfFakturenDatum BETWEEN datevalue('" & AuswVonDatum & "') AND datevalue('" & AuswBisDatum & "') " & _
                                                        "AND AfBelegArtCode = " & VerarbVariante & " AND AfBuchungsArt = 0 " & _
                                                        " ORDER BY AfFakturendatum, AfAuftrNr")
                    Case 1
                        AfData = AfCon.abfrageAusführen("SELECT * FROM AfDaten INNER JOIN AbDaten ON (AfDaten.AfAuftrNr = AbDaten.AbAuftrNr) " & _
                                                        " WHERE ((AfBuchungsNr) IS NULL or AfBuchungsNr = 0) AND AfFakturenDatum BETWEEN datevalue('" & AuswVonDatum & "') AND datevalue('" & AuswBisDatum & "') " & _
                                                        "AND AfBelegArtCode = " & VerarbVariante & " AND AfBuchungsArt = 1 " & _
                                                        " ORDER BY AfFakturendatum, AfAuftrNr")
                    Case 2
                        AfData = AfCon.abfrageAusführen("SELECT * FROM AfDaten INNER JOIN AbDaten ON (AfDaten.AfAuftrNr = AbDaten.AbAuftrNr) " & _
                                                        " WHERE ((AfBuchungsNr) IS NULL or AfBuchungsNr = 0) AND AfFakturenDatum BETWEEN datevalue('" & AuswVonDatum & "') AND datevalue('" & AuswBisDatum & "') " & _
                                                        "AND AfBelegArtCode = " & VerarbVariante & " AND AfBuchungsArt = 2 " & _
                                                        " ORDER BY AfFakturendatum, AfAuftrNr")
                End Select
            End If
        Catch ex As Exception
            err.ProgrammName = "frmSollstellungen, in AfSelectDebitoren"
            err.VbStandardFehler(ex)

        End Try
    End Sub
    ''' <summary>
    ''' Same two-step read as AfSelectDebitoren, but by AfLieferDatum and without the AbDaten join
    ''' or the BuchartNr filter. The min and max labels therefore show delivery dates.
    ''' </summary>
    Public Sub AfSelectKreditoren()

        '**************************************************************************************************************************************
        'AfDaten für Habenstellung einlesen und auswerten
        '**************************************************************************************************************************************
        Try
            'Alle einzuarbeitenden Sätze finden und Monat der ersten Buchung finden.
            MinFakturenDatum = DateValue("30.12.1899")
            MaxFakturenDatum = DateValue("30.12.1899")
            AfData = AfCon.abfrageAusführen("SELECT MIN(AfLieferDatum) as [KleinstesDatum], MAX(AfLieferDatum) as [GrösstesDatum] FROM AfDaten " & _
                                            "WHERE ((AfBuchungsNr) IS NULL or AfBuchungsNr = 0) AND AfLieferDatum BETWEEN datevalue('" & AuswVonDatum & "') AND datevalue('" & AuswBisDatum & "') " & _
                                            "AND AfBelegArtCode = " & VerarbVariante)

            With AfData
                If .Rows.Count > 0 Then
                    If Not IsDBNull(.Rows(0).Item("KleinstesDatum")) Then
                        MinFakturenDatum = .Rows(0).Item("KleinstesDatum")
                    End If
                    If Not IsDBNull(.Rows(0).Item("Grösstesdatum")) Then
                        MaxFakturenDatum = .Rows(0).Item("Grösstesdatum")
                    End If
                End If
            End With
            If MinFakturenDatum <= DateValue("01.01.1900") Then
                lblMinDatum.Text = 0
            Else
                lblMinDatum.Text = MinFakturenDatum
            End If
            If MaxFakturenDatum <= DateValue("01.01.1900") Then
                lblMaxDatum.Text = 0
            Else
                lblMaxDatum.Text = MaxFakturenDatum
            End If

            ' Sorted by delivery date and order number, matching the range used by
            ' AfJournalNrUpdateKreditoren.
            AfData = AfCon.abfrageAusführen("SELECT * FROM AfDaten " & _
                                            "WHERE ((AfBuchungsNr) IS NULL or  AfBuchungsNr = 0) AND AfLieferDatum BETWEEN datevalue('" & AuswVonDatum & "') AND datevalue('" & AuswBisDatum & "') " & _
                                            "AND AfBelegArtCode = " & VerarbVariante & " ORDER BY AfLieferdatum, AfAuftrNr")
        Catch ex As Exception
            err.ProgrammName = "frmSollstellungen, in AfSelectKreditoren"
            err.VbStandardFehler(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Runs one posting. It resets the counters, validates the two month fields, widens them to
    ''' whole months, reads the open rows and hands over to AfVerarbeitung. If the posting succeeded
    ''' it stamps the journal number, and in every case it finally recounts the open rows over the
    ''' wide default range.
    ''' </summary>
    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        Try
            AnzahlBuSätze = 0
            AnzahlDbSätze = 0
            AnzahlSätze = 0
            Gesamtsumme = 0
            GesamtMwstSumme = 0
            VerarbAbgebrochen = False
            JournalNrBereitsEntnommen = False
            lblProgress.Text = "Beginne Verarbeitung..."
            Application.DoEvents()
            ' The fields hold month and year only. Prefixing the day makes them parseable, so an
            ' entry of the form MM.JJJJ is checked as 01.MM.JJJJ.
            If Not IsDate("01." & inpVonMMJJJJ.Text) Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Im Feld ""von Monat"" wurde kein gültiges Datum eingegeben.", ToolTipIcon.Error)
                lblProgress.Text = "Verarbeitung mit Fehler abgebrochen..."
                Application.DoEvents()
                Exit Sub
            End If
            If Not IsDate("01." & inpBisMMJJJJ.Text) Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Im Feld ""bis Monat"" wurde kein gültiges Datum eingegeben.", ToolTipIcon.Error)
                lblProgress.Text = "Verarbeitung mit Fehler abgebrochen..."
                Application.DoEvents()
                Exit Sub
            End If
            AuswVonDatum = CDate(inpVonMMJJJJ.Text)
            AuswBisDatum = CDate(inpBisMMJJJJ.Text)
            ' Order check. The same-year check that follows is needed because the run posts into
            ' one year's booking table, named by AuswahlBuchjahr.
            If AuswBisDatum < AuswVonDatum Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Bis-Datum darf nicht kleiner Von-Datum sein.", ToolTipIcon.Error)
                inpVonMMJJJJ.Focus()
                lblProgress.Text = "Verarbeitung mit Fehler abgebrochen..."
                Application.DoEvents()
                Exit Sub
            End If

            If DatePart("yyyy", AuswVonDatum) <> DatePart("yyyy", AuswBisDatum) Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Das Jahr in Von- und Bis-Datum muss gleich sein.", ToolTipIcon.Error)
                inpVonMMJJJJ.Focus()
                lblProgress.Text = "Verarbeitung mit Fehler abgebrochen..."
                Application.DoEvents()
                Exit Sub
            End If

            ' Widens the range to whole months: the from-date moves to the first day of its month,
            ' and the to-date to the last day of its month through dhLastDayinMonth.
            AuswVonDatum = DateSerial(Year(AuswVonDatum), Month(AuswVonDatum), 1)
            AuswBisDatum = funktionen.dhLastDayinMonth(AuswBisDatum)
            ' The year is taken once here and used for every balance, journal and counterbooking
            ' query of the run.
            AuswahlBuchjahr = DatePart("yyyy", AuswVonDatum)
            If VerarbVariante = 1 Then
                AfSelectDebitoren()
            Else
                AfSelectKreditoren()
            End If

            Application.DoEvents()

            ' Nothing is open in the range, so the method exits before any confirmation is asked
            ' or any journal number is drawn.
            If AfData.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Hinweis", "Es wurden keine Daten zum Verarbeiten gefunden.", ToolTipIcon.Info)
                lblProgress.Text = "Verarbeitung beendet."
                Application.DoEvents()
                Exit Sub
            End If
            ' The maximum is the row count, but the loop below performs a single step for the
            ' whole posting, so the bar is set to its maximum at the end.
            progBar.Value = 0
            progBar.Maximum = AfData.Rows.Count

            ' AfVerarbeitung reassigns AfData, but For Each keeps enumerating the collection it
            ' started with. AfVerarbeitung posts all rows in one call, so the loop ends after it.
            For Each AfRow As DataRow In AfData.Rows
                lblProgress.Text = "Verarbeite Faktura vom " & AfRow!AfFakturenDatum

                Application.DoEvents()

                AfVerarbeitung()

                progBar.PerformStep()
                Application.DoEvents()
                If VerarbAbgebrochen Then Exit For
                Exit For
            Next

            ' This is also reached when the user cancels the confirmation. In that case nothing
            ' was counted, AnzahlSätze is 0 and only the message appears. After EchtVerbuchen
            ' BuchartNr is 3, so the debtor update here matches only rows with AfBuchungsArt 3;
            ' each pass has already stamped its own rows.
            If VerarbAbgebrochen = False Then
                If AnzahlSätze > 0 Then
                    If VerarbVariante = 1 Then
                        AfJournalNrUpdateDebitoren()
                    Else
                        AfJournalNrUpdateKreditoren()
                    End If
                Else
                    MsgBox("keine Buchungen gebucht")
                End If
            End If

            ' Back to the plain select and the wide range, so the label shows how many rows are
            ' still open after the run.
            InternExternKz = 0
            AuswVonDatum = DateValue("1.1.2000")
            AuswBisDatum = DateValue("31.12.2099")
            If VerarbVariante = 1 Then
                AfSelectDebitoren()             'Anzahl nicht sollgestellter Debitoren ermitteln
            Else
                AfSelectKreditoren()              'Anzahl nicht habengestellter Kreditoren ermitteln
            End If
            With AfData
                If .Rows.Count = 0 Then
                    lblNichtSollgestellte.Text = 0
                Else
                    lblNichtSollgestellte.Text = .Rows.Count
                End If
            End With

            lblProgress.Text = "Verarbeitung beendet."
            progBar.Value = progBar.Maximum
            Application.DoEvents()

        Catch ex As Exception
            lblProgress.Text = "Verarbeitung mit Fehler abgebrochen..."
            Application.DoEvents()
            err.ProgrammName = "frmSollstellungen, in cmdOk_Click"
            err.VbStandardFehler(ex)

        End Try

    End Sub
    ''' <summary>
    ''' Asks for confirmation once per run. Cancel skips the posting and leaves VerarbAbgebrochen
    ''' unchanged.
    ''' </summary>
    Private Sub AfVerarbeitung()
        '**************************************************************************************************************************************
        'AfDaten einlesen und auswerten
        '**************************************************************************************************************************************
        Try
            ' Set before posting so that AfSelectDebitoren, called again by EchtVerbuchen, uses
            ' the joined select filtered by BuchartNr.
            InternExternKz = 1
            ' The receipt number is read once here. Later edits to the field during posting do not
            ' reach the bookings.
            saveBelegNr = inpBelegNr.Text
            If VerarbVariante = 1 Then
                If MsgBox("Bitte bestätigen Sie, daß die ausgewählten Sollstellungsbuchungen durchgeführt werden sollen: ", MsgBoxStyle.OkCancel, "Bestätigen") <> MsgBoxResult.Ok Then
                    Exit Sub
                End If
            Else
                If MsgBox("Bitte bestätigen Sie, daß die ausgewählten Habenstellungsbuchungen durchgeführt werden sollen: ", MsgBoxStyle.OkCancel, "Bestätigen") <> MsgBoxResult.Ok Then
                    Exit Sub
                End If
            End If
            EchtVerbuchen()

        Catch ex As Exception
            lblProgress.Text = "Verarbeitung mit Fehler abgebrochen..."
            Application.DoEvents()
            err.ProgrammName = "frmSollstellungen, in AfVerarbeitung"
            err.VbStandardFehler(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Draws the next journal number for AuswahlBuchjahr from funktionen.JournalNrEntnahme. It
    ''' records that number as a new BhJahresDaten row with today's date and a heading that names
    ''' the date span. It then sets JournalNrBereitsEntnommen so later passes reuse the number. The
    ''' method has no Try block, so errors go to the caller's handler.
    ''' </summary>
    Private Sub JournalNrEntnehmen()
        '********************************************************************************************************
        'Zu Jahr passende Journalnummer ermitteln und mit JournalEintrag in BhJahresTabelle speichern
        '********************************************************************************************************

        BhData = BhCon.abfrageAusführen("SELECT * FROM BhJahresDaten " & _
                                            " WHERE BhJahr = " & AuswahlBuchjahr)
        ' The select supplies the table schema for NewRow; its existing rows are not used.
        With BhData
            BuchJournalNr = funktionen.JournalNrEntnahme(AuswahlBuchjahr, Info)
            Dim neueZeile As DataRow = .NewRow()
            With neueZeile
                !BhJahr = AuswahlBuchjahr
                !BhJournalnr = BuchJournalNr
                !BhBuAusgabeNr = 0
                !BhBuLetzteAusgabeAuswahlDatum = DateValue("30.12.1899")
                !BhJournaldatum = CDate(Format(Now, "dd.MM.yyyy"))
                ' Heading text and journal type follow JournalArt. The span comes from the MIN/MAX
                ' query of the last select, which is not filtered by BuchartNr, so it covers all
                ' open rows in the range.
                Select Case JournalArt
                    Case 40
                        !BhJournalÜbSpezifikation = "Debitoren-Sollstellungsbuchungen " & Format(MinFakturenDatum, "dd.MM") & " - " & Format(MaxFakturenDatum, "dd.MM.")
                        !BhJournalArt = 40
                    Case 41
                        !BhJournalÜbSpezifikation = "Kreditoren-Habenstellungsbuchungen " & Format(MinFakturenDatum, "dd.MM") & " - " & Format(MaxFakturenDatum, "dd.MM.")
                        !BhJournalArt = 41
                    ' For an unknown type a notice is shown, and the row is still saved with type
                    ' 99.
                    Case Else
                        MsgBox("JournalArt: " & JournalArt & vbCrLf & vbCrLf & "unbekannte Journalart festgestellt")
                        !BhJournalÜbSpezifikation = "in frmStanBu dzt. unbekannt "
                        !BhJournalArt = 99
                End Select
            End With
            BhData.Rows.Add(neueZeile)
            ' EndCurrentEdit commits pending edits of the bound table before update writes them to
            ' the database. Every save in this class follows the same pattern.
            BindingContext(BhData).EndCurrentEdit()
            BhCon.update()
            JournalNrBereitsEntnommen = True
        End With
    End Sub


    ''' <summary>
    ''' Posts the open rows in three passes, BuchartNr 0, 1 and 2. Each pass reselects AfData for
    ''' that AfBuchungsArt and draws the journal number on the first pass that finds rows. It writes
    ''' every row's bookings through EinzelBuchungSpeichern, then stamps the journal number on that
    ''' pass's rows so the next select no longer returns them. The journal is printed after the
    ''' loop.
    ''' </summary>
    Private Sub EchtVerbuchen()
        '************************************************************************************************************************************************************************************************************************************
        'Buchungsjournal ausgeben und AfRec aktualisieren in BuDaten und ev. in AbDaten und Saldendatei lesen und zurückschreiben
        '************************************************************************************************************************************************************************************************************************************
        Try
            Dim SollstEOF As Boolean = False
            ' Not reset between passes. If the first row of a pass has the same order number as
            ' the last row of the previous pass, it is not treated as a new order, and no
            ' counterbooking is written for it.
            Dim vorigeAuftrNr As Long = 0
            Dim NeuerKopftext As Boolean = False

            BuchartNr = 0
            ' A pass that finds no rows still runs the stamp update, which then changes nothing.
            Do Until BuchartNr = 3
                AfSelectDebitoren()         'AfData einlesen
                If AfData.Rows.Count > 0 Then
                    If Not JournalNrBereitsEntnommen Then
                        JournalNrEntnehmen()
                    End If

                    ' The last-row flag is reset for each pass, because each pass ends with its
                    ' own renumbering of the counterbooking.
                    SollstEOF = False

                    Dim i As Long = 0
                    For Each AfRow As DataRow In AfData.Rows
                        ' vorigeAuftrNr starts at 0, so the first row opens a new order. Rows of one order
                        ' are adjacent only because the select sorts by AfFakturendatum, then
                        ' AfAuftrNr. The counterbooking is fed once per run of equal order
                        ' numbers, not once per row.
                        If vorigeAuftrNr <> AfRow!AfAuftrNr Then
                            NeuerKopftext = True
                            vorigeAuftrNr = AfRow!AfAuftrNr
                        Else
                            NeuerKopftext = False
                        End If

                        ' SollstEOF marks the last row of the pass, and EinzelBuchungSpeichern
                        ' then gives the counterbooking its final placement number. For example,
                        ' with three rows i runs 0, 1, 2, and the flag is set when i is 2.
                        If i + 1 = AfData.Rows.Count Then
                            SollstEOF = True
                        End If
                        EinzelBuchungSpeichern(AfRow, NeuerKopftext, SollstEOF)

                        ' On abort, Exit Do leaves both loops. The current pass is neither stamped
                        ' nor counted, but the journal is still printed below.
                        If VerarbAbgebrochen = False Then
                            i = i + 1
                        Else
                            MsgBox("Vorgang wird abgebrochen...")
                            Exit Do
                        End If
                        ' Counts each processed row. cmdOk_Click reports that nothing was booked
                        ' only when this count stays 0.
                        AnzahlSätze = AnzahlSätze + 1
                    Next
                End If
                ' Stamps BuchJournalNr on the pass's rows with the same filter the select used, so
                ' they drop out of later selects.
                AfJournalNrUpdateDebitoren()
                BuchartNr = BuchartNr + 1
            Loop

            NeuerKopftext = False
            AuswertArt = 14
            JournalDruck()
        Catch ex As Exception
            err.ProgrammName = "frmSollstellungen, in EchtVerbuchen"
            err.VbStandardFehler(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Builds the journal table through the print form for BuchJournalNr and AuswahlBuchjahr. It
    ''' fills the List &amp; Label header variables from client row 0, binds the table, sets the
    ''' BuJournal.lst template and lets hvwPrintDialog start the output. If MaData has no rows,
    ''' Rows(0) throws and the handler reports it.
    ''' </summary>
    Private Sub JournalDruck()
        '**********************************************************************
        'Buchungsjournal erstellen und drucken
        '**********************************************************************
        Try
            Dim DruckForm As New prileVex.frmBuJournalDruck
            lblProgress.Text = "Erstelle Buchungsjournal..."
            Application.DoEvents()

            DruckForm.init(Info)
            Dim PrintJournal As New BuchungsJournal(BuchJournalNr, AuswahlBuchjahr)
            ÜbergabeTabelle = DruckForm.ErstelleBuchungsJournalTable(PrintJournal)

            'Variablen für Überschrift initialisieren
            Info.ListLabel.Variables.Clear()
            Info.ListLabel.Variables.Add("Listendatum", Format(Now, "dd.MM.yyyy"))
            Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0)!MandName)
            Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0)!MandName2)
            Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0)!MandName3)
            Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0)!MandAnschrift)

            ' The nation becomes a prefix joined with a hyphen. For example, nation XX, postcode
            ' 1234 and place Town give XX-1234 Town; a null or empty nation leaves only postcode
            ' and place.
            Dim MandantZusatzAnschrift As String = ""
            If IsDBNull(MaData.Rows(0).Item("MandNation")) OrElse MaData.Rows(0)("MandNation") = "" Then
                MandantZusatzAnschrift = ""
            Else
                MandantZusatzAnschrift = MaData.Rows(0)("MandNation") & "-"
            End If
            Info.ListLabel.Variables.Add("MandantZusatzAnschrift", MandantZusatzAnschrift & MaData.Rows(0)("MandPlz") & " " & MaData.Rows(0)("MandOrt"))


            'Datentabelle per .SetDataBinding deklarieren
            Info.ListLabel.SetDataBinding(ÜbergabeTabelle)
            System.Windows.Forms.Application.DoEvents()

            'Verwendetes Listdesign festlegen
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\BuJournal.lst"
            System.Windows.Forms.Application.DoEvents()

            progBar.PerformStep()
            System.Windows.Forms.Application.DoEvents()
            Info.ListLabel.AutoShowSelectFile = False
            System.Windows.Forms.Application.DoEvents()
            Info.ListLabel.AutoDestination = combit.ListLabel24.LlPrintMode.Normal
            lblProgress.Text = "Druckerauswahl..."
            Info.ListLabel.AutoShowPrintOptions = False
            progBar.PerformStep()
            System.Windows.Forms.Application.DoEvents()

            lblProgress.Text = "Starte Druckvorgang..."
            ' The dialog is disposed as soon as ShowDialog returns.
            hvwPrinter = New quariRa.hvwPrintDialog
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            hvwPrinter.ShowDialog()
            hvwPrinter.Dispose()
        Catch ex As Exception
            err.ProgrammName = "frmSollstellungen, in JournalDruck"
            err.VbStandardFehler(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Stamps BuchJournalNr into AfBuchungsNr of every still-unposted debtor row in the range whose
    ''' AfBuchungsArt equals BuchartNr, the same filter as the joined select. A fresh connection
    ''' object is used, so the form's AfData is left as it is.
    ''' </summary>
    Public Sub AfJournalNrUpdateDebitoren()
        '********************************************************************************************************
        'Journalnummer in AfDaten ausgeben
        '********************************************************************************************************
        Try
            Dim upCon As New hvwDBConNET
            upCon.pfad = Info.HvDbPfadMand
            upCon.abfrageAusführen("UPDATE AfDaten " & _
                                    "SET AfBuchungsNr = " & BuchJournalNr & _
                                    " WHERE ((AfBuchungsNr) IS NULL or AfBuchungsNr = 0) AND AfFakturenDatum BETWEEN datevalue('" & AuswVonDatum & "') AND datevalue('" & AuswBisDatum & "') " & _
                                    "AND AfBelegArtCode = " & VerarbVariante & " AND AfBuchungsArt = " & BuchartNr)
        Catch ex As Exception
            err.ProgrammName = "frmSollstellungen, in AfJournalNrUpdateDebitoren"
            err.VbStandardFehler(ex)

        End Try
    End Sub
    ''' <summary>
    ''' Same stamp as the debtor version, but by AfLieferDatum and without the AfBuchungsArt filter,
    ''' matching AfSelectKreditoren.
    ''' </summary>
    Public Sub AfJournalNrUpdateKreditoren()
        '********************************************************************************************************
        'Journalnummer in AfDaten ausgeben
        '********************************************************************************************************
        Try
            Dim upCon As New hvwDBConNET
            upCon.pfad = Info.HvDbPfadMand
            upCon.abfrageAusführen("UPDATE AfDaten " & _
                                    "SET AfBuchungsNr = " & BuchJournalNr & _
                          " WHERE ((AfBuchungsNr) IS NULL or AfBuchungsNr = 0) AND AfLieferDatum BETWEEN datevalue('" & AuswVonDatum & "') AND datevalue('" & AuswBisDatum & "') " & _
                          "AND AfBelegArtCode = " & VerarbVariante)

        Catch ex As Exception
            err.ProgrammName = "frmSollstellungen, in AfJournalNrUpdateKreditoren"
            err.VbStandardFehler(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Recreates the JournalBuchungen work table empty. DROP is allowed to fail when the table is
    ''' missing. CREATE defines the columns and a primary key over object, account, date, receipt
    ''' number and booking number, so no two journal rows may share all five values. The delete loop
    ''' then clears any rows, and JbData is left holding the empty table.
    ''' </summary>
    Public Sub JournalbuLöschenEröffnen()
        '********************************************************************************************************
        'Inhalt der Tabelle Journalbuchungen löschen und zur Journalausgabe offen halten
        '********************************************************************************************************
        Try
            Try
                JbCon.abfrageAusführen("DROP TABLE JournalBuchungen")
            Catch
                'Tabelle existiert nicht
            End Try

            JbCon.abfrageAusführen("CREATE TABLE JournalBuchungen(JBuObjNr long, JBuKontoNr  text (10), JBuDatum Date, JBuBelegNr long, JBuNr long, JBuBetrag currency, JBuSH text (1), " & _
            "JBuUstBetrag currency, JBuNettoBetrag currency, JBuText1 text(80), JBuText2 text(80), JBuGegKontoNr text (10), JBuJournalNr long, JBuJournalPlazierungNr long, " & _
            "JBuSHVorzeichen integer, JBuArt text(4), JBuSammelKz text(1), JBuIdentText text(2), JBuAusgabeNr long, JBuDatumLieferungVon date, JBuDatumLieferungBis date, " & _
            "JBuMenge currency, JBuEinheit text (10), JBuBetr2 currency, JBuBetr3 currency, JBuFeld text(5),  PRIMARY KEY (JBuObjNr, JBuKontoNr, JBuDatum, JBuBelegNr, JBuNr));")

            JbData = JbCon.abfrageAusführen("SELECT * FROM JournalBuchungen")
            With JbData
                For Each JournalRow As DataRow In .Rows
                    JournalRow.Delete()
                Next
            End With
            BindingContext(JbData).EndCurrentEdit()
            JbCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmSollstellungen, in JournalBuLöschenEröffnen"
            err.VbStandardFehler(ex)

        End Try

    End Sub

    ''' <summary>
    ''' Writes all bookings for one invoice row, chosen by AfBuchungsArt: 0 the debtor path (DB_), 1
    ''' the HB_ path, 2 the BB_ path, and 3 nothing. The single booking comes first because its
    ''' GegKontoNrErmitteln call sets ErmitteltesUstKonto and curUstBetrag. The VAT booking then
    ''' sets UstBetr, which the collective booking subtracts to get its net amount. The
    ''' counterbooking reads KontoNrOhneBl, AbfrageObjNr and ArData, all left by the collective
    ''' booking.
    ''' </summary>
    Public Sub EinzelBuchungSpeichern(ByVal AfRow As DataRow, ByVal neuAuftr As Boolean, ByVal SollstEOF As Boolean)
        '********************************************************************************************************
        'Journalbuchungen ausgeben
        'neuAuftr wird als Parameter mitgegeben, damit die Gegenbuchung je neuem Auftrag nur einmal ausgegeben wird
        '********************************************************************************************************
        Try
            ' Only the first call on a form instance recreates the journal table. JbData stays set
            ' after that, so later runs on the same form add to the existing journal table.
            If JbData Is Nothing Then
                JournalbuLöschenEröffnen()
                JbData = JbCon.abfrageAusführen("SELECT * FROM JournalBuchungen")
            End If

            ' AfBuchungsArt is read as text and compared with the numeric cases through implicit
            ' conversion.
            Dim BuchungsArt As String = AfRow!AfBuchungsArt
            Select Case BuchungsArt
                Case 0
                    DB_EinzelBuchungAusgeben(AfRow, BuchungsArt)
                    ' GegKontoNrErmitteln stores 0 here when the article's account has no VAT
                    ' percent, which skips the VAT booking.
                    If Not ErmitteltesUstKonto = 0 Then
                        OO_UstBuchungAusgeben(AfRow, BuchungsArt)
                    End If
                    DB_SammelBuchungAusgeben(AfRow)
                    If neuAuftr Then
                        GegenbuchungAnteiligAusgeben_Obj2(AfRow, BuchungsArt)
                    End If
                Case 1
                    HB_EinzelBuchungAusgeben(AfRow, BuchungsArt)
                    If Not ErmitteltesUstKonto = 0 Then
                        OO_UstBuchungAusgeben(AfRow, BuchungsArt)
                    End If
                    HB_SammelBuchungAusgeben(AfRow)
                    If neuAuftr Then
                        GegenbuchungAnteiligAusgeben_Obj2(AfRow, BuchungsArt)
                    End If
                Case 2
                    BB_EinzelBuchungAusgeben(AfRow, BuchungsArt)
                    If Not ErmitteltesUstKonto = 0 Then
                        OO_UstBuchungAusgeben(AfRow, BuchungsArt)
                    End If
                    BB_SammelBuchungAusgeben(AfRow)
                    If neuAuftr Then
                        GegenbuchungAnteiligAusgeben_Obj2(AfRow, BuchungsArt)
                    End If
                Case 3
            End Select

            ' At the last row of a pass, the counterbooking still marked with placement 99999 gets
            ' the next single-booking placement number. This happens first in the booking table
            ' and then, through BU_JournalBuchungPlazNrUpdaten, in the journal table. If no such
            ' row exists, Rows(0) throws and the handler reports it.
            If SollstEOF Then
                BuData = BuCon.abfrageAusführen("SELECT * FROM ObjKanzleiBuchungen" & AuswahlBuchjahr & " WHERE BuArt LIKE '2'" & _
                    " AND BuJournalNr = " & BuchJournalNr & " AND BuJournalPlazierungNr = 99999")
                With BuData.Rows(0)
                    JournalPlazierungNr = JournalPlazierungNr + 1
                    !BuJournalPlazierungNr = JournalPlazierungNr
                End With
                BindingContext(BuData).EndCurrentEdit()
                BuCon.update()
                BU_JournalBuchungPlazNrUpdaten()                                    'Neue Journalplatz Nr auch in JB
            End If

        Catch ex As Exception
            err.ProgrammName = "frmSollstellungen, in EinzelbuchungSpeichern"
            err.VbStandardFehler(ex)

        End Try
    End Sub
    ''' <summary>
    ''' Copies the new JournalPlazierungNr onto the first journal row still marked 99999; if there
    ''' is none, a message is shown. JbData is reloaded in either case.
    ''' </summary>
    Private Sub BU_JournalBuchungPlazNrUpdaten()
        '********************************************************************************************************
        'Journalbuchung mit Platzierungsnr 99999 einlesen und neue Platzierungsnr eintragen
        '********************************************************************************************************
        JbData = JbCon.abfrageAusführen("SELECT * FROM JournalBuchungen WHERE JBuJournalPlazierungNr = 99999")
        With JbData
            If .Rows.Count = 0 Then
                MsgBox("Bu-JournalUstSammelbuchung nicht gefunden")
            Else
                With .Rows(0)
                    !JBuJournalPlazierungNr = JournalPlazierungNr
                End With
                BindingContext(JbData).EndCurrentEdit()
                JbCon.update()
            End If
            JbDataNeuSelect()
        End With

    End Sub
    ''' <summary>
    ''' Adds the row's amount to the monthly BB_ collective booking (BuArt 51, side H) on the
    ''' object's ObjBuKonto1, creating it if it is missing. The net amount is price × quantity −
    ''' UstBetr. For example, price 50, quantity 2 and UstBetr 20 give 80 net and 20 VAT; a second
    ''' row of 60 gross with 12 VAT raises this to 128 and 32. An existing booking keeps its number
    ''' and gets counter account DIVKTN.
    ''' </summary>
    Private Sub BB_SammelBuchungAusgeben(ByVal AfRow As DataRow)
        '********************************************************************************************************
        'Bestandnehmersammelbuchung ausgeben
        '********************************************************************************************************
        Dim SollSpeicher As String = ""
        Dim BbSH As String
        Dim KontoNr As String
        Dim BetragBuchen As Decimal
        Dim Betrag As Decimal
        Try
            BbSH = "H"
            BeData = BeCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten " & _
                                             "WHERE BnObjNr = " & AbfrageObjNr & " AND BnBeNr = " & AbfrageBeNr & " AND BnBnNr = " & AbfrageBnNr)
            Dim AbfrageSQL As String
            With BeData
                If .Rows.Count > 0 Then
                    ' The BnMwstProzent of the BestandnehmerDaten row replaces curUstBetrag. This
                    ' row's VAT booking has already been written with the earlier percent.
                    curUstBetrag = .Rows(0)!BnMwstProzent
                End If
            End With
            ObjData = ObjCon.abfrageAusführen("SELECT * FROM ObjDaten WHERE ObjNummer = " & AbfrageObjNr)
            If ObjData.Rows.Count > 0 Then
                ' A null ObjBuKonto1 leaves SollSpeicher as Nothing. When the object is not found,
                ' it stays an empty string.
                If Not IsDBNull(ObjData.Rows(0)!ObjBuKonto1) Then
                    SollSpeicher = ObjData.Rows(0)!ObjBuKonto1
                Else
                    SollSpeicher = Nothing
                End If
            End If

            ' ArData supplies the collective booking's counter account. It is left in place for
            ' OO_GegenBuchungAnteiligAusgeben_Obj2, which takes its BuKontoNr from it.
            ArData = ArCon.abfrageAusführen("SELECT * FROM ArDaten WHERE ArKey LIKE '" & AfRow!AbArtikelNr & "'")
            ' Fallback used when the stored account is six blanks.
            If SollSpeicher = Space(6) Then
                MsgBox("in Objektstamm fehlt Definition des Bestandnehmer-Sammelkontos." & vbCrLf & "Anstelle der fehlenden Kontonummer wird Kontonr 999998 verwendet.")
                SollSpeicher = "999998"
            End If

            KontoNrOhneBl = RTrim(SollSpeicher)
            KontoNr = KontoNrOhneBl
            AbfrageKontoNr = "'" & KontoNr & "'"
            ' For the fallback or account 0, the booking has no object. Otherwise the chart of
            ' accounts of the invoice year decides: KontoTypus 0 means no object, and any other
            ' type keeps the object from AfAdKeyNr. Rows(0) throws if the account is missing from
            ' that year's chart.
            If SollSpeicher = "999998" Or SollSpeicher = "0" Then
                AbfrageObjNr = 0
            Else
                KontoNr = SollSpeicher
                ObjData = ObjCon.abfrageAusführen("SELECT * FROM ObjKanzleiKontenstamm WHERE KontoNr = '" & KontoNr & "' " & _
                                                   "AND KontoJJ = " & Year(AfRow!AfFakturenDatum))
                With ObjData.Rows(0)
                    If !KontoTypus = 0 Then 'Sachkonto ohne Objekt: Objektnr 0 setzen
                        AbfrageObjNr = 0
                    Else
                        AbfrageObjNr = IIf(GegBuchungVerarb, Mid(AfRow!AfAdKeyNr, 1, 5), Mid(AfRow!AfAdKeyNr, 1, 5))
                    End If
                End With
            End If
            ' EinzelBuchungSpeichern calls this with GegBuchungVerarb False, so Betrag is the
            ' row's gross amount, price × quantity.
            If GegBuchungVerarb Then
                BetragBuchen = AfRow!AfAbSummenpreis
            Else
                Betrag = AfRow!AbArtikelPreis * AfRow!AbLieferArtikelMenge
            End If


            ' Key of the monthly collective row: type 51, side H, journal, object, account, and
            ' the month and year of the invoice date, searched in that year's table. Each month
            ' therefore gets its own collective booking.
            AbfrageSQL = "BuArt = '51' And BuSH = '" & BbSH & "' AND BuJournalNr = " & BuchJournalNr & " AND BuObjNr = " & AbfrageObjNr & _
                                               " AND BuKontoNr = " & AbfrageKontoNr & " AND MONTH(BuDatum) = " & Month(AfRow!AfFakturenDatum) & " AND YEAR(BuDatum) = " & Year(AfRow!AfFakturenDatum)
            BuData = BuCon.abfrageAusführen("SELECT * FROM ObjKanzleiBuchungen" & Year(AfRow!AfFakturenDatum) & " WHERE " & AbfrageSQL)
            With BuData
                If .Rows.Count = 0 Then
                    'Saldensatz lesen bzw. anlegen, damit die Buchungsnummer feststeht
                    SS_SaldensatzLesen(KontoNr)
                    Dim neueZeile As DataRow = BuData.NewRow()
                    With neueZeile
                        !BuObjNr = AbfrageObjNr
                        !BuKontoNr = KontoNr
                        !BuDatum = AfRow!AfFakturenDatum
                        !BuBelegNr = saveBelegNr
                        !BuNr = NeueBuNr
                        !BuBetrag = Betrag - UstBetr
                        !BuSH = BbSH
                        If !BuSH = "H" Then
                            !BuSHVorzeichen = 1
                        Else
                            !BuSHVorzeichen = -1
                        End If
                        !BuUstbetrag = UstBetr
                        !BuText1 = "BN-Sammelbuchung"
                        !BuText2 = ""
                        !BuGegKontoNr = ArData.Rows(0)!ArKontoNr
                        !BuJournalNr = BuchJournalNr
                        SB_JournalPlazierungNr = SB_JournalPlazierungNr + 1     'Extra durchzählen für Sammelbuchungen
                        !BuJournalPlazierungNr = SB_JournalPlazierungNr
                        !BuArt = 51
                    End With        'neueZeile        
                    Call BuFelderGleichesRestInit(neueZeile)       'Felder mit Initwerten bestücken
                    BuData.Rows.Add(neueZeile)
                    BindingContext(BuData).EndCurrentEdit()
                    BuCon.update()
                    BU_JournalbuchungAusgeben(AfRow)
                Else
                    ' With the flag set, the balance read returns the current number without
                    ' raising it, because the existing collective booking keeps its BuNr.
                    SSBuNrNichtErhöhen = True
                    SS_SaldensatzLesen(KontoNr)
                    SSBuNrNichtErhöhen = False
                    With .Rows(0)
                        !BuBetrag = !BuBetrag + (Betrag - UstBetr)
                        !BuUstbetrag = !BuUstbetrag + UstBetr
                        !BuGegKontoNr = "DIVKTN"
                    End With        'zeile
                    BindingContext(BuData).EndCurrentEdit()
                    BuCon.update()
                    ' The journal copy gets the gross Betrag and UstBetr added. This matches
                    ' BU_JournalbuchungAusgeben, which stored net plus VAT as the journal amount.
                    BB_JournalBuchungUpdaten(.Rows(0), Betrag)                    'Bb-Sammelbuchung im Journal aktualisieren
                End If      'BuData.count=0
            End With    'BuData
        Catch ex As Exception
            err.ProgrammName = "frmSollstellungen, in BB_SammelbuchungAusgeben"
            err.VbStandardFehler(ex)

        End Try
    End Sub
    ''' <summary>
    ''' Finds the journal row of a BB_ collective booking by type, year, side H, object, account,
    ''' journal and month. It adds the gross amount and UstBetr to that row and copies the counter
    ''' account. If nothing matches, a message is shown and no row changes; JbData is reloaded
    ''' afterwards in either case.
    ''' </summary>
    Private Sub BB_JournalBuchungUpdaten(ByVal BuRow As DataRow, ByVal BuchungsBetrag As Decimal)
        Try
            '****************************************************************
            'Sammelbuchung im Journal lesen und betrag update und Gegenkonto aktualisieren
            '****************************************************************
            Dim SQLString As String
            SQLString = "JBuArt = '" & BuRow!BuArt & "'" & _
                        " AND datepart('yyyy', JBuDatum) = " & AuswahlBuchjahr & _
                        " AND JBuSH = 'H'" & _
                        " AND JBuObjNr = " & BuRow!BuObjNr & _
                        " AND JBuKontoNr = '" & BuRow!BuKontoNr & "'" & _
                        " AND JBuJournalNr = " & BuRow!BuJournalNr & " AND MONTH(JBuDatum) = " & Month(BuRow!BuDatum)
            JbData = JbCon.abfrageAusführen("SELECT * FROM JournalBuchungen WHERE " & SQLString)
            With JbData
                If .Rows.Count = 0 Then
                    MsgBox("BB-JournalUstSammelbuchung nicht gefunden")
                Else
                    With .Rows(0)
                        !JBuBetrag = !JBuBetrag + BuchungsBetrag
                        !JBuGegKontoNr = BuRow!BuGegKontoNr
                        !JBuUstBetrag = !JBuUstBetrag + UstBetr
                    End With
                    BindingContext(JbData).EndCurrentEdit()
                    JbCon.update()
                End If
                JbDataNeuSelect()
            End With
        Catch ex As Exception
            err.ProgrammName = "frmSollstellungen, in BB_JournalBuchungUpdaten"
            err.VbStandardFehler(ex)

        End Try
    End Sub
    ''' <summary>
    ''' Reads the balance row of one BB_ key (object, BeNr, BnNr) into BeData. The three keys are
    ''' inserted unquoted.
    ''' </summary>
    Private Sub BS_Select()
        '************************************************************************************************************************************************
        'Bestandnehmersalden einlesen
        '************************************************************************************************************************************************
        BeData = BeCon.abfrageAusführen("SELECT * FROM BestandnehmerSalden " & _
                                            "WHERE BSObjNr = " & AbfrageObjNr & " AND BsBeNr =  " & AbfrageBeNr & " AND BsBnNr =  " & AbfrageBnNr)

    End Sub
    ''' <summary>
    ''' Returns the next booking number for the key in NeueBuNr and saves it. An existing row is
    ''' raised by 1, so 41 becomes 42. A new row starts at the NeueBuNr left by the previous reader,
    ''' or at 1 when that is 0. Unlike SS_SaldensatzLesen, this method has no flag that stops the
    ''' increase.
    ''' </summary>
    Private Sub BS_SaldensatzLesen()
        Try
            BS_Select()
            With BeData.Rows
                If .Count = 0 Then
                    Dim neueZeile As DataRow = BeData.NewRow()
                    With neueZeile
                        If NeueBuNr = 0 Then
                            !BsBunr = 1
                        Else
                            !BsBunr = NeueBuNr
                        End If
                        !bSObjNr = AbfrageObjNr
                        !BsBeNr = AbfrageBeNr
                        !BsBnNr = AbfrageBnNr
                        NeueBuNr = !BsBunr
                    End With
                    BeData.Rows.Add(neueZeile)
                    BindingContext(BeData).EndCurrentEdit()
                    BeCon.update()
                Else
                    With .Item(0)
                        !BsBunr = !BsBunr + 1
                        NeueBuNr = !BsBunr
                    End With
                    BindingContext(BeData).EndCurrentEdit()
                    BeCon.update()
                End If
            End With
        Catch ex As Exception
            err.ProgrammName = "frmSollstellungen, in BS_SaldensatzLesen"
            err.VbStandardFehler(ex)

        End Try

    End Sub
    ''' <summary>
    ''' Writes the BB_ single booking (BbArt 3, side S) into BestandnehmerBuchungen and then its
    ''' journal copy. AfAdKeyNr is cut by position: characters 1–5 are the object, 6–9 BeNr, and 10
    ''' onward BnNr, so 00012000301 gives 00012, 0003 and 01. The balance read comes first so
    ''' NeueBuNr holds this booking's number.
    ''' </summary>
    Private Sub BB_EinzelBuchungAusgeben(ByVal AfRow As DataRow, ByVal BuchungsArt As Integer)
        '****************************************************************************************************************************************************
        'BestandnehmerBuchung und BuSatz ausgeben
        '****************************************************************************************************************************************************
        '
        Try
            AbfrageBeNr = Mid(AfRow!AfAdKeyNr, 6, 4)
            AbfrageBnNr = Mid(AfRow!AfAdKeyNr, 10)
            AbfrageObjNr = Mid(AfRow!AfAdKeyNr, 1, 5)
            'Saldensätze für Einzelbuchung lesen
            BS_SaldensatzLesen()
            '**************************************************************************
            'Einzelbuchung BestandnehmerBuchung ausgeben
            '**************************************************************************
            BeData = BeCon.abfrageAusführen("SELECT * FROM BestandnehmerBuchungen")
            Dim neueZeile As DataRow = BeData.NewRow()
            With neueZeile
                !BbObjNr = AbfrageObjNr
                !BbBeNr = AbfrageBeNr
                !BbBnNr = AbfrageBnNr
                !BbDatum = AfRow!AfFakturenDatum
                !BbBelegNr = saveBelegNr
                !BbNr = NeueBuNr
                !BbBetrag = AfRow!AbArtikelpreis * AfRow!AbLieferArtikelMenge
                !BbSH = "S"
                If !BbSH = "H" Then
                    !BbSHVorzeichen = 1
                Else
                    !BbSHVorzeichen = -1
                End If
                !BbText1 = IIf(Not IsDBNull(AfRow!AbKurztext), AfRow!AbKurztext, "")
                ' Sets ErmitteltesGegKonto from the article and, as a side effect,
                ' ErmitteltesUstKonto and curUstBetrag for the VAT booking that
                ' EinzelBuchungSpeichern writes next.
                Call GegKontoNrErmitteln(AfRow, BuchungsArt)
                !BbGegKontoNr = ErmitteltesGegKonto
                !BbJournalNr = BuchJournalNr
                ' All three single-booking paths share one placement counter, so placement follows
                ' processing order across paths.
                JournalPlazierungNr = JournalPlazierungNr + 1
                !BbJournalPlazierungNr = JournalPlazierungNr             'Plazierungs Nr wird hochgezählt
                !BbArt = 3
                !BbAusgabeNr = 0
                !BbKorrKz = ""
            End With
            BeData.Rows.Add(neueZeile)
            BindingContext(BeData).EndCurrentEdit()
            BeCon.update()
            BB_JournalbuchungAusgeben(neueZeile)
        Catch ex As Exception
            err.ProgrammName = "frmSollstellungen, in BB_EinzelbuchungAusgeben"
            err.VbStandardFehler(ex)

        End Try


    End Sub

    ''' <summary>
    ''' Copies a BB_ single booking into JournalBuchungen. The account is BbBeNr formatted to four
    ''' digits followed by BbBnNr to two, so 3 and 1 give 000301. VAT is 0, so the net amount equals
    ''' the amount. JBuArt below 50 marks a single entry (E) and 50 or more a collective one (S).
    ''' The type is then mapped to a short ident text.
    ''' </summary>
    Private Sub BB_JournalbuchungAusgeben(ByVal BeRow As DataRow)
        '********************************************************************************************************
        'Bestandnehmereinzelbuchung in Journal ausgeben
        '********************************************************************************************************
        Try
            JbData = JbCon.abfrageAusführen("SELECT * FROM JournalBuchungen")
            Dim neueZeile As DataRow = JbData.NewRow()
            With neueZeile
                !JBuObjNr = BeRow!BbObjNr
                !JBuKontoNr = Format(BeRow!BbBeNr, "0000") & Format(BeRow!BbBnNr, "00")
                !JBuDatum = BeRow!BbDatum
                !JBuBelegNr = BeRow!BbBelegNr
                !JBuNr = BeRow!BbNr
                !JBuBetrag = BeRow!BbBetrag
                !JBuSH = BeRow!BbSH
                !JBuUstBetrag = 0
                !JBuNettoBetrag = !JBuBetrag
                !JBuText1 = BeRow!BbText1
                !JButext2 = BeRow!Bbtext2
                !JBuGegKontoNr = BeRow!BbGegKontoNr
                !JBuJournalNr = BeRow!BbJournalNr
                !JBuJournalPlazierungNr = BeRow!BbJournalPlazierungNr
                !JBuArt = BeRow!BbArt
                If !JBuArt < 50 Then
                    !JBuSammelkz = "E"
                Else
                    !JBuSammelkz = "S"
                End If
                !JBuAusgabeNr = 0
                !JbuDatumLieferungvon = DateValue("30.12.1899")
                !JBuDatumLieferungBis = DateValue("30.12.1899")
                !JBuEinheit = 0
                !JBuBetr2 = 0
                !JBuBetr3 = 0
                ' Types without a case here get an empty ident text.
                Select Case !JBuArt
                    Case 1
                        !JBuIdentText = "O"
                    Case 2
                        !JBuIdentText = "OG"
                    Case 3
                        !JBuIdentText = "B"
                    Case 10     '29.1.20
                        !JBuIdentText = "BG"
                    Case 51            '25.8.20
                        !JBuIdentText = "BS"
                    Case 52            '25.8.20
                        !JBuIdentText = "KS"
                    Case 61            '25.8.20
                        !JBuIdentText = "US"
                    Case Else
                        !JBuIdentText = ""
                End Select
            End With
            JbData.Rows.Add(neueZeile)
            BindingContext(JbData).EndCurrentEdit()
            JbCon.update()
            JbDataNeuSelect()
        Catch ex As Exception
            err.ProgrammName = "frmSollstellungen, in BB_JournalbuchungAusgeben"
            err.VbStandardFehler(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Monthly HB_ collective booking (BuArt 53, side H) on the object's ObjBuKonto3, built like
    ''' the BB_ variant. An account missing from the year's chart falls back to 999998 without an
    ''' object. An object account (KontoTypus 1) keeps the object, and any other type drops it. The
    ''' net amount is price × quantity − UstBetr; an existing row is increased and its counter
    ''' account becomes DIVKTN.
    ''' </summary>
    Private Sub HB_SammelBuchungAusgeben(ByVal AfRow As DataRow)
        '********************************************************************************************************
        'Hauseigentümersammelbuchung ausgeben
        '********************************************************************************************************
        Dim SollSpeicher As String = ""
        Dim GegenBuchung As Integer
        Dim AbfrageSQL As String
        Dim KontoNrUstHoehe As Decimal
        Dim HbSH As String
        Dim KontoNr As String
        Dim BetragBuchen As Decimal
        Dim Betrag As Decimal
        Try
            GegenBuchung = 1
            HbSH = "H"
            ' The object part of the key is set here, because the chart lookup below may clear it.
            AbfrageObjNr = Mid(AfRow!AfAdKeyNr, 1, 5)
            ObjData = ObjCon.abfrageAusführen("SELECT * FROM ObjDaten WHERE ObjNummer = " & AbfrageObjNr)
            If ObjData.Rows.Count > 0 Then
                If Not IsDBNull(ObjData.Rows(0)!ObjBuKonto3) Then
                    SollSpeicher = ObjData.Rows(0)!ObjBuKonto3
                Else
                    SollSpeicher = Nothing
                End If
            End If
            ArData = ArCon.abfrageAusführen("SELECT * FROM ArDaten WHERE ArKey LIKE '" & AfRow!AbArtikelNr & "'")

            KontoNr = SollSpeicher
            ObjData = ObjCon.abfrageAusführen("SELECT * FROM ObjKanzleiKontenstamm WHERE KontoNr LIKE '" & KontoNr & "' AND KontoJJ = " & Year(AfRow!AfFakturenDatum))
            With ObjData
                ' The account is not in this year's chart, so the fallback account is used without
                ' an object.
                If .Rows.Count = 0 Then     '7.01.20
                    MsgBox("Das im ObjektStamm definierte Hauseigentümer-Sammelkonto: " & KontoNr & " ist im Sachkonten-Kontenstamm nicht existent." & vbCrLf & "Anstelle der nicht existenten Kontonummer wir die Kontonummer 999998 verwendet.")
                    SollSpeicher = "999998"
                    AbfrageObjNr = 0
                Else
                    'HE-Konto gefunden
                    KontoNrUstHoehe = .Rows(0)!KontoUstProz
                    If .Rows(0)!KontoTypus = 1 Then
                        ' AbfrageObjNr holds five characters of key text. Comparing it with 0
                        ' converts it to a number, so 00000 counts as no object.
                        If AbfrageObjNr = 0 Then
                            MsgBox("Das Hauseigentümer-Sammelkonto: " & KontoNr & " ist im Sachkonten-Kontenstamm als Objektkonto definiert." & vbCrLf & "Die Kreditoren-Einzelbuchung enthält jedoch keine Objektnummer." & vbCrLf & "Es wird anstelle des Kreditoren-Sammelkontos, die fiktive Kontonummer 999998 verwendet.")
                            SollSpeicher = "999998"
                        End If
                    Else
                        AbfrageObjNr = 0
                    End If
                End If
            End With    'Objdata

            KontoNrOhneBl = RTrim(SollSpeicher)
            KontoNr = KontoNrOhneBl
            AbfrageKontoNr = "'" & KontoNr & "'"
            If GegBuchungVerarb Then
                BetragBuchen = AfRow!AfAbSummenpreis
            Else
                Betrag = AfRow!AbArtikelPreis * AfRow!AbLieferArtikelMenge
            End If
            ' Key of the monthly HB_ collective row: type 53, side H, journal, object, account,
            ' and the month and year of the invoice date.
            AbfrageSQL = "BuArt = '53' And BuSH = '" & HbSH & "' AND BuJournalNr = " & BuchJournalNr & " AND BuObjNr = " & AbfrageObjNr & _
                                               " AND BuKontoNr = " & AbfrageKontoNr & " AND MONTH(BuDatum) = " & Month(AfRow!AfFakturenDatum) & " AND YEAR(BuDatum) = " & Year(AfRow!AfFakturenDatum)
            BuData = BuCon.abfrageAusführen("SELECT * FROM ObjKanzleiBuchungen" & Year(AfRow!AfFakturenDatum) & " WHERE " & AbfrageSQL)
            With BuData
                If .Rows.Count = 0 Then
                    SS_SaldensatzLesen(KontoNr)
                    Dim neueZeile As DataRow = .NewRow()
                    With neueZeile
                        !BuObjNr = AbfrageObjNr
                        !BuKontoNr = KontoNr
                        !BuDatum = AfRow!AfFakturenDatum
                        !BuBelegNr = saveBelegNr
                        !BuNr = NeueBuNr
                        !BuBetrag = Betrag - UstBetr
                        !BuUstbetrag = UstBetr
                        !BuSH = "H"
                        If !BuSH = "H" Then
                            !BuSHVorzeichen = 1
                        Else
                            !BuSHVorzeichen = -1
                        End If
                        !BuText1 = "HE-Sammelbuchung"
                        !BuText2 = Nothing
                        !BuGegKontoNr = ArData.Rows(0)!ArKontoNr
                        !BuJournalNr = BuchJournalNr
                        SB_JournalPlazierungNr = SB_JournalPlazierungNr + 1                'neue Plazierungsnr vergeben, wenn neue Sammelbuchung erzeugt wird
                        !BuJournalPlazierungNr = SB_JournalPlazierungNr
                        !BuArt = 53
                    End With        'neue Zeile
                    Call BuFelderGleichesRestInit(neueZeile)       'Felder mit Initwerten bestücken
                    BuData.Rows.Add(neueZeile)
                    BindingContext(BuData).EndCurrentEdit()
                    BuCon.update()
                    BU_JournalbuchungAusgeben(AfRow)
                Else
                    ' Extending an existing row: the number is read without being raised, net and
                    ' VAT are added, and the counter account becomes DIVKTN.
                    SSBuNrNichtErhöhen = True
                    SS_SaldensatzLesen(KontoNr)
                    SSBuNrNichtErhöhen = False
                    With .Rows(0)
                        !BuBetrag = !BuBetrag + (Betrag - UstBetr)
                        !BuUstbetrag = !BuUstbetrag + UstBetr
                        !BuGegKontoNr = "DIVKTN"
                    End With        'Zeile
                    BindingContext(BuData).EndCurrentEdit()
                    BuCon.update()
                    ' The journal copy is raised by the gross row amount only; its VAT column
                    ' keeps its old value.
                    Hb_JournalBuchungUpdaten(.Rows(0), AfRow)
                End If      '.Rows.count =0
            End With    'BuData
        Catch ex As Exception
            err.ProgrammName = "frmSollstellungen, in HB_SammelbuchungAusgeben"
            err.VbStandardFehler(ex)

        End Try
    End Sub
    ''' <summary>
    ''' Finds the journal copy of an HB_ collective booking. The side searched is S while
    ''' GegBuchungVerarb is True and H otherwise. Called from EinzelBuchungSpeichern, it therefore
    ''' matches the H rows written by HB_SammelBuchungAusgeben.
    ''' </summary>
    Private Sub Hb_JournalBuchungUpdaten(ByVal BuRow As DataRow, ByVal AfRow As DataRow)
        Try
            '***************************************************************
            'Sammelbuchung im Journal lesen und betrag update und Gegenkonto aktualisieren
            '***************************************************************
            Dim HbSHSaldo As String
            If GegBuchungVerarb Then
                HbSHSaldo = "S"
            Else
                HbSHSaldo = "H"
            End If
            JbData = JbCon.abfrageAusführen("SELECT * FROM Journalbuchungen WHERE JBuArt = '" & BuRow!BuArt & "'" & _
                                           " AND datepart('yyyy', JBuDatum) = " & AuswahlBuchjahr & " AND JBuSH = '" & HbSHSaldo & "'" & _
                                           " AND JBuObjNr = " & BuRow!BuObjNr & " AND JBuKontoNr = '" & BuRow!BuKontoNr & "'" & _
                                           " AND JBuJournalNr = " & BuRow!BuJournalNr & " AND MONTH(JBuDatum) = " & Month(BuRow!BuDatum))
            With JbData
                If .Rows.Count = 0 Then
                    MsgBox("HB-JournalUstSammelbuchung nicht gefunden")
                Else
                    With .Rows(0)
                        !JBuBetrag = !JBuBetrag + AfRow!AbArtikelPreis * AfRow!AbLieferArtikelMenge
                        !JBuGegKontoNr = BuRow!BuGegKontoNr
                    End With        'Zeile
                    BindingContext(JbData).EndCurrentEdit()
                    JbCon.update()
                End If
                JbDataNeuSelect()
            End With
        Catch ex As Exception
            err.ProgrammName = "frmSollstellungen, in Hb_JournalBuchungUpdaten"
            err.VbStandardFehler(ex)

        End Try
    End Sub
    ''' <summary>
    ''' Writes the HB_ single booking (HbArt 6, side H) into HeBuchungen and then the journal. The
    ''' object comes from key characters 1–5 and HeNr from character 6 on. HS_SaldensatzLesen runs
    ''' first so NeueBuNr holds this booking's number.
    ''' </summary>
    Private Sub HB_EinzelBuchungAusgeben(ByVal AfRow As DataRow, ByVal BuchungsArt As Integer)
        '********************************************************************************************************
        'Hauseigentümerbuchung und BuSatz ausgeben
        '********************************************************************************************************
        Try
            AbfrageHeKontoNr = Mid(AfRow!AfAdKeyNr, 6)
            AbfrageObjNr = Mid(AfRow!AfAdKeyNr, 1, 5)
            'Saldensätze für Einzelbuchung lesen
            HS_SaldensatzLesen()
            '**************************************************************************
            'Einzelbuchung Hauseigentümerbuchung ausgeben
            '**************************************************************************
            HeData = HeCon.abfrageAusführen("SELECT * FROM HeBuchungen")
            Dim neueZeile As DataRow = HeData.NewRow()
            With neueZeile
                !HbObjNr = Mid(AfRow!AfAdKeyNr, 1, 5)
                !HbHeNr = Mid(AfRow!AfAdKeyNr, 6)
                !HbDatum = AfRow!AfFakturenDatum
                !HbBelegNr = saveBelegNr
                !HbNr = NeueBuNr
                !HbBetrag = AfRow!AbArtikelpreis * AfRow!AbLieferArtikelMenge
                !HbSH = "H"
                If !HbSH = "H" Then
                    !HbSHVorzeichen = 1
                Else
                    !HbSHVorzeichen = -1
                End If
                !HbText1 = IIf(Not IsDBNull(AfRow!AbKurztext), AfRow!AbKurztext, "")
                Call GegKontoNrErmitteln(AfRow, BuchungsArt)
                !HbGegKontoNr = ErmitteltesGegKonto
                !HbJournalNr = BuchJournalNr
                JournalPlazierungNr = JournalPlazierungNr + 1
                !HbJournalPlazierungNr = JournalPlazierungNr             'Plazierungs Nr wird hochgezählt
                !HbArt = 6
                !HbAusgabeNr = 0
                !HbBeiblKz = 0
            End With                        'neueZeile
            HeData.Rows.Add(neueZeile)
            BindingContext(HeData).EndCurrentEdit()
            HeCon.update()
            HB_JournalbuchungAusgeben(AfRow)
        Catch ex As Exception
            err.ProgrammName = "frmSollstellungen, in HB_EinzelBuchungAusgeben"
            err.VbStandardFehler(ex)

        End Try


    End Sub
    ''' <summary>
    ''' Builds the journal copy from AfRow and the shared fields, not from the saved HeBuchungen
    ''' row. NeueBuNr, ErmitteltesGegKonto and JournalPlazierungNr must therefore still hold the
    ''' values of that booking.
    ''' </summary>
    Private Sub HB_JournalbuchungAusgeben(ByVal AfRow As DataRow)
        '********************************************************************************************************
        'Hauseigentümereinzelbuchung in Journal ausgeben
        '********************************************************************************************************
        Try
            JbData = JbCon.abfrageAusführen("SELECT * FROM JournalBuchungen")
            Dim neueZeile As DataRow = JbData.NewRow()
            With neueZeile
                !JBuObjNr = Mid(AfRow!AfAdKeyNr, 1, 5)
                !JBuKontoNr = Mid(AfRow!AfAdKeyNr, 6)
                !JBuDatum = AfRow!AfFakturenDatum
                !JBuBelegNr = saveBelegNr
                !JBuNr = NeueBuNr
                !JBuBetrag = AfRow!AbArtikelpreis * AfRow!AbLieferArtikelMenge
                !JBuSH = "H"
                !JBuUstBetrag = 0
                !JBuNettoBetrag = !JBuBetrag
                !JBuText1 = IIf(Not IsDBNull(AfRow!AbKurztext), AfRow!AbKurztext, "")
                !JButext2 = ""
                !JBuGegKontoNr = ErmitteltesGegKonto
                !JBuJournalNr = BuchJournalNr
                !JBuJournalPlazierungNr = JournalPlazierungNr        'Dies ist nicht die Ausgabenr, sondern nur die Plazierungs Nr.
                !JBuArt = 6
                If !JBuArt < 50 Then
                    !JBuSammelkz = "E"
                Else
                    !JBuSammelkz = "S"
                End If
                !JBuAusgabeNr = 0
                !JbuDatumLieferungvon = DateValue("30.12.1899")
                !JBuDatumLieferungBis = DateValue("30.12.1899")
                !JBuEinheit = 0
                !JBuBetr2 = 0
                !JBuBetr3 = 0
                Select Case !JBuArt
                    Case 1
                        !JBuIdentText = "O"
                    Case 2
                        !JBuIdentText = "OG"
                    Case 3
                        !JBuIdentText = "B"
                    Case 4
                        !JBuIdentText = "K"
                    Case 6
                        !JBuIdentText = "H"
                    Case 7
                        !JBuIdentText = "D"
                    Case 9                          '29.1.20
                        !JBuIdentText = "HG"            '29.1.20
                    Case 51                         '25.8.20
                        !JBuIdentText = "BS"            '25.8.20
                    Case 52                         '25.8.20
                        !JBuIdentText = "KS"            '25.8.20
                    Case 53                         '25.8.20
                        !JBuIdentText = "HS"            '25.8.20
                    Case 61                         '25.8.20
                        !JBuIdentText = "US"            '25.8.20
                    Case Else
                        !JBuIdentText = ""
                End Select
            End With
            JbData.Rows.Add(neueZeile)
            BindingContext(JbData).EndCurrentEdit()
            JbCon.update()
            JbDataNeuSelect()
        Catch ex As Exception
            err.ProgrammName = "frmSollstellungen, in HB_JournalBuchungAusgeben"
            err.VbStandardFehler(ex)

        End Try
    End Sub
    ''' <summary>
    ''' Balance row of object and HeNr, both inserted unquoted.
    ''' </summary>
    Private Sub HS_Select()
        '************************************************************************************************************************************************
        'Hauseigentümersalden einlesen
        '************************************************************************************************************************************************
        HeData = HeCon.abfrageAusführen("SELECT * FROM HeSalden " & _
                                                  "WHERE HsObjNr = " & AbfrageObjNr & " AND HsHeNr =  " & AbfrageHeKontoNr)
    End Sub
    ''' <summary>
    ''' Works like BS_SaldensatzLesen, except that an existing number is raised only while
    ''' hSBuNrNichtErhöhen is False.
    ''' </summary>
    Private Sub HS_SaldensatzLesen()
        Try
            HS_Select()
            With HeData.Rows
                If .Count = 0 Then
                    Dim neueZeile As DataRow = HeData.NewRow()
                    With neueZeile
                        If NeueBuNr = 0 Then
                            !HsBunr = 1
                        Else
                            !HsBunr = NeueBuNr
                        End If
                        NeueBuNr = !HsBunr
                        !HsObjNr = AbfrageObjNr
                        !HsHeNr = AbfrageHeKontoNr
                    End With            'neueZeile
                    HeData.Rows.Add(neueZeile)
                    BindingContext(HeData).EndCurrentEdit()
                    HeCon.update()
                Else
                    With .Item(0)
                        If Not hSBuNrNichtErhöhen Then !HsBunr = !HsBunr + 1
                        NeueBuNr = !HsBunr
                    End With            'Zeile
                    BindingContext(HeData).EndCurrentEdit()
                    HeCon.update()
                End If              'Count =0
            End With                'HeData
        Catch ex As Exception
            err.ProgrammName = "frmSollstellungen, in HS_SaldensatzLesen"
            err.VbStandardFehler(ex)

        End Try
    End Sub
    ''' <summary>
    ''' Runs the counterbooking with GegBuchungVerarb set to True and resets it to False afterwards,
    ''' for AfBuchungsArt 0, 1 and 2. Any other value writes nothing. The three branches run the
    ''' same steps.
    ''' </summary>
    Private Sub GegenbuchungAnteiligAusgeben_Obj2(ByVal AfRow As DataRow, ByVal BuchungsArt As Integer)
        'Anteiligen Gegenbuchungsbetrag verarbeiten
        Select Case BuchungsArt
            Case 0
                GegBuchungVerarb = True
                OO_GegenBuchungAnteiligAusgeben_Obj2(AfRow)
                GegBuchungVerarb = False
            Case 1
                GegBuchungVerarb = True
                OO_GegenBuchungAnteiligAusgeben_Obj2(AfRow)
                GegBuchungVerarb = False
            Case 2
                GegBuchungVerarb = True
                OO_GegenBuchungAnteiligAusgeben_Obj2(AfRow)
                GegBuchungVerarb = False
        End Select
    End Sub
    ''' <summary>
    ''' Writes or extends this object's counterbooking in the current journal (BuArt 2, side S,
    ''' placement 99999). The account comes from ArData and the amount is the order total
    ''' AfAbSummenpreis. It depends on the collective booking just written: KontoNrOhneBl selects
    ''' the balance whose number is used, and AbfrageObjNr gives the object. The 99999 placement is
    ''' replaced at the end of the pass in EinzelBuchungSpeichern.
    ''' </summary>
    Private Sub OO_GegenBuchungAnteiligAusgeben_Obj2(ByVal AfRow As DataRow)
        '**********************************************************************************************************
        'Gegenbuchung je Objekt ausgeben bzw. bestehende Gegenbuchung um den Betrag erhöhen
        '**********************************************************************************************************
        Dim OrigKontoNr As String
        Try
            OrigKontoNr = KontoNrOhneBl
            AbfrageKontoNr = "'" & OrigKontoNr & "'"

            ' The table name uses AuswahlBuchjahr, while the collective bookings use the invoice
            ' year. cmdOk_Click keeps the two equal by allowing only one year per run.
            BuData = BuCon.abfrageAusführen("SELECT * FROM ObjKanzleiBuchungen" & AuswahlBuchjahr & " WHERE BuArt LIKE '2'" & _
                 " AND BuJournalNr = " & BuchJournalNr & " AND BuJournalPlazierungNr = 99999 AND BuObjNr = " & AbfrageObjNr)
            With BuData
                If .Rows.Count = 0 Then
                    ' New counterbooking: the collective account's balance number is raised, and
                    ' that number becomes BuNr.
                    SS_SaldensatzLesen(OrigKontoNr)

                    Dim neueZeile As DataRow = BuData.NewRow
                    With neueZeile
                        !BuObjNr = AbfrageObjNr
                        !BuKontoNr = ArData.Rows(0)!ArKontoNr
                        !BuDatum = AfRow!AfFakturenDatum
                        !BuBelegNr = saveBelegNr
                        !BuNr = NeueBuNr
                        !BuBetrag = AfRow!AfAbSummenpreis
                        !BuSH = "S"
                        !BuSHVorzeichen = -1
                        !BuUstbetrag = 0
                        !BuText1 = ""
                        !BuText2 = ""
                        !BuJournalNr = BuchJournalNr
                        !BuJournalPlazierungNr = 99999                                  'Plazierungs Nr bei Anteilsverarbeitung extra 99999
                        !BuArt = 2
                        GegBuchungVerarb = True
                        !BuGegKontoNr = Mid(AfRow!AfAdKeyNr, 6)
                        GegBuchungVerarb = False
                    End With
                    Call BuFelderGleichesRestInit(neueZeile)       'Felder mit Initwerten bestücken
                    BuData.Rows.Add(neueZeile)
                    BindingContext(BuData).EndCurrentEdit()
                    BuCon.update()
                    BU_JournalbuchungAusgeben(AfRow)
                Else                    'Gegenbuchung bereits vorhanden
                    ' Existing counterbooking: the number is read without being raised, the order
                    ' total is added, and the counter account becomes DIVKTN.
                    SSBuNrNichtErhöhen = True
                    SS_SaldensatzLesen(OrigKontoNr)
                    SSBuNrNichtErhöhen = False
                    With .Rows(0)
                        !BuSH = "S"
                        !BuSHVorzeichen = -1
                        !BuBetrag = !BuBetrag + AfRow!AfAbSummenpreis
                        !BuGegKontoNr = "DIVKTN"
                    End With
                    BindingContext(BuData).EndCurrentEdit()
                    BuCon.update()
                    Bu_JournalBuchungUpdaten(.Rows(0))
                End If
            End With    'BuData
        Catch ex As Exception
            err.ProgrammName = "frmSollstellungen, in OO_GegenBuchungAnteiligAusgeben_Obj2"
            err.VbStandardFehler(ex)

        End Try
    End Sub
    ''' <summary>
    ''' Updates the journal copy of a booking by filtering the in-memory JbData, which the last
    ''' JbDataNeuSelect left holding the current journal. The filter is type, year, object and
    ''' account. The first match gets amount, side, sign, texts and counter account copied from the
    ''' booking row. The #1/1/year# literals are read month first in DataTable expressions, so the
    ''' range is the whole year.
    ''' </summary>
    Private Sub Bu_JournalBuchungUpdaten(ByVal BuRow As DataRow)
        Try
            '**************************************************************
            'Sammelbuchung im Journal lesen und betrag update und Gegenkonto aktualisieren
            '*************************************************************
            Dim SQLString As String
            Dim JbRows() As DataRow
            With JbData
                SQLString = "JBuArt = '" & BuRow!BuArt & "'" & _
                            " AND JBuDatum >= #1/1/" & AuswahlBuchjahr & "# AND JBuDatum < #1/1/" & (AuswahlBuchjahr + 1) & "#" & _
                            " AND JBuObjNr = " & BuRow!BuObjNr & _
                            " AND JBuKontoNr = '" & BuRow!BuKontoNr & "'"
                JbRows = .Select(SQLString)
                ' With no match a message is shown and the reload below still runs.
                If JbRows.Count = 0 Then
                    MsgBox("Journalbuchung nicht gefunden")
                Else
                    With JbRows(0)
                        !JBuBetrag = BuRow!BuBetrag
                        !JBuSH = BuRow!BuSH
                        !JBuSHVorzeichen = BuRow!BuSHVorzeichen
                        !JBuNettoBetrag = BuRow!BuBetrag
                        !JBuText1 = BuRow!BuText1
                        !JButext2 = BuRow!BuText2
                        !JBuGegKontoNr = BuRow!BuGegKontoNr
                    End With
                    BindingContext(JbData).EndCurrentEdit()
                    JbCon.update()
                End If
                JbDataNeuSelect()
            End With
        Catch ex As Exception
            err.ProgrammName = "frmSollstellungen, in BuJournalBuchungUpdaten"
            err.VbStandardFehler(ex)

        End Try
    End Sub
    ''' <summary>
    ''' Monthly debtor collective booking (BuArt 54, side H). The account is the client's
    ''' MandDebitSammelKoNr when the key's object part is 0, and the object's ObjBuKonto4 otherwise.
    ''' A null or blank value, or an account missing from the year's chart, becomes 999998. The
    ''' amount taken from each row is AfAbSummenpreis minus UstBetr, not price × quantity.
    ''' </summary>
    Private Sub DB_SammelBuchungAusgeben(ByVal AfRow As DataRow)
        '********************************************************************************************************
        'DebitorenSammelbuchung ausgeben
        '********************************************************************************************************
        Dim SollSpeicher As String
        Dim GegenBuchung As Integer
        Dim AbfrageSQL As String
        Dim KontoNrUstHoehe As Decimal
        Dim DbSH As String = ""
        Dim KontoNr As String
        Dim BetragBuchen As Decimal
        Dim Betrag As Decimal
        Dim GegBuchung As Integer
        Try
            GegenBuchung = 0
            DbSH = "H"
            AbfrageObjNr = Mid(AfRow!AfAdKeyNr, 1, 5)

            ' AbfrageObjNr is key text, and the comparison with 0 converts it, so a key starting
            ' with 00000 uses the client account.
            If AbfrageObjNr = 0 Then
                MaData = funktionen.MandSelect(Info)
                With MaData.Rows(0)
                    If IsDBNull(.Item("MandDebitSammelKoNr")) Then      '7.05.20
                        SollSpeicher = Nothing
                    Else
                        SollSpeicher = .Item("MandDebitSammelKoNr")
                    End If
                End With
                ' Trim returns an empty string for Nothing, so a null client account also falls
                ' back.
                If Trim(SollSpeicher) = "" Then
                    SollSpeicher = "999998"
                    MsgBox("In Mandantenstamm fehlt Definition des Debitoren-Sammelkontos." & vbCrLf & "Anstelle der fehlenden Kontonummer wird Kontonr 999998 verwendet.")
                End If
            Else
                ObjData = ObjCon.abfrageAusführen("SELECT * FROM ObjDaten WHERE ObjNummer = " & AbfrageObjNr)
                ' Rows(0) assumes the object exists; otherwise it throws and the handler reports
                ' it.
                SollSpeicher = ObjData.Rows(0)!ObjBuKonto4
                If Trim(SollSpeicher) = "" Then
                    SollSpeicher = "999998"
                    AbfrageObjNr = 0
                    MsgBox("in Objektstamm fehlt Definition des Debitoren-Sammelkontos." & vbCrLf & "Anstelle der fehlenden Kontonummer wird Kontonr 999998 verwendet.")
                End If
            End If
            KontoNr = SollSpeicher
            ObjData = ObjCon.abfrageAusführen("SELECT * FROM ObjKanzleiKontenStamm WHERE KontoNr LIKE '" & KontoNr & "'" & _
                " AND KontoJJ = " & Year(AfRow!AfFakturenDatum))
            With ObjData
                If .Rows.Count = 0 Then     '7.01.20
                    MsgBox("Das im ObjektStamm definierte Debitoren-Sammelkonto: " & KontoNr & " ist im Sachkonten-Kontenstamm nicht existent." & vbCrLf & "Anstelle der nicht existenten Kontonummer wir die Kontonummer 999998 verwendet.")
                    SollSpeicher = "999998"
                    AbfrageObjNr = 0
                Else
                    KontoNrUstHoehe = .Rows(0)!KontoUstProz
                    ' KontoTypus 1 marks an object account and keeps the object, but falls back
                    ' when there is no object. Any other type books without an object.
                    If .Rows(0)!KontoTypus = 1 Then
                        If AbfrageObjNr = 0 Then
                            MsgBox("Das Debitoren-Sammelkonto: " & KontoNr & " ist im Sachkonten-Kontenstamm als Objektkonto definiert." & vbCrLf & "Die Debitoren-Einzelbuchung enthält jedoch keine Objektnummer." & vbCrLf & "Es wird anstelle des Debitoren-Sammelkontos, die fiktive Kontonummer 999998 verwendet.")
                            SollSpeicher = "999998"
                        End If
                    Else
                        AbfrageObjNr = 0
                    End If
                End If
            End With    'Objdata

            ArData = ArCon.abfrageAusführen("SELECT * FROM ArDaten WHERE ArKey LIKE '" & AfRow!AbArtikelNr & "'")

            KontoNrOhneBl = RTrim(SollSpeicher)
            KontoNr = KontoNrOhneBl
            AbfrageKontoNr = "'" & KontoNr & "'"

            ' EinzelBuchungSpeichern calls this with GegBuchungVerarb False, so Betrag takes the
            ' order total.
            If GegBuchungVerarb Then
                BetragBuchen = AfRow!AfAbSummenpreis
                GegBuchung = 2
            Else
                Betrag = AfRow!AfAbSummenpreis
                GegBuchung = 1
            End If

            ' Key of the monthly collective row: type 54, side H, journal, object, account, and
            ' the month and year of the invoice date.
            AbfrageSQL = "BuArt = '54' And BuSH = '" & DbSH & "' AND BuJournalNr = " & BuchJournalNr & " AND BuObjNr = " & AbfrageObjNr & _
                                               " AND BuKontoNr = " & AbfrageKontoNr & " AND MONTH(BuDatum) = " & Month(AfRow!AfFakturenDatum) & " AND YEAR(BuDatum) = " & Year(AfRow!AfFakturenDatum)
            BuData = BuCon.abfrageAusführen("SELECT * FROM ObjKanzleiBuchungen" & Year(AfRow!AfFakturenDatum) & " WHERE " & AbfrageSQL)
            With BuData
                If .Rows.Count = 0 Then
                    'Saldensatz lesen bzw. anlegen, damit die Buchungsnummer feststeht
                    SS_SaldensatzLesen(KontoNr)
                    Dim neueZeile As DataRow = .NewRow()
                    With neueZeile
                        !BuObjNr = AbfrageObjNr
                        !BuKontoNr = KontoNr
                        !BuDatum = AfRow!AfFakturenDatum
                        !BuBelegNr = saveBelegNr
                        !BuNr = NeueBuNr
                        !BuBetrag = Betrag - UstBetr
                        !BuSH = "H"
                        If !BuSH = "H" Then
                            !BuSHVorzeichen = 1
                        Else
                            !BuSHVorzeichen = -1
                        End If
                        !BuUstbetrag = UstBetr
                        !BuText1 = "DE-Sammelbuchung"
                        !BuText2 = ""
                        !BuGegKontoNr = ArData.Rows(0)!ArKontoNr
                        !BuJournalNr = BuchJournalNr
                        SB_JournalPlazierungNr = SB_JournalPlazierungNr + 1     'Extra durchzählen
                        !BuJournalPlazierungNr = SB_JournalPlazierungNr  'eine pro Sammelbuchung
                        !BuArt = 54
                    End With            'neue Zeile
                    Call BuFelderGleichesRestInit(neueZeile)       'Felder mit Initwerten bestücken
                    BuData.Rows.Add(neueZeile)
                    BindingContext(BuData).EndCurrentEdit()
                    BuCon.update()
                    BU_JournalbuchungAusgeben(AfRow)
                Else '.Rows.Count =0
                    ' Existing row: the number is kept, net and VAT are added, and the counter
                    ' account becomes DIVKTN.
                    SSBuNrNichtErhöhen = True
                    SS_SaldensatzLesen(KontoNr)
                    SSBuNrNichtErhöhen = False
                    With .Rows(0)
                        !BuBetrag = !BuBetrag + (Betrag - UstBetr)
                        !BuUstbetrag = !BuUstbetrag + UstBetr
                        !BuGegKontoNr = "DIVKTN"
                    End With        'Zeile
                    BindingContext(BuData).EndCurrentEdit()
                    BuCon.update()
                    'Sammelbuchung im Journal finden und erhöhen
                    DB_JournalBuchungUpdaten(.Rows(0))
                End If      'RowCount
            End With    'BuData

        Catch ex As Exception
            err.ProgrammName = "frmSollstellungen, in DB_SammelbuchungAusgeben"
            err.VbStandardFehler(ex)

        End Try
    End Sub
    ''' <summary>
    ''' Sets the journal copy's amount to the booking's new BuBetrag, replacing rather than adding,
    ''' and copies the counter account. The side searched follows GegBuchungVerarb: S when True, H
    ''' otherwise. When no row matches, a message appears, and the commit, update and reload after
    ''' the block still run.
    ''' </summary>
    Private Sub DB_JournalBuchungUpdaten(ByVal BuRow As DataRow)
        '****************************************************************
        'Sammelbuchung im Journal lesen und betrag update und Gegenkonto aktualisieren
        '****************************************************************
        Try
            Dim DbSH As String
            If GegBuchungVerarb Then
                DbSH = "S"
            Else
                DbSH = "H"
            End If

            Dim SQLString As String
            SQLString = "JBuArt = '" & BuRow!BuArt & "'" & _
                        " AND datepart('yyyy', JBuDatum) = " & AuswahlBuchjahr & " AND JBuSH = '" & DbSH & "'" & _
                        " AND JBuObjNr = " & BuRow!BuObjNr & " AND JBuKontoNr = '" & BuRow!BuKontoNr & "'" & _
                        " AND JBuJournalNr = " & BuRow!BuJournalNr & " AND MONTH(JBuDatum) = " & Month(BuRow!BuDatum)
            JbData = JbCon.abfrageAusführen("SELECT * FROM JournalBuchungen WHERE " & SQLString)
            With JbData
                If .Rows.Count = 0 Then
                    MsgBox("DE-JournalUstSammelbuchung nicht gefunden")
                Else
                    With .Rows(0)
                        !JBuBetrag = BuRow!BuBetrag
                        !JBuGegKontoNr = BuRow!BuGegKontoNr
                    End With        'Zeile
                End If
            End With                'JbData
            BindingContext(JbData).EndCurrentEdit()
            JbCon.update()
            JbDataNeuSelect()
        Catch ex As Exception
            err.ProgrammName = "frmSollstellungen, in DB_JournalBuchungUpdaten"
            err.VbStandardFehler(ex)

        End Try
    End Sub
    ''' <summary>
    ''' Writes the VAT booking (BuArt 61, side H) on ErmitteltesUstKonto. The amount is price ×
    ''' quantity / 100 × curUstBetrag, so 50 × 2 / 100 × 20 = 20; it is kept in UstBetr for the
    ''' collective booking that follows. The counter account is the collective account of the path,
    ''' found through GegKontoNrErmitteln in counterbooking mode. The object is the AbfrageObjNr
    ''' left by the single booking.
    ''' </summary>
    Private Sub OO_UstBuchungAusgeben(ByVal AfRow As DataRow, ByVal BuchungsArt As Integer)
        '****************************************************************************************************************************
        'Ust-Einzelbuchung je KontoNr ausgeben
        '****************************************************************************************************************************

        Try
            KontoNrOhneBl = RTrim(ErmitteltesUstKonto)
            Dim OrigKonto As String
            OrigKonto = KontoNrOhneBl
            AbfrageKontoNr = "'" & OrigKonto & "'"
            ' The whole year table is loaded only to supply the schema for NewRow; without a WHERE
            ' clause, the cost grows with the table.
            BuData = BuCon.abfrageAusführen("SELECT * FROM ObjKanzleiBuchungen" & Year(AfRow!AfFakturenDatum))
            Dim neueZeile As DataRow = BuData.NewRow()
            With neueZeile
                ' AbfrageKontoNr was set just above because SS_Select reads it. The balance must
                ' be read before BuNr is filled.
                SS_SaldensatzLesen(OrigKonto)
                !BuObjNr = AbfrageObjNr
                !BuKontoNr = OrigKonto
                !BuDatum = AfRow!AfFakturenDatum
                !BuBelegNr = saveBelegNr
                !BuNr = NeueBuNr
                !BuBetrag = (AfRow!AbArtikelPreis * AfRow!AbLieferArtikelMenge / 100) * curUstBetrag
                UstBetr = !BuBetrag
                !BuSH = "H"
                If !BuSH = "H" Then
                    !BuSHVorzeichen = 1
                Else
                    !BuSHVorzeichen = -1
                End If
                !BuUstbetrag = 0
                !BuText1 = ""
                !BuText2 = ""
                ' Counterbooking mode makes GegKontoNrErmitteln return the collective account
                ' instead of the article's, and leaves ErmitteltesUstKonto and UstBetr untouched.
                GegBuchungVerarb = True
                GegKontoNrErmitteln(AfRow, BuchungsArt)
                GegBuchungVerarb = False
                !BuGegKontoNr = ErmitteltesGegKonto
                !BuJournalNr = BuchJournalNr
                SB_JournalPlazierungNr = SB_JournalPlazierungNr + 1     'Neue Plazierungsnr
                !BuJournalPlazierungNr = SB_JournalPlazierungNr
                !BuArt = 61
            End With
            Call BuFelderGleichesRestInit(neueZeile)       'Felder mit Initwerten bestücken
            BuData.Rows.Add(neueZeile)
            BindingContext(BuData).EndCurrentEdit()
            BuCon.update()
            BU_JournalbuchungAusgeben(AfRow)
        Catch ex As Exception
            err.ProgrammName = "frmSollstellungen, in OO_UstBuchungAusgeben"
            err.VbStandardFehler(ex)

        End Try
    End Sub
    ''' <summary>
    ''' Mirrors a row just saved to ObjKanzleiBuchungen into JournalBuchungen. The caller must have
    ''' left that row last in BuData and NeueBuNr on its number. The journal amount is gross,
    ''' BuBetrag plus BuUstBetrag; only for BuArt 1 does the net column differ from it.
    ''' </summary>
    Private Sub BU_JournalbuchungAusgeben(ByVal AfRow As DataRow)
        '****************************************************************************************************************************************
        'Zuletzt geschriebene Buchung aus BuDaten in die Journal-Tabelle übernehmen
        '**************************************************************************************************************************************
        Dim BuDataRec As DataRow
        Try
            JbData = JbCon.abfrageAusführen("SELECT * FROM Journalbuchungen")
            BuDataRec = JbData.NewRow
            With BuDataRec
                ' Finds the booking just written (the last row of BuData) through BuJournalNr and
                ' NeueBuNr, and keeps only the rows of its object and account: booking numbers repeat
                ' across an object's accounts. With no match, the method returns and no journal row is written.
                Dim geschrieben As DataRow = BuData.Rows(BuData.Rows.Count - 1)
                ' Reads the table of the invoice date's year. Callers that wrote into the
                ' AuswahlBuchjahr table rely on the two years being equal.
                BuData = BuCon.abfrageAusführen("SELECT * FROM ObjKanzleiBuchungen" & Year(AfRow!affakturendatum) & " WHERE BuJournalNr = " & BuchJournalNr & " AND BuNr = " & NeueBuNr)
                For Each andere As DataRow In BuData.Select("BuObjNr <> " & geschrieben!BuObjNr & " OR BuKontoNr <> '" & geschrieben!BuKontoNr & "'")
                    BuData.Rows.Remove(andere)
                Next

                If BuData.Rows.Count > 0 Then
                Else
                    Exit Sub
                End If
                !JBuObjNr = BuData.Rows(0).Item("BuObjNr")
                !JBuKontoNr = BuData.Rows(0).Item("BuKontoNr")
                !JBuDatum = BuData.Rows(0).Item("BuDatum")
                !JBuBelegNr = BuData.Rows(0).Item("BuBelegNr")
                !JBuNr = BuData.Rows(0).Item("BuNr")
                !JBuBetrag = BuData.Rows(0).Item("BuBetrag") + BuData.Rows(0).Item("BuUstBetrag")        'Bruttobetrag
                !JBuSH = BuData.Rows(0).Item("BuSH")
                !JBuUstBetrag = BuData.Rows(0).Item("BuUstbetrag")
                ' Only BuArt 1 splits net from gross. Every other type carries the gross amount as
                ' net too.
                If BuData.Rows(0).Item("BuArt") = 1 Then
                    !JBuNettoBetrag = !JBuBetrag - !JBuUstBetrag
                Else
                    !JBuNettoBetrag = !JBuBetrag
                End If
                !JBuText1 = BuData.Rows(0).Item("BuText1")
                !JButext2 = BuData.Rows(0).Item("Butext2")
                !JBuGegKontoNr = BuData.Rows(0).Item("BuGegKontoNr")
                !JBuJournalNr = BuData.Rows(0).Item("BuJournalNr")
                !JBuJournalPlazierungNr = BuData.Rows(0).Item("BuJournalPlazierungNr")
                !JBuArt = BuData.Rows(0).Item("BuArt")
                ' Types below 50 are single entries (E); 50 and above are collective (S), which
                ' JbDataNeuSelect sorts after the singles.
                If !JBuArt < 50 Then
                    !JBuSammelkz = "E"
                Else
                    !JBuSammelkz = "S"
                End If
                !JBuAusgabeNr = BuData.Rows(0).Item("BuAusgabeNr")

                Select Case !JBuArt
                    Case 1
                        !JBuIdentText = "O"
                    Case 2
                        !JBuIdentText = "OG"
                    Case 54                            '25.8.20
                        !JBuIdentText = "DS"            '25.8.20
                    Case 51                            '25.8.20
                        !JBuIdentText = "BS"            '25.8.20
                    Case 53                            '25.8.20
                        !JBuIdentText = "HS"            '25.8.20
                    Case 61                            '25.8.20
                        !JBuIdentText = "US"            '25.8.20
                    Case Else
                        !JBuIdentText = ""
                End Select

            End With
            JbData.Rows.Add(BuDataRec)
            BindingContext(JbData).EndCurrentEdit()
            JbCon.update()
            JbDataNeuSelect()
        Catch ex As Exception
            MsgBox("Fehler bei Ausgabe einer neuen Journalbuchung (betrifft nicht die  Echtbuchungen):" & vbCrLf & vbCrLf & _
                    "Objektnr: " & BuDataRec.Item("JBuObjNr") & vbCrLf & _
                    "Kontonr: " & BuDataRec.Item("JBuKontoNr") & vbCrLf & _
                    "Buchungsdatum: " & BuDataRec.Item("JBuDatum") & vbCrLf & _
                    "Belegnr: " & BuDataRec.Item("JBuBelegNr") & vbCrLf & _
                    "Betrag: " & Format(BuDataRec.Item("JBuBetrag"), "#,##0.00") & vbCrLf & _
                    "Journalnr: " & BuDataRec.Item("JBuJournalNr") & vbCrLf & _
                    "JournalPlazierungNr = " & BuDataRec.Item("JBuJournalPlazierungNr") & vbCrLf & _
                    "BuchArt: " & BuDataRec.Item("JBuArt"))
            err.ProgrammName = "frmSollstellungen, in OO_UstBuchungAusgeben"
            err.VbStandardFehler(ex)

        End Try
    End Sub
    ''' <summary>
    ''' Fills the fields that every new ObjKanzleiBuchungen row gets: output number 0 and an empty
    ''' correction mark.
    ''' </summary>
    Private Sub BuFelderGleichesRestInit(ByVal BuRow As DataRow)
        'Restliche Felder der Buchung mit Initwerten füllen
        With BuRow
            !BuAusgabeNr = 0
            !BuKorrKz = Nothing
        End With
    End Sub
    ''' <summary>
    ''' Reads the balance row of year, object and account into ObjData; AbfrageKontoNr must already
    ''' carry its quotes. This overwrites ObjData, so callers must be done with any earlier ObjData
    ''' result first.
    ''' </summary>
    Private Sub SS_Select()
        Try
            ObjData = ObjCon.abfrageAusführen("SELECT * FROM ObjKanzleiSalden WHERE SSJJ = " & AuswahlBuchjahr & " AND SSObjNr = " & AbfrageObjNr & " AND SSKontoNr =  " & AbfrageKontoNr)

        Catch ex As Exception
            err.ProgrammName = "frmSollstellungen, in SS_Select"
            err.VbStandardFehler(ex)

        End Try

    End Sub
    ''' <summary>
    ''' Hands out the booking number for an ObjKanzleiBuchungen row through NeueBuNr. An existing
    ''' balance row is raised by 1 unless SSBuNrNichtErhöhen is True: SSBunr 41 becomes 42 and
    ''' NeueBuNr 42, or stays 41 when the flag is set. A missing row is created for the year,
    ''' starting at the NeueBuNr left by the previous reader, or at 1 when that is 0.
    ''' KontoNr6stellig only fills the new row's account.
    ''' </summary>
    Private Sub SS_SaldensatzLesen(ByVal KontoNr6stellig)
        Try
            SS_Select()
            With ObjData.Rows
                If .Count = 0 Then
                    'neuen Saldo erstellen
                    Dim neueZeile As DataRow = ObjData.NewRow
                    With neueZeile
                        !SSJJ = AuswahlBuchjahr
                        If NeueBuNr = 0 Then
                            !SSBunr = 1
                        Else
                            !SSBunr = NeueBuNr
                        End If
                        !SSObjNr = AbfrageObjNr
                        !SSKontoNr = KontoNr6stellig
                    End With        'neueZeile
                    ObjData.Rows.Add(neueZeile)
                    BindingContext(ObjData).EndCurrentEdit()
                    ObjCon.update()
                Else
                    With .Item(0)
                        If Not SSBuNrNichtErhöhen Then !SSBunr = !SSBunr + 1
                        NeueBuNr = !SSBunr
                    End With
                    BindingContext(ObjData).EndCurrentEdit()
                    ObjCon.update()
                End If          'RowCount = 0
            End With            'ObjData
        Catch ex As Exception
            err.ProgrammName = "frmSollstellungen, in SS_SaldensatzLesen"
            err.VbStandardFehler(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Writes the debtor single booking (DbArt 7, side H) into DebitorenBuchungen, together with
    ''' the invoice number. The object comes from key characters 1–5 and the account from character
    ''' 6 on. DS_SaldensatzLesen supplies NeueBuNr first, and GegKontoNrErmitteln the counter
    ''' account and the VAT settings.
    ''' </summary>
    Private Sub DB_EinzelBuchungAusgeben(ByVal AfRow As DataRow, ByVal BuchungsArt As Integer)
        '****************************************************************************************************************************************************
        'DebitorenBuchung und BuSatz ausgeben
        '****************************************************************************************************************************************************
        Try
            AbfrageKrKontoNr = Mid(AfRow!AfAdKeyNr, 6)
            AbfrageObjNr = Mid(AfRow!AfAdKeyNr, 1, 5)
            'Saldensätze für Einzelbuchung lesen
            DS_SaldensatzLesen()
            '**************************************************************************
            'Einzelbuchung Debitorenbuchung ausgeben
            '**************************************************************************
            DebData = DebCon.abfrageAusführen("SELECT * FROM DebitorenBuchungen")
            Dim neueZeile As DataRow = DebData.NewRow()
            With neueZeile
                !DbObjNr = AbfrageObjNr
                !DbKontonr = AbfrageKrKontoNr
                !DbDatum = AfRow!AfFakturenDatum
                !DbBelegNr = saveBelegNr
                !DbRechnr = AfRow!AfRechNr
                !DbNr = NeueBuNr
                !DbBetrag = AfRow!AbArtikelPreis * AfRow!AbLieferArtikelMenge
                !DbSH = "H"
                If !DbSH = "H" Then
                    !DbSHVorzeichen = 1
                Else
                    !DbSHVorzeichen = -1
                End If
                !DbText1 = IIf(Not IsDBNull(AfRow!AbKurztext), AfRow!AbKurztext, "")
                Call GegKontoNrErmitteln(AfRow, BuchungsArt)
                !DbGegKontoNr = ErmitteltesGegKonto
                !DbJournalNr = BuchJournalNr
                JournalPlazierungNr = JournalPlazierungNr + 1
                !DbJournalPlazierungNr = JournalPlazierungNr     'Plazierungs Nr wird hochgezählt
                !DbArt = 7
                !DbAusgabeNr = 0
            End With                        'neueZeile
            DebData.Rows.Add(neueZeile)
            BindingContext(DebData).EndCurrentEdit()
            DebCon.update()
            DB_JournalbuchungAusgeben(AfRow)
        Catch ex As Exception
            err.ProgrammName = "frmSollstellungen, in DB_einzelbuchungAusgeben"
            err.VbStandardFehler(ex)

        End Try

    End Sub
    ''' <summary>
    ''' Builds the journal copy from AfRow and the shared fields. VAT is 0 here because it is booked
    ''' separately by OO_UstBuchungAusgeben.
    ''' </summary>
    Private Sub DB_JournalbuchungAusgeben(ByVal AfRow As DataRow)
        '********************************************************************************************************
        'Debitorenbuchung in Journal-Tabelle ausgeben
        '********************************************************************************************************
        Try
            JbData = JbCon.abfrageAusführen("SELECT * FROM JournalBuchungen")
            Dim neueZeile As DataRow = JbData.NewRow()
            With neueZeile
                !JBuObjNr = Mid(AfRow!AfAdKeyNr, 1, 5)
                !JBuKontoNr = Mid(AfRow!AfAdKeyNr, 6)
                !JBuDatum = AfRow!AfFakturenDatum
                !JBuBelegNr = saveBelegNr
                !JBuNr = NeueBuNr
                !JBuBetrag = AfRow!AbArtikelpreis * AfRow!AbLieferArtikelMenge
                !JBuSH = "H"
                !JBuUstBetrag = 0 'Nur Geg-Kto hat den Ust-Betrag
                !JBuNettoBetrag = !JBuBetrag
                !JBuText1 = IIf(Not IsDBNull(AfRow!AbKurztext), AfRow!AbKurztext, "")
                !JButext2 = ""
                !JBuGegKontoNr = ErmitteltesGegKonto
                !JBuJournalNr = BuchJournalNr
                !JBuArt = 7
                If !JBuArt < 50 Then
                    !JBuSammelkz = "E"
                Else
                    !JBuSammelkz = "S"
                End If
                Select Case !JBuArt
                    Case 1
                        !JBuIdentText = "O"
                    Case 2
                        !JBuIdentText = "OG"
                    Case 3
                        !JBuIdentText = "B"
                    Case 4
                        !JBuIdentText = "K"
                    Case 5
                        !JBuIdentText = "KG"
                    Case 7
                        !JBuIdentText = "D"
                    Case 8
                        !JBuIdentText = "DG"
                    Case 51                            '25.8.20
                        !JBuIdentText = "BS"            '25.8.20
                    Case 52                            '25.8.20
                        !JBuIdentText = "KS"            '25.8.20
                    Case 61                            '25.8.20
                        !JBuIdentText = "US"            '25.8.20
                    Case Else
                        !JBuIdentText = ""
                End Select
            End With
            JbData.Rows.Add(neueZeile)
            BindingContext(JbData).EndCurrentEdit()
            JbCon.update()
            JbDataNeuSelect()
        Catch ex As Exception
            err.ProgrammName = "frmSollstellungen, in DB_JournalbuchungAusgeben"
            err.VbStandardFehler(ex)

        End Try
    End Sub
    ''' <summary>
    ''' Reloads the current journal's rows for the year, singles (E) before collectives (S) and the
    ''' highest placement first. Bu_JournalBuchungUpdaten filters this in-memory copy, which is why
    ''' each journal writer calls this method after saving.
    ''' </summary>
    Private Sub JbDataNeuSelect()
        '********************************************************************************************************
        'JournalBuchungen des aktuellen Journals neu einlesen
        '********************************************************************************************************
        Try
            JbData = JbCon.abfrageAusführen("SELECT * FROM JournalBuchungen WHERE datepart('yyyy', JBuDatum) = " & AuswahlBuchjahr & " AND JBuJournalNr = " & BuchJournalNr & " ORDER By JBuSammelKz ASC, JBuJournalPlazierungNr DESC")
        Catch ex As Exception
            err.ProgrammName = "frmSollstellungen, in JbDataNeuSelect"
            err.VbStandardFehler(ex)

        End Try

    End Sub
    ''' <summary>
    ''' In single mode (GegBuchungVerarb False), the counter account is the article's ArKontoNr. If
    ''' that account has a VAT percent in the invoice year's chart, its VAT account and percent are
    ''' taken; a percent of 0 sets ErmitteltesUstKonto and UstBetr to 0; a missing account leaves
    ''' both unchanged. In counterbooking mode, the path's collective account is returned: for
    ''' debtors the client account or ObjBuKonto4, for HB_ ObjBuKonto3, for BB_ ObjBuKonto1, and
    ''' 999998 for HB_ and BB_ without an object.
    ''' </summary>
    Private Sub GegKontoNrErmitteln(ByVal AfRow As DataRow, ByVal BuchungsArt As Integer)
        'Gegenkonto (und ggf. Umsatzsteuerkonto) zur Buchung ermitteln
        Try
            If Not GegBuchungVerarb Then        'Gegenkonto aus dem Artikel ermitteln
                ArData = ArCon.abfrageAusführen("SELECT * FROM ArDaten WHERE ArKey LIKE '" & AfRow!AbArtikelNr & "'")
                ' Rows(0) throws if the article is missing; the handler reports it and
                ' ErmitteltesGegKonto keeps its old value.
                ErmitteltesGegKonto = ArData.Rows(0)!ArKontoNr
                KntoData = KntoCon.abfrageAusführen("SELECT * FROM ObjKanzleiKontenstamm WHERE KontoJJ = " & Year(AfRow!AfFakturenDatum) & " AND KontoNr LIKE '" & ErmitteltesGegKonto & "'")
                If KntoData.Rows.Count > 0 Then
                    If KntoData.Rows(0)!KontoUstProz <> 0 Then
                        ErmitteltesUstKonto = KntoData.Rows(0)!KontoUstKtoNr
                        curUstBetrag = KntoData.Rows(0)!KontoUstProz
                    Else
                        ErmitteltesUstKonto = 0
                        UstBetr = 0
                    End If
                End If

            Else
                Select Case BuchungsArt
                    Case 0 'DE gegbuchung
                        If AbfrageObjNr = 0 Then
                            MaData = funktionen.MandSelect(Info)
                            With MaData.Rows(0)
                                ' A null client account leaves ErmitteltesGegKonto unchanged.
                                If IsDBNull(.Item("MandDebitSammelKoNr")) Then      '7.05.20
                                Else
                                    ErmitteltesGegKonto = .Item("MandDebitSammelKoNr")
                                End If
                            End With
                        Else
                            ObjData = ObjCon.abfrageAusführen(" SELECT * FROM ObjDaten WHERE ObjNummer = " & AbfrageObjNr)
                            ErmitteltesGegKonto = ObjData.Rows(0)!ObjBuKonto4
                        End If
                    Case 1                              'HEGeg Kto
                        If AbfrageObjNr = 0 Then
                            ErmitteltesGegKonto = "999998"
                        Else
                            ObjData = ObjCon.abfrageAusführen(" SELECT * FROM ObjDaten WHERE ObjNummer = " & AbfrageObjNr)
                            ErmitteltesGegKonto = ObjData.Rows(0)!ObjBuKonto3
                        End If
                    Case 2                              'BG-Konto
                        If AbfrageObjNr = 0 Then
                            ErmitteltesGegKonto = "999998"
                        Else
                            ObjData = ObjCon.abfrageAusführen(" SELECT * FROM ObjDaten WHERE ObjNummer = " & AbfrageObjNr)
                            ErmitteltesGegKonto = ObjData.Rows(0)!ObjBuKonto1
                        End If
                End Select

            End If
        Catch ex As Exception
            err.ProgrammName = "frmSollstellungen, in GegKontoNrErmitteln"
            err.VbStandardFehler(ex)

        End Try
    End Sub

    ''' <summary>
    ''' Debtor balance row of object and account, both inserted unquoted.
    ''' </summary>
    Private Sub DS_Select()

        Try
            DebData = DebCon.abfrageAusführen("SELECT * FROM DebitorenSalden WHERE DsObjNr = " & AbfrageObjNr & " AND DsKontoNr =  " & AbfrageKrKontoNr)
        Catch ex As Exception
            err.ProgrammName = "frmSollstellungen, in DS_Select"
            err.VbStandardFehler(ex)

        End Try

    End Sub
    ''' <summary>
    ''' Same numbering as BS_SaldensatzLesen, for debtors: an existing row is raised by 1, and a new
    ''' row starts from the leftover NeueBuNr, or 1 when that is 0. The single update after the If
    ''' saves either case.
    ''' </summary>
    Private Sub DS_SaldensatzLesen()
        Try
            DS_Select()
            With DebData.Rows
                If .Count = 0 Then
                    Dim neueZeile As DataRow = DebData.NewRow()
                    With neueZeile
                        If NeueBuNr = 0 Then
                            !DsBunr = 1
                        Else
                            !DsBunr = NeueBuNr
                        End If
                        !DSObjNr = AbfrageObjNr
                        !DsKontoNr = AbfrageKrKontoNr
                        NeueBuNr = !DsBunr
                    End With        'neueZeile
                    DebData.Rows.Add(neueZeile)
                Else
                    With .Item(0)
                        !DsBunr = !DsBunr + 1
                        NeueBuNr = !DsBunr
                    End With
                End If          'RowCount = 0
            End With            'DebData
            BindingContext(DebData).EndCurrentEdit()
            DebCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmSollstellungen, in DS_SaldensatzLesen"
            err.VbStandardFehler(ex)

        End Try
    End Sub


End Class
