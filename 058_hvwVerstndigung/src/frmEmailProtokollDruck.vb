' Collects a month or period, loads matching e-mail protocol rows through the BeAuswahl selection
' control, drops rows of blocked objects and hands a flat table to the ListLabel engine for
' printing or designing the EMailProtokoll.lst template. Both buttons run DruckVorbereiten, which
' validates input, sets AuswertAbDatum/AuswertBisDatum, then calls BuildTabelle and TabelleFüllen
' before binding the table and the Monstat variable. The dates must be set before BuildTabelle,
' because TabelleFüllen builds its date filter from them. ÜbergabeTabelle is the shared result
' that DruckStarten_Click inspects afterwards.
Imports quariRa
Imports hvwDBCon
Imports hvwError
Imports combit.ListLabel24
Imports hvwAuswahlhilfen
Imports GlobaleProperties

Public Class frmEmailProtokollDruck
    ''' <summary>
    ''' Flat table bound to the report under the name "Tabelle". It is recreated on each
    ''' BuildTabelle, and DruckStarten_Click sets it to Nothing first, so it stays Nothing when
    ''' validation fails.
    ''' </summary>
    Private ÜbergabeTabelle As DataTable
    ''' <summary>
    ''' Raw rows returned by BeAuswahl.getTable, read column by column in TabelleFüllen.
    ''' </summary>
    Private EmProTable As DataTable
    Private BnAuswahlhilfe As New frmBeBn
    ''' <summary>
    ''' Only month and year are used: the filter starts on the first day of this month, and in the
    ''' month modes it also ends in this month.
    ''' </summary>
    Private AuswertAbDatum As DateTime
    ''' <summary>
    ''' Set only in period mode; in the other modes it keeps an earlier value, which the filter and
    ''' Monstat then ignore.
    ''' </summary>
    Private AuswertBisDatum As DateTime

    Private Sub frmEmailProtokollDruck_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        Try
            Me.ToolBar.Visible = False
            Call Me.setMenu(False)
            Call Me.addMenuBarItem("AuswahlHilfe_Bestandnehmer", "Auswahlhilfe Bestandnehmer (F2)", "")
            Me.MenuBar.Items.Item("AuswahlHilfe_Bestandnehmer").DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            AddHandler Me.MenuBar.Items.Item("AuswahlHilfe_Bestandnehmer").Click, AddressOf AuswahlHilfe

            Me.BeAuswahl.init(Me.Info)

            ' Points the selection control at the EmailProtokoll table and the columns holding
            ' object, unit and tenant numbers, which getTable uses when querying.
            Me.BeAuswahl.TabellenBezeichner = "EmailProtokoll"
            Me.BeAuswahl.ObjBezeichner = "EmProObjNr"
            Me.BeAuswahl.BeBezeichner = "EmProBeNr"
            Me.BeAuswahl.BnBezeichner = "EmProBnNr"

            ' All three buttons share one handler. It reads only which button is checked, so
            ' firing for both the unchecked and the newly checked button gives the same state.
            AddHandler rdMonAuswahl.CheckedChanged, AddressOf RadioHandler
            AddHandler rdMonStatus.CheckedChanged, AddressOf RadioHandler
            AddHandler rdPeriode.CheckedChanged, AddressOf RadioHandler
            ' Month and year are zero-padded, so month 3 is shown as "03".
            rdMonStatus.Text = "aktueller Monat (" & Today.Month.ToString("D2") & "." & Today.Year.ToString("D4") & ")"
            ' The designer button is shown only to user number 0.
            Designer.Visible = (Info.UserNr = 0)

        Catch ex As Exception
            err.ProgrammName = "frmEmailProtokollDruck, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the selection dialog modally and disposes it on both exit paths, whatever was chosen.
    ''' </summary>
    Private Sub AuswahlHilfe()
        Try
            BnAuswahlhilfe = New frmBeBn
            Call BnAuswahlhilfe.init(Info, True, 0, 0)
            BnAuswahlhilfe.ShowDialog()
            If BnAuswahlhilfe.ausgewählteObjNummer <= 0 Then
                BnAuswahlhilfe.Dispose()
                BnAuswahlhilfe = Nothing
                Exit Sub
            End If

            BnAuswahlhilfe.Dispose()
            BnAuswahlhilfe = Nothing

        Catch ex As Exception
            err.ProgrammName = "frmEmailProtokollDruck, in AuswahlHilfe"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Enables only the inputs of the chosen mode and clears all three boxes, so a value typed
    ''' under another mode is never validated or parsed.
    ''' </summary>
    Private Sub RadioHandler()
        If rdMonStatus.Checked Then
            inpMonAuswahl.Enabled = False
            inpMonAuswahl.Text = ""
            inpPeriodeBis.Enabled = False
            inpPeriodeBis.Text = ""
            inpPeriodeVon.Enabled = False
            inpPeriodeVon.Text = ""
        ElseIf rdMonAuswahl.Checked Then
            inpMonAuswahl.Enabled = True
            inpMonAuswahl.Text = ""
            inpPeriodeBis.Enabled = False
            inpPeriodeBis.Text = ""
            inpPeriodeVon.Enabled = False
            inpPeriodeVon.Text = ""
        ElseIf rdPeriode.Checked Then
            inpMonAuswahl.Enabled = False
            inpMonAuswahl.Text = ""
            inpPeriodeBis.Enabled = True
            inpPeriodeBis.Text = ""
            inpPeriodeVon.Enabled = True
            inpPeriodeVon.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Columns.Add(name) creates String columns, so every value, including the Boolean VersandKZ,
    ''' is stored as text.
    ''' </summary>
    Private Sub BuildTabelle()
        Try
            ÜbergabeTabelle = New DataTable("Tabelle")
            ÜbergabeTabelle.Columns.Add("AdrNr")
            ÜbergabeTabelle.Columns.Add("ObjNr")
            ÜbergabeTabelle.Columns.Add("BeNr")
            ÜbergabeTabelle.Columns.Add("BnNr")
            ÜbergabeTabelle.Columns.Add("Name")
            ÜbergabeTabelle.Columns.Add("EMail")
            ÜbergabeTabelle.Columns.Add("VersandKZ")
            ÜbergabeTabelle.Columns.Add("AdressArt")
            ÜbergabeTabelle.Columns.Add("Datum")
            ÜbergabeTabelle.Columns.Add("Attachment")

            Call TabelleFüllen()
        Catch ex As Exception
            err.ProgrammName = "frmEmailProtokollDruck, in BuildTabelle"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub TabelleFüllen()
        Try

            ' Extra SQL condition from the first day of the start month to the last day of the end
            ' month, inserted as text in the current culture's date format. A period from mid
            ' third month to early fifth month covers the whole third through fifth month.
            If rdPeriode.Checked Then
                BeAuswahl.ZusatzParameter = " AND EmProSendeDatum BETWEEN DATEVALUE('" & CDate("01." & AuswertAbDatum.Month.ToString("D2") & "." & AuswertAbDatum.Year.ToString("D4")) & "')" &
                                " " & " AND DATEVALUE('" & funktionen.dhLastDayinMonth(AuswertBisDatum).ToShortDateString & "') "
            Else
                BeAuswahl.ZusatzParameter = " AND EmProSendeDatum BETWEEN DATEVALUE('" & CDate("01." & AuswertAbDatum.Month.ToString("D2") & "." & AuswertAbDatum.Year.ToString("D4")) & "')" &
                                                                  " " & " AND DATEVALUE('" & funktionen.dhLastDayinMonth(AuswertAbDatum).ToShortDateString & "') "
            End If

            ' The date arguments are MinValue because the range comes through ZusatzParameter.
            EmProTable = BeAuswahl.getTable(DateTime.MinValue, DateTime.MinValue, Nothing)

            ' With no rows the table stays empty, and DruckVorbereiten then shows the "no records"
            ' message.
            If EmProTable.Rows.Count = 0 Then Exit Sub

            ' The maximum counts all source rows, but skipped blocked rows do not step the bar.
            ' DruckStarten_Click sets it to the maximum at the end.
            progBar.Maximum = EmProTable.Rows.Count
            progBar.Value = 0
            lblProgress.Text = "Erstelle Email-Protokoll... "

            For i = 0 To EmProTable.Rows.Count - 1
                Dim objNr As Integer = CInt(EmProTable.Rows(i)("EmProObjNr"))

                ' The blocked-object list is created on first need. If it is still Nothing
                ' afterwards, no row is filtered out.
                If HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then
                    HvwProperties.EinmaligErzeugen(String.Empty, Info)
                End If

                If HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then
                Else
                    If HvwProperties.hvwProperties.GesperrteObjekte.Contains(objNr) Then
                        Continue For
                    End If
                End If

                Dim NeueZeile As DataRow = ÜbergabeTabelle.NewRow()
                With NeueZeile
                    .Item("AdrNr") = EmProTable.Rows(i)("EmProAdrNr")
                    .Item("ObjNr") = EmProTable.Rows(i)("EmProObjNr")
                    .Item("BeNr") = EmProTable.Rows(i)("EmProBeNr")
                    .Item("BnNr") = EmProTable.Rows(i)("EmProBnNr")
                    .Item("Name") = EmProTable.Rows(i)("EmProBnName")
                    .Item("EMail") = EmProTable.Rows(i)("EmProMail")
                    ' The DataRow lookup ignores case, so "VersandKz" finds the column
                    ' "VersandKZ".
                    .Item("VersandKz") = True
                    .Item("AdressArt") = EmProTable.Rows(i)("EmProAdressArt")
                    .Item("Datum") = CDate(EmProTable.Rows(i)("EmProSendeDatum")).ToShortDateString
                    .Item("Attachment") = EmProTable.Rows(i)("EmProDateiName")
                End With
                ÜbergabeTabelle.Rows.Add(NeueZeile)
                Call progBar.PerformStep()
                ' Lets the progress bar repaint during long loops.
                Application.DoEvents()
            Next

        Catch ex As Exception
            err.ProgrammName = "frmEmailProtokollDruck, in TabelleFüllen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub DruckStarten_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles DruckStarten.Click
        ' Exits if the version check reports an outdated client; it is given the same template
        ' path that DruckVorbereiten later assigns.
        If funktionen.ClientUpdateIstAlt(Info.ProgrammVersionClient, Info.ProgrammVersionServer, Info.DBVersion, Info.HvDbPfadTemplate & "\Templates\EMailProtokoll.lst", False) Then Exit Sub

        ' The flag guards against a second click while DoEvents is processing messages. Finally
        ' resets it on every path.
        If inDruckVerarbeitung Then Exit Sub
        Try
            inDruckVerarbeitung = True
            ÜbergabeTabelle = Nothing
            Call DruckVorbereiten()
            ' Nothing means DruckVorbereiten exited at validation before BuildTabelle ran.
            If IsNothing(ÜbergabeTabelle) Then Exit Sub
            If ÜbergabeTabelle.Rows.Count = 0 Then Exit Sub

            ' Turns off the engine's own file and options dialogs, so hvwPrintDialog drives the
            ' output.
            Info.ListLabel.AutoShowSelectFile = False
            Info.ListLabel.AutoShowPrintOptions = False
            Info.ListLabel.AutoDestination = LlPrintMode.Normal

            lblProgress.Text = "Druckerauswahl..."
            Info.ListLabel.AutoShowPrintOptions = False
            System.Windows.Forms.Application.DoEvents()
            lblProgress.Text = "Starte Druckvorgang..."
            hvwPrinter = New quariRa.hvwPrintDialog
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")

            System.Windows.Forms.Application.DoEvents()

            hvwPrinter.ShowDialog()

            System.Windows.Forms.Application.DoEvents()

            ' The success text is set once the dialog closes, whatever the dialog returned.
            lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"

            progBar.Value = progBar.Maximum

            System.Windows.Forms.Application.DoEvents()

        Catch ex As Exception
            err.ProgrammName = "frmEmailProtokollDruck, in DruckStarten_Click"
            err.VbStandardFehler(ex)
        Finally
            inDruckVerarbeitung = False
        End Try

    End Sub

    ''' <summary>
    ''' Prepares the same data and binding as printing, then opens the designer for a list project
    ''' that may also be a new file.
    ''' </summary>
    Private Sub Designer_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles Designer.Click

        Try
            Call DruckVorbereiten()

            Info.ListLabel.AutoProjectType = LlProject.List Or LlProject.FileAlsoNew

            System.Windows.Forms.Application.DoEvents()

            ' An ObjectDisposedException from the designer is swallowed; other errors reach the
            ' outer handler.
            Try
                Info.ListLabel.Design()
            Catch ex As ObjectDisposedException

            End Try

        Catch ex As Exception
            err.ProgrammName = "frmEmailProtokollDruck, in Designer_Click"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub DruckVorbereiten()

        progBar.Value = 0
        System.Windows.Forms.Application.DoEvents()
        lblProgress.Text = "Beginne Verarbeitung..."

        If rdMonAuswahl.Checked Then
            If Not IsDate(inpMonAuswahl.Text) Then
                Info.NotifyService.ShowBalloonTip(5000, _
                    "Fehler", "Es wurde kein gültiger Auswahlmonat eingegeben.", ToolTipIcon.Error)
                Exit Sub
            End If
        End If

        If rdPeriode.Checked Then
            ' Or evaluates both IsDate calls; either one failing rejects the period.
            If Not IsDate(inpPeriodeVon.Text) Or Not IsDate(inpPeriodeBis.Text) Then
                Info.NotifyService.ShowBalloonTip(5000, _
                    "Fehler", "Es wurde keine gültige Periodenauswahl eingegeben.", ToolTipIcon.Error)
                Exit Sub
            End If
        End If

        If rdMonAuswahl.Checked Then
            ' Any date inside the month works, since only its month and year are used.
            AuswertAbDatum = CDate(inpMonAuswahl.Text)
        ElseIf rdMonStatus.Checked Then
            ' Current-month mode always starts on the first of today's month.
            AuswertAbDatum = CDate("01." & Today.Month & "." & Today.Year)
        ElseIf rdPeriode.Checked Then
            AuswertAbDatum = CDate(inpPeriodeVon.Text)
            AuswertBisDatum = CDate(inpPeriodeBis.Text)
        End If

        Call BuildTabelle()

        If ÜbergabeTabelle.Rows.Count = 0 Then
            Info.NotifyService.ShowBalloonTip(5000, _
                "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
            Exit Sub
        End If

        ' The name must match the table name "Tabelle" that the template uses.
        Call Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")

        If rdPeriode.Checked Then
            ' Period mode gives text like "03.yyyy bis 05.yyyy"; the other modes give a single
            ' "MM.yyyy".
            Info.ListLabel.variables.add("Monstat", AuswertAbDatum.ToString("MM.yyyy") & " bis " & AuswertBisDatum.ToString("MM.yyyy"))
        Else
            Info.ListLabel.variables.add("Monstat", AuswertAbDatum.ToString("MM.yyyy"))
        End If

        Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\EMailProtokoll.lst"

    End Sub


End Class
