Imports Xunit

Partial Public Class MandantenstammTests
    ' Die mit der Tastatur getippten Beträge behalten ihre Cent, auch beim nächsten Öffnen.
    <Fact>
    Public Sub Beträge_BehaltenIhreCent()
        Using frm = Öffnen()
            Eingeben(frm, "inpMandBagatell", "5,50", True)
            Eingeben(frm, "inpMandMahn", "12,30", True)
            Assert.Equal({"5,5", "12,3"}, {Gespeichert("MandBagatellBetrag"), Gespeichert("MandMahnSpesen")})
        End Using
        Using frm = Öffnen()
            Assert.Equal({"5,50", "12,30"}, {Feld(frm, "inpMandBagatell").Text, Feld(frm, "inpMandMahn").Text})
        End Using
    End Sub
End Class
