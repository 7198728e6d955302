Imports System.IO
Imports combit.ListLabel24

' Bucht die Datei eines Lohnprogramms (Lohnverrechnung) oder dessen Überweisungsdatei der Hausbesorger-Löhne über die
' Standardbuchung quariRa.clsStanBu: erst werden alle Sätze umgesetzt und geprüft, dann gebucht, dann wird das Journal gedruckt.
Public Class frmBuSchnittstelle

    Public Enum EAuswahlArt
        Hausbesorger
        Lohnverrechnung
    End Enum

    Public AuswahlArt As EAuswahlArt

    ''' <summary>
    ''' Lohnverrechnung shows only the three format options, and Hausbesorger shows only the booking
    ''' date and document number. The date defaults to today and the document number to 0, so both
    ''' pass the checks in cmdOk_Click unless the user changes them.
    ''' </summary>
    Private Sub frmBuSchnittstelle_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        err.DllName = "cydeVio"
        MenuBar.Visible = False
        ToolBar.Visible = False
        Dim Lohn As Boolean = AuswahlArt = EAuswahlArt.Lohnverrechnung
        For Each Feld As Control In {optSLohn, optRealLohn, optBMDLohn}
            Feld.Visible = Lohn
        Next
        For Each Feld As Control In {Label2, inpVerbuchungsDatum, Label3, inpBelegNr}
            Feld.Visible = Not Lohn
        Next
        inpVerbuchungsDatum.Text = Format(Today, "dd.MM.yyyy")
        inpBelegNr.Text = "0"
        ' With read-only rights on Lohnverrechnung, the form is switched to read-only via
        ' funktionen.nurLesen; this also applies when AuswahlArt is Hausbesorger.
        If Info.Zugriffsrecht.Lohnverrechnung = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then funktionen.nurLesen(Me)
    End Sub

    Private Sub cmdDatei_Click(sender As Object, e As EventArgs) Handles cmdDatei.Click
        If OpenFileDialog.ShowDialog() = DialogResult.OK Then inpDateiName.Text = OpenFileDialog.FileName
    End Sub

    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        ' Application.DoEvents in phase 1 lets further clicks through while a run is going, so
        ' this flag stops a second run from starting on top of it.
        If inDruckVerarbeitung Then Exit Sub
        ' Created before the Try so that the Finally block can always call DatenbankenSchließen on
        ' it, including after the early Exit Sub paths.
        Dim StanBu As New quariRa.clsStanBu
        Try
            inDruckVerarbeitung = True
            Dim HB As Boolean = AuswahlArt = EAuswahlArt.Hausbesorger
            If Not File.Exists(inpDateiName.Text) Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Die Buchungsdatei wurde nicht gefunden.", ToolTipIcon.Error)
                Exit Sub
            End If
            ' For Hausbesorger the booking date must parse as a date and the document number must
            ' be numeric; CDate and CLng further down rely on this check.
            If HB And Not (IsDate(inpVerbuchungsDatum.Text) And IsNumeric(inpBelegNr.Text)) Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Bitte Buchungsdatum und Belegnummer eingeben.", ToolTipIcon.Error)
                Exit Sub
            End If
            ' Die Hausbesorger-Überweisungen werden per Buchungsdatum gebucht, die Lohnverrechnung per Datum ihrer Sätze.
            StanBu.VerbuchungsBuchJahr = If(HB, Year(CDate(inpVerbuchungsDatum.Text)), Info.Buchungsjahr)
            StanBu.init(Info)
            StanBu.AuswahlArt = If(HB, quariRa.clsStanBu.EAuswahlArt.HBÜberw, quariRa.clsStanBu.EAuswahlArt.LohnVerr)
            StanBu.BuInpFileName = inpDateiName.Text
            If HB Then
                StanBu.EingabeVerbuchungsDatum = CDate(inpVerbuchungsDatum.Text)
                StanBu.VerbuchungsDatum = StanBu.EingabeVerbuchungsDatum
            End If

            lblProgress.Text = "Phase 1, Buchungssätze umsetzen und prüfen"
            ' Encoding.Default reads the file in the system's default code page, not UTF-8.
            Dim Eingabe() As String = File.ReadAllLines(StanBu.BuInpFileName, System.Text.Encoding.Default)
            progBar.Maximum = Eingabe.Length
            progBar.Value = 0
            ' Converted records go to a fixed temp file per selection, STANBU_HB or STANBU_LOHN,
            ' so each run overwrites the previous one.
            Dim Sätze As String = Info.HvDbPfadTemp & "STANBU_" & If(HB, "HB", "LOHN")
            Dim Fehler As Boolean = False
            ' The Using block closes and flushes the writer before phase 2 reads the same file
            ' back.
            Using Schreiber As New StreamWriter(Sätze)
                For Each Zeile In Eingabe
                    If HB Then
                        ' Only the Hausbesorger path passes the entered document number to the
                        ' conversion; the wage formats take none.
                        StanBu.ZerlegungSLOHNUI(Zeile, Schreiber, CLng(inpBelegNr.Text))
                    ElseIf optRealLohn.Checked Then
                        StanBu.ZerlegungREALLOHN(Zeile, Schreiber)
                    ElseIf optBMDLohn.Checked Then
                        StanBu.ZerlegungBMDLOHN(Zeile, Schreiber)
                    Else
                        StanBu.ZerlegungSLOHN(Zeile, Schreiber)
                    End If
                    ' Fehler is or-ed across all lines, so one bad line blocks the whole run while
                    ' conversion still continues over the remaining lines.
                    Fehler = Fehler Or StanBu.FehlerEingetreten
                    progBar.PerformStep()
                    Application.DoEvents()
                    If StanBu.VerarbAbgebrochen Then Exit For
                Next
            End Using
            ' Nothing is booked unless every line converted without error and the run was not
            ' cancelled.
            If Fehler Or StanBu.VerarbAbgebrochen Then
                MsgBox("Infolge Fehler im ersten Verarbeitungsteil kann die Verarbeitung nicht fortgesetzt werden.")
                Exit Sub
            End If

            lblProgress.Text = "Phase 2, Buchungen"
            ' The journal type depends on the selection: 76 for Hausbesorger and 75 for
            ' Lohnverrechnung.
            StanBu.JournalArt = If(HB, 76, 75)
            ' Die Überweisungsdatei bringt Buchung und Gegenbuchung, die Lohnverrechnung je Satz nur die Buchung.
            StanBu.GegenbuchungenZuGenerieren = Not HB
            StanBu.UstbuchungenZuGenerieren = True
            progBar.Value = 0
            For Each Satz In File.ReadAllLines(Sätze)
                ' The loop checks the error and cancel state before each record, so records booked
                ' before a failure stay booked.
                If StanBu.FehlerEingetreten Or StanBu.VerarbAbgebrochen Then Exit For
                StanBu.Echtverbuchen(Satz)
                progBar.PerformStep()
            Next

            lblProgress.Text = "Erzeuge Buchungsjournal Nr. " & StanBu.BuchJournalNr
            Dim Journal As New prileVex.frmBuJournalDruck
            Journal.init(Info)
            ' The journal table is built from the journal number that Echtverbuchen produced,
            ' together with the booking year set at the start.
            Dim ÜbergabeTabelle As DataTable = Journal.ErstelleBuchungsJournalTable(New prileVex.BuchungsJournal(StanBu.BuchJournalNr, StanBu.VerbuchungsBuchJahr))
            Dim MaData As DataTable = funktionen.MandSelect(Info)
            Info.ListLabel.Variables.Add("Listendatum", Format(Now, "dd.MM.yyyy"))
            ' Each entry is split at the pipe into a suffix and a column name, so "2|MandName2"
            ' sets the variable MandantName2 from column MandName2.
            For Each Feld In {"1|MandName", "2|MandName2", "3|MandName3"}
                Info.ListLabel.Variables.Add("MandantName" & Feld.Split("|")(0), MaData.Rows(0)(Feld.Split("|")(1)))
            Next
            Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0)("MandAnschrift"))
            ' With MandNation "X", MandPlz "1234" and MandOrt "Y" the result is "X-1234 Y"; with
            ' an empty nation it is "1234 Y".
            Info.ListLabel.Variables.Add("MandantZusatzAnschrift", If(MaData.Rows(0)("MandNation").ToString = "", "", MaData.Rows(0)("MandNation") & "-") & MaData.Rows(0)("MandPlz") & " " & MaData.Rows(0)("MandOrt"))
            Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\BuJournal.lst"
            Info.ListLabel.AutoShowSelectFile = False
            Info.ListLabel.AutoDestination = LlPrintMode.Normal
            Info.ListLabel.AutoShowPrintOptions = False
            hvwPrinter = New quariRa.hvwPrintDialog
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            hvwPrinter.ShowDialog()
            lblProgress.Text = "Verarbeitung beendet."
        Catch ex As Exception
            err.ProgrammName = "frmBuSchnittstelle, in cmdOk_Click"
            err.VbStandardFehler(ex)
        Finally
            ' Finally also runs on the Exit Sub paths inside the Try, so the flag is always
            ' cleared.
            inDruckVerarbeitung = False
            StanBu.DatenbankenSchließen()
        End Try
    End Sub

End Class
