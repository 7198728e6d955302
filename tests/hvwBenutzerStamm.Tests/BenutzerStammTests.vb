Imports System.Globalization
Imports System.Threading
Imports hvwDBCon
Imports Xunit

' Der Benutzerstamm, geöffnet wie im Hauptfenster (New, FormÖffnen). Die Benutzertabellen mit dem ersten Benutzer 1001 und
' den Programmen jeder Gruppe legt lanvoVans Update 52 an (UserSettings Update 68, UserObjSperre Update 86).
Public Class BenutzerStammTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .UserNr = 1001, .MandantNummer = 1, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    Private ReadOnly allg As New hvwDBConNET With {.pfad = Info.HvDbPfadAllg}
    Private ReadOnly host As New Form

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    Private Function Öffnen() As Global.hvwBenutzerStamm.hvwBenutzerStamm
        Dim frm As New Global.hvwBenutzerStamm.hvwBenutzerStamm
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "Benutzerstamm")
        Return frm
    End Function

    Private Shared Function Feld(frm As Form, name As String) As Control
        Return frm.Controls.Find(name, True)(0)
    End Function

    ' Wie ein Benutzer: die Karteiseite wählen, ins Feld, tippen, mit Tab hinaus.
    Private Shared Sub Eingeben(frm As Form, name As String, text As String)
        Dim f = Feld(frm, name)
        Dim seite = f.Parent
        While Not TypeOf seite Is TabPage
            seite = seite.Parent
        End While
        CType(seite.Parent, TabControl).SelectedTab = seite
        f.Focus()
        f.Text = text
        frm.SelectNextControl(f, True, True, True, True)
    End Sub

    ' Beantwortet das modale Fenster, das der Vorgang öffnet (Eingabe: Text und OK; Meldung: schließen).
    Private Shared Sub Antworten(vorgang As Action, Optional eingabe As String = Nothing)
        Dim h As EventHandler = Sub()
                                    For Each f As Form In Application.OpenForms
                                        If f.Modal Then
                                            If eingabe Is Nothing Then f.Close() : Exit For
                                            f.Controls.Find("inpText", True)(0).Text = eingabe
                                            CType(f.Controls.Find("cmdOK", True)(0), Button).PerformClick()
                                            Exit For
                                        End If
                                    Next
                                End Sub
        AddHandler Application.Idle, h
        vorgang()
        RemoveHandler Application.Idle, h
    End Sub

    Private Function Werte(sql As String) As String()
        Return allg.abfrageAusführen(sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
    End Function

    <Fact>
    Public Sub NeuerBenutzer_MitStandardpasswortUndEinstellungen()
        Using frm = Öffnen()
            Antworten(Sub() frm.tscmdNeu.PerformClick(), "1002")
            Assert.Equal({"1002|0216|,1,"}, Werte("SELECT UserNr, UserPass, UserMandanten FROM UserDaten WHERE UserNr = 1002"))
            Assert.Equal({"1", "2", "3", "4", "6"}, Werte("SELECT UserEinstNr FROM UserSettings WHERE UserNr = 1002 ORDER BY UserEinstNr"))
        End Using
    End Sub

    ' Das Passwort wird verschlüsselt gespeichert (je Zeichen der dreifache Code des Großbuchstabens) und entschlüsselt gezeigt.
    <Fact>
    Public Sub Passwort_VerschluesseltGespeichertEntschluesseltGezeigt()
        Using frm = Öffnen()
            Eingeben(frm, "inpPasswort", "abc")
            Assert.Equal({"019501980201"}, Werte("SELECT UserPass FROM UserDaten WHERE UserNr = 1001"))
        End Using
        Using frm = Öffnen()
            Assert.Equal("ABC", Feld(frm, "inpPasswort").Text)
        End Using
    End Sub

    ' Die Mandantenliste wird ohne Leerzeichen und doppelte Einträge, in Kommas eingefasst, gespeichert.
    <Fact>
    Public Sub Mandantenliste_OhneDoppelteEintraege()
        Using frm = Öffnen()
            Eingeben(frm, "inpMandanten", "1, 2,1,,3")
            Assert.Equal({",1,2,3,"}, Werte("SELECT UserMandanten FROM UserDaten WHERE UserNr = 1001"))
            Assert.Equal("1,2,3", Feld(frm, "inpMandanten").Text)
        End Using
    End Sub

    ' Eine Berechtigungsstufe für die gefilterte Gruppe speichert die vom Vollzugriff abweichenden Rechte des Benutzers.
    <Fact>
    Public Sub Berechtigung_FuerGruppeGespeichert()
        Using frm = Öffnen()
            CType(Feld(frm, "radAdmin"), RadioButton).PerformClick()
            CType(Feld(frm, "optNurLesen"), RadioButton).Checked = True
            Dim gruppe = Werte("SELECT UserProgrammName FROM UserPermissions WHERE UserNr = 0 AND UserProgrammGruppe = 'admin' ORDER BY UserProgrammName")
            Assert.Contains("Firmenstamm", gruppe)
            Assert.Equal(gruppe.Select(Function(n) n & "|Nur Lesen"), Werte("SELECT UserProgrammName, UserBerechtigung FROM UserPermissions WHERE UserNr = 1001 ORDER BY UserProgrammName"))
        End Using
    End Sub

    ' Auch nach dem Anlegen eines Benutzers werden die geänderten Rechte (nun seine) gespeichert.
    <Fact>
    Public Sub Berechtigung_NachNeuemBenutzerGespeichert()
        Using frm = Öffnen()
            Antworten(Sub() frm.tscmdNeu.PerformClick(), "1002")
            CType(Feld(frm, "radAdmin"), RadioButton).PerformClick()
            CType(Feld(frm, "optNurLesen"), RadioButton).Checked = True
            Assert.Contains("Firmenstamm|Nur Lesen", Werte("SELECT UserProgrammName, UserBerechtigung FROM UserPermissions WHERE UserNr = 1002"))
        End Using
    End Sub

    ' Ein angehaktes Objekt wird für den Benutzer im aktuellen Mandanten gesperrt, ein abgehaktes wieder freigegeben.
    <Fact>
    Public Sub Objektsperre_SperrenUndFreigeben()
        Call New hvwDBConNET With {.pfad = Info.HvDbPfadMand}.abfrageAusführen("INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung) VALUES (12, 'Hauptstraße'), (14, 'Ring')")
        Using frm = Öffnen()
            Dim lst = CType(Feld(frm, "lstObjekte"), ListView)
            Antworten(Sub() lst.Items(1).Checked = True)
            Assert.Equal({"1001|1|14"}, Werte("SELECT * FROM UserObjSperre"))
            lst.Items(1).Checked = False
            Assert.Empty(Werte("SELECT * FROM UserObjSperre"))
        End Using
    End Sub

    ' Mit Lesezugriff sind die Felder gesperrt und das Passwort verdeckt.
    <Fact>
    Public Sub Lesezugriff_SperrtFelderUndVerdecktPasswort()
        Info.Zugriffsrecht.BenutzerStamm = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff
        Using frm = Öffnen()
            Assert.False(Feld(frm, "inpMandanten").Enabled)
            Assert.Equal("*"c, CType(Feld(frm, "inpPasswort"), TextBox).PasswordChar)
        End Using
    End Sub

    ' Der Stamm schließt sich, auch wenn Postleitzahl und Personalnummer des Benutzers leer sind.
    <Fact>
    Public Sub Schliessen_MitLeererPostleitzahl()
        Dim frm = Öffnen()
        frm.Close()
        Assert.True(frm.IsDisposed)
    End Sub
End Class
