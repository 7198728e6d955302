''' <summary>
''' Pairs an integer KreisId with a BuchungsSatz list, initially Nothing.
''' </summary>
Public Class BuchungsKreis

    Public Property KreisId As Integer

    Public Property BuchungsSätze As List(Of BuchungsSatz)

End Class
