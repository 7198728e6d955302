Imports hvwDbAccessor

' Die Mandanten-Datenbank, die sich die Formulare des Teils teilen: geöffnet vom ersten Formular, geschlossen mit dem letzten.
Public Module DbModelller
    Public _dbModel As DbModel
    Private ReadOnly _offeneForms As New List(Of String)

    Public Class DbModel
        Public Property DbMandant As DbAccessor
    End Class

    Public Sub EinmaligErzeugen(mandantenDbPfad As String, formName As String)
        If Not _offeneForms.Contains(formName) Then _offeneForms.Add(formName)
        If _dbModel Is Nothing Then _dbModel = New DbModel With {.DbMandant = New DbAccessor(mandantenDbPfad)}
    End Sub

    Public Sub DbClose(formName As String)
        _offeneForms.Remove(formName)
        If _dbModel Is Nothing OrElse _offeneForms.Count > 0 Then Exit Sub
        _dbModel.DbMandant.DbClose()
        _dbModel = Nothing
    End Sub
End Module
