' Copies a stored package of transfers, chosen by its UeDurchfMerkmal tag in VorrÜberweisungen,
' into the Überweisungen table as new transfers carrying a user-entered date, and copies each
' one's text lines from VorrÜberwTexte into ÜberwTexte. On load the combo is filled with the
' distinct tags. cmdOk_Click then checks the date and asks for confirmation. It loads the package,
' reads the highest existing UeNr and opens the target tables, then runs a duplicate check before
' UvVerarbeitung builds one new transfer per package row. LetztgespeicherteUeNr, ÜberwDatum,
' SelectDurchfMerkmal and AnzahlSätze are form fields shared by these steps, so UeSelectMaxNr must
' run before the row loop.
Imports JetOleDb
Imports hvwDBCon
Imports hvwZwInfo

''' <summary>
''' Each DataTable field is paired with its own hvwDBConNET, so queries for the tag list, the
''' package, the duplicate check and the two text tables never overwrite one another's result.
''' </summary>
Public Class frmVorratsÜberweisAbrufen

    ''' <summary>
    ''' UeData is reassigned three times per run: the distinct tag list on load, then the MAX(UeNr)
    ''' result, then the Überweisungen rows that the new transfers are added to.
    ''' </summary>
    Private UeData As DataTable
    Private UeCon As New hvwDBConNET
    ''' <summary>
    ''' UeChkData holds the Überweisungen rows that match the first package row in MehrfachÜbernChk.
    ''' </summary>
    Private UeChkData As DataTable
    Private UeChkCon As New hvwDBConNET
    ''' <summary>
    ''' UvData holds every row of the selected package, and UvVerarbeitung reads them one at a time.
    ''' </summary>
    Private UvData As DataTable
    Private UvCon As New hvwDBConNET
    ''' <summary>
    ''' UtData receives the copied text lines for all new transfers of the run.
    ''' </summary>
    Private UtData As DataTable
    Private UtCon As New hvwDBConNET
    ''' <summary>
    ''' UtVData is requeried for each package row and holds only that row's stored text lines.
    ''' </summary>
    Private UtVData As DataTable
    Private UtVCon As New hvwDBConNET
    ''' <summary>
    ''' AnzahlSätze is reset at the start of each OK click and reported in the closing balloon tip.
    ''' </summary>
    Dim AnzahlSätze As Long
    Private SelectDurchfMerkmal As String
    Private ÜberwDatum As Date
    ''' <summary>
    ''' LetztgespeicherteUeNr starts at the highest UeNr and is raised before each new row, e.g. a
    ''' maximum of 1500 and three package rows give 1501, 1502 and 1503.
    ''' </summary>
    Private LetztgespeicherteUeNr As Long


    ''' <summary>
    ''' Wird aufgerufen durch Event "VisibleChanged" und "FormClosed"
    ''' Datenbanken schließen
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed

        ' This runs on every visibility change, whether the form is shown or hidden, as well as on
        ' close, so each connection's schließen can be called more than once.
        UtVCon.schließen()
        UtCon.schließen()
        UvCon.schließen()
        UeChkCon.schließen()
        UeCon.schließen()

    End Sub

    Private Sub frmVorratsÜberweisAbrufen_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load

        ' DllName is set outside the Try, so error reports from every later step carry it.
        err.DllName = "veldeTor"

        Try

            MenuBar.Visible = False
            ToolBar.Visible = False

            ' All five connections use the same mandate database path, and it is set before
            ' UeSelect queries through UeCon.
            UeCon.pfad = Info.HvDbPfadMand
            UeChkCon.pfad = Info.HvDbPfadMand
            UvCon.pfad = Info.HvDbPfadMand
            UtCon.pfad = Info.HvDbPfadMand
            UtVCon.pfad = Info.HvDbPfadMand

            UeSelect()
            ' The date field is preset to today, and cmdOk_Click checks it with IsDate before
            ' converting.
            inpÜberwDatum.Text = Format(Now(), "dd.MM.yyyy")

            ' With read-only access, funktionen.nurLesen runs after UeSelect has already enabled
            ' or disabled the combo and OK button.
            If Info.Zugriffsrecht.VorratsüberwAbrufen = Zugriffsrechte.Berechtigung.Lesezugriff Then
                funktionen.nurLesen(Me)
            End If


        Catch ex As Exception
            err.ProgrammName = "frmVorratsÜberweisAbrufen, in FormLoad"
            err.VbStandardFehler(ex)
        End Try

    End Sub


    Private Sub UeSelect()

        Try
            ' GROUP BY yields one row per distinct tag, and a null tag forms its own group, which
            ' is skipped below. Tags are listed uppercased, e.g. "miete" appears as "MIETE".
            UeData = UeCon.abfrageAusführen("SELECT UeDurchfMerkmal FROM VorrÜberweisungen GROUP BY UeDurchfMerkmal")

            If UeData.Rows.Count > 0 Then

                For Each UeRow As DataRow In UeData.Rows
                    With UeRow
                        If IsDBNull(.Item("UeDurchfMerkmal")) Then
                        Else
                            cmbDurchfMerkmale.Items.Add(UCase(.Item("UeDurchfMerkmal")))
                        End If
                    End With
                Next

                ' The first tag is preselected, and the combo and OK button are enabled only when
                ' the query returned rows.
                cmbDurchfMerkmale.SelectedIndex = 0
                cmbDurchfMerkmale.Enabled = True
                cmdOk.Enabled = True
                lblKeineSätze.Visible = False
            Else
                ' If no package exists, the form cannot start a run and the label tells the user
                ' so.
                cmbDurchfMerkmale.Enabled = False
                cmdOk.Enabled = False
                lblKeineSätze.Visible = True
            End If

        Catch ex As Exception
            err.ProgrammName = "frmVorratsÜberweisAbrufen, in UeSelect"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click

        Try

            ' The counter restarts with each click, so the final message covers only this run.
            AnzahlSätze = 0

            lblProgress.Text = "Verarbeitung gestartet..."

            ' An invalid date ends the click before anything is read or written.
            If Not IsDate(inpÜberwDatum.Text) Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde kein gültiges Datum eingegeben.", ToolTipIcon.Error)
                Exit Sub
            End If

            ÜberwDatum = CDate(inpÜberwDatum.Text)

            ' The selected combo entry becomes the package tag, and every later query and new row
            ' uses it.
            SelectDurchfMerkmal = cmbDurchfMerkmale.Items.Item(cmbDurchfMerkmale.SelectedIndex)
            If SelectDurchfMerkmal = Nothing Then
                MsgBox("keine Vorrats-Überweisungspakete zum abrufen vorhanden", , "Abrufen von Vorrats-Überweisungen nicht möglich")
                Exit Sub
            End If

            'Übergabeparameter checken
            If MsgBox("Bitte bestätigen Sie, daß " &
                vbCrLf & vbCrLf & " das Vorrats-Überweisungspaket: " & SelectDurchfMerkmal &
                vbCrLf & " mit Überweisungsdatum: " & ÜberwDatum &
                vbCrLf & vbCrLf & " abgerufen werden soll.",
                 MsgBoxStyle.OkCancel, "") = MsgBoxResult.Cancel Then

                Exit Sub

            End If

            ' Doubling apostrophes keeps the tag inside the SQL string literal, e.g. O'Neil
            ' becomes 'O''Neil'.
            UvData = UvCon.abfrageAusführen("SELECT * FROM VorrÜberweisungen " &
                                            " WHERE UeDurchfMerkmal = '" & Replace(SelectDurchfMerkmal, "'", "''") & "'")

            'Neueste Überweisungsnummer einlesen
            'Die Ermittlung dieser Überweisungsnummer ist hier besonders schwierig, da sie für 
            'jede neua Buchung hochgesetzt werden muß.  Die Nummer muß daher in einer Variable
            'zwischengespeichert und laufend upgedated werden. 
            'In der Variable "LetztgespeicherteUeNr" wird diese Nummer gehalten. 
            'Diese Variable ist eine ModulVariable und kann von allen Subroutinnen direkt 
            'aufgerufen und verändert werden. 
            UeSelectMaxNr()

            'Suche nach gleichen Überweisungen. 
            'Falls ein offensichtlicher Mehrfachabruf gefunden wird, erfolgt der Abbruch
            UeData = UeCon.abfrageAusführen("SELECT * FROM Überweisungen " &
                                            " WHERE UeNr = 999999999")

            ' UeSelectMaxNr has already run and taken its number from UeData, so the query just
            ' before this line can safely reassign UeData to the Überweisungen rows that receive
            ' the new transfers. UtData likewise becomes the ÜberwTexte table that the copied
            ' lines are added to.
            UtData = UtCon.abfrageAusführen("SELECT * FROM ÜberwTexte " &
                                            " WHERE UtUeNr = 999999999")


            'Prüfen auf Mehrfachabruf
            'Die VorratsÜberweisungen werden verglichen. Je nachdem, welche Bedingungen in 
            'Function MehrfachÜbernCHK angegeben werden, wird eine Mehrfachübernahme 
            'erkannt. In diesem Fall ist ein Abbruch dann möglich.
            If MehrfachÜbernChk() = True Then
                ' True means the user chose to abort or the check failed. In both cases nothing
                ' has been added or written yet.
                Exit Sub
            End If

            ' The bar's range equals the number of package rows, and it advances once per row.
            progBar.Value = 0
            progBar.Maximum = UvData.Rows.Count

            'Verarbeitung der Daten

            For Each UvRow As DataRow In UvData.Rows

                ' Errors inside UvVerarbeitung are caught there, so the loop continues with the
                ' next package row.
                UvVerarbeitung(UvRow)

                progBar.PerformStep()
            Next

            'Bindingkontext (aktuelle Position) ingnorieren.  Sonst wird die Datenmenge um einen Satz gekürzt !!! 
            Me.BindingContext(UeData).EndCurrentEdit()

            ' UeCon.update runs once, after all transfers are added. UtCon.update, by contrast,
            ' runs after each transfer inside UvVerarbeitung.
            UeCon.update()
            ' AnzahlSätze counts every row for which UvVerarbeitung began.
            Info.NotifyService.ShowBalloonTip(5000, "Verarbeitung beendet",
                                              "Es wurden " & AnzahlSätze & " Vorratsüberweisungen übernommen.",
                                              ToolTipIcon.Info)

            lblProgress.Text = "Verarbeitung beendet."

        Catch ex As Exception
            err.ProgrammName = "frmVorratsÜberweisAbrufen, in cmdOk_Click"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub UvVerarbeitung(ByVal UvRow As DataRow)
        Dim UeRow As DataRow
        Dim UtRow As DataRow

        Try
            'Eine neue Überweisung erfassen
            LetztgespeicherteUeNr += 1

            ' DoEvents lets the label and progress bar repaint while the loop runs on the UI
            ' thread.
            lblProgress.Text = "Verarbeite neue Überweisung: " & LetztgespeicherteUeNr
            Application.DoEvents()

            ' The count and the number are raised before the row is built, so a later failure in
            ' this row still leaves both advanced.
            AnzahlSätze += 1

            ' The row comes from UeData so its columns match Überweisungen. InitUE sets the
            ' defaults first, and the copied package values below overwrite most of them.
            UeRow = UeData.NewRow()
            InitUE(UeRow)

            With UeRow
                ' The new number and the date entered in the form replace the package row's own
                ' UeNr and date.
                .Item("UeNr") = LetztgespeicherteUeNr
                .Item("UeDatum") = ÜberwDatum
                .Item("UeZpflBankltz") = UvRow.Item("UeZpflBankltz")
                .Item("UeZpflBankkonr") = UvRow.Item("UeZpflBankkonr")
                .Item("UeEmpfKreditNr") = UvRow.Item("UeEmpfKreditNr")
                .Item("UeEmpfBankltz") = UvRow.Item("UeEmpfBankltz")
                .Item("UeEmpfBankkonr") = UvRow.Item("UeEmpfBankkonr")
                .Item("UeEmpfName") = UvRow.Item("UeEmpfName")
                .Item("UeEmpfBankkonrBez") = UvRow.Item("UeEmpfBankkonrBez")
                .Item("UeBetrag") = UvRow.Item("UeBetrag")
                .Item("UeKurztext") = UvRow.Item("UeKurztext")
                .Item("UeKundendaten") = UvRow.Item("UeKundendaten")
                ' UeByteanzahl is always set to 2 here rather than copied from the package row.
                .Item("UeByteanzahl") = 2
                .Item("UeButext1") = UvRow.Item("UeButext1")
                .Item("UeButext2") = UvRow.Item("UeBuText2")
                .Item("UeGegKtonr") = UvRow.Item("UeGegKtonr")
                .Item("UeKtonr") = UvRow.Item("UeKtonr")
                .Item("UeKreditKtoNr") = UvRow.Item("UeKreditKtoNr")
                .Item("UeSktoKonr") = UvRow.Item("UeSktoKonr")
                .Item("UeUstKonr") = UvRow.Item("UeUstKonr")
                .Item("UeObnr") = UvRow.Item("UeObnr")
                .Item("UeUstproz") = UvRow.Item("UeUstproz")
                .Item("UeUstBetrag") = UvRow.Item("UeUstBetrag")
                .Item("UeSktoproz") = UvRow.Item("UeSktoproz")
                .Item("UeUstDirektEingabeKz") = UvRow.Item("UeUstDirektEingabeKz")
                .Item("UeSktoBetrag") = UvRow.Item("UeSktoBetrag")
                .Item("UeUmlEmpfKonr") = UvRow.Item("UeUmlEmpfKonr")
                .Item("UeUmlEmpfUstKonr") = UvRow.Item("UeUmlEmpfUstKonr")
                .Item("UeUmlEmpfUstKonrUstproz") = UvRow.Item("UeUmlEmpfUstKonrUstproz")
                .Item("UeUmlGemeinsProz") = UvRow.Item("UeUmlGemeinsProz")
                .Item("UeBelegNr") = UvRow.Item("UeBelegNr")
                ' The tag is stored in UeVorratPaket, which is the column MehrfachÜbernChk matches
                ' on in a later run.
                .Item("UeVorratPaket") = SelectDurchfMerkmal
                ' BIC and IBAN fields start as empty strings and take the package value only when
                ' it is not null, so new rows never carry null in these four columns.
                .Item("UeZpflBIC") = ""
                If Not UvRow.IsNull("UeZpflBIC") Then .Item("UeZpflBIC") = UvRow.Item("UeZpflBIC")
                .Item("UeZpflIBAN") = ""
                If Not UvRow.IsNull("UeZpflIBAN") Then .Item("UeZpflIBAN") = UvRow.Item("UeZpflIBAN")
                .Item("UeEmpfBIC") = ""
                If Not UvRow.IsNull("UeEmpfBIC") Then .Item("UeEmpfBIC") = UvRow.Item("UeEmpfBIC")
                .Item("UeEmpfIBAN") = ""
                If Not UvRow.IsNull("UeEmpfIBAN") Then .Item("UeEmpfIBAN") = UvRow.Item("UeEmpfIBAN")

                'Überweisungssatz als valide kennzeichnen
                .Item("UeIstValid") = 1
            End With

            ' Adding the row keeps it in UeData until the single UeCon.update after the loop.
            UeData.Rows.Add(UeRow)

            ' Text lines are looked up by the package row's own UeNr and then re-keyed to the new
            ' transfer number.
            UtVData = UtVCon.abfrageAusführen("SELECT * FROM VorrÜberwTexte WHERE UtUeNr = " & UvRow.Item("UeNr"))

            For Each UtVRow As DataRow In UtVData.Rows
                With UtVRow
                    UtRow = UtData.NewRow
                    ' Each text line takes the new UeNr, while its text number and text line are
                    ' copied unchanged.
                    UtRow("UtUeNr") = UeRow("UeNr")
                    UtRow("UtTextNr") = .Item("UtTextNr")
                    UtRow("UtTextZeile") = .Item("UtTextZeile")
                    UtData.Rows.Add(UtRow)
                End With
            Next

            'Bindingkontext (aktuelle Position) ingnorieren.  Sonst wird die Datenmenge um einen Satz gekürzt !!! 
            Me.BindingContext(UtData).EndCurrentEdit()

            ' Text lines are written after each transfer.
            UtCon.update()

        Catch ex As Exception
            err.ProgrammName = "frmVorratsÜberweisAbrufen, in UvVerarbeitung"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' InitUE gives a new transfer row its starting values. Columns that UvVerarbeitung does not
    ''' overwrite keep them, including UeAktivKz, UeFälligdatum, UeVorratPerKz, UeReNr, UeVorratNr,
    ''' UeBuchArt, UeJournalNr and UeDurchfMerkmal.
    ''' </summary>
    Public Sub InitUE(ByVal UE As DataRow)
        'Hier werden die Werte für neues Überweisungskonto angelegt
        'neue ÜberweisungsKonten Werte initialisieren
        Try
            With UE
                ' UeAktivKz 0 is one of the conditions MehrfachÜbernChk requires, so transfers
                ' created here match in a later duplicate check.
                .Item("UeAktivKz") = 0
                .Item("UeDurchfMerkmal") = Nothing
                .Item("UeZpflBankltz") = 0
                .Item("UeZpflBankkonr") = 0
                ' Both date fields start at 30.12.1899, and UvVerarbeitung then overwrites UeDatum
                ' with the entered date.
                .Item("Uedatum") = DateValue("30.12.1899")
                .Item("UeFälligdatum") = DateValue("30.12.1899")
                .Item("UeEmpfKreditNr") = 0
                .Item("UeEmpfBankltz") = 0
                .Item("UeEmpfBankkonr") = 0
                .Item("UeEmpfName") = Nothing
                .Item("UeEmpfBankkonrBez") = Nothing
                .Item("UeBetrag") = 0
                .Item("UeKurztext") = Nothing
                .Item("UeKundendaten") = Nothing
                .Item("UeByteanzahl") = 0
                .Item("UeButext1") = Nothing
                .Item("UeButext2") = Nothing
                .Item("UeVorratPerKz") = 0
                .Item("UeVorratPaket") = Nothing
                .Item("UeReNr") = Nothing
                .Item("UeVorratNr") = 0
                .Item("UeBuchArt") = 0
                .Item("UeJournalNr") = 0    'wird automatisch vergeben
                .Item("UeGegKtonr") = Nothing
                .Item("UeKtonr") = Nothing
                .Item("UeKreditKtoNr") = Nothing
                .Item("UeSktoKonr") = Nothing
                .Item("UeUstKonr") = Nothing
                .Item("UeObnr") = 0
                .Item("UeUstproz") = 0
                .Item("UeUstBetrag") = 0
                .Item("UeSktoproz") = 0
                .Item("UeUstDirektEingabeKz") = 0
                .Item("UeSktoBetrag") = 0
                .Item("UeUmlEmpfKonr") = Nothing
                .Item("UeUmlEmpfUstKonr") = Nothing
                .Item("UeUmlEmpfUstKonrUstproz") = 0
                .Item("UeUmlGemeinsProz") = 0
                .Item("UeBelegNr") = 0
                .Item("UeFälligdatum") = DateValue("30.12.1899")
            End With

        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in initUE"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub UeSelectMaxNr()

        Try
            'Neueste Überweisungsnummer einlesen
            'Die Ermittlung dieser Überweisungsnummer ist hier besonders schwierig, da sie für 
            'jede neua Buchung hochgesetzt werden muß.  Die Nummer muß daher in einer Variable
            'zwischengespeichert und laufend upgedated werden. 
            'In der Variable "LetztgespeicherteUeNr" wird diese Nummer gehalten. 
            'Diese Variable ist eine ModulVariable und kann von allen Subroutinnen direkt 
            'aufgerufen und verändert werden. 
            UeData = UeCon.abfrageAusführen("SELECT MAX(UeNr) as HöchsteUeNr FROM Überweisungen")

            ' MAX over an empty table returns one null row, and that case keeps the value at 0, so
            ' the first new transfer gets number 1.
            With UeData
                LetztgespeicherteUeNr = 0

                If .Rows.Count > 0 Then
                    With .Rows(0)
                        If Not IsDBNull(.Item("HöchsteUeNr")) Then
                            LetztgespeicherteUeNr = .Item("HöchsteUeNr")
                        End If
                    End With
                End If
            End With

        Catch ex As Exception
            err.ProgrammName = "frmVorratsÜberweisAbrufen, in UeSelectMaxNr"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' MehrfachÜbernChk returns True when cmdOk_Click should stop the run.
    ''' </summary>
    Private Function MehrfachÜbernChk() As Boolean

        'Mehrfachabruf wird anhand einer Unwahrscheinlichkeitsrechnung getestet. 
        'Wenn sich alle Datensätze in den folgenden Feldern innerhalb der "Bezahlerdatei" 
        'und der Vorratsüberweisungenb gleichen, so ist die Wahrscheinlichkeit, daß es sich 
        'um keine Mehrfachüberweisung handelt sehr gering.
        '- Eigene Bankleitzahl
        '- Eigene Bankkontonummer
        '- Empfänger-KreditorenNr
        '- Empfänger-Bankleitzahl
        '- Empfänger-BankKontoNr
        '- Empfänger-Bankkontobezeichnung
        '- Kurztext
        '- Betrag

        Try
            Dim selEmpfKNr As String

            ' The recipient number defaults to "0" unless it is numeric and greater than zero,
            ' e.g. null or "abc" give 0 and "42" gives 42.
            selEmpfKNr = "0"
            If Not UvData.Rows(0).IsNull("UeEmpfKreditNr") Then
                If IsNumeric(UvData.Rows(0).Item("UeEmpfKreditNr")) Then
                    If CInt(UvData.Rows(0).Item("UeEmpfKreditNr")) > 0 Then
                        selEmpfKNr = UvData.Rows(0).Item("UeEmpfKreditNr")
                    End If
                End If
            End If

            ' Only the first package row is compared. The amount is matched in whole cents to
            ' avoid comparing fractions, e.g. 12.34 becomes 1234 on both sides. The description is
            ' right-trimmed on both sides.
            UeChkData = UeChkCon.abfrageAusführen("SELECT * FROM Überweisungen " &
                " WHERE " &
                "UeVorratpaket = '" & Replace(SelectDurchfMerkmal, "'", "''") & "' AND " &
                "UeZpflBankltz = " & UvData.Rows(0).Item("UeZpflBankltz") & " AND " &
                "UeZpflBankkonr = " & UvData.Rows(0).Item("UeZpflBankkonr") & " AND " &
                "UeEmpfKreditNr = " & selEmpfKNr & " AND " &
                "UeEmpfBankltz = " & UvData.Rows(0).Item("UeEmpfBankltz") & " AND " &
                "UeEmpfBankkonr = " & UvData.Rows(0).Item("UeEmpfBankkonr") & " AND " &
                "rtrim(UeEmpfBankkonrBez) = '" & Replace(RTrim(UvData.Rows(0).Item("UeEmpfBankkonrBez") & ""), "'", "''") & "'" & " AND " &
                "UeKurztext = '" & Replace(UvData.Rows(0).Item("UeKurztext") & "", "'", "''") & "'" & " AND " &
                "UeAktivKz = 0" & " AND " &
                "UeBetrag * 100 = " & CInt(UvData.Rows(0).Item("UeBetrag") * 100)
                )

            With UeChkData
                ' Any match opens a Yes/No dialog that shows the date of the first matching
                ' transfer. Yes aborts the run, and No continues with processing.
                If .Rows.Count > 0 Then
                    With .Rows(0)
                        If MsgBox("Innerhalb den aktuellen Überweisungen ist bereits eine Überweisung mit " & vbCrLf & vbCrLf &
                              "Vorrat-Paketname: " & SelectDurchfMerkmal & vbCrLf &
                              "Überweisungsdatum: " & .Item("UeDatum") & vbCrLf &
                              vbCrLf &
                              "Eigene Bankleitzahl: " & UvData.Rows(0).Item("UeZpflBankltz") & vbCrLf &
                              "Eigene Bankkontonummer: " & UvData.Rows(0).Item("UeZpflBankkonr") & vbCrLf &
                              "Empfänger-KreditorenNr: " & UvData.Rows(0).Item("UeEmpfKreditNr") & vbCrLf &
                              "Empfänger-Bankleitzahl: " & UvData.Rows(0).Item("UeEmpfBankltz") & vbCrLf &
                              "Empfänger-BankKontoNr: " & UvData.Rows(0).Item("UeEmpfBankkonr") & vbCrLf &
                              "Empfänger-Bankkontobezeichnung: " & UvData.Rows(0).Item("UeEmpfBankkonrBez") & vbCrLf &
                              "Kurztext: " & UvData.Rows(0).Item("UeKurztext") & vbCrLf &
                              "Betrag: " & Format(UvData.Rows(0).Item("UeBetrag"), "#,##0.00") & vbCrLf &
                              vbCrLf &
                              "vorhanden." & vbCrLf &
                              vbCrLf &
                              "Wahrscheinlich Mehrfachabruf!" & vbCrLf &
                              vbCrLf &
                              "Abbrechen  ... " & Chr(34) & "JA" & Chr(34) & " klicken" & vbCrLf &
                              "Weiterverarbeiten  ...  " & Chr(34) & "NEIN" & Chr(34) & " klicken",
                              MsgBoxStyle.YesNo,
                              "Verdacht auf Mehrfachabruf") = MsgBoxResult.Yes Then

                            Return True

                        End If
                    End With

                End If
            End With

            'Falls es keine Mehrfachüberweisung ist.
            'wird der Ablauf der weiteren Verarbeitung nicht behindert
            Return False

        Catch ex As Exception
            err.ProgrammName = "frmVorratsÜberweisAbrufen, in MehrfachÜbernChk"
            err.VbStandardFehler(ex)
            ' Any exception, such as an empty package making Rows(0) fail, returns True, so
            ' cmdOk_Click stops before processing.
            Return True
        End Try

    End Function

End Class
