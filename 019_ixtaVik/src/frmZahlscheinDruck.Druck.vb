' Builds and prints payment slips ("Zahlscheine") for the selected client through List & Label.
' The print button checks the client version, validates the blank-slip inputs, and loads either
' lessee or sub-lessee rows through BeAuswahl. BuildTabelle then turns them into ÜbergabeTabelle
' (and ÜbergabePoTabelle for the set and notice kinds). Saved printer offsets and form options
' become report variables, the tables are bound, and the template chosen by SetListLabelPfad is
' printed via hvwPrintDialog. The remaining handlers keep the layout in step with the three slip
' modes and save each option as soon as it changes.
Imports quariRa.quariRa
Imports hvwDbCon
Imports hvwQrCodeGenerator
Imports System.Data.SqlClient
Imports System.Drawing.Drawing2D
Imports combit.ListLabel24

Partial Public Class frmZahlscheinDruck
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Holds a set of rates together with the period they apply to; Satz(6) declares seven
    ''' elements, indices 0 to 6, because VB array bounds are upper bounds.
    ''' </summary>
    Private Class MwstSatzTyp
        Public Satz(6) As Decimal
        Public ValidFrom As Date
        Public ValidTo As Date
    End Class

    ''' <summary>
    ''' Druck aller Rechnungen starten
    ''' </summary>
    Private Sub DruckStarten_Click(sender As System.Object, e As System.EventArgs) Handles DruckStarten.Click
        ' Reset at the start of every run; whatever value it holds when the report variables are
        ' filled is passed on as "TextVerkleinern".
        textVerkleinern = False

        'Prüfen, ob Version geupdated werden muss
        Dim BenötigtUpdate As Boolean
        ' The template path for the current kind is passed to the version check as well, so the
        ' check and the later AutoProjectFile use the same file.
        BenötigtUpdate = funktionen.ClientUpdateIstAlt(Info.ProgrammVersionClient, Info.ProgrammVersionServer, Info.DBVersion, SetListLabelPfad(), False)

        ' This exit happens before the Try, so the reentry flag is never set and needs no reset
        ' here.
        If BenötigtUpdate Then
            Exit Sub
        End If

        ' Zur Vermeidung von Mehrfachstarts
        If inDruckVerarbeitung Then Exit Sub


        ' Every Exit Sub inside this block still runs Finally, so inDruckVerarbeitung is cleared
        ' on each early return. Only ListLabelException is caught; any other exception propagates
        ' after Finally has cleared the flag.
        Try

            ' Set before any data work so a second click while DoEvents is pumping messages is
            ' ignored by the guard above.
            inDruckVerarbeitung = True

            ' Text collections for tenants and owners are reloaded on each run from the client
            ' database, keyed by their text-type names.
            objTexteMieter = New AuswTextArt(Info.HvDbPfadMand, err, "VerstQuerMieter")
            objTexteEigent = New AuswTextArt(Info.HvDbPfadMand, err, "VerstQuerEigent")

            ' Cleared here so an abort left over from an earlier run does not stop this one;
            ' BuildTabelle is the step that can set it.
            VerarbeitungAbgebrochen = False

            Dim StdPrinter As String

            ' Validation applies only to the two blank-slip modes; for normal slips the amount and
            ' count fields are not checked.
            If rdLeerZsBeDaten.Checked = True Or rdLeerZs.Checked = True Then

                'Betrag Null abfangen
                If inpZSBetrag.Text = "" Then
                    ' An empty amount is rejected in both blank modes, while the count checks
                    ' below apply only when rdLeerZs is selected.
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde kein Zahlscheinbetrag eingegeben.", ToolTipIcon.Error)
                    Exit Sub
                End If

                'Keine Anzahl eingegeben
                Dim AnzahlLeerZs As Integer
                ' And evaluates both operands, but the error is only raised when rdLeerZs is
                ' checked; in rdLeerZsBeDaten mode an empty count passes.
                If inpAnzLeerZS.Text.Length = 0 And rdLeerZs.Checked = True Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde keine Anzahl Zahlscheine eingegeben.", ToolTipIcon.Error)
                    inpAnzLeerZS.Focus()
                    Exit Sub
                End If

                'Anzahl Zahlscheine muss Integer sein
                If Integer.TryParse(inpAnzLeerZS.Text, AnzahlLeerZs) = False And rdLeerZs.Checked = True Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Im Feld Anzahl Zahlscheine sind nur Zahlen gültig.", ToolTipIcon.Error)
                    inpAnzLeerZS.Text = ""
                    Exit Sub
                End If

                'Zahlscheinbetrag muss Decimal sein
                Dim Zahlscheinbetrag As Decimal
                ' Parsing follows the current culture, so the accepted decimal separator depends
                ' on the user's regional settings.
                If Decimal.TryParse(inpZSBetrag.Text, Zahlscheinbetrag) = False Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Im Feld Betrag Zahlscheine sind nur Betragswerte gültig.", ToolTipIcon.Error)
                    inpZSBetrag.Text = ""
                    Exit Sub
                End If


            End If

            'Soll Qr-Code mitgedruckt werden?
            qrCodeMitDrucken = funktionen.QrCodeMitDrucken(Info)

            lblProgress.Text = "Beginne Verarbeitung..."
            '---------------------------------
            '2. Datentabelle aufbauen
            '---------------------------------
            If rdLeerZs.Checked = False Then

                ' Two selection paths: lessee rows or sub-lessee rows. Each sets the table name
                ' and the SubBn flag before its parameter builder runs, so getTable queries the
                ' matching source.
                If chkSubBns.Checked = False Then
                    'Auswahl nach BN
                    BeAuswahl.TabellenBezeichner = "BestandnehmerDaten"
                    BeAuswahl.SubBn = False

                    ParameterErzeugen()


                    'Die Daten abfragen
                    BeData = BeAuswahl.getTable(Nothing, Nothing, Nothing)

                    ' A Nothing result stops the run silently; an empty lessee table goes on and
                    ' is reported later as "no records" once the print table is checked.
                    If BeData Is Nothing Then
                        Exit Sub
                    End If

                    'Progressbar einstellen
                    progBar.Maximum = BeData.Rows.Count
                    ' The bar is scaled to one step per selected row for the table-building phase.
                    progBar.Value = 0

                    HasSubBn = False
                Else
                    'Auswahl nach subBn
                    BeAuswahl.TabellenBezeichner = "SubBestandnehmerDaten"
                    BeAuswahl.SubBn = True

                    ParameterErzeugenSubBn()


                    'Die Daten abfragen
                    BeData = BeAuswahl.getTable(Nothing, Nothing, Nothing)

                    ' Unlike the lessee path, an empty sub-lessee result is reported with a
                    ' message box and aborts immediately.
                    If BeData Is Nothing Then
                        Exit Sub
                    End If

                    'Checken, ob überhaupt SubBn gefunden wurden
                    If BeData.Rows.Count > 0 Then
                        HasSubBn = True
                    Else
                        MsgBox("Mit den ausgewählten Einstellungen wurden keine SubBestandnehmer zum Drucken gefunden. " & vbNewLine & "Vorgang wird abgebrochen",
                                MsgBoxStyle.Information, "Keine SubBestandnehmer gefunden")
                        Exit Sub
                    End If

                    'Progressbar einstellen
                    progBar.Maximum = BeData.Rows.Count
                    progBar.Value = 0
                End If

            Else

                'bei leeren Zahlscheinen brauchen wir keinen Datensatz, um die Tabelle aufzubauen
                progBar.Maximum = CInt(inpAnzLeerZS.Text)

            End If

            'Die Datentabelle für Druck aufbauen
            BuildTabelle()

            ' BuildTabelle can cancel the run by setting VerarbeitungAbgebrochen; the progress bar
            ' is then left as it was.
            If VerarbeitungAbgebrochen Then Exit Sub

            '---------------------------------
            '4. Auswertung zuweisen
            '---------------------------------
            progBar.Maximum = 4
            ' The same bar is reused and rescaled for the print-preparation phase.
            progBar.Value = 0
            progBar.PerformStep()

            ' Catches both an empty lessee selection and blank-slip runs that produced no rows.
            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Exit Sub
            End If

            ' A fresh PrintDocument reports the system default printer, which is the key for the
            ' stored offsets.
            StdPrinter = New Drawing.Printing.PrintDocument().PrinterSettings.PrinterName

            ' Offsets are stored per form name and printer, so each printer keeps its own
            ' calibration.
            DruckEinstellungen = dbDruckEinstellungen.EinstSelect(MyBase.Name, StdPrinter, Info.HvDbPfadAllg)

            ' First use of a printer on this form: a settings record is created and the three
            ' offset variables start at 0.
            If DruckEinstellungen.Rows.Count = 0 Then

                'Neuen Drucker mit Einstellungen eintragen
                dbDruckEinstellungen.AddNewPrinter(MyBase.Name, StdPrinter, Info.HvDbPfadAllg)

                Info.ListLabel.Variables.Add("Abstand Oben", 0)
                Info.ListLabel.Variables.Add("Abstand Rechts", 0)
                Info.ListLabel.Variables.Add("OCRB ZS Oben", 0)
            Else

                'Die Druckvariablen zuweisen
                For Each r As DataRow In DruckEinstellungen.Rows
                    ' Each stored row becomes a report variable named by the trimmed
                    ' DruckEinstellung text with DruckEinstWert as its value.
                    Info.ListLabel.Variables.Add(Trim(CStr(r("DruckEinstellung"))), r("DruckEinstWert"))
                Next r
            End If


            Info.ListLabel.Variables.Add("KeineAnrede", chkKeineAnrede.Checked)
            Info.ListLabel.Variables.Add("Dauerverrechnung", chkTextDauerrechnung.Checked)

            Info.ListLabel.Variables.Add("KeineAdresse", chkKeineAdresse.Checked)
            ' Requires MaData to hold at least one row; the first row supplies the client name and
            ' address lines.
            Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0)("MandName"))
            Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0)("MandName2"))
            Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0)("MandName3"))
            Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0)("MandAnschrift"))
            Info.ListLabel.Variables.Add("TextVerkleinern", textVerkleinern)


            Application.DoEvents()

            'Datenbank zuweisen
            If Art = ZahlscheinArt.Standard Then
                Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
            Else
                'Bei Monatsset und Verständigung den Bezug herstellen!
                Dim ds As New DataSet
                ' Both tables go into one DataSet so List & Label can follow the relation from
                ' each slip to its item rows.
                ds.Tables.Add(ÜbergabeTabelle)
                ds.Tables.Add(ÜbergabePoTabelle)

                ' The relation joins on ZahlscheinID with createConstraints False, so no unique or
                ' foreign-key constraints are added to the tables.
                If Art = ZahlscheinArt.Monatsset Or Art = ZahlscheinArt.Verständigung Then ds.Relations.Add("Verbindung", ÜbergabeTabelle.Columns("ZahlscheinID"),
                                                                                                             ÜbergabePoTabelle.Columns("ZahlscheinID"), False)

                ' The quarterly set uses a differently named relation on the same columns, so its
                ' template refers to "Verbindung2".
                If Art = ZahlscheinArt.Quartalsset Then ds.Relations.Add("Verbindung2", ÜbergabeTabelle.Columns("ZahlscheinID"),
                                                                         ÜbergabePoTabelle.Columns("ZahlscheinID"), False)

                Info.ListLabel.SetDataBinding(ds)
            End If

            progBar.PerformStep()

            Application.DoEvents()
            ' The template for the current kind is loaded automatically instead of being chosen by
            ' the user.
            Info.ListLabel.AutoProjectFile = SetListLabelPfad()
            Application.DoEvents()

            progBar.PerformStep()
            Application.DoEvents()
            Info.ListLabel.AutoShowSelectFile = False
            Application.DoEvents()
            ' The file-selection and print-options dialogs stay off because destination and
            ' printer are chosen in hvwPrintDialog below.
            Info.ListLabel.AutoDestination = LlPrintMode.Normal
            lblProgress.Text = "Druckerauswahl..."
            '---------------------------------
            '5. Drucken
            '---------------------------------
            Info.ListLabel.AutoShowPrintOptions = False
            progBar.PerformStep()
            Application.DoEvents()

            lblProgress.Text = "Starte Druckvorgang..."
            hvwPrinter = New quariRa.hvwPrintDialog()
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "0", "0")
            ' Printing runs from this modal dialog; the success text is set once it closes.
            hvwPrinter.ShowDialog()
            progBar.PerformStep()
            lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"

        Catch ex As ListLabelException
            ' Only List & Label failures reach this handler; the label tells the user the run
            ' stopped and the shared error object reports the exception.
            lblProgress.Text = "Verarbeitung vorzeitig abgebrochen..."
            err.ProgrammName = "frmBefristeteMietverträge, in Druck_Starten"
            err.VbStandardFehler(ex)


        Finally
            inDruckVerarbeitung = False
        End Try

    End Sub

    Private Function SetListLabelPfad() As String

        ' Maps each slip kind to its template under the template root; any other value yields
        ' Nothing.
        Select Case Art
            Case ZahlscheinArt.Standard
                Return Info.HvDbPfadTemplate & "\Templates\Zahlscheine Standard.lst"
            Case ZahlscheinArt.Monatsset
                Return Info.HvDbPfadTemplate & "\Templates\Zahlschein Monatsset.lst"
            Case ZahlscheinArt.Quartalsset
                Return Info.HvDbPfadTemplate & "\Templates\Zahlschein Quartalset.lst"
            Case ZahlscheinArt.Verständigung
                Return Info.HvDbPfadTemplate & "\Templates\Verständigung Quer.lst"
        End Select

        Return Nothing
    End Function

    Private Sub chkIndMonStat_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkIndMonStat.CheckedChanged
        If chkIndMonStat.Checked = True Then
            inpMonStatInd.Enabled = True
        Else
            inpMonStatInd.Enabled = False
        End If
    End Sub

    Private Sub rdLeerZs_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdLeerZs.CheckedChanged
        ' Blank slips need no lessee selection or count grouping, so those controls are disabled
        ' while rdLeerZs is checked.
        BeAuswahl.Enabled = Not rdLeerZs.Checked
        grpAnzahlAuswahl.Enabled = Not rdLeerZs.Checked
        chkSubBns.Visible = Not rdLeerZs.Checked
        ' The payment-related options exist only on the standard slip, so their visibility is
        ' changed only for that kind.
        If Art = ZahlscheinArt.Standard Then
            chkGuthabenBkNachv.Visible = Not rdLeerZs.Checked
            chkKeinZsDauerauftrag.Visible = Not rdLeerZs.Checked
            chkZsBeiEinzug.Visible = Not rdLeerZs.Checked
        End If

        ' Every radio handler calls this; it reads all three buttons, so the handler that fires
        ' last leaves the layout matching the final selection.
        AnsichtErstellen()
    End Sub

    Private Sub rdNormalZs_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdNormalZs.CheckedChanged
        grpZahlschLeer.Enabled = Not rdNormalZs.Checked

        AnsichtErstellen()
    End Sub

    Private Sub rdLeerZsBeDaten_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rdLeerZsBeDaten.CheckedChanged
        ' In this mode the lessee data supplies the account details and the slips come from the
        ' selection, so only the purpose text and amount stay editable.
        If rdLeerZsBeDaten.Checked = True Then
            inpAnzLeerZS.Enabled = False
            inpZSIBAN.Enabled = False
            inpZSBIC.Enabled = False
            inpZSKontobezeich.Enabled = False
            inpZSVerwendung.Enabled = True
            inpZSBetrag.Enabled = True
        Else
            inpAnzLeerZS.Enabled = True
            inpZSIBAN.Enabled = True
            inpZSBIC.Enabled = True
            inpZSKontobezeich.Enabled = True
            inpZSVerwendung.Enabled = True
            inpZSBetrag.Enabled = True
        End If

        AnsichtErstellen()
    End Sub

    Private Sub AnsichtErstellen()
        ' Normal slips hide the blank-slip group and show the options at the left slot (12, 197).
        If rdNormalZs.Checked = True Then
            grpZahlschLeer.Visible = False
            grpZahlschLeer.Left = 470
            grpZahlschLeer.Top = 197

            grpStandardOptions.Left = 12
            grpStandardOptions.Top = 197

            lblNormalAuswHeader.Visible = True
            cmbAuswVorschrArtWertsich.Visible = True

            grpStandardOptions.Visible = True
            grpAnzahlAuswahl.Visible = True


        ElseIf rdLeerZsBeDaten.Checked = True Then
            grpZahlschLeer.Left = 470
            grpZahlschLeer.Top = 197
            grpStandardOptions.Left = 12
            grpStandardOptions.Top = 197

            lblZsIbanHeader.Visible = False
            inpZSIBAN.Visible = False

            Label4.Visible = False
            inpZSBIC.Visible = False

            Label5.Visible = False
            inpZSKontobezeich.Visible = False

            Label7.Visible = False
            inpAnzLeerZS.Visible = False

            lblNormalAuswHeader.Visible = False
            cmbAuswVorschrArtWertsich.Visible = False

            grpZahlschLeer.Visible = True
            grpStandardOptions.Visible = True
            grpAnzahlAuswahl.Visible = True

        ElseIf rdLeerZs.Checked = True Then
            grpStandardOptions.Visible = False
            grpAnzahlAuswahl.Visible = False

            grpZahlschLeer.Left = 12
            grpZahlschLeer.Top = 197

            lblZsIbanHeader.Visible = True
            inpZSIBAN.Visible = True

            Label4.Visible = True
            inpZSBIC.Visible = True

            Label5.Visible = True
            inpZSKontobezeich.Visible = True

            Label7.Visible = True
            inpAnzLeerZS.Visible = True

            grpZahlschLeer.Visible = True

        End If
    End Sub

    Private Sub chkZsBeiEinzug_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkZsBeiEinzug.CheckedChanged
        If chkZsBeiEinzug.Checked = True Then
            ' The checkbox state is saved at once as 1 or 0 under its own setting number, with no
            ' save step needed.
            EinstellungSpeichern(5, 1)
        Else
            EinstellungSpeichern(5, 0)
        End If
    End Sub

    Private Sub chkTextDauerrechnung_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkTextDauerrechnung.CheckedChanged
        If chkTextDauerrechnung.Checked = True Then
            EinstellungSpeichern(382, 1)
        Else
            EinstellungSpeichern(382, 0)
        End If
    End Sub

    Private Sub chkKeinZsDauerauftrag_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkKeinZsDauerauftrag.CheckedChanged
        If chkKeinZsDauerauftrag.Checked = True Then
            EinstellungSpeichern(6, 1)
        Else
            EinstellungSpeichern(6, 0)
        End If
    End Sub

    Private Sub chkGuthabenBkNachv_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkGuthabenBkNachv.CheckedChanged
        If chkGuthabenBkNachv.Checked = True Then
            EinstellungSpeichern(401, 1)
        Else
            EinstellungSpeichern(401, 0)
        End If
    End Sub

    Private Sub chkKeineAnrede_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkKeineAnrede.CheckedChanged
        If chkKeineAnrede.Checked = True Then
            EinstellungSpeichern(4, 1)
        Else
            EinstellungSpeichern(4, 0)
        End If
    End Sub

    Private Sub cmbAuswVersAdresse_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbAuswVersAdresse.SelectedIndexChanged
        ' The notice kind keeps its shipping-address choice under a separate setting number from
        ' the other kinds, so each remembers its own selection.
        If Art = ZahlscheinArt.Verständigung Then
            EinstellungSpeichern(8, cmbAuswVersAdresse.SelectedIndex)
        Else
            EinstellungSpeichern(7, cmbAuswVersAdresse.SelectedIndex)
        End If
    End Sub

    Private Sub cmbAuswVorschrArtWertsich_SelectedIndexChanged(sender As System.Object, e As System.EventArgs) Handles cmbAuswVorschrArtWertsich.SelectedIndexChanged
        EinstellungSpeichern(9, cmbAuswVorschrArtWertsich.SelectedIndex)
    End Sub

    Private Sub inpMonStatInd_TextChanged(sender As System.Object, e As System.EventArgs)

    End Sub

    ''' <summary>
    ''' Lets only digits, backspace and '.' through; DruckStarten_Click still parses the text as
    ''' Integer before use.
    ''' </summary>
    Private Sub inpAnzLeerZS_KeyPress(sender As System.Object, e As System.Windows.Forms.KeyPressEventArgs) Handles inpAnzLeerZS.KeyPress
        ' ======================================================================================================================
        ' Beschreibung:     Function stellt sicher, dass im Text-Feld nur Ziffern eingegeben werden.
        '                   Die Funktion wird über das Ereignis KeyPress ausgelöst.
        ' 
        ' Parameterbeschr.: ByVal sender As Object                  Objekt das die Funktion aufruft
        '                   ByVal e As System.Windows.Forms.KeyPressEventArgs   Objekt-Inhalt (KeyChar wird überprüft)
        '
        ' Rückgabewert      -
        ' ======================================================================================================================

        e.Handled = Not (Char.IsDigit(e.KeyChar) Or e.KeyChar = ControlChars.Back Or e.KeyChar = "."c)
    End Sub

    Private Sub chkSubBns_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles chkSubBns.CheckedChanged
        ' Keeps the selection control in step with the checkbox; DruckStarten_Click sets the flag
        ' again before querying.
        BeAuswahl.SubBn = chkSubBns.Checked
    End Sub

    Private Sub inpMonStatInd_Leave(sender As System.Object, e As System.EventArgs) Handles inpMonStatInd.Leave
        If chkIndMonStat.Checked = True Then
            ' Input is accepted as a full date or as month.year, tested by prefixing day 1;
            ' otherwise it is replaced with the current Monatsstatus formatted as two-digit month
            ' and four-digit year, so month 3 becomes "03".
            If Not IsDate(inpMonStatInd.Text) Then
                'Der User kann den Tag auch weglassen
                If Not IsDate("1." & inpMonStatInd.Text) Then inpMonStatInd.Text = Info.Monatsstatus.Month.ToString("D2") & "." & Info.Monatsstatus.Year.ToString("D4")
            End If
        End If
    End Sub

    Private Sub frmZahlscheinDruck_VisibleChanged(sender As Object, e As System.EventArgs) Handles Me.VisibleChanged
        ' Databases are closed on every visibility change as well as on close, so hiding the form
        ' releases them too.
        DatenbankenSchließen()
    End Sub

    Private Sub frmZahlscheinDruck_FormClosed(sender As Object, e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        DatenbankenSchließen()
    End Sub

End Class
