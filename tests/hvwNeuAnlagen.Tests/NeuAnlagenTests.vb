Imports hvwNeuAnlagen
Imports Xunit

' The new-customer dialog as the debtor/creditor master opens it: New, dtStammData, ShowDialog, then the numbers.
Public Class NeuAnlagenTests

    Private Shared Function Kunden() As DataTable
        Dim dt As New DataTable
        dt.Columns.Add("AdNr", GetType(Decimal))
        dt.Columns.Add("AdArtCode", GetType(Integer))
        dt.Columns.Add("AdrNr", GetType(Integer))
        dt.Rows.Add(4711D, 1, 5)
        Return dt
    End Function

    ' The user types the number into the dialog once it is on screen and confirms with OK.
    Private Shared Sub Eingeben(dlg As frmBaseNeuAnlage, nummer As String)
        AddHandler dlg.Shown, Sub() dlg.BeginInvoke(Sub()
                                                        dlg.Controls.Find("inpObjNr", True)(0).Text = nummer
                                                        CType(dlg.Controls.Find("cmdOK", True)(0), Button).PerformClick()
                                                    End Sub)
        dlg.ShowDialog()
    End Sub

    <Fact>
    Public Sub Debitor_VorhandeneNummer_BrichtMitExistsAlreadyAb()
        Using dlg As New frmDebitorNeu With {.dtStammData = Kunden()}
            Eingeben(dlg, "4711")
            Assert.True(dlg.bAbbruchDurchExistsAlready)
            Assert.Equal(-1D, dlg.NeueKundenNr)
        End Using
    End Sub

    <Fact>
    Public Sub Kreditor_KeineNummer_GiltAlsAbbruchDesBenutzers()
        Using dlg As New frmKreditorNeu With {.dtStammData = Kunden()}
            Eingeben(dlg, "")
            Assert.True(dlg.bAbbruchDurchBenutzer)
            Assert.False(dlg.bAbbruchDurchExistsAlready)
        End Using
    End Sub

    ' A debtor number is no creditor number: the same AdNr under the other AdArtCode is free.
    <Fact>
    Public Sub KundeExistsAlready_UnterscheidetDebitorUndKreditor()
        Assert.True(mdlInitNeu.KundeExistsAlready(Kunden(), 4711D, frmBaseNeuAnlage.StammKz.Debitor))
        Assert.False(mdlInitNeu.KundeExistsAlready(Kunden(), 4711D, frmBaseNeuAnlage.StammKz.Kreditor))
    End Sub
End Class
