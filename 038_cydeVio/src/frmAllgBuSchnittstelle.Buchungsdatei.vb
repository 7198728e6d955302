' Handles the booking-file side of the interface form: it builds a temporary work table for the
' PVA export, lets the user pick the booking file and an extra list file through the file dialogs,
' and repeats an earlier booking output. SchnittstArt decides whether picking a file uses the open
' or the save dialog. Repeating an output splits on Info.SAPExport: with SAP export on, the export
' numbers of the matching bookings are reset to 0 so a new export picks them up again; otherwise
' ExportVerarbeitung runs for real and an export log is printed through List & Label.
#Region "Imports"

#End Region

Partial Public Class frmAllgBuSchnittstelle
    Inherits quariRa.hvwStandardForm

#Region "Constants"

#End Region

#Region "Fields"

#End Region

#Region "Properties"

#End Region

#Region "Variables"

#End Region

#Region "Events"

#End Region

#Region "Functions"

#End Region

#Region "Methods"

    Private Sub WrkTabLöschenEröffnenPVA()
        Try
            ' The connection path must point at the new work database before any query runs, so
            ' CREATE TABLE and the SELECT below go to that file.
            PfadTemp = funktionen.WorkDBanlegen("WrkBuSchn", Info, False)
            PVAExportCon.pfad = PfadTemp

            ' BuSatzz is the primary key, so each record number may occur only once in the work
            ' table.
            PVAExportCon.abfrageAusführen("CREATE TABLE BuDataPVA (BuSatzz text(5), BuSapKtoges Text(6),BuObjNr long,BuSumBetrag Currency,BuDatum Date, BuSH Text(1), BuText1 Text(80), BUHvwinKto Text(10), BuAusgabeNr long,  BuUstBetrag Currency, BuArt Text(4), BuText2 Text(80), BuGegKontoNr Text(10), BuNr long, KontoVerdichtKZ text(1),  BuHerkunft long, BuBelegNr long, BuGbereich text(2), BuKostenstelle long, " & _
                                          " CONSTRAINT PrimaerSchluessel PRIMARY KEY (BuSatzz))")
            ' Selecting from the freshly created table gives PVAExportData the table's columns but
            ' no rows; export code can fill it later. If creating or querying throws, the catch
            ' reports it and PVAExportData keeps its previous value.
            PVAExportData = PVAExportCon.abfrageAusführen("SELECT * FROM BuDataPVA")
        Catch ex As Exception
            err.ProgrammName = "frmAllgBuSchnittstelle, in WrkTabLöschenEröffnenPVA"
            err.VbStandardFehler(ex)
            Exit Try
        End Try
    End Sub
    Private Sub cmdBuchungsdatei_Click(sender As System.Object, e As System.EventArgs) Handles cmdBuchungsdatei.Click
        Dim FileName As String = ""
        Try
            If Trim(inpFileName.Text) <> "" Then
                ' Only the last segment after "\" is used to prefill the dialog, e.g.
                ' "C:\Daten\buch.csv" gives "buch.csv".
                Dim Dateiname As String() = inpFileName.Text.Split("\")
                If SchnittstArt = ESchnittstArt.Import Then
                    OpenFileDialog.FileName = Dateiname(Dateiname.Length - 1)
                Else
                    SaveFileDialog.FileName = Dateiname(Dateiname.Length - 1)
                End If
            End If
            If SchnittstArt = ESchnittstArt.Export Then
                ' A cancelled dialog or an empty name leaves inpFileName unchanged.
                If SaveFileDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
                If SaveFileDialog.FileName = "" Then Exit Sub
                FileName = SaveFileDialog.FileName
            Else
                If OpenFileDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
                If OpenFileDialog.FileName = "" Then Exit Sub
                FileName = OpenFileDialog.FileName
            End If
            inpFileName.Text = FileName
        Catch ex As Exception
            err.ProgrammName = "frmAllgBuSchnittstelle, in Buchungsdatei Click"
            err.VbStandardFehler(ex)
            Exit Try
        End Try
    End Sub

    ''' <summary>
    ''' Works like the booking-file button, but the result goes to txtZusatzliste; the dialog name
    ''' is still prefilled from inpFileName.
    ''' </summary>
    Private Sub cmdZusatzliste_Click(sender As System.Object, e As System.EventArgs) Handles cmdZusatzliste.Click
        Dim FileName As String = ""
        Try
            If Trim(inpFileName.Text) <> "" Then
                Dim Dateiname As String() = inpFileName.Text.Split("\")
                SaveFileDialog.FileName = Dateiname(Dateiname.Length - 1)
            End If

            If SchnittstArt = ESchnittstArt.Export Then
                If SaveFileDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
                If SaveFileDialog.FileName = "" Then Exit Sub
                FileName = SaveFileDialog.FileName
            Else
                If OpenFileDialog.ShowDialog() <> DialogResult.OK Then Exit Sub
                If OpenFileDialog.FileName = "" Then Exit Sub
                FileName = OpenFileDialog.FileName
            End If
            txtZusatzliste.Text = FileName
        Catch ex As Exception
            err.ProgrammName = "frmAllgBuSchnittstelle, in Zusatzliste Click"
            err.VbStandardFehler(ex)
            Exit Try
        End Try
    End Sub

    Private Sub BuAusgabeWiederholen()
        Try
            If Info.SAPExport Then
                ' Both dates must be given before anything is reset; on a missing date the user is
                ' sent back to that field and nothing changes.
                If Not IsDate(inpVonDatum.Text) Or inpVonDatum.Text = 0 Then
                    MsgBox("Bitte geben Sie ein VonDatum an.")
                    inpVonDatum.Focus()
                    Exit Try
                End If
                If Not IsDate(inpBisDatum.Text) Or inpBisDatum.Text = 0 Then
                    MsgBox("Bitte geben Sie ein BisDatum an.")
                    inpBisDatum.Focus()
                    Exit Try
                End If

                Dim Jahr As String
                ' The booking table name carries a year, taken from the from-date only, e.g.
                ' from-date 15.03.2023 queries ObjKanzleibuchungen2023; bookings in later years of
                ' the range are not read.
                Jahr = Year(CDate(inpVonDatum.Text))
                ' Quotes in the account and date texts are doubled so they stay inside the SQL
                ' literals. The object and voucher bounds go through CLng, so a non-numeric entry
                ' throws and ends in the catch before any row is changed.
                BuData = _bookingConnection.abfrageAusführen("SELECT * FROM ObjKanzleibuchungen" & Jahr & " WHERE BuObjNr BETWEEN " & CLng(inpVonObjNr.Text) & " AND " & CLng(inpBisObjNr.Text) & " AND BuKontoNr BETWEEN '" & Replace(FromAccountNrField.Text, "'", "''") & "' AND '" & Replace(InputToAccountNr.Text, "'", "''") & "' AND BuDatum BETWEEN datevalue('" & Replace(inpVonDatum.Text, "'", "''") & "') " & _
                                                " AND datevalue('" & Replace(inpBisDatum.Text, "'", "''") & "') AND BuBelegNr BETWEEN " & CLng(inpVonBelegNr.Text) & " AND " & CLng(inpBisBelegNr.Text) & " ORDER BY BuObjNr  ")
                For Each BuSatz As DataRow In BuData.Rows
                    ' Setting the export number back to 0 marks each matching booking as not yet
                    ' exported.
                    BuSatz("BuAusgabeNr") = 0
                Next
                ' Pending edits are committed through the binding context before update writes the
                ' changed rows back to the booking database.
                Me.BindingContext(BuData).EndCurrentEdit()
                _bookingConnection.update()
                Info.NotifyService.ShowBalloonTip("Die Export-Nummer wurde zurückgesetzt. Sie können nun den Export für den gewählten Zeitraum erneut starten.")
                ' With SAP export on, only the reset happens; no export runs and no log is
                ' printed.
                Exit Try
            End If
            Dim InBuchungsart As String
            InBuchungsart = InputBox("Welche Buchungsausgabe wiederholen?")
            If IsNumeric(InBuchungsart) Then
                ' A numeric entry lower than the shown export number replaces it; a larger or
                ' non-numeric entry leaves the label as it is.
                If CLng(InBuchungsart) < CLng(lblExportNr.Text) Then lblExportNr.Text = InBuchungsart
                lblAnzBuSätze = InBuchungsart
            End If
            ' EchtDurchführen is True only while ExportVerarbeitung runs, so that call is the real
            ' export and not a trial run.
            EchtDurchführen = True
            ExportVerarbeitung()
            EchtDurchführen = False
            Info.ListLabel.Variables.Add("SAPExport", Info.SAPExport)
            Info.ListLabel.Variables.Add("vonObj", inpVonObjNr.Text)
            Info.ListLabel.Variables.Add("bisObj", inpBisObjNr.Text)
            Info.ListLabel.Variables.Add("vonKonto", FromAccountNrField.Text)
            Info.ListLabel.Variables.Add("bisKonto", InputToAccountNr.Text)
            Info.ListLabel.Variables.Add("vonDatum", inpVonDatum.Text)
            Info.ListLabel.Variables.Add("bisDatum", inpBisDatum.Text)
            Info.ListLabel.Variables.Add("vonBeleg", inpVonBelegNr.Text)
            Info.ListLabel.Variables.Add("bisBeleg", inpBisBelegNr.Text)
            Info.ListLabel.Variables.Add("AnzahlBuchungen", lblAnzBuSätze)
            Info.ListLabel.Variables.Add("ExportNr", iMaxBuAusgabeNr - 1) 'Die vorher geupdatet Nummer wird übergeben!
            'Hier gehts weiter mit dem Ausdruck der Liste.
            'Mandant...
            Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0)("MandName"))
            Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0)("MandName2"))
            Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0)("MandName3"))
            Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0)("MandAnschrift"))
            Dim sTemp As String
            sTemp = ""
            ' The country code is placed before the postcode only when it is present, e.g. "A",
            ' "1010" and "Wien" give "A-1010 Wien"; a null or empty value gives "1010 Wien".
            If IsDBNull(MaData.Rows(0)("MandNation")) OrElse MaData.Rows(0)("MandNation") = "" Then
                sTemp = ""
            Else
                sTemp = MaData.Rows(0)("MandNation") & "-"
            End If
            Info.ListLabel.Variables.Add("MandantZusatzAnschrift", sTemp & MaData.Rows(0)("MandPlz") & " " & MaData.Rows(0)("MandOrt"))
            ' Both handover tables go into one DataSet so the log template can read the summary
            ' and the detail rows from a single data source.
            Dim ds As New DataSet
            ds.Tables.Add(ÜbergabeTabelle)
            ds.Tables.Add(ÜbergabeTabelleDetail)
            Info.ListLabel.DataSource = ds
            Application.DoEvents()
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Exportprotokoll.lst"
            Application.DoEvents()
            Info.ListLabel.AutoShowSelectFile = False
            Application.DoEvents()
            ' File selection and print options are turned off and normal print mode is set before
            ' the printer dialog opens.
            Info.ListLabel.AutoDestination = combit.ListLabel24.LlPrintMode.Normal
            lblProgress.Text = "Druckerauswahl..."
            Info.ListLabel.AutoShowPrintOptions = False
            progBar.PerformStep()
            Application.DoEvents()
            lblProgress.Text = "Starte Druckvorgang..."

            hvwPrinter = New quariRa.hvwPrintDialog
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            hvwPrinter.ShowDialog()


            ' The progress bar advances once before and once after the printer dialog.
            progBar.PerformStep()

            lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"
            ' After the run, both the export number label and lblAnzBuSätze show iMaxBuAusgabeNr,
            ' while the log was given that value minus one.
            lblExportNr.Text = iMaxBuAusgabeNr
            lblAnzBuSätze = iMaxBuAusgabeNr
        Catch ex As Exception
            err.ProgrammName = "frmAllgBuSchnittstelle, in BuAusgabeWiederholen"
            err.VbStandardFehler(ex)
            Exit Try
        End Try
    End Sub

#End Region
End Class
