Imports Xunit

Partial Public Class BeiblattStammTests
    ' Das Beiblattjahr des Objekts nimmt ein getipptes Jahr an.
    <Fact>
    Public Sub Objekt_BeiblattjahrGetippt()
        Dim frm = Öffnen()
        Dim jahr = Feld(Of Control)(frm, "inpObjLtztBeiblJahr")
        Eintippen(frm, "inpObjLtztBeiblJahr=2024")
        Assert.Equal("2024", jahr.Text)
    End Sub
End Class
