' Posts one chosen package of transfer rows (Überweisungen) to the ledger and prints its booking
' journal. The form lists packages that still have active, unposted rows. cmdOk_Click loads the
' chosen package, shows its totals for confirmation, and has BuchungenPhase1 turn each row into a
' fixed-width text record through StanBuVars, written to a temp file. That file is read twice
' through the shared clsStanbu instance: first every record is checked, and only if no error
' occurred are they posted. JournalNrUpdaten then stamps the journal number on the package rows so
' the package drops out of the list. The module-level fields carry state from step to step, so the
' steps must run in this order.
Imports combit.ListLabel24

Public Class frmÜberwBuchen
    ''' <summary>
    ''' UeChkData holds the package list, UeData the rows of the chosen package in posting order,
    ''' UeSumData a single aggregate row, ÜbergabeTabelle the journal rows handed to the report, and
    ''' MaData the client master data used in the report header.
    ''' </summary>
    Private UeData, UeChkData, UeSumData, ÜbergabeTabelle, MaData As DataTable
    Private BuJournalAusgabe As New prileVex.frmBuJournalDruck

    ''' <summary>
    ''' Counters are reset per run in cmdOk_Click; BuchBelegNr is parsed from the input box and
    ''' written into the Beleg field of every record of the run.
    ''' </summary>
    Private AnzahlSätze, AnzBuSätze, AnzStanBu, BankKontoAuszNr, BuchBelegNr As Long
    Private BuchungsDurchfMerkmal As String
    Private clsStanbu As quariRa.clsStanBu
    Private BuOutFileName As String
    ''' <summary>
    ''' Opened for phase 1 only and closed before the file is read back; Finally closes it again in
    ''' case an exception left it open.
    ''' </summary>
    Private StrWtr As System.IO.StreamWriter
    ''' <summary>
    ''' FehlerImErstenTeil records whether the check pass reported an error, which blocks the
    ''' posting pass.
    ''' </summary>
    Private FehlerImErstenTeil, ErsteBBgeprüft As Boolean


    ''' <summary>
    ''' Builds one fixed-width booking record: each of the 21 properties stores and returns its text
    ''' padded with spaces or cut to a fixed width, so concatenating them in BuchungenPhase1 always
    ''' yields a 272-character line.
    ''' </summary>
    Private Class StanBuVars
        Private varStanBuObnr As String
        Private varStanBuKonr1 As String
        Private varStanBuJJ As String
        Private varStanBuMM As String
        Private varStanBuTT As String
        Private varStanBuBeleg As String
        Private varStanBuBetr As String
        Private varStanBuBetrVorz As String
        Private varStanBuSH As String
        Private varStanBuUstBetr As String
        Private varStanBuUstBetrVorz As String
        Private varStanBuUstProz As String
        Private varStanBuTextNr As String
        Private varStanBuText_kurz As String
        Private varStanBuKonr2 As String
        Private varStanBuSktoProz As String
        Private varStanBuBunr As String
        Private varStanBuArt As String
        Private varStanBuText1_lang As String
        Private varStanBuText2_lang As String
        Private varStanBuRechNr As String

        ''' <summary>
        ''' Width is applied both on set and on get, so a value is already the right length when it
        ''' is stored, and reading it back leaves it unchanged.
        ''' </summary>
        Property StanBuObNr() As String
            Get
                StanBuObNr = FormatValue(varStanBuObnr, 5)
            End Get
            Set(value As String)
                varStanBuObnr = FormatValue(value, 5)
            End Set
        End Property
        Property StanBuKonr1() As String
            Get
                StanBuKonr1 = FormatValue(varStanBuKonr1, 6)
            End Get
            Set(value As String)
                varStanBuKonr1 = FormatValue(value, 6)
            End Set
        End Property
        Property StanBuJJ() As String
            Get
                StanBuJJ = FormatValue(varStanBuJJ, 2)
            End Get
            Set(value As String)
                varStanBuJJ = FormatValue(value, 2)
            End Set
        End Property
        Property StanBuMM() As String
            Get
                StanBuMM = FormatValue(varStanBuMM, 2)
            End Get
            Set(value As String)
                varStanBuMM = FormatValue(value, 2)
            End Set
        End Property
        Property StanBuTT() As String
            Get
                StanBuTT = FormatValue(varStanBuTT, 2)
            End Get
            Set(value As String)
                varStanBuTT = FormatValue(value, 2)
            End Set
        End Property
        Property StanBuBeleg() As String
            Get
                StanBuBeleg = FormatValue(varStanBuBeleg, 5)
            End Get
            Set(value As String)
                varStanBuBeleg = FormatValue(value, 5)
            End Set
        End Property
        ''' <summary>
        ''' Eleven digits of the absolute net amount in cents; the sign is carried separately in
        ''' StanBuBetrVorz.
        ''' </summary>
        Property StanBuBetr() As String
            Get
                StanBuBetr = FormatValue(varStanBuBetr, 11)
            End Get
            Set(value As String)
                varStanBuBetr = FormatValue(value, 11)
            End Set
        End Property
        Property StanBuBetrVorz() As String
            Get
                StanBuBetrVorz = FormatValue(varStanBuBetrVorz, 1)
            End Get
            Set(value As String)
                varStanBuBetrVorz = FormatValue(value, 1)
            End Set
        End Property
        Property StanBuSH() As String
            Get
                StanBuSH = FormatValue(varStanBuSH, 1)
            End Get
            Set(value As String)
                varStanBuSH = FormatValue(value, 1)
            End Set
        End Property
        Property StanBuUstBetr() As String
            Get
                StanBuUstBetr = FormatValue(varStanBuUstBetr, 11)
            End Get
            Set(value As String)
                varStanBuUstBetr = FormatValue(value, 11)
            End Set
        End Property
        Property StanBuUstBetrVorz() As String
            Get
                StanBuUstBetrVorz = FormatValue(varStanBuUstBetrVorz, 1)
            End Get
            Set(value As String)
                varStanBuUstBetrVorz = FormatValue(value, 1)
            End Set
        End Property
        Property StanBuUstProz() As String
            Get
                StanBuUstProz = FormatValue(varStanBuUstProz, 2)
            End Get
            Set(value As String)
                varStanBuUstProz = FormatValue(value, 2)
            End Set
        End Property
        Property StanBuTextNr() As String
            Get
                StanBuTextNr = FormatValue(varStanBuTextNr, 3)
            End Get
            Set(value As String)
                varStanBuTextNr = FormatValue(value, 3)
            End Set
        End Property
        Property StanBuText_kurz() As String
            Get
                StanBuText_kurz = FormatValue(varStanBuText_kurz, 30)
            End Get
            Set(value As String)
                varStanBuText_kurz = FormatValue(value, 30)
            End Set
        End Property
        Property StanBuKonr2() As String
            Get
                StanBuKonr2 = FormatValue(varStanBuKonr2, 6)
            End Get
            Set(value As String)
                varStanBuKonr2 = FormatValue(value, 6)
            End Set
        End Property
        Property StanBuSktoProz() As String
            Get
                StanBuSktoProz = FormatValue(varStanBuSktoProz, 5)
            End Get
            Set(value As String)
                varStanBuSktoProz = FormatValue(value, 5)
            End Set
        End Property
        Property StanBuBunr() As String
            Get
                StanBuBunr = FormatValue(varStanBuBunr, 5)
            End Get
            Set(value As String)
                varStanBuBunr = FormatValue(value, 5)
            End Set
        End Property
        Property StanBuArt() As String
            Get
                StanBuArt = FormatValue(varStanBuArt, 2)
            End Get
            Set(value As String)
                varStanBuArt = FormatValue(value, 2)
            End Set
        End Property
        Property StanBuText1_lang() As String
            Get
                StanBuText1_lang = FormatValue(varStanBuText1_lang, 80)
            End Get
            Set(value As String)
                varStanBuText1_lang = FormatValue(value, 80)
            End Set
        End Property
        Property StanBuText2_lang() As String
            Get
                StanBuText2_lang = FormatValue(varStanBuText2_lang, 80)
            End Get
            Set(value As String)
                varStanBuText2_lang = FormatValue(value, 80)
            End Set
        End Property
        ''' <summary>
        ''' Last field of the record, occupying characters 261 to 272, which is why the progress
        ''' label in cmdOk_Click reads Mid(line, 261, 12).
        ''' </summary>
        Property StanBuRechNr() As String
            Get
                StanBuRechNr = FormatValue(varStanBuRechNr, 12)
            End Get
            Set(value As String)
                varStanBuRechNr = FormatValue(value, 12)
            End Set
        End Property

        ''' <summary>
        ''' Returns value unchanged at the exact width, cuts it to its first len characters when
        ''' longer, or pads it on the right with spaces, e.g. "123" at width 5 becomes "123  " and
        ''' "1234567" at width 5 becomes "12345".
        ''' </summary>
        Private Function FormatValue(value As String, len As Integer)
            If value.Length = len Then
                Return value
            ElseIf value.Length > len Then
                Return value.Substring(0, len)
            Else
                Return value & Space(len - value.Length)
            End If
        End Function
    End Class

    ''' <summary>
    ''' Sets up the journal printer, fills the package list and proposes the current day as posting
    ''' date; users with read-only rights get the form switched to read-only mode.
    ''' </summary>
    Private Sub frmÜberwBuchen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        err.DllName = "veldeTor"
        Try
            Me.MenuBar.Visible = False
            Me.ToolBar.Visible = False
            BuJournalAusgabe.init(Info)
            cmbBefüllen()
            inpVerbuchungsDatum.Text = Format(Now, "dd.MM.yyyy")
            If Info.Zugriffsrecht.ÜberwBuchen = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then
                funktionen.nurLesen(Me)
            End If
        Catch ex As Exception
            err.ProgrammName = "frmÜberwBuchen, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the package list and enables or disables input depending on whether any unposted
    ''' package exists; it is called again after each run so a package that has just been posted
    ''' disappears.
    ''' </summary>
    Private Sub cmbBefüllen()
        Try
            SelectUnverbuchteDatenträger()
            cmbDurchfMerkmale.Items.Clear()
            With UeChkData
                If .Rows.Count = 0 Then
                    lblKeineSätze.Visible = True
                    Dim ctl As Control
                    ' Only direct children of the form are toggled; controls nested inside
                    ' containers are not reached by Me.Controls.
                    For Each ctl In Me.Controls
                        If TypeOf (ctl) Is TextBox Or TypeOf (ctl) Is ComboBox Or TypeOf (ctl) Is Button Then
                            ctl.Enabled = False
                        End If
                    Next
                Else
                    Dim ctl As Control
                    For Each ctl In Me.Controls
                        If TypeOf (ctl) Is TextBox Or TypeOf (ctl) Is ComboBox Or TypeOf (ctl) Is Button Then
                            ctl.Enabled = True
                        End If
                    Next

                    lblKeineSätze.Visible = False
                    Dim r As DataRow
                    For Each r In .Rows
                        With r
                            cmbDurchfMerkmale.Items.Add(.Item("UeDurchfMerkmal"))
                        End With
                    Next
                    ' The first package, in ascending order of UeDurchfMerkmal, is preselected
                    ' whenever the list is not empty.
                    cmbDurchfMerkmale.SelectedIndex = 0
                End If
            End With
        Catch ex As Exception
            err.ProgrammName = "frmÜberwBuchen, in cmbBefüllen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub SelectUnverbuchteDatenträger()
        Try
            Using dbCon As New hvwDBCon.hvwDBConNET
                dbCon.pfad = Info.HvDbPfadMand

                ' Groups the active rows that do not yet carry a journal number (UeJournalNr = 0)
                ' by package key, giving one row per package still to be posted.
                UeChkData = dbCon.abfrageAusführen _
                    ("SELECT UeDurchfMerkmal, SUM(UeAktivKz) as Eins FROM Überweisungen" _
                     & " WHERE UeAktivKz = 1 AND UeJournalNr = 0 GROUP BY UeDurchfMerkmal ORDER BY UeDurchfMerkmal ASC")
            End Using
        Catch ex As Exception
            err.ProgrammName = "frmÜberwBuchen, in SelectUnverbuchteDatenträger"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        ' DoEvents calls during processing let a second click reach this handler, so the shared
        ' flag stops the run from being entered again.
        If inDruckVerarbeitung Then Exit Sub

        Try
            inDruckVerarbeitung = True
            cmdOk.Enabled = False
            AnzahlSätze = 0
            AnzBuSätze = 0

            ' A fresh clsStanbu is created for each run and its journal numbers are zeroed, so
            ' each run draws its own journal number instead of reusing the one from the previous
            ' package.
            clsStanbu = New quariRa.clsStanBu
            clsStanbu.init(Info)
            clsStanbu.AuswahlArt = 2
            ErsteBBgeprüft = False

            clsStanbu.BuchJournalNr = 0
            clsStanbu.BuchJournalPlazierungNr = 0
            clsStanbu.SB_JournalPlazierungNr = 0
            clsStanbu.JournalNrBereitsEntnommen = False

            ' Non-numeric input is replaced by "0" in the box itself before conversion, so CLng
            ' cannot fail here.
            If Not IsNumeric(inpBankKontoAuszNr.Text) Then inpBankKontoAuszNr.Text = "0"
            BankKontoAuszNr = CLng(inpBankKontoAuszNr.Text)
            If Not IsNumeric(inpBuchBelegNr.Text) Then inpBuchBelegNr.Text = "0"
            BuchBelegNr = CLng(inpBuchBelegNr.Text)

            BuchungsDurchfMerkmal = cmbDurchfMerkmale.Items(cmbDurchfMerkmale.SelectedIndex)
            If BuchungsDurchfMerkmal = Nothing Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Keine Überweisungspakete zum Verbuchen vorhanden.", ToolTipIcon.Error)
                cmdOk.Enabled = True
                Exit Sub
            End If
            If MsgBox("Bitte bestätigen Sie, daß das Überweisungspaket: " & BuchungsDurchfMerkmal & " gebucht werden soll.", MsgBoxStyle.OkCancel) = MsgBoxResult.Cancel Then
                cmdOk.Enabled = True
                Exit Sub
            End If

            ' Verbuchungsdatum
            If Not IsDate(inpVerbuchungsDatum.Text) Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde kein gültiges Datum eingegeben.", ToolTipIcon.Error)
                cmdOk.Enabled = True
                Exit Sub
            End If

            clsStanbu.VerbuchungsDatum = CDate(inpVerbuchungsDatum.Text)
            ' Only the year of the posting date is compared with the configured booking year; a
            ' mismatch only warns, and the user may still continue.
            clsStanbu.VerbuchungsBuchJahr = DatePart("yyyy", clsStanbu.VerbuchungsDatum)
            If Not clsStanbu.VerbuchungsBuchJahr = Info.Buchungsjahr Then
                If MsgBox("Jahr in ""Buchungsdatum in Buchungen"": " & clsStanbu.VerbuchungsBuchJahr _
                          & vbNewLine & "eingestelltes Auswahl-Buchungsjahr: " & Info.Buchungsjahr _
                          & vbNewLine & vbNewLine _
                          & "Das Jahr in ""Buchungsdatum in Buchungen"" ist nicht gleich dem im Hv-System eingestellten Buchungsahr." _
                          & vbNewLine & vbNewLine _
                          & "Möchten Sie Weiterverarbeiten ... JA klicken " _
                          & vbNewLine _
                          & "Abbrechen ... Nein Klicken",
                          vbYesNo + MsgBoxStyle.Information, "Buchhaltungsjahr ungleich Auswahl-Buchungsjahr") = MsgBoxResult.No Then
                    inpVerbuchungsDatum.Focus()
                    cmdOk.Enabled = True
                    Exit Sub
                End If
            End If

            ' Vorlaufvariablen initialisieren
            clsStanbu.BuchJournalNr = 0

            ' MandantenStammdaten einlesen
            MaData = funktionen.MandSelect(Info)

            lblProgress.Text = "Kontrollsumme bilden"
            Application.DoEvents()

            Using dbCon As New hvwDBCon.hvwDBConNET
                dbCon.pfad = Info.HvDbPfadMand
                ' Loads every active row of the package sorted by payee bank code, account and
                ' transfer number; this order becomes the order of lines in the output file and
                ' therefore the order of posting.
                UeData = dbCon.abfrageAusführen _
                    ("SELECT * FROM Überweisungen  " _
                     & "WHERE UeAktivKz = 1 AND UeDurchfMerkmal = '" & Replace(BuchungsDurchfMerkmal, "'", "''") & "' " _
                     & "ORDER BY UeZpflBankltz, UeZpflBankkonr, UeNr")
            End Using

            With UeData
                If .Rows.Count = 0 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Hinweis", "Keine Überweisungen unter dieser Auswahl gefunden.", ToolTipIcon.Info)
                    cmbDurchfMerkmale.Focus()
                    cmdOk.Enabled = True
                    Exit Sub
                End If
            End With

            Dim Gesamtsumme, Skontosumme As Decimal
            Dim UeAnzahl As Long
            Dim UeMinDatum, UeMaxDatum As DateTime

            Using dbCon As New hvwDBCon.hvwDBConNET
                dbCon.pfad = Info.HvDbPfadMand

                ' The discount per row is rounded to cents in SQL before summing, e.g. 2 % of
                ' 123.45 gives 2.469, plus 0.0051 gives 2.4741, times 100 is 247.41, truncated to
                ' 247, so the row adds 2.47.
                UeSumData = dbCon.abfrageAusführen _
                    ("SELECT  SUM(UeBetrag) as BetragsSumme, " _
                     & " SUM(Int(((UeSktoProz / 100 * UeBetrag) + 0.0051) * 100) / 100) as SktoSumme, " _
                     & " MIN(UeDatum) as MinDatum, MAX(UeDatum) as MaxDatum, COUNT(UeBetrag) as Anzahl " _
                     & " FROM Überweisungen " _
                     & " WHERE UeAktivKz = 1 AND UeDurchfMerkmal = '" & Replace(BuchungsDurchfMerkmal, "'", "''") & "'")
            End Using

            With UeSumData.Rows(0)
                If Not IsDBNull(.Item("Betragssumme")) Then _
                        Gesamtsumme = CDec(.Item("Betragssumme"))
                ' Null sums or counts, which an empty aggregate returns, leave the variables at
                ' zero; a non-zero discount total also triggers loading the discount account from
                ' general setting 87.
                If Not IsDBNull(.Item("Sktosumme")) Then _
                        Skontosumme = CDec(.Item("Sktosumme"))
                ' Skonto wird auf das Skontokonto der Objekte (Einstellung 87) gebucht.
                If Skontosumme <> 0 Then _
                        clsStanbu.AeSkontoKontoNr = quariRa.AllgMethoden.GetValueAllgEinstellung(87, Info.HvDbPfadMand) & ""
                If Not IsDBNull(.Item("Anzahl")) Then _
                        UeAnzahl = CLng(.Item("Anzahl"))
                If Not IsDBNull(.Item("MinDatum")) Then _
                        UeMinDatum = CDate(.Item("MinDatum"))
                If Not IsDBNull(.Item("MaxDatum")) Then _
                        UeMaxDatum = CDate(.Item("MaxDatum"))

                ' The reconciliation total shown is the gross sum minus the discount sum, e.g.
                ' 1,000.00 gross with 20.00 discount is shown as 980.00; answering No ends the run
                ' before anything is written.
                If MsgBox("Gesamtsumme: " & Format(Gesamtsumme, "#,##0.00") &
                    vbNewLine & "Skontosumme: " & Format(Skontosumme, "#,##0.00") &
                    vbNewLine & "Buchungssumme (Abstimmsumme): " & Format((Gesamtsumme - Skontosumme), "#,##0.00") &
                    vbNewLine & vbNewLine & "Anzahl Überweisungen:  " & UeAnzahl &
                    vbNewLine & vbNewLine & "Niedrigstes Datum in Überweisungen: " & UeMinDatum &
                    vbNewLine & "Höchstes Datum in Überweisungen: " & UeMaxDatum &
                     vbNewLine & vbNewLine & "zu verbuchen per: " & clsStanbu.VerbuchungsDatum &
                    vbNewLine & vbNewLine & "Fortsetzen ... Ja klicken" _
                    & vbNewLine & "Abbrechen ... Nein klicken",
                    vbYesNo + MsgBoxStyle.Information, "Info über das ausgewählte Überweisungspaket:") = MsgBoxResult.No Then
                    cmbDurchfMerkmale.Focus()
                    cmdOk.Enabled = True
                    Exit Sub
                End If
            End With

            ' Pfad zur Buchungsausgabedatei checken / anlegen
            If Not System.IO.Directory.Exists(Info.HvDbPfadTemp) Then
                Try
                    System.IO.Directory.CreateDirectory(Info.HvDbPfadTemp)
                Catch ex As Exception
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Pfad zur Buchungs-AusgabeDatei konnte nicht erstellt werden - Verarbeitungsende", ToolTipIcon.Error)
                    cmdOk.Enabled = True
                    Exit Sub
                End Try
            End If
            ' The file name is the temp path joined directly to "STANBU_" and the package key, so
            ' Info.HvDbPfadTemp must end with a path separator; an existing file of that name is
            ' overwritten.
            BuOutFileName = Info.HvDbPfadTemp & "STANBU_" & BuchungsDurchfMerkmal

            Try
                StrWtr = New System.IO.StreamWriter(BuOutFileName)
            Catch ex As Exception
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Problem mit Buchungs-AusgabeDatei - Verarbeitungsende", ToolTipIcon.Error)
                cmdOk.Enabled = True
                Exit Sub
            End Try

            lblProgress.Text = "Phase 1, Bu-Standardsätze ausgeben"
            Application.DoEvents()
            ' The bar's maximum is set once to the row count and reused for both file passes,
            ' since each row produced exactly one line.
            progBar.Maximum = UeData.Rows.Count
            progBar.Value = 0
            AnzStanBu = 0

            Dim r As DataRow
            For Each r In UeData.Rows
                BuchungenPhase1(r)
                progBar.PerformStep()
                Application.DoEvents()
            Next

            StrWtr.Close()

            Dim srdr As New System.IO.StreamReader(BuOutFileName)
            Dim strStanBuSatz As String
            progBar.Value = 0
            ' Pass 1 only checks the records; it stops early as soon as clsStanbu reports an error
            ' or a user abort.
            Do While srdr.Peek() > -1 And Not clsStanbu.FehlerEingetreten And Not clsStanbu.VerarbAbgebrochen
                strStanBuSatz = srdr.ReadLine()
                ' Characters 261 to 272 of a record are the StanBuRechNr field, filled from UeNr,
                ' so the label shows the current transfer number.
                lblProgress.Text = "laufende ÜberweisungsNr:  " & Mid(strStanBuSatz, 261, 12)
                Application.DoEvents()
                clsStanbu.BuchungsGesamtPrüfungen(strStanBuSatz, clsStanbu.VerbuchungsBuchJahr)
                progBar.PerformStep()
                Application.DoEvents()
            Loop
            srdr.Close()

            FehlerImErstenTeil = clsStanbu.FehlerEingetreten
            ' Any error or abort in the check pass ends the run before a single record is posted;
            ' Finally still resets the flag and the button.
            If FehlerImErstenTeil Or clsStanbu.VerarbAbgebrochen Then
                MsgBox("Infolge Fehler im ersten Verarbeitungsteil kann die Verarbeitung nicht fortgesetzt werden.")
                Exit Sub
            End If

            ' Journal type and the generation of discount, counter and VAT entries are switched on
            ' only now, after all records have passed the check pass.
            clsStanbu.JournalArt = 70
            clsStanbu.SkontobuchungenZuGenerieren = True
            clsStanbu.GegenbuchungenZuGenerieren = True
            clsStanbu.UstbuchungenZuGenerieren = True

            srdr = New System.IO.StreamReader(BuOutFileName)
            progBar.Value = 0
            ' Pass 2 posts each record through Echtverbuchen and also stops early on an error or
            ' abort.
            Do While srdr.Peek() > -1 And Not clsStanbu.FehlerEingetreten And Not clsStanbu.VerarbAbgebrochen
                strStanBuSatz = srdr.ReadLine()
                lblProgress.Text = "laufende ÜberweisungsNr:  " & Mid(strStanBuSatz, 261, 12)
                Application.DoEvents()
                clsStanbu.Echtverbuchen(strStanBuSatz)
                progBar.PerformStep()
            Loop
            srdr.Close()

            ' Journalnummer in Tabelle "Überweisungen" aktualisieren
            JournalNrUpdaten()

            ' The journal is built from the journal number that clsStanbu assigned during posting,
            ' together with the booking year of the posting date.
            Dim BuJournaldaten As New prileVex.BuchungsJournal(clsStanbu.BuchJournalNr, clsStanbu.VerbuchungsBuchJahr)
            ÜbergabeTabelle = BuJournalAusgabe.ErstelleBuchungsJournalTable(BuJournaldaten)

            ' With no journal rows the jump to ende skips printing but still refreshes the package
            ' list.
            If ÜbergabeTabelle.Rows.Count = 0 Then _
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info) : GoTo ende

            lblProgress.Text = "Erzeuge Buchungsjournal Nr. " & clsStanbu.BuchJournalNr

            Info.ListLabel.Variables.Add("Listendatum", Format(Now, "dd.MM.yyyy"))

            Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0).Item("MandName"))
            Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0).Item("MandName2"))
            Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0).Item("MandName3"))
            Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0).Item("MandAnschrift"))

            ' A country code, when present, is put in front of the postcode with a hyphen; when it
            ' is null or empty the postcode and town stand alone.
            Dim Nat As String = ""
            If IsDBNull(MaData.Rows(0).Item("MandNation")) _
               OrElse MaData.Rows(0).Item("MandNation") = "" Then
                Nat = ""
            Else
                Nat = MaData.Rows(0).Item("MandNation") & "-"
            End If

            Info.ListLabel.Variables.Add("MandantZusatzAnschrift", Nat & MaData.Rows(0).Item("MandPlz") & " " & MaData.Rows(0).Item("MandOrt"))
            Application.DoEvents()

            ' The journal rows are bound under the name "Tabelle", which the report template
            ' addresses; the template path and the print settings below configure the output
            ' before the print dialog is shown.
            Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")

            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\BuJournal DirBu.lst"
            Application.DoEvents()

            Application.DoEvents()
            Info.ListLabel.AutoShowSelectFile = False
            Application.DoEvents()
            Info.ListLabel.AutoDestination = LlPrintMode.Normal
            Info.ListLabel.AutoShowPrintOptions = False
            Application.DoEvents()
            hvwPrinter = New quariRa.hvwPrintDialog
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            hvwPrinter.ShowDialog()

' Rebuilding the list here lets the just-posted package disappear once JournalNrUpdaten has run.
ende:       cmbBefüllen()
            lblProgress.Text = "Verarbeitung beendet."
        Catch ex As Exception
            err.ProgrammName = "frmÜberwBuchen, in VerarbeitungStarten"
            err.VbStandardFehler(ex)
        Finally
            ' Runs on every exit path: it clears the re-entrance flag, enables the button only if
            ' packages remain, closes the writer and has clsStanbu close its databases.
            inDruckVerarbeitung = False
            cmdOk.Enabled = cmbDurchfMerkmale.Items.Count > 0
            If StrWtr IsNot Nothing Then StrWtr.Close()
            If Not clsStanbu Is Nothing Then _
                clsStanbu.DatenbankenSchließen()
        End Try

    End Sub

    ''' <summary>
    ''' Writes the journal number onto every row of the package, whatever its UeAktivKz; once it is
    ''' non-zero the package no longer matches the UeJournalNr = 0 filter of the package list.
    ''' </summary>
    Private Sub JournalNrUpdaten()
        Try
            Using dbCon As New hvwDBCon.hvwDBConNET
                dbCon.pfad = Info.HvDbPfadMand

                dbCon.abfrageAusführen("UPDATE Überweisungen" _
                    & " SET UeJournalNr = " & clsStanbu.BuchJournalNr _
                    & " WHERE " _
                    & " UeDurchfMerkmal = '" & Replace(BuchungsDurchfMerkmal, "'", "''") & "'")
            End Using
        Catch ex As Exception
            err.ProgrammName = "frmÜberwBuchen, in JournalNrUpdaten"
            err.VbStandardFehler(ex)
            cmdOk.Enabled = True
        End Try
    End Sub

    ''' <summary>
    ''' Converts one transfer row into a booking record and appends it as a line to the output file;
    ''' StrWtr must already be open and clsStanbu.VerbuchungsDatum set.
    ''' </summary>
    Private Sub BuchungenPhase1(UeRow As DataRow)

        Dim StanBu As New StanBuVars
        Dim strStanbuOut As String

        With UeRow
            AnzahlSätze += 1
            Application.DoEvents()
            StanBu.StanBuObNr = Format(.Item("UeObnr"), "00000")
            ' The booking kind selects the record type and the first account: 0 uses UeKtonr, 1
            ' and 2 both use the credit account, 3 and 4 build the account number from other
            ' columns.
            Select Case .Item("UeBuchArt")
                Case 0
                    StanBu.StanBuArt = "1"
                    StanBu.StanBuKonr1 = .Item("UeKtonr")
                Case 1
                    StanBu.StanBuArt = "4"
                    StanBu.StanBuKonr1 = .Item("UeKreditKtoNr")
                Case 2
                    StanBu.StanBuArt = "4"
                    StanBu.StanBuKonr1 = .Item("UeKreditKtoNr")
                Case 3 ' BeBn
                    StanBu.StanBuArt = "3"
                    ' The account is four digits of UeBeNr followed by two of UeBnNr, e.g. 12 and
                    ' 3 give "001203".
                    StanBu.StanBuKonr1 = CLng(.Item("UeBeNr")).ToString("D4") & CLng(.Item("UeBnNr")).ToString("D2")
                Case 4 ' Liqui
                    StanBu.StanBuArt = "6"
                    StanBu.StanBuKonr1 = CLng(.Item("UeHeNr")).ToString("D6")
            End Select
            ' Two-digit year, month and day come from the posting date chosen on the form, not
            ' from the date of the transfer.
            StanBu.StanBuJJ = Format(clsStanbu.VerbuchungsDatum, "yy")
            StanBu.StanBuMM = Format(clsStanbu.VerbuchungsDatum, "MM")
            StanBu.StanBuTT = Format(clsStanbu.VerbuchungsDatum, "dd")
            StanBu.StanBuBeleg = Format(BuchBelegNr, "00000")
            ' The net amount is gross minus VAT, in cents, without sign, e.g. 119.00 gross and
            ' 19.00 VAT give 10000, formatted as "00000010000" with sign "+".
            StanBu.StanBuBetr = Format(Math.Abs(CDec((.Item("UeBetrag") - .Item("UeUstBetrag")) * 100)), "00000000000")
            If CDec(.Item("UeBetrag") - .Item("UeUstBetrag")) >= 0 Then
                StanBu.StanBuBetrVorz = "+"
            Else
                Mid(StanBu.StanBuBetr, 1, 1) = 0
                StanBu.StanBuBetrVorz = "-"
            End If
            ' Every record is posted on the debit side; the counter entries are produced later by
            ' clsStanbu during posting.
            StanBu.StanBuSH = "S"
            StanBu.StanBuUstBetr = Format(Math.Abs(CDec(.Item("UeUstBetrag") * 100)), "00000000000")
            If CDec(.Item("UeUstBetrag")) >= 0 Then
                StanBu.StanBuUstBetrVorz = "+"
            Else
                Mid(StanBu.StanBuUstBetr, 1, 1) = 0
                StanBu.StanBuUstBetrVorz = "-"
            End If
            StanBu.StanBuUstProz = Format(.Item("UeUstproz"), "00")
            StanBu.StanBuTextNr = "000"
            StanBu.StanBuText_kurz = "@"
            StanBu.StanBuKonr2 = .Item("UeGegKtonr")
            StanBu.StanBuBunr = "00000"
            ' The discount rate is stored times 100 in five digits, e.g. 2 % becomes "00200".
            StanBu.StanBuSktoProz = Format((.Item("UeSktoproz") * 100), "00000")
            StanBu.StanBuText1_lang = .Item("UeButext1")
            StanBu.StanBuText2_lang = ""
            ' A null second text is written as 80 spaces, because the empty string is padded by
            ' the property.
            If Not .IsNull("UeButext2") Then StanBu.StanBuText2_lang = .Item("UeButext2")
            StanBu.StanBuRechNr = .Item("UeNr")

            ' The field order fixes the record layout that clsStanbu parses back, so widths and
            ' order must not change independently of that parser.
            strStanbuOut = StanBu.StanBuObNr _
                & StanBu.StanBuKonr1 _
                & StanBu.StanBuJJ _
                & StanBu.StanBuMM _
                & StanBu.StanBuTT _
                & StanBu.StanBuBeleg _
                & StanBu.StanBuBetr _
                & StanBu.StanBuBetrVorz _
                & StanBu.StanBuSH _
                & StanBu.StanBuUstBetr _
                & StanBu.StanBuUstBetrVorz _
                & StanBu.StanBuUstProz _
                & StanBu.StanBuTextNr _
                & StanBu.StanBuText_kurz _
                & StanBu.StanBuKonr2 _
                & StanBu.StanBuSktoProz _
                & StanBu.StanBuBunr _
                & StanBu.StanBuArt _
                & StanBu.StanBuText1_lang _
                & StanBu.StanBuText2_lang _
                & StanBu.StanBuRechNr

            ' AnzStanBu counts the lines written, matching the row count when no row fails.
            StrWtr.WriteLine(strStanbuOut)
            AnzStanBu += 1
        End With
    End Sub
End Class
