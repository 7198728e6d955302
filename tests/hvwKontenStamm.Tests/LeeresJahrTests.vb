Imports Xunit

Partial Public Class KontenStammTests
    ' A year without accounts gets the internal clearing account 999998 that the message promises; "Neu" then adds the next.
    <Fact>
    Public Sub LeeresJahr_BekommtDasVerrechnungskonto()
        Info.AllgError.autoMail = True
        Beantworten("MessageBoxForm", "OK")
        Using frm = Öffnen()
            Assert.Equal("999998", frm.Controls.Find("SelKtoNr", True)(0).Text)
            Beantworten("sylavoMessageBox", "cmdOK", "inpText=4000")
            Beantworten("sylavoCloneDS", "cmdCancel")
            frm.tscmdNeu_Click(Nothing, Nothing)
        End Using
        Assert.Null(Info.AllgError.ErrorReport)
        Assert.Equal({"4000|Sachkonto-Nr 4000", "999998|internes Verrechnungskonto"}, Spalte("SELECT KontoNr, KontoBezeichnung FROM ObjKanzleiKontenstamm WHERE KontoJJ = 2024 ORDER BY KontoNr"))
    End Sub
End Class
