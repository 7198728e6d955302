''' <summary>
''' DataGridView der Auswahlhilfen: ist die Mehrfachauswahl erlaubt und eingeschaltet, schaltet ein
''' Klick die Zeile ein oder aus, ohne die übrigen abzuwählen, und merkt sie als Anker
''' (LastSelectedRowIndex). Ein Klick mit Umschalt setzt CurrentRowIndex und meldet ShiftSelection,
''' worauf die Form den Bereich markiert. _selectedRowDictionary füllt die Form (Zeilenindex → Schlüssel).
''' </summary>
Public Class MultiselectDataGridView
    Inherits System.Windows.Forms.DataGridView

    Public _selectedRowDictionary As New Dictionary(Of Integer, String)
    Public Property IsMultiSelectErlaubt As Boolean
    Public Property IsMultiSelectOn As Boolean
    Public Property LastSelectedRowIndex As Integer = -1
    Public Property CurrentRowIndex As Integer = -1
    Public Event ShiftSelection(sender As Object, e As EventArgs)

    Protected Overrides Sub OnMouseDown(e As MouseEventArgs)
        Dim zeile As Integer = HitTest(e.X, e.Y).RowIndex
        If Not (IsMultiSelectErlaubt AndAlso IsMultiSelectOn) OrElse zeile < 0 OrElse e.Button <> MouseButtons.Left Then
            MyBase.OnMouseDown(e)
            Return
        End If
        CurrentRowIndex = zeile
        If (ModifierKeys And Keys.Shift) = Keys.Shift Then
            RaiseEvent ShiftSelection(Me, EventArgs.Empty)
        Else
            Rows(zeile).Selected = Not Rows(zeile).Selected
            LastSelectedRowIndex = zeile
        End If
    End Sub
End Class
