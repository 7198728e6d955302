' The pictures of the e-mail templates' menu did not come with the source: blank placeholders.
Namespace My.Resources
    Friend Module Resources
        Friend ReadOnly Property edit_icon As Bitmap = New Bitmap(28, 28)
        Friend ReadOnly Property no28x28 As Bitmap = New Bitmap(28, 28)
        Friend ReadOnly Property button_ok28x28 As Bitmap = New Bitmap(28, 28)
    End Module
End Namespace
