Imports cydeVio
Imports Xunit

Partial Public Class SchnittstelleTests
    ' The booking date of the caretakers' transfers takes a typed date.
    <Fact>
    Public Sub Hausbesorger_VerbuchungsdatumGetippt()
        Dim frm As New frmBuSchnittstelle With {.AuswahlArt = frmBuSchnittstelle.EAuswahlArt.Hausbesorger}
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "Hausbesorger-Überweisungen buchen")
        Dim datum = frm.Controls.Find("inpVerbuchungsDatum", True)(0)
        Eintippen(frm, "inpVerbuchungsDatum=15.04.2024")
        Assert.Equal("15.04.2024", datum.Text)
    End Sub
End Class
