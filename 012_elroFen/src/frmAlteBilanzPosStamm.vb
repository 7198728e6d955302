' Maintains a table of balance-sheet positions, each keyed by three number parts with one text, in
' a form with record navigation. Load opens the database path, PosSelect reads all rows sorted by
' the three parts (seeding a default set if the table is empty), DataBindingSetzen binds the text
' controls, and DatensatzÄndern copies the current row's key into the three selection fields.
' Browsing, searching, adding and deleting all change the binding position, then set DataPosition
' from it and call DatensatzÄndern. Every edit is saved by EndCurrentEdit followed by
' PosCon.update.
Imports hvwDBCon

Public Class frmAlteBilanzPosStamm : Inherits quariRa.hvwStandardForm
    ''' <summary>
    ''' Rows loaded by PosSelect; it is replaced by a new table on each reload, so bindings must
    ''' then be set again.
    ''' </summary>
    Dim PosData As DataTable
    Dim PosCon As New hvwDBConNET
    ''' <summary>
    ''' Sorted view over PosData used only for the three-part key lookup in DatensatzSuchen.
    ''' </summary>
    Dim PosSuche As DataView
    ''' <summary>
    ''' Row index into PosData.Rows, kept equal to the binding position after every move;
    ''' DatensatzÄndern and the delete both read it.
    ''' </summary>
    Dim DataPosition As Integer = 0
    ''' <summary>
    ''' Key parts last shown for a real row, written back into the selection fields when a search
    ''' finds nothing.
    ''' </summary>
    Dim AltPos1, AltPos2, AltPos3 As String

    ''' <summary>
    ''' Also handles VisibleChanged, so the connection is closed on hiding and on showing as well as
    ''' on closing.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        PosCon.schließen()
    End Sub

    ''' <summary>
    ''' Showing the form again looks up whatever key is in the selection fields, so the displayed
    ''' record matches them.
    ''' </summary>
    Private Sub frm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Visible Then Exit Sub
        DatensatzSuchen()
    End Sub

    Private Sub frmAlteBilanzPosStamm_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        err.DllName = "elroFen"
        Try
            userRechteAufsForm = Info.Zugriffsrecht.BilanzGuV
            MenuBar.Visible = False
            SetToolstrip("1,2,8,9,10,11,14,15,17,18,", "8,9,14,15,17,18,")
            PosCon.pfad = Info.HvDbPfadMand                                     'Pfad der aktuellen Datenbank

            PosSelect()
            DataBindingSetzen()
            DatensatzÄndern()
            ' Only this one rights value turns the form read-only, and the three key fields are
            ' disabled as well.
            If Info.Zugriffsrecht.BilanzGuV = 10 Then
                funktionen.nurLesen(Me)
                SelBilHv7Pos1.Enabled = False
                SelBilHv7Pos2.Enabled = False
                SelBilHv7Pos3.Enabled = False
            End If

        Catch ex As Exception
            err.ProgrammName = "frmAlteBilanzPosStamm, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

#Region "Datensatz suchen + sonstiges"
    ''' <summary>
    ''' Find returns an index into the sorted view, which is used directly as the table's binding
    ''' position. That works because PosSelect loads the rows ordered by the same three columns. For
    ''' example, with the seeded rows, a key of 2, 1, 0 is found at index 4 and selects that row.
    ''' </summary>
    Private Sub DatensatzSuchen()
        Try
            Dim Position As Integer
            'Suchfunktion
            Position = PosSuche.Find(New String() {SelBilHv7Pos1.Text, SelBilHv7Pos2.Text, SelBilHv7Pos3.Text})
            ' On a miss the row stays where it was; only the selection fields are reset to the
            ' last shown key.
            If Position < 0 Then
                'HINWEIS wenn nicht vorhanden 
                Info.NotifyService.ShowBalloonTip(5000, "Nicht gefunden", "Es befindet sich keine Bilanzposition mit dieser Nummer in der Datenbank. Es wird nun die davor angezeigte Bilanzposition angezeigt.", ToolTipIcon.Warning)
                SelBilHv7Pos1.Text = AltPos1
                SelBilHv7Pos2.Text = AltPos2
                SelBilHv7Pos3.Text = AltPos3
            Else
                BindingContext(PosData).Position = Position
                DataPosition = BindingContext(PosData).Position
                DatensatzÄndern()
            End If
        Catch ex As Exception
            err.ProgrammName = "frmAlteBilanzPosStamm, in DatensatzSuchen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub SucheStarten_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SelBilHv7Pos1.KeyDown, SelBilHv7Pos2.KeyDown, SelBilHv7Pos3.KeyDown
        If e.KeyCode = Keys.Enter Then
            DatensatzSuchen()
        End If
    End Sub

    ''' <summary>
    ''' Only leaving the third field starts a search, so the first two parts can be typed without
    ''' searching on a half-entered key.
    ''' </summary>
    Private Sub SucheStarten_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelBilHv7Pos3.Leave
        DatensatzSuchen()
    End Sub

#End Region

#Region "Neu, Löschen, Speichern"
    Public Overrides Sub tscmdNeu_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.tscmdNeu_Click(sender, e)
        Try
            Dim Pos1, Pos2, Pos3 As String
            Dim inpBox As New frmAlteBilanzPosNeu
            inpBox.ScaleFaktor = Info.ScaleFaktor
            inpBox.ShowDialog()
            Pos1 = inpBox.Pos1
            Pos2 = inpBox.Pos2
            Pos3 = inpBox.Pos3
            inpBox.Dispose()
            ' A blank part, for instance from a cancelled dialog, ends the method without adding
            ' anything.
            If Trim(Pos1) = "" Or Trim(Pos2) = "" Or Trim(Pos3) = "" Then
                Exit Sub
            End If

            Dim GefundeneZeilen() As DataRow
            ' The parts go into the filter unquoted, so they are compared as values of the key
            ' columns.
            GefundeneZeilen = PosData.Select("BilHv7Pos1 = " & Pos1 & " AND BilHv7Pos2 = " & Pos2 & " AND BilHv7Pos3 = " & Pos3)
            ' An existing key is not added twice; that row is shown instead, e.g. entering 1, 2, 0
            ' after seeding shows the row with the text Umlaufvermögen.
            If GefundeneZeilen.Count <> 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Warnung", "Es existiert bereits eine Bilanzposition mit dieser Nummer. Diese wird nun angezeigt.", ToolTipIcon.Warning)
                SelBilHv7Pos1.Text = Pos1
                SelBilHv7Pos2.Text = Pos2
                SelBilHv7Pos3.Text = Pos3
                DatensatzSuchen()
                Exit Sub
            End If

            'leerer Datensatz
            Dim leerreihe As DataRow = PosData.NewRow
            With leerreihe
                .Item("BilHv7Pos1") = Pos1
                .Item("BilHv7Pos2") = Pos2
                .Item("BilHv7Pos3") = Pos3
                .Item("BilHv7PosText") = "Neue Bilanzposition"
            End With
            ' The new row gets a placeholder text that can then be edited in the bound text box.
            PosData.Rows.Add(leerreihe)

            BindingContext(PosData).EndCurrentEdit()
            PosCon.update()
            ' Reloading puts the new row into key order, which the index mapping in
            ' DatensatzSuchen relies on; the rebind is needed because the reload creates a new
            ' table.
            PosSelect()
            DataBindingSetzen()

            ' The new key is put into the selection fields so the search moves the binding onto
            ' the new row.
            SelBilHv7Pos1.Text = Pos1
            SelBilHv7Pos2.Text = Pos2
            SelBilHv7Pos3.Text = Pos3
            DatensatzSuchen()
        Catch ex As Exception
            err.ProgrammName = "frmAlteBilanzPosStamm, in tscmdNeu_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Public Overrides Sub tscmdLoeschen_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.tscmdLoeschen_Click(sender, e)
        Try
            'Löscht ein RecordSet, unter Berücksichtigung der entsprechenden Objekte
            Dim Antwort As MsgBoxResult = MsgBox("Wollen Sie die Bilanzposition " + SelBilHv7Pos1.Text + " " + SelBilHv7Pos2.Text + " " + SelBilHv7Pos3.Text + " wirklich löschen?", MsgBoxStyle.YesNo, "Löschen bestätigen")
            If Antwort = MsgBoxResult.No Then
                Exit Sub
            End If

            ' The row is taken from DataPosition, the index last set by navigation or search.
            PosData.Rows(DataPosition).Delete()
            BindingContext(PosData).EndCurrentEdit()
            PosCon.update()
            ' After the deletion the binding position is read back so the key fields show the row
            ' the binding now points to.
            DataPosition = BindingContext(PosData).Position
            DatensatzÄndern()
        Catch ex As Exception
            err.ProgrammName = "frmAlteBilanzPosStamm, in DatensatzSuchen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub DatenSpeichern_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles inpBilHv7PosText.KeyDown
        If e.KeyCode = Keys.Enter Then
            ' Typed text reaches the row only through EndCurrentEdit, and only then can update
            ' save it; under Mono, EndCurrentEdit takes none (.NET's takes it), so it is written first.
            inpBilHv7PosText.DataBindings(0).WriteValue()
            BindingContext(PosData).EndCurrentEdit()
            PosCon.update()
        End If
    End Sub

    ''' <summary>
    ''' Leaving the text box saves right away, so edits are not lost when moving to another field.
    ''' </summary>
    Private Sub DatenSpeichern_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpBilHv7PosText.Leave
        BindingContext(PosData).EndCurrentEdit()
        PosCon.update()
    End Sub

    Public Overrides Sub tscmdSpeichern_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.tscmdSpeichern_Click(sender, e)
        BindingContext(PosData).EndCurrentEdit()
        PosCon.update()
    End Sub
#End Region

#Region "Vor, Zurück, etc."
    Public Overrides Sub tscmdFirstDS_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.tscmdFirstDS_Click(sender, e)
        ' The currency manager limits Position to the valid range, so these moves cannot leave the
        ' table.
        BindingContext(PosData).Position = 0
        DataPosition = BindingContext(PosData).Position
        DatensatzÄndern()
    End Sub

    Public Overrides Sub tscmdLastDS_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.tscmdLastDS_Click(sender, e)
        ' Rows.Count - 1 is the last index, e.g. 12 right after the 13 default rows are seeded.
        BindingContext(PosData).Position = PosData.Rows.Count - 1
        DataPosition = BindingContext(PosData).Position
        DatensatzÄndern()
    End Sub

    Public Overrides Sub tscmdPrevDS_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.tscmdPrevDS_Click(sender, e)
        ' At the first row this stays at 0, since the currency manager clamps the value, and the
        ' same row is shown again.
        BindingContext(PosData).Position -= 1
        DataPosition = BindingContext(PosData).Position
        DatensatzÄndern()
    End Sub

    Public Overrides Sub tscmdNextDS_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.tscmdNextDS_Click(sender, e)
        ' At the last row the clamped position does not change, so Next simply shows the last row
        ' again.
        BindingContext(PosData).Position += 1
        DataPosition = BindingContext(PosData).Position
        DatensatzÄndern()
    End Sub
#End Region

#Region "Datensatzausgabe und Select und Databinding setzen"
    ''' <summary>
    ''' Fills the selection fields from row DataPosition and remembers them as the last valid key;
    ''' an index outside the rows goes to the error handler.
    ''' </summary>
    Private Sub DatensatzÄndern()
        Try
            SelBilHv7Pos1.Text = PosData.Rows(DataPosition).Item("BilHv7Pos1")
            SelBilHv7Pos2.Text = PosData.Rows(DataPosition).Item("BilHv7Pos2")
            SelBilHv7Pos3.Text = PosData.Rows(DataPosition).Item("BilHv7Pos3")
            AltPos1 = SelBilHv7Pos1.Text
            AltPos2 = SelBilHv7Pos2.Text
            AltPos3 = SelBilHv7Pos3.Text
        Catch ex As Exception
            err.ProgrammName = "frmAlteBilanzPosStamm, in DatensatzÄndern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Old bindings are cleared first because a control cannot hold two bindings on the same
    ''' property, and a reload would otherwise keep them on the old table.
    ''' </summary>
    Private Sub DataBindingSetzen()
        Try
            inpBilHv7PosText.DataBindings.Clear()
            inpBilHv7PosText.DataBindings.Add("Text", PosData, "BilHv7PosText")

            lblBilPosText.DataBindings.Clear()
            ' The label is bound to the same column as the text box, so it always shows the text
            ' of the current row.
            lblBilPosText.DataBindings.Add("Text", PosData, "BilHv7PosText")

            ' A rebind starts on the binding's current position, so DataPosition is set from it
            ' here.
            DataPosition = BindingContext(PosData).Position
        Catch ex As Exception
            err.ProgrammName = "frmAlteBilanzPosStamm, in DataBindingSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub PosSelect()
        Try
            PosData = PosCon.abfrageAusführen("SELECT * from BilanzPosHV7 ORDER BY BilHv7Pos1, BilHv7Pos2, BilHv7Pos3")           'Funktion für RecordSet
            PosSuche = New DataView(PosData)
            ' The sort must list the columns in the same order as the key array in
            ' DatensatzSuchen's Find.
            PosSuche.Sort = "BilHv7Pos1, BilHv7Pos2, BilHv7Pos3"

            With PosData.Rows
                ' An empty table gets the default positions, so the form always has a row to show.
                If .Count = 0 Then                                                                              'Wenn keine Datensätze vorhanden sind, beim ersten Start des Programms gibt es noch keine Kontosätze
                    Info.NotifyService.ShowBalloonTip(5000, "Hinweis", "Die Bilanz-Positionen sind komplett leer.", ToolTipIcon.Info)
                    EinigeNeueAnlegen()
                End If
            End With
        Catch ex As Exception
            err.ProgrammName = "frmAlteBilanzPosStamm, in PosSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds 13 rows in key order: four top groups with the numbers 1 to 4, each with parts 2 and 3
    ''' set to 0, each followed by its subgroups with part 3 set to 0. All of them are saved in one
    ''' update.
    ''' </summary>
    Private Sub EinigeNeueAnlegen()
        Try
            Dim leerreihe As DataRow = PosData.NewRow
            With leerreihe
                .Item("BilHv7Pos1") = 1
                .Item("BilHv7Pos2") = 0
                .Item("BilHv7Pos3") = 0
                .Item("BilHv7PosText") = "A K T I V A"
            End With
            PosData.Rows.Add(leerreihe)

            leerreihe = PosData.NewRow
            With leerreihe
                .Item("BilHv7Pos1") = 1
                .Item("BilHv7Pos2") = 1
                .Item("BilHv7Pos3") = 0
                .Item("BilHv7PosText") = "Anlagevermögen"
            End With
            PosData.Rows.Add(leerreihe)

            leerreihe = PosData.NewRow
            With leerreihe
                .Item("BilHv7Pos1") = 1
                .Item("BilHv7Pos2") = 2
                .Item("BilHv7Pos3") = 0
                .Item("BilHv7PosText") = "Umlaufvermögen"
            End With
            PosData.Rows.Add(leerreihe)

            leerreihe = PosData.NewRow
            With leerreihe
                .Item("BilHv7Pos1") = 2
                .Item("BilHv7Pos2") = 0
                .Item("BilHv7Pos3") = 0
                .Item("BilHv7PosText") = "P A S S I V A"
            End With
            PosData.Rows.Add(leerreihe)

            leerreihe = PosData.NewRow
            With leerreihe
                .Item("BilHv7Pos1") = 2
                .Item("BilHv7Pos2") = 1
                .Item("BilHv7Pos3") = 0
                .Item("BilHv7PosText") = "Eigenkapital"
            End With
            PosData.Rows.Add(leerreihe)

            leerreihe = PosData.NewRow
            With leerreihe
                .Item("BilHv7Pos1") = 2
                .Item("BilHv7Pos2") = 2
                .Item("BilHv7Pos3") = 0
                .Item("BilHv7PosText") = "Fremdkapital"
            End With
            PosData.Rows.Add(leerreihe)

            leerreihe = PosData.NewRow
            With leerreihe
                .Item("BilHv7Pos1") = 3
                .Item("BilHv7Pos2") = 0
                .Item("BilHv7Pos3") = 0
                .Item("BilHv7PosText") = "A U F W A N D"
            End With
            PosData.Rows.Add(leerreihe)

            leerreihe = PosData.NewRow
            With leerreihe
                .Item("BilHv7Pos1") = 3
                .Item("BilHv7Pos2") = 1
                .Item("BilHv7Pos3") = 0
                .Item("BilHv7PosText") = "Materialaufwand"
            End With
            PosData.Rows.Add(leerreihe)

            leerreihe = PosData.NewRow
            With leerreihe
                .Item("BilHv7Pos1") = 3
                .Item("BilHv7Pos2") = 2
                .Item("BilHv7Pos3") = 0
                .Item("BilHv7PosText") = "Personalaufwand"
            End With
            PosData.Rows.Add(leerreihe)

            leerreihe = PosData.NewRow
            With leerreihe
                .Item("BilHv7Pos1") = 3
                .Item("BilHv7Pos2") = 3
                .Item("BilHv7Pos3") = 0
                .Item("BilHv7PosText") = "Sonstiger Aufwand"
            End With
            PosData.Rows.Add(leerreihe)

            leerreihe = PosData.NewRow
            With leerreihe
                .Item("BilHv7Pos1") = 4
                .Item("BilHv7Pos2") = 0
                .Item("BilHv7Pos3") = 0
                .Item("BilHv7PosText") = "E R T R A G"
            End With
            PosData.Rows.Add(leerreihe)

            leerreihe = PosData.NewRow
            With leerreihe
                .Item("BilHv7Pos1") = 4
                .Item("BilHv7Pos2") = 1
                .Item("BilHv7Pos3") = 0
                .Item("BilHv7PosText") = "Erlöse aus Verwaltung"
            End With
            PosData.Rows.Add(leerreihe)

            leerreihe = PosData.NewRow
            With leerreihe
                .Item("BilHv7Pos1") = 4
                .Item("BilHv7Pos2") = 2
                .Item("BilHv7Pos3") = 0
                .Item("BilHv7PosText") = "Sonstiger Erlös"
            End With
            PosData.Rows.Add(leerreihe)
            BindingContext(PosData).EndCurrentEdit()
            PosCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmAlteBilanzPosStamm, in EinigeNeueAnlegen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
#End Region

    Public Overrides Sub tscmdAuswahl_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        MyBase.tscmdAuswahl_Click(sender, e)
        Dim auswahl As New hvwAuswahlhilfen.frmBilanzPosHV7
        ' Only a selected number greater than zero counts as a choice; otherwise the form keeps
        ' its record.
        auswahl.init(Info, True, 0, 0)
        auswahl.ShowDialog()
        If auswahl.ausgewählteNummer > 0 Then
            With auswahl.BPos
                SelBilHv7Pos1.Text = .Pos1
                SelBilHv7Pos2.Text = .Pos2
                SelBilHv7Pos3.Text = .Pos3
            End With
            ' The chosen key is searched like a typed one, so a key missing from this table brings
            ' back the previous key.
            DatensatzSuchen()
        End If
        auswahl.Dispose()
        auswahl = Nothing
    End Sub

End Class
