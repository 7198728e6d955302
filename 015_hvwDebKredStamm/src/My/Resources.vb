' The pictures of the debtor/creditor master did not come with the source: blank placeholders.
Namespace My.Resources
    Friend Module Resources
        Friend ReadOnly Property gear As Bitmap = New Bitmap(28, 28)
        Friend ReadOnly Property calculator As Bitmap = New Bitmap(28, 28)
    End Module
End Namespace
