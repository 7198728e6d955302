''' <summary>
''' Base form for restoring deleted records from a temporary database into the database at
''' Info.HvDbPfadMand. Derived forms supply how the deleted rows are loaded, shown in the grid and
''' turned into an IDatenObjekt. On load it finds the temp database, loads the rows, sets the access
''' right and routes the DataExchanger's progress events to the label and the progress bar.
''' Selecting a row enables the start button only when the first cell is numeric, the derived form
''' builds the object and the user has full access. Start checks that the database versions match,
''' then restores the object and reloads the list.
''' </summary>
Public MustInherit Class frmDatenobjektWiederherstellen
    Inherits quariRa.hvwStandardForm

    Protected _dataExchanger As DataExchanger
    Protected _tempDbPfad As String

    Protected _gelöschtesDatenobjekt As DataTable
    Protected _datenObjekt As IDatenObjekt

    Protected MustOverride Sub LadeGelöschtesDatenobjekt()
    Protected MustOverride Sub ErstelleGridTable()
    Protected MustOverride Function WurdeDatenObjektErfolgreichErstellt() As Boolean

    Private Sub frmDatenobjektWiederherstellen_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            err.DllName = "hvwHilfsprogramme"
            Me.setMenu(False)
            Me.ToolBar.Visible = False

            _tempDbPfad = funktionen.GetPfadZurTempDb(Me.Info.HvDbPfadMand)
            ' If the file is missing, loading stops here, so FormGeladen stays False and
            ' _dataExchanger stays Nothing, and the selection handler exits early.
            If Not IO.File.Exists(_tempDbPfad) Then
                MsgBox("Datenbank oder TMP Ordner noch nicht vorhanden. Bitte wenden Sie sich an den Musterdienst Support.", MsgBoxStyle.Exclamation, "Temporäre DB fehlt")
                Exit Sub
            End If

            LadeGelöschtesDatenobjekt()

            SetBerechtigung()
            If userRechteAufsForm = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then Call funktionen.nurLesen(Me)

            _dataExchanger = New DataExchanger(_tempDbPfad, Me.Info.HvDbPfadMand, err)

            AddHandler _dataExchanger.ProgressChanged, AddressOf Me.ProgressChanged
            AddHandler _dataExchanger.ResetProgress, AddressOf Me.ResetProgress

            ' The shared Info is only filled when empty, so a value that is already set is kept.
            If DbHandler.Info Is Nothing Then DbHandler.Info = Me.Info

            ' This is set last so that SelectionChanged events raised while the grid fills during
            ' loading are ignored.
            FormGeladen = True

        Catch ex As Exception
            err.ProgrammName = "frmDatenobjektWiederherstellen, in Form_Load"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub SetBerechtigung()
        ' A form type that is not listed here leaves userRechteAufsForm unchanged.
        If TypeOf Me Is frmObjWiederherstellen Then
            userRechteAufsForm = Info.Zugriffsrecht.ObjLöschen
        ElseIf TypeOf Me Is frmBeWiederherstellen Then
            userRechteAufsForm = Info.Zugriffsrecht.BeLöschen
        ElseIf TypeOf Me Is frmHeWiederherstellen Then
            userRechteAufsForm = Info.Zugriffsrecht.HeLöschen
        End If
    End Sub

    Private Sub ProgressChanged(ByVal status As String)
        Me.lblProgress.Text = status
        ' Each status containing "Kopiere Daten " moves the bar one step, and the final status
        ' fills it whatever the step count.
        If status.IndexOf("Kopiere Daten ") >= 0 Then
            Me.progBar.PerformStep()
        End If
        If status.Equals("Verarbeitung beendet") Then
            Me.progBar.Value = Me.progBar.Maximum
        End If
        ' This repaints the label and the bar during a restore that runs on the UI thread. It also
        ' processes clicks.
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' This is raised by the exchanger before a run to set how many steps the bar counts.
    ''' </summary>
    Private Sub ResetProgress(ByVal maximum As Integer)
        Me.progBar.Value = 0
        Me.progBar.Maximum = maximum
        Me.lblProgress.Text = "Beginne Verarbeitung..."
        Application.DoEvents()
    End Sub

    Private Sub cmdStart_Click(sender As Object, e As EventArgs) Handles cmdStart.Click
        If Not DbHandler.IstDbUpdateVersionIdentisch(funktionen.GetPfadZurTempDb(Me.Info.HvDbPfadMand), Me.Info.DBVersion) Then
            MsgBox("Unterschiedliche Datenbank-Versionen. Verarbeitung kann nicht durchgeführt werden...",
                   MsgBoxStyle.Exclamation, "Abbruch")
            Exit Sub
        End If

        RestoreObjekt()
    End Sub

    Private Sub RestoreObjekt()
        Try
            ' LadeGelöschtesDatenobjekt replaces this table after the restore.
            _gelöschtesDatenobjekt.Dispose()

            ' Off while the restore runs, as its progress lets clicks through.
            Me.cmdStart.Enabled = False
            _datenObjekt.Restore(_dataExchanger)
            Me.cmdStart.Enabled = True

            LadeGelöschtesDatenobjekt()
            ' After the reload, an empty grid means nothing is left to restore, so the button
            ' stays off.
            If gridGeloeschteObjekte.Rows.Count = 0 Then Me.cmdStart.Enabled = False

        Catch ex As Exception
            err.ProgrammName = "frmDatenobjektWiederherstellen, in " & "RestoreObjekt"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub gridGeloeschteObjekte_SelectionChanged(sender As Object, e As EventArgs) Handles gridGeloeschteObjekte.SelectionChanged
        ' The button is only updated once loading has finished and the grid has rows.
        If Not Me.FormGeladen Or gridGeloeschteObjekte.Rows.Count = 0 Then Exit Sub

        Me.cmdStart.Enabled = IstWiederHerstellungMöglich() AndAlso userRechteAufsForm = hvwZwInfo.Zugriffsrechte.Berechtigung.Vollzugriff
    End Sub

    Private Function IstWiederHerstellungMöglich() As Boolean
        Try

            If Not (gridGeloeschteObjekte.SelectedRows.Count > 0) Then
                Return False
            End If

            ' A DBNull or non-numeric first cell has no usable object number. For example, "1002"
            ' passes and an empty cell fails. The derived check later converts this cell with
            ' CInt.
            If IsDBNull(gridGeloeschteObjekte.SelectedRows(0).Cells(0).Value) Then
                Return False
            End If

            If Not IsNumeric(gridGeloeschteObjekte.SelectedRows(0).Cells(0).Value) Then
                Return False
            End If

            Return WurdeDatenObjektErfolgreichErstellt()
        Catch ex As Exception
            err.ProgrammName = "frmDatenobjektWiederherstellen, in " & "RestoreObjekt"
            err.VbStandardFehler(ex)
            Return False
        End Try

    End Function
End Class
