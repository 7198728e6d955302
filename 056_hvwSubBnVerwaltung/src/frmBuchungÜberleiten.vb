' Transfers sub-tenant bookings from a chosen date range into the main booking tables, then prints
' a journal of the result. cmdStart_Click selects the bookings not yet flagged as transferred and
' skips locked objects. It hands each remaining row to BuchungsVerarbeitung, which finds the main
' tenant valid on the booking date, draws the next counters from the balance tables, and writes
' one tenant booking and two account bookings through BB_Ausgeben, BN_SammelbuchungAusgeben and
' GegenbuchungAusgeben. The journal number and the two placement counters are form fields shared
' by these methods, and cmdStart_Click resets them, so every run must start there. Each source row
' is flagged and saved after its own writes, and the journal for the run's number is then bound to
' ListLabel and printed.
Imports hvwDBCon
Imports InputFeld
Imports combit.ListLabel24 ' sowie ListLabel in Projekteigenschaften bei Verweise referenzieren
Imports hvwZwInfo

Public Class frmBuchungÜberleiten
    ''' <summary>
    ''' Rows returned by BnAuswahl for the current run; transfer flags set on them are saved through
    ''' BnAuswahl.DbUpdate.
    ''' </summary>
    Dim SubBnData As DataTable
    Dim HelpData As DataTable
    ''' <summary>
    ''' Each table has its own connection. Load points all of them at the same mandant database
    ''' path, and VisibleChanged closes them.
    ''' </summary>
    Dim HelpCon As New hvwDBConNET
    Dim BeData As DataTable
    Dim BeCon As New hvwDBConNET
    Dim BbData As DataTable
    Dim BbCon As New hvwDBConNET
    Dim SsData As DataTable
    Dim SsCon As New hvwDBConNET
    ''' <summary>
    ''' Collects the account bookings that both BN_SammelbuchungAusgeben and GegenbuchungAusgeben
    ''' append during a run; cmdStart_Click never reloads it.
    ''' </summary>
    Dim BuData As DataTable
    Dim BuCon As New hvwDBConNET
    Dim BsData As DataTable
    Dim BsCon As New hvwDBConNET
    Dim BhData As DataTable
    Dim BhCon As New hvwDBConNET
    ''' <summary>
    ''' Object master data for the object of the current booking; both account-booking methods read
    ''' Rows(0), so it must be loaded before BuchungsVerarbeitung runs.
    ''' </summary>
    Dim OoData As DataTable
    Dim OoCon As New hvwDBConNET
    ''' <summary>
    ''' Set once the journal number has been taken in a run, so every booking of that run shares
    ''' BuchJournalNr and only one BhJahresDaten header row is written.
    ''' </summary>
    Dim JournalNrBereitsEntnommen As Boolean
    Dim BuchJournalNr As Long
    ''' <summary>
    ''' Placement counter shared by BB_Ausgeben and GegenbuchungAusgeben: per booking the tenant row
    ''' gets n and the counter booking n+1. For example, the first booking gets 1 and 2, the second
    ''' 3 and 4.
    ''' </summary>
    Dim JournalPlatzierungNr As Long
    ''' <summary>
    ''' Separate placement counter used only by collective bookings, which therefore count 1, 2, 3
    ''' alongside the shared counter.
    ''' </summary>
    Dim SB_JournalPlatzierungNr As Long
    Dim DoppelVerbuchungCheck As Boolean
    Dim ÜbergabeTabelle As DataTable
    ''' <summary>
    ''' Runs on every visibility change, whether the form is shown or hidden, and closes all eight
    ''' connections.
    ''' </summary>
    Private Sub frmBuchungÜberleiten_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.VisibleChanged
        BbCon.schließen()
        SsCon.schließen()
        BuCon.schließen()
        BsCon.schließen()
        BhCon.schließen()
        BeCon.schließen()
        OoCon.schließen()
        HelpCon.schließen()
    End Sub

    Private Sub frmBuchungÜberleiten_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            err.init(Info)
            MenuBar.Visible = False
            ToolBar.Visible = False

            '-------------DATEN LESEN
            BuCon.pfad = Info.HvDbPfadMand
            ' Every connection needs this path before its first abfrageAusführen call below.
            BbCon.pfad = Info.HvDbPfadMand
            SsCon.pfad = Info.HvDbPfadMand
            BsCon.pfad = Info.HvDbPfadMand
            BhCon.pfad = Info.HvDbPfadMand
            BeCon.pfad = Info.HvDbPfadMand
            OoCon.pfad = Info.HvDbPfadMand
            HelpCon.pfad = Info.HvDbPfadMand
            ' Tabellen zur Veränderung
            BuData = BuCon.abfrageAusführen("SELECT * FROM ObjKanzleiBuchungen" & Info.Buchungsjahr & " WHERE BuObjNr = 999999")
            ' Same approach for tenant bookings; BB_Ausgeben queries again with its own filter
            ' only if this table is Nothing.
            BbData = BbCon.abfrageAusführen("SELECT * FROM Bestandnehmerbuchungen WHERE BBObjNr = 999999")

            ' --------BN-Auswahl
            BnAuswahl.init(Info)

            ' ---------Datumswerte
            inpDatum.Text = Now()

            'Berechtigungen überprüfen
            If Info.Zugriffsrecht.SubBestandnehmer = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then funktionen.nurLesen(Me)
        Catch ex As Exception
            err.ProgrammName = "frmBuchungÜberleiten, in Form Load"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub cmdStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStart.Click
        'Listenversion prüfen
        Dim UpdateNotwendig As Boolean
        ' Compares client, server and database versions against the journal template; when an
        ' update is reported, the run stops before anything is read or written.
        UpdateNotwendig = funktionen.ClientUpdateIstAlt(Info.ProgrammVersionClient,
        Info.ProgrammVersionServer, Info.DBVersion,
        Info.HvDbPfadTemplate & "\Templates\BuJournal.lst", False)
        If UpdateNotwendig = True Then
            Exit Sub
        End If

        'prüfen ob schon ein Drucker geöffnet ist
        If inDruckVerarbeitung = True Then
            ' This exit comes before the Try, so it does not clear the flag held by a print that
            ' is already running.
            Exit Sub
        End If

        Try
            ' From here on every Exit Sub passes through Finally, which clears the flag again.
            inDruckVerarbeitung = True

            ' All three fields must parse as dates, the posting date as well as both ends of the
            ' range.
            If Not IsDate(inpDatum.Text) Or Not IsDate(inpDatumAb.Text) Or Not IsDate(inpDatumBis.Text) Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurden keine gültigen Datumswerte angegeben.", ToolTipIcon.Info)
                inpDatumAb.Focus()
                Exit Sub
            End If
            Dim DatumVon As Date
            Dim DatumBis As Date
            DatumVon = CDate(inpDatumAb.Text)
            DatumBis = CDate(inpDatumBis.Text)
            If DatumVon > DatumBis Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Das Von-Datum darf nicht nach dem Bis-Datum liegen.", ToolTipIcon.Info)
                inpDatumAb.Focus()
                Exit Sub
            End If

            ' The header rows are loaded for DatumVon.Year, the journal number is drawn for the
            ' booking's year, and the journal is built for DatumVon.Year. A range across years
            ' would mix these.
            If DatumVon.Year <> DatumBis.Year Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Die Datumsangaben müssen im selben Jahr liegen.", ToolTipIcon.Info)
                inpDatumAb.Focus()
                Exit Sub
            End If


            ' BN-Daten lesen
            '-------------
            DoppelVerbuchungCheck = False   'globale Variable für Sicherheitsabfragen

            ' Resets per-run state, so BuchungsVerarbeitung takes a new journal number for the
            ' first booking it processes.
            JournalNrBereitsEntnommen = False
            JournalPlatzierungNr = 0
            SB_JournalPlatzierungNr = 0

            ' Loaded once per run; the header row for the new journal number is appended to this
            ' table.
            BhData = BhCon.abfrageAusführen("SELECT * FROM BhJahresDaten WHERE BhJahr = " & DatumVon.Year)

            ' Limits the selection to the range, both ends inclusive, and to rows whose transfer
            ' flag is NULL or 0, so rows flagged in an earlier run are not picked up again. The
            ' dates go into the SQL as their string form inside datevalue.
            BnAuswahl.ZusatzParameter = " AND SubBbDatum >= datevalue('" & DatumVon & "') " & "AND SubBbDatum <= datevalue('" & DatumBis & "') " & "AND (SubBbUeberleitungKZ IS NULL OR SubBbUeberleitungKZ = 0)"
            SubBnData = BnAuswahl.getTable(Nothing, Nothing, Nothing)

            ' Exiting here inside the Try still clears the print flag in Finally.
            If SubBnData Is Nothing Then Exit Sub
            If SubBnData.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Unter dieser Auswahl wurden keine Buchungen zum Überleiten gefunden.", ToolTipIcon.Info)
                Exit Sub
            End If

            progBar.Maximum = SubBnData.Rows.Count
            progBar.Value = 0

            ' -1 matches no object, so OoData is loaded for the first row. After that it is
            ' reloaded only when the object number differs from the previous row that reached the
            ' check; for example, objects 5, 5, 7, 5 cause three loads.
            Dim ObjNrZwi As Long
            ObjNrZwi = -1
            For Each dRow As DataRow In SubBnData.Rows
                Dim ObjNr As Integer
                ObjNr = dRow("SubBbObjNr")
                ' gesperrte Objekte überspringen (ohne Änderungen verbuchen zu dürfen, müssen diese Objekte übergelassen werden):
                If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then
                    GlobaleProperties.HvwProperties.EinmaligErzeugen("", Info)
                End If
                ' The locked list is created once when it is missing. Rows of locked objects are
                ' skipped before OoData is loaded and keep their flag unset, so a later run picks
                ' them up again.
                If Not GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing AndAlso GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte.Contains(ObjNr) Then
                    Continue For
                End If

                If dRow("SubBbObjNr") <> ObjNrZwi Then
                    ObjNrZwi = dRow("SubBbObjNr")
                    ' Objektdaten lesen
                    OoData = OoCon.abfrageAusführen("SELECT * FROM ObjDaten WHERE ObjNummer = " & dRow("SubBbObjNr"))
                End If
                ' On failure the loop ends without flagging this row, and writes already stored by
                ' earlier update calls stay in the database. Otherwise the row is flagged and
                ' saved at once through BnAuswahl.DbUpdate, so the flags of rows already
                ' transferred are kept even if a later row fails.
                If Not BuchungsVerarbeitung(dRow) Then Exit For

                ' Buchungen als verarbeitet kennzeichnen
                dRow("SubBbUeberleitungKZ") = 1

                'ist notwendig, da mehr als ein Datensatz geändert wird
                BnAuswahl.DbUpdate()
            Next

            'Hier wird das Journal übergeben, ohne die Buchungsnummer hat das Journal aber keine Zuordnung:
            Dim BuJ As New prileVex.frmBuJournalDruck
            ' The journal is built from BuchJournalNr and the start year, so it lists what was
            ' written under that number.
            BuJ.init(Info)
            Dim bu As New prileVex.BuchungsJournal(BuchJournalNr, DatumVon.Year)
            ÜbergabeTabelle = BuJ.ErstelleBuchungsJournalTable(bu)
            ' Wird geprüft, ob irgendeine Buchung übergeleitet wurde.
            If ÜbergabeTabelle.Rows.Count = 0 Then
                ' An empty journal ends the run without printing.
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurden keine Buchungen übergeleitet.", ToolTipIcon.Info)
                Exit Sub
            End If

            ' ListLabel Einstellungen

            lblProgress.Text = "Drucke Protokoll...."
            Info.ListLabel.Variables.Clear()
            Info.ListLabel.Variables.Add("Listendatum", Format(Now(), "dd.MM.yyyy"))


            'Daten für das Adressfeld als Listenvariablen eintragen
            Dim dt As DataTable = funktionen.MandSelect(Info)
            ' Rows(0) of the mandant selection supplies the address variables; an empty result
            ' raises an exception that the Catch below reports.
            Info.ListLabel.Variables.Add("MandantName1", dt.Rows(0).Item("MandName"))
            Info.ListLabel.Variables.Add("MandantName2", dt.Rows(0).Item("MandName2"))
            Info.ListLabel.Variables.Add("MandantName3", dt.Rows(0).Item("MandName3"))
            Info.ListLabel.Variables.Add("MandantAnschrift", dt.Rows(0).Item("MandAnschrift"))

            Dim nnation As String = ""
            ' The nation becomes a prefix with a hyphen only when present: nation "AT", Plz "1234"
            ' and Ort "X" give "AT-1234 X", and without a nation the result is "1234 X".
            If IsDBNull(dt.Rows(0).Item("MandNation")) OrElse dt.Rows(0).Item("MandNation") = "" Then
                nnation = ""
            Else
                nnation = dt.Rows(0).Item("MandNation") & "-"
            End If
            Info.ListLabel.Variables.Add("MandantZusatzAnschrift", nnation & dt.Rows(0).Item("MandPlz") & " " & dt.Rows(0).Item("MandOrt"))
            '-----------------------------------------------------------------------

            Application.DoEvents()
            ' Makes the journal table built above the data source of the print.
            Info.ListLabel.SetDataBinding(ÜbergabeTabelle)
            Application.DoEvents()

            ' Same template path as the version check at the start of the method.
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\BuJournal.lst"
            Application.DoEvents()
            progBar.PerformStep()
            Application.DoEvents()

            ' No project selection and no print-options dialog are shown, and output uses the
            ' normal print mode.
            Info.ListLabel.AutoShowSelectFile = False
            Application.DoEvents()
            Info.ListLabel.AutoDestination = LlPrintMode.Normal
            lblProgress.Text = "Druckerauswahl..."
            Info.ListLabel.AutoShowPrintOptions = False
            progBar.PerformStep()
            Application.DoEvents()

            '****** Druckmenü aufrufen zur Kontrolle vor Ausdruck
            lblProgress.Text = "Starte Druckvorgang..."
            ' -----------------------------------------------------------
            hvwPrinter = New quariRa.hvwPrintDialog
            ' Opens the print dialog modally; the success text is set only after the dialog
            ' closes.
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            hvwPrinter.ShowDialog()
            lblProgress.Text = "Verarbeitung erfolgreich abgeschlossen."
        Catch ex As Exception
            err.ProgrammName = "frmBuchungÜberleiten, in cmdStart.Click"
            err.VbStandardFehler(ex)
        Finally
            ' Clears the print flag on every path, including errors and early exits.
            inDruckVerarbeitung = False
        End Try
    End Sub

#Region "Buchungsverarbeitung"

    ''' <summary>
    ''' Processes one sub-tenant row and returns True only when the counter and all three writes
    ''' succeed. Any exception, including those the output methods re-throw, is reported and turned
    ''' into False, which stops the loop in cmdStart_Click.
    ''' </summary>
    Private Function BuchungsVerarbeitung(ByVal BuRow As System.Data.DataRow) As Boolean
        Try
            Dim SB_Row As DataRow = BuRow
            ' These are direct casts from the row, so a DBNull in any of these fields throws and
            ' the function returns False.
            Dim ObjNr As Integer = SB_Row("SubBbObjNr")
            Dim BeNr As Integer = SB_Row("SubBbBeNr")
            Dim BnNr As Integer = SB_Row("SubBbSubBnNr")
            Dim BuDatum As Date = SB_Row("SubBbDatum")
            Dim Betrag As Decimal = SB_Row("SubBbBetrag")
            Dim KtoNr As String = SB_Row("SubBbGegKontoNr")
            Dim Text1 As String = SB_Row("SubBbText1")
            Dim SHKennzeichen As String = SB_Row("SubBbSH")

            'BN_Nr aus Bestandnehmer-Stamm wird ermittelt:
            'wegen möglicher mehrfacher AdressÜbergaben muss der richtige Bn (passend zum Buchungsdatum)
            'gelesen werden
            '*****************************************************************************
            BeData = BeCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten WHERE BnObjNr = " & ObjNr & " AND BnBeNr = " & BeNr & " ORDER BY BnBnNr DESC")

            ' BeData is ordered by BnBnNr descending, and every row whose date check is not 11 or
            ' 12 overwrites the result. The last match, which is the lowest matching BnBnNr,
            ' therefore wins: for rows 3, 2, 1 where 2 and 1 match, the result is 1.
            Dim BnNr_Zwischen As Integer = -1
            For Each row As DataRow In BeData.Rows
                Dim ChkErgebnis As Long = funktionen.chkDate(row("BnBezugsdatum"), row("BnAuszugsdatum"), BuDatum, BuDatum)
                If ChkErgebnis = 11 Or ChkErgebnis = 12 Then
                Else
                    BnNr_Zwischen = row("BnBnNr")
                End If
            Next
            ' Without a match the first row, the highest BnBnNr, is used. An empty BeData makes
            ' Rows(0) throw, so the function returns False.
            If BnNr_Zwischen = -1 Then
                BnNr_Zwischen = BeData.Rows(0)("BnBnNr")
            End If


            '*****************************************************************************

            ' Ausgabetexte zum ParallelLauf;
            Dim Objekt_Bestandnehmer_NrTx As String = Format(BeNr, "0000") & Format(BnNr_Zwischen, "00")
            SB_Row = Nothing
            Dim Text1Verkürzt As String
            ' Only the progress text is shortened; a 30-character text shows its first 20
            ' characters.
            If Text1.Length > 20 Then
                Text1Verkürzt = Text1.Substring(0, 20)
            Else
                Text1Verkürzt = Text1
            End If
            ' Shows the sub-tenant number next to the resolved main tenant number.
            lblProgress.Text = "Verarbeite Buchung: Sub-Bn:" & funktionen.FormatObjBeBn(ObjNr, BeNr, BnNr, "/", 0) & "; Bn: " & funktionen.FormatObjBeBn(ObjNr, BeNr, BnNr_Zwischen, "/", 0) & vbNewLine & CStr(BuDatum) & "  " & Text1Verkürzt & "  " & Format(Betrag, "##,##0.00") & "  " & KtoNr
            progBar.PerformStep()
            Application.DoEvents()
            'Buchungsjournal-Nr. entnehmen:
            '-------------------------------
            If JournalNrBereitsEntnommen = False Then
                ' Drawn for the booking's year, which the check in cmdStart_Click keeps equal to
                ' DatumVon.Year.
                BuchJournalNr = funktionen.JournalNrEntnahme(BuDatum.Year, Info)
                ' Jahresdaten Nr schreiben
                Dim dRowBhJD As DataRow = BhData.NewRow
                With dRowBhJD
                    .Item("BhJahr") = BuDatum.Year
                    .Item("BhJournalNr") = BuchJournalNr
                    ' Format followed by CDate drops the time, so only today's date is stored.
                    .Item("BhJournaldatum") = CDate(Format(Now(), "dd.MM.yyyy"))
                    .Item("BhJournalArt") = 1
                    .Item("BhJournalÜbSpezifikation") = "Sub-Bestandnehmerbuchungsüberleitung"
                    .Item("BhBuAusgabeNr") = 0
                    .Item("BhBuletzteAusgabeAuswahlDatum") = DateValue("30.12.1899")
                    .Item("BhJahrMaxNr") = 0
                    .Item("BhJournalObjNr") = 0
                    .Item("BhJournalZeit") = "00:00:00"
                    .Item("BhJournalObjSub") = 0
                End With
                ' The header row is saved immediately, before any booking refers to the journal
                ' number.
                BhData.Rows.Add(dRowBhJD)
                Me.BindingContext(BhData).EndCurrentEdit()
                BhCon.update()
                JournalNrBereitsEntnommen = True
            End If
            ' ****Saldensatz laden ( Buchungsnummer ) *************************
            Dim BuNr As Integer = BS_SaldensatzLesen(ObjNr, BeNr, BnNr_Zwischen)

            ' *** BB Ausgeben ****************************
            BB_Ausgeben(BuRow, BnNr_Zwischen, BuNr)


            'Sammelbuchung wird ausgegeben: 
            BN_SammelbuchungAusgeben(BuRow)


            'Gegenbuchung wird ausgegeben. 
            GegenbuchungAusgeben(BuRow)

            ' Reached only after all steps succeed. BS_SaldensatzLesen supplies BbNr, BB_Ausgeben
            ' takes the shared placement before GegenbuchungAusgeben, and BN_SammelbuchungAusgeben
            ' runs between them with its own counter.
            Return True
        Catch ex As Exception
            err.ProgrammName = "frmBuchungÜberleiten, in BuchungsVerarbeitung"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Posts the counter entry to the sub-tenant's offset account, with the collective account as
    ''' its offset. Errors are reported here and passed on, so BuchungsVerarbeitung returns False.
    ''' </summary>
    Private Sub GegenbuchungAusgeben(ByVal BuRow As System.Data.DataRow)
        Try
            Dim AbfrageObjNr As Integer = BuRow("SubBbObjNr")
            Dim GegenKonto As String = BuRow("SubBbGegKontoNr")
            Dim SKto As String
            ' DBNull becomes Nothing, which VB string comparison treats as equal to "", so the
            ' check below falls back to 999998.
            If IsDBNull(OoData.Rows(0)("ObjBuKonto1")) Then
                SKto = Nothing
            Else
                SKto = OoData.Rows(0)("ObjBuKonto1")
            End If
            ' Falls back without a message; BN_SammelbuchungAusgeben, which runs just before, has
            ' already shown one for the same object.
            If SKto = Space(6) Or SKto = "" Then SKto = "999998"
            Dim Buchungsnummer As Integer
            ' Next booking number of the offset account's balance row for this object.
            Buchungsnummer = SS_SaldensatzLesen(AbfrageObjNr, GegenKonto)


            'Gegenbuchung wird ausgegeben. SH wird umgedreht.
            Dim SH As String
            ' "S" becomes "H", and any other value becomes "S".
            SH = IIf(BuRow("SubBbSH") = "S", "H", "S")

            ' Mirrors the collective booking with account and offset swapped and the side
            ' reversed. A sub booking S 100 against 4000 with collective account 2000 gives
            ' collective 2000 S 100 against 4000 and counter booking 4000 H 100 against 2000.
            Dim DRow As DataRow = BuData.NewRow
            With DRow
                .Item("BuObjNr") = AbfrageObjNr
                .Item("BuKontoNr") = GegenKonto
                .Item("BuDatum") = inpDatum.Text
                .Item("BuBelegNr") = BuRow("SubBbBelegNr")
                .Item("BuNr") = Buchungsnummer
                .Item("BuBetrag") = BuRow("SubBbBetrag")
                .Item("BuSH") = SH
                ' "H" gives sign 1 and anything else -1, the same rule the collective booking
                ' uses.
                If .Item("BuSH") = "H" Then
                    .Item("BuSHVorzeichen") = 1
                Else
                    .Item("BuSHVorzeichen") = -1
                End If
                .Item("BuUstbetrag") = 0
                .Item("BuText1") = "*Sub-Bn Überleitung-Gegenbuchung"
                .Item("BuText2") = ""
                .Item("BuJournalNr") = BuchJournalNr
                ' Shares the counter with BB_Ausgeben, which has already taken the previous value
                ' for this booking.
                JournalPlatzierungNr = JournalPlatzierungNr + 1
                .Item("BuJournalPlazierungNr") = JournalPlatzierungNr
                .Item("BuArt") = 2
                .Item("BuGegKontoNr") = SKto
                .Item("BuAusgabeNr") = 0
                .Item("BuKorrKz") = Nothing
            End With
            BuData.Rows.Add(DRow)
            Me.BindingContext(BuData).EndCurrentEdit()
            ' Writes through BuCon; BuData also holds every row appended earlier in the run.
            BuCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmBuchungÜberleiten, in GegenbuchungAusgeben"
            err.VbStandardFehler(ex)
            ' Re-throws so BuchungsVerarbeitung returns False and the run stops.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Posts the collective entry with the same debit/credit side as the sub-tenant entry. Errors
    ''' are reported here and passed on.
    ''' </summary>
    Private Sub BN_SammelbuchungAusgeben(ByVal BuRow As System.Data.DataRow)
        Try
            Dim SKto As String
            'BN-Sammelkonto-Nr. aus den Objekt-Stammdaten lesen:
            '---------------------------------------------------
            If IsDBNull(OoData.Rows(0)("ObjBuKonto1")) Then
                SKto = Nothing
            Else
                SKto = OoData.Rows(0)("ObjBuKonto1")
            End If
            ' A value of six spaces, an empty string or a missing value shows a message for every
            ' booking of the object and uses 999998.
            If SKto = Space(6) Or SKto = "" Then
                'nicht definierte Abfragen werden auf das Sachkonto 999998 kontiert
                MsgBox("in Objektstamm fehlt Definition des Bestandnehmer-Sammelkontos für das Objekt " & funktionen.FormatObjBeBn(OoData.Rows(0)("ObjNummer"), 0, 0, "-", 0) & "." & vbCrLf & "Anstelle der fehlenden Kontonummer wird Kontonr 999998 verwendet.")
                SKto = "999998"
            End If
            'Gegenkonto ist der Debitor oder Kreditor.
            Dim Buchungsnummer As Integer
            ' The counter is keyed by object and collective account.
            Buchungsnummer = SS_SaldensatzLesen(OoData.Rows(0)("ObjNummer"), SKto)
            'Sammelbuchung wird ausgegeben. SH bleibt gleich wie bei Sub-Bn
            Dim DRow As DataRow = BuData.NewRow
            With DRow
                .Item("BuObjNr") = BuRow("SubBbObjNr")
                .Item("BuKontoNr") = SKto
                .Item("BuDatum") = inpDatum.Text
                .Item("BuBelegNr") = BuRow("SubBbBelegNr")
                .Item("BuNr") = Buchungsnummer
                .Item("BuBetrag") = BuRow("SubBbBetrag")
                ' The side is kept from the source row, and the sign follows the rule that "H"
                ' gives 1.
                .Item("BuSH") = BuRow("SubBbSH")
                If .Item("BuSH") = "H" Then
                    .Item("BuSHVorzeichen") = 1
                Else
                    .Item("BuSHVorzeichen") = -1
                End If
                .Item("BuUstbetrag") = 0
                .Item("BuText1") = "BN-Sammelbuchung"
                .Item("BuText2") = ""
                ' The offset is the sub booking's offset account, so the collective and counter
                ' bookings point at each other.
                .Item("BuGegKontoNr") = BuRow("SubBbGegKontoNr")
                .Item("BuJournalNr") = BuchJournalNr
                ' This counter is independent of the shared one, so collective bookings are
                ' numbered 1, 2, 3 within a run.
                SB_JournalPlatzierungNr = SB_JournalPlatzierungNr + 1
                .Item("BuJournalPlazierungNr") = SB_JournalPlatzierungNr
                .Item("BuArt") = 51
                .Item("BuAusgabeNr") = 0
                .Item("BuKorrKz") = Nothing
            End With
            BuData.Rows.Add(DRow)
            BuCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmBuchungÜberleiten, in BN_SammelbuchungAusgeben"
            err.VbStandardFehler(ex)
            ' Reports and then re-throws, so the caller returns False.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Returns the next booking number of the balance row for Info.Buchungsjahr, object and
    ''' account. A missing row is created with 1; otherwise the stored value is raised by one, so 41
    ''' becomes 42. Errors are reported without re-throwing, and the result is then -1.
    ''' </summary>
    Private Function SS_SaldensatzLesen(ByVal AbfrageObjNr As Long, ByVal AbfrageKontoNr As String) As Integer
        Dim SNr As Integer = -1
        Try
            SS_Select(AbfrageObjNr, AbfrageKontoNr)
            If SsData.Rows.Count = 0 Then
                'falls kein Datensatz wird ein neuer Satz angefügt
                Dim DRow As DataRow = SsData.NewRow
                With DRow
                    .Item("SSJJ") = Info.Buchungsjahr
                    ' Starting at 0 and adding 1 gives the new row the number 1.
                    .Item("SsBunr") = 0
                    .Item("SSObjNr") = AbfrageObjNr
                    .Item("SSKontoNr") = AbfrageKontoNr
                    .Item("SsBunr") += 1
                    SNr = .Item("SsBunr")
                End With

                SsData.Rows.Add(DRow)
            Else
                With SsData.Rows(0)
                    .Item("SsBunr") = .Item("SsBunr") + 1
                    SNr = .Item("SsBunr")
                End With
            End If

            ' Tabelle aktualisieren
            Me.BindingContext(SsData).EndCurrentEdit()
            ' Saved at once, so the next call with the same key reads the raised value.
            SsCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in SS SAldenSatzLesen"
            err.VbStandardFehler(ex)
        End Try
        Return SNr
    End Function

    ''' <summary>
    ''' Loads the balance row for year, object and account. Single quotes in the account number are
    ''' doubled for the SQL literal. On error SsData keeps its previous value.
    ''' </summary>
    Private Sub SS_Select(ByVal AbfrageObjNr As Object, ByVal AbfrageKontoNr As Object)
        Try
            SsData = SsCon.abfrageAusführen("SELECT * FROM ObjKanzleiSalden " & _
                                   "WHERE SSJJ = " & Info.Buchungsjahr & " AND SSObjNr = " & AbfrageObjNr & " AND " & _
                                   "SSKontoNr = '" & Replace(CStr(AbfrageKontoNr), "'", "''") & "'")
        Catch ex As Exception
            err.ProgrammName = "frmDirektbuchen, in SS Select"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the tenant booking. Most fields are copied from the source row; BbBnNr is the
    ''' resolved main tenant, BbNr the new counter, BbDatum the entered posting date and BbJournalNr
    ''' the run's journal. Errors are reported and re-thrown.
    ''' </summary>
    Private Sub BB_Ausgeben(ByVal BuRow As System.Data.DataRow, ByVal BnNr As Integer, ByVal NeueBuNr As Long)
        Try
            ' Only needed when BbData is Nothing; Load normally fills it.
            If BbData Is Nothing Then
                BbData = BbCon.abfrageAusführen("SELECT * FROM BestandnehmerBuchungen WHERE BbObjNr = 99999999")
            End If
            Dim DRow As DataRow = BbData.NewRow
            With DRow
                .Item("BbObjNr") = BuRow("SubBbObjNr")
                .Item("BbBeNr") = BuRow("SubBbBeNr")
                .Item("BbBnNr") = BnNr
                .Item("BbDatum") = inpDatum.Text
                .Item("BbBelegNr") = BuRow("SubBbBelegNr")
                .Item("BbNr") = NeueBuNr
                .Item("BbBetrag") = BuRow("SubBbBetrag")
                .Item("BbSH") = BuRow("SubBbSH")
                .Item("BbText1") = BuRow("SubBbText1")
                .Item("BbText2") = BuRow("SubBbText2")
                .Item("BbGegKontoNr") = BuRow("SubBbGegKontoNr")
                .Item("BbJournalNr") = BuchJournalNr
                ' Takes the shared placement before GegenbuchungAusgeben takes the next one.
                JournalPlatzierungNr += 1
                .Item("BbJournalPlazierungNr") = JournalPlatzierungNr
                .Item("BbSHVorzeichen") = BuRow("SubBbSHVorzeichen")
                ' BbArt and BbHerkunft are the same for every transferred booking.
                .Item("BbArt") = 3
                .Item("BbHerkunft") = 99
                .Item("BbAusgabeNr") = BuRow("SubBbAusgabeNr")
                .Item("BbKorrKz") = BuRow("SubBbKorrKz")
                .Item("BbFremdWae") = BuRow("SubBbFremdWae")
                .Item("BbFremdWaeKz") = BuRow("SubBbFremdWaeKz")
                .Item("Zeitstempel") = BuRow("SubZeitstempel")
                .Item("BbKreisNr") = BuRow("SubBbKreisNr")
                .Item("BbLoeschPos") = BuRow("SubBbLoeschPos")
                .Item("BbRollNr") = BuRow("SubBbRollNr")
            End With
            BbData.Rows.Add(DRow)
            BbCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmBuchungÜberleiten, in BbAusgeben"
            err.VbStandardFehler(ex)
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' The numbers go into the SQL directly, and unlike SS_Select there is no year condition. On
    ''' error BsData keeps its previous value.
    ''' </summary>
    Private Sub BS_Select(ByVal AbfrageObjNr As Object, ByVal AbfrageBeNr As Object, ByVal AbfrageBnNr As Object)
        Try
            BsData = BsCon.abfrageAusführen("SELECT * FROM BestandnehmerSalden" & _
                                   " WHERE BSObjNr = " & AbfrageObjNr & " AND BsBeNr =  " & AbfrageBeNr & " AND BsBnNr =  " & AbfrageBnNr)
        Catch ex As Exception
            err.ProgrammName = "frmBuchungÜberleiten, in BS Select"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Increments the booking counter of the main tenant's balance row. When no row exists, a new
    ''' one is stored with BsBuNr 1 and the call returns 1. On an error it returns -1.
    ''' </summary>
    Private Function BS_SaldensatzLesen(ByVal AbfrageObjNr As Integer, ByVal AbfrageBeNr As Integer, ByVal AbfrageBnNr As Integer) As Integer
        ' Called outside the Try, but BS_Select catches and reports its own errors.
        BS_Select(AbfrageObjNr, AbfrageBeNr, AbfrageBnNr)
        Dim BuNr As Integer = -1
        Try
            If BsData.Rows.Count = 0 Then
                'falls kein Datensatz wird ein neuer Satz angefügt
                Dim DRow As DataRow = BsData.NewRow
                With DRow
                    .Item("BsBuNr") = 1
                    BuNr = 1
                    .Item("bSObjNr") = AbfrageObjNr
                    .Item("BsBeNr") = AbfrageBeNr
                    .Item("BsBnNr") = AbfrageBnNr
                End With
                BsData.Rows.Add(DRow)
            Else
                With BsData.Rows(0)
                    .Item("BsBuNr") = .Item("BsBuNr") + 1
                    BuNr = .Item("BsBuNr")
                End With
            End If
            Me.BindingContext(BsData).EndCurrentEdit()
            ' Saved at once, so the next booking for the same tenant gets the following number.
            BsCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmBuchungÜberleiten, in BS SaldenSatzLesen"
            err.VbStandardFehler(ex)
        End Try
        Return BuNr
    End Function

#End Region
    

End Class
