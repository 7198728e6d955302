' Prepares and runs payment slip printing for one client database. The Load handler sets up the
' menu and points every connection at the client path. It then reads client data and the saved
' settings and shows or hides controls according to Art. The connection paths must be set first,
' because MandSelect and EinstellungLaden query through MaCon and EinstCon.
' WertsicherungZahlscheinDirektdruck repeats that setup for a selection list passed in by the
' caller. It builds the transfer tables, feeds printer offsets, form flags and client names into
' ListLabel variables, binds the data and opens the print dialog. ObjSelect reads object rows that
' are still valid on a status date.
Imports combit.ListLabel24
Imports hvwAllgError.err
Imports System.ComponentModel
Imports quariRa
Imports SecurityFeatures = combit.ListLabel24.SecurityFeatures
Imports hvwDBCon.dbCon
Imports GlobaleProperties.gp
Imports hvwZwInfo.Zw
Imports hvwZwInfo
Imports GlobaleProperties

Partial Public Class frmZahlscheinDruck
    Inherits hvwStandardForm

    ''' <summary>
    ''' Adds the F2 and F5 menu entries, loads client data and settings, and adapts the controls to
    ''' Art. Every exception is reported under a fixed program name and swallowed, so the form still
    ''' opens after a failure.
    ''' </summary>
    Private Sub frmBefristeteMietverträge_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try
            Me.ToolBar.Visible = False
            err.DllName = "ixtaVik"
            setMenu(False)
            addMenuBarItem("AuswahlHilfe", "Auswahlhilfe (F2)", "")
            addMenuBarItem("Justierung", "Druckjustierung (F5)", "")
            MenuBar.Items("AuswahlHilfe").DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            AddHandler MenuBar.Items("AuswahlHilfe").Click, AddressOf AuswahlHilfe
            MenuBar.Items("Justierung").DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            AddHandler MenuBar.Items("Justierung").Click, AddressOf OptionenJustierung
            ' These paths must be set before MandSelect and EinstellungLaden below, because both
            ' run their queries through these connections.
            EinstCon.pfad = Info.HvDbPfadMand
            MaCon.pfad = Info.HvDbPfadMand
            VoCon.pfad = Info.HvDbPfadMand
            ObjCon.pfad = Info.HvDbPfadMand
            OpCon.pfad = Info.HvDbPfadMand
            SchlCon.pfad = Info.HvDbPfadMand
            TxCon.pfad = Info.HvDbPfadMand
            SubBnCon.pfad = Info.HvDbPfadMand
            MandSelect()
            ' Hides the checkboxes that do not apply to the current Art. Kinds not listed keep
            ' every checkbox visible.
            Select Case Art
                Case ZahlscheinArt.Standard
                    chkKeineAnrede.Visible = False
                    chkTextDauerrechnung.Visible = False
                    chkKeineAdresse.Visible = False
                Case ZahlscheinArt.Verständigung
                    chkKeinZsDauerauftrag.Visible = False
                    chkZsBeiEinzug.Visible = False
                    chkGuthabenBkNachv.Visible = False
                    chkGuthabenBkNachv.Visible = False
                    chkKeineAdresse.Visible = False
            End Select
            ' Verständigung has its own prescription-type combo and label. Every other Art shows
            ' cmbAuswVorschrArtWertsich instead.
            Select Case Art
                Case ZahlscheinArt.Verständigung
                    lblVoArtAuswVerstQuer.Visible = True
                    cmbVerstAuswVorschrArt.Visible = True
                    lblNormalAuswHeader.Visible = False
                    cmbAuswVorschrArtWertsich.Visible = False
                Case Else
                    lblVoArtAuswVerstQuer.Visible = False
                    cmbVerstAuswVorschrArt.Visible = False
                    lblNormalAuswHeader.Visible = True
                    cmbAuswVorschrArtWertsich.Visible = True
            End Select
            ' Verständigung, Einmalrechnungen and Dauerbelastungen get no count selection and no
            ' blank-slip options.
            Select Case Art
                Case ZahlscheinArt.Verständigung, ZahlscheinArt.Einmalrechnungen, ZahlscheinArt.Dauerbelastungen
                    grpAnzahlAuswahl.Visible = False
                    grpZahlschLeer.Visible = False
                    rdNormalZs.Visible = False
                    rdLeerZs.Visible = False
                    rdLeerZsBeDaten.Visible = False
            End Select
            ' Runs after the visibility switches. Settings 7 and 8 inside it are applied according
            ' to Art.
            EinstellungLaden()
            BeAuswahl.init(Info)
            ' The Designer button is shown only when UserNr is 0.
            If Info.UserNr = 0 Then
                Designer.Visible = True
            Else
                Designer.Visible = False
            End If
            ' With ConvertCRLF on, ListLabel converts line breaks in field contents, so multi-line
            ' texts print as separate lines.
            Info.ListLabel.ConvertCRLF = True

            ' Only these three kinds set hlpAufrufArt. For any other Art it keeps its previous
            ' value.
            Select Case Art
                Case ZahlscheinArt.Standard
                    hlpAufrufArt = "Standard"
                Case ZahlscheinArt.Monatsset
                    hlpAufrufArt = "Monatsset"
                Case ZahlscheinArt.Quartalsset
                    hlpAufrufArt = "Quartalsset"
            End Select

        Catch ex As Exception
            err.ProgrammName = "frmZahlscheinDruck, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Prints without the interactive selection: the caller's list becomes the selection and the
    ''' prescription-type combo is forced to index 1 for this run. Only ListLabelException is caught
    ''' here. Any other exception reaches the caller after the Finally block has restored the combo.
    ''' </summary>
    Public Sub WertsicherungZahlscheinDirektdruck(ByVal AuswahlListe As Windows.Forms.ListBox.ObjectCollection)
        ' Passed to the report as the TextVerkleinern variable further down.
        textVerkleinern = False
        ' Nullable so that Finally can tell whether the combo index was read. If the run fails
        ' earlier, the value stays Nothing and the combo is left alone.
        Dim Einstellung As Integer? = Nothing
        Try
            EinstCon.pfad = Info.HvDbPfadMand
            MaCon.pfad = Info.HvDbPfadMand
            VoCon.pfad = Info.HvDbPfadMand
            ObjCon.pfad = Info.HvDbPfadMand
            OpCon.pfad = Info.HvDbPfadMand
            SchlCon.pfad = Info.HvDbPfadMand
            TxCon.pfad = Info.HvDbPfadMand
            MandSelect()
            ' EinstellungLaden sets cmbAuswVorschrArtWertsich from setting 9. The value parked
            ' later is therefore the stored setting, not an earlier on-screen choice.
            EinstellungLaden()
            BeAuswahl.init(Info)
            BeAuswahl.setAuswahlListe(AuswahlListe)
            'Das oben darf auch weg da das so wie ausgeführt für ZS momentan egal ist
            Einstellung = cmbAuswVorschrArtWertsich.SelectedIndex
            ' The user's selection is parked in Einstellung and index 1 is forced for this run. It
            ' is put back in the Finally block on every path.
            cmbAuswVorschrArtWertsich.SelectedIndex = 1
            ' The flag is reset first, so the check after BuildTabelle reacts only to a
            ' cancellation during this run.
            VerarbeitungAbgebrochen = False
            lblProgress.Text = "Beginne Verarbeitung..."
            ParameterErzeugen()
            ' If no table comes back, the run ends silently. Finally still restores the combo.
            BeData = BeAuswahl.getTable(Date.MinValue, Date.MinValue, Nothing)
            If BeData Is Nothing Then Exit Sub
            progBar.Maximum = BeData.Rows.Count
            BuildTabelle()
            If VerarbeitungAbgebrochen Then Exit Sub
            ' BuildTabelle may change BeData, so the bar maximum is taken again and the bar
            ' restarts at 0.
            progBar.Maximum = BeData.Rows.Count
            progBar.Value = 0
            progBar.PerformStep()
            ' An empty transfer table shows a five-second balloon and ends the run before any
            ' printer settings are touched.
            If ÜbergabeTabelle.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, _
                "Kein Datensatz gefunden", _
                "Es wurde keine Datensätze zur Verarbeitung gefunden.", ToolTipIcon.Info)
                Exit Sub
            End If
            ' Uses the name of the default printer. Stored offsets are looked up per form name and
            ' printer name.
            Dim Drucker As String = (New Printing.PrintDocument()).PrinterSettings.PrinterName
            DruckEinstellungen = dbDruckEinstellungen.EinstSelect(Me.Name, Drucker, Info.HvDbPfadAllg)
            ' For a printer with no record, a record is created and the three offsets are set to
            ' 0. Otherwise each stored setting name, trimmed, becomes a report variable with its
            ' stored value.
            If DruckEinstellungen.Rows.Count = 0 Then
                dbDruckEinstellungen.AddNewPrinter(Me.Name, Drucker, Info.HvDbPfadAllg)
                Info.ListLabel.Variables.Add("Abstand Oben", 0)
                Info.ListLabel.Variables.Add("Abstand Rechts", 0)
                Info.ListLabel.Variables.Add("OCRB ZS Oben", 0)
            Else
                For Each x As DataRow In DruckEinstellungen.Rows
                    Info.ListLabel.Variables.Add(Trim(x.Item("DruckEinstellung")), x.Item("DruckEinstWert"))
                Next
            End If
            Info.ListLabel.Variables.Add("KeineAnrede", chkKeineAnrede.Checked)
            Info.ListLabel.Variables.Add("Dauerverrechnung", chkTextDauerrechnung.Checked)
            Info.ListLabel.Variables.Add("KeineAdresse", chkKeineAdresse.Checked)
            ' The client name and address come from the first row that MandSelect read into
            ' MaData.
            Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0).Item("MandName"))
            Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0).Item("MandName2"))
            Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0).Item("MandName3"))
            Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0).Item("MandAnschrift"))
            Info.ListLabel.Variables.Add("TextVerkleinern", textVerkleinern)
            Application.DoEvents()
            ' Standard binds the flat table alone. Every other Art binds a DataSet holding the
            ' slip table and the position table.
            If Art = ZahlscheinArt.Standard Then
                Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
            Else
                Dim dataset As New DataSet
                dataset.Tables.Add(ÜbergabeTabelle)
                dataset.Tables.Add(ÜbergabePoTabelle)
                ' Monatsset and Verständigung link the tables as "Verbindung", Quartalsset as
                ' "Verbindung2". Einmalrechnungen and Dauerbelastungen get no relation.
                If (Art = ZahlscheinArt.Monatsset) Or (Art = ZahlscheinArt.Verständigung) Then
                    ' Passing False for createConstraints adds no unique or foreign key
                    ' constraints. ZahlscheinID values are therefore not checked when the relation
                    ' is created.
                    dataset.Relations.Add("Verbindung", ÜbergabeTabelle.Columns("ZahlscheinID"), _
                    ÜbergabePoTabelle.Columns("ZahlscheinID"), False)
                End If
                If Art = ZahlscheinArt.Quartalsset Then
                    dataset.Relations.Add("Verbindung2", ÜbergabeTabelle.Columns("ZahlscheinID"), _
                    ÜbergabePoTabelle.Columns("ZahlscheinID"), False)
                End If
                Info.ListLabel.SetDataBinding(dataset)
            End If
            progBar.PerformStep()
            Application.DoEvents()
            ' The project file comes from SetListLabelPfad. With AutoShowSelectFile off, the user
            ' gets no file chooser.
            Info.ListLabel.AutoProjectFile = SetListLabelPfad()
            Application.DoEvents()
            progBar.PerformStep()
            Application.DoEvents()
            Info.ListLabel.AutoShowSelectFile = False
            Application.DoEvents()
            ' Output goes straight to the printer without ListLabel's print options. Printer
            ' choice and start happen in hvwPrintDialog.
            Info.ListLabel.AutoDestination = LlPrintMode.Printer
            lblProgress.Text = "Druckerauswahl..."
            Info.ListLabel.AutoShowPrintOptions = False
            progBar.PerformStep()
            Application.DoEvents()
            lblProgress.Text = "Starte Druckvorgang..."
            hvwPrinter = New hvwPrintDialog
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            hvwPrinter.ShowDialog()
            progBar.PerformStep()
            lblProgress.Text = "Verarbeitung erfolgreich durchgeführt!"
        Catch ex1 As combit.ListLabel24.ListLabelException
            ' Only ListLabel errors land here. The label tells the user the run stopped early.
            lblProgress.Text = "Verarbeitung vorzeitig abgebrochen..."
            err.ProgrammName = "frmZahlscheinDruck, in WertsicherungZahlscheinDirektdruck"
            err.VbStandardFehler(ex1)
        Finally
            ' Puts back the index parked before the run, on success, early exit or exception.
            If Einstellung.HasValue Then cmbAuswVorschrArtWertsich.SelectedIndex = Einstellung.Value

        End Try
    End Sub

    ''' <summary>
    ''' Reads every row of AllgMandDaten into MaData. On failure the error is reported and MaData
    ''' keeps its previous contents.
    ''' </summary>
    Private Sub MandSelect()
        Try
            MaData = MaCon.abfrageAusführen("SELECT * FROM AllgMandDaten")
        Catch ex As Exception
            err.ProgrammName = "frmZahlscheinDruck, in MandSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the eight settings 4 to 9, 401 and 382 and copies each value into its control. Each
    ''' missing row is created with value 0 and written back at once, so later loads find it.
    ''' </summary>
    Private Sub EinstellungLaden()
        Try
            EinstData = EinstCon.abfrageAusführen("SELECT * FROM AllgEinstellungen WHERE AllgEinstNr = 4 OR AllgEinstNr = 5 OR AllgEinstNr = 6 OR AllgEinstNr = 7 OR AllgEinstNr = 8 OR AllgEinstNr = 9 OR AllgEinstNr = 401 OR AllgEinstNr = 382")
            'Neu laden der Auswahleinstellung
            Dim primKey(1) As DataColumn
            ' AllgEinstNr becomes the key, so Rows.Find can look up each setting by its number.
            primKey(0) = EinstData.Columns("AllgEinstNr")
            EinstData.PrimaryKey = primKey
            Dim EinstRow As DataRow
            EinstRow = EinstData.Rows.Find(4)
            If EinstRow Is Nothing Then
                EinstRow = EinstData.NewRow
                EinstRow.Item("AllgEinstNr") = 4
                EinstRow.Item("AllgEinstWert") = 0
                EinstRow.Item("AllgEinstText") = "VerstQuer keine Anrede"
                EinstData.Rows.Add(EinstRow)
                ' Ends the pending edit on the binding before the update writes the new row to the
                ' database.
                Me.BindingContext(EinstData).EndCurrentEdit()
                EinstCon.update()
            End If
            ' The stored value converts implicitly to Checked: 0 gives unchecked and any other
            ' number gives checked.
            Me.chkKeineAnrede.Checked = EinstRow.Item("AllgEinstWert")
            EinstRow = EinstData.Rows.Find(5)
            If EinstRow Is Nothing Then
                EinstRow = EinstData.NewRow
                EinstRow.Item("AllgEinstNr") = 5
                EinstRow.Item("AllgEinstWert") = 0
                EinstRow.Item("AllgEinstText") = "Zahlsch drucken bei Einzug"
                EinstData.Rows.Add(EinstRow)
                Me.BindingContext(EinstData).EndCurrentEdit()
                EinstCon.update()
            End If
            Me.chkZsBeiEinzug.Checked = EinstRow.Item("AllgEinstWert")
            EinstRow = EinstData.Rows.Find(6)
            If EinstRow Is Nothing Then
                EinstRow = EinstData.NewRow
                EinstRow.Item("AllgEinstNr") = 6
                EinstRow.Item("AllgEinstWert") = 0
                EinstRow.Item("AllgEinstText") = "Zahlsch drucken bei Dauerauftrag"
                EinstData.Rows.Add(EinstRow)
                Me.BindingContext(EinstData).EndCurrentEdit()
                EinstCon.update()
            End If
            Me.chkKeinZsDauerauftrag.Checked = EinstRow.Item("AllgEinstWert")
            EinstRow = EinstData.Rows.Find(7)
            If EinstRow Is Nothing Then
                EinstRow = EinstData.NewRow
                EinstRow.Item("AllgEinstNr") = 7
                EinstRow.Item("AllgEinstWert") = 0
                EinstRow.Item("AllgEinstText") = "Zahlsch Auswahl Versandadresse"
                EinstData.Rows.Add(EinstRow)
                Me.BindingContext(EinstData).EndCurrentEdit()
                EinstCon.update()
            End If
            ' Settings 7 and 8 both feed cmbAuswVersAdresse. Setting 7 applies to every Art except
            ' Verständigung, and setting 8 only to Verständigung, so exactly one of them sets the
            ' combo.
            If Art <> ZahlscheinArt.Verständigung Then cmbAuswVersAdresse.SelectedIndex = EinstRow.Item("AllgEinstWert")
            EinstRow = EinstData.Rows.Find(8)
            If EinstRow Is Nothing Then
                EinstRow = EinstData.NewRow
                EinstRow.Item("AllgEinstNr") = 8
                EinstRow.Item("AllgEinstWert") = 0
                EinstRow.Item("AllgEinstText") = "Verst Auswahl Versandadresse"
                EinstData.Rows.Add(EinstRow)
                Me.BindingContext(EinstData).EndCurrentEdit()
                EinstCon.update()
            End If
            If Art = ZahlscheinArt.Verständigung Then cmbAuswVersAdresse.SelectedIndex = EinstRow.Item("AllgEinstWert")
            EinstRow = EinstData.Rows.Find(9)
            If EinstRow Is Nothing Then
                EinstRow = EinstData.NewRow
                EinstRow.Item("AllgEinstNr") = 9
                EinstRow.Item("AllgEinstWert") = 0
                EinstRow.Item("AllgEinstText") = "Verst Auswahl VorschrArt"
                EinstData.Rows.Add(EinstRow)
                Me.BindingContext(EinstData).EndCurrentEdit()
                EinstCon.update()
            End If
            ' Setting 9 sets cmbAuswVorschrArtWertsich for every Art. This is the index that
            ' WertsicherungZahlscheinDirektdruck parks and overrides.
            cmbAuswVorschrArtWertsich.SelectedIndex = EinstRow.Item("AllgEinstWert")
            EinstRow = EinstData.Rows.Find(401)
            If EinstRow Is Nothing Then
                EinstRow = EinstData.NewRow
                EinstRow.Item("AllgEinstNr") = 401
                EinstRow.Item("AllgEinstWert") = 0
                EinstRow.Item("AllgEinstText") = "BkNachVer Guthaben-ZS drucken"
                EinstData.Rows.Add(EinstRow)
                Me.BindingContext(EinstData).EndCurrentEdit()
                EinstCon.update()
            End If
            Me.chkGuthabenBkNachv.Checked = EinstRow.Item("AllgEinstWert")
            EinstRow = EinstData.Rows.Find(382)
            If EinstRow Is Nothing Then
                EinstRow = EinstData.NewRow
                EinstRow.Item("AllgEinstNr") = 382
                EinstRow.Item("AllgEinstWert") = 0
                EinstRow.Item("AllgEinstText") = "Zahlsch Ausw VorschrArt"
                EinstData.Rows.Add(EinstRow)
                Me.BindingContext(EinstData).EndCurrentEdit()
                EinstCon.update()
            End If
            ' Setting 382 drives chkTextDauerrechnung, which reaches the report as the
            ' Dauerverrechnung variable.
            Me.chkTextDauerrechnung.Checked = EinstRow.Item("AllgEinstWert")
        Catch ex As Exception
            err.ProgrammName = "frmZahlscheinDruck, in EinstellungLaden"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills ObjData with the rows of one object that are valid on the status date.
    ''' </summary>
    Private Sub ObjSelect(ByVal ObjNr As Integer)
        Try
            ' Info.Monatsstatus is the default. With chkIndMonStat checked, the typed date is
            ' parsed instead; an unparsable entry leaves Datum at Date.MinValue. Otherwise the
            ' client's status date from the first MaData row is used, if there is one.
            Dim Datum As Date = Info.Monatsstatus
            If chkIndMonStat.Checked = True Then
                Date.TryParse(inpMonStatInd.Text, Datum)
            Else
                If Not IsNothing(MaData) Then
                    If MaData.Rows.Count > 0 Then Datum = MaData.Rows(0).Item("MandMonStatusDatum")
                End If
            End If
            ' A row matches when it has no end date or ends on or after Datum; the equality branch
            ' covers a row ending exactly on the status date. Datum is inserted as text, so its
            ' format follows the current culture.
            ObjData = ObjCon.abfrageAusführen("SELECT * FROM ObjDaten " & _
            " WHERE ObjNummer = " & ObjNr & _
            " AND (isnull(ObjGueltigBisDatum) " & _
            " OR (ObjGueltigBisDatum > datevalue('" & _
            Datum & "')) OR (ObjGueltigBisDatum = datevalue('" & _
            Datum & "')))")
        Catch ex As Exception
            ' Errors are reported and swallowed, and ObjData keeps its previous contents.
            err.ProgrammName = "frmZahlscheinDruck, in ObjSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub


End Class
