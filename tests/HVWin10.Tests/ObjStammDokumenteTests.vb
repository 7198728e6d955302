Imports System.Reflection
Imports Xunit

Partial Public Class HauptbildTests
    ' Dokumenten-Verwaltung in the object master's tool strip opens the document management for that object. The
    ' main window is shown here, without its Load (the licence check), so that the object master loads in its tab.
    <Fact>
    Public Sub Objektstamm_DokumentenverwaltungFürDasObjekt()
        Dim info = Starten()
        Dim mand As New hvwDBCon.hvwDBConNET With {.pfad = info.HvDbPfadMand}
        mand.abfrageAusführen("UPDATE AllgMandDaten SET MandMonStatusDatum = '2024-03-01 00:00:00'")
        mand.abfrageAusführen("INSERT INTO ObjDaten (ObjNummer, ObjHvStatusDatum, ObjGueltigAbDatum, ObjGueltigBisDatum, ObjTypus, ObjMonÜbKz, ObjFaNr, ObjBmdExport) VALUES (1, '2024-03-01 00:00:00', '2020-01-01 00:00:00', '2099-12-31 00:00:00', 0, 0, 0, 0)")
        DokumentenverwaltungAusStamm("Objektstamm")
        Assert.Equal(1, info.ObjektNummer)
    End Sub

    ' Shows the main window without its Load, opens the master from the Stamm tree, clicks its tool strip's
    ' Dokumenten-Verwaltung and checks that the document management opened in its tab.
    Private Sub DokumentenverwaltungAusStamm(stamm As String)
        Dim laden = GetType(HVWin10.frmHauptbild).GetMethod("frmHauptbild_Load", BindingFlags.NonPublic Or BindingFlags.Instance)
        GetType(Form).GetEvent("Load").RemoveEventHandler(frm, [Delegate].CreateDelegate(GetType(EventHandler), frm, laden))
        frm.Show()
        Klick("lstStamm", stamm)
        Dim tabForms As TabControl = Mitglied("tabForms")
        CType(tabForms.TabPages(stamm).Controls(0), quariRa.hvwStandardForm).tscmdDokuVerw.PerformClick()
        Assert.IsType(Of hvwDokumentenverwaltung.frmDokumentenverwaltung)(tabForms.TabPages("Dokumentenverwaltung").Controls(0))
    End Sub
End Class
