Imports hvwJahrÜb
Imports Xunit

Partial Public Class JahrÜbTests
    ' The year to close takes a typed year.
    <Fact>
    Public Sub AbschlussUndEröffnung_JahrGetippt()
        Using frm As New frmJahrAbschlEröff
            Öffnen(frm)
            Dim jahr = frm.Controls.Find("inpBuJahr", True)(0)
            Eintippen(frm, "inpBuJahr=2023")
            Assert.Equal("2023", jahr.Text)
        End Using
    End Sub
End Class
