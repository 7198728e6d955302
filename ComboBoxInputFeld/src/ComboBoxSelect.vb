''' <summary>
''' Auswahlcombo für Nummernfelder: wie das InputField wird beim Betreten über Tastatur oder Code
''' und beim ersten Klick der ganze Text markiert. LastItemIndex hält den zuletzt gewählten Eintrag.
''' </summary>
Public Class ComboBoxSelect
    Inherits System.Windows.Forms.ComboBox

    Public Property LastItemIndex As Integer
    Private alreadyFocused As Boolean

    Protected Overrides Sub OnGotFocus(e As EventArgs)
        MyBase.OnGotFocus(e)
        If Control.MouseButtons = MouseButtons.None Then
            SelectAll()
            alreadyFocused = True
        End If
    End Sub

    Protected Overrides Sub OnMouseUp(e As MouseEventArgs)
        MyBase.OnMouseUp(e)
        If Not alreadyFocused AndAlso SelectionLength = 0 Then
            alreadyFocused = True
            SelectAll()
        End If
    End Sub

    Protected Overrides Sub OnLeave(e As EventArgs)
        MyBase.OnLeave(e)
        alreadyFocused = False
    End Sub

    Protected Overrides Sub OnSelectedIndexChanged(e As EventArgs)
        If SelectedIndex >= 0 Then LastItemIndex = SelectedIndex
        MyBase.OnSelectedIndexChanged(e)
    End Sub
End Class
