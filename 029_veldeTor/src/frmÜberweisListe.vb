' Builds a printable list of transfers whose UeAktivKz is 0, filtered by bank sort code, account
' range and date range, and passes it to List & Label for printing or for the report designer.
' Load sets default filters and loads the bank directory. Both buttons run GrundVerarbeitung
' first: it checks the inputs through the Prüf methods, queries the transfers, then fills
' ÜbergabeTabelle through BuildTabelle and UeZeilenVerarb. The buttons then use the first MaData
' row to set the mandant variables and bind the table as "Tabelle". The checks report failure
' through the shared FehlerEingetreten flag, and the row count goes into AnzahlSätze.
Imports System.Windows.Forms
Imports hvwDBCon
Imports quariRa

Public Class frmÜberweisListe

    ''' <summary>
    ''' Bank directory, loaded once in Load; rows are looked up by BaBankleitz when the sort code
    ''' field changes and when the filter is checked.
    ''' </summary>
    Private BlzData As DataTable
    ''' <summary>
    ''' Connection on the general database path, used only for the bank directory.
    ''' </summary>
    Private BlzCon As New hvwDBConNET
    Private VonDatum As Date
    Private BisDatum As Date
    Private VonBankKoNr As Decimal
    Private BisBankKoNr As Decimal
    ''' <summary>
    ''' Shared result flag of the Prüf methods; each one first resets it to False, so it only
    ''' reflects the check just run and must be tested after every call.
    ''' </summary>
    Private FehlerEingetreten As Boolean
    ''' <summary>
    ''' Number of transfer rows entered in UeZeilenVerarb; reset at the start of GrundVerarbeitung,
    ''' and zero makes both buttons stop before printing.
    ''' </summary>
    Private AnzahlSätze As Integer
    ''' <summary>
    ''' Mandant data; only its first row is read, to fill the List &amp; Label header variables.
    ''' </summary>
    Private MaData As DataTable
    Private UeData As DataTable
    ''' <summary>
    ''' Connection on the mandant database path, used for the transfer query.
    ''' </summary>
    Private UeCon As New hvwDBConNET
    ''' <summary>
    ''' Rebuilt on every run by BuildTabelle and bound to List &amp; Label under the name "Tabelle".
    ''' </summary>
    Private ÜbergabeTabelle As DataTable


#Region "Überschriebene Dispose-Routine"
    ''' <summary>
    ''' Schließen der Datenbank
    ''' </summary>
    ''' <remarks></remarks>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        ' Also runs on every visibility change, not only when the form is closed.
        BlzCon.schließen()
        UeCon.schließen()
    End Sub
#End Region


#Region "Form laden"

    ''' <summary>
    ''' Form Laden mit Steuerelementen
    ''' Datenbank öffnen
    ''' abfrage aufsetzen
    ''' Verzeichnis aufsetzen
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub frmÜberweisListe_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        ' Module name used by the error reporting in every Catch block of this form.
        err.DllName = "veldeTor"
        Try
            Me.ToolBar.Visible = False
            Me.MenuBar.Visible = False
            ' The designer button is shown only when Info.UserNr is 0.
            Designer.Visible = Info.UserNr = 0

            UeCon.pfad = Info.HvDbPfadMand
            BlzCon.pfad = Info.HvDbPfadAllg

            ' Loaded once here; later lookups filter this table in memory instead of querying
            ' again.
            BlzData = BlzCon.abfrageAusführen("SELECT * FROM AllgBankDaten")

            ' "0" means all banks in both the label logic and the query choice in
            ' GrundVerarbeitung.
            inpBankltz.Text = "0"
            ' Eleven nines matches the eleven-digit account format used in UeZeilenVerarb, so the
            ' default upper bound covers every account number that fits.
            inpBisBankKonr.Text = "99999999999"
            ' The default dates span the first to the last day of the booking year, in dd.MM.yyyy
            ' text.
            inpVonDatum.Text = "01.01." & Info.Buchungsjahr
            inpBisDatum.Text = "31.12." & Info.Buchungsjahr
        Catch ex As Exception
            err.ProgrammName = "frmÜberweisListe, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub
#End Region


#Region "Auswahlhilfe BLZ"
    ''' <summary>
    ''' Auswahlhilfe BLZ aufrufen
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub BLZAuswahlHilfe()
        Try

            Dim Blz As New hvwAuswahlhilfen.frmBankleitzahlen

            Blz.init(Info, False, 0, 0)

            Blz.ShowDialog()

            ' A selection of 0 or less counts as no choice and resets the filter to all banks.
            If Blz.ausgewählteNummer > 0 Then
                inpBankltz.Text = Blz.ausgewählteNummer
            Else
                inpBankltz.Text = "0"
            End If
            Blz.Dispose()

            ' Called directly so the label is refreshed even when the new text equals the old one
            ' and no change event fires.
            inpBankltz_TextChanged(Me, New System.EventArgs())

        Catch ex As Exception
            err.ProgrammName = "frmÜberweisListe, in BLZAuswahlHilfe"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Keydown auf BLZ Feld
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub inpBankltz_KeyDown(sender As Object, e As KeyEventArgs) Handles inpBankltz.KeyDown
        ' AuswahlHilfe aufrufen, wenn F2 gedrückt
        If e.KeyCode = Keys.F2 Then BLZAuswahlHilfe()
    End Sub


    Private Sub inpBankltz_TextChanged(sender As Object, e As EventArgs) Handles inpBankltz.TextChanged
        Try
            If inpBankltz.Text = "" Then
                lblBankltzTxt.Text = ""
            ElseIf inpBankltz.Text = "0" Then
                lblBankltzTxt.Text = "Alle Banken"
                lblBankltzTxt.ForeColor = Color.Black
            Else
                Dim BlzNr As Long
                ' NumberStyles.None accepts only plain digits, so only a digit string reaches the
                ' Select filter; input such as "-5" or "12 3" gives an empty array and the "not
                ' found" text.
                Dim Rows = If(Long.TryParse(inpBankltz.Text, Globalization.NumberStyles.None, Nothing, BlzNr), BlzData.Select("BaBankleitz = " & inpBankltz.Text), New DataRow() {})
                If Rows.Count = 0 Then
                    lblBankltzTxt.Text = "Bank nicht gefunden!"
                    lblBankltzTxt.ForeColor = Color.Red
                Else
                    ' Only the first matching directory row supplies the short name.
                    lblBankltzTxt.Text = Rows(0)("BaKurzBezeich")
                    lblBankltzTxt.ForeColor = Color.Black
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "frmÜberweisListe, in inpBankltz_Textchanged"
            err.VbStandardFehler(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' DruckStarten button click ereignis
    ''' Daten suchen, in Tabelle laden
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DruckStarten_Click(sender As Object, e As EventArgs) Handles DruckStarten.Click

        'neue listen version ? dann hier raus.
        If funktionen.ClientUpdateIstAlt(Info.ProgrammVersionClient, Info.ProgrammVersionServer, Info.DBVersion, Info.HvDbPfadTemplate & "\Templates\ÜberweisListe.lst", False) Then Exit Sub

        ' Guards against a second run while the DoEvents calls below let the user click again;
        ' Finally clears the flag on every exit path.
        If inDruckVerarbeitung Then Exit Sub
        Try
            inDruckVerarbeitung = True
            GrundVerarbeitung()
            ' Some early exits in GrundVerarbeitung (von above bis, no rows found) leave
            ' FehlerEingetreten False, but AnzahlSätze is still 0 then, so this test stops them
            ' too.
            If AnzahlSätze = 0 Or FehlerEingetreten Then Exit Sub


            Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0)("MandName"))
            Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0)("MandName2"))
            Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0)("MandName3"))
            Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0)("MandAnschrift"))
            Dim Nation As String = ""
            ' A nation code becomes a prefix with a hyphen; for example, "D", "12345" and "Town"
            ' give "D-12345 Town", and without a code only "12345 Town".
            If IsDBNull(MaData.Rows(0)("MandNation")) OrElse MaData.Rows(0)("MandNation") = "" Then
                Nation = ""
            Else
                Nation = MaData.Rows(0)("MandNation") & "-"
            End If
            Info.ListLabel.Variables.Add("MandantZusatzAnschrift", Nation & MaData.Rows(0)("MandPlz") & " " & MaData.Rows(0)("MandOrt"))

            ' The name "Tabelle" matches the name given to the DataTable in BuildTabelle.
            Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\ÜberweisListe.lst"

            Info.ListLabel.AutoShowSelectFile = False
            System.Windows.Forms.Application.DoEvents()

            Info.ListLabel.AutoDestination = combit.ListLabel24.LlPrintMode.Normal

            lblProgress.Text = "Druckerauswahl..."
            Info.ListLabel.AutoShowPrintOptions = False
            progBar.PerformStep()
            System.Windows.Forms.Application.DoEvents()
            lblProgress.Text = "Starte Druckvorgang..."

            ' The actual output goes through hvwPrintDialog, after List & Label has been set up
            ' with the variables, the data binding and the project file.
            hvwPrinter = New quariRa.hvwPrintDialog
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            hvwPrinter.ShowDialog()

            progBar.PerformStep()
            ' Reports the count of rows entered in UeZeilenVerarb, which can include a row whose
            ' fields later failed to copy.
            lblProgress.Text = "Verarbeitung beendet.    Insgesamt verarbeitete Überweisungen: " & AnzahlSätze
            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception
            err.ProgrammName = "frmÜberweisListe, in Druckstarten"
            err.VbStandardFehler(ex)
        Finally
            inDruckVerarbeitung = False
        End Try
    End Sub

    ''' <summary>
    ''' designer button, Tabelle laden, in desing starten
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub Designer_Click(sender As Object, e As EventArgs) Handles Designer.Click
        Try
            GrundVerarbeitung()
            ' Same early stop as for printing, but this handler has no re-entry guard.
            If AnzahlSätze = 0 Or FehlerEingetreten Then Exit Sub

            Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0)("MandName"))
            Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0)("MandName2"))
            Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0)("MandName3"))
            Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0)("MandAnschrift"))
            Dim Nation As String = ""
            If IsDBNull(MaData.Rows(0)("MandNation")) OrElse MaData.Rows(0)("MandNation") = "" Then
                Nation = ""
            Else
                Nation = MaData.Rows(0)("MandNation") & "-"
            End If
            Info.ListLabel.Variables.Add("MandantZusatzAnschrift", Nation & MaData.Rows(0)("MandPlz") & " " & MaData.Rows(0)("MandOrt"))

            Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\ÜberweisListe.lst"
            Info.ListLabel.AutoShowSelectFile = combit.ListLabel24.LlProject.List Or combit.ListLabel24.LlProject.FileAlsoNew
            Try
                ' Any exception other than ObjectDisposedException goes on to the outer Catch.
                Info.ListLabel.Design()
            Catch ex As System.ObjectDisposedException '>>dann wurde mann vorher abgebrochen, ok.
            End Try

            lblProgress.Text = "Verarbeitung beendet.    Insgesamt verarbeitete Überweisungen: " & AnzahlSätze
            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception
            err.ProgrammName = "frmÜberweisListe, in Designer"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Checks the inputs in a fixed order (sort code, account range, dates), stopping at the first
    ''' failure. It then loads the mandant data and the transfers and builds the list table.
    ''' </summary>
    Private Sub GrundVerarbeitung()
        Try
            ' Reset first, so every early exit below leaves 0 and the callers skip printing.
            AnzahlSätze = 0

            BankLeitzPrüfung()
            If FehlerEingetreten Then Exit Sub

            'Bankkonten
            VonBankKoNr = 0
            ' A non-numeric lower bound becomes 0, and the normalized value is written back into
            ' the field.
            If IsNumeric(inpVonBankKonr.Text) Then
                VonBankKoNr = inpVonBankKonr.Text
            End If
            inpVonBankKonr.Text = VonBankKoNr

            BisBankKonrPrüf()
            If FehlerEingetreten Then Exit Sub
            ' CDec is reached only after BisBankKonrPrüf has found a numeric, non-zero value.
            BisBankKoNr = CDec(inpBisBankKonr.Text)

            If VonBankKoNr > BisBankKoNr Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", """von Bank-Kontonr"" darf nicht größer ""bis Bank-Kontonr"" sein", ToolTipIcon.Error)
                inpVonBankKonr.Focus()
                Exit Sub
            End If

            'Datum    
            VonDatumPrüf()
            If FehlerEingetreten Then Exit Sub

            ' Fallback for a lower bound of 0, which VonDatumPrüf lets through as "all".
            VonDatum = CDate("01.01.1900")
            If IsDate(inpVonDatum.Text) Then
                VonDatum = CDate(inpVonDatum.Text)
            End If

            BisDatumPrüf()
            If FehlerEingetreten Then Exit Sub

            ' Fallback for "0", which BisDatumPrüf accepts without a date.
            BisDatum = CDate("31.12.2099")
            If IsDate(inpBisDatum.Text) Then
                BisDatum = CDate(inpBisDatum.Text)

            End If

            ' Writes back the resolved date, for example after BisDatumPrüf replaced "9999".
            inpBisDatum.Text = BisDatum

            If VonDatum > BisDatum Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", """von TT.MM.JJ"" darf nicht größer ""bis TT.MM.JJ"" sein", ToolTipIcon.Error)
                inpVonDatum.Focus()
                Exit Sub
            End If


            MaData = funktionen.MandSelect(Info)

            ' This compares as a number; BankLeitzPrüfung has already made sure the text is
            ' numeric. Zero leaves out the sort code condition.
            If inpBankltz.Text = 0 Then
                ' The sort order by account, object, date and number becomes the row order of the
                ' printed list.
                UeData = UeCon.abfrageAusführen("SELECT * FROM Überweisungen " & _
                                                " WHERE UeAktivKz = 0 " & _
                                                    "AND UeZpflBankkonr BETWEEN " & VonBankKoNr & " AND " & BisBankKoNr & " " & _
                                                    "AND UeDatum BETWEEN datevalue('" & VonDatum & "') AND datevalue('" & BisDatum & "')" & _
                                                " ORDER BY UeZpflBankkonr, UeObnr, UeDatum, UeNr")
            Else
                UeData = UeCon.abfrageAusführen("SELECT * FROM Überweisungen " & _
                                                " WHERE UeAktivKz = 0 " & _
                                                    "AND UeZpflBankltz = " & inpBankltz.Text & " " & _
                                                    "AND UeZpflBankkonr BETWEEN " & VonBankKoNr & " AND " & BisBankKoNr & " " & _
                                                    "AND UeDatum BETWEEN datevalue('" & VonDatum & "') AND datevalue('" & BisDatum & "')" & _
                                                " ORDER BY UeZpflBankkonr, UeObnr, UeDatum, UeNr")
            End If

            With UeData.Rows
                ' With no rows, AnzahlSätze stays 0, so the calling button stops after this
                ' warning.
                If .Count = 0 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Warnung", "Keine Überweisungen unter dieser Auswahl gefunden.", ToolTipIcon.Warning)
                    inpBankltz.Focus()
                    Exit Sub
                End If
            End With


            BuildTabelle()
            ' Zero here means the loop entered UeZeilenVerarb for none of the rows.
            If AnzahlSätze = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Hinweis", "Keine Objekte mit dieser Auswahl-Bankleitzahl  gefunden", ToolTipIcon.Info)

            End If

        Catch ex As Exception
            err.ProgrammName = "frmÜberweisListe, in GrundVerarbeitung"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Creates a new table with untyped columns, so every value is stored as a string. Then it
    ''' calls UeZeilenVerarb once per transfer row, stepping the progress bar each time.
    ''' </summary>
    Private Sub BuildTabelle()
        Try
            ÜbergabeTabelle = New DataTable("Tabelle")
            ÜbergabeTabelle.Columns.Add("BLZ")
            ÜbergabeTabelle.Columns.Add("KontoNr")
            ÜbergabeTabelle.Columns.Add("Datum")
            ÜbergabeTabelle.Columns.Add("Betrag")
            ÜbergabeTabelle.Columns.Add("Skto")
            ÜbergabeTabelle.Columns.Add("Netto")
            ÜbergabeTabelle.Columns.Add("EmpfKoBez")
            ÜbergabeTabelle.Columns.Add("Text")
            ÜbergabeTabelle.Columns.Add("ObjNr")
            ÜbergabeTabelle.Columns.Add("UebNr")

            progBar.Value = 0
            ' One bar step per row; the two further steps in DruckStarten_Click stop at this
            ' maximum.
            progBar.Maximum = UeData.Rows.Count

            For Each MitgliedRow As DataRow In UeData.Rows
                ' Errors are caught per row inside UeZeilenVerarb, so one bad row doesn't stop the
                ' loop.
                UeZeilenVerarb(MitgliedRow)
                progBar.PerformStep()
                System.Windows.Forms.Application.DoEvents()
            Next

        Catch ex As Exception
            err.ProgrammName = "frmÜberweisListe, in BuildTabelle"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Copies one transfer row into a new ÜbergabeTabelle row, formatting the numbers and computing
    ''' the net amount after the discount.
    ''' </summary>
    Private Sub UeZeilenVerarb(ByVal UeRow As DataRow)
        Dim NeueZeile As DataRow


        Try
            System.Windows.Forms.Application.DoEvents()

            NeueZeile = ÜbergabeTabelle.NewRow

            With UeRow
                ' The count goes up before the fields are copied, so a row that fails below is
                ' still counted but is not added to the table.
                AnzahlSätze += 1
                lblProgress.Text = "Verarbeite Überweisung: " & .Item("UeNr") & "    Insgesamt: " & AnzahlSätze
                System.Windows.Forms.Application.DoEvents()

                NeueZeile("BLZ") = .Item("UeZpflBankltz")
                ' Pads to eleven digits; for example, 12345 becomes "00000012345".
                NeueZeile("KontoNr") = Format(.Item("UeZpflbankkonr"), "00000000000")
                NeueZeile("Datum") = Format(.Item("UeDatum"), "dd.MM.yy")
                NeueZeile("Betrag") = .Item("UeBetrag")
                ' The discount percentage is shown with two decimals; for example, 2.5 becomes
                ' "2.50".
                NeueZeile("Skto") = Format(.Item("UeSktoProz"), "#,##0.00")
                ' The discount is rounded to two places through the "0.00" text; for example,
                ' amount 200 at 2.5 percent gives 5.00 and a net of 195.00.
                Dim Skto As Decimal = Format((.Item("UeBetrag") * .Item("UeSktoProz")) / 100, "0.00")
                Dim Netto As Decimal = .Item("UeBetrag") - Skto
                NeueZeile("Netto") = Netto
                NeueZeile("EmpfKoBez") = .Item("UeEmpfBankkonrBez")
                NeueZeile("Text") = .Item("UeKurztext")

                ' Pads the object number to five digits; for example, 42 becomes "00042".
                NeueZeile("ObjNr") = Format(.Item("UeObnr"), "00000")
                NeueZeile("UebNr") = .Item("UeNr")
            End With

            ÜbergabeTabelle.Rows.Add(NeueZeile)

        Catch ex As Exception
            err.ProgrammName = "frmÜberweisListe, in UeZeilenVerarbeitung"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Rejects a non-numeric sort code. Zero passes as "all banks"; any other value must exist in
    ''' BlzData.
    ''' </summary>
    Private Sub BankLeitzPrüfung()
        FehlerEingetreten = False
        If Not IsNumeric(inpBankltz.Text) Then
            FehlerEingetreten = True
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Bankleitzahl muss eine Zahl sein.", ToolTipIcon.Error)
            inpBankltz.Focus()
            Exit Sub
        End If
        ' No directory lookup for 0, because GrundVerarbeitung then drops the sort code condition.
        If inpBankltz.Text = 0 Then Exit Sub
        Dim Rows = BlzData.Select("BaBankleitz = " & inpBankltz.Text)
        If Rows.Count = 0 Then
            FehlerEingetreten = True
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Bankleitzahl im Bankleitzahlenverzeichnis nicht enthalten.", ToolTipIcon.Error)
            inpBankltz.Focus()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' The upper account bound must be numeric and non-zero; the lower bound is normalized
    ''' separately in GrundVerarbeitung.
    ''' </summary>
    Private Sub BisBankKonrPrüf()
        FehlerEingetreten = False
        If Not IsNumeric(inpBisBankKonr.Text) OrElse inpBisBankKonr.Text = 0 Then
            FehlerEingetreten = True
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", """bis Bank-Kontonr"" Null ist ungültig", ToolTipIcon.Error)
            inpBisBankKonr.Focus()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' A value of 0 skips the check; any other text must be a date.
    ''' </summary>
    Private Sub VonDatumPrüf()
        FehlerEingetreten = False
        If inpVonDatum.Text = 0 Then Exit Sub 'then Null oder Leerfeld = alle

        If Not IsDate(inpVonDatum.Text) And Not inpVonDatum.Text = 0 Then
            FehlerEingetreten = True
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "das Datum ""von TT.MM.JJ"" ist ungültig" & Chr(13) & Chr(10) & _
                                              "bitte ein gültiges Datum im Format TT.MM.JJ oder TT.MM.JJJJ (oder Null) eingeben.", ToolTipIcon.Error)
            inpVonDatum.Focus()
            Exit Sub
        End If
    End Sub

    Private Sub BisDatumPrüf()
        FehlerEingetreten = False
        ' Nine-digit shortcuts of lengths four to six stand for the latest allowed date and are
        ' replaced by 31.12.2099 before validation.
        If inpBisDatum.Text = "9999" Or _
           inpBisDatum.Text = "99999" Or _
           inpBisDatum.Text = "999999" Then inpBisDatum.Text = DateValue("31.12.2099")


        ' "0" passes without being a date, and GrundVerarbeitung then uses 31.12.2099.
        If Not IsDate(inpBisDatum.Text) AndAlso inpBisDatum.Text <> "0" Then
            FehlerEingetreten = True
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "das Datum ""bis TT.MM.JJ"" ist ungültig" & Chr(13) & Chr(10) & _
                                              "bitte ein gültiges Datum im Format TT.MM.JJ oder TT.MM.JJJJ eingeben.", ToolTipIcon.Error)

            inpBisDatum.Focus()
            Exit Sub
        End If
    End Sub

End Class
