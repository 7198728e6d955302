' Lets the user pick a printer and adjust three print offsets for payment slips (top, side and the
' OCR-B line position), saves them for that printer, and shows a print preview with sample data so
' the alignment can be checked on paper. On load the printer list is filled and PrinterSelect
' reads the stored offsets for the chosen printer into the text boxes; each later printer change
' repeats that read. Saving turns the three boxes into numbers and writes them back in the same
' order they were read. The preview builds throwaway DataTables shaped for the layout in Art,
' binds them to Info.ListLabel with the current offsets as variables, and sends it to a preview
' for the selected printer.
Imports combit.ListLabel24

Imports quariRa.funktionen
Imports hvwAllgError.err
Imports quariRa
Imports GlobaleProperties.Info


Public Class frmJustierung
    ''' <summary>
    ''' Settings are read and written under this key together with the printer name, so every load
    ''' and save in this form goes through the same records.
    ''' </summary>
    Const FORM_NAME As String = "frmZahlscheinDruck"

    ''' <summary>
    ''' Set by the caller before the form is shown; it decides how many sample slips the preview
    ''' builds, whether position rows and a relation are added, and which template file is loaded.
    ''' </summary>
    Public Art As frmZahlscheinDruck.ZahlscheinArt
    ''' <summary>
    ''' Optional printer name to preselect; an empty string keeps the list's default selection.
    ''' </summary>
    Public Printer As String
    ''' <summary>
    ''' Holds the settings rows from the last PrinterSelect call; it is replaced on every printer
    ''' change.
    ''' </summary>
    Private EinstData As DataTable

    ''' <summary>
    ''' Hooked to VisibleChanged and FormClosed; with an empty body those events do nothing extra in
    ''' this form.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles MyBase.VisibleChanged, MyBase.FormClosed   'Private Überschreibt hier Public der erbenden Klasse, muss daher Public sein

    End Sub

    Private Sub frmJustierung_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        Try
            Me.ToolBar.Visible = False
            DllName = "hvwZahlscheinDruck"

            ' Fills the combo box first, because PrinterSelect reads the selected item to look up
            ' the settings.
            funktionen.getPrinters(cmbPrinters)
            ' Changing the selection raises cmbPrinters_SelectedIndexChanged, which already loads
            ' the settings; the explicit call below still covers the case where the selection did
            ' not change.
            If Printer <> "" Then
                cmbPrinters.SelectedItem = Printer
            End If
            PrinterSelect()
            ' Scales the font by the global factor, e.g. 9 pt × 1.25 gives 11.25 pt; switching
            ' AutoScaleMode to Font afterwards lets the controls grow with it.
            Me.Font = New System.Drawing.Font(Font.FontFamily, Font.Size * Convert.ToSingle(Info.ScaleFaktor))
            Me.AutoScaleMode = AutoScaleMode.Font
        Catch ex As Exception
            ProgrammName = "frmJustierung, in FormLoad"
            VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub PrinterSelect()
        Try
            ' Returns one row per stored setting, each with its name in DruckEinstellung and its
            ' value in DruckEinstWert.
            EinstData = dbDruckEinstellungen.EinstSelect(FORM_NAME, cmbPrinters.SelectedItem, Info.HvDbPfadAllg)

            If EinstData.Rows.Count = 0 Then                                                                        'Wenn es diesen Rechner bzw. Drucker noch nicht gibt wird ein neuer Datensatz angelegt mit Einstellungen 0
                ' The text boxes are set to zero so they match the values of the new record.
                dbDruckEinstellungen.AddNewPrinter(FORM_NAME, cmbPrinters.SelectedItem, Info.HvDbPfadAllg)
                inpObererRand.Text = 0
                inpLinkerRand.Text = 0
                inpOCRB.Text = 0

            Else                                                                                                    'Sonst werden die letzten Einstellungen angezeigt
                Dim DTRows As DataRowCollection = EinstData.Rows
                Dim Keys(1) As DataColumn
                Keys(0) = EinstData.Columns("DruckEinstellung")
                ' Making the setting name the primary key is what lets Rows.Find below look a row
                ' up by its name string.
                EinstData.PrimaryKey = Keys
                Dim DTRow As DataRow

                ' If one of the three named rows is missing, Find returns Nothing and the indexer
                ' throws, which lands in the catch below and leaves the remaining boxes unchanged.
                DTRow = DTRows.Find("Abstand Oben")
                inpObererRand.Text = DTRow("DruckEinstWert")

                ' The value stored as Abstand Rechts is shown in the box named inpLinkerRand, and
                ' the save writes that box back in the same position.
                DTRow = DTRows.Find("Abstand Rechts")
                inpLinkerRand.Text = DTRow("DruckEinstWert")

                DTRow = DTRows.Find("OCRB ZS Oben")
                inpOCRB.Text = DTRow("DruckEinstWert")
                DTRows = Nothing
            End If
        Catch ex As Exception
            ProgrammName = "frmJustierung, in PrinterSelect"
            VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub cmdSpeichern_Click(sender As Object, e As System.EventArgs) Handles cmdSpeichern.Click
        Try
            Try
                ' CDbl follows the current culture, so under a German locale "1,5" becomes 1.5;
                ' text that cannot be converted throws here and goes to the warning below. The
                ' order top, side, OCR-B must stay the same as the order in which PrinterSelect
                ' fills the boxes.
                Dim DGKeys As Double() = {CDbl(inpObererRand.Text), CDbl(inpLinkerRand.Text), CDbl(inpOCRB.Text)}
                dbDruckEinstellungen.UpdatePrinterRow(FORM_NAME, cmbPrinters.SelectedItem, Info.HvDbPfadAllg, DGKeys)

            Catch ex As Exception
                ' A failed conversion or a failed update both end here, so nothing is closed and
                ' the user can correct the input.
                MsgBox("Es wurden falsche Werte übergeben, bitte versuchen Sie es erneut.", vbExclamation, "Speichern wurde abgebrochen")
                Exit Sub
            End Try

            ' Reached only after a successful save, so the dialog stays open after the warning.
            Me.Close()
            ' Disposes after closing so the form's resources are freed right away instead of on
            ' collection.
            Me.Dispose()
        Catch ex As Exception
            ProgrammName = "frmJustierung, in Speichern"
            VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the offsets every time the selection changes, so the boxes always show the values
    ''' stored for the printer in the list.
    ''' </summary>
    Private Sub cmbPrinters_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles cmbPrinters.SelectedIndexChanged
        Try
            PrinterSelect()
        Catch ex As Exception
            ProgrammName = "frmJustierung, in cmbPrinters_SelectedIndexChanged"
            VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub cmdVorschau_Click(sender As System.Object, e As System.EventArgs) Handles cmdVorschau.Click
        Dim Tabelle As DataTable
        Dim TabZeile As DataRow
        Dim AnzZS As Integer
        Dim PoTabelle As DataTable


        Try
            ' All columns are untyped strings; the report template reads them by these exact
            ' names, so renaming a column breaks the layout binding.
            Tabelle = New DataTable
            Tabelle.TableName = "Tabelle"
            Tabelle.Columns.Add("Empfänger")
            Tabelle.Columns.Add("IBAN")
            Tabelle.Columns.Add("BIC")
            Tabelle.Columns.Add("Zahlungsref")
            Tabelle.Columns.Add("Betrag")
            Tabelle.Columns.Add("VerwZweck")
            Tabelle.Columns.Add("VerwZweckListe1")
            Tabelle.Columns.Add("VerwZweckListe2")
            Tabelle.Columns.Add("Kontoinhaber")
            Tabelle.Columns.Add("OCRB")
            Tabelle.Columns.Add("Adresse")
            Tabelle.Columns.Add("UID")
            Tabelle.Columns.Add("ObjektText")
            Tabelle.Columns.Add("Anrede")
            Tabelle.Columns.Add("BetreffZeile1")
            Tabelle.Columns.Add("BetreffZeile2")
            Tabelle.Columns.Add("ZahlscheinID")

            'Es werden 4 Zahlscheine hinzugefügt. Diese und die Zeilen im Positionen-Datensatz sind identisch und dienen als  
            'Mustervorgabe um zu sehen, ob alle Daten im Druckbereich liegen.

            If Art = frmZahlscheinDruck.ZahlscheinArt.Monatsset Then AnzZS = 1
            ' Any Art value not tested here leaves AnzZS at 0, so the loop adds no slips and the
            ' preview is empty.
            If Art = frmZahlscheinDruck.ZahlscheinArt.Verständigung Then AnzZS = 4
            If Art = frmZahlscheinDruck.ZahlscheinArt.Standard Then AnzZS = 4
            If Art = frmZahlscheinDruck.ZahlscheinArt.Quartalsset Then AnzZS = 3

            For i = 1 To AnzZS
                TabZeile = Tabelle.NewRow
                ' The running number keeps the sample slips apart in the preview.
                TabZeile("Empfänger") = "Hausverwaltung Zahlscheine " & i
                TabZeile("IBAN") = "AT121234512345678901"
                TabZeile("BIC") = "BANKKENNZ"
                TabZeile("Zahlungsref") = "123456789012"
                TabZeile("Betrag") = "12500"
                TabZeile("VerwZweck") = "Verwendung für Vorschreibung"
                TabZeile("VerwZweckListe1") = ""

                ' Only the Verständigung layout gets a different holder name per slip, because its
                ' relation below joins positions to slips by holder name; every other layout uses
                ' one name for all slips.
                If Art = frmZahlscheinDruck.ZahlscheinArt.Verständigung Then
                    Select Case i
                        Case 1
                            TabZeile("Kontoinhaber") = "Max Mustermann"
                        Case 2
                            TabZeile("Kontoinhaber") = "Magda Mustermann"
                        Case 3
                            TabZeile("Kontoinhaber") = "Erika Mustermann"
                        Case 4
                            TabZeile("Kontoinhaber") = "Martin Mustermann"
                    End Select
                Else
                    TabZeile("Kontoinhaber") = "Max Mustermann"
                End If

                TabZeile("Adresse") = "Kontoinhaberwohnort 1" & vbNewLine & "1234 Ort"
                TabZeile("ObjektText") = "Standardisierter Verständigungstext" & vbNewLine & "Die Werte in der folgenden Aufstellung sind rein zufällig gewählt."
                TabZeile("Anrede") = "Sehr geehrter Herr"
                TabZeile("BetreffZeile1") = "Objektinformation" & vbNewLine & "UID: 0000000"
                TabZeile("BetreffZeile2") = "Zahlungsinformation" & vbNewLine & "Wohnadresse ---"
                ' ZahlscheinID equals the loop counter (1 to AnzZS) and is the parent key for the
                ' Quartalsset relation.
                TabZeile("ZahlscheinID") = i
                ' Pads the amount to eleven digits and adds the terminator: 1250000 becomes
                ' "00001250000<".
                TabZeile("OCRB") = Format(CDec(1250000), "00000000000") & "<"
                TabZeile("UID") = "ATU123456789"
                Tabelle.Rows.Add(TabZeile)
            Next

            ' For Standard this empty table is never bound; only the other layouts fill and use
            ' it.
            PoTabelle = New DataTable
            If Art <> frmZahlscheinDruck.ZahlscheinArt.Standard Then
                PoTabelle = New DataTable
                PoTabelle.TableName = "PoTabelle"
                PoTabelle.Columns.Add("Kontoinhaber")
                PoTabelle.Columns.Add("Entgelt")
                PoTabelle.Columns.Add("Netto")
                PoTabelle.Columns.Add("Mwst")
                PoTabelle.Columns.Add("MwstBetrag")
                PoTabelle.Columns.Add("Brutto")
                PoTabelle.Columns.Add("SchlBez")
                PoTabelle.Columns.Add("Schlüssel")
                PoTabelle.Columns.Add("ZahlscheinID")

                ' Position values are random, so each preview shows different numbers; only the
                ' layout is meant to be checked.
                Dim Zufall As New Random
                For i = 1 To 5
                    TabZeile = PoTabelle.NewRow
                    TabZeile("Kontoinhaber") = "Max Mustermann"
                    TabZeile("Entgelt") = "Abrechnung " & i
                    ' Next's upper bound is exclusive: Netto is i times a value from 1 to 1999,
                    ' and Mwst below ranges 0 to 19.
                    TabZeile("Netto") = i * Zufall.Next(1, 2000)
                    TabZeile("Mwst") = Zufall.Next(0, 20)
                    TabZeile("MwstBetrag") = Zufall.Next(1, 2000) * (i)
                    TabZeile("Brutto") = Zufall.Next(1, 2000) * (i)
                    TabZeile("SchlBez") = "Abr" & i
                    ' Gives three decimals, e.g. 0.5 × 10 becomes "5.000" with the culture's
                    ' decimal separator.
                    TabZeile("Schlüssel") = Format(Zufall.NextDouble * 10, "#0.000")
                    If Art = frmZahlscheinDruck.ZahlscheinArt.Verständigung Or Art = frmZahlscheinDruck.ZahlscheinArt.Monatsset Then
                        TabZeile("ZahlscheinID") = 1
                    Else
                        TabZeile("ZahlscheinID") = 3                                                                           'Beim Quartalset muss der erste DS den Zahlscheinaufdruck beinhalten
                    End If
                    PoTabelle.Rows.Add(TabZeile)
                Next
                ' Each of the three further groups of five positions repeats the first block with
                ' the holder name and ID of slips 2, 3 and 4, so every slip in this layout gets
                ' its own five rows through the holder-name relation.
                If Art = frmZahlscheinDruck.ZahlscheinArt.Verständigung Then
                    For i = 1 To 5
                        TabZeile = PoTabelle.NewRow
                        TabZeile("Kontoinhaber") = "Magda Mustermann"
                        TabZeile("Entgelt") = "Abrechnung " & i
                        TabZeile("Netto") = i * Zufall.Next(1, 2000)
                        TabZeile("Mwst") = Zufall.Next(0, 20)
                        TabZeile("MwstBetrag") = Zufall.Next(1, 2000) * (i)
                        TabZeile("Brutto") = Zufall.Next(1, 2000) * (i)
                        TabZeile("SchlBez") = "Abr" & i
                        TabZeile("Schlüssel") = Format(Zufall.NextDouble * 10, "#0.000")
                        TabZeile("ZahlscheinID") = 2
                        PoTabelle.Rows.Add(TabZeile)
                    Next

                    For i = 1 To 5
                        TabZeile = PoTabelle.NewRow
                        TabZeile("Kontoinhaber") = "Erika Mustermann"
                        TabZeile("Entgelt") = "Abrechnung " & i
                        TabZeile("Netto") = i * Zufall.Next(1, 2000)
                        TabZeile("Mwst") = Zufall.Next(0, 20)
                        TabZeile("MwstBetrag") = Zufall.Next(1, 2000) * (i)
                        TabZeile("Brutto") = Zufall.Next(1, 2000) * (i)
                        TabZeile("SchlBez") = "Abr" & i
                        TabZeile("Schlüssel") = Format(Zufall.NextDouble * 10, "#0.000")
                        TabZeile("ZahlscheinID") = 3
                        PoTabelle.Rows.Add(TabZeile)
                    Next

                    For i = 1 To 5
                        TabZeile = PoTabelle.NewRow
                        TabZeile("Kontoinhaber") = "Martin Mustermann"
                        TabZeile("Entgelt") = "Abrechnung " & i
                        TabZeile("Netto") = i * Zufall.Next(1, 2000)
                        TabZeile("Mwst") = Zufall.Next(0, 20)
                        TabZeile("MwstBetrag") = Zufall.Next(1, 2000) * (i)
                        TabZeile("Brutto") = Zufall.Next(1, 2000) * (i)
                        TabZeile("SchlBez") = "Abr" & i
                        TabZeile("Schlüssel") = Format(Zufall.NextDouble * 10, "#0.000")
                        TabZeile("ZahlscheinID") = 4
                        PoTabelle.Rows.Add(TabZeile)
                    Next
                End If
            End If

            If Art = frmZahlscheinDruck.ZahlscheinArt.Standard Then
                ' Standard has no positions, so only the slip table is bound under the name the
                ' template expects.
                Info.ListLabel.SetDataBinding(Tabelle, "Tabelle")
            Else
                Dim DS As New DataSet
                DS.Tables.Add(Tabelle)
                DS.Tables.Add(PoTabelle)
                If Art = frmZahlscheinDruck.ZahlscheinArt.Monatsset Or Art = frmZahlscheinDruck.ZahlscheinArt.Verständigung Then
                    ' Passing False creates no unique or foreign-key constraints, so repeated
                    ' parent values or child rows without a matching parent do not throw.
                    DS.Relations.Add("Verbindung", Tabelle.Columns("Kontoinhaber"), PoTabelle.Columns("Kontoinhaber"), False)
                End If

                If Art = frmZahlscheinDruck.ZahlscheinArt.Quartalsset Then
                    ' Joins positions by slip number; all five rows carry ID 3, so only the third
                    ' of the three sample slips gets positions.
                    DS.Relations.Add("Verbindung2", Tabelle.Columns("ZahlscheinID"), PoTabelle.Columns("ZahlscheinID"), False)
                End If
                Info.ListLabel.SetDataBinding(DS)
            End If

            ' The offsets are parsed again from the boxes, so unsaved edits show in the preview at
            ' once; non-numeric text throws into the catch and no preview opens.
            Info.ListLabel.Variables.Add(Trim("Abstand_Oben"), CDbl(inpObererRand.Text))                  'Rand oben
            Info.ListLabel.Variables.Add(Trim("Abstand_Rechts"), CDbl(inpLinkerRand.Text))               'Rand rechts
            Info.ListLabel.Variables.Add(Trim("OCRB_ZS_Oben"), CDbl(inpOCRB.Text))
            ' The remaining variables are fixed sample values so the template has something to
            ' print for each field.
            Info.ListLabel.Variables.Add("KeineAnrede", False)
            Info.ListLabel.Variables.Add("Dauerverrechnung", True)
            Info.ListLabel.Variables.Add("KeineAdresse", False)
            Info.ListLabel.Variables.Add("MandantName1", "Mandant Name 1")
            Info.ListLabel.Variables.Add("MandantName2", "MandName2")
            Info.ListLabel.Variables.Add("MandantName3", "MandName3")
            Info.ListLabel.Variables.Add("MandantAnschrift", "MandAnschrift")
            Info.ListLabel.Variables.Add("TextVerkleinern", False)

            Select Case Art
                Case frmZahlscheinDruck.ZahlscheinArt.Standard
                    ' Every template is read from the Templates folder below
                    ' Info.HvDbPfadTemplate; for an Art not listed, the project file from the
                    ' previous print stays set.
                    Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Zahlscheine Standard.lst"
                Case frmZahlscheinDruck.ZahlscheinArt.Monatsset
                    Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Zahlschein Monatsset.lst"
                Case frmZahlscheinDruck.ZahlscheinArt.Quartalsset
                    Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Zahlschein Quartalset.lst"
                Case frmZahlscheinDruck.ZahlscheinArt.Verständigung
                    Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Verständigung Quer.lst"
            End Select

            ' Switches off the file chooser and the print-options dialog and forces a preview, so
            ' the chosen template opens directly on screen.
            Info.ListLabel.AutoShowSelectFile = False
            Info.ListLabel.AutoDestination = LlPrintMode.Preview
            Info.ListLabel.AutoShowPrintOptions = False

            ' Passing the selected printer name makes the preview use that printer's page setup,
            ' which is the device whose offsets are being adjusted.
            Info.ListLabel.Print(cmbPrinters.SelectedItem)

        Catch ex As Exception
            ProgrammName = "frmJustierung, in cmdVorschauClick"
            VbStandardFehler(ex)
        End Try
    End Sub
End Class
