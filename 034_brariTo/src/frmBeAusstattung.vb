' Edits the equipment record of one property unit, chosen by the object and unit numbers in Info,
' and creates that record with default values if it does not exist yet. The single row in AusData
' (Rows(0)) is the shared state: Load fills it and binds the text and check boxes to it, and the
' key, folder and preview handlers write into it and save it through AusCon.update. The two key
' lists are stored as "*"-joined strings, which are split when the form loads and joined again
' when it closes. A picture folder is listed in the ListView, and up to five preview slots plus a
' main picture feed the print variables. Load must run first, because every other handler reads
' AusData.Rows(0).
Imports System.IO
Imports System.Runtime.InteropServices


Public Class frmBeAusstattung

#Region "Dimensions"

    ''' <summary>
    ''' Unit master data; only its first row's street, postcode and town are used, to build the
    ''' address label.
    ''' </summary>
    Dim BeData As DataTable
    Dim BeCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Holds the one equipment row of this unit; the bindings and handlers all work on Rows(0), and
    ''' AusCon.update writes the changes back.
    ''' </summary>
    Dim AusData As DataTable
    Dim AusCon As New hvwDBCon.hvwDBConNET

    'Daten zur Übergabe an ListLabel
    Dim ÜbergabeTabelle As DataTable
    Dim PDFÜbergabeTabelle As DataTable

    ''' <summary>
    ''' Image index for the next ListView item; it is never reset and neither image list is cleared,
    ''' so it keeps matching the position of the icons just added to both lists.
    ''' </summary>
    Dim nIndex As Integer = 0  'Zähler für die Items im ListView
    ''' <summary>
    ''' 0 means the main picture box, and 1 to 5 mean picPreview1 to picPreview5; it decides which
    ''' preview slot a double click or the Delete key changes, and it stays 0 until a box is
    ''' clicked.
    ''' </summary>
    Dim Fokus As Integer  'Wird gesetzt, wenn eine PictureBox aktiviert wird

#End Region

#Region "Form, Control und Datenbank"

    ''' <summary>
    ''' Sets up the menu, loads or creates the equipment row, binds the controls, fills the key
    ''' lists and previews, then scales the font; an exception at any step jumps to the Catch, and
    ''' the steps after it are skipped.
    ''' </summary>
    Private Sub frmBeAusstattung_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        err.DllName = "brariTo"

        Try
            MenuBar.Visible = True
            ToolBar.Visible = False

            'Menüeinträge ergänzen
            addMenuBarItem("mnuDruck", "Ausstattung als Liste drucken", "")
            ' The print handler is attached to Items(0), so this relies on the print entry being
            ' the first item of MenuBar.
            AddHandler MenuBar.Items(0).Click, Sub() AusstattungDrucken()

            'Daten des Datensatzes bestimmen
            lblObjNr.Text = Info.ObjektNummer
            lblBeNr.Text = Info.BeNummer

            'Beschreibende Felder bestücken
            BeCon.pfad = Info.HvDbPfadMand
            ' Rows(0) is read without a row check, so a unit with no master data raises an
            ' exception here and the rest of the load is skipped.
            BeData = BeCon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten WHERE BeObjNr = " & Info.ObjektNummer & " AND BeBeNr = " & Info.BeNummer)
            lblAnschrift.Text = BeData.Rows(0)("BeStrasse") & ", " & BeData.Rows(0)("BePLZ") & " " & BeData.Rows(0)("BeOrt")

            AusCon.pfad = Info.HvDbPfadMand
            AusData = AusCon.abfrageAusführen("SELECT * FROM BeAusstattung WHERE ObjNr = " & Info.ObjektNummer & " AND BeNr = " & Info.BeNummer)

            ' No equipment row exists yet, so a default row is inserted and saved before anything
            ' is bound to it.
            If AusData.Rows.Count = 0 Then
                'Es gibt noch keine Ausstattung -> Datensatz anlegen
                Dim neueRow = AusData.NewRow
                With neueRow
                    .Item("objnr") = Info.ObjektNummer
                    .Item("benr") = Info.BeNummer
                    ' Stored as a day.month.year text built from the current time, not as a date
                    ' value.
                    .Item("gueltigAb") = Format(Now, "dd.MM.yyyy")
                    .Item("Altbau") = False
                    .Item("SchluesselGesamt") = 0
                    .Item("SchluesselAusgegeben") = 0
                    .Item("SchluesselNummernAusgegeben") = ""
                    .Item("SchluesselNummern") = ""
                    .Item("bildPfad") = ""
                End With
                AusData.Rows.Add(neueRow)
                ' EndCurrentEdit finishes the pending edit so that the new row is part of the
                ' table when update writes it.
                BindingContext(AusData).EndCurrentEdit()
                AusCon.update()

                ' Queries again, so the bound table holds the record as the database now stores it
                ' and not the locally built row.
                AusData = AusCon.abfrageAusführen("SELECT * FROM BeAusstattung WHERE ObjNr = " & Info.ObjektNummer & " AND BeNr = " & Info.BeNummer)
            End If

            With AusData.Rows(0)
                ' Altbau is not bound to a control; the two radio buttons are set from it here and
                ' written back in FormClosing.
                If .Item("Altbau") = False Then
                    optNeubau.Checked = True
                Else
                    optAltbau.Checked = True
                End If
            End With

            'nun mit Daten des Datensatzes füllen
            'Datenbindungen der Controls
            'Check- und Textboxen an die Funktion anhängen

            For Each C As Control In grpAllgemein.Controls
                ' Each TextBox or CheckBox is bound to the column named by its control name
                ' without the first three characters, so inpanzZimmer binds to anzZimmer and
                ' chkKeller to Keller; other control types in the group get no binding.
                C.DataBindings.Clear()

                If TypeOf C Is TextBox Then
                    C.DataBindings.Clear()
                    C.DataBindings.Add("Text", AusData, C.Name.Substring(3))
                ElseIf TypeOf C Is CheckBox Then
                    C.DataBindings.Clear()
                    C.DataBindings.Add("Checked", AusData, C.Name.Substring(3))
                End If
            Next

            For Each C As Control In grpAbstellplätze.Controls
                C.DataBindings.Clear()

                If TypeOf C Is TextBox Then
                    C.DataBindings.Clear()
                    C.DataBindings.Add("Text", AusData, C.Name.Substring(3))
                ElseIf TypeOf C Is CheckBox Then
                    C.DataBindings.Clear()
                    C.DataBindings.Add("Checked", AusData, C.Name.Substring(3))
                End If
            Next

            For Each C As Control In grpBoden.Controls
                C.DataBindings.Clear()

                If TypeOf C Is TextBox Then
                    C.DataBindings.Clear()
                    C.DataBindings.Add("Text", AusData, C.Name.Substring(3))
                ElseIf TypeOf C Is CheckBox Then
                    C.DataBindings.Clear()
                    C.DataBindings.Add("Checked", AusData, C.Name.Substring(3))
                End If
            Next

            For Each C As Control In grpHeizung.Controls
                C.DataBindings.Clear()

                If TypeOf C Is TextBox Then
                    C.DataBindings.Add("Text", AusData, C.Name.Substring(3))
                ElseIf TypeOf C Is CheckBox Then
                    C.DataBindings.Add("Checked", AusData, C.Name.Substring(3))
                End If
            Next

            For Each C As Control In grpSonstiges.Controls
                C.DataBindings.Clear()

                If TypeOf C Is TextBox Then
                    C.DataBindings.Add("Text", AusData, C.Name.Substring(3))
                ElseIf TypeOf C Is CheckBox Then
                    C.DataBindings.Add("Checked", AusData, C.Name.Substring(3))
                End If
            Next

            ' These two boxes are bound on their own; clearing first matters, because adding a
            ' second binding for the same property raises an exception.
            inpgueltigAb.DataBindings.Clear()
            inpbildPfad.DataBindings.Clear()

            inpgueltigAb.DataBindings.Add("Text", AusData, inpgueltigAb.Name.Substring(3))
            inpbildPfad.DataBindings.Add("Text", AusData, inpbildPfad.Name.Substring(3))

            ' Must come after the binding of inpbildPfad, because LoadListView reads the folder
            ' from inpbildPfad.Text.
            LoadListView()

            ' Arrays with one empty element, so the checks below work even when a column is DBNull
            ' and Split never runs.
            Dim Nummern(0) As String
            Dim bestelltNummern(0) As String
            Dim istText As String
            Dim anzNummern As Integer = 0
            Dim anzAusg As Integer = 0

            With AusData.Rows(0)
                ' Split on "*": a stored "K1*K2*K3" gives three entries, and an empty string gives
                ' one empty entry.
                If Not IsDBNull(.Item("SchluesselNummern")) Then
                    istText = .Item("SchluesselNummern")
                    Nummern = istText.Split("*"c)
                End If

                If Not IsDBNull(.Item("SchluesselNummernAusgegeben")) Then
                    istText = .Item("SchluesselNummernAusgegeben")
                    bestelltNummern = istText.Split("*"c)
                End If
            End With

            ' Both the DBNull case (element Nothing) and the empty-string case count as zero keys,
            ' and no list item is added.
            If Nummern(0) Is Nothing Or Nummern(0) = "" Then
                anzNummern = 0
            Else
                anzNummern = Nummern.Count
                For x = 0 To Nummern.Count - 1
                    listSchluessel.Items.Add(Nummern(x))
                Next
            End If

            If bestelltNummern(0) Is Nothing Or bestelltNummern(0) = "" Then
                anzAusg = 0
            Else
                anzAusg = bestelltNummern.Count
                For x = 0 To bestelltNummern.Count - 1
                    listSchluesselAusg.Items.Add(bestelltNummern(x))
                Next
            End If

            lblSchlAusgegben.Text = anzAusg
            ' The total is the not-issued keys plus the issued keys, so with 3 in listSchluessel
            ' and 2 issued it shows 5, and the issued label shows 2.
            lblSchlGes.Text = anzNummern + anzAusg

            With AusData.Rows(0)
                ' Each preview is loaded only when its path column is neither DBNull nor empty.
                If Not IsDBNull(.Item("preview1Pfad")) Then
                    If .Item("preview1Pfad") <> "" Then picPreview1.ImageLocation = .Item("preview1Pfad")
                End If

                If Not IsDBNull(.Item("preview2Pfad")) Then
                    If .Item("preview2Pfad") <> "" Then picPreview2.ImageLocation = .Item("preview2Pfad")
                End If

                If Not IsDBNull(.Item("preview3Pfad")) Then
                    If .Item("preview3Pfad") <> "" Then picPreview3.ImageLocation = .Item("preview3Pfad")
                End If

                If Not IsDBNull(.Item("preview4Pfad")) Then
                    If .Item("preview4Pfad") <> "" Then picPreview4.ImageLocation = .Item("preview4Pfad")
                End If

                If Not IsDBNull(.Item("preview5Pfad")) Then
                    If .Item("preview5Pfad") <> "" Then picPreview5.ImageLocation = .Item("preview5Pfad")
                End If
            End With


            ' Multiplies the form font by Info.ScaleFaktor, so a 9 pt font with a factor of 1.25
            ' becomes 11.25 pt; font-based autoscaling then sizes the controls to match.
            Me.Font = New System.Drawing.Font(Me.Font.FontFamily, Me.Font.Size * Info.ScaleFaktor)
            Me.AutoScaleMode = AutoScaleMode.Font
        Catch ex As Exception
            err.ProgrammName = "frmBeAusstattung, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs on every visibility change as well as on close, and closes both connections.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        AusCon.schließen()
        BeCon.schließen()
    End Sub

    ''' <summary>
    ''' Writes the radio button state, both key lists and the folder path back into the row, then
    ''' saves.
    ''' </summary>
    Private Sub frmBeAusstattung_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' AusData is Nothing when the load failed before the first query returned, and then
        ' nothing is saved.
        If AusData Is Nothing Then Exit Sub
        With AusData.Rows(0)
            If optNeubau.Checked Then
                .Item("Altbau") = False
            Else
                .Item("Altbau") = True
            End If

            ' Joins the list items with "*": K1 and K2 give "K1*K2*", and the last character is
            ' cut off to give "K1*K2", the form that Load splits again.
            Dim Nummern As String = ""
            Dim bestelltNummern As String = ""

            For Each eintrag As String In listSchluessel.Items
                Nummern = Nummern & eintrag & "*"
            Next
            If Nummern <> "" Then Nummern = Nummern.Substring(0, Nummern.Length - 1)

            For Each eintrag As String In listSchluesselAusg.Items
                bestelltNummern = bestelltNummern & eintrag & "*"
            Next
            If bestelltNummern <> "" Then bestelltNummern = bestelltNummern.Substring(0, bestelltNummern.Length - 1)

            .Item("SchluesselNummern") = Nummern
            .Item("SchluesselNummernAusgegeben") = bestelltNummern

            .Item("bildPfad") = inpbildPfad.Text
        End With

        ' Ends the current edit first, so that text typed into a bound box that still has focus
        ' reaches the row before update.
        BindingContext(AusData).EndCurrentEdit()
        AusCon.update()
    End Sub

#End Region

#Region "Druck der Bestandseinheit"
    ''' <summary>
    ''' Fills the report variables from the form, optionally creates a PDF, then opens the print
    ''' dialog.
    ''' </summary>
    Private Sub AusstattungDrucken()
        ' inDruckVerarbeitung blocks a second print run while one is active, for example a menu
        ' click handled during DoEvents; the Finally block resets it even after an error.
        If inDruckVerarbeitung = True Then Exit Sub

        Try
            'Anzeige, dass ListLabel einen Druck/Export verarbeitet, um strikte Reihenfolge zu erzwingen
            inDruckVerarbeitung = True

            'Übergabetabelle mit den Textvariablen befüllen
            Info.ListLabel.variables.clear()

            ' The variables take the values shown on screen, not the row values, so unsaved edits
            ' are printed too.
            Info.ListLabel.Variables.Add("ObjNr", lblObjNr.Text)
            Info.ListLabel.Variables.Add("BeNr", lblBeNr.Text)
            Info.ListLabel.Variables.Add("Adresse", lblAnschrift.Text)
            Info.ListLabel.Variables.Add("GültigAb", inpgueltigAb.Text)

            Info.ListLabel.Variables.Add("AnzZimmer", inpanzZimmer.Text)
            Info.ListLabel.Variables.Add("AnzKüchen", inpanzKueche.Text)
            Info.ListLabel.Variables.Add("AnzBäder", inpanzBad.Text)
            Info.ListLabel.Variables.Add("AnzWC", inpanzWC.Text)
            Info.ListLabel.Variables.Add("AnzKabinette", inpanzKabinette.Text)
            Info.ListLabel.Variables.Add("AnzAbstell", inpanzAbstellplatz.Text)

            Info.ListLabel.Variables.Add("HatKeller", chkKeller.Checked)

            Info.ListLabel.Variables.Add("HatParkett", chkParkett.Checked)
            Info.ListLabel.Variables.Add("HatLaminat", chkLaminat.Checked)
            Info.ListLabel.Variables.Add("HatFliesen", chkFliesen.Checked)
            Info.ListLabel.Variables.Add("HatHolz", chkHolz.Checked)
            Info.ListLabel.Variables.Add("HatKunststoff", chkKunststoff.Checked)

            Info.ListLabel.Variables.Add("istAltbau", optAltbau.Checked)
            Info.ListLabel.Variables.Add("istNeubau", optNeubau.Checked)
            Info.ListLabel.Variables.Add("HatBalkon", chkBalkon.Checked)
            Info.ListLabel.Variables.Add("HatTeilMöbel", chkTeilmoebl.Checked)
            Info.ListLabel.Variables.Add("HatVollMöbel", chkMoebl.Checked)
            Info.ListLabel.Variables.Add("HatDusche", chkDusche.Checked)
            Info.ListLabel.Variables.Add("HatWanne", chkWanne.Checked)
            Info.ListLabel.Variables.Add("HatGarten", chkGarten.Checked)

            Info.ListLabel.Variables.Add("HatZentral", chkZentral.Checked)
            Info.ListLabel.Variables.Add("HatGas", chkGas.Checked)
            Info.ListLabel.Variables.Add("HatÖl", chkOel.Checked)
            Info.ListLabel.Variables.Add("HatBrennstoffe", chkfesteBrenn.Checked)
            Info.ListLabel.Variables.Add("HatEtage", chkEtage.Checked)
            Info.ListLabel.Variables.Add("HatStrom", chkStrom.Checked)
            Info.ListLabel.Variables.Add("HatSolar", chkSolar.Checked)

            Info.ListLabel.Variables.Add("AnzAbstellAuto", inpanzAuto.Text)
            Info.ListLabel.Variables.Add("HatGarage", chkGarage.Checked)
            Info.ListLabel.Variables.Add("HatÜberdacht", chkAbstellplDach.Checked)
            Info.ListLabel.Variables.Add("HatNichtüberdacht", chkAbstellpl.Checked)

            'Um die Bildpfade muss ich mich extra kümmern, da die PictureBoxen auch leer sein können und diese
            'Lücken gefüllt werden müssen, damit die anderen Bilder auf dem Bericht an Stelle bleiben
            Dim nummer As Integer = 0
            Dim einfügen As Boolean = False

            ' A main picture takes slot BildpfadExtra1 and shifts the previews to slots 2 to 5; an
            ' empty path is not Nothing, so it still counts as present.
            If Not IsNothing(pictureBoxSelected.ImageLocation) Then
                Info.ListLabel.Variables.Add("BildpfadExtra1", pictureBoxSelected.ImageLocation)
                einfügen = True
            End If

            ' With a main picture, i = 1 to 4 fill BildpfadExtra2 to 5 and i = 5 leaves the loop;
            ' without one, i = 1 to 5 fill BildpfadExtra1 to 5, so each slot variable is added
            ' whether or not it has an image.
            For i As Integer = 1 To 5
                If einfügen And i = 5 Then Exit For 'Bei mehr als 4 zusätzlichen Bildern bricht die Schleife ab

                ' Looks for picPreview1 to picPreview5 by name among the direct children of
                ' grpVorschau only.
                Dim gefunden() As Control = grpVorschau.Controls.Find("picPreview" & i.ToString, False)
                Dim aktuell As PictureBox = TryCast(gefunden(0), PictureBox)

                Dim einstellen As String
                If einfügen Then
                    einstellen = "BildpfadExtra" & (i + 1).ToString
                Else
                    einstellen = "BildpfadExtra" & i.ToString
                End If

                ' An empty string is added for a missing box, for a box without a path, and for a
                ' preview that shows the main picture, so that picture is not printed twice.
                If IsNothing(aktuell) Then
                    'Binding existiert nicht, also leer einfügen.
                    Info.ListLabel.Variables.Add(einstellen, "")
                ElseIf IsNothing(aktuell.ImageLocation) Then
                    'Binding existiert, aber es ist kein Bildpfad hinterlegt
                    Info.ListLabel.Variables.Add(einstellen, "")
                ElseIf pictureBoxSelected.ImageLocation = aktuell.ImageLocation Then
                    'Dieses Bild ist das Hauptbild und wird nicht nocheinmal als Preview eingefügt.
                    Info.ListLabel.Variables.Add(einstellen, "")
                Else
                    ' A preview path that is set and differs from the main picture goes into its
                    ' slot.
                    Info.ListLabel.Variables.Add(einstellen, aktuell.ImageLocation)
                End If
            Next

            ÜbergabeTabelle = New DataTable("Tabelle")
            ÜbergabeTabelle.Columns.Add("DummyID")
            ' A one-row table with a dummy column, so that the data binding has exactly one record
            ' to run over while the content comes from the variables.
            Dim ErsteZeile As DataRow = ÜbergabeTabelle.NewRow
            With ErsteZeile
                .Item("DummyID") = 1
            End With
            ÜbergabeTabelle.Rows.Add(ErsteZeile)

            'Listlabel mit Datenbindung vorbereiten
            Info.ListLabel.SetDataBinding(ÜbergabeTabelle)

            System.Windows.Forms.Application.DoEvents()

            'Definierte Listvorlage aufrufen
            Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Ausstattung.lst"
            System.Windows.Forms.Application.DoEvents()
            System.Windows.Forms.Application.DoEvents()
            System.Windows.Forms.Application.DoEvents()
            System.Windows.Forms.Application.DoEvents()
            ' The template path set above is used without offering a file chooser.
            Info.ListLabel.AutoShowSelectFile = False
            System.Windows.Forms.Application.DoEvents()

            ' The result decides whether a PDF copy is created directly, before the normal print
            ' dialog.
            Dim liefPDF As Boolean = funktionen.SaveToDokuVerw(Info)

            If liefPDF = True Then
                hvwPrinter = New quariRa.hvwPrintDialog
                Try
                hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")

                ' intArt 2, the object and unit numbers and bInDokuSpeichern go to the PDF run;
                ' CInt fails if the labels do not hold numbers, and the Catch below then reports
                ' it.
                hvwPrinter.intArt = 2
                hvwPrinter.ObjNr = CInt(lblObjNr.Text)
                hvwPrinter.BeNr = CInt(lblBeNr.Text)
                hvwPrinter.bInDokuSpeichern = True
                hvwPrinter.DirectPDF("", False)

                Finally
                    ' The PDF dialog object is disposed in the Finally block, even when DirectPDF
                    ' throws.
                    hvwPrinter.Dispose()
                End Try
            End If

            ' Set after the PDF run, so the interactive dialog starts in normal print mode without
            ' the print options.
            Info.ListLabel.AutoDestination = combit.ListLabel24.LlPrintMode.Normal  'Vorschau immer über die Vorschau wählen
            Info.ListLabel.AutoShowPrintOptions = False

            ' A new dialog object is shown modally and disposed after it closes.
            hvwPrinter = New quariRa.hvwPrintDialog
            hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
            hvwPrinter.ShowDialog()
            hvwPrinter.Dispose()

        Catch ex As Exception
            err.ProgrammName = "frmBeAusstattung, in AusstattungDrucken"
            err.VbStandardFehler(ex)
        Finally
            inDruckVerarbeitung = False
        End Try
    End Sub
#End Region

#Region "Schloss zur Bestandseinheit hinzufügen"
    ''' <summary>
    ''' Adds one key to the not-issued list; nothing is saved until the form closes.
    ''' </summary>
    Private Sub cmdNeu_Click(sender As System.Object, e As System.EventArgs) Handles cmdNeu.Click
        Dim neuerSchlüssel = InputBox("Geben Sie bitte die Schlüsselnummer ein:", "Neuer Schlüssel")

        ' "*" is the separator in the stored string, so a number with it would split into several
        ' keys on the next load; an empty answer, also returned when the box is cancelled, adds
        ' nothing.
        If neuerSchlüssel = "" Or neuerSchlüssel.Contains("*") Then Exit Sub

        listSchluessel.Items.Add(neuerSchlüssel)

        ' Only the total changes, because the issued count is not affected.
        lblSchlGes.Text = listSchluessel.Items.Count + listSchluesselAusg.Items.Count
    End Sub

    Private Sub cmdLoeschen_Click(sender As System.Object, e As System.EventArgs) Handles cmdLoeschen.Click
        If listSchluessel.SelectedItems.Count = 0 Then
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde kein Schlüssel zum Löschen ausgewählt.", ToolTipIcon.Warning)
        Else
            ' Removes from the highest selected index down, because each removal shifts the later
            ' items: with {1, 3} selected, 3 is removed and then 1, and both still point at the
            ' selected items.
            For i As Integer = listSchluessel.SelectedIndices.Count - 1 To 0 Step -1
                listSchluessel.Items.RemoveAt(listSchluessel.SelectedIndices(i))
            Next
            lblSchlGes.Text = listSchluessel.Items.Count + listSchluesselAusg.Items.Count
        End If
    End Sub

#End Region

#Region "Als Ausgegeben bzw. nicht Ausgegeben markieren"

    Private Sub cmdMarkAsAusg_Click(sender As System.Object, e As System.EventArgs) Handles cmdMarkAsAusg.Click
        If listSchluessel.SelectedItems.Count = 0 Then
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde kein Schlüssel zum Markieren ausgewählt.", ToolTipIcon.Warning)
        Else
            ' Always takes the first selected index, since moving an item renumbers the rest of
            ' the selection; with {1, 3} selected, item 1 moves first and the old item 3 is then
            ' at index 2.
            Do While listSchluessel.SelectedIndices.Count > 0
                Dim x As Integer = listSchluessel.SelectedIndices(0)
                listSchluesselAusg.Items.Add(listSchluessel.Items(x))
                listSchluessel.Items.RemoveAt(x)
            Loop
            lblSchlGes.Text = listSchluessel.Items.Count + listSchluesselAusg.Items.Count
            lblSchlAusgegben.Text = listSchluesselAusg.Items.Count
        End If
    End Sub
    ''' <summary>
    ''' Moves the selected issued keys back to the not-issued list the same way, keeping their order
    ''' of selection.
    ''' </summary>
    Private Sub cmdMarkAsNotAusg_Click(sender As System.Object, e As System.EventArgs) Handles cmdMarkAsNotAusg.Click
        If listSchluesselAusg.SelectedItems.Count = 0 Then
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde kein Schlüssel zum Markieren ausgewählt.", ToolTipIcon.Warning)
        Else
            Do While listSchluesselAusg.SelectedIndices.Count > 0
                Dim x As Integer = listSchluesselAusg.SelectedIndices(0)
                listSchluessel.Items.Add(listSchluesselAusg.Items(x))
                listSchluesselAusg.Items.RemoveAt(x)
            Loop
            lblSchlGes.Text = listSchluessel.Items.Count + listSchluesselAusg.Items.Count
            lblSchlAusgegben.Text = listSchluesselAusg.Items.Count
        End If
    End Sub

#End Region

#Region "Textpfad und Pfad zum Bilderverzeichnis"

    ''' <summary>
    ''' Stores the chosen folder in the row, saves it at once, and lists its images; an empty
    ''' selected path changes nothing.
    ''' </summary>
    Private Sub cmdOpenPfad_Click(sender As System.Object, e As System.EventArgs) Handles cmdOpenPfad.Click
        Me.FolderBrowserDialog.ShowDialog()
        If Me.FolderBrowserDialog.SelectedPath <> "" Then
            inpbildPfad.Text = Me.FolderBrowserDialog.SelectedPath

            With AusData.Rows(0)
                .Item("bildPfad") = inpbildPfad.Text
            End With
            ' The row is saved here as well as on closing, so the folder is kept even if the form
            ' is left another way.
            BindingContext(AusData).EndCurrentEdit()
            AusCon.update()
            LoadListView()
        End If
    End Sub

    ''' <summary>
    ''' Lists the image files of the folder in inpbildPfad, grouped by extension in the order jpg,
    ''' jpeg, bmp, gif, png, so the list is not sorted across types.
    ''' </summary>
    Private Sub LoadListView()
        ' Only the items are cleared; the image lists keep their icons, and nIndex keeps counting
        ' past them.
        ListView.Items.Clear()
        Dim Path As String = inpbildPfad.Text

        ' An empty path or a folder that does not exist leaves the list empty.
        If Path = "" Then Exit Sub
        If Directory.Exists(Path) = False Then Exit Sub

        Dim RetVal As IntPtr
        Dim RetVal2 As IntPtr
        Dim ImageSize As Decimal
        Dim Groesse As String
        Dim Änderung As Date
        Dim neuerName As String
        ' One structure is reused for every file and both icon sizes; the text buffers are reset
        ' before each file.
        Dim dateiInfo As FileInfoClass.SHFILEINFO = New FileInfoClass.SHFILEINFO     'Für die Info zum Symbol

        'jpgs auflisten
        For Each datei In Directory.GetFiles(Path, "*.jpg")
            Dim fattr As FileAttribute = File.GetAttributes(datei)

            ' Fills the fixed-size string fields with 260 and 80 null characters, matching the
            ' sizes in their marshalling attributes.
            dateiInfo.szDisplayName = New String(Chr(0), 260)
            dateiInfo.szTypeName = New String(Chr(0), 80)

            '-- Icon
            '------------------------------------------------------------------------------
            'Icon abholen
            RetVal = FileInfoClass.SHGetFileInfo(datei, 0&, dateiInfo, Marshal.SizeOf(dateiInfo), FileInfoClass.SHGFI_ICON Or FileInfoClass.SHGFI_SMALLICON)
            'Icon hinzufügen
            ListViewSmallImageList.Images.Add(System.Drawing.Icon.FromHandle(dateiInfo.hIcon))
            ' Icon.FromHandle does not take ownership of the handle, so the shell icon is
            ' destroyed after the image list has added its image.
            DestroyIcon(dateiInfo.hIcon)

            ' Second call with the large-icon flag, so hIcon now holds the large icon of the same
            ' file.
            RetVal2 = FileInfoClass.SHGetFileInfo(datei, 0&, dateiInfo, Marshal.SizeOf(dateiInfo), FileInfoClass.SHGFI_ICON Or FileInfoClass.SHGFI_LARGEICON)

            ImageSize = My.Computer.FileSystem.GetFileInfo(datei).Length
            Groesse = "Byte"
            Änderung = My.Computer.FileSystem.GetFileInfo(datei).LastWriteTime
            ' Sizes above 1024 bytes are shown in KB: 3000 bytes become 2.93, and the "##,##0"
            ' format rounds this to "3 KB"; exactly 1024 bytes stays in Byte.
            If ImageSize > 1024 Then
                'KB
                Groesse = "KB"
                ImageSize = ImageSize / 1024
            End If

            'Dateiname zerlegen
            neuerName = datei.Split("\")(datei.Split("\").Length - 1)
            ' Added to the large list right after the small one, so both lists hold the icons of
            ' this file at the same index.
            ListViewLargeImageList.Images.Add(System.Drawing.Icon.FromHandle(dateiInfo.hIcon))
            DestroyIcon(dateiInfo.hIcon)

            ' Columns are file name, formatted size and last write time, and the icon index is
            ' nIndex.
            ListView.Items.Add(New ListViewItem(New String() {neuerName, Format(ImageSize, "##,##0") & " " & Groesse, Änderung.ToString}, nIndex))
            nIndex += 1
        Next

        ' Repeats the jpg steps for .jpeg files, and nIndex continues from the jpg loop.
        For Each datei In Directory.GetFiles(Path, "*.jpeg")
            Dim fattr As FileAttribute = File.GetAttributes(datei)

            dateiInfo.szDisplayName = New String(Chr(0), 260)
            dateiInfo.szTypeName = New String(Chr(0), 80)

            '-- Icon
            '------------------------------------------------------------------------------
            'Icon abholen
            RetVal = FileInfoClass.SHGetFileInfo(datei, 0&, dateiInfo, Marshal.SizeOf(dateiInfo), FileInfoClass.SHGFI_ICON Or FileInfoClass.SHGFI_SMALLICON)
            'Icon hinzufügen
            ListViewSmallImageList.Images.Add(System.Drawing.Icon.FromHandle(dateiInfo.hIcon))
            DestroyIcon(dateiInfo.hIcon)

            RetVal2 = FileInfoClass.SHGetFileInfo(datei, 0&, dateiInfo, Marshal.SizeOf(dateiInfo), FileInfoClass.SHGFI_ICON Or FileInfoClass.SHGFI_LARGEICON)

            ImageSize = My.Computer.FileSystem.GetFileInfo(datei).Length
            Groesse = "Byte"
            Änderung = My.Computer.FileSystem.GetFileInfo(datei).LastWriteTime
            If ImageSize > 1024 Then
                'KB
                Groesse = "KB"
                ImageSize = ImageSize / 1024
            End If

            'Dateiname zerlegen
            neuerName = datei.Split("\")(datei.Split("\").Length - 1)
            ListViewLargeImageList.Images.Add(System.Drawing.Icon.FromHandle(dateiInfo.hIcon))
            DestroyIcon(dateiInfo.hIcon)

            ListView.Items.Add(New ListViewItem(New String() {neuerName, Format(ImageSize, "##,##0") & " " & Groesse, Änderung.ToString}, nIndex))
            nIndex += 1
        Next

        ' Same steps for .bmp files.
        For Each datei In Directory.GetFiles(Path, "*.bmp")
            Dim fattr As FileAttribute = File.GetAttributes(datei)

            dateiInfo.szDisplayName = New String(Chr(0), 260)
            dateiInfo.szTypeName = New String(Chr(0), 80)

            '-- Icon
            '------------------------------------------------------------------------------
            'Icon abholen
            RetVal = FileInfoClass.SHGetFileInfo(datei, 0&, dateiInfo, Marshal.SizeOf(dateiInfo), FileInfoClass.SHGFI_ICON Or FileInfoClass.SHGFI_SMALLICON)
            'Icon hinzufügen
            ListViewSmallImageList.Images.Add(System.Drawing.Icon.FromHandle(dateiInfo.hIcon))
            DestroyIcon(dateiInfo.hIcon)

            RetVal2 = FileInfoClass.SHGetFileInfo(datei, 0&, dateiInfo, Marshal.SizeOf(dateiInfo), FileInfoClass.SHGFI_ICON Or FileInfoClass.SHGFI_LARGEICON)

            ImageSize = My.Computer.FileSystem.GetFileInfo(datei).Length
            Groesse = "Byte"
            Änderung = My.Computer.FileSystem.GetFileInfo(datei).LastWriteTime
            If ImageSize > 1024 Then
                'KB
                Groesse = "KB"
                ImageSize = ImageSize / 1024
            End If

            'Dateiname zerlegen
            neuerName = datei.Split("\")(datei.Split("\").Length - 1)
            ListViewLargeImageList.Images.Add(System.Drawing.Icon.FromHandle(dateiInfo.hIcon))
            DestroyIcon(dateiInfo.hIcon)

            ListView.Items.Add(New ListViewItem(New String() {neuerName, Format(ImageSize, "##,##0") & " " & Groesse, Änderung.ToString}, nIndex))
            nIndex += 1
        Next

        ' Same steps for .gif files.
        For Each datei In Directory.GetFiles(Path, "*.gif")
            Dim fattr As FileAttribute = File.GetAttributes(datei)

            dateiInfo.szDisplayName = New String(Chr(0), 260)
            dateiInfo.szTypeName = New String(Chr(0), 80)

            '-- Icon
            '------------------------------------------------------------------------------
            'Icon abholen
            RetVal = FileInfoClass.SHGetFileInfo(datei, 0&, dateiInfo, Marshal.SizeOf(dateiInfo), FileInfoClass.SHGFI_ICON Or FileInfoClass.SHGFI_SMALLICON)
            'Icon hinzufügen
            ListViewSmallImageList.Images.Add(System.Drawing.Icon.FromHandle(dateiInfo.hIcon))
            DestroyIcon(dateiInfo.hIcon)

            RetVal2 = FileInfoClass.SHGetFileInfo(datei, 0&, dateiInfo, Marshal.SizeOf(dateiInfo), FileInfoClass.SHGFI_ICON Or FileInfoClass.SHGFI_LARGEICON)

            ImageSize = My.Computer.FileSystem.GetFileInfo(datei).Length
            Groesse = "Byte"
            Änderung = My.Computer.FileSystem.GetFileInfo(datei).LastWriteTime
            If ImageSize > 1024 Then
                'KB
                Groesse = "KB"
                ImageSize = ImageSize / 1024
            End If

            'Dateiname zerlegen
            neuerName = datei.Split("\")(datei.Split("\").Length - 1)
            ListViewLargeImageList.Images.Add(System.Drawing.Icon.FromHandle(dateiInfo.hIcon))
            DestroyIcon(dateiInfo.hIcon)

            ListView.Items.Add(New ListViewItem(New String() {neuerName, Format(ImageSize, "##,##0") & " " & Groesse, Änderung.ToString}, nIndex))
            nIndex += 1
        Next

        ' Same steps for .png files, the last group in the list.
        For Each datei In Directory.GetFiles(Path, "*.png")
            Dim fattr As FileAttribute = File.GetAttributes(datei)

            dateiInfo.szDisplayName = New String(Chr(0), 260)
            dateiInfo.szTypeName = New String(Chr(0), 80)

            '-- Icon
            '------------------------------------------------------------------------------
            'Icon abholen
            RetVal = FileInfoClass.SHGetFileInfo(datei, 0&, dateiInfo, Marshal.SizeOf(dateiInfo), FileInfoClass.SHGFI_ICON Or FileInfoClass.SHGFI_SMALLICON)
            'Icon hinzufügen
            ListViewSmallImageList.Images.Add(System.Drawing.Icon.FromHandle(dateiInfo.hIcon))
            DestroyIcon(dateiInfo.hIcon)

            RetVal2 = FileInfoClass.SHGetFileInfo(datei, 0&, dateiInfo, Marshal.SizeOf(dateiInfo), FileInfoClass.SHGFI_ICON Or FileInfoClass.SHGFI_LARGEICON)

            ImageSize = My.Computer.FileSystem.GetFileInfo(datei).Length
            Groesse = "Byte"
            Änderung = My.Computer.FileSystem.GetFileInfo(datei).LastWriteTime
            If ImageSize > 1024 Then
                'KB
                Groesse = "KB"
                ImageSize = ImageSize / 1024
            End If

            'Dateiname zerlegen
            neuerName = datei.Split("\")(datei.Split("\").Length - 1)

            ListViewLargeImageList.Images.Add(System.Drawing.Icon.FromHandle(dateiInfo.hIcon))
            DestroyIcon(dateiInfo.hIcon)

            ListView.Items.Add(New ListViewItem(New String() {neuerName, Format(ImageSize, "##,##0") & " " & Groesse, Änderung.ToString}, nIndex))
            nIndex += 1
        Next
    End Sub

    ''' <summary>
    ''' Shows the selected file in the main picture box by joining the folder and the item text.
    ''' </summary>
    Private Sub ListView_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles ListView.SelectedIndexChanged
        If ListView.SelectedItems.Count = 0 Then Exit Sub

        Dim Path As String = inpbildPfad.Text
        ' Adds a missing trailing backslash, so "D:\Fotos" and "a.jpg" give "D:\Fotos\a.jpg".
        If Not Path.EndsWith("\") Then Path &= "\"

        pictureBoxSelected.ImageLocation = Path & ListView.SelectedItems(0).Text
    End Sub

#End Region

#Region "PictureBoxen füllen"

    ''' <summary>
    ''' Marks preview 1 as the target of a double click and of Delete, gives it a 3D border, resets
    ''' the other picture boxes in grpVorschau to a single border, and shows its image in the main
    ''' box.
    ''' </summary>
    Private Sub picPreview1_Click(sender As Object, e As System.EventArgs) Handles picPreview1.Click
        Fokus = 1
        picPreview1.BorderStyle = BorderStyle.Fixed3D
        ' Takes focus so that the PreviewKeyDown handler gets the Delete and Backspace keys.
        picPreview1.Focus()
        For Each C As Control In grpVorschau.Controls
            If TypeOf C Is PictureBox Then
                If Not C Is picPreview1 Then
                    TryCast(C, PictureBox).BorderStyle = BorderStyle.FixedSingle
                End If
            End If
        Next

        pictureBoxSelected.ImageLocation = picPreview1.ImageLocation
    End Sub
    ''' <summary>
    ''' Same as for preview 1, with Fokus 2.
    ''' </summary>
    Private Sub picPreview2_Click(sender As Object, e As System.EventArgs) Handles picPreview2.Click
        Fokus = 2
        picPreview2.BorderStyle = BorderStyle.Fixed3D
        picPreview2.Focus()
        For Each C As Control In grpVorschau.Controls
            If TypeOf C Is PictureBox Then
                If Not C Is picPreview2 Then
                    TryCast(C, PictureBox).BorderStyle = BorderStyle.FixedSingle
                End If
            End If
        Next

        pictureBoxSelected.ImageLocation = picPreview2.ImageLocation
    End Sub

    ''' <summary>
    ''' Same as for preview 1, with Fokus 3.
    ''' </summary>
    Private Sub picPreview3_Click(sender As Object, e As System.EventArgs) Handles picPreview3.Click
        Fokus = 3
        picPreview3.BorderStyle = BorderStyle.Fixed3D
        picPreview3.Focus()
        For Each C As Control In grpVorschau.Controls
            If TypeOf C Is PictureBox Then
                If Not C Is picPreview3 Then
                    TryCast(C, PictureBox).BorderStyle = BorderStyle.FixedSingle
                End If
            End If
        Next

        pictureBoxSelected.ImageLocation = picPreview3.ImageLocation
    End Sub

    ''' <summary>
    ''' Same as for preview 1, with Fokus 4.
    ''' </summary>
    Private Sub picPreview4_Click(sender As Object, e As System.EventArgs) Handles picPreview4.Click
        Fokus = 4
        picPreview4.BorderStyle = BorderStyle.Fixed3D
        picPreview4.Focus()
        For Each C As Control In grpVorschau.Controls
            If TypeOf C Is PictureBox Then
                If Not C Is picPreview4 Then
                    TryCast(C, PictureBox).BorderStyle = BorderStyle.FixedSingle
                End If
            End If
        Next

        pictureBoxSelected.ImageLocation = picPreview4.ImageLocation
    End Sub

    ''' <summary>
    ''' Same as for preview 1, with Fokus 5.
    ''' </summary>
    Private Sub picPreview5_Click(sender As Object, e As System.EventArgs) Handles picPreview5.Click
        Fokus = 5
        picPreview5.BorderStyle = BorderStyle.Fixed3D
        picPreview5.Focus()
        For Each C As Control In grpVorschau.Controls
            If TypeOf C Is PictureBox Then
                If Not C Is picPreview5 Then
                    TryCast(C, PictureBox).BorderStyle = BorderStyle.FixedSingle
                End If
            End If
        Next

        pictureBoxSelected.ImageLocation = picPreview5.ImageLocation
    End Sub

    ''' <summary>
    ''' Sets Fokus to 0, so a later double click changes no preview slot; only the border highlight
    ''' moves.
    ''' </summary>
    Private Sub pictureBoxSelected_Click(sender As Object, e As System.EventArgs) Handles pictureBoxSelected.Click
        Fokus = 0

        pictureBoxSelected.BorderStyle = BorderStyle.Fixed3D
        pictureBoxSelected.Focus()
        For Each C As Control In grpVorschau.Controls
            If TypeOf C Is PictureBox Then
                If Not C Is pictureBoxSelected Then
                    TryCast(C, PictureBox).BorderStyle = BorderStyle.FixedSingle
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Puts the selected file into the preview slot chosen by Fokus and stores the full path in the
    ''' matching previewNPfad column.
    ''' </summary>
    Private Sub ListView_DoubleClick(sender As Object, e As System.EventArgs) Handles ListView.DoubleClick
        Dim Path As String = inpbildPfad.Text
        If Not Path.EndsWith("\") Then Path &= "\"

        With AusData.Rows(0)
            ' With Fokus 0 no case matches, so no slot changes, but the row is still saved below.
            Select Case Fokus
                Case 1
                    picPreview1.ImageLocation = Path & ListView.SelectedItems(0).Text
                    .Item("preview1Pfad") = picPreview1.ImageLocation
                Case 2
                    picPreview2.ImageLocation = Path & ListView.SelectedItems(0).Text
                    .Item("preview2Pfad") = picPreview2.ImageLocation
                Case 3
                    picPreview3.ImageLocation = Path & ListView.SelectedItems(0).Text
                    .Item("preview3Pfad") = picPreview3.ImageLocation
                Case 4
                    picPreview4.ImageLocation = Path & ListView.SelectedItems(0).Text
                    .Item("preview4Pfad") = picPreview4.ImageLocation
                Case 5
                    picPreview5.ImageLocation = Path & ListView.SelectedItems(0).Text
                    .Item("preview5Pfad") = picPreview5.ImageLocation
            End Select
        End With
        ' Saved at once, so the assignment is kept without closing the form.
        BindingContext(AusData).EndCurrentEdit()
        AusCon.update()
    End Sub

    ''' <summary>
    ''' One handler for all five previews: Delete or Backspace clears the slot in Fokus, saves the
    ''' empty path and clears the main picture.
    ''' </summary>
    Private Sub picPreview1_PreviewKeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.PreviewKeyDownEventArgs) Handles picPreview5.PreviewKeyDown, picPreview4.PreviewKeyDown, picPreview3.PreviewKeyDown, picPreview2.PreviewKeyDown, picPreview1.PreviewKeyDown
        If e.KeyCode = Keys.Delete Or e.KeyCode = Keys.Back Then
            'Löschen-Taste gedrückt
            With AusData.Rows(0)
                ' The slot comes from Fokus, not from the sender, so it is the preview clicked
                ' last.
                Select Case Fokus
                    Case 1
                        picPreview1.ImageLocation = ""
                        .Item("preview1Pfad") = picPreview1.ImageLocation
                    Case 2
                        picPreview2.ImageLocation = ""
                        .Item("preview2Pfad") = picPreview2.ImageLocation
                    Case 3
                        picPreview3.ImageLocation = ""
                        .Item("preview3Pfad") = picPreview3.ImageLocation
                    Case 4
                        picPreview4.ImageLocation = ""
                        .Item("preview4Pfad") = picPreview4.ImageLocation
                    Case 5
                        picPreview5.ImageLocation = ""
                        .Item("preview5Pfad") = picPreview5.ImageLocation
                End Select
            End With
            ' Saved at once, like a double click; the main picture is cleared afterwards, even
            ' when Fokus is 0.
            BindingContext(AusData).EndCurrentEdit()
            AusCon.update()

            'Auch sie in der Vorschau leeren
            pictureBoxSelected.ImageLocation = ""
        End If
    End Sub

#End Region

#Region "Class to support FileInfo / Structs"
    'Als Klasse gekapselt, so dass wir die Struktur SHFileInfo nur hier kennen

    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean

    ''' <summary>
    ''' Holds the shell function together with its structure and flag constants, so the structure is
    ''' known only inside this class.
    ''' </summary>
    Class FileInfoClass
        ''' <summary>
        ''' The Auto declaration picks the ANSI or Unicode form of the function to match the CharSet
        ''' of SHFILEINFO.
        ''' </summary>
        Public Declare Auto Function SHGetFileInfo Lib "shell32.dll" (ByVal pszPath As String, ByVal dwFileAttributes As Integer, ByRef psfi As SHFILEINFO, ByVal cbFileInfo As Integer, ByVal uFlags As Integer) As IntPtr

        ''' <summary>
        ''' Sequential layout with CharSet.Auto gives the field order and character width that the
        ''' shell function expects.
        ''' </summary>
        <StructLayout(LayoutKind.Sequential, CharSet:=CharSet.Auto)>
        Public Structure SHFILEINFO
            Dim hIcon As IntPtr : ' : handle to the icon that represents the file
            Dim iIcon As Integer : ' : index of the icon image within the system image list
            Dim dwAttributes As Integer : ' : array of values indicating the attributes of the file object
            ''' <summary>
            ''' Marshalled as a fixed 260-character buffer inside the structure rather than as a
            ''' pointer.
            ''' </summary>
            <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=260)> _
             Dim szDisplayName As String
            <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValTStr, SizeConst:=80)> _
             Dim szTypeName As String
        End Structure

        Public Const SHGFI_ICON = &H100 '=Get icon 
        Public Const SHGFI_SMALLICON = &H1 ' Retrieves a small version of the icons 
        Public Const SHGFI_LARGEICON = &H0 ' Retrieves the large version of the icons (this is the DEFAULT) 
    End Class
#End Region

End Class
