' The pictures of the owner master did not come with the source: blank placeholders.
Namespace My.Resources
    Friend Module Resources
        Friend ReadOnly Property gear As Bitmap = New Bitmap(28, 28)
        Friend ReadOnly Property AuswahlHilfe As Bitmap = New Bitmap(16, 16)
    End Module
End Namespace
