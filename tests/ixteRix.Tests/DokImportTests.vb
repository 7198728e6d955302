Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports hvwDBCon
Imports ixteRix
Imports Xunit

' The document import is a program of its own; its start (frmDokImport_Load) checks the licence, which refuses here.
' The tests begin behind that check: Info as the check leaves it, then Load's further steps, on a data folder with
' tenants 12/1/1 Maier (address 7, sub-let to Klein, 12) and 12/2/1 Huber (8), owners 10 (object 12) and 14 (object 13),
' and a file named on the command line. OK ends the program after its copy, so the tests run the copy that OK runs,
' into the folder chosen in the tree.
Public Class DokImportTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly dok As New hvwDBConNET With {.pfad = ordner & "\hvwdok.mdb"}
    Private ReadOnly frm As New frmDokImport
    Private ReadOnly meldungen As New List(Of String)
    Private ReadOnly Uhr As New System.Windows.Forms.Timer With {.Interval = 50}

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        For Each wert In {"HVWDATPath=" & ordner, "HVWDokPath=" & ordner & "\Dok"}
            Call New RegReader.RegReader().RegWrite("HKCU\Software\VB and VBA Program Settings\hvwin10\HvDbDriveBuchstPfadName\" & wert.Split("="c)(0), wert.Split("="c)(1), "REG_SZ")
        Next
        Dim mand As New hvwDBConNET With {.pfad = ordner & "\hv01.mdb"}
        For Each befehl In {"INSERT INTO AdressStamm (ADRNummer, ADRName) VALUES (7, 'Maier'), (8, 'Huber'), (10, 'Berger'), (12, 'Klein'), (14, 'Wolf')",
                            "INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjHeObjNr, ObjHeHeNr) VALUES (12, 'Gasse 12', 12, 1), (13, 'Weg 13', 13, 1)",
                            "INSERT INTO HauseigentümerDaten (HeObjNr, HeHeNr, AdrNr) VALUES (12, 1, 10), (13, 1, 14)",
                            "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeStrasse) VALUES (12, 1, 'Gasse 12/1'), (12, 2, 'Gasse 12/2')",
                            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, AdrNr, BnBezugsDatum, BnAuszugsDatum) VALUES (12, 1, 1, 7, #1/1/2020#, #12/30/1899#), (12, 2, 1, 8, #1/1/2020#, #12/30/1899#)",
                            "INSERT INTO SubBestandnehmerDaten (SubBnObjNr, SubBnBeNr, SubBnSubBnNr, SubAdrNr, SubBnBezugsDatum, SubBnAuszugsDatum) VALUES (12, 1, 1, 12, #3/1/2023#, #12/30/1899#)"}
            mand.abfrageAusführen(befehl)
        Next
        dok.abfrageAusführen("INSERT INTO Keyword (KeywordID, Keyword) VALUES (4, 'Mietvertrag'), (5, 'Rechnung')")
        File.WriteAllText(Path.Combine(ordner, "Vertrag.pdf"), "PDF")
        ' Reads each message box, then closes it.
        AddHandler Uhr.Tick,
            Sub()
                For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso x.Tag Is Nothing).ToList()
                    f.Tag = True
                    meldungen.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                    f.BeginInvoke(Sub() f.DialogResult = DialogResult.OK)
                Next
            End Sub
        Uhr.Start()
        ' Shown without Load's licence check: Info as the check fills it, then Load's steps behind it.
        frm.ZwInfo = New hvwZwInfo.hvwZwInfo With {.BeginnMandNr = 1, .MaxMandanten = 1}
        Dim laden = GetType(frmDokImport).GetMethod("frmDokImport_Load", BindingFlags.NonPublic Or BindingFlags.Instance)
        GetType(Form).GetEvent("Load").RemoveEventHandler(frm, [Delegate].CreateDelegate(GetType(EventHandler), frm, laden))
        frm.Show()
        Aufrufen("FormularEinrichten")
        ' The file list as the command line gives it.
        GetType(frmDokImport).GetField("dictFileFolder", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm,
            New Dictionary(Of String, frmDokImport.ImportTyp) From {{Path.Combine(ordner, "Vertrag.pdf"), frmDokImport.ImportTyp.File}})
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Uhr.Dispose()
        GetType(frmDokImport).GetField("CloseBySaveOrCancel", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, True)
        frm.Dispose()
    End Sub

    Private Function Feld(Of T)(name As String) As T
        Dim fi = GetType(frmDokImport).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
        Return CType(If(fi IsNot Nothing, fi.GetValue(frm), GetType(frmDokImport).GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm)), T)
    End Function

    Private Function Aufrufen(name As String, ParamArray werte() As Object) As Object
        Return GetType(frmDokImport).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, werte)
    End Function

    Private Function Einträge(liste As String) As String()
        Return Feld(Of ComboBox)(liste).Items.Cast(Of Object).Select(Function(i) i.ToString()).ToArray()
    End Function

    Private Function DokOrdner(ParamArray teile() As String) As String
        Return Path.Combine({ordner, "Dok", "1"}.Concat(teile).ToArray())
    End Function

    ' Chooses the item of a drop-down that starts with text, as the user does (SelectionChangeCommitted).
    Private Sub Wählen(liste As String, text As String)
        Dim cmb = Feld(Of ComboBox)(liste)
        cmb.SelectedIndex = Einträge(liste).ToList().FindIndex(Function(i) i.StartsWith(text))
        GetType(ComboBox).GetMethod("OnSelectionChangeCommitted", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(cmb, {EventArgs.Empty})
    End Sub

    ' The keyword typed and confirmed with Enter, then the copy that OK runs into the folder chosen in the tree;
    ' returns that folder.
    Private Function Speichern(keyword As String) As String
        Dim txt = Feld(Of TextBox)("txtKeywords")
        txt.Text = keyword
        Aufrufen("txtKeywords_KeyDown", txt, New KeyEventArgs(Keys.Enter))
        Dim ziel As String = Feld(Of TreeView)("FolderTree").SelectedNode.Tag
        Assert.True(CBool(Aufrufen("KopiereDateienOrdner", ziel)))
        Assert.Equal("PDF", File.ReadAllText(Path.Combine(ziel, "Vertrag.pdf")))
        Return ziel
    End Function

    ' What the import records in hvwdok.mdb: file, address and keyword.
    Private Function Erfasst() As String()
        Return dok.abfrageAusführen("SELECT Dateipfad, DateiName, DateiAdrNr, Keyword FROM (Dateiinfo INNER JOIN KeywordZwischentabelle ON Dateiinfo.Dateinummer = KeywordZwischentabelle.Dateinummer) " &
                                    "INNER JOIN Keyword ON KeywordZwischentabelle.KeywordID = Keyword.KeywordID").Rows.Cast(Of DataRow).
            Select(Function(r) r(0).ToString().Replace("\"c, "/"c) & r(1).ToString() & ";" & r(2).ToString() & ";" & r(3).ToString()).ToArray()
    End Function

    ' Load behind the check: the view drop-down, the objects and the first object's tenants, and the folder tree at that
    ' object's folder; the only error boxes are those of the Windows network lookup (mpr.dll).
    <Fact>
    Public Sub Laden_RichtetAnsichtListenUndOrdnerbaumEin()
        Assert.All(meldungen, Sub(m) Assert.Contains("mpr.dll", m))
        Dim ansicht = Assert.IsType(Of ToolStripDropDownButton)(Feld(Of ToolStrip)("tbAnsicht").Items(0))
        Assert.Equal({"BE-Adressen", "HE-Adressen", "Subverwaltung"}, ansicht.DropDownItems.Cast(Of ToolStripItem).Select(Function(i) i.Text))
        Assert.Equal({"12 / Gasse 12", "13 / Weg 13"}, Einträge("cmbVermieterUndHEAdrNr"))
        Assert.Equal({"1 / 1 / Maier", "2 / 1 / Huber"}, Einträge("cmbBestandnehmer"))
        Dim gewählt = Feld(Of TreeView)("FolderTree").SelectedNode
        Assert.Equal({DokOrdner("12"), "12"}, {CStr(gewählt.Tag), gewählt.Text})
    End Sub

    ' A tenant chosen in the lists (BE-Adressen): OK copies the file into the tenant's folder, made when missing, and
    ' records it with the tenant's address and the keyword.
    <Fact>
    Public Sub Bestandnehmer_DateiInSeinenOrdnerMitAdresseUndSchlüsselwort()
        Wählen("cmbVermieterUndHEAdrNr", "12 ")
        Wählen("cmbBestandnehmer", "1 / 1 ")
        Assert.Equal(DokOrdner("12", "1", "1"), Speichern("Mietvertrag"))
        Assert.Equal({Path.Combine(DokOrdner("12", "1", "1"), "Vertrag.pdf") & ";7;Mietvertrag"}, Erfasst())
    End Sub

    ' An owner's object (HE-Adressen): the folder HE/owner/object, with the owner's address.
    <Fact>
    Public Sub Hauseigentümer_DateiInDenOrdnerSeinesObjekts()
        Feld(Of ToolStripMenuItem)("tsmnuSwtichToHe").PerformClick()
        Wählen("cmbVermieterUndHEAdrNr", "14 ")
        Wählen("cmbSubmieterUndHEObjekte", "13 ")
        Assert.Equal(DokOrdner("HE", "14", "13"), Speichern("Rechnung"))
        Assert.Equal({Path.Combine(DokOrdner("HE", "14", "13"), "Vertrag.pdf") & ";14;Rechnung"}, Erfasst())
    End Sub

    ' A tenant's folder chosen in the tree: the file is recorded with that tenant's address.
    <Fact>
    Public Sub Ordnerwahl_ErfasstDieAdresseDesBestandnehmers()
        Directory.CreateDirectory(DokOrdner("12", "2", "1"))
        frm.ToolBar.Items("tscmdRefresh").PerformClick()
        Dim baum = Feld(Of TreeView)("FolderTree")
        Dim knoten = baum.SelectedNode
        For Each name In {"12", "2", "1"}
            knoten.Expand()
            knoten = knoten.Nodes.Cast(Of TreeNode).First(Function(k) k.Text = name)
        Next
        baum.SelectedNode = knoten
        Speichern("Mietvertrag")
        Assert.Equal({Path.Combine(DokOrdner("12", "2", "1"), "Vertrag.pdf") & ";8;Mietvertrag"}, Erfasst())
    End Sub

    ' Subverwaltung lists each landlord whose unit has a sub-tenant within the tenancy (Maier, whose sub-tenant Klein
    ' moved in after him; not Huber, who has none); the sub-tenant's file goes to SV/landlord/object/unit/sub-tenant.
    <Fact>
    Public Sub Subverwaltung_ListetDenVermieterUndSpeichertBeimUntermieter()
        Feld(Of ToolStripMenuItem)("tsmnuSwtichToSv").PerformClick()
        Assert.Equal({"7 / Maier"}, Einträge("cmbVermieterUndHEAdrNr"))
        Assert.Equal({"", "12 / Klein"}, Einträge("cmbSubmieterUndHEObjekte"))
        Wählen("cmbSubmieterUndHEObjekte", "12 ")
        Assert.Equal(DokOrdner("SV", "7", "12", "1", "1"), Speichern("Mietvertrag"))
        Assert.Equal({Path.Combine(DokOrdner("SV", "7", "12", "1", "1"), "Vertrag.pdf") & ";7;Mietvertrag"}, Erfasst())
    End Sub
End Class
