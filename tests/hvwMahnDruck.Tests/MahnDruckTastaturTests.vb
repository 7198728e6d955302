Imports hvwMahnDruck
Imports Xunit

Partial Public Class MahnDruckTests
    ' Mahndatum and minimum typed with the keyboard: the arrears of 300 at 14.12.2026 are dunned (the later booking not),
    ' the 20 of unit 2 stay below 25.
    <Fact>
    Public Sub Mahnungen_GetipptesMahndatumUndMindestbetrag()
        Bestandnehmer(12, 1, 1, 0, 0, "2026-12-01:S:300", "2026-12-20:S:50")
        Bestandnehmer(12, 2, 1, 0, 0, "2026-12-01:S:20")
        Using frm As New frmMahnDruck
            Öffnen(frm)
            Eintippen(frm, "inpMahndatum=14.12.2026", "inpMindestbetrag=25")
            Drucken(frm)
        End Using
        Dim druck = Gedruckt("Mahnung")
        Assert.Contains("Mahndatum=14.12.2026", druck)
        Assert.Contains(";1;1. Mahnung;Bitte zahlen Sie;Fixteil;300;5;305;0012-0001-01 ", druck)
        Assert.DoesNotContain("0012-0002-01", druck)
        Assert.Equal(#12/14/2026#, CDate(Feld(1, "BnLetztesMahnDatum")))
    End Sub

    ' The key date takes a typed date.
    <Fact>
    Public Sub GuRListe_StichtagGetippt()
        Using frm As New frmGuRListe
            Öffnen(frm)
            Dim stichtag = frm.Controls.Find("inpStichtag", True)(0)
            Eintippen(frm, "inpStichtag=14.12.2026")
            Assert.Equal("14.12.2026", stichtag.Text)
        End Using
    End Sub
End Class
