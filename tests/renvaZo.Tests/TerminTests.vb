Imports System.Globalization
Imports System.IO
Imports System.Reflection
Imports System.Threading
Imports hvwDBCon
Imports renvaZo
Imports Xunit

' The appointments (menu "Terminverwaltung", the reminders, an appointment from a master form) on a data folder made
' from the schema.
Public Class TerminTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
                                                           .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(), .UserNr = 1001, .MandantNummer = 1,
                                                           .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly montag As Date = Now.AddDays(1 - Now.DayOfWeek).Date

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        ' The first user, whom lanvoVan's update 52 makes, is Huber.
        Dim allg As New hvwDBConNET With {.pfad = Info.HvDbPfadAllg}
        allg.abfrageAusführen("UPDATE UserDaten SET UserName = 'Huber' WHERE UserNr = 1001")
        Info.ListLabel.Core.LlPreviewSetTempPath(ordner)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Info.NotifyService.Dispose()
    End Sub

    Private Sub Termin(nr As Integer, name As String, tag As Date, benutzer As Integer, Optional erinnerung As String = "NULL", Optional erledigt As Integer = 0)
        mand.abfrageAusführen("INSERT INTO Termine (TeNr, TeName, TeBeginnDatum, TeBeginnUhrzeit, TeEndeDatum, TeEndeUhrzeit, TeErledigt, TeErinnerung, TeErinnerungsDatum, TeArt, TeBenutzer, TeOrt) " &
                              "VALUES (" & nr & ", '" & name & "', '" & tag.ToString("yyyy-MM-dd HH:mm:ss") & "', '1899-12-30 10:00:00', '" & tag.ToString("yyyy-MM-dd HH:mm:ss") & "', '1899-12-30 11:00:00', " &
                              erledigt & ", " & If(erinnerung = "NULL", 0, -1) & ", " & erinnerung & ", 1, '" & benutzer & "', 'Wien')")
    End Sub

    Private Function Öffnen() As frmTerminVerwaltung
        Dim frm As New frmTerminVerwaltung
        frm.Init(Info)
        frm.Show()
        Return frm
    End Function

    ' Runs the action while a modal window is open and hands that window to antwort.
    Private Shared Sub Modal(aktion As Action, antwort As Action(Of Form))
        Dim idle As EventHandler = Sub()
                                       For Each f As Form In Application.OpenForms
                                           If f.Modal Then
                                               antwort(f)
                                               Exit For
                                           End If
                                       Next
                                   End Sub
        AddHandler Application.Idle, idle
        aktion()
        RemoveHandler Application.Idle, idle
    End Sub

    Private Shared Sub Klicken(frm As Form, name As String)
        CType(frm.Controls.Find(name, True)(0), Button).PerformClick()
    End Sub

    Private Shared Function Knopf(frm As frmTerminVerwaltung, name As String) As ToolStripItem
        Return CType(frm.Controls.Find("tsTerminVerwaltung", True)(0), ToolStrip).Items(name)
    End Function

    ' Clicks down the first shown day until an appointment is hit.
    Private Shared Sub TerminAnklicken(frm As frmTerminVerwaltung)
        Dim dv = CType(frm.Controls.Find("DayView", True)(0), Calendar.DayView)
        Dim klick = dv.GetType().GetMethod("OnMouseDown", BindingFlags.NonPublic Or BindingFlags.Instance)
        For y = 0 To 2000 Step 5
            klick.Invoke(dv, {New MouseEventArgs(MouseButtons.Left, 1, 50, y, 0)})
            If dv.SelectedAppointment IsNot Nothing Then Return
        Next
    End Sub

    <Fact>
    Public Sub NeuerTermin_WirdMitDerGewähltenZeitGespeichert()
        Using frm = Öffnen()
            Modal(Sub() Knopf(frm, "tsNeu").PerformClick(),
                  Sub(dlg)
                      dlg.Controls.Find("inpBetreff", True)(0).Text = "Eigentümerversammlung"
                      dlg.Controls.Find("inpOrt", True)(0).Text = "Wien"
                      Klicken(dlg, "cmdTerminSpeichern")
                  End Sub)
        End Using
        Dim zeile = mand.abfrageAusführen("SELECT * FROM Termine").Rows(0)
        Assert.Equal(1, CInt(zeile("TeNr")))
        Assert.Equal("Eigentümerversammlung", zeile("TeName"))
        Assert.Equal("Wien", zeile("TeOrt"))
        Assert.Equal(montag, CDate(zeile("TeBeginnDatum")))
        Assert.Equal("08:30", Format(zeile("TeBeginnUhrzeit"), "HH:mm"))
        Assert.Equal("09:30", Format(zeile("TeEndeUhrzeit"), "HH:mm"))
    End Sub

    <Fact>
    Public Sub Bearbeiten_SchreibtInDenselbenSatz()
        Termin(4, "Begehung", montag, 1001)
        Using frm = Öffnen()
            TerminAnklicken(frm)
            Modal(Sub() Knopf(frm, "tsEdit").PerformClick(),
                  Sub(dlg)
                      dlg.Controls.Find("inpBetreff", True)(0).Text = "Begehung Keller"
                      CType(dlg.Controls.Find("chkErledigt", True)(0), CheckBox).Checked = True
                      Klicken(dlg, "cmdTerminSpeichern")
                  End Sub)
        End Using
        Dim termine = mand.abfrageAusführen("SELECT * FROM Termine")
        Assert.Equal(1, termine.Rows.Count)
        Assert.Equal("Begehung Keller", termine.Rows(0)("TeName"))
        Assert.True(CBool(termine.Rows(0)("TeErledigt")))
        Assert.Equal("10:00", Format(termine.Rows(0)("TeBeginnUhrzeit"), "HH:mm"))
    End Sub

    ' The print names the user from the shared database and the kind of appointment.
    <Fact>
    Public Sub Drucken_GibtBenutzerUndArtAus()
        Termin(4, "Begehung", montag, 1001)
        Using frm = Öffnen()
            TerminAnklicken(frm)
            Knopf(frm, "tsPrint").PerformClick()
        End Using
        Dim druck = File.ReadAllText(Path.Combine(ordner, "Termin.txt"))
        Assert.Contains("Begehung;Wien;", druck)
        Assert.Contains(";Geschäftlich;1001 - Huber;", druck)
    End Sub

    ' A reminder a week before the start goes to Outlook as whole days, also across a month's end.
    ' The chosen week is headed by its calendar week (ISO, as in Austria).
    <Fact>
    Public Sub Einladung_ErinnertGanzeTageVorher()
        Termin(4, "Begehung", #12/1/2025#, 1001, "'2025-11-24 00:00:00'")
        Using frm = Öffnen()
            CType(frm.Controls.Find("MonthCalendar", True)(0), MonthCalendar).SetDate(#12/31/2025#)
            Assert.Equal("1 - Dezember/Januar 2025/2026", frm.Controls.Find("lblKalenderWoche", True)(0).Text)
            CType(frm.Controls.Find("MonthCalendar", True)(0), MonthCalendar).SetDate(#12/3/2025#)
            Assert.Equal("49 - Dezember 2025", frm.Controls.Find("lblKalenderWoche", True)(0).Text)
            TerminAnklicken(frm)
            Knopf(frm, "tsSendMeetRequest").PerformClick()
        End Using
        Dim einladung = Application.OpenForms.OfType(Of Microsoft.Office.Interop.Outlook.Inspector).Last()
        Assert.Contains("Erinnerung: 10080 Minuten vorher", einladung.Controls(0).Text)
        einladung.Close()
    End Sub

    ' Today's reminders of this user and of everyone; printing them with the box ticked marks them done.
    <Fact>
    Public Sub Erinnerung_ZeigtHeutigeUndMarkiertSieErledigt()
        Dim heute = "'" & Now.ToString("yyyy-MM-dd 00:00:00") & "'"
        Termin(1, "Eigene", Now.Date.AddDays(3), 1001, heute)
        Termin(2, "Allgemeine", Now.Date.AddDays(3), 0, heute)
        Termin(3, "Fremde", Now.Date.AddDays(3), 1002, heute)
        Termin(4, "Erledigte", Now.Date.AddDays(3), 1001, heute, -1)
        Termin(5, "Morgige", Now.Date.AddDays(3), 1001, "'" & Now.AddDays(1).ToString("yyyy-MM-dd 00:00:00") & "'")
        Using host As New Form, tabForms As New TabControl, frm As New frmTerminErinnerung
            host.Controls.Add(tabForms)
            host.Show()
            frm.funktionen.FormÖffnen(Info, tabForms, frm, "Termin-Erinnerungen")
            Dim liste = CType(frm.Controls.Find("ListView", True)(0), ListView)
            Assert.Equal({"Eigene", "Allgemeine"}, liste.Items.Cast(Of ListViewItem).Select(Function(i) i.Text))
            liste.Items(1).Selected = True
            CType(frm.Controls.Find("chkAlsErledigtMarkieren", True)(0), CheckBox).Checked = True
            Klicken(frm, "DruckenStarten")
        End Using
        Assert.Equal({"2", "4"}, mand.abfrageAusführen("SELECT TeNr FROM Termine WHERE TeErledigt <> 0 ORDER BY TeNr").Rows.Cast(Of DataRow).Select(Function(r) CStr(r(0))))
        Assert.Contains("Allgemeine;Wien;", File.ReadAllText(Path.Combine(ordner, "Termin.txt")))
    End Sub

    ' A shared appointment whose user field is empty prints under "0 - Allgemein".
    <Fact>
    Public Sub Erinnerung_OhneBenutzer_WirdAlsAllgemeinGedruckt()
        Termin(2, "Allgemeine", Now.Date.AddDays(3), 0, "'" & Now.ToString("yyyy-MM-dd 00:00:00") & "'")
        mand.abfrageAusführen("UPDATE Termine SET TeBenutzer = NULL")
        Using host As New Form, tabForms As New TabControl, frm As New frmTerminErinnerung
            host.Controls.Add(tabForms)
            host.Show()
            frm.funktionen.FormÖffnen(Info, tabForms, frm, "Termin-Erinnerungen")
            CType(frm.Controls.Find("ListView", True)(0), ListView).Items(0).Selected = True
            ' An error message would be the only modal window: it is closed, so the run goes on to the asserts.
            Modal(Sub() Klicken(frm, "DruckenStarten"), Sub(meldung) meldung.Close())
        End Using
        Assert.Contains("Allgemeine;Wien;", File.ReadAllText(Path.Combine(ordner, "Termin.txt")))
        Assert.Contains(";Geschäftlich;0 - Allgemein;", File.ReadAllText(Path.Combine(ordner, "Termin.txt")))
    End Sub

    ' From a master form: the record's label is the subject; True asks to open the appointment manager.
    <Fact>
    Public Sub VonExtern_LegtDenTerminZumDatensatzAn()
        Dim öffnen As Boolean
        Modal(Sub() öffnen = TerminVerwalter.TerminVonExternErstellen("12-3-1 / Huber", Info, False, "", 7),
              Sub(dlg)
                  CType(dlg.Controls.Find("chkTerminVerwLaden", True)(0), CheckBox).Checked = True
                  Klicken(dlg, "cmdTerminSpeichern")
              End Sub)
        Assert.True(öffnen)
        Dim zeile = mand.abfrageAusführen("SELECT * FROM Termine").Rows(0)
        Assert.Equal("12-3-1 / Huber", zeile("TeName"))
        Assert.Equal(Now.Date.AddHours(Now.Hour + 1), CDate(zeile("TeBeginnDatum")).Add(CDate(zeile("TeBeginnUhrzeit")).TimeOfDay))
    End Sub
End Class
