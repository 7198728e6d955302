Imports System.IO
Imports Xunit

' The main window's user list (Benutzerauflistung): the users connected to the data folder, kept in hvUser.mdb beside hv00.mdb.
Public Class UserListeTests
    Implements IDisposable
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own data folder and its own
    ''' hvUser.mdb.
    ''' </summary>
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .MandantNummer = 1, .UserNr = 1001}
    Private ReadOnly Meldungen As New List(Of String)
    ''' <summary>
    ''' A Windows Forms timer ticks on the UI thread, and only while messages are pumped, which
    ''' includes the loop of a modal message box.
    ''' </summary>
    Private ReadOnly Uhr As New System.Windows.Forms.Timer With {.Interval = 50}

    Public Sub New()
        ' Reads each message box the list shows, then closes it.
        AddHandler Uhr.Tick,
            Sub()
                ' Tag marks a box that has already been read, so a box still open at the next tick
                ' is neither recorded nor answered twice.
                For Each f As Form In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso x.Tag Is Nothing).ToList()
                    f.Tag = True
                    ' The shown text is read through reflection from the form's non-public
                    ' instance field msgbox_text.
                    Meldungen.Add(CStr(f.GetType().GetField("msgbox_text", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f)))
                    ' Setting DialogResult ends the modal loop; BeginInvoke holds that back until
                    ' the tick handler has returned.
                    f.BeginInvoke(Sub() f.DialogResult = DialogResult.OK)
                Next
            End Sub
        Uhr.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Uhr.Dispose()
    End Sub

    Private Sub Auflisten()
        Dim liste As New hvwAnmeld.hvwUserListe
        liste.UserListeInit(Info)
        liste.CheckUserListe()
    End Sub

    <Fact>
    Public Sub Benutzerliste_LegtHvUserMdbAn_UndZeigtDieAngemeldeten()
        Auflisten()
        Assert.True(File.Exists(Path.Combine(ordner, "hvUser.mdb")))
        ' The first listing creates hvUser.mdb while no user is in it, so exactly this one message
        ' is expected.
        Assert.Equal({"Es sind derzeit keine Benutzer angemeldet! "}, Meldungen)
        ' User 1001 is the Info's own user number, entered straight into UserDaten so that the
        ' second listing has one connection to report.
        Call New hvwDBCon.hvwDBConNET With {.pfad = ordner & "\hvUser.mdb"}.abfrageAusführen("INSERT INTO UserDaten VALUES (1001, 'H')")
        Meldungen.Clear()
        Auflisten()
        ' Single also requires that the second listing showed exactly one message.
        Assert.Contains("01 : H", Meldungen.Single())
        Assert.StartsWith("Anzahl Datenbankverbindungen: 1", Meldungen.Single())
    End Sub
End Class
