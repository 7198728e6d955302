Imports System.Reflection
Imports Xunit

' The main window's user list, its tabs and the menu items SLohn and DATASERVICE, as the program joins them.
Partial Public Class HauptbildTests
    Private anmeldenAls As String = "1001"

    ' hvUser.mdb beside hv00.mdb holds each logged-in user once: written at the login, exchanged at a user change,
    ' removed when the window closes.
    <Fact>
    Public Sub Benutzerliste_NenntDenAngemeldeten_AuchNachDemBenutzerwechsel()
        Dim info = Starten()
        ' A client change logs in again: the row stays one.
        Aufrufen("BenutzerAnmelden")
        Assert.Equal({"1001 H"}, Angemeldet())
        Call New hvwDBCon.hvwDBConNET With {.pfad = info.HvDbPfadAllg}.abfrageAusführen(
            "INSERT INTO UserDaten (UserNr, UserName, UserPass, UserMandanten) VALUES (1002, 'Zweiter', '0216', ',1,')")
        anmeldenAls = "1002"
        Aufrufen("Wechseln_Click", Mitglied("mnuItemBenutzerWechseln"), EventArgs.Empty)
        Assert.Equal({"1002 Zweiter"}, Angemeldet())
        Aufrufen("frmHauptbild_FormClosing", frm, New FormClosingEventArgs(CloseReason.UserClosing, False))
        Assert.Empty(Angemeldet())
    End Sub

    Private Function Angemeldet() As String()
        Dim daten = New hvwDBCon.hvwDBConNET With {.pfad = ordner & "\hvUser.mdb"}.abfrageAusführen("SELECT Nummer, Name FROM UserDaten")
        Return daten.Rows.Cast(Of DataRow)().Select(Function(r) r(0).ToString() & " " & r(1).ToString()).ToArray()
    End Function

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

    ' DATASERVICE Hausverwaltungssysteme (Hilfe > Über) shows the about window, SLohn opens "Lohnverrechnungen buchen".
    <Fact>
    Public Sub DataserviceUndSLohn_ZeigenInfoUndÖffnenDieLohnverrechnung()
        Dim info = Starten()
        Dim about As String = Nothing
        AddHandler Uhr.Tick, Sub()
                                 For Each f In Application.OpenForms.OfType(Of HVWin10.frmAbout)().ToList()
                                     about = f.Text
                                     f.Close()
                                 Next
                             End Sub
        Dim dataservice As ToolStripMenuItem = Mitglied("DATASERVICEHausverwaltungssystemeToolStripMenuItem")
        Assert.Equal("Über", dataservice.OwnerItem.Text)
        dataservice.PerformClick()
        Assert.StartsWith("Info ", about)
        Dim slohn As ToolStripMenuItem = Mitglied("SLohnToolStripMenuItem")
        Assert.Same(Mitglied("mnuProgramme"), slohn.Owner)
        slohn.PerformClick()
        Dim lohn = Assert.IsType(Of cydeVio.frmBuSchnittstelle)(CType(Mitglied("tabForms"), TabControl).TabPages("Lohnverrechnungen buchen").Controls(0))
        Assert.Equal(cydeVio.frmBuSchnittstelle.EAuswahlArt.Lohnverrechnung, lohn.AuswahlArt)
        Assert.Equal({"Anmeldung", "Lohnverrechnungen buchen"}, Geöffnet(info.HvDbPfadMand))
    End Sub
End Class
