Imports Xunit

Public Class MultiselectDataGridViewTests

    ''' <summary>
    ''' The subclass exists only to reach the protected OnMouseDown. Klick sends a left-button press
    ''' at the centre of the row's first cell, as a user's click would.
    ''' </summary>
    Private Class Grid
        Inherits MultiSelectGrid.MultiselectDataGridView
        Public Sub Klick(zeile As Integer)
            Dim r As Rectangle = GetCellDisplayRectangle(0, zeile, False)
            OnMouseDown(New MouseEventArgs(MouseButtons.Left, 1, r.X + r.Width \ 2, r.Y + r.Height \ 2, 0))
        End Sub
    End Class

    ' As frmBase sets it up for a multi-select help after the user switched multi-select on.
    <Fact>
    Public Sub Mehrfachauswahl_KlickSchaltetZeileUmUndBehaeltAndere()
        ' Full-row selection makes SelectedRows follow the clicks. Without the new-row line, the
        ' four rows have indices 0 to 3.
        Using frm As New Form, grid As New Grid With {.Dock = DockStyle.Fill, .SelectionMode = DataGridViewSelectionMode.FullRowSelect,
                                                       .MultiSelect = True, .AllowUserToAddRows = False, .IsMultiSelectErlaubt = True}
            grid.Columns.Add("ObjNummer", "ObjNummer")
            For i As Integer = 1 To 4
                grid.Rows.Add(i)
            Next
            frm.Controls.Add(grid)
            frm.Show()
            ' Cleared so that the selection starts empty and only the clicks below decide it.
            grid.ClearSelection()

            grid.Klick(1)
            Assert.Equal({1}, grid.SelectedRows.Cast(Of DataGridViewRow).Select(Function(r) r.Index).ToArray())
            ' With multi-select on, each click toggles its row: 3 and 0 are added, and 1, selected
            ' before, is removed, leaving {0, 3}. LastSelectedRowIndex still holds 1, the last row
            ' clicked.
            grid.IsMultiSelectOn = True
            grid.Klick(3)
            grid.Klick(0)
            grid.Klick(1)
            ' Sorted because SelectedRows need not list the rows by index.
            Assert.Equal({0, 3}, grid.SelectedRows.Cast(Of DataGridViewRow).Select(Function(r) r.Index).OrderBy(Function(i) i).ToArray())
            Assert.Equal(1, grid.LastSelectedRowIndex)
        End Using
    End Sub

End Class
