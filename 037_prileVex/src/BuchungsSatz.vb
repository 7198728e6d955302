''' <summary>
''' Pairs an integer SatzId with a Buchung list, initially Nothing.
''' </summary>
Public Class BuchungsSatz

    Public Property SatzId As Integer

    Public Property Buchungen As List(Of Buchung)


End Class
