' Lets the user pick one main salutation for each category from the salutation slots in row 0 of
' AllgMandDaten, and returns the choice in MandAnrede. On load, CreateDataGrid builds an empty
' bound table and the grid columns. LoadDataGrid then reads the slots, after CheckForFraeulein may
' first write a Fräulein slot to the database, guesses each slot's category and ticks the first
' slot of each category. Two grid handlers share bJustEditing to keep at most one ticked row per
' category. btnSave_Click demands a main salutation for all six categories, can blank Fräulein
' slots in the database, and closes the form.
Imports System.Windows.Forms

Public Class frmAnredenZuordnung

    ''' <summary>
    ''' Shared connection used by LoadDataGrid, CheckForFraeulein and btnSave_Click; FormClosed
    ''' closes it.
    ''' </summary>
    Private MaCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Result of SELECT * FROM AllgMandDaten; only row 0 is read, and its columns
    ''' MandAnr0..MandAnr20 and MandAnrKurz0..MandAnrKurz20 hold the long and short text of each
    ''' salutation slot.
    ''' </summary>
    Private MaData As DataTable
    ''' <summary>
    ''' Bound source for gridAnreden; its five column names also serve as the grid columns'
    ''' DataPropertyName values.
    ''' </summary>
    Private dtTableGrid As DataTable
    Private bGridCheckState As Boolean = False
    ''' <summary>
    ''' Set while the CellValueChanged handler changes checkbox cells itself, so the events those
    ''' changes raise are ignored instead of being handled again.
    ''' </summary>
    Private bJustEditing As Boolean = False
    Private Info As New hvwZwInfo.hvwZwInfo
    ''' <summary>
    ''' Read by the caller after the form closes: for each category, the grid row position of its
    ''' main salutation, plus the Fräulein-to-Frau choice.
    ''' </summary>
    Public MandAnrede As hvwAnreden


    ''' <summary>
    ''' Replaces the default Info instance with the caller's; its HvDbPfadMand path is used for
    ''' every database access in this form.
    ''' </summary>
    Public Sub New(ByVal nf As hvwZwInfo.hvwZwInfo)
        MyBase.New()
        InitializeComponent()
        Info = nf

    End Sub

    ''' <summary>
    ''' The grid must be built and filled before its sizes can be measured.
    ''' </summary>
    Private Sub AnedenZuordnung_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        CreateDataGrid()
        LoadDataGrid()
        ' The + 5 adds a small margin beyond the summed widths of the visible columns.
        Dim ncolwidth As Integer = gridAnreden.Columns.GetColumnsWidth(DataGridViewElementStates.Visible) + 5
        Dim nrowheight As Integer = gridAnreden.Rows.GetRowsHeight(DataGridViewElementStates.Visible)
        ' The height is rebuilt by summing each row's height plus 2 pixels.
        nrowheight = 0
        For n = 0 To gridAnreden.Rows.Count - 1
            nrowheight = nrowheight + gridAnreden.Rows(n).Height + 2
        Next
        gridAnreden.Width = ncolwidth
        gridAnreden.Height = nrowheight - 10
        ' The form gets fixed margins around the grid: 40 pixels wider and 100 pixels taller.
        Me.Width = ncolwidth + 40
        Me.Height = gridAnreden.Height + 100
        Me.Refresh()
        ' The save button is right-aligned to the grid's edge near the form's bottom, and the
        ' checkbox sits at the grid's left edge on the same line.
        btnSave.Left = gridAnreden.Width - btnSave.Width + 13
        btnSave.Top = Me.Height - btnSave.Height - 47
        chkFrleinZuFrau.Left = gridAnreden.Left
        chkFrleinZuFrau.Top = btnSave.Top
        Me.Refresh()
    End Sub

    ''' <summary>
    ''' Builds the empty DataTable and the five grid columns; other methods index these columns by
    ''' position, with 3 as the category combo box and 4 as the main checkbox.
    ''' </summary>
    Private Sub CreateDataGrid()

        ' Tables from an earlier run are emptied and disposed, so the method can be called again.
        If Not IsNothing(dtTableGrid) Then
            dtTableGrid.Rows.Clear()
            dtTableGrid.Columns.Clear()
            dtTableGrid.Dispose()
        End If
        If Not IsNothing(MaData) Then
            MaData.Rows.Clear()
            MaData.Columns.Clear()
            MaData.Dispose()
        End If

        'DataTable erzeugen
        dtTableGrid = New DataTable
        dtTableGrid.Columns.Add("AnredeID")
        dtTableGrid.Columns.Add("AnredeLang")
        dtTableGrid.Columns.Add("AnredeKurz")
        dtTableGrid.Columns.Add("AnredeGenderZuord")
        dtTableGrid.Columns.Add("AnredeMain")

        ' Unbinding first lets the old columns be removed before the new ones are added.
        If gridAnreden.Columns.Count > 0 Then
            gridAnreden.DataSource = Nothing
            gridAnreden.Columns.Clear()
        End If

        Dim dgvTextBoxColumnMandID As New DataGridViewTextBoxColumn
        With dgvTextBoxColumnMandID
            .HeaderText = "ID"

            .Name = "colAnredeID"
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            .ReadOnly = True
        End With
        gridAnreden.Columns.Add(dgvTextBoxColumnMandID)
        dgvTextBoxColumnMandID.DisplayIndex = 0

        'Text-Box für Anrede
        Dim dgvTextBoxColumnMandBez As New DataGridViewTextBoxColumn
        With dgvTextBoxColumnMandBez
            .HeaderText = "Anrede Lang"
            .Name = "colAnredeLang"
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            .ReadOnly = True
        End With
        gridAnreden.Columns.Add(dgvTextBoxColumnMandBez)
        dgvTextBoxColumnMandBez.DisplayIndex = 1

        'Text-Box für Anrede Kurz
        Dim dgvTextBoxColumnMandAnr As New DataGridViewTextBoxColumn
        With dgvTextBoxColumnMandAnr
            .HeaderText = "Anrede Kurz"
            .Name = "colAnredeKurz"
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            .ReadOnly = True
        End With
        gridAnreden.Columns.Add(dgvTextBoxColumnMandAnr)
        dgvTextBoxColumnMandAnr.DisplayIndex = 2

        'Combo-Box Anrede-Zuordnung Geschlecht
        Dim dgvComboColumnGender As New DataGridViewComboBoxColumn
        With dgvComboColumnGender
            .HeaderText = "Geschlecht"
            .Name = "colAnredeGenderZuord"
            .AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
            .ReadOnly = False
        End With
        gridAnreden.Columns.Add(dgvComboColumnGender)
        dgvComboColumnGender.DisplayIndex = 3
        ' These item texts must match the category texts that LoadDataGrid writes and that
        ' btnSave_Click compares in its Select Case.
        dgvComboColumnGender.Items.Add("keine Definition")
        dgvComboColumnGender.Items.Add("Männlich")
        dgvComboColumnGender.Items.Add("Weiblich")
        dgvComboColumnGender.Items.Add("Firma")
        dgvComboColumnGender.Items.Add("Frau und Herr")
        dgvComboColumnGender.Items.Add("Fräulein")

        'CheckBox für Haupt-Anrede
        Dim dgvCheckColumn As New DataGridViewCheckBoxColumn
        dgvCheckColumn.HeaderText = "Haupt-Anrede"
        dgvCheckColumn.Name = "colAnredeMain"
        dgvCheckColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
        dgvCheckColumn.ReadOnly = False
        gridAnreden.Columns.Add(dgvCheckColumn)
        dgvCheckColumn.DisplayIndex = 4

        'Datenquellen zuweisen
        For n = 0 To gridAnreden.Columns.Count - 1
            ' Binds grid column n to table column n by position, so both sets must be added in the
            ' same order.
            gridAnreden.Columns(n).DataPropertyName = dtTableGrid.Columns(n).ColumnName
        Next
    End Sub

    ''' <summary>
    ''' Adds one grid row for each slot that has a long or short text, guesses the category from the
    ''' long text, and ticks the first slot found in each category as its main salutation.
    ''' </summary>
    Private Sub LoadDataGrid()
        ' The loop runs from 0 to 20 inclusive, which gives 21 slots.
        Const anredemaxcount As Integer = 20
        Dim dataOK As Boolean
        Dim bMainMale As Boolean = False
        Dim bMainFemale As Boolean = False
        Dim bMainFirma As Boolean = False
        Dim bMainHerrUnFrau As Boolean = False
        Dim bMainKeineDefinition As Boolean = False
        Dim bMainFraeulein As Boolean = False
        MaCon.pfad = Info.HvDbPfadMand
        MaData = MaCon.abfrageAusführen("SELECT * FROM AllgMandDaten")
        ' With no data row, nothing is loaded and the grid stays empty and unbound.
        If MaData.Rows.Count = 0 Then Return

        ' Runs before the slots are read, so that a Fräulein slot it writes into MaData shows up
        ' in the grid.
        CheckForFraeulein()

        Dim macoltextfirstpart As String = "MandAnr"
        Dim macoltextlastpart As String = "MandAnrKurz"
        For n = 0 To anredemaxcount
            dataOK = False
            macoltextfirstpart = "MandAnr" & n.ToString
            macoltextlastpart = "MandAnrKurz" & n.ToString
            ' Slots with both texts null are skipped, so AnredeID keeps the slot number while grid
            ' rows close the gaps; for example, slots 0, 1 and 3 fill rows 0, 1 and 2.
            If IsDBNull(MaData.Rows(0)(macoltextfirstpart)) And IsDBNull(MaData.Rows(0)(macoltextlastpart)) Then Continue For
            Dim neueZeile As DataRow
            neueZeile = dtTableGrid.NewRow()
            neueZeile("AnredeID") = n
            If Not IsDBNull(MaData.Rows(0)(macoltextfirstpart)) Then
                'Prüfen auf Anrede zu Geschlecht
                Dim anrtext As String = MaData.Rows(0)(macoltextfirstpart).ToString
                ' The order of the tests matters: "Frau und Herr" contains both words and must be
                ' caught before the single-word cases, and "Sehr geehrte Damen und Herren"
                ' contains Herr but not Frau, so it becomes Firma rather than Männlich. InStr
                ' returns 0 when the word is absent.
                If InStr(anrtext, "Frau") <> 0 And InStr(anrtext, "Herr") <> 0 Then
                    neueZeile("AnredeGenderZuord") = "Frau und Herr"
                    If bMainHerrUnFrau = False Then
                        bMainHerrUnFrau = True
                        neueZeile("AnredeMain") = True
                    Else
                        neueZeile("AnredeMain") = False
                    End If
                ElseIf InStr(anrtext, "Fräulein") <> 0 Then
                    neueZeile("AnredeGenderZuord") = "Fräulein"
                    If bMainFraeulein = False Then
                        bMainFraeulein = True
                        neueZeile("AnredeMain") = True
                    Else
                        neueZeile("AnredeMain") = False
                    End If
                ElseIf InStr(anrtext, "Damen") <> 0 And InStr(anrtext, "Herr") <> 0 Then
                    ' This branch sets no AnredeMain, so the cell stays DBNull and shows unticked;
                    ' btnSave_Click and CellValueChanged skip it until the user ticks it.
                    neueZeile("AnredeGenderZuord") = "Firma"
                ElseIf InStr(anrtext, "Firma") <> 0 Then
                    neueZeile("AnredeGenderZuord") = "Firma"
                    If bMainFirma = False Then
                        bMainFirma = True
                        neueZeile("AnredeMain") = True
                    Else
                        neueZeile("AnredeMain") = False
                    End If
                ElseIf InStr(anrtext, "Frau") = 0 And InStr(anrtext, "Herr") = 0 Then
                    neueZeile("AnredeGenderZuord") = "keine Definition"
                    If bMainKeineDefinition = False Then
                        bMainKeineDefinition = True
                        neueZeile("AnredeMain") = True
                    Else
                        neueZeile("AnredeMain") = False
                    End If
                ElseIf InStr(anrtext, "Frau") = 0 And InStr(anrtext, "Herr") <> 0 Then
                    neueZeile("AnredeGenderZuord") = "Männlich"
                    If bMainMale = False Then
                        bMainMale = True
                        neueZeile("AnredeMain") = True
                    Else
                        neueZeile("AnredeMain") = False
                    End If
                ElseIf InStr(anrtext, "Frau") <> 0 And InStr(anrtext, "Herr") = 0 Then
                    neueZeile("AnredeGenderZuord") = "Weiblich"
                    If bMainFemale = False Then
                        bMainFemale = True
                        neueZeile("AnredeMain") = True
                    Else
                        neueZeile("AnredeMain") = False
                    End If
                End If

                neueZeile("AnredeLang") = MaData.Rows(0)(macoltextfirstpart).ToString
            Else
                ' A slot that has only a short text gets an empty long text, the category keine
                ' Definition and no main flag.
                Dim anrtext As String = ""
                neueZeile("AnredeLang") = anrtext
                neueZeile("AnredeGenderZuord") = "keine Definition"
            End If
            ' A null short text is shown as an empty string.
            If Not IsDBNull(MaData.Rows(0)(macoltextlastpart)) Then
                neueZeile("AnredeKurz") = MaData.Rows(0)(macoltextlastpart).ToString
            Else
                neueZeile("AnredeKurz") = ""
            End If
            'Hinzufügen der neuen Zeile zum Datenset
            dtTableGrid.Rows.Add(neueZeile)
        Next

        'Zuweisen des neuen Datensets zu DataGrid
        gridAnreden.DataSource = dtTableGrid

    End Sub

    ''' <summary>
    ''' Makes sure a Fräulein salutation exists. If no slot's long or short text contains
    ''' "Fräulein", it writes "Fräulein" and "Frl" into the first empty slot and saves MaData
    ''' through MaCon.
    ''' </summary>
    Private Sub CheckForFraeulein()
        Const anredemaxcount As Integer = 20

        'gucken, ob nur eine leere Reihe, dann die Reihe schon mal vorbelegen
        Dim macoltextfirstpart As String = "MandAnr"
        Dim macoltextlastpart As String = "MandAnrKurz"
        Dim firstEmpty As Integer = -1

        For n = 0 To anredemaxcount
            macoltextfirstpart = "MandAnr" & n.ToString
            macoltextlastpart = "MandAnrKurz" & n.ToString
            ' A slot counts as empty when both texts are null or, in the Else branch, both are
            ' blank after Trim; only the first such slot is remembered.
            If IsDBNull(MaData.Rows(0)(macoltextfirstpart)) And IsDBNull(MaData.Rows(0)(macoltextlastpart)) And firstEmpty < 0 Then
                firstEmpty = n
            Else
                If Not IsDBNull(MaData.Rows(0)(macoltextfirstpart)) Then
                    ' Any existing Fräulein text ends the method without changing the database.
                    If InStr(MaData.Rows(0)(macoltextfirstpart).ToString, "Fräulein") <> 0 Then Return
                End If
                If Not IsDBNull(MaData.Rows(0)(macoltextlastpart)) Then
                    If InStr(MaData.Rows(0)(macoltextlastpart).ToString, "Fräulein") <> 0 Then Return
                End If
                If Trim(MaData.Rows(0)(macoltextfirstpart).ToString).Length = 0 And Trim(MaData.Rows(0)(macoltextlastpart).ToString).Length = 0 _
                And firstEmpty < 0 Then
                    firstEmpty = n
                End If
            End If

        Next
        ' If all 21 slots are in use, nothing is written and no Fräulein row appears in the grid.
        If firstEmpty >= 0 Then
            'leere Reihe wird mit Frl befüllt
            macoltextfirstpart = "MandAnr" & firstEmpty.ToString
            macoltextlastpart = "MandAnrKurz" & firstEmpty.ToString
            MaData.Rows(0)(macoltextlastpart) = "Frl"
            MaData.Rows(0)(macoltextfirstpart) = "Fräulein"
            ' update writes the changed row of MaData back and the connection is then closed;
            ' LoadDataGrid goes on with the in-memory MaData.
            MaCon.update()
            MaCon.schließen()
            Return
        End If
    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        Dim bHerr As Boolean = False
        Dim bFrau As Boolean = False
        Dim bFirma As Boolean = False
        Dim bFrauHerr As Boolean = False
        Dim bNoDef As Boolean = False
        Dim bFrlein As Boolean = False
        ' Assigning Nothing resets every field of the structure to 0 or False before the ticked
        ' rows are recorded.
        MandAnrede = Nothing
        For nrow = 0 To gridAnreden.Rows.Count - 1
            ' Only ticked main cells count; a DBNull cell has never been ticked.
            If IsDBNull(gridAnreden.Rows(nrow).Cells(4).Value) Then Continue For
            If CType(gridAnreden.Rows(nrow).Cells(4).Value, Boolean) = False Then Continue For
            ' If two rows of one category are ticked, the later row overwrites the earlier one,
            ' although CellValueChanged normally leaves only one ticked.
            Select Case gridAnreden.Rows(nrow).Cells(3).Value.ToString
                Case "keine Definition"
                    ' The value stored is the grid row index nrow, not the slot number held in the
                    ' AnredeID column.
                    MandAnrede.NoDef = nrow
                    bNoDef = True
                Case "Männlich"
                    MandAnrede.Herr = nrow
                    bHerr = True
                Case "Weiblich"
                    MandAnrede.Frau = nrow
                    bFrau = True
                Case "Firma"
                    MandAnrede.Firma = nrow
                    bFirma = True
                Case "Frau und Herr"
                    MandAnrede.FrauHerr = nrow
                    bFrauHerr = True
                Case "Fräulein"
                    ' bNoFrleinAnymore is set only when a Fräulein row is the main one; otherwise
                    ' it stays False from the reset above.
                    MandAnrede.bNoFrleinAnymore = chkFrleinZuFrau.Checked
                    MandAnrede.Frlein = nrow
                    bFrlein = True
            End Select
        Next
        Dim defErr As String = String.Empty
        ' Each category without a main row adds one line to the message; for example, missing
        ' Firma and Fräulein gives two lines. Any missing category stops the save and leaves the
        ' form open.
        If bNoDef = False Then defErr = "keine Definition" & vbCrLf
        If bHerr = False Then defErr = defErr & "Männlich" & vbCrLf
        If bFrau = False Then defErr = defErr & "Weiblich" & vbCrLf
        If bFirma = False Then defErr = defErr & "Firma" & vbCrLf
        If bFrauHerr = False Then defErr = defErr & "Frau und Herr" & vbCrLf
        If bFrlein = False Then defErr = defErr & "Fräulein" & vbCrLf
        If defErr.Length > 0 Then MsgBox("Es muss für alle Anreden eine Haupt-Anrede bestimmt werden." & vbCrLf & _
                                         "Andererseits kann nicht fortgefahren werden." & vbCrLf & vbCrLf & _
                                         "Es fehlen: " & vbCrLf & "" & defErr, vbExclamation, "Abbrechen") : Exit Sub

        ' Reloads the table on a new connection, blanks both texts of every slot whose long or
        ' short text contains Fräulein, and saves. This runs after MandAnrede is filled, so
        ' MandAnrede still holds the Fräulein row index.
        If chkFrleinZuFrau.Checked Then
            MaCon = New hvwDBCon.hvwDBConNET
            MaCon.pfad = Info.HvDbPfadMand
            MaData = MaCon.abfrageAusführen("SELECT * FROM AllgMandDaten")
            Dim macoltextfirstpart As String = "MandAnr"
            Dim macoltextlastpart As String = "MandAnrKurz"
            ' 20 is the same last slot number as anredemaxcount in the other methods.
            For n = 0 To 20
                macoltextfirstpart = "MandAnr" & n.ToString
                macoltextlastpart = "MandAnrKurz" & n.ToString
                If IsDBNull(MaData.Rows(0)(macoltextfirstpart)) And IsDBNull(MaData.Rows(0)(macoltextlastpart)) Then Continue For
                If Not IsDBNull(MaData.Rows(0)(macoltextfirstpart)) Then
                    If InStr(MaData.Rows(0)(macoltextfirstpart).ToString, "Fräulein") <> 0 Then
                        MaData.Rows(0)(macoltextfirstpart) = ""
                        MaData.Rows(0)(macoltextlastpart) = ""
                    End If
                End If
                If Not IsDBNull(MaData.Rows(0)(macoltextlastpart)) Then
                    If InStr(MaData.Rows(0)(macoltextlastpart).ToString, "Fräulein") <> 0 Then
                        MaData.Rows(0)(macoltextlastpart) = ""
                        MaData.Rows(0)(macoltextfirstpart) = ""
                    End If
                End If
            Next
            MaCon.update()
            MaCon.schließen()
        End If
        Me.Close()
    End Sub

    ''' <summary>
    ''' Keeps at most one ticked main row per category. Ticking a row unticks every other row whose
    ''' category cell has the same text; unticking a row changes nothing else.
    ''' </summary>
    Private Sub gridAnreden_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles gridAnreden.CellValueChanged
        ' Re-entry guard, because setting another row's cell to False below raises this event
        ' again.
        If bJustEditing = True Then Exit Sub

        ' nur reagieren, wenn CheckColumn geändert wurde
        If e.ColumnIndex <> 4 Then Exit Sub
        Dim currAnredetype As String = gridAnreden.Rows(e.RowIndex).Cells(3).Value.ToString
        ' A main cell that was never touched is DBNull and is ignored.
        If IsDBNull(gridAnreden.Rows(e.RowIndex).Cells(4).Value) Then Exit Sub
        bJustEditing = True
        If CType(gridAnreden.Rows(e.RowIndex).Cells(4).Value, Boolean) = True Then
            'main und bearbeiteter haken müssen die selbe anrede-gender haben
            For o = 0 To gridAnreden.Rows.Count - 1
                'zeile, die schon bearbeitet ist, nicht suchen
                If o = e.RowIndex Then Continue For
                '...  damit bearbeiteter haken mit main = true nicht angerührt werden muessen
                If gridAnreden.Rows(o).Cells(3).Value.ToString.Equals(currAnredetype) Then
                    'wenn haken leer ist zu suchen und loeschen kann entfallen
                    If IsDBNull(gridAnreden.Rows(o).Cells(4).Value) Then Continue For
                    ' Only rows that are currently ticked are changed, so rows that were never
                    ' ticked stay DBNull.
                    If CType(gridAnreden.Rows(o).Cells(4).Value, Boolean) = True Then
                        gridAnreden.Rows(o).Cells(4).Value = False
                    End If
                End If
            Next
        End If
        '...  erst jetzt neu zeichnen, wenn bis dahin schon saemtliche indikatoren richtig gemacht sind
        gridAnreden.Invalidate()
        ' Cleared only after all changes, so later edits by the user are handled again.
        bJustEditing = False
    End Sub

    ''' <summary>
    ''' A checkbox cell's new value is normally committed only when the cell is left; committing on
    ''' each dirty change makes CellValueChanged fire as soon as the box is clicked.
    ''' </summary>
    Private Sub gridAnreden_CurrentCellDirtyStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles gridAnreden.CurrentCellDirtyStateChanged
        If gridAnreden.CurrentCell.ColumnIndex <> 4 Then Exit Sub
        ' Ignores dirty changes while CellValueChanged is changing cells itself.
        If bJustEditing = True Then Exit Sub
        ' Bedingung: Checkbox angeklickt und Tabellenzelle veraendert
        If gridAnreden.IsCurrentCellDirty Then
            gridAnreden.CommitEdit(DataGridViewDataErrorContexts.Commit)
        End If
    End Sub

    ''' <summary>
    ''' Closes whichever connection MaCon holds at that moment, including the one btnSave_Click
    ''' created.
    ''' </summary>
    Private Sub frmAnredenZuordnung_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        If MaCon IsNot Nothing Then MaCon.schließen()
    End Sub

    'Complex-Struktur für mitgelieferte Anrede-Reihenfolge
    Public Structure hvwAnreden
        ''' <summary>
        ''' Each Integer holds the grid row index of the main salutation for its category; 0 is also
        ''' the value these fields hold after the reset in btnSave_Click.
        ''' </summary>
        Dim NoDef As Integer
        Dim Herr As Integer
        Dim Frau As Integer
        Dim Firma As Integer
        Dim FrauHerr As Integer
        Dim Frlein As Integer
        Dim bNoFrleinAnymore As Boolean
    End Structure

End Class
