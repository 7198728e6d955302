Imports System.Globalization
Imports System.Threading
Imports hvwDBCon
Imports Xunit

' Optionen → Einstellungen (frmSettings), in einen Tab geöffnet wie das Hauptfenster es tut, auf einem Datenordner aus dem
' Schema: das E-Mail-Konto des Mandanten und die Internet/Export-Einstellungen, getippt und mit Speichern abgelegt, so wie
' frmSendMail und frmExportMain sie lesen (Passwörter über funktionen.Decrypter).
Public Class EinstellungenTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb",
                                                           .HvDbPfadDoc = ordner & "\hvwdok.mdb", .MandantNummer = 1, .UserNr = 1001}
    Private ReadOnly host As New Form
    Private ReadOnly funktionen As New quariRa.quariRa

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
    End Sub

    Private Function Öffnen() As HVWin10.frmSettings
        Dim frm As New HVWin10.frmSettings
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "Einstellungen")
        Return frm
    End Function

    Private Shared Function Felder(frm As Form, ParamArray namen() As String) As String()
        Return namen.Select(Function(n) frm.Controls.Find(n, True)(0).Text).ToArray()
    End Function

    ' Tippt je "Feld=Text" über den Inhalt des Feldes und speichert mit der Maus: die Werkzeugleiste meldet den Klick
    ' (ItemClicked, sie nimmt den Fokus), bevor der Knopf Click auslöst.
    Private Shared Sub Speichern(frm As HVWin10.frmSettings, ParamArray eingaben() As String)
        For Each eingabe In eingaben
            Dim feld = CType(frm.Controls.Find(eingabe.Split("="c)(0), True)(0), TextBox)
            feld.Focus()
            feld.SelectAll()
            Tippen(frm, eingabe.Split({"="c}, 2)(1))
        Next
        GetType(ToolStrip).GetMethod("OnItemClicked", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(frm.ToolBar, {New ToolStripItemClickedEventArgs(frm.tscmdSpeichern)})
        frm.tscmdSpeichern.PerformClick()
    End Sub

    Private Shared Function Zeile(pfad As String, tabelle As String) As DataRow
        Return New hvwDBConNET With {.pfad = pfad}.abfrageAusführen("SELECT * FROM " & tabelle).Rows(0)
    End Function

    ' Das Mailkonto zeigt die Werte des Updates; die getippten stehen nach Speichern in EmailErrorSettings, das Passwort so,
    ' wie Decrypter es zurückliest. Erneutes Speichern, ohne es zu tippen, lässt das gespeicherte Passwort stehen.
    <Fact>
    Public Sub Mailkonto_GetipptGespeichert_PasswortNurEinmalVerschlüsselt()
        Dim frm = Öffnen()
        Assert.Equal({"Anzeigename eingeben", "Absenderadresse eingeben", "25"}, Felder(frm, "inpMailAnzeigeName", "inpMailAnzeigeAdresse", "inpMailSMTPPort"))
        Speichern(frm, "inpMailAnzeigeName=Hausverwaltung", "inpMailAnzeigeAdresse=hv@example.at", "inpMailSMTPHost=localhost", "inpMailSMTPPort=2525", "pwdMailUserPwd=Geheim7")
        Dim mail = Zeile(Info.HvDbPfadMand, "EmailErrorSettings")
        Assert.Equal({"Hausverwaltung", "hv@example.at", "localhost", "2525", "Geheim7"},
                     {mail("MailAnzeigeName"), mail("MailAnzeigeAdresse"), mail("MailSMTPHost"), mail("MailSMTPPort").ToString, funktionen.Decrypter(mail("MailUserPwd"))})
        Speichern(Öffnen())
        Assert.Equal(mail("MailUserPwd"), Zeile(Info.HvDbPfadMand, "EmailErrorSettings")("MailUserPwd"))
    End Sub

    ' Die Internet/Export-Einstellungen der allgemeinen Datenbank: die Beispielwerte des Updates, dann FTP- und SQL-Server
    ' getippt und gespeichert.
    <Fact>
    Public Sub InternetExport_GetipptGespeichert()
        Dim frm = Öffnen()
        Assert.Equal({"Beispieladresse.at", "beispieluser", "3306"}, Felder(frm, "inpIEHost", "inpIEUser", "inpIESQLPort"))
        Speichern(frm, "inpIEHost=localhost:2121", "inpIEUser=hv", "pwdIEPasswort=ftpgeheim", "inpIESQLProvider=MariaDB Unicode", "inpIESQLHost=localhost",
                  "inpIESQLUser=hv", "pwdIESQLPasswort=sqlgeheim", "inpIESQLDatabase=hvwportal")
        Dim ie = Zeile(Info.HvDbPfadAllg, "InternetExportSettings")
        Assert.Equal({"localhost:2121", "hv", "ftpgeheim", "MariaDB Unicode", "localhost", "3306", "hv", "sqlgeheim", "hvwportal"},
                     {ie("IEHost"), ie("IEUser"), funktionen.Decrypter(ie("IEPasswort")), ie("IESQLProvider"), ie("IESQLHost"), ie("IESQLPort").ToString, ie("IESQLUser"),
                      funktionen.Decrypter(ie("IESQLPasswort")), ie("IESQLDatabase")})
    End Sub
End Class
