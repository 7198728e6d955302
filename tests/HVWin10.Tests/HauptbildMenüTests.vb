Imports System.Reflection
Imports Xunit

' The main window's tabs, as the program joins them.
Partial Public Class HauptbildTests
    ' Closing the selected first of three tabs shows the tab that is selected then, with its caption.
    <Fact>
    Public Sub TabSchließen_ZeigtDenNunGewähltenTab()
        Starten()
        ' Shown without Load, which holds the licence check that the tests begin behind.
        Dim laden = GetType(HVWin10.frmHauptbild).GetMethod("frmHauptbild_Load", BindingFlags.NonPublic Or BindingFlags.Instance)
        GetType(Form).GetEvent("Load").RemoveEventHandler(frm, [Delegate].CreateDelegate(GetType(EventHandler), frm, laden))
        frm.Show()
        For Each menü In {"EinstellungenToolStripMenuItem", "tsmnuQrCodeErstellen", "DokumentenverwaltungToolStripMenuItem"}
            CType(Mitglied(menü), ToolStripMenuItem).PerformClick()
        Next
        Dim tabForms As TabControl = Mitglied("tabForms")
        tabForms.SelectedIndex = 0
        Aufrufen("FormSchließen_Click", Nothing, EventArgs.Empty)
        Assert.Equal("QR-Code erstellen", CType(Mitglied("lblFormName"), Label).Text)
        Assert.True(tabForms.SelectedTab.Controls(0).Visible)
    End Sub
End Class
