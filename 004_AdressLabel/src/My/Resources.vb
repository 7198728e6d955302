' The menu art of the address label did not come with the source: blank placeholders.
Namespace My.Resources
    Friend Module Resources
        Friend ReadOnly Property Addnew28x28 As Bitmap = New Bitmap(28, 28)
        Friend ReadOnly Property AuswahlHilfe28x28 As Bitmap = New Bitmap(28, 28)
        Friend ReadOnly Property edit_icon As Bitmap = New Bitmap(28, 28)
        Friend ReadOnly Property Syncronize32x32 As Bitmap = New Bitmap(32, 32)
    End Module
End Namespace
