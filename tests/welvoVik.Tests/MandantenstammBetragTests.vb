Imports Xunit

Partial Public Class MandantenstammTests
    ' Die Beträge behalten ihre Cent.
    <Fact>
    Public Sub Beträge_BehaltenIhreCent()
        Using frm = Öffnen()
            Eingeben(frm, "inpMandBagatell", "5,50")
            Eingeben(frm, "inpMandMahn", "12,30")
            Assert.Equal({"5,5", "12,3"}, {Gespeichert("MandBagatellBetrag"), Gespeichert("MandMahnSpesen")})
        End Using
    End Sub
End Class
