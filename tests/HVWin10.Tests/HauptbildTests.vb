Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports Xunit

' The main window as the program joins it, on a data folder made from the schema. The licence check stays in force:
' the tests begin behind it, with Info as a valid licence leaves it (first client 1, two clients), and are never shown,
' so that Load with the check does not run.
Public Class HauptbildTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly frm As New HVWin10.frmHauptbild
    Private ReadOnly beantwortet As New HashSet(Of Form)
    Private ReadOnly meldungen As New List(Of String)
    Private ReadOnly Uhr As New System.Windows.Forms.Timer With {.Interval = 50}

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        For Each wert In {"PrintTemplates=" & Datenordner.Vorlagen(), "DatabaseType=0", "HVWDATPath=" & ordner}
            Call New RegReader.RegReader().RegWrite("HKCU\Software\VB and VBA Program Settings\hvwin10\HvDbDriveBuchstPfadName\" & wert.Split("="c)(0), wert.Split("="c)(1), "REG_SZ")
        Next
        Environment.CurrentDirectory = ordner
        AddHandler Uhr.Tick, AddressOf Antworten
        Uhr.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Uhr.Dispose()
        frm.Dispose()
    End Sub

    ' Answers the dialogs as a user would: starts the database update, logs in as the first user (1001, password "h"),
    ' says Yes to each question, keeps the salutations, closes the update report and keeps each message's caption.
    Private Sub Antworten(sender As Object, e As EventArgs)
        For Each f As Form In Application.OpenForms.Cast(Of Form)().Where(Function(x) x.Modal AndAlso Not beantwortet.Contains(x)).ToList()
            Select Case f.GetType().Name
                Case "frmUpdate" : f.BeginInvoke(Sub() Klicken(f, "cmdStart"))
                Case "frmWechsel"
                    f.Controls.Find("inpNeueEinstellung", True)(0).Text = anmeldenAls
                    f.Controls.Find("inpPasswort", True)(0).Text = "h"
                    f.BeginInvoke(Sub() Klicken(f, "cmdOk"))
                Case "frmAnredenZuordnung" : f.BeginInvoke(Sub() Klicken(f, "btnSave"))
                Case "frmReport" : f.BeginInvoke(Sub() f.Close())
                Case Else
                    Dim ja = f.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.Text = "Yes" OrElse b.Text = "OK")
                    If ja Is Nothing Then Continue For
                    meldungen.Add(f.Text)
                    f.BeginInvoke(Sub() ja.PerformClick())
            End Select
            beantwortet.Add(f)
        Next
    End Sub

    Private Shared Sub Klicken(f As Form, knopf As String)
        CType(f.Controls.Find(knopf, True)(0), Button).PerformClick()
    End Sub

    Private Function Mitglied(name As String) As Object
        Dim feld = GetType(HVWin10.frmHauptbild).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
        Return If(feld IsNot Nothing, feld.GetValue(frm), GetType(HVWin10.frmHauptbild).GetProperty(name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(frm))
    End Function

    Private Sub Setzen(name As String, wert As Object)
        GetType(HVWin10.frmHauptbild).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, wert)
    End Sub

    Private Function Aufrufen(name As String, ParamArray werte() As Object) As Object
        Return GetType(HVWin10.frmHauptbild).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, werte)
    End Function

    ' The start behind the licence check: data paths, database updates, login and the user's rights.
    Private Function Starten() As hvwZwInfo.hvwZwInfo
        Dim info As New hvwZwInfo.hvwZwInfo With {.BeginnMandNr = 1, .MaxMandanten = 2, .NotifyService = New NotifyIcon}
        Setzen("Info", info)
        Aufrufen("Anmelden")
        meldungen.Clear()
        Return info
    End Function

    Private Sub Klick(baum As String, text As String)
        Dim lst As TreeView = Mitglied(baum)
        ' The tree lays out its nodes once it has a window.
        Dim fenster = lst.Handle
        Dim knoten = lst.Nodes.Cast(Of TreeNode)().First(Function(n) n.Text = text)
        Aufrufen("lstStamm_MouseDown", lst, New MouseEventArgs(MouseButtons.Left, 1, knoten.Bounds.X + 2, knoten.Bounds.Y + 2, 0))
    End Sub

    <Fact>
    Public Sub Start_MeldetDenBenutzerAn_UndEinBaumknotenÖffnetSeinenJobInEinemTab()
        Dim info = Starten()
        Assert.Equal(1001, info.UserNr)
        Assert.Equal(hvwZwInfo.Zugriffsrechte.Berechtigung.Vollzugriff, info.Zugriffsrecht.MandantenStamm)
        Klick("lstStamm", "Mandantenstamm")
        Dim tabForms As TabControl = Mitglied("tabForms")
        Assert.IsType(Of welvoVik.welvoVik)(tabForms.TabPages("Mandantenstamm").Controls(0))
        Assert.Equal({"Anmeldung", "Mandantenstamm"}, Geöffnet(info.HvDbPfadMand))
    End Sub

    ' A right the user lacks: the message, no tab and nothing in the event log.
    <Fact>
    Public Sub OhneRecht_MeldetEs_UndÖffnetKeinenTab()
        Dim info = Starten()
        info.Zugriffsrecht.FirmenStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff
        Klick("lstStamm", "Firmenstamm")
        Assert.Equal({"Fehler"}, meldungen)
        Assert.Equal(0, CType(Mitglied("tabForms"), TabControl).TabPages.Count)
        Assert.Equal({"Anmeldung"}, Geöffnet(info.HvDbPfadMand))
    End Sub

    ' The data folder is the current folder, and only when hv00.mdb lies there; the client number names the client's file.
    <Fact>
    Public Sub Datenpfade_NurAusEinemOrdnerMitHv00()
        Dim info As New hvwZwInfo.hvwZwInfo
        Setzen("Info", info)
        Setzen("regReader", New RegReader.RegReader)
        frm.AllgError = info.AllgError
        Environment.CurrentDirectory = Directory.CreateDirectory(Path.Combine(ordner, "leer")).FullName
        Assert.False(Aufrufen("anmeldEinstellungen_Prüfen", 1))
        Assert.Equal({"Keine Datenbank gefunden"}, meldungen)
        Assert.Equal("", info.HvDbPfadAllg)
        Environment.CurrentDirectory = ordner
        Assert.True(Aufrufen("anmeldEinstellungen_Prüfen", 3))
        Assert.Equal({ordner & "\hv00.mdb", ordner & "\hv03.mdb", ordner & "\hvwdok.mdb", ordner & "\TEMP\", Datenordner.Vorlagen()},
                     {info.HvDbPfadAllg, info.HvDbPfadMand, info.HvDbPfadDoc, info.HvDbPfadTemp, info.HvDbPfadTemplate})
    End Sub

    ' A client within the licence, one of the user's clients and with its database: only then does Info point at it.
    <Fact>
    Public Sub Mandantwechsel_NurInnerhalbDerLizenzUndDerMandantenDesBenutzers()
        Dim info = Starten()
        For Each nr In {"02", "03"}
            File.Copy(Path.Combine(ordner, "hv01.mdb"), Path.Combine(ordner, "hv" & nr & ".mdb"))
        Next
        Dim allg As New hvwDBCon.hvwDBConNET With {.pfad = info.HvDbPfadAllg}
        allg.abfrageAusführen("UPDATE UserDaten SET UserMandanten = ',1,3,' WHERE UserNr = 1001")
        Assert.Equal(1, Wechseln(info, "3"))
        Assert.Equal(1, Wechseln(info, "2"))
        Assert.Equal({"Zugriff verweigert", "Zugriff verweigert"}, meldungen)
        allg.abfrageAusführen("UPDATE UserDaten SET UserMandanten = ',1,2,' WHERE UserNr = 1001")
        Assert.Equal(2, Wechseln(info, "2"))
        Assert.Equal(ordner & "\hv02.mdb", info.HvDbPfadMand)
    End Sub

    ' A user switch sets the rights again: each right from its own row of the list.
    <Fact>
    Public Sub Benutzerwechsel_SetztTerminUndDokumentenverwaltungAusIhrenZeilen()
        Dim info = Starten()
        Dim allg As New hvwDBCon.hvwDBConNET With {.pfad = info.HvDbPfadAllg}
        allg.abfrageAusführen("DELETE FROM UserPermissions WHERE UserNr = 1001 AND UserProgrammName = 'Terminverwaltung'")
        allg.abfrageAusführen("INSERT INTO UserPermissions VALUES(1001, 'Terminverwaltung', 'system', 'Kein Zugriff', 108)")
        Call New HVWin10.frmWechsel().berechtigungenSetzen(1001, info)
        Assert.Equal(hvwZwInfo.Zugriffsrechte.Berechtigung.KeinZugriff, info.Zugriffsrecht.TerminVerwaltung)
        Assert.Equal(hvwZwInfo.Zugriffsrechte.Berechtigung.Vollzugriff, info.Zugriffsrecht.DokuVerwaltung)
    End Sub

    Private Shared Function Wechseln(info As hvwZwInfo.hvwZwInfo, mandant As String) As Integer
        Using w As New HVWin10.frmWechsel With {.Art = HVWin10.frmWechsel.WechselArt.Mandant}
            w.init(info)
            w.Show()
            w.Controls.Find("inpNeueEinstellung", True)(0).Text = mandant
            Klicken(w, "cmdOk")
        End Using
        Return info.MandantNummer
    End Function

    ' What the main window logged as opened in the client's event log.
    Private Shared Function Geöffnet(mandant As String) As String()
        Dim log = New hvwDBCon.hvwDBConNET With {.pfad = mandant}.abfrageAusführen("SELECT EventProgramm FROM EventLog WHERE EventType = 'Öffnen' ORDER BY EventNr")
        Return log.Rows.Cast(Of DataRow)().Select(Function(r) r(0).ToString()).ToArray()
    End Function
End Class
