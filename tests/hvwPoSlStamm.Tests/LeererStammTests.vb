Imports hvwPoSlStamm
Imports Xunit

Partial Public Class PoSlStammTests
    ' The key master of a new data folder is empty: "Neu" offers number 1 for the first key.
    <Fact>
    Public Sub Schluessel_ErsterInLeeremStamm()
        Info.AllgError.autoMail = True
        Using frm = Öffnen(Of frmSlStamm)()
            Beantworten("sylavoMessageBox", "cmdOK")
            frm.tscmdNeu_Click(Nothing, Nothing)
            Assert.Equal({"1", "Schlüssel 01"}, {Text(frm, "SelSlNr"), Text(frm, "inpSchlLangBezeich")})
        End Using
        Assert.Null(Info.AllgError.ErrorReport)
    End Sub
End Class
