' The pictures of the account form did not come with the source: blank placeholders.
Namespace My.Resources
    Friend Module Resources
        Friend ReadOnly Property exclamation_red As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property chart_down_color As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property chart_up_color As Bitmap = New Bitmap(16, 16)
        Friend ReadOnly Property chart__minus As Bitmap = New Bitmap(16, 16)
    End Module
End Namespace
