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
                    f.Controls.Find("inpNeueEinstellung", True)(0).Text = "1001"
                    f.Controls.Find("inpPasswort", True)(0).Text = "h"
                    f.BeginInvoke(Sub() Klicken(f, "cmdOk"))
                Case "frmAnredenZuordnung" : f.BeginInvoke(Sub() Klicken(f, "btnSave"))
                Case "frmReport" : f.BeginInvoke(Sub() f.Close())
                Case Else
                    Dim ja = f.Controls.OfType(Of Button).FirstOrDefault(Function(b) b.DialogResult = DialogResult.Yes OrElse b.DialogResult = DialogResult.OK)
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

    Private Function Aufrufen(name As String, ParamArray werte() As Object) As Object
        Return GetType(HVWin10.frmHauptbild).GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, werte)
    End Function

    ' The start behind the licence check: data paths, database updates, login and the user's rights.
    Private Function Starten() As hvwZwInfo.hvwZwInfo
        Dim info As New hvwZwInfo.hvwZwInfo With {.BeginnMandNr = 1, .MaxMandanten = 2, .NotifyService = New NotifyIcon}
        GetType(HVWin10.frmHauptbild).GetField("Info", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(frm, info)
        Aufrufen("Anmelden")
        Return info
    End Function

    Private Sub Klick(baum As String, text As String)
        Dim lst As TreeView = Mitglied(baum)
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
        Dim log = New hvwDBCon.hvwDBConNET With {.pfad = info.HvDbPfadMand}.abfrageAusführen("SELECT EventProgramm FROM EventLog ORDER BY EventNr")
        Assert.Equal({"Anmeldung", "Mandantenstamm"}, log.Rows.Cast(Of DataRow)().Select(Function(r) r(0).ToString()).ToArray())
    End Sub
End Class
