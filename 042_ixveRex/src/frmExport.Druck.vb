' Builds the BMD booking export for a selected period and sends it either to a print dialog or to
' the List & Label designer. Both buttons follow one path. They set a re-entry flag and check the
' client version. ExportVerarbeitung then saves the export-path setting and recreates two empty
' journal tables, BeJournal and ObjJournal, before a licence-dependent routine fills them.
' ListLabelProjektErstellen binds those tables and sets the client variables, and the preview or
' designer runs last. DruckerAusgabeObj, DruckerAusgabeBE and DruckerAusgabeObjFenrivex each map
' source rows into one of the two tables. AESelect loads setting 402, which holds the export file
' path, and binds it to inpFileName.
Imports AuswahlObjBeBn
Imports System.IO
Imports hvwAllgError.err
Imports quariRa.pub
Imports combit.ListLabel24

Partial Public Class frmExport
    Inherits quariRa.hvwStandardForm

    'BMD Export neu
    '###########################################
    'Wenn bFenrivexKz = True dann wird die "Export"-Tabelle für Fenrivex erstellt.
    '###########################################


    Private Function MwstSatzErmitteln(buchbet As Decimal, ustbet As Decimal) As Long
        ' Gives the VAT rate as a whole percent. buchbet 200 and ustbet 39 give 19.5, and the
        ' implicit Decimal-to-Long conversion rounds half to even, so the result is 20. A buchbet
        ' of 0 makes the Decimal division throw.
        Return (ustbet * 100) / buchbet
    End Function
    ''' <summary>
    ''' Queries the object bookings through ObjAuswahl and turns each row into an ObjJournal line.
    ''' It returns True even when nothing is found. False comes only from an exception, so the
    ''' caller sees an empty result only through the table row counts.
    ''' </summary>
    Private Function DruckerAusgabeObj(tbl As String, FldDate As String, FldObj As String) As Boolean
        Try
            ObjAuswahl.TabellenBezeichner = tbl
            ObjAuswahl.ObjBezeichner = FldObj
            ' The from date is quoted as typed, the period ends on the last day of the to-month. The
            ' pattern drops entries whose text contains Bk-Abrechnung.
            ObjAuswahl.ZusatzParameter = " AND " + FldDate + " BETWEEN DateValue('" + Replace(inpVonDatum.Text, "'", "''") + "') AND DateValue('" + funktionen.dhLastDayinMonth(CDate("01." & inpBisDatum.Text)).ToString + "') AND BuText1 NOT LIKE '*Bk-Abrechnung*'"
            ' Sorting by object number makes the running Beleg numbers rise in object order.
            ObjAuswahl.OrderParamter = " ORDER BY BuObjNr"

            ' ZsData isn't declared here, so each query replaces whatever it held before.
            ZsData = ObjAuswahl.getTable()

            If ZsData.Rows.Count > 0 Then
                ' Numbering restarts at 1 on every call: three rows get Beleg 1, 2 and 3. The Long
                ' is narrowed to the Integer parameter of NeueDruckObjZeile.
                Dim nummer As Long = 1
                For Each zsRow As DataRow In ZsData.Rows
                    NeueDruckObjZeile(zsRow, nummer)
                    nummer += 1
                Next


            Else
                ' The balloon shows for 5000 ms and is only a notice. Execution still reaches
                ' Return True.
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Keine Daten zum Buchen gefunden!", ToolTipIcon.Error)
            End If
            Return True
        Catch ex As Exception
            err.ProgrammName = "frmExport, in DruckerAusgabeObj"
            Call err.VbStandardFehler(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Copies one booking row into a new ObjJournal row. If any conversion or column access throws,
    ''' the error is reported and the row is never added, while the caller keeps counting. For
    ''' example, BuBetrag 100 and BuUstBetrag 20 give Netto 100, USt 20 and Brutto 120, and BuObjNr
    ''' 42 becomes ObjNr "00042".
    ''' </summary>
    Private Sub NeueDruckObjZeile(zsRow As DataRow, zeilenNummer As Integer)
        Try
            Dim ÜbergabeZeile As DataRow
            ' The numeric booking kind becomes the short ID code that the report shows.
            Dim buArtString As String = SetBuArtIdentText(CInt(zsRow!BuArt))

            ÜbergabeZeile = ÜbergabeTabelleObj.NewRow
            ÜbergabeZeile!ID = buArtString
            ÜbergabeZeile!Datum = Format(zsRow.Item("BuDatum"), "dd.MM.yy")
            ÜbergabeZeile!ObjNr = Format(zsRow.Item("BuObjNr"), "00000")
            ÜbergabeZeile!Konto = zsRow.Item("BuKontoNr")
            ÜbergabeZeile!Beleg = zeilenNummer
            ÜbergabeZeile!Brutto = zsRow.Item("BuBetrag") + zsRow.Item("BuUstBetrag")
            ÜbergabeZeile!SH = zsRow.Item("BuSh")
            ÜbergabeZeile!Netto = zsRow.Item("BuBetrag")
            ÜbergabeZeile!USt = zsRow.Item("BuUstBetrag")
            ÜbergabeZeile!Text = zsRow.Item("BuText1")
            ÜbergabeZeile!GegenKonto = zsRow.Item("BuGegKontoNr")

            ÜbergabeTabelleObj.Rows.Add(ÜbergabeZeile)
        Catch ex As Exception
            err.ProgrammName = "frmExport, in NeueDruckObjZeile"
            Call err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Maps a booking kind to its export code. Kinds 1, 21, 22, 51 and 94 to 98 all share "O". Any
    ''' unlisted kind, such as 3, gives "XX", and "??" is returned only if the Select itself throws.
    ''' </summary>
    Private Function SetBuArtIdentText(buArt As Integer) As String
        Try
            Select Case buArt
                Case 1
                    Return "O"
                Case 2
                    Return "OG"
                Case 4
                    Return "K"
                Case 7
                    Return "D"
                Case 11
                    Return "U"
                Case 21
                    Return "O"
                Case 22
                    Return "O"
                Case 51
                    Return "O"
                Case 52
                    Return "KS"
                Case 54
                    Return "DS"
                Case 61
                    Return "US"
                Case 94 To 98
                    Return "O"
                Case Else
                    Return "XX"
            End Select
        Catch ex As Exception
            err.ProgrammName = "frmExport, in SetBuArtIdentText"
            Call err.VbStandardFehler(ex)
            Return "??"
        End Try
    End Function
    ''' <summary>
    ''' Works like DruckerAusgabeObj, but for the BE bookings. It has no Bk-Abrechnung text filter,
    ''' writes rows inline into BeJournal, and fills no Netto or USt because that table lacks them.
    ''' The ID is always "B".
    ''' </summary>
    Private Function DruckerAusgabeBE(tbl As String, FldDate As String, FldObj As String) As Boolean
        Try

            ObjAuswahl.TabellenBezeichner = tbl
            ObjAuswahl.ObjBezeichner = FldObj
            ObjAuswahl.ZusatzParameter = " AND " + FldDate + " BETWEEN DateValue('" + Replace(inpVonDatum.Text, "'", "''") + "') AND DateValue('" + funktionen.dhLastDayinMonth(CDate("01." & inpBisDatum.Text)).ToString + "')"
            ' This sort order matches how Beleg is composed below, object first, then BeNr, then
            ' BnNr.
            ObjAuswahl.OrderParamter = " ORDER BY BbObjNr, BbBeNr, BbBnNr"

            ZsData = ObjAuswahl.getTable()

            If ZsData.Rows.Count > 0 Then
                For Each zsRow As DataRow In ZsData.Rows
                    With zsRow

                        ' Konto and Beleg join fixed-width pieces. BbObjNr 7, BbBeNr 12 and BbBnNr
                        ' 3 give ObjNr "007", Konto "001203" and Beleg "007001203".
                        Dim buArtString As String = "B"
                        Dim ÜbergabeZeile As DataRow
                        ÜbergabeZeile = ÜbergabeTabelleBe.NewRow
                        ÜbergabeZeile!ID = buArtString
                        ÜbergabeZeile!Datum = Format(.Item("BbDatum"), "dd.MM.yy")
                        ÜbergabeZeile!ObjNr = Format(.Item("BbObjNr"), "000")
                        ÜbergabeZeile!Konto = Format(.Item("BbBeNr"), "0000") + Format(.Item("BbBnNr"), "00")
                        ÜbergabeZeile!Beleg = Format(.Item("BbObjNr"), "000") & Format(.Item("BbBeNr"), "0000") & Format(.Item("BbBnNr"), "00")
                        ÜbergabeZeile!Brutto = .Item("BbBetrag")
                        ÜbergabeZeile!SH = .Item("BbSH")
                        ÜbergabeZeile!Text = .Item("BbText1")
                        ÜbergabeZeile!GegenKonto = .Item("BbGegKontoNr")

                        ÜbergabeTabelleBe.Rows.Add(ÜbergabeZeile)
                    End With
                Next
            Else
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Keine Daten zum Buchen gefunden!", ToolTipIcon.Error)
            End If

            Return True
        Catch ex As Exception
            err.ProgrammName = "frmExport, in DruckerAusgabeBE"
            Call err.VbStandardFehler(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Runs no query and ignores all three parameters. It reads JbData, which must already hold the
    ''' rows, and appends them to the same ObjJournal table as DruckerAusgabeObj.
    ''' </summary>
    Private Function DruckerAusgabeObjFenrivex(tbl As String, FldDate As String, FldObj As String) As Boolean
        Try

            Dim buArtString As String = ""
            If JbData.Rows.Count > 0 Then
                Dim nummer As Long = 1
                For Each zsRow As DataRow In JbData.Rows
                    With zsRow

                        Dim ÜbergabeZeile As DataRow
                        ' The ID comes from JBuVoranmPos rather than from a booking-kind mapping.
                        ' A DBNull there becomes an empty string through ToString.
                        buArtString = .Item("JBuVoranmPos").ToString
                        ÜbergabeZeile = ÜbergabeTabelleObj.NewRow
                        ÜbergabeZeile!ID = buArtString
                        ÜbergabeZeile!Datum = Format(.Item("JBuDatum"), "MM.yy")
                        ÜbergabeZeile!ObjNr = Format(.Item("JBuObjNr"), "00000")
                        ÜbergabeZeile!Konto = .Item("JBuKontoNr")
                        ÜbergabeZeile!Beleg = nummer
                        ÜbergabeZeile!Brutto = .Item("JBuBetrag") + .Item("JBuUstBetrag")
                        ÜbergabeZeile!SH = .Item("JBuSh")
                        ÜbergabeZeile!Netto = .Item("JBuBetrag")
                        ÜbergabeZeile!USt = .Item("JBuUstBetrag")
                        ÜbergabeZeile!Text = .Item("JBuText1")
                        ÜbergabeZeile!GegenKonto = .Item("JBuGegKontoNr")

                        ÜbergabeTabelleObj.Rows.Add(ÜbergabeZeile)
                        ' Beleg numbering restarts at 1 on each call, just as in
                        ' DruckerAusgabeObj.
                        nummer += 1
                    End With
                Next
            Else
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Keine Daten zum Buchen gefunden!", ToolTipIcon.Error)
            End If

            Return True
        Catch ex As Exception
            err.ProgrammName = "frmExport, in DruckerAusgabeObjFenrivex"
            Call err.VbStandardFehler(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' inDruckVerarbeitung blocks a second run while one is active. The Finally clears it even when
    ''' the code leaves early through Exit Sub inside the Try.
    ''' </summary>
    Private Sub DruckStarten_Click(sender As Object, e As EventArgs) Handles DruckStarten.Click
        If inDruckVerarbeitung Then Exit Sub
        inDruckVerarbeitung = True
        ' A True result from the version check stops the run before any data is touched. The check
        ' is handed the path of the ExportBMD.lst project.
        Try : If funktionen.ClientUpdateIstAlt(Info.ProgrammVersionClient, Info.ProgrammVersionServer, Info.DBVersion, Info.HvDbPfadTemplate & "\Templates\ExportBMD.lst", False) Then Exit Sub
            ' A False result, whether from an error or from no exportable rows, skips the List &
            ' Label steps.
            If Not ExportVerarbeitung() Then Exit Sub
            ListLabelProjektErstellen()
            DruckIntoVorschau()
        Catch ex As Exception
            err.ProgrammName = "frmExport, in DruckStarten_Click"
            Call err.VbStandardFehler(ex)
        Finally
            inDruckVerarbeitung = False
        End Try
    End Sub
    ''' <summary>
    ''' Follows the same path as DruckStarten_Click but opens the designer instead of the print
    ''' dialog, so both need the same data bound first.
    ''' </summary>
    Private Sub Designer_Click(sender As Object, e As EventArgs) Handles Designer.Click
        If inDruckVerarbeitung Then Exit Sub
        inDruckVerarbeitung = True
        Try : If funktionen.ClientUpdateIstAlt(Info.ProgrammVersionClient, Info.ProgrammVersionServer, Info.DBVersion, Info.HvDbPfadTemplate & "\Templates\ExportBMD.lst", False) Then Exit Sub
            If Not ExportVerarbeitung() Then Exit Sub
            ListLabelProjektErstellen()
            DruckIntoDesigner()
        Catch ex As Exception
            err.ProgrammName = "frmExport, in Designer_Click"
            Call err.VbStandardFehler(ex)
        Finally
            inDruckVerarbeitung = False
        End Try
    End Sub
    ''' <summary>
    ''' Order matters here. The Fenrivex worktable comes first. EndCurrentEdit then pushes the bound
    ''' file path into AeData before AeCon.update saves it. BuildTabelle must supply empty tables
    ''' before either export path adds rows.
    ''' </summary>
    Private Function ExportVerarbeitung() As Boolean
        Try
            ' Resets the progress bar, which the later List & Label steps advance with
            ' PerformStep.
            progBar.Value = 0
            If bFenrivexKz Then WorktabelleErstellen()
            BindingContext(AeData).EndCurrentEdit()
            AeCon.update()
            BuildTabelle()
            ' The result decides how the print dialog is set up and is also passed to the
            ' licence-2122 routine.
            Dim speicherDruck As Boolean = funktionen.SaveToDokuVerw(Info)
            InitializePrintDialog(speicherDruck)
            ' And, not AndAlso, so both checks run even when the first fails. If either fails, no
            ' rows are added, and the empty-table test below returns False.
            If Datumpruefen() And inpBuchdatumPrüf() Then
                ' Licence 2122 takes ExportVerarbeitungNeu; every other licence takes
                ' ExportVerarbeitungAltQuamevelFenrivex.
                If Info.LizenzNummer = 2122 Then
                    Call ExportVerarbeitungNeu(speicherDruck)
                Else
                    Call ExportVerarbeitungAltQuamevelFenrivex()
                End If
            End If
            ' Only when both tables are empty does the run stop with a message. A single filled
            ' table is enough to continue.
            If ÜbergabeTabelleBe.Rows.Count = 0 And ÜbergabeTabelleObj.Rows.Count = 0 Then
                progBar.Value = 0
                lblProgress.Text = "Keine Datensätze zum Exportieren gefunden ..."
                Return False
            End If
            Return True
        Catch ex As Exception
            err.ProgrammName = "frmExport, in ExportVerarbeitung"
            Call err.VbStandardFehler(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Binds both journal tables and sets the client and period variables the project uses. A
    ''' DataTable can belong to only one DataSet, so this works because BuildTabelle recreated the
    ''' tables earlier in the same run.
    ''' </summary>
    Private Sub ListLabelProjektErstellen()
        Try
            Dim ds As New DataSet
            ds.Tables.Add(ÜbergabeTabelleBe)
            ds.Tables.Add(ÜbergabeTabelleObj)

            Info.ListLabel.SetDataBinding(ds)

            Application.DoEvents()

            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\ExportBMD.lst"
            Info.ListLabel.ConvertCRLF = True

            'hier Verwaltervariablen ('Global Information') setzen
            Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0).Item("MandName"))
            ' MaData must have at least one row. If it has none, Rows(0) throws, the error is
            ' reported, and the remaining variables stay unset.
            Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0).Item("MandName2"))
            Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0).Item("MandName3"))
            Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0).Item("MandAnschrift"))
            Dim mandNation As String = ""
            ' OrElse keeps a DBNull nation from being compared with "".
            If IsDBNull(MaData.Rows(0).Item("MandNation")) OrElse MaData.Rows(0).Item("MandNation") = "" Then
                mandNation = ""
            Else
                mandNation = MaData.Rows(0).Item("MandNation") & "-"
            End If
            ' Nation "A", Plz "1234" and Ort "Musterstadt" give "A-1234 Musterstadt". With no
            ' nation the result is "1234 Musterstadt".
            Info.ListLabel.Variables.Add("MandantZusatzAnschrift", mandNation & MaData.Rows(0).Item("MandPlz") & " " & MaData.Rows(0).Item("MandOrt"))
            ' The period label uses the two input texts exactly as typed.
            Info.ListLabel.Variables.Add("VonBis", "von " & inpVonDatum.Text & " bis " & inpBisDatum.Text)
            progBar.PerformStep()
            Application.DoEvents()
        Catch ex As Exception
            err.ProgrammName = "frmExport, in ListLabelProjektErstellen"
            Call err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Turns off List &amp; Label's own file selection and print-options prompts, then hands the
    ''' output to hvwPrintDialog, set up as type 1 for the BMD export. The status label tells
    ''' success from an early stop.
    ''' </summary>
    Private Sub DruckIntoVorschau()
        Try
            Info.ListLabel.AutoShowSelectFile = False
            Application.DoEvents()
            Info.ListLabel.AutoDestination = LlPrintMode.Normal
            lblProgress.Text = "Druckerauswahl..."
            Info.ListLabel.AutoShowPrintOptions = False
            progBar.PerformStep()
            Application.DoEvents()
            lblProgress.Text = "Starte Druckvorgang..."
            hvwPrinter = New quariRa.hvwPrintDialog
            hvwPrinter.bNurSammelPDF = False
            hvwPrinter.intArt = 1 ' BMD
            hvwPrinter.AuswertAbDatum = "01." & inpVonDatum.Text
            ' The period ends on the last day of the to-month, the same bound the queries use.
            hvwPrinter.AuswertBisDatum = funktionen.dhLastDayinMonth("01." & inpBisDatum.Text)
            hvwPrinter.DruckÜbergabeText = "BMD-Export"
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            hvwPrinter.ShowDialog()
            progBar.PerformStep()
            lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"
        Catch ex As Exception
            lblProgress.Text = "Verarbeitung vorzeitig abgebrochen..."
            err.ProgrammName = "frmExport, in DruckIntoVorschau"
            Call err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Opens the List &amp; Label designer on the bound data. Design blocks until the user closes
    ''' it. An ObjectDisposedException ends the method silently, a ListLabelException is shown as
    ''' information, and any other exception goes up to Designer_Click.
    ''' </summary>
    Private Sub DruckIntoDesigner()
        Try
            'What follows are mainly the parameter settings
            Info.ListLabel.AutoProjectType = CType(32770, LlProject)

            'Start the designer. After the Design method is called,
            'the program pauses until the user finishes designing
            Application.DoEvents()
            Try
                Info.ListLabel.Design()
            Catch ex As ObjectDisposedException
                Exit Sub
            End Try
        Catch e As ListLabelException
            System.Windows.Forms.MessageBox.Show("Information: " & e.Message & _
                vbCrLf & "This information was generated " & _
                "by a List & Label custom exception.", _
                "Information", System.Windows.Forms.MessageBoxButtons.OK, _
                System.Windows.Forms.MessageBoxIcon.Information)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces both journal tables with new, empty ones. Columns added by name only are
    ''' String-typed, so numbers such as Brutto 120 are stored as the text "120". Only ObjJournal
    ''' has the Netto and USt columns.
    ''' </summary>
    Private Sub BuildTabelle()
        ÜbergabeTabelleBe = New DataTable("BeJournal")
        ÜbergabeTabelleBe.Columns.Add("ID")
        ÜbergabeTabelleBe.Columns.Add("Datum")
        ÜbergabeTabelleBe.Columns.Add("ObjNr")
        ÜbergabeTabelleBe.Columns.Add("Konto")
        ÜbergabeTabelleBe.Columns.Add("Beleg")
        ÜbergabeTabelleBe.Columns.Add("Brutto")
        ÜbergabeTabelleBe.Columns.Add("SH")
        ÜbergabeTabelleBe.Columns.Add("Text")
        ÜbergabeTabelleBe.Columns.Add("GegenKonto")

        ÜbergabeTabelleObj = New DataTable("ObjJournal")
        ÜbergabeTabelleObj.Columns.Add("ID")
        ÜbergabeTabelleObj.Columns.Add("Datum")
        ÜbergabeTabelleObj.Columns.Add("ObjNr")
        ÜbergabeTabelleObj.Columns.Add("Konto")
        ÜbergabeTabelleObj.Columns.Add("Beleg")
        ÜbergabeTabelleObj.Columns.Add("Brutto")
        ÜbergabeTabelleObj.Columns.Add("SH")
        ÜbergabeTabelleObj.Columns.Add("Netto")
        ÜbergabeTabelleObj.Columns.Add("USt")
        ÜbergabeTabelleObj.Columns.Add("Text")
        ÜbergabeTabelleObj.Columns.Add("GegenKonto")

    End Sub


    Private Sub chkTrennzeichen_CheckedChanged(sender As Object, e As EventArgs) Handles chkTrennzeichen.CheckedChanged
        ' The separator input is shown only while the checkbox is ticked.
        inpTrennzeichen.Visible = chkTrennzeichen.Checked
    End Sub

    ''' <summary>
    ''' Loads setting 402, the export file path, and creates it when it is missing. The default is
    ''' the folder part of HvDbPfadMand plus data.dat. For example, "C:\HV\Mand1" gives
    ''' "C:\HV\data.dat", and a path with no backslash gives just "data.dat", since InStrRev returns
    ''' 0.
    ''' </summary>
    Private Sub AESelect()
        Try
            AeData = AeCon.abfrageAusführen("SELECT * FROM AllgEinstellungen WHERE AllgEinstNr = 402 ")

            If AeData.Rows.Count = 0 Then
                Dim drNew As DataRow
                drNew = AeData.NewRow
                With drNew
                    !AllgEinstNr = 402
                    !AllgEinstWert = Mid(Info.HvDbPfadMand, 1, InStrRev(Info.HvDbPfadMand, "\")) & "data.dat"
                    !AllgEinstText = "AllgSchnittst Pfad für Buchungsdateien - Export"
                End With
                AeData.Rows.Add(drNew)
                BindingContext(AeData).EndCurrentEdit()
                AeCon.update()
            Else
                ' If the stored folder no longer exists, the user is told and the default path is
                ' saved in its place.
                If Directory.Exists(SetSpeicherPfad()) = False Then
                    MsgBox("Pfad " & AeData.Rows(0).Item("AllgEinstWert").ToString & " ist nicht (mehr) vorhanden. " & vbNewLine & " Es wird auf die Standardeinstellung zurückgesetzt", MsgBoxStyle.Exclamation, "Export-Pfad nicht vorhanden")
                    AeData.Rows(0).Item("AllgEinstWert") = Mid(Info.HvDbPfadMand, 1, InStrRev(Info.HvDbPfadMand, "\")) & "data.dat"
                    AeCon.update()

                End If
            End If
            ' Binding lets edits in inpFileName flow back into AeData. ExportVerarbeitung commits
            ' them through EndCurrentEdit before saving.
            inpFileName.DataBindings.Add("Text", AeData, "AllgEinstWert")

        Catch ex As Exception
            err.ProgrammName = "frmExport, in AeSelect"
            Call err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' The dialog result isn't checked. A cancelled dialog leaves FileName at the preset value, so
    ''' the current path is written back unchanged.
    ''' </summary>
    Private Sub cmdFileSpeichern_Click(sender As Object, e As EventArgs) Handles cmdFileSpeichern.Click
        SaveFileDialog.DefaultExt = ".dat"
        SaveFileDialog.FileName = inpFileName.Text
        SaveFileDialog.ShowDialog()
        If SaveFileDialog.FileName <> "" Then
            inpFileName.Text = SaveFileDialog.FileName
            ' The row is set directly as well as through the bound textbox, so AeCon.update saves
            ' the new path at once.
            AeData.Rows(0).Item("AllgEinstWert") = inpFileName.Text
            AeCon.update()
        End If
    End Sub

    Private Sub lstTabellenVorhanden_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstTabellenVorhanden.SelectedIndexChanged
        ' Or evaluates every condition. A debugger session or licence 2122 or 99 selects
        ' SetFileNameNeu, and everything else uses SetFileName.
        If System.Diagnostics.Debugger.IsAttached Or Info.LizenzNummer = 2122 Or Info.LizenzNummer = 99 Then
            SetFileNameNeu()
        Else
            SetFileName()
        End If
    End Sub

End Class
