Imports hvwBaStamm
Imports Xunit

' The masters of a new data folder are empty: each opens without an error and takes its first records.
Partial Public Class BaStammTests
    <Fact>
    Public Sub Bankleitzahl_ErsteInLeeremStamm()
        Info.AllgError.autoMail = True
        Using frm = Öffnen(New frmBaStamm)
            Antworten(frm.tscmdNeu, "12000")
            Assert.Equal("12000", Feld(frm, "SelBLZ").Text)
        End Using
        Assert.Null(Info.AllgError.ErrorReport)
        Assert.Equal({"12000"}, Werte(allg, "SELECT BaBankleitz FROM AllgBankDaten"))
    End Sub

    <Fact>
    Public Sub Finanzamt_ErstesInLeeremStamm()
        Info.AllgError.autoMail = True
        Using frm = Öffnen(New frmFaStamm)
            Antworten(frm.tscmdNeu, "5")
            Assert.Equal("5", Feld(frm, "SelNummer").Text)
        End Using
        Assert.Null(Info.AllgError.ErrorReport)
        Assert.Equal({"5"}, Werte(allg, "SELECT FaNummer FROM AllgFaDaten WHERE FaNummer > 0"))
    End Sub
End Class
