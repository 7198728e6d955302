Imports Xunit

Partial Public Class ZinslisteTests
    ' The month of "Monatsauswahl" and the period of "Periode von - bis" take typed months.
    <Fact>
    Public Sub Zinsliste_MonateGetippt()
        Using frm = Öffnen()
            CType(Feld(frm, "rdMonAuswahl"), RadioButton).Checked = True
            Eintippen(frm, "inpMonAuswahl=02.2024")
            Dim monat = Feld(frm, "inpMonAuswahl").Text
            CType(Feld(frm, "rdPeriode"), RadioButton).Checked = True
            Eintippen(frm, "inpPeriodeVon=01.2024", "inpPeriodeBis=03.2024")
            Assert.Equal({"02.2024", "01.2024", "03.2024"}, {monat, Feld(frm, "inpPeriodeVon").Text, Feld(frm, "inpPeriodeBis").Text})
        End Using
    End Sub
End Class
