' Edits mapping tables: each table is a header row in HKFUmschluesselBezeichnungen and owns the
' HKFUmschluesselung rows whose HKCID equals its HKUTID. The BindingContext position of the header
' table selects the current table; every navigation, create or delete step moves that position and
' then calls FillDataGrid, which queries that table's detail rows again and rebinds the grid and
' the edit fields. Detail rows pair a digit with a sign, and row FortlNr 2d+1 holds digit d with
' +1 and FortlNr 2d+2 holds d with -1, up to 20 rows. Edits are written back when a bound field is
' left, through the connection object that loaded the table.
Imports InputFeld.InputField
Imports AuswahlObjBeBn.AuswahlObjekte
Public Class frmHKUmschluesselTabellen
    ''' <summary>
    ''' Detail rows of the current table only; replaced by a new query on each FillUmschlData.
    ''' </summary>
    Private UmschlData As DataTable
    Private UmschlCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' HKCID that NewUmschlFeld writes into new detail rows; -1 until a table has been loaded.
    ''' </summary>
    Private CurUmschlTabID As Int32 = -1
    ''' <summary>
    ''' All header rows; its binding position decides which table is shown.
    ''' </summary>
    Private UmschlBezData As DataTable
    Private UmschlBezCon As New hvwDBCon.hvwDBConNET

    Private Sub frmHKUmschluesselTabellen_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try

            SetToolstrip("7,8,9,10,11,14,15,", "7,8,9,10,11,14,15,")
            Me.MenuBar.Visible = False
            UmschlCon.pfad = Info.HvDbPfadAllg
            UmschlBezCon.pfad = Info.HvDbPfadAllg
            ' Headers must be loaded first, because FillDataGrid reads the current header's
            ' HKUTID.
            FillUmSchlBezData()
            FillDataGrid()
            inpHKUTBezeichnung.DataBindings.Clear()
            inpHKUTBezeichnung.DataBindings.Add("Text", UmschlBezData, "HKUTBezeichnung")
            ' Saves the header as soon as the description box loses focus.
            AddHandler inpHKUTBezeichnung.Leave, Sub() DatenSpeichernUmschlBez()

            ' Under read-only rights the form's controls are set to read-only.
            If Info.Zugriffsrecht.Heizkosten = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then
                funktionen.nurLesen(Me)
            End If

        Catch ex As Exception
            err.ProgrammName = "frmHKUmschluesselTabellen, in frmHKUmschluesselTabellen_Load"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub FillUmschlData()
        Try
            ' Sorting by HKCFortlNr matters: AddNextMissingZiffer compares each row's index with
            ' its FortlNr to find gaps.
            UmschlData = UmschlCon.abfrageAusführen("SELECT * FROM HKFUmschluesselung " _
                                                    & " WHERE HKCID = " & UmschlBezData.Rows(BindingContext(UmschlBezData).Position)("HKUTID") _
                                                    & " ORDER BY HKCID, HKCFortlNr, HKCGueltigAb")
            ' Kept so new detail rows get the HKCID of the shown table.
            CurUmschlTabID = CInt(UmschlBezData.Rows(BindingContext(UmschlBezData).Position)("HKUTID"))
            DatabindingUmschlFelder()
        Catch ex As Exception
            err.ProgrammName = "frmHKUmschluesselTabellen, in FillUmschlData"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub FillUmSchlBezData()
        Try
            UmschlBezData = UmschlBezCon.abfrageAusführen("SELECT * FROM HKFUmschluesselBezeichnungen ORDER BY HKUTID")
            ' Starts on the first table, the one FillDataGrid loads on startup.
            BindingContext(UmschlBezData).Position = 0
        Catch ex As Exception
            err.ProgrammName = "frmHKUmschluesselTabellen, in FillUmSchlBezData"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Requery, rebind and button refresh must follow every change of the header position.
    ''' </summary>
    Private Sub FillDataGrid()
        FillUmschlData()
        ' Clearing the source first makes the grid rebuild itself from the newly queried table.
        gridUmschlTabellen.DataSource = Nothing
        gridUmschlTabellen.DataSource = UmschlData
        EnableDisableNavigationButtons()
    End Sub

    Public Overrides Sub tscmdLastDS_Click(sender As Object, e As EventArgs)
        If IsLastRow() Then Exit Sub
        BindingContext(UmschlBezData).Position = UmschlBezData.Rows.Count - 1
        FillDataGrid()
    End Sub

    Public Overrides Sub tscmdNextDS_Click(sender As Object, e As EventArgs)
        If IsLastRow() Then Exit Sub
        BindingContext(UmschlBezData).Position += 1
        FillDataGrid()
    End Sub
    ''' <summary>
    ''' Also refreshes the buttons, so they match the position even when no move happens; with 3
    ''' tables and position 2 it returns True.
    ''' </summary>
    Private Function IsLastRow() As Boolean
        If BindingContext(UmschlBezData).Position = UmschlBezData.Rows.Count - 1 Then
            EnableDisableNavigationButtons()
            Return True
        End If
        Return False
    End Function

    Public Overrides Sub tscmdFirstDS_Click(sender As Object, e As EventArgs)
        If IsFirstRow() Then Exit Sub
        BindingContext(UmschlBezData).Position = 0
        FillDataGrid()
    End Sub

    Public Overrides Sub tscmdPrevDS_Click(sender As Object, e As EventArgs)
        If IsFirstRow() Then Exit Sub
        BindingContext(UmschlBezData).Position -= 1
        FillDataGrid()
    End Sub

    Private Function IsFirstRow() As Boolean
        If BindingContext(UmschlBezData).Position = 0 Then
            EnableDisableNavigationButtons()
            Return True
        End If
        Return False
    End Function

    Public Overrides Sub tscmdNeu_Click(sender As Object, e As EventArgs)
        UmschlTabelleNeu()
    End Sub

    Private Sub UmschlTabelleNeu()
        Try
            Dim NewRow As DataRow = UmschlBezData.NewRow
            If UmschlBezData.Rows.Count > 0 Then
                ' New ID is one above the highest, e.g. IDs 1, 2 and 5 give 6.
                NewRow("HKUTID") = UmschlBezData.Compute("MAX(HKUTID)", "") + 1
            Else
                NewRow("HKUTID") = 1
            End If

            NewRow("HKUTBezeichnung") = "Neue Umschlüssel-Tabelle"
            NewRow("HKUTAnmerkung") = ""
            NewRow("HKUTGezonteZeichen") = 0
            CurUmschlTabID = NewRow("HKUTID")

            UmschlBezData.Rows.Add(NewRow)
            ' The header is saved before any detail rows are made for it.
            DatenSpeichernUmschlBez()
            ' Its (empty) mapping table is loaded for the rows below, also when there was no header to load one for.
            BindingContext(UmschlBezData).Position = UmschlBezData.Rows.Count - 1
            FillUmschlData()
            Dim FortlNr As Int32 = 1
            ' Creates the full set of 20 rows: digit i gets FortlNr 2i+1 with +1 and 2i+2 with -1,
            ' e.g. digit 3 gives 7 (+1) and 8 (-1).
            For i = 0 To 9
                NewUmschlFeld(i, 1, FortlNr)
                FortlNr += 1
                NewUmschlFeld(i, -1, FortlNr)
                FortlNr += 1
            Next
            DatenSpeichernUmschlFelder()
            ' Unlocks the detail fields so the new table can be filled in at once.
            grpNeueUmschluesselFelder.Enabled = True
            FillDataGrid()
            inpHKUTBezeichnung.Focus()
            inpHKUTBezeichnung.SelectAll()
        Catch ex As Exception
            err.ProgrammName = "frmHKUmschluesselTabellen, in UmschlTabelleNeu"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Public Overrides Sub tscmdLoeschen_Click(sender As Object, e As EventArgs)

        If MsgBox("Wollen Sie die Umschlüsseltabelle " & lblUmschlTabelleBezeichnung.Text & " wirklich löschen?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Löschen?") = MsgBoxResult.No Then
            Exit Sub
        End If
        UmschlTabelleLoeschen()
    End Sub

    ''' <summary>
    ''' Details are deleted and saved before their header, then the view reloads at the header
    ''' position.
    ''' </summary>
    Private Sub UmschlTabelleLoeschen()
        Try
            ' Delete marks rows loaded from the database rather than removing them, so the loop
            ' does not shrink the collection it walks.
            For Each item As DataRow In UmschlData.Rows
                item.Delete()
            Next
            DatenSpeichernUmschlFelder()
            UmschlBezData.Rows(BindingContext(UmschlBezData).Position).Delete()
            DatenSpeichernUmschlBez()
            FillDataGrid()
        Catch ex As Exception
            err.ProgrammName = "frmHKUmschluesselTabellen, in UmschlTabelleLoeschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub EnableDisableNavigationButtons()
        Try
            ' With one table at position 0, 0 = 1 - 1, so all four buttons are disabled.
            ToolBar.Items("tsMoveNextDS").Enabled = (BindingContext(UmschlBezData).Position <> UmschlBezData.Rows.Count - 1)
            ToolBar.Items("tsMoveLastDS").Enabled = (BindingContext(UmschlBezData).Position <> UmschlBezData.Rows.Count - 1)
            ToolBar.Items("tsMovePrevDS").Enabled = (BindingContext(UmschlBezData).Position <> 0)
            ToolBar.Items("tsMoveFirstDS").Enabled = (BindingContext(UmschlBezData).Position <> 0)

        Catch ex As Exception
            err.ProgrammName = "frmHKUmschluesselTabellen, in EnableDisableNavigationButtons"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rebinds the detail fields to the newly queried table; it runs after every query because
    ''' UmschlData is replaced each time.
    ''' </summary>
    Private Sub DatabindingUmschlFelder()
        Try
            For Each item As Control In grpNeueUmschluesselFelder.Controls
                If TypeOf (item) Is TextBox Then
                    item.DataBindings.Clear()
                End If
            Next

            For Each item As Control In grpNeueUmschluesselFelder.Controls
                ' A TextBox named inpX is bound to column X, e.g. inpHKCAscii to HKCAscii.
                If item.Name.Contains("inp") And TypeOf (item) Is TextBox Then
                    item.DataBindings.Add("Text", UmschlData, item.Name.Substring(3))
                    ' Removing first keeps repeated rebinding from stacking several save handlers
                    ' on one box.
                    RemoveHandler item.Leave, AddressOf inpUmschlFeld_Leave
                    AddHandler item.Leave, AddressOf inpUmschlFeld_Leave
                End If
            Next
            lblHKCFortlNr.DataBindings.Clear()
            lblHKCFortlNr.DataBindings.Add("Text", UmschlData, "HKCFortlNr")
            lblHKCGueltigAb.DataBindings.Clear()
            ' Display only: Never keeps the label from writing back, DBNull shows as 31.12.1899,
            ' and dates appear as dd.MM.yyyy.
            lblHKCGueltigAb.DataBindings.Add("Text", UmschlData, "HKCGueltigAb", True, DataSourceUpdateMode.Never, CDate("31.12.1899"), "dd.MM.yyyy")

        Catch ex As Exception
            err.ProgrammName = "frmHKUmschluesselTabellen, in DatabindingUmschlFelder"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub inpUmschlFeld_Leave(sender As Object, e As EventArgs)
        DatenSpeichernUmschlFelder()
    End Sub

    Private Sub DatenSpeichernUmschlFelder()
        Try
            ' EndCurrentEdit pushes a pending bound edit into the DataRow so that update includes
            ' it.
            Me.BindingContext(UmschlData).EndCurrentEdit()
            UmschlCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmHKUmschluesselTabellen, in DatenSpeichernUmschlFelder"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub DatenSpeichernUmschlBez()
        Try
            Me.BindingContext(UmschlBezData).EndCurrentEdit()
            UmschlBezCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmHKUmschluesselTabellen, in DatenSpeichernUmschlBez"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Negative RowIndex belongs to the header row and is ignored.
    ''' </summary>
    Private Sub gridUmschlTabellen_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles gridUmschlTabellen.RowEnter
        Try
            If e.RowIndex < 0 Then Exit Sub
            ' Reading fields of a deleted DataRow throws, so a deleted row at the current position
            ' stops here.
            If UmschlData.Rows(BindingContext(UmschlData).Position).RowState = DataRowState.Deleted Then Exit Sub
            ShowSatzAufbauFeld(e.RowIndex)

        Catch ex As Exception
            err.ProgrammName = "frmHKUmschluesselTabellen, in gridUmschlTabellen_RowEnter"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs after keyboard or code selection changes as well, e.g. the move made in
    ''' inpHKCAscii_Leave.
    ''' </summary>
    Private Sub gridUmschlTabellen_SelectionChanged(sender As Object, e As EventArgs) Handles gridUmschlTabellen.SelectionChanged
        Try
            If gridUmschlTabellen.SelectedRows.Count = 0 Then Exit Sub
            If UmschlData.Rows(BindingContext(UmschlData).Position).RowState = DataRowState.Deleted Then Exit Sub
            ShowSatzAufbauFeld(gridUmschlTabellen.SelectedRows(0).Index)

        Catch ex As Exception
            err.ProgrammName = "frmHKUmschluesselTabellen, in gridUmschlTabellen_SelectionChanged"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Uses the grid index as the DataTable index, so grid and table rows must keep the same order.
    ''' </summary>
    Private Sub ShowSatzAufbauFeld(RowIndex As Int32)
        Try
            BindingContext(UmschlData).Position = RowIndex
            ' The sign has no binding; zero or positive selects the positive button.
            If UmschlData.Rows(BindingContext(UmschlData).Position)("HKCVorzeichen") < 0 Then
                rdHKCVorzeichenNegativ.Checked = True
            Else
                rdHKCVorzeichenPositiv.Checked = True
            End If
        Catch ex As Exception
            err.ProgrammName = "frmHKUmschluesselTabellen, in ShowSatzAufbauFeld"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        grpNeueUmschluesselFelder.Enabled = True
    End Sub

    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        ' 20 is the full set of 10 digits times two signs.
        If UmschlData.Rows.Count >= 20 Then Exit Sub
        AddNextMissingZiffer()
    End Sub

    ''' <summary>
    ''' Walks the rows in FortlNr order and fills the first position i whose FortlNr is not i, or
    ''' with no gap adds the next one. Odd i gets +1 and even i gets -1. The digit counter goes up
    ''' after every even i, e.g. rows 1-6 present and 7 missing gives digit 3, positive, FortlNr 7.
    ''' </summary>
    Private Sub AddNextMissingZiffer()
        Try
            Dim FortlNr As Int32 = 0
            ' Running to Count + 1 covers the case with no gap, where the row is added after the
            ' last one.
            For i = 1 To UmschlData.Rows.Count + 1
                ' OrElse keeps Rows(i - 1) from being read when i is past the end.
                If i > UmschlData.Rows.Count OrElse UmschlData.Rows(i - 1)("HKCFortlNr") <> i Then
                    NewUmschlFeld(FortlNr, IIf(i Mod 2 = 0, -1, 1), i)
                    DatenSpeichernUmschlFelder()
                    Application.DoEvents()
                    ' The requery sorts the saved row into place by FortlNr, so it sits at index i
                    ' - 1 after rows 1 to i - 1.
                    FillDataGrid()
                    ShowSatzAufbauFeld(i - 1)
                    Exit Sub
                Else
                    If i Mod 2 = 0 Then FortlNr += 1
                End If
            Next
        Catch ex As Exception
            err.ProgrammName = "frmHKUmschluesselTabellen, in AddNextMissingZiffer"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Adds the row to UmschlData only; callers save it.
    ''' </summary>
    Private Sub NewUmschlFeld(Ziffer As Int32, Vorzeichen As Int32, fortlNr As Int32)
        Try
            Dim NewRow As DataRow = UmschlData.NewRow
            NewRow("HKCID") = CurUmschlTabID
            NewRow("HKCFortlNr") = fortlNr
            ' The valid-from value is the current month status as text.
            NewRow("HKCGueltigAb") = Info.Monatsstatus.ToString
            NewRow("HKCAscii") = ""
            NewRow("HKCEbc") = ""
            NewRow("HKCBedeutung") = Ziffer
            NewRow("HKCVorzeichen") = Vorzeichen
            UmschlData.Rows.Add(NewRow)

        Catch ex As Exception
            err.ProgrammName = "frmHKUmschluesselTabellen, in NewUmschlFeld"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        DeleteUmschlFeld()
    End Sub

    ''' <summary>
    ''' Confirmation comes first; No leaves data and grid untouched.
    ''' </summary>
    Private Sub DeleteUmschlFeld()

        If MsgBox("Wollen Sie die markierte Felddefinitionen wirklich löschen?", MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, "Löschen?") = MsgBoxResult.No Then
            Exit Sub
        End If
        Try
            ' Deletes the DataRow of the grid's current row (Mono's grid removes only its own row). The
            ' save and reload below run even if the removal failed.
            CType(gridUmschlTabellen.CurrentRow.DataBoundItem, DataRowView).Delete()

        Catch ex As Exception
            err.ProgrammName = "frmHKUmschluesselTabellen, in DeleteUmschlFeld_Rows.RemoveAt()"
            err.VbStandardFehler(ex)
        End Try

        DatenSpeichernUmschlFelder()
        FillDataGrid()
    End Sub

    ''' <summary>
    ''' Leaving the code field moves the selection to the next grid row, and from the last row back
    ''' to the first, so codes can be typed row after row.
    ''' </summary>
    Private Sub inpHKCAscii_Leave(sender As Object, e As EventArgs) Handles inpHKCAscii.Leave
        If gridUmschlTabellen.SelectedRows.Count = 0 Then Exit Sub
        If gridUmschlTabellen.SelectedRows(0).Index = UmschlData.Rows.Count - 1 Then
            gridUmschlTabellen.Rows(0).Selected = True
        Else
            gridUmschlTabellen.Rows(gridUmschlTabellen.SelectedRows(0).Index + 1).Selected = True
        End If

        ' Focus goes back to the code field, which now shows the newly selected row through
        ' SelectionChanged.
        inpHKCAscii.Focus()
    End Sub

End Class
