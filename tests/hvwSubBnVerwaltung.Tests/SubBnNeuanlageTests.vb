Imports Xunit

Partial Public Class SubBnTests
    ' The first sub-tenant of a master that opened empty can be edited right after "Neu".
    <Fact>
    Public Sub ErsterSubBn_NachNeuBearbeitbar()
        Sql("DELETE FROM SubBestandnehmerDaten")
        Info.ObjektNummer = 12 : Info.BeNummer = 3 : Info.BnNummer = 1
        VorhandeneAdresse(8)
        Dim frm = Öffnen(New hvwSubBnVerwaltung.frmSubBnStamm With {.addNew = True}, "Subbestandnehmerstamm")
        frm.tscmdNeu.PerformClick()
        Dim feld = Function(name As String) frm.Controls.Find(name, True)(0)
        feld("inpSubBnUID").Focus()
        feld("inpSubBnUID").Text = "ATU99999999"
        feld("inpSubPersNr").Focus()
        frm.tscmdSpeichern.PerformClick()
        Assert.Equal("1|8|ATU99999999", Wert("SELECT SubBnSubBnNr, SubAdrNr, SubBNUID FROM SubBestandnehmerDaten"))
    End Sub
End Class
