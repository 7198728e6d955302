' Einstellungen des Mandanten (Tabelle AllgEinstellungen, die die Programmteile lesen): Nummer und Text, änderbar ist der Wert.
' Darüber das E-Mail-Konto des Mandanten (EmailErrorSettings, frmSendMail liest es) und die Internet/Export-Einstellungen
' (InternetExportSettings der allgemeinen Datenbank, frmExportMain liest sie), je die erste Zeile. Ein getipptes Passwort
' wird mit funktionen.Crypter abgelegt, wie die Leser es mit Decrypter lesen; ein leeres Passwortfeld lässt das gespeicherte.
Public Class frmSettings
    Inherits quariRa.hvwStandardForm

    Private ReadOnly EinstCon As New hvwDBCon.hvwDBConNET
    Private ReadOnly MailCon As New hvwDBCon.hvwDBConNET
    Private ReadOnly ExportCon As New hvwDBCon.hvwDBConNET
    Private MailData, ExportData As DataTable
    Private ReadOnly grdEinstellungen As New DataGridView With {.Name = "grdEinstellungen", .Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False}
    Private ReadOnly pnlKonten As New FlowLayoutPanel With {.Dock = DockStyle.Top, .AutoSize = True}

    Public Sub New()
        Controls.Add(grdEinstellungen)
        Controls.Add(pnlKonten)
        pnlKonten.BringToFront()
        grdEinstellungen.BringToFront()
    End Sub

    Private Sub frmSettings_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        EinstCon.pfad = Info.HvDbPfadMand
        grdEinstellungen.DataSource = EinstCon.abfrageAusführen("SELECT AllgEinstNr, AllgEinstText, AllgEinstWert FROM AllgEinstellungen ORDER BY AllgEinstNr")
        grdEinstellungen.Columns("AllgEinstNr").ReadOnly = True
        grdEinstellungen.Columns("AllgEinstText").ReadOnly = True
        MailCon.pfad = Info.HvDbPfadMand
        MailData = MailCon.abfrageAusführen("SELECT * FROM EmailErrorSettings")
        Gruppe("E-Mail-Konto", MailData, "MailAnzeigeName:Anzeigename", "MailAnzeigeAdresse:Absenderadresse", "MailSMTPHost:SMTP-Server",
               "MailSMTPPort:Port", "MailUserAccount:Benutzer", "MailUserPwd:Passwort", "MailSSLenabled:SSL")
        ExportCon.pfad = Info.HvDbPfadAllg
        ExportData = ExportCon.abfrageAusführen("SELECT * FROM InternetExportSettings")
        Gruppe("Internet/Export", ExportData, "IEHost:FTP-Server", "IEUser:FTP-Benutzer", "IEPasswort:FTP-Passwort", "IESQLProvider:SQL-Treiber (ODBC)",
               "IESQLHost:SQL-Server", "IESQLPort:SQL-Port", "IESQLUser:SQL-Benutzer", "IESQLPasswort:SQL-Passwort", "IESQLDatabase:SQL-Datenbank", "IEWebpage:Webseite")
    End Sub

    ' Je Spalte:Beschriftung ein Feld, an die Tabelle gebunden; ein Passwortfeld bleibt leer und ungebunden.
    Private Sub Gruppe(titel As String, daten As DataTable, ParamArray felder() As String)
        Dim grp As New GroupBox With {.Text = titel, .Size = New Size(340, 30 + 25 * felder.Length)}
        For i = 0 To felder.Length - 1
            Dim spalte = felder(i).Split(":"c)(0), text = felder(i).Split(":"c)(1)
            Dim ctl As Control
            If daten.Columns(spalte).DataType Is GetType(Boolean) Then
                ctl = New CheckBox With {.Name = "chk" & spalte}
                ctl.DataBindings.Add("Checked", daten, spalte, True, DataSourceUpdateMode.OnPropertyChanged, False)
            ElseIf text.EndsWith("Passwort") Then
                ctl = New TextBox With {.Name = "pwd" & spalte, .PasswordChar = "*"c, .Tag = daten}
            Else
                ctl = New TextBox With {.Name = "inp" & spalte}
                ctl.DataBindings.Add("Text", daten, spalte, True, DataSourceUpdateMode.OnPropertyChanged)
            End If
            ctl.SetBounds(130, 20 + 25 * i, 200, 20)
            grp.Controls.Add(New Label With {.Text = text, .Location = New Point(8, 23 + 25 * i), .AutoSize = True})
            grp.Controls.Add(ctl)
        Next
        pnlKonten.Controls.Add(grp)
    End Sub

    Public Overrides Sub tscmdSpeichern_Click(sender As Object, e As EventArgs)
        grdEinstellungen.EndEdit()
        For Each daten In {grdEinstellungen.DataSource, MailData, ExportData}
            BindingContext(daten).EndCurrentEdit()
        Next
        For Each pwd In AlleControls(Me).OfType(Of TextBox).Where(Function(t) t.Name.StartsWith("pwd") AndAlso t.Text <> "")
            CType(pwd.Tag, DataTable).Rows(0)(pwd.Name.Substring(3)) = funktionen.Crypter(pwd.Text)
        Next
        EinstCon.update()
        MailCon.update()
        ExportCon.update()
    End Sub

    Public Overrides Sub DatenbankenSchließen()
        EinstCon.schließen()
        MailCon.schließen()
        ExportCon.schließen()
    End Sub
End Class

' Das Hauptbild hält ein Feld dieses Typs; kein Programmteil liest Einstellungen der Auswahlhilfen, daher hat es keinen Inhalt.
Public Class frmSettingsAuswahlhilfen
    Inherits Form
End Class
