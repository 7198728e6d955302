' Opens the List & Label report designer with the same data and variables a print run of the
' payment slips would use. It first checks the blank-slip inputs. It then loads tenant or
' sub-tenant rows through BeAuswahl into BeData, builds the hand-over tables, and adds printer
' offsets, check-box flags and client fields as variables. The order matters: the selection is set
' up before getTable, BuildTabelle runs before the row checks, and the data is bound before Design
' is called.
Imports sylavoZwInfo
Imports System.Drawing.Printing
Imports quariRa.quariRa
Imports combit.ListLabel24

Partial Public Class frmZahlscheinDruck
    Inherits quariRa.hvwStandardForm

    Private Sub Designer_Click(sender As Object, e As EventArgs) Handles Designer.Click
        Dim DrName As String
        Dim rwDruckAttribute As DataRow
        ' Reset on every click, so the designer always receives False for the TextVerkleinern
        ' variable.
        textVerkleinern = False
        Try
            ' Both text selections are rebuilt on each click and stored in form fields shared with
            ' the rest of the class.
            objTexteMieter = New AuswTextArt(Info.HvDbPfadMand, err, "VerstA4Mieter")
            objTexteEigent = New AuswTextArt(Info.HvDbPfadMand, err, "VerstA4Eigent")

            ' Only the two blank-slip options are checked. Both need an amount, but only rdLeerZs
            ' needs a count.
            If rdLeerZsBeDaten.Checked Or rdLeerZs.Checked Then
                If inpZSBetrag.Text = "" Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde kein Zahlscheinbetrag eingegeben.", ToolTipIcon.Error)
                    Exit Sub
                End If

                If inpAnzLeerZS.Text.Length = 0 And rdLeerZs.Checked Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde keine Anzahl Zahlscheine eingegeben.", ToolTipIcon.Error)
                    inpAnzLeerZS.Focus()
                    Exit Sub
                End If

                Dim leerAnzahlZS As Integer
                Dim leerZSBetrag As Decimal

                ' Because VB's And does not short-circuit, TryParse always runs, but a bad count
                ' only blocks rdLeerZs. For example, a count of "abc" with rdLeerZsBeDaten gets
                ' through.
                If Not Integer.TryParse(inpAnzLeerZS.Text, leerAnzahlZS) And rdLeerZs.Checked Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Im Feld Anzahl Zahlscheine sind nur Zahlen gültig.", ToolTipIcon.Error)
                    inpAnzLeerZS.Text = ""
                    Exit Sub
                End If

                ' The parse uses the current culture, so on a German system "12,50" gives 12.50.
                If Not Decimal.TryParse(inpZSBetrag.Text, leerZSBetrag) Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Im Feld Betrag Zahlscheine sind nur Betragswerte gültig.", ToolTipIcon.Error)
                    inpZSBetrag.Text = ""
                    Exit Sub
                End If
            End If

            qrCodeMitDrucken = funktionen.QrCodeMitDrucken(Info)

            lblProgress.Text = "Beginne Verarbeitung..."
            ' Blank slips skip the tenant query. The progress maximum then comes from the count
            ' already validated for rdLeerZs.
            If Not rdLeerZs.Checked Then
                If Not chkSubBns.Checked Then
                    BeAuswahl.TabellenBezeichner = "BestandnehmerDaten"
                    BeAuswahl.SubBn = False
                    ' The selection's table name and SubBn flag are set, and its parameters are
                    ' built, before getTable reads them.
                    ParameterErzeugen()
                    BeData = BeAuswahl.getTable(Date.MinValue, Date.MinValue, Nothing)

                    If BeData Is Nothing Then Exit Sub

                    progBar.Maximum = BeData.Rows.Count
                    progBar.Value = 0
                    HasSubBn = False
                Else
                    BeAuswahl.TabellenBezeichner = "SubBestandnehmerDaten"
                    BeAuswahl.SubBn = True

                    ParameterErzeugenSubBn()
                    BeData = BeAuswahl.getTable(Date.MinValue, Date.MinValue, Nothing)

                    ' A Nothing result ends the handler without any message.
                    If BeData Is Nothing Then Exit Sub

                    ' An empty sub-tenant result stops here with a message box. An empty
                    ' main-tenant result goes on and is caught by the row check after
                    ' BuildTabelle.
                    If BeData.Rows.Count > 0 Then
                        HasSubBn = True
                    Else
                        MsgBox("Mit den ausgewählten Einstellungen wurden keine SubBestandnehmer zum Drucken gefunden. " & vbNewLine &
                               "Vorgang wird abgebrochen", vbInformation, "Keine SubBestandnehmer gefunden")
                        Exit Sub
                    End If

                    progBar.Maximum = BeData.Rows.Count
                    progBar.Value = 0

                End If
            Else
                ' For rdLeerZs the TryParse check above has already accepted this text, so CInt
                ' gets a numeric string.
                progBar.Maximum = CInt(inpAnzLeerZS.Text)
            End If

            ' The row checks below read ÜbergabeTabelle or ÜbergabePoTabelle after this call.
            BuildTabelle()

            ' Verständigung needs position rows, while every other kind needs rows in the main
            ' table.
            If Art <> ZahlscheinArt.Verständigung Then
                If ÜbergabeTabelle.Rows.Count = 0 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                    Exit Sub
                End If
            Else
                If ÜbergabePoTabelle.Rows.Count = 0 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                    Exit Sub
                End If
            End If

            ' The default printer's name is the key for the stored print settings.
            DrName = New PrintDocument().PrinterSettings.PrinterName

            '--> liest die Druck-Parameter von der DB ein
            DruckEinstellungen = dbDruckEinstellungen.EinstSelect(Name, DrName, Info.HvDbPfadAllg)

            ' For a printer used for the first time, an entry is added and zero offsets are
            ' supplied, so the layout's offset variables still exist.
            If DruckEinstellungen.Rows.Count = 0 Then

                '-->Noch keine Drucker-Einstellungen vorhanden
                dbDruckEinstellungen.AddNewPrinter(Name, DrName, Info.HvDbPfadAllg)

                'db-Prameter
                Info.ListLabel.Variables.Add("Abstand Oben", 0)
                Info.ListLabel.Variables.Add("Abstand Rechts", 0)
                Info.ListLabel.Variables.Add("OCRB ZS Oben", 0)
            Else
                For Each rwDruckAttribute In DruckEinstellungen.Rows
                    ' Each settings row becomes one variable, named by the trimmed
                    ' DruckEinstellung text.
                    Info.ListLabel.Variables.Add(Trim(CStr(rwDruckAttribute("DruckEinstellung"))), rwDruckAttribute("DruckEinstWert"))
                Next
            End If


            ' Kontrollfelder an List & Label übergeben
            Info.ListLabel.Variables.Add("KeineAnrede", chkKeineAnrede.Checked)
            Info.ListLabel.Variables.Add("Dauerverrechnung", chkTextDauerrechnung.Checked)
            Info.ListLabel.Variables.Add("KeineAdresse", chkKeineAdresse.Checked)

            ' Werte des Mandanten an list & LABEL übergeben
            Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0).Item("MandName"))
            Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0).Item("MandName2"))
            Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0).Item("MandName3"))
            Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0).Item("MandAnschrift"))

            Info.ListLabel.Variables.Add("TextVerkleinern", textVerkleinern)


            System.Windows.Forms.Application.DoEvents()
            ' Standard binds only the main table, under the name "Tabelle". All other kinds bind a
            ' DataSet that holds both tables.
            If Art = ZahlscheinArt.Standard Then
                Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
            Else
                Dim maindataset As DataSet = New DataSet
                maindataset.Tables.Add(ÜbergabeTabelle)
                maindataset.Tables.Add(ÜbergabePoTabelle)

                If Art = ZahlscheinArt.Monatsset Or Art = ZahlscheinArt.Verständigung Then
                    ' The relation on ZahlscheinID is created without constraints, so position
                    ' rows without a matching main row do not throw. Kinds other than Monatsset,
                    ' Verständigung and Quartalsset get no relation.
                    maindataset.Relations.Add("Verbindung", ÜbergabeTabelle.Columns("ZahlscheinID"), ÜbergabePoTabelle.Columns("ZahlscheinID"), False)
                End If

                If Art = ZahlscheinArt.Quartalsset Then
                    maindataset.Relations.Add("Verbindung2", ÜbergabeTabelle.Columns("ZahlscheinID"), ÜbergabePoTabelle.Columns("ZahlscheinID"), False)
                End If

                Info.ListLabel.SetDataBinding(maindataset)
            End If
            System.Windows.Forms.Application.DoEvents()
            ' FileAlsoNew lets the designer create the project file if the path from
            ' SetListLabelPfad does not exist yet.
            Info.ListLabel.AutoProjectFile = SetListLabelPfad()
            System.Windows.Forms.Application.DoEvents()

            Info.ListLabel.AutoProjectType = LlProject.List Or LlProject.FileAlsoNew
            System.Windows.Forms.Application.DoEvents()

            Try
                ' An ObjectDisposedException from the designer is ignored on purpose.
                Info.ListLabel.Design()
            Catch ex As ObjectDisposedException
            End Try

        Catch ex As ListLabelException
            ' Only List & Label exceptions are shown to the user. Any other exception leaves this
            ' handler.
            MessageBox.Show("Information: " & ex.Message & vbCrLf & _
            "This information was generated by a List & Label custom exception.", "Information", _
            MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub


End Class
