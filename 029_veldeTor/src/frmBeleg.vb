' Prints transfer vouchers with List & Label for one batch of active transfers, chosen by its
' UeDurchfMerkmal value. Load reads the two bank name tables and fills the combo box with the
' distinct active batch values. The print and designer buttons both run GrundVerarbeitung, which
' re-queries the chosen batch into UeData, asks for confirmation and has BelegdruckVerarb turn
' each transfer row into one row of ÜbergabeTabelle. That table is then bound to Info.ListLabel
' and handed to the print dialog or to the designer, while inDruckVerarbeitung keeps a second run
' from starting during an active one.
Imports combit.ListLabel24

Public Class frmBeleg
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Holds one row per active batch value after Load; UeSelect later replaces it with the full
    ''' transfer rows of the chosen batch.
    ''' </summary>
    Dim UeData As System.Data.DataTable
    Dim UeCon As New hvwDBCon.hvwDBConNET

    Dim BaData As System.Data.DataTable
    Dim BaCon As New hvwDBCon.hvwDBConNET

    Dim BkData As System.Data.DataTable
    Dim BkCon As New hvwDBCon.hvwDBConNET

    ''' <summary>
    ''' UeSelect sets this to the batch size for the confirmation text, then it is reset and counted
    ''' up once per processed row.
    ''' </summary>
    Dim AnzGedruckteBelege As Long

    Dim AuswahlDurchfMerkmal As String

    ''' <summary>
    ''' Incremented after each transfer, so the rows of ÜbergabeTabelle get the values 0, 1, 2, ...
    ''' in UeData order.
    ''' </summary>
    Dim GrpID As Long

    ''' <summary>
    ''' Reset to Nothing at the start of every run, so callers can test it to see whether
    ''' BuildTabelle was reached.
    ''' </summary>
    Private ÜbergabeTabelle As System.Data.DataTable

    ''' <summary>
    ''' Handles visibility changes as well as closing, so the connections are closed whenever the
    ''' form is hidden, not only when it closes.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles MyBase.VisibleChanged, MyBase.FormClosed
        'aufgerufen in Me.closed und .VisibleChanged
        BkCon.schließen()
        BaCon.schließen()
        UeCon.schließen()
    End Sub

    Private Sub frmBeleg_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Set before the Try so that any error report from this form carries this name.
        err.DllName = "veldeTor"
        Try
            MenuBar.Visible = False
            ToolBar.Visible = False

            ' Only user number 0 gets the designer button.
            If Info.UserNr = 0 Then
                Designer.Visible = True
            Else
                Designer.Visible = False
            End If

            ' Bank names come from the general database, while ÜberwBankdaten and the transfers
            ' come from the client database.
            BaCon.pfad = Info.HvDbPfadAllg
            BaData = BaCon.abfrageAusführen("SELECT *  FROM AllgBankDaten")

            BkCon.pfad = Info.HvDbPfadMand
            BkData = BkCon.abfrageAusführen("SELECT *  FROM ÜberwBankdaten")

            UeCon.pfad = Info.HvDbPfadMand
            ' With the WHERE clause, SUM(UeAktivKz) only counts the rows per batch, and only the
            ' batch values are used; DESC puts the highest value first.
            UeData = UeCon.abfrageAusführen(" SELECT UeDurchfMerkmal, SUM(UeAktivKz) AS Eins FROM Überweisungen WHERE UeAktivKz = 1 GROUP BY UeDurchfMerkmal ORDER BY UeDurchfMerkmal DESC ")


            If UeData.Rows.Count > 0 Then
                For Each ZeileI As System.Data.DataRow In UeData.Rows
                    With ZeileI
                        cmbDurchfMerkmale.Items.Add(.Item("UeDurchfMerkmal"))
                    End With
                Next
                ' Preselects the first entry, which is the highest batch value.
                cmbDurchfMerkmale.SelectedIndex = 0
                lblKeineSätze.Visible = False
                DruckStarten.Enabled = True
                cmbDurchfMerkmale.Enabled = True
            Else
                ' With no active transfers, printing and batch selection are disabled.
                lblKeineSätze.Visible = True
                DruckStarten.Enabled = False
                cmbDurchfMerkmale.Enabled = False
            End If

        Catch ex As Exception
            err.ProgrammName = "frmBeleg, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub GrundVerarbeitung()
        Try
            AnzGedruckteBelege = 0
            ÜbergabeTabelle = Nothing
            ' The combo box holds the raw values from the Load query, read here by the selected
            ' index.
            AuswahlDurchfMerkmal = cmbDurchfMerkmale.Items.Item(cmbDurchfMerkmale.SelectedIndex)
            UeSelect()
            With UeData
                If .Rows.Count = 0 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurden keine Belege in diesem Paket zum Drucken gefunden.", ToolTipIcon.Error)
                    Exit Sub
                Else
                    If MsgBox("Bitte bestätigen Sie, daß vom Überweisungspaket:  " & AuswahlDurchfMerkmal & "  Belege gedruckt werden sollen." & vbCrLf & vbCrLf & AnzGedruckteBelege & " Belege würden gedruckt werden.", MsgBoxStyle.OkCancel, "Bestätigung:") = MsgBoxResult.Cancel Then
                        Exit Sub
                    End If
                End If
            End With

            ' Reset because BelegdruckVerarb adds one per row, so the final message reports the
            ' rows actually processed.
            AnzGedruckteBelege = 0

            BuildTabelle()

            ' Nothing here means BuildTabelle hit an error.
            If ÜbergabeTabelle Is Nothing Then Exit Sub

            progBar.Value = 0
            ' One progress step per transfer row.
            progBar.Maximum = UeData.Rows.Count
            GrpID = 0

            For Each ZeileI As System.Data.DataRow In UeData.Rows
                BelegdruckVerarb(ZeileI)
                GrpID += 1
            Next

            ' Errors in BelegdruckVerarb are caught per row, so a bad row is skipped; an empty
            ' table means no row succeeded.
            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurden keine Objekte zum Drucken gefunden.", ToolTipIcon.Error)
            End If


        Catch ex As Exception
            err.ProgrammName = "frmBeleg, in GrundVerarbeitung"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub UeSelect()
        Try
            ' Single quotes are doubled so the batch value stays inside the SQL string literal,
            ' e.g. O'Neil becomes 'O''Neil'.
            UeData = UeCon.abfrageAusführen("SELECT * FROM Überweisungen  WHERE UeAktivKz = 1 AND UeDurchfMerkmal = '" & Replace(AuswahlDurchfMerkmal, "'", "''") & "'")
            AnzGedruckteBelege = UeData.Rows.Count
        Catch ex As Exception
            err.ProgrammName = "frmBeleg, in UeSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Columns are added without a type, so each one holds strings; the table name "Tabelle" is the
    ''' name later passed to SetDataBinding.
    ''' </summary>
    Private Sub BuildTabelle()
        Try
            'Tabelle der zu druckenden Sätze aufbauen
            'Tabelle aufbauen:

            ÜbergabeTabelle = New System.Data.DataTable("Tabelle")
            ÜbergabeTabelle.Columns.Add("Datum")
            ÜbergabeTabelle.Columns.Add("BankBezeich")
            ÜbergabeTabelle.Columns.Add("BLZ")
            ÜbergabeTabelle.Columns.Add("EmpfKoNr")
            ÜbergabeTabelle.Columns.Add("EmpfBlz")
            ÜbergabeTabelle.Columns.Add("EmpfName")
            ÜbergabeTabelle.Columns.Add("ZahlText")
            ÜbergabeTabelle.Columns.Add("ObjNr")
            ÜbergabeTabelle.Columns.Add("Betrag")
            ÜbergabeTabelle.Columns.Add("ZpflKoNr")
            ÜbergabeTabelle.Columns.Add("ZpflBlz")
            ÜbergabeTabelle.Columns.Add("ZpflName")
            ÜbergabeTabelle.Columns.Add("GrpID")

        Catch ex As Exception
            err.ProgrammName = "frmBeleg, in BuildTabelle"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub BelegdruckVerarb(ByVal UeRow As System.Data.DataRow)
        Dim neueZeile As System.Data.DataRow
        Dim BaZeilen() As System.Data.DataRow
        Dim BkZeilen() As System.Data.DataRow
        Dim Betrag As Decimal

        Try
            'die einzelnen Datensätze werden durchgegangen um ein Array für die Empfängerblöcke zu erstellen
            With UeRow
                lblProgress.Text = "laufende ÜberweisungsNr: " & .Item("UeNr")
                progBar.PerformStep()
                AnzGedruckteBelege += 1
                ' Lets the label and progress bar repaint inside the loop; clicks handled
                ' meanwhile meet the inDruckVerarbeitung check.
                Application.DoEvents()

                'Neue Zeile anhängen
                neueZeile = ÜbergabeTabelle.NewRow()

                '/*** Daten aus Tabelle Überweisungen  (Zahlungspflichtiger) ****/'
                neueZeile("Datum") = .Item("UeDatum")

                '/*** Daten aus Tabelle AllgBankDaten  ****/'
                '/*** Zahlungspflichtiger   ****/'
                BaZeilen = BaData.Select("BaBankleitz = " & .Item("UeZpflBankltz"))
                ' The filter compares the bank code unquoted; when no bank matches, "???" is
                ' printed instead of failing.
                If BaZeilen.Count() = 0 Then
                    neueZeile("BankBezeich") = "???"
                Else
                    neueZeile("BankBezeich") = BaZeilen(0).Item("BaBezeich")
                End If

                ' The account numbers that follow are left-padded to 11 digits, e.g. 12345 becomes
                ' 00000012345.
                neueZeile("BLZ") = .Item("UeZpflBankltz")

                '/*** Daten aus Tabelle Überweisungen   (Empfänger)  ****/'
                neueZeile("EmpfKoNr") = Format(.Item("UeEmpfBankkonr"), "00000000000")
                neueZeile("EmpfBlz") = .Item("UeEmpfBankltz")
                neueZeile("EmpfName") = .Item("UeEmpfBankkonrBez")
                neueZeile("ZahlText") = .Item("UeKurztext")
                ' Object numbers are padded to 5 digits, e.g. 42 becomes 00042.
                neueZeile("ObjNr") = Format(.Item("UeObnr"), "00000")

                '/*** Betrag minus Skonto ****/'
                Betrag = .Item("UeBetrag") - Format((.Item("UeBetrag") * .Item("UeSktoProz")) / 100, "#,##0.00")
                neueZeile("Betrag") = Betrag

                '/*** Daten aus Tabelle ÜberwBankdaten  (Zahlungspflichtiger)  ****/'
                neueZeile("ZpflKoNr") = Format(.Item("UeZpflbankkonr"), "00000000000")
                neueZeile("ZpflBlz") = .Item("UeZpflBankltz")

                ' The payer's name is looked up in ÜberwBankdaten by account number, with "???"
                ' when none is found.
                BkZeilen = BkData.Select("BkNr = " & .Item("UeZpflbankkonr"))
                If BkZeilen.Count() = 0 Then
                    neueZeile("ZpflName") = "???"
                Else
                    neueZeile("ZpflName") = BkZeilen(0).Item("BkBezeich")
                End If
                neueZeile("GrpID") = GrpID


                'neue Zeile in die Datentabelle einhängen
                ÜbergabeTabelle.Rows.Add(neueZeile)
            End With

        Catch ex As Exception
            err.ProgrammName = "frmBeleg, in BelegdruckVerarb"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub DruckStarten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DruckStarten.Click
        ' List & Label starten oder GrundversionUpdate
        If funktionen.ClientUpdateIstAlt(Info.ProgrammVersionClient, Info.ProgrammVersionServer, Info.DBVersion, Info.HvDbPfadTemplate & "\Templates\ÜberweisBelege.lst", False) Then
            Exit Sub
        End If
        ' Blocks a second run while one is active, including clicks handled through DoEvents.
        If inDruckVerarbeitung Then Exit Sub
        Try
            inDruckVerarbeitung = True

            GrundVerarbeitung()

            ' Exiting here still runs the Finally block, so the flag is cleared.
            If ÜbergabeTabelle Is Nothing OrElse ÜbergabeTabelle.Rows.Count = 0 Then
                Exit Sub
            End If

            ' "Tabelle" matches the DataTable name given in BuildTabelle.
            Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\ÜberweisBelege.lst"
            Me.Info.ListLabel.AutoShowSelectFile = False
            Application.DoEvents()

            Info.ListLabel.AutoDestination = LlPrintMode.Normal
            lblProgress.Text = "Druckerauswahl..."

            ' List & Label's own file and print option dialogs are turned off; the printer is
            ' chosen through hvwPrintDialog below.
            Me.Info.ListLabel.AutoShowPrintOptions = False
            progBar.PerformStep()
            Application.DoEvents()

            lblProgress.Text = "Starte Druckvorgang..."
            hvwPrinter = New quariRa.hvwPrintDialog
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            hvwPrinter.ShowDialog()

            progBar.PerformStep()
            ' The count reported is the number of transfer rows processed by BelegdruckVerarb.
            lblProgress.Text = "Verarbeitung beendet.    Verarbeitete Belege: " & AnzGedruckteBelege
            Application.DoEvents()


        Catch ex As Exception
            err.ProgrammName = "frmÜberweisListe, in Druckstarten"
            err.VbStandardFehler(ex)
        Finally
            inDruckVerarbeitung = False
        End Try

    End Sub

    Private Sub Designer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Designer.Click
        If inDruckVerarbeitung Then Exit Sub
        Try
            inDruckVerarbeitung = True
            GrundVerarbeitung()

            If ÜbergabeTabelle Is Nothing OrElse ÜbergabeTabelle.Rows.Count = 0 Then
                Exit Sub
            End If

            Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\ÜberweisBelege.lst"
            Info.ListLabel.AutoShowSelectFile = LlProject.List Or LlProject.FileAlsoNew
            ' An ObjectDisposedException from Design is swallowed here; any other error goes to
            ' the outer handler.
            Try
                Info.ListLabel.Design()
            Catch ex As ObjectDisposedException
            End Try

            lblProgress.Text = "Verarbeitung beendet.    Verarbeitete Belege: " & AnzGedruckteBelege
            Application.DoEvents()

        Catch ex As Exception
            err.ProgrammName = "frmÜberweisListe, in Designer"
            err.VbStandardFehler(ex)
        Finally
            ' Cleared on every path, including the early exit above.
            inDruckVerarbeitung = False
        End Try
    End Sub

End Class
