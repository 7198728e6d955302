' Lets the user choose a billing kind and a year, loads matching billing result rows through
' AbrAuswahl, and copies them into a flat DataTable that List & Label either opens in its designer
' or prints. Both click handlers run the same steps: build the filter, fetch AbrData, call
' BuildTabelle (which calls TabelleFüllen), register report variables, bind ÜbergabeTabelle under
' the name "Tabelle", then pick the project file. The selected index of cmbAuswahlBkArt drives the
' AbrArt filter, the extra columns, the template and AbrAuswahl's selection mode. The
' inDruckVerarbeitung flag keeps a second start from running while printing.
Imports System.Windows.Forms
Imports hvwDatenbank
Imports System.Drawing.Printing
Imports combit.ListLabel24

Imports quariRa
Imports System.Data
Imports System.ComponentModel
Imports GlobaleProperties


Public Class frmBkAbrErgDruck
    Inherits quariRa.hvwStandardForm

    Private ÜbergabeTabelle As DataTable
    Private AbrData As DataTable
    ''' <summary>
    ''' Overridden with an empty body, so hiding or closing the form runs no closing logic here and
    ''' does not call the base implementation.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles MyBase.VisibleChanged, MyBase.FormClosed

    End Sub

    Private Sub frmBkAbrErgDruck_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        err.DllName = "hvwÖNORM"
        Try
            MenuBar.Visible = False
            ToolBar.Visible = False
            ' Setting index 0 raises SelectedIndexChanged when the index actually changes, so
            ' AuswahlArt is set to Objekt before the first query.
            cmbAuswahlBkArt.SelectedIndex = 0
            If Info.UserNr <> 0 Then Designer.Visible = False
            ' AbrAuswahl must be initialised here, because both click handlers call its getTable.
            AbrAuswahl.init(Info)



        Catch ex As Exception
            err.ProgrammName = "frmBkAbrErgDruck, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new table on every click, replacing the previous one. Columns added with only a
    ''' name are String columns, so amounts and dates are stored as text.
    ''' </summary>
    Private Sub BuildTabelle()
        Try

            ÜbergabeTabelle = New DataTable("Tabelle")
            ÜbergabeTabelle.Columns.Add("ObjNr")
            ÜbergabeTabelle.Columns.Add("Von")
            ÜbergabeTabelle.Columns.Add("Bis")
            ÜbergabeTabelle.Columns.Add("Durchf")
            ÜbergabeTabelle.Columns.Add("Block")
            ÜbergabeTabelle.Columns.Add("Betrag")

            ' Only index 1 gets these four columns, and index 1 is also the only case that uses
            ' the Einzel template.
            If (cmbAuswahlBkArt.SelectedIndex = 1) Then
                ÜbergabeTabelle.Columns.Add("BeNr")
                ÜbergabeTabelle.Columns.Add("Mwst")
                ÜbergabeTabelle.Columns.Add("Netto")
                ÜbergabeTabelle.Columns.Add("MwstBetrag")
            End If
            TabelleFüllen()
        Catch ex As Exception
            err.ProgrammName = "frmBkAbrErgDruck, in BuildTabelle"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Needs AbrData to be set first. If any row fails, the catch empties the table, so the caller
    ''' sees zero rows and shows the "no records" balloon after the error message.
    ''' </summary>
    Private Sub TabelleFüllen()
        Dim zähler As Integer
        Dim Zeile As System.Data.DataRow

        Try
            zähler = 0

            '   Steuerelemente zurücksetzen
            progBar.Maximum = AbrData.Rows.Count
            progBar.Value = 0

            '   nun Datensätze holen
            For Each DbRow As System.Data.DataRow In AbrData.Rows
                Dim ObjNr As Integer = CInt(DbRow("AbrObjNr"))
                ' The property store is created lazily the first time it is found empty. The
                ' second check is kept because creating it can still leave the list as Nothing.
                If HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then
                    HvwProperties.EinmaligErzeugen(, Info)
                End If

                ' Gesperrte Objekte überspringen
                If HvwProperties.hvwProperties.GesperrteObjekte IsNot Nothing Then
                    If HvwProperties.hvwProperties.GesperrteObjekte.Contains(ObjNr) Then
                        Continue For
                    End If
                End If



                ' Counts only rows that are actually copied, not locked objects that are skipped.
                zähler += 1
                lblProgress.Text = "Verarbeite Datensätze... " & CStr(zähler)
                ' Lets the label repaint during the loop. Other clicks can also run during this
                ' call.
                System.Windows.Forms.Application.DoEvents()

                Zeile = ÜbergabeTabelle.NewRow()
                With Zeile
                    ' Object number 42 becomes "00042". The dates are turned into text as
                    ' day.month.year.
                    .Item("ObjNr") = Format(DbRow("AbrObjNr"), "00000")
                    .Item("Von") = Format(DbRow("AbrVonDatum"), "dd.MM.yyyy")
                    .Item("Bis") = Format(DbRow("AbrBisDatum"), "dd.MM.yyyy")
                    .Item("Durchf") = Format(DbRow("AbrDurchfDatum"), "dd.MM.yyyy")
                    .Item("Block") = DbRow("AbrPos")
                    .Item("Betrag") = DbRow("AbrErgBetrag")
                    ' This must test the columns BuildTabelle added. Otherwise the row writes to
                    ' columns that were never added, and the assignment throws.
                    If ÜbergabeTabelle.Columns.Contains("BeNr") Then
                        ' Example: AbrErgBetrag 200 and AbrMwstProz 20 give Mwst "20%", Netto 200,
                        ' MwstBetrag 200/100*20 = 40, and Betrag 240, which overwrites the net
                        ' amount set above.
                        .Item("BeNr") = Format(DbRow("AbrHeBeNr"), "0000")
                        .Item("Mwst") = Format(DbRow("AbrMwstProz"), "00") & "%"
                        .Item("Netto") = DbRow("AbrErgBetrag")
                        .Item("MwstBetrag") = (DbRow("AbrErgBetrag") / 100) * DbRow("AbrMwstProz")
                        .Item("Betrag") = (DbRow("AbrErgBetrag") / 100) * DbRow("AbrMwstProz") + DbRow("AbrErgBetrag")
                    End If

                End With
                ÜbergabeTabelle.Rows.Add(Zeile)


                progBar.PerformStep()

            Next
        Catch ex As Exception
            err.ProgrammName = "frmBkAbrErgDruck, in Tabellefüllen"
            err.VbStandardFehler(ex)
            ÜbergabeTabelle.Rows.Clear()
        End Try

    End Sub


    ''' <summary>
    ''' Runs the same query and binding as cmdStart_Click but ends in the List &amp; Label designer
    ''' instead of printing. It does nothing while a print is running.
    ''' </summary>
    Private Sub Designer_Click(sender As Object, e As EventArgs) Handles Designer.Click
        Dim AbrArt As Integer
        If inDruckVerarbeitung Then Exit Sub
        Try
            Dim BuchJahr As Integer

            ' A non-numeric year is replaced by the default booking year, shown back in the box,
            ' and then converted to Integer.
            If Not IsNumeric(inpBuchJahr.Text) Then inpBuchJahr.Text = Info.Buchungsjahr

            BuchJahr = inpBuchJahr.Text
            ' Any index other than 0 to 2 leaves AbrArt at its default of 0.
            Select Case cmbAuswahlBkArt.SelectedIndex
                Case 0
                    AbrArt = 17
                Case 1
                    AbrArt = 15
                Case 2
                    AbrArt = 14
            End Select
            ' The year and kind are joined straight into the filter text. AbrJournalNr = 0 is
            ' always added.
            AbrAuswahl.ZusatzParameter = " AND AbrJahr = " & BuchJahr & " AND AbrArt = " & AbrArt &
                                                 " AND AbrJournalNr = 0"
            ' Rows are copied in this order, so the report receives them grouped by object, then
            ' by the BeNr, position and tax rate.
            AbrAuswahl.OrderParamter = " ORDER BY AbrObjNr, AbrHeBeNr, AbrPos, AbrMwstProz"
            AbrData = AbrAuswahl.getTable(Nothing, Nothing, Nothing)

            ' A Nothing result ends the click with no message.
            If AbrData Is Nothing Then Exit Sub
            BuildTabelle()   ' hier wird die Tabelle der Druckausgabe gefüllt und für LL brauchbar gemacht

            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Exit Sub
            End If

            Info.ListLabel.Variables.Add("Listendatum", Format(Now, "dd.MM.yyyy"))
            Info.ListLabel.Variables.Add("AbrechJahr", inpBuchJahr.Text)
            Info.ListLabel.Variables.Add("MandNr", Info.MandantNummer)

            System.Windows.Forms.Application.DoEvents()

            ' The name "Tabelle" matches the name given to the DataTable in BuildTabelle.
            Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")

            System.Windows.Forms.Application.DoEvents()
            Select Case cmbAuswahlBkArt.SelectedIndex
                Case 1
                    Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\ÖNORM Abr Ergebnis Einzel.lst"
                Case Else
                    Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\BkAbr Ergebnis Objekt.lst"

            End Select

            System.Windows.Forms.Application.DoEvents()
            ' FileAlsoNew lets the designer open even when the project file does not exist yet.
            Info.ListLabel.AutoProjectType = LlProject.List Or LlProject.FileAlsoNew


            System.Windows.Forms.Application.DoEvents()

            ' An ObjectDisposedException from the designer is swallowed, so closing it this way
            ' shows no error.
            Try
                Info.ListLabel.Design()
            Catch eObj As ObjectDisposedException

            End Try
        Catch e2 As ListLabelException
            MessageBox.Show("Information: " & e2.Message & vbNewLine & "This information was generated by a List & Label custom exception.", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            err.ProgrammName = "frmBkAbrErgDruck, in Designer_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Checks for updates first, using the same template path that is chosen below. Both early
    ''' exits before Try leave inDruckVerarbeitung untouched.
    ''' </summary>
    Private Sub cmdStart_Click(sender As Object, e As EventArgs) Handles cmdStart.Click

        Dim AbrArt As Integer
        Dim strListTemplate As String

        strListTemplate = Info.HvDbPfadTemplate & "\Templates\BkAbr Ergebnis Objekt.lst"
        If cmbAuswahlBkArt.SelectedIndex = 1 Then strListTemplate = Info.HvDbPfadTemplate & "\Templates\ÖNORM Abr Ergebnis Einzel.lst"


        'Update-Prüfung durchführen
        If funktionen.ClientUpdateIstAlt(Info.ProgrammVersionClient, Info.ProgrammVersionServer, Info.DBVersion, strListTemplate, False) Then
            Exit Sub
        End If


        If inDruckVerarbeitung Then Exit Sub
        Try
            ' Every later Exit Sub, including the no-data exits, passes through Finally, which
            ' clears the flag again.
            inDruckVerarbeitung = True

            Dim BuchJahr As Integer

            If Not IsNumeric(inpBuchJahr.Text) Then inpBuchJahr.Text = Info.Buchungsjahr

            BuchJahr = inpBuchJahr.Text
            Select Case cmbAuswahlBkArt.SelectedIndex
                Case 0
                    AbrArt = 17
                Case 1
                    AbrArt = 15
                Case 2
                    AbrArt = 14
            End Select

            AbrAuswahl.ZusatzParameter = " AND AbrJahr = " & BuchJahr & " AND AbrArt = " & AbrArt &
                                                 " AND AbrJournalNr = 0"
            AbrAuswahl.OrderParamter = " ORDER BY AbrObjNr, AbrHeBeNr, AbrPos, AbrMwstProz"
            AbrData = AbrAuswahl.getTable(Nothing, Nothing, Nothing)

            If AbrData Is Nothing Then Exit Sub
            BuildTabelle()   ' hier wird die Tabelle der Druckausgabe gefüllt und für LL brauchbar gemacht

            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Exit Sub
            End If

            Info.ListLabel.Variables.Add("Listendatum", Format(Now, "dd.MM.yyyy"))
            Info.ListLabel.Variables.Add("AbrechJahr", inpBuchJahr.Text)
            Info.ListLabel.Variables.Add("MandNr", Info.MandantNummer)
            ' This variable is set only on the print path, not in the designer path.
            Info.ListLabel.Variables.Add("ErgebnisseNichtKomprimieren", False)
            System.Windows.Forms.Application.DoEvents()

            Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")

            System.Windows.Forms.Application.DoEvents()
            Select Case cmbAuswahlBkArt.SelectedIndex
                Case 1
                    Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\ÖNORM Abr Ergebnis Einzel.lst"
                Case Else

                    Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\BkAbr Ergebnis Objekt.lst"
            End Select
            System.Windows.Forms.Application.DoEvents()

            ' File selection and List & Label's own print options are turned off, because the
            ' printer is chosen through hvwPrintDialog instead.
            Info.ListLabel.AutoShowSelectFile = False
            System.Windows.Forms.Application.DoEvents()

            Info.ListLabel.AutoDestination = LlPrintMode.Normal
            lblProgress.Text = "Druckerauswahl..."
            Info.ListLabel.AutoShowPrintOptions = False


            progBar.PerformStep()
            System.Windows.Forms.Application.DoEvents()

            lblProgress.Text = "Starte Druckvorgang..."
            hvwPrinter = New quariRa.hvwPrintDialog
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")

            ' ShowDialog blocks until the dialog closes, so the completion text appears only
            ' afterwards.
            hvwPrinter.ShowDialog()

            progBar.PerformStep()
            lblProgress.Text = "Verarbeitung abgeschlossen!"

        Catch ex As Exception
            err.ProgrammName = "frmBkAbrErgDruck, in cmdStart_Click"
            err.VbStandardFehler(ex)
            lblProgress.Text = "Fehler in der Verarbeitung...."
        Finally
            inDruckVerarbeitung = False
        End Try

    End Sub

    ''' <summary>
    ''' Index 1 switches AbrAuswahl to Heizungsbetriebsmittel selection. Every other index uses
    ''' object selection, matching the column and template choice above.
    ''' </summary>
    Private Sub cmbAuswahlBkArt_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbAuswahlBkArt.SelectedIndexChanged
        Select Case cmbAuswahlBkArt.SelectedIndex
            Case 1
                AbrAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Heizungsbetriebsmittel
            Case Else
                AbrAuswahl.AuswahlArt = AuswahlObjBeBn.Auswahl.EAuswahlArt.Objekt
        End Select
    End Sub
End Class
