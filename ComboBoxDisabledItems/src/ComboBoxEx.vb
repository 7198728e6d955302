''' <summary>
''' ComboBox mit gesperrten Einträgen: Einträge, deren Text in DisabledItems steht (oder deren
''' Index in IsDisabled True ist), werden grau gezeichnet. Wählt der Benutzer einen davon, springt
''' die Auswahl auf den letzten erlaubten Eintrag zurück, nachdem die Form SelectionChangeCommitted
''' erhalten hat. Setzt der Code SelectedIndex, bleibt der Wert.
''' </summary>
Public Class ComboBoxEx
    Inherits System.Windows.Forms.ComboBox

    Dim varDisabledItems As New List(Of String)
    Dim erlaubterIndex As Integer = -1
    Public Property IsDisabled As New List(Of Boolean)

    Public Property DisabledItems() As List(Of String)
        Get
            Return varDisabledItems
        End Get
        Set(ByVal value As List(Of String))
            varDisabledItems = value
            If Not IstGesperrt(SelectedIndex) Then erlaubterIndex = SelectedIndex
            Invalidate()
        End Set
    End Property

    Private Function IstGesperrt(index As Integer) As Boolean
        If index < 0 OrElse index >= Items.Count Then Return False
        Return (varDisabledItems IsNot Nothing AndAlso varDisabledItems.Contains(GetItemText(Items(index)))) OrElse
               (IsDisabled IsNot Nothing AndAlso index < IsDisabled.Count AndAlso IsDisabled(index))
    End Function

    Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
        If Not IstGesperrt(SelectedIndex) Then erlaubterIndex = SelectedIndex
        MyBase.OnSelectedIndexChanged(e)
    End Sub

    Protected Overrides Sub OnSelectionChangeCommitted(e As EventArgs)
        MyBase.OnSelectionChangeCommitted(e)
        If IstGesperrt(SelectedIndex) Then SelectedIndex = erlaubterIndex
    End Sub

    Protected Overrides Sub OnDrawItem(e As DrawItemEventArgs)
        If e.Index < 0 Then Return
        Dim gesperrt As Boolean = IstGesperrt(e.Index)
        If gesperrt Then e.Graphics.FillRectangle(SystemBrushes.Window, e.Bounds) Else e.DrawBackground()
        TextRenderer.DrawText(e.Graphics, GetItemText(Items(e.Index)), Font, e.Bounds,
                              If(gesperrt, SystemColors.GrayText, e.ForeColor), TextFormatFlags.Left Or TextFormatFlags.VerticalCenter)
        MyBase.OnDrawItem(e)
    End Sub
End Class
