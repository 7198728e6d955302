Imports System.IO
Imports hvwDBCon
Imports hvwDokumentenverwaltung
Imports Xunit

' The document management opened as the main window does (New, FormÖffnen into a tab) on a data folder made from the
' schema, with the client's documents folder (registry HVWDokPath) holding a tenant's and an object's files.
Public Class DokumentenverwaltungTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly dok As String = ordner & "\Dok\1\"
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
                                                           .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(), .MandantNummer = 1, .UserNr = 1001,
                                                           .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    Private ReadOnly host As New Form

    Public Sub New()
        Info.AllgError.autoMail = True
        Call New RegReader.RegReader().RegWrite("HKCU\Software\VB and VBA Program Settings\hvwin10\HvDbDriveBuchstPfadName\HVWDokPath", ordner & "\Dok", "REG_SZ")
        For Each datei In {"12\1\1\Mietvertrag.pdf", "12\1\1\Foto.jpg", "12\Hausordnung.pdf"}
            Directory.CreateDirectory(Path.GetDirectoryName((dok & datei).Replace("\"c, "/"c)))
            File.WriteAllText((dok & datei).Replace("\"c, "/"c), "")
        Next
        Dim doc As New hvwDBConNET With {.pfad = Info.HvDbPfadDoc}
        For Each befehl In {"INSERT INTO DateiInfo VALUES (1, '" & dok & "12\1\1\', 'Mietvertrag.pdf', 7)", "INSERT INTO DateiInfo VALUES (2, '" & dok & "12\1\1\', 'Gelöscht.pdf', 7)",
                            "INSERT INTO Keyword VALUES (1, 'Vertrag')", "INSERT INTO Keyword VALUES (2, '2024')",
                            "INSERT INTO KeywordZwischentabelle VALUES (1, 1)", "INSERT INTO KeywordZwischentabelle VALUES (1, 2)"}
            doc.abfrageAusführen(befehl)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    Private Function Öffnen() As frmDokumentenverwaltung
        Dim frm As New frmDokumentenverwaltung
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "Dokumentenverwaltung")
        Return frm
    End Function

    Private Function Liste(frm As Form) As String()
        Return CType(frm.Controls.Find("lstvDokumente", True)(0), ListView).Items.Cast(Of ListViewItem).Select(Function(i) i.Text & ";" & i.SubItems(1).Text).ToArray()
    End Function

    ' The job from a tenant's master data: the tenant's folder with its files and their keywords; choosing another
    ' folder of the tree lists that one.
    <Fact>
    Public Sub Stammaufruf_ZeigtDenOrdnerDesBestandnehmers()
        Info.ObjektNummer = 12 : Info.BeNummer = 1 : Info.BnNummer = 1
        Using frm = Öffnen()
            Assert.Equal({"Foto.jpg;", "Mietvertrag.pdf;Vertrag, 2024"}, Liste(frm))
            Dim baum = CType(frm.Controls.Find("tvOrdner", True)(0), TreeView)
            baum.SelectedNode = baum.SelectedNode.Parent.Parent
            Assert.Equal({"Hausordnung.pdf;"}, Liste(frm))
        End Using
    End Sub

    ' From the address master: the existing documents recorded for the address, wherever they lie.
    <Fact>
    Public Sub Adressaufruf_ZeigtDieDokumenteDerAdresse()
        Info.AdressNummer = 7
        Using frm = Öffnen()
            Assert.Equal({"Mietvertrag.pdf;Vertrag, 2024"}, Liste(frm))
        End Using
    End Sub
End Class
