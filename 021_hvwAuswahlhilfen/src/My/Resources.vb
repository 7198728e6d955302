' The toolbar art of the selection dialogs did not come with the source: blank placeholders.
Namespace My.Resources
    Friend Module Resources
        Friend ReadOnly Property button_ok28x28 As Bitmap = New Bitmap(28, 28)
        Friend ReadOnly Property no28x28 As Bitmap = New Bitmap(28, 28)
        Friend ReadOnly Property checked_Checkbox_28x28 As Bitmap = New Bitmap(28, 28)
        Friend ReadOnly Property unchecked_Checkbox_28x28 As Bitmap = New Bitmap(28, 28)
    End Module
End Namespace
