' Das Logo der Info-Box kam nicht mit dem Quelltext: ein leerer Platzhalter.
Namespace My.Resources
    Friend Module Resources
        Friend ReadOnly Property LOGO As Bitmap = New Bitmap(100, 100)
    End Module
End Namespace
