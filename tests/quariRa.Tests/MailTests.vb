Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports hvwDBCon
Imports quariRa
Imports Xunit

' "E-Mail" in the print dialog of the account statements, as the statement form joins it: one PDF and one row of the print
' log a tenant, then frmSendMail. Huber and Maier get their statements by e-mail, Gruber has none. The mail server is the
' SMTP server on this machine that .ci/run and the README start (aiosmtpd on localhost:2525, storing into /tmp/hvwmail).
Public Class MailTests
    Implements IDisposable
    Private Const Postfach As String = "/tmp/hvwmail/new"
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
                                                           .HvDbPfadTemplate = Datenordner.Vorlagen(), .MandantNummer = 1, .UserNr = 1001, .NotifyService = New NotifyIcon}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly meldungen As New List(Of String)
    Private ReadOnly vorher As String()
    Private ReadOnly dlg As New hvwPrintDialog With {.intArt = 3, .MailVorlagenID = 5, .AuswertAbDatum = #1/1/2024#, .AuswertBisDatum = #3/31/2024#}
    ' What the user does in the send form once it is on screen, and the file he chooses in the file dialog.
    Private imVersand As Action(Of Form) = Sub(frm) Knopf(frm, "cmdSend").PerformClick()
    Private anhang As String
    Private ReadOnly beantwortet As New HashSet(Of Form)

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        vorher = If(Directory.Exists(Postfach), Directory.GetFiles(Postfach), {})
        For Each befehl In {"UPDATE AllgEinstellungen SET AllgEinstWert = '" & ordner & "' WHERE AllgEinstNr = 665",
                            "INSERT INTO AdressStamm (ADRNummer, ADRName, ADREmail) VALUES (1, 'Huber', 'huber@example.at')",
                            "INSERT INTO AdressStamm (ADRNummer, ADRName, ADREmail) VALUES (2, 'Maier', 'maier@example.at')",
                            "INSERT INTO AdressStamm (ADRNummer, ADRName) VALUES (3, 'Gruber')",
                            "UPDATE EmailErrorSettings SET MailAnzeigeName = 'Hausverwaltung', MailAnzeigeAdresse = 'hv@example.at', MailSMTPHost = 'localhost', MailSMTPPort = 2525, MailUserAccount = '', MailSSLenabled = 0"}
            mand.abfrageAusführen(befehl)
        Next
        Dim protokoll As New clsMailversandTabelle(Info)
        dlg.init(Info, Nothing)
        Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\Kontoauszug BN.lst"
        For Each bn In {New clsMailversandTabelle.BnObjekt With {.ObjNr = 1, .BeNr = 1, .BnNr = 1, .AdrNr = 1, .Name = "Huber", .MailVersand = True},
                        New clsMailversandTabelle.BnObjekt With {.ObjNr = 1, .BeNr = 2, .BnNr = 1, .AdrNr = 2, .Name = "Maier", .MailVersand = True},
                        New clsMailversandTabelle.BnObjekt With {.ObjNr = 1, .BeNr = 3, .BnNr = 1, .AdrNr = 3, .Name = "Gruber", .MailVersand = False}}
            Dim auszug As New DataTable("Tabelle")
            auszug.Columns.Add("Name")
            auszug.Rows.Add(bn.Name)
            Info.ListLabel.SetDataBinding(auszug, "Tabelle")
            dlg.DirectPDF("Kontoauszug_" & bn.Name & ".pdf", False)
            protokoll.ProtokolliereDruck(bn, "Kontoauszug_" & bn.Name & ".pdf", bn.BeNr - 1, 1)
        Next
        dlg.dtDruckProtokoll = protokoll.GetMailversandTabelle()
        AddHandler Application.Idle, AddressOf Benutzer
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        RemoveHandler Application.Idle, AddressOf Benutzer
        dlg.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    Private Shared Function Knopf(frm As Form, name As String) As Button
        Return CType(frm.Controls.Find(name, True)(0), Button)
    End Function

    ' The user, once a form: "E-Mail" in the print dialog, then what the test has him do in the send form; message boxes are
    ' read and closed.
    Private Sub Benutzer(sender As Object, e As EventArgs)
        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso x.Visible AndAlso beantwortet.Add(x)).ToArray
            If f.GetType.Name = "MessageBoxForm" Then
                meldungen.Add(String.Join(" ", f.GetType.GetFields(Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Where(Function(fi) fi.FieldType Is GetType(String)).Select(Function(fi) fi.GetValue(f))))
                f.Close()
            ElseIf f Is dlg Then
                Knopf(f, "cmdMail").PerformClick()
            ElseIf TypeOf f Is frmSendMail Then
                imVersand(f)
            ElseIf f.GetType.Name = "DialogForm" Then
                hvwStandardForm.AlleControls(f).OfType(Of ComboBox).First(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown).Text = anhang
                hvwStandardForm.AlleControls(f).OfType(Of Button).First(Function(b) b.Text = "Open").PerformClick()
            End If
        Next
    End Sub

    ' The mails that reached the server during the test, as they were received.
    Private Function Mails(an As String) As String()
        Return Directory.GetFiles(Postfach).Except(vorher).Select(Function(d) File.ReadAllText(d)).Where(Function(m) m.Contains("X-RcptTo: " & an)).ToArray()
    End Function

    Private Function Protokoll() As String()
        Return mand.abfrageAusführen("SELECT EmProBnName, EmProMail, EmProDateiName, EmVersandStatus FROM EmailProtokoll ORDER BY EmProBeNr").Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
    End Function

    <Fact>
    Public Sub EMail_SendetJedemSeinenKontoauszugUndProtokolliert()
        dlg.ShowDialog()
        Assert.Equal({"Mails wurden erfolgreich versendet."}, meldungen.Select(Function(m) m.Trim))
        Dim huber = Mails("huber@example.at"), maier = Mails("maier@example.at")
        Assert.Single(huber)
        Assert.Single(maier)
        Assert.Contains("filename=Kontoauszug_Huber.pdf", huber(0))
        ' Without a body template the default text goes out as HTML with its line breaks.
        Assert.Contains("!<br /><br />Hiermit", huber(0))
        Assert.DoesNotContain("Kontoauszug_Maier.pdf", huber(0))
        Assert.Contains("filename=Kontoauszug_Maier.pdf", maier(0))
        Assert.Equal({"Huber|huber@example.at|Kontoauszug_Huber.pdf|SENT", "Maier|maier@example.at|Kontoauszug_Maier.pdf|SENT"}, Protokoll())
    End Sub

    ' "Dokument anhängen" with a file chosen in the dialog (a path of this machine) attaches it to every mail.
    <Fact>
    Public Sub DokumentAnhaengen_GehtMitJederMail()
        anhang = Path.Combine(ordner, "anhang.txt")
        File.WriteAllText(anhang, "Hausordnung")
        imVersand = Sub(frm)
                        Knopf(frm, "cmdAddMailAttachments").PerformClick()
                        Knopf(frm, "cmdSend").PerformClick()
                    End Sub
        dlg.ShowDialog()
        Assert.Equal({"Mails wurden erfolgreich versendet."}, meldungen.Select(Function(m) m.Trim))
        For Each an In {"huber@example.at", "maier@example.at"}
            Assert.Contains("filename=anhang.txt", Assert.Single(Mails(an)))
        Next
    End Sub

    ' With the server not answering, each mail is logged as pending and the user told that not all were sent.
    <Fact>
    Public Sub EMail_OhneServer_MeldetUndProtokolliertDieNichtVersendeten()
        mand.abfrageAusführen("UPDATE EmailErrorSettings SET MailSMTPPort = 2526")
        dlg.ShowDialog()
        Assert.Contains(meldungen, Function(m) m.StartsWith("Nicht alle Mails konnten versendet werden!"))
        Assert.Equal({"Huber|huber@example.at|Kontoauszug_Huber.pdf|PENDING", "Maier|maier@example.at|Kontoauszug_Maier.pdf|PENDING"}, Protokoll())
    End Sub

    ' A recipient that the server refuses with a code that is not retried (here: an address with an umlaut, 500) counts as
    ' not sent.
    <Fact>
    Public Sub EMail_EmpfaengerAbgelehnt_ProtokolliertNichtVersendet()
        dlg.dtDruckProtokoll.Select("EMail = 'maier@example.at'")(0)("EMail") = "mäier@example.at"
        dlg.ShowDialog()
        Assert.Contains(meldungen, Function(m) m.StartsWith("Nicht alle Mails konnten versendet werden!"))
        Assert.Equal({"Huber|huber@example.at|Kontoauszug_Huber.pdf|SENT", "Maier|mäier@example.at|Kontoauszug_Maier.pdf|PENDING"}, Protokoll())
    End Sub

    ' Without mail settings nothing is sent and no message follows: a balloon asks for them.
    <Fact>
    Public Sub EMail_OhneEinstellungen_FragtNachDenEinstellungen()
        mand.abfrageAusführen("DELETE FROM EmailErrorSettings")
        Dim hinweis As String = Nothing
        imVersand = Sub(frm)
                        Knopf(frm, "cmdSend").PerformClick()
                        hinweis = Application.OpenForms.Cast(Of Form).Where(Function(x) x.GetType.Name = "BalloonWindow").Select(Function(x) x.Text).LastOrDefault()
                        Knopf(frm, "cmdSchliessen").PerformClick()
                    End Sub
        dlg.ShowDialog()
        Assert.StartsWith("Es wurden keine E-Mail-Kontodaten eingetragen.", hinweis)
        Assert.Empty(meldungen)
        Assert.Empty(Protokoll())
    End Sub
End Class
