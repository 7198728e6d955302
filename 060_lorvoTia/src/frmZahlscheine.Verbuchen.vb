Imports System.IO
Imports hvwDbAccessor

' Verarbeitung starten: den Datenträger einlesen (CREMUL, CAMT54 oder PVA CSV), die zuordenbaren Zahlungen verbuchen und das Journal drucken.
Partial Public Class frmZahlscheine
    Inherits quariRa.hvwStandardForm

    Private Function ObjChekk(objNr As Integer, beNr As Integer, bnNr As Integer, buDatum As Date) As Boolean
        Return AllgMethodenZahleingang.ObjChekk(objNr, beNr, bnNr, buDatum, dbMandant)
    End Function

    Private Function Bn4StellenCheck(objNr As Integer) As Boolean
        Return AllgMethodenZahleingang.Bn4StellenCheck(objNr, dbMandant)
    End Function

    Private Sub PrüfeDatenträgerFormat(pfad As String)
        ' The check only warns and does not block the run. It looks for the literal text <Ntry>,
        ' so a tag written with a namespace prefix counts as missing.
        If rdCmt54.Checked AndAlso Not File.ReadAllText(pfad).Contains("<Ntry>") Then
            Info.NotifyService.ShowBalloonTip(5000, "Datenträger-Format", "Die Datei enthält keine CAMT54-Buchungen.", ToolTipIcon.Warning)
        ElseIf rdCremul.Checked Then
            ' The Boolean result is not used here, so only the warning that CreMulCheck shows for
            ' an unrecognised prefix reaches the user.
            CreMulCheck(pfad)
        End If
    End Sub

    Private Sub frmZahlscheine_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        prileVex.DbModelller.DbClose(Me.Name)
    End Sub

    Private Sub cmdStart_Click(sender As Object, e As EventArgs) Handles cmdStart.Click
        Try
            Dim pfad As String = Trim(inpDateiName.Text)
            ' An empty path fails File.Exists, so one test covers both a missing name and a
            ' missing file, and all three dates must parse before anything is opened.
            If Not File.Exists(pfad) OrElse Not IsDate(inpBuDatum.Text) OrElse Not IsDate(inpDatumVon.Text) OrElse Not IsDate(inpDatumBis.Text) Then
                Info.NotifyService.ShowBalloonTip(5000, "Eingabe fehlt", "Bitte Datei, Buchungsdatum und Prüfzeitraum angeben.", ToolTipIcon.Warning)
                Exit Sub
            End If
            If dbMandant Is Nothing Then dbMandant = New DbAccessor(Info.HvDbPfadMand, False, err)
            prileVex.DbModelller.EinmaligErzeugen(Info.HvDbPfadMand, funktionen.WorkDBanlegen("WrkZahleing", Info, True), Me.Name)
            ' MaData is reloaded on every start, and EurUmrechnung reads its first row for the
            ' exchange rate.
            MaData = dbMandant.GetDatenAsDataTable("SELECT * FROM AllgMandDaten")
            Dim buDatum As Date = CDate(inpBuDatum.Text)
            ' SHCheck builds its table name from this year, so the balance check always covers the
            ' year of the posting date.
            VerarbBuchjahr = buDatum.Year
            lblDatumNiedrigstes.Text = ""
            lblDatumHöchstes.Text = ""
            ' Both flags are reset so that an abort from an earlier run does not stop this one,
            ' because ReadCsv and the CREMUL loop both test FehlerImErstenTeil.
            FehlerImErstenTeil = False
            DatumGefundenBenutzerConfirmed = False
            ' The work table must exist before any branch adds rows, and ReadCsv returns False if
            ' it does not.
            WorktabelleÖffnen()
            lblProgress.Text = "Lese Datenträger..."
            If rdPva.Checked Then
                ' A fresh list per run means UpdateCsvFile marks only lines added in this run.
                VerarbeitetePvaCsvZeilen = New List(Of Integer)
                If Not ReadCsv(pfad, buDatum, ";", CDate(inpDatumVon.Text), CDate(inpDatumBis.Text)) Then Exit Sub
            ElseIf rdCmt54.Checked Then
                ' Je Sammeleintrag (Ntry) die einzelnen Zahlungen (TxDtls).
                For Each eintrag In File.ReadAllText(pfad).Split({"<Ntry>"}, StringSplitOptions.None).Skip(1)
                    For Each zahlung In eintrag.Split({"<TxDtls>"}, StringSplitOptions.None).Skip(1)
                        WrkData.Rows.Add(New Camt54Fields().ErstelleCamt54Satz(zahlung, eintrag).ConvertCamt54SetToWrkDataSet(WrkData, VerarbBuchjahr, dbMandant, Info, CInt(Val(inpBelegNr.Text))))
                    Next
                Next
            Else
                For Each satz In File.ReadAllLines(pfad)
                    ' Lines shorter than 116 characters are ignored, and the loop ends as soon as
                    ' a line has set FehlerImErstenTeil.
                    If satz.Length >= 116 Then ZiSatzErstellen(satz, CDate(inpDatumVon.Text), CDate(inpDatumBis.Text), VerarbBuchjahr)
                    If FehlerImErstenTeil Then Exit Sub
                Next
            End If
            Dim verbuchbar = WrkData.Select("ZiUnverbuchbar = False")
            lblAnzSätzeGesamt.Text = WrkData.Rows.Count
            lblAnzSätzeVerbuchbar.Text = verbuchbar.Length
            lblAnzSätzeUnverbuchbar.Text = WrkData.Rows.Count - verbuchbar.Length
            ' Nothing is booked when there are no bookable rows or when the user aborts on a
            ' Soll/Haben difference. An error inside SHCheck still lets booking proceed.
            If verbuchbar.Length = 0 OrElse Not SHCheck(VerarbBuchjahr, "Die Buchhaltung") Then Exit Sub

            lblProgress.Text = "Verbuche Zahlungen..."
            BuchJournalNr = ZahleingangBuchen.JournalAnlegen(VerarbBuchjahr, "Zahlungseingang Zahlscheine")
            BuchjournalPlazierungNr = 0
            For Each z In verbuchbar
                ' The test option books every payment on the posting date instead of each row's
                ' own date.
                Dim zahlDatum As Date = If(TESTchkBuDatumWieBnBbDatum.Checked, buDatum, CDate(z("ZiDatum")))
                ZahleingangBuchen.BnZahlungBuchen(BuchJournalNr, BuchjournalPlazierungNr, z("ZiObjNr"), z("ZiBeNr"), z("ZiBnNr"), z("ZiBetrag"), zahlDatum, buDatum,
                                                  z("ZiBelegNr"), ("Zahlung " & z("ZiPerDat") & " " & z("ZiAuftraggeber")).Trim, ZahleingBankkonto, ZahleingKontoObjNr)
            Next
            ' The CSV is rewritten only after every payment has been booked, so an error during
            ' booking leaves all lines unmarked.
            If rdPva.Checked Then UpdateCsvFile(pfad)
            lblProgress.Text = "Drucke Buchungsjournal Nr. " & BuchJournalNr
            hvwBuJournalDruck.init(Info)
            hvwBuJournalDruck.Drucken(New prileVex.BuchungsJournal(BuchJournalNr, VerarbBuchjahr))
            lblProgress.Text = "Verarbeitung beendet."
        Catch ex As Exception
            err.ProgrammName = "frmZahlscheine, in cmdStart_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

End Class
