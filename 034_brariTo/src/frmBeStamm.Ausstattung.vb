' Loads the BeAusstattung table once into AusData, finds the row for the unit chosen in SelObjNr
' and SelBeNr, and either binds the form's equipment controls to that row or blanks and disables
' them when it has none. A row filled with default values can be created for the selected unit.
' Edits flow back through data binding and are written by DatenSpeichernAusstattung, which runs on
' control Leave and CheckedChanged events and on direct calls. AusstattungsSelect sets
' dataPositionAusstattung, the row index that the loading, key, picture, option and date methods
' read, so it must run before them. Key numbers are stored as star-separated strings, split into
' two lists on load and joined back on save.
Imports JetOleDb
Imports combit.ListLabel24
Imports AdressLabel
Imports quariRa
Imports GlobaleKonstanten
Imports AuswahlObjBeBn
Imports hvwZwInfo
Imports hvwAdressStamm
Imports hvwBildkonten
Imports System.Drawing.Printing
Imports InputFeld
Imports hvwSubBnVerwaltung
Imports hvwAuswahlhilfen
Imports hvwNeuAnlagen
Imports hvwAllgError
Imports System.Linq.Enumerable
Imports GlobaleProperties
Imports renvaZo

Partial Public Class frmBeStamm
    Inherits quariRa.hvwStandardForm
    Implements System.Windows.Forms.IMessageFilter

    ''' <summary>
    ''' Central refresh for the selected unit: it finds its row, sets the shared position, enables
    ''' or disables the controls and the toolbar buttons, then rebinds and reloads, or unbinds and
    ''' blanks, the controls.
    ''' </summary>
    Private Sub AusstattungsSelect()

        Try

            ' AusData is cached after the first load, so rows added or changed elsewhere only
            ' appear here through this same DataTable.
            If AusData Is Nothing Then AusstattungsDatenLaden()

            Dim suchObjNr As Integer = 0
            Dim suchBeNr As Integer = 0

            ' Text is converted implicitly to Integer, and non-numeric text throws. The exception
            ' is swallowed, so a failed value stays 0. For example, SelObjNr "12" with SelBeNr
            ' "abc" searches for ObjNr 12 and BeNr 0.
            Try
                suchObjNr = SelObjNr.Text
                suchBeNr = SelBeNr.Text
            Catch ex As Exception

            End Try

            Dim selectedRows() As DataRow
            ' With the values 12 and 3, this builds the filter "ObjNr = 12 AND BeNr = 3". Only the
            ' first match is used below.
            selectedRows = AusData.Select(("ObjNr = " & suchObjNr) + " AND BeNr = " & suchBeNr)

            If selectedRows.Length = 0 Then
                EnableControlsAusstattung(False)
            Else
                ' The index within AusData.Rows is kept in dataPositionAusstattung, which later
                ' methods use to read the row directly. The same index is also made the binding
                ' position, so bound controls show that row.
                dataPositionAusstattung = AusData.Rows.IndexOf(selectedRows(0))
                Me.BindingContext(AusData).Position = dataPositionAusstattung
                EnableControlsAusstattung(True)
            End If

            ' Neu is enabled only when the unit has no row and Drucken only when it has one.
            ' Löschen is always disabled here. tsAusstattungDrucken_Click relies on the Neu state.
            tsAusstattungNeu.Enabled = selectedRows.Length = 0
            tsAusstattungDrucken.Enabled = selectedRows.Length > 0
            tsAusstattungLöschen.Enabled = False

            ' Pictures and lists are emptied on every select because LadeBeAusstattung only fills
            ' them and never clears them, so values from the previous unit would otherwise remain.
            AusstattungControlsLeeren()

            ' Without a row, the bindings are removed first so that blanking the fields cannot
            ' write into whatever row the binding still points at.
            If selectedRows.Length = 0 Then
                DataBindingEntfernenAusstattung()
            Else
                DataBindingSetzenAusstattung()
            End If

            ' Passing True when no row exists makes LadeBeAusstattung do nothing.
            LadeBeAusstattung(selectedRows.Length = 0)

        Catch ex As Exception
            err.ProgrammName = "frmBeAusstattung, in AusstattungsSelect"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    '---------------------------------------------------------------------------------------
    ' Alle Ausstattungsdaten aus der Datenbank laden
    '---------------------------------------------------------------------------------------
    Private Sub AusstattungsDatenLaden()

        Try
            ' Reads the whole table ordered by ObjNr and BeNr. AusCon.update later writes the
            ' changes in AusData back.
            AusData = AusCon.abfrageAusführen("SELECT * FROM BeAusstattung ORDER BY ObjNr, BeNr")
            ' A Nothing result is turned into an exception so that it reaches the common error
            ' handler, leaving AusData Nothing so the next call tries again.
            If AusData Is Nothing Then Throw New Exception("AusData IST NOTHING!")
        Catch ex As Exception
            err.ProgrammName = "frmBeAusstattung, in AusstattungsDatenLaden"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    '---------------------------------------------------------------------------------------
    ' Neue Datensätze in der Datenbank anlegen
    '---------------------------------------------------------------------------------------
    Private Sub tsAusstattungNeu_Click(sender As Object, e As EventArgs) Handles tsAusstattungNeu.Click

        '-Wenn ein neues Objekt angelegt wird, wird nun direkt geprüft ob die Ausstattungssätze
        'schon existieren oder erst angelegt werden müssen

        Try

            ' Repeats the lookup from AusstattungsSelect so that a row is created only when none
            ' exists for this ObjNr and BeNr, which prevents duplicates from repeated clicks.
            If AusData Is Nothing Then AusstattungsDatenLaden()

            Dim suchObjNr As Integer = 0
            Dim suchBeNr As Integer = 0

            Try
                suchObjNr = SelObjNr.Text
                suchBeNr = SelBeNr.Text
            Catch ex As Exception

            End Try

            Dim selectedRows() As DataRow
            selectedRows = AusData.Select(("ObjNr = " & suchObjNr) + " AND BeNr = " & suchBeNr)

            ' Every flag starts as False, every count and key total as 0, and every path and key
            ' string as empty, so the later reads of these columns do not meet DBNull for this
            ' row.
            If selectedRows.Length = 0 Then
                Dim rowData As DataRow = AusData.NewRow
                With rowData
                    .Item("objnr") = SelObjNr.Text
                    .Item("benr") = SelBeNr.Text
                    ' The start date is today's date as a dd.MM.yyyy string, which the DataTable
                    ' converts to the column's type.
                    .Item("gueltigAb") = Format(Now, "dd.MM.yyyy")

                    .Item("anzZimmer") = 0
                    .Item("anzKueche") = 0
                    .Item("anzBad") = 0
                    .Item("anzWC") = 0
                    .Item("AnzKabinette") = 0
                    .Item("AnzAbstellplatz") = 0
                    .Item("anzAuto") = 0

                    .Item("Keller") = False
                    .Item("Parkett") = False
                    .Item("Holz") = False
                    .Item("Laminat") = False
                    .Item("Kunststoff") = False
                    .Item("Fliesen") = False
                    .Item("Balkon") = False
                    .Item("Garten") = False
                    .Item("Altbau") = False

                    .Item("Teilmoebl") = False
                    .Item("Moebl") = False

                    .Item("Dusche") = False
                    .Item("Wanne") = False

                    .Item("Zentral") = False
                    .Item("Etage") = False
                    .Item("Oel") = False
                    .Item("Gas") = False
                    .Item("festeBrenn") = False
                    .Item("Strom") = False
                    .Item("Solar") = False

                    .Item("Abstellpl") = False
                    .Item("AbstellplDach") = False
                    .Item("Garage") = False

                    .Item("Altbau") = False

                    .Item("bildPfad") = ""
                    .Item("preview1Pfad") = ""
                    .Item("preview2Pfad") = ""
                    .Item("preview3Pfad") = ""
                    .Item("preview4Pfad") = ""
                    .Item("preview5Pfad") = ""

                    .Item("SchluesselAusgegeben") = 0
                    .Item("SchluesselGesamt") = 0

                    .Item("SchluesselNummern") = ""
                    .Item("SchluesselNummernAusgegeben") = ""


                End With

                ' The row is added and then saved through the shared path. AusstattungsSelect then
                ' finds the new row, sets the position and binds the controls to it.
                AusData.Rows.Add(rowData)
                DatenSpeichernAusstattung()
                AusstattungsSelect()
            End If

        Catch ex As Exception
            err.ProgrammName = "frmBeAusstattung, in tsAusstattungNeu_Click"
            err.VbStandardFehler(ex)
        End Try

    End Sub


    '---------------------------------------------------------------------------------------
    ' Die Felder auf aktiviert oder deaktiviert stellen
    '---------------------------------------------------------------------------------------
    Private Sub EnableControlsAusstattung(aktiv As Boolean)

        grpAllgemein.Enabled = aktiv
        grpAbstellplätze.Enabled = aktiv
        grpBoden.Enabled = aktiv
        grpHeizung.Enabled = aktiv
        grpSonstiges.Enabled = aktiv

        inpgueltigAb.Enabled = aktiv
        inpbildPfad.Enabled = aktiv

        cmdNeuSchlAusstattung.Enabled = aktiv
        cmdLoeschenSchlAusstattung.Enabled = aktiv
        cmdMarkAsAusg.Enabled = aktiv
        cmdMarkAsNotAusg.Enabled = aktiv

        cmdOpenPfadBildAusstattung.Enabled = aktiv

    End Sub

    '---------------------------------------------------------------------------------------
    ' Daten in den Feldern anzeigen, da die Daten gebunden sind
    '---------------------------------------------------------------------------------------
    Private Sub DataBindingSetzenAusstattung()

        Try

            For Each Ctrl As Control In grpAllgemein.Controls

                ' Bindings are cleared before they are added so that calling this again for
                ' another unit does not throw on a duplicate Text or Checked binding.
                Ctrl.DataBindings.Clear()

                If TypeOf Ctrl Is TextBox Then
                    Ctrl.DataBindings.Clear()
                    Ctrl.DataBindings.Add("Text", AusData, Ctrl.Name.Substring(3))
                    ' Removing before adding keeps exactly one Leave handler per TextBox, however
                    ' often the method runs, so each focus change saves once.
                    RemoveHandler Ctrl.Leave, AddressOf DatenSpeichernAusstattung
                    AddHandler Ctrl.Leave, AddressOf DatenSpeichernAusstattung
                ElseIf TypeOf Ctrl Is CheckBox Then
                    Ctrl.DataBindings.Clear()
                    Ctrl.DataBindings.Add("Checked", AusData, Ctrl.Name.Substring(3))

                    ' CheckBoxes save on every CheckedChanged rather than on Leave, so a toggle is
                    ' written immediately.
                    RemoveHandler CType(Ctrl, CheckBox).CheckedChanged, AddressOf DatenSpeichernAusstattung
                    AddHandler CType(Ctrl, CheckBox).CheckedChanged, AddressOf DatenSpeichernAusstattung
                End If

            Next

            For Each Ctrl As Control In grpAbstellplätze.Controls

                Ctrl.DataBindings.Clear()

                If TypeOf Ctrl Is TextBox Then
                    Ctrl.DataBindings.Clear()
                    Ctrl.DataBindings.Add("Text", AusData, Ctrl.Name.Substring(3))
                    RemoveHandler Ctrl.Leave, AddressOf DatenSpeichernAusstattung
                    AddHandler Ctrl.Leave, AddressOf DatenSpeichernAusstattung
                ElseIf TypeOf Ctrl Is CheckBox Then
                    Ctrl.DataBindings.Clear()
                    Ctrl.DataBindings.Add("Checked", AusData, Ctrl.Name.Substring(3))
                    RemoveHandler CType(Ctrl, CheckBox).CheckedChanged, AddressOf DatenSpeichernAusstattung
                    AddHandler CType(Ctrl, CheckBox).CheckedChanged, AddressOf DatenSpeichernAusstattung
                End If

            Next

            For Each Ctrl As Control In grpBoden.Controls

                Ctrl.DataBindings.Clear()

                If TypeOf Ctrl Is TextBox Then
                    Ctrl.DataBindings.Clear()
                    Ctrl.DataBindings.Add("Text", AusData, Ctrl.Name.Substring(3))
                    RemoveHandler Ctrl.Leave, AddressOf DatenSpeichernAusstattung
                    AddHandler Ctrl.Leave, AddressOf DatenSpeichernAusstattung
                ElseIf TypeOf Ctrl Is CheckBox Then
                    Ctrl.DataBindings.Clear()
                    Ctrl.DataBindings.Add("Checked", AusData, Ctrl.Name.Substring(3))
                    RemoveHandler CType(Ctrl, CheckBox).CheckedChanged, AddressOf DatenSpeichernAusstattung
                    AddHandler CType(Ctrl, CheckBox).CheckedChanged, AddressOf DatenSpeichernAusstattung
                End If

            Next

            For Each Ctrl As Control In grpHeizung.Controls

                Ctrl.DataBindings.Clear()

                If TypeOf Ctrl Is TextBox Then
                    Ctrl.DataBindings.Clear()
                    Ctrl.DataBindings.Add("Text", AusData, Ctrl.Name.Substring(3))
                    RemoveHandler Ctrl.Leave, AddressOf DatenSpeichernAusstattung
                    AddHandler Ctrl.Leave, AddressOf DatenSpeichernAusstattung
                ElseIf TypeOf Ctrl Is CheckBox Then
                    Ctrl.DataBindings.Clear()
                    Ctrl.DataBindings.Add("Checked", AusData, Ctrl.Name.Substring(3))
                    RemoveHandler CType(Ctrl, CheckBox).CheckedChanged, AddressOf DatenSpeichernAusstattung
                    AddHandler CType(Ctrl, CheckBox).CheckedChanged, AddressOf DatenSpeichernAusstattung
                End If

            Next

            For Each Ctrl As Control In grpSonstiges.Controls

                Ctrl.DataBindings.Clear()

                If TypeOf Ctrl Is TextBox Then
                    Ctrl.DataBindings.Clear()
                    Ctrl.DataBindings.Add("Text", AusData, Ctrl.Name.Substring(3))
                    RemoveHandler Ctrl.Leave, AddressOf DatenSpeichernAusstattung
                    AddHandler Ctrl.Leave, AddressOf DatenSpeichernAusstattung
                ElseIf TypeOf Ctrl Is CheckBox Then
                    Ctrl.DataBindings.Clear()
                    Ctrl.DataBindings.Add("Checked", AusData, Ctrl.Name.Substring(3))
                    RemoveHandler CType(Ctrl, CheckBox).CheckedChanged, AddressOf DatenSpeichernAusstattung
                    AddHandler CType(Ctrl, CheckBox).CheckedChanged, AddressOf DatenSpeichernAusstattung
                End If

            Next

            ' inpgueltigAb is not bound. It is filled by hand from the current row, and setting
            ' Text raises inpgueltigAb_TextChanged, which writes the value back only when "01."
            ' plus the text parses as a date.
            If AusData.Rows.Item(dataPositionAusstattung).IsNull("gueltigAb") Then
                inpgueltigAb.Text = 0
            Else
                inpgueltigAb.Text = AusData.Rows.Item(dataPositionAusstattung).Item("gueltigAb")
            End If

            ' These two fields are bound separately from the group loops and save on Leave like
            ' the others.
            inpbildPfad.DataBindings.Clear()
            inpbildPfad.DataBindings.Add("Text", AusData, inpbildPfad.Name.Substring(3))

            RemoveHandler inpbildPfad.Leave, AddressOf DatenSpeichernAusstattung
            AddHandler inpbildPfad.Leave, AddressOf DatenSpeichernAusstattung

            inpFreieVerwendung.DataBindings.Clear()
            inpFreieVerwendung.DataBindings.Add("Text", AusData, inpFreieVerwendung.Name.Substring(3))

            RemoveHandler inpFreieVerwendung.Leave, AddressOf DatenSpeichernAusstattung
            AddHandler inpFreieVerwendung.Leave, AddressOf DatenSpeichernAusstattung


        Catch ex As Exception
            err.ProgrammName = "frmBeAusstattung, in DataBindingSetzenAusstattung"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    '---------------------------------------------------------------------------------------
    ' Daten in den Feldern entfernen, da keine Daten gebunden sind
    '---------------------------------------------------------------------------------------
    Private Sub DataBindingEntfernenAusstattung()

        Try

            For Each Ctrl As Control In grpAllgemein.Controls
                If TypeOf Ctrl Is TextBox Then
                    Ctrl.DataBindings.Clear()
                    RemoveHandler Ctrl.Leave, AddressOf DatenSpeichernAusstattung
                    ' Text is emptied only after the binding is cleared. Doing it earlier would
                    ' push "" into the previously bound row.
                    Ctrl.Text = ""
                ElseIf TypeOf Ctrl Is CheckBox Then
                    Ctrl.DataBindings.Clear()
                    RemoveHandler CType(Ctrl, CheckBox).CheckedChanged, AddressOf DatenSpeichernAusstattung
                    CType(Ctrl, CheckBox).Checked = False
                Else
                    ' Controls other than TextBox and CheckBox only lose their bindings and keep
                    ' their displayed content.
                    Ctrl.DataBindings.Clear()
                End If
            Next

            For Each Ctrl As Control In grpAbstellplätze.Controls
                If TypeOf Ctrl Is TextBox Then
                    Ctrl.DataBindings.Clear()
                    RemoveHandler Ctrl.Leave, AddressOf DatenSpeichernAusstattung
                    Ctrl.Text = ""
                ElseIf TypeOf Ctrl Is CheckBox Then
                    Ctrl.DataBindings.Clear()
                    RemoveHandler CType(Ctrl, CheckBox).CheckedChanged, AddressOf DatenSpeichernAusstattung
                    CType(Ctrl, CheckBox).Checked = False
                Else
                    Ctrl.DataBindings.Clear()
                End If
            Next

            For Each Ctrl As Control In grpBoden.Controls
                If TypeOf Ctrl Is TextBox Then
                    Ctrl.DataBindings.Clear()
                    RemoveHandler Ctrl.Leave, AddressOf DatenSpeichernAusstattung
                    Ctrl.Text = ""
                ElseIf TypeOf Ctrl Is CheckBox Then
                    Ctrl.DataBindings.Clear()
                    RemoveHandler CType(Ctrl, CheckBox).CheckedChanged, AddressOf DatenSpeichernAusstattung
                    CType(Ctrl, CheckBox).Checked = False
                Else
                    Ctrl.DataBindings.Clear()
                End If
            Next

            For Each Ctrl As Control In grpHeizung.Controls
                If TypeOf Ctrl Is TextBox Then
                    Ctrl.DataBindings.Clear()
                    RemoveHandler Ctrl.Leave, AddressOf DatenSpeichernAusstattung
                    Ctrl.Text = ""
                ElseIf TypeOf Ctrl Is CheckBox Then
                    Ctrl.DataBindings.Clear()
                    RemoveHandler CType(Ctrl, CheckBox).CheckedChanged, AddressOf DatenSpeichernAusstattung
                    CType(Ctrl, CheckBox).Checked = False
                Else
                    Ctrl.DataBindings.Clear()
                End If
            Next

            For Each Ctrl As Control In grpSonstiges.Controls
                If TypeOf Ctrl Is TextBox Then
                    Ctrl.DataBindings.Clear()
                    RemoveHandler Ctrl.Leave, AddressOf DatenSpeichernAusstattung
                    Ctrl.Text = ""
                ElseIf TypeOf Ctrl Is CheckBox Then
                    Ctrl.DataBindings.Clear()
                    RemoveHandler CType(Ctrl, CheckBox).CheckedChanged, AddressOf DatenSpeichernAusstattung
                    CType(Ctrl, CheckBox).Checked = False
                Else
                    Ctrl.DataBindings.Clear()
                End If
            Next


            ' The field shows "0" as the zero date 12.1899; the TextChanged handler would write it into the previous unit's row.
            RemoveHandler inpgueltigAb.TextChanged, AddressOf inpgueltigAb_TextChanged
            inpgueltigAb.Text = 0
            AddHandler inpgueltigAb.TextChanged, AddressOf inpgueltigAb_TextChanged

            ' The image path and free-use field are unbound and blanked in the same order as the
            ' group controls.
            inpbildPfad.DataBindings.Clear()
            RemoveHandler inpbildPfad.Leave, AddressOf DatenSpeichernAusstattung
            inpbildPfad.Text = ""

            inpFreieVerwendung.DataBindings.Clear()
            RemoveHandler inpFreieVerwendung.Leave, AddressOf DatenSpeichernAusstattung
            inpFreieVerwendung.Text = ""

            ' Both key counters are reset because LadeBeAusstattungSchlüssel, which normally sets
            ' them, does not run without a row.
            lblSchlAusgegben.Text = 0
            lblSchlGes.Text = 0

        Catch ex As Exception

            err.ProgrammName = "frmBeAusstattung, in DataBindingEntfernenAusstattung"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    '---------------------------------------------------------------------------------------
    ' Bilder und Listen leeren
    '---------------------------------------------------------------------------------------
    Private Sub AusstattungControlsLeeren()


        picPreview1.Image = Nothing

        picPreview2.Image = Nothing
        picPreview3.Image = Nothing
        picPreview4.Image = Nothing
        picPreview5.Image = Nothing

        pictureBoxSelected.Image = Nothing

        listSchluessel.Items.Clear()
        listSchluesselAusg.Items.Clear()

        ListViewAustattung.Items.Clear()
    End Sub

    ''' <summary>
    ''' Runs after the binding step. Everything it loads reads the row at dataPositionAusstattung,
    ''' so it is skipped when keineVorhanden is True.
    ''' </summary>
    Private Sub LadeBeAusstattung(ByVal keineVorhanden As Boolean)


        If Not keineVorhanden Then

            LadeListViewAusstattung()
            LadeBeAusstattungSchlüssel()
            LadeBeAusstattungBild()

            With AusData.Rows.Item(dataPositionAusstattung)
                ' The stored Altbau flag chooses the radio option. Checking an option raises
                ' optAltbau_CheckedChanged, which writes the same value back and saves.
                If .Item("Altbau") = False Then optNeubau.Checked = True Else optAltbau.Checked = True
            End With

        End If
    End Sub

    ''' <summary>
    ''' Loads each preview picture from the stored path. The nested single-line Ifs test for DBNull
    ''' before the string comparison, so null and empty paths leave the picture cleared.
    ''' </summary>
    Private Sub LadeBeAusstattungBild()

        Try
            With AusData.Rows.Item(dataPositionAusstattung)
                If Not IsDBNull(.Item("preview1Pfad")) Then If .Item("preview1Pfad") <> "" Then picPreview1.ImageLocation = .Item("preview1Pfad")
                If Not IsDBNull(.Item("preview2Pfad")) Then If .Item("preview2Pfad") <> "" Then picPreview2.ImageLocation = .Item("preview2Pfad")
                If Not IsDBNull(.Item("preview3Pfad")) Then If .Item("preview3Pfad") <> "" Then picPreview3.ImageLocation = .Item("preview3Pfad")
                If Not IsDBNull(.Item("preview4Pfad")) Then If .Item("preview4Pfad") <> "" Then picPreview4.ImageLocation = .Item("preview4Pfad")
                If Not IsDBNull(.Item("preview5Pfad")) Then If .Item("preview5Pfad") <> "" Then picPreview5.ImageLocation = .Item("preview5Pfad")
            End With

        Catch ex As Exception
            err.ProgrammName = "frmBeAusstattung, in LadeBeAusstattungBild"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Splits the stored key strings on "*" into the list of keys not issued and the list of issued
    ''' keys, then sets the counters. For example, "A1*A2*B7" yields three list entries.
    ''' </summary>
    Private Sub LadeBeAusstattungSchlüssel()

        Try

            Dim schlüsselString As String
            ' The arrays start with one Nothing element so that the check below still works when a
            ' column is DBNull and Split never runs.
            Dim stringArraySchlüssel(0) As String
            Dim stringArraySchlüsselAusg(0) As String
            Dim anzahlSchlüssel As Integer = 0
            Dim anzahlSchlüsselAusg As Integer = 0

            With AusData.Rows.Item(dataPositionAusstattung)
                If Not IsDBNull(.Item("SchluesselNummern")) Then
                    schlüsselString = .Item("SchluesselNummern")
                    stringArraySchlüssel = schlüsselString.Split("*"c)
                End If


                If Not IsDBNull(.Item("SchluesselNummernAusgegeben")) Then
                    schlüsselString = .Item("SchluesselNummernAusgegeben")
                    stringArraySchlüsselAusg = schlüsselString.Split("*"c)
                End If
            End With

            ' An empty string splits into a single empty element, so both null and empty columns
            ' count as zero keys instead of adding one blank entry.
            If stringArraySchlüssel(0) Is Nothing Or stringArraySchlüssel(0) = "" Then
                anzahlSchlüssel = 0
            Else
                anzahlSchlüssel = stringArraySchlüssel.Count
                For i = 0 To stringArraySchlüssel.Count - 1
                    listSchluessel.Items.Add(stringArraySchlüssel(i))
                Next

            End If

            If stringArraySchlüsselAusg(0) Is Nothing Or stringArraySchlüsselAusg(0) = "" Then
                anzahlSchlüsselAusg = 0
            Else
                anzahlSchlüsselAusg = stringArraySchlüsselAusg.Count
                For a = 0 To stringArraySchlüsselAusg.Count - 1
                    listSchluesselAusg.Items.Add(stringArraySchlüsselAusg(a))
                Next

            End If

            lblSchlAusgegben.Text = anzahlSchlüsselAusg
            ' The total is the sum of both lists. For example, SchluesselNummern "1*2" and
            ' SchluesselNummernAusgegeben "3" show 1 issued and 3 total.
            lblSchlGes.Text = anzahlSchlüssel + anzahlSchlüsselAusg


        Catch ex As Exception

            err.ProgrammName = "frmBeAusstattung, in LadeBeAusstattungSchlüssel"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    '---------------------------------------------------------------------------------------
    ' Lässt die Schlüssel in string umschreiben
    '---------------------------------------------------------------------------------------
    Private Sub BeAusstattungSchlSpeichern()

        Try

            With AusData.Rows.Item(dataPositionAusstattung)
                Dim SchlüsselNummern As String = ""
                Dim SchlüsselNummernAusg As String = ""
                Dim NummernString As String

                For Each ite As String In listSchluessel.Items

                    NummernString = ite
                    SchlüsselNummern = SchlüsselNummern & NummernString & "*"

                Next

                If SchlüsselNummern <> "" Then
                    ' Drops the trailing separator. For example, items "1" and "2" give "1*2*" and
                    ' then "1*2". An empty list stays "", which loads back as zero keys.
                    SchlüsselNummern = SchlüsselNummern.Substring(0, SchlüsselNummern.Length - 1)
                End If

                Dim NummernStringAusg As String

                For Each item As String In listSchluesselAusg.Items

                    NummernStringAusg = item
                    SchlüsselNummernAusg = SchlüsselNummernAusg & NummernStringAusg & "*"

                Next

                If SchlüsselNummernAusg <> "" Then
                    SchlüsselNummernAusg = SchlüsselNummernAusg.Substring(0, SchlüsselNummernAusg.Length - 1)
                End If

                .Item("SchluesselNummern") = SchlüsselNummern
                .Item("SchluesselNummernAusgegeben") = SchlüsselNummernAusg
            End With

            DatenSpeichernAusstattung()

        Catch ex As Exception
            err.ProgrammName = "frmBeAusstattung, in BeAusstattungSpeichern"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    '---------------------------------------------------------------------------------------
    ' Speichert die eingegebenen Daten
    '---------------------------------------------------------------------------------------
    Private Sub DatenSpeichernAusstattung(Optional sender As Object = Nothing, Optional e As EventArgs = Nothing)

        Try
            ' Ends the pending edit so the value still held in the focused control is committed to
            ' the row before AusCon.update writes the changes.
            Me.BindingContext(AusData).EndCurrentEdit()
            AusCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmBeAusstattung, in DatenSpeichernAusstattung"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    '---------------------------------------------------------------------------------------
    ' Druckt die Ausstattung
    '---------------------------------------------------------------------------------------
    Private Sub tsAusstattungDrucken_Click(sender As Object, e As EventArgs) Handles tsAusstattungDrucken.Click

        ' Printing runs only when Neu is disabled, which AusstattungsSelect sets only when the
        ' selected unit has an equipment row.
        If tsAusstattungNeu.Enabled = True Then
        Else
            AusstattungDrucken()
        End If
    End Sub

    ''' <summary>
    ''' Reads optNeubau rather than sender, so the stored flag follows whichever option ends up
    ''' checked. Every change is saved at once.
    ''' </summary>
    Private Sub optAltbau_CheckedChanged(sender As Object, e As EventArgs) Handles optAltbau.CheckedChanged

        With AusData.Rows.Item(dataPositionAusstattung)
            If optNeubau.Checked = True Then .Item("Altbau") = False Else .Item("Altbau") = True
        End With
        DatenSpeichernAusstattung()

    End Sub

    ''' <summary>
    ''' The field holds the date without its day. "01." is prefixed so that a valid entry is stored
    ''' as the first day of that period, and partial text typed along the way fails IsDate and is
    ''' ignored.
    ''' </summary>
    Private Sub inpgueltigAb_TextChanged(sender As Object, e As EventArgs) Handles inpgueltigAb.TextChanged

        Try

            ' Both guards stop writes before the table is loaded or while it is empty. Text set
            ' during form setup can raise this event at those points.
            If AusData Is Nothing Then Exit Sub
            If AusData.Rows.Count = 0 Then Exit Sub

            If IsDate("01." & inpgueltigAb.Text) Then

                Dim wert As Date
                wert = "01." & inpgueltigAb.Text

                AusData.Rows.Item(dataPositionAusstattung).Item("gueltigAb") = wert
                DatenSpeichernAusstattung()

            End If


        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in inpObjGueltigAbDatum_TextChanged"
            err.VbStandardFehler(ex)
        End Try


    End Sub

    ''' <summary>
    ''' Both showing and hiding the form raise VisibleChanged, so DatenbankenSchließen runs on each
    ''' visibility change as well as on closing.
    ''' </summary>
    Private Sub frmBeStamm_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        DatenbankenSchließen()
    End Sub

    Private Sub frmBeStamm_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        DatenbankenSchließen()
    End Sub
End Class
