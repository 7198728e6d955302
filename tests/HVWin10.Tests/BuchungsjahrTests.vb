Imports System.IO
Imports Xunit

Partial Public Class HauptbildTests
    ' A new data folder books in the current year from its current month on, has its TEMP folder, and the year's booking
    ' table lets "Buchungsjahr wechseln" choose the year.
    <Fact>
    Public Sub NeuerDatenordner_BuchtImLaufendenJahr_UndDerWechselFindetEs()
        Dim info = Starten()
        Dim mand As New hvwDBCon.hvwDBConNET With {.pfad = info.HvDbPfadMand}
        Assert.Equal(Now.Year, CInt(mand.abfrageAusführen("SELECT MandBuchJahr FROM AllgMandDaten").Rows(0)(0)))
        Assert.Equal(New Date(Now.Year, Now.Month, 1), info.Monatsstatus)
        Assert.True(Directory.Exists(info.HvDbPfadTemp))
        info.Buchungsjahr = 0
        Using w As New HVWin10.frmWechsel With {.Art = HVWin10.frmWechsel.WechselArt.BuchungsJahr}
            w.init(info)
            w.Show()
            w.Controls.Find("inpNeueEinstellung", True)(0).Text = Now.Year.ToString
            Klicken(w, "cmdOk")
        End Using
        Assert.Empty(meldungen)
        Assert.Equal(Now.Year, info.Buchungsjahr)
    End Sub
End Class
