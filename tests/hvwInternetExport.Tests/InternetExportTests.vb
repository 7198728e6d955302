Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Threading
Imports hvwDBCon
Imports hvwInternetExport
Imports Xunit

' Export ins Internet, wie das Hauptfenster es öffnet: Huber (Adresse 10) ist Eigentümerin von Objekt 1, Maier (11)
' Mieter von Einheit 1 darin. Das Internetportal ist hier ein MariaDB-Server (Datenbank hvwportal, Benutzer hv) hinter
' seinem ODBC-Treiber und ein FTP-Server (pyftpdlib, Port 2121, Benutzer hv) auf diesem Rechner, wie .ci/run und das
' README sie starten; beide werden über die Einstellungen (InternetExportSettings) angesprochen.
Public Class InternetExportTests
    Implements IDisposable
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb",
        .HvDbPfadDoc = ordner & "\hvwdok.mdb", .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(),
        .MandantNummer = 1, .UserNr = 1001, .Buchungsjahr = 2024, .NotifyService = New NotifyIcon}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    Private ReadOnly host As New Form

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        Info.AllgError.autoMail = True
        ' Print previews are kept in a Druck folder inside the data folder.
        Info.ListLabel.Core.LlPreviewSetTempPath(Path.Combine(ordner, "Druck"))
        Dim reg As New RegReader.RegReader
        ' These values under the current user point the program at this data folder and at its Dok
        ' subfolder. The document written in the export test lies under Dok and is expected back
        ' on the FTP server under HVW with the same subpath.
        reg.RegWrite("HKCU\Software\VB and VBA Program Settings\hvwin10\HvDbDriveBuchstPfadName\HVWDATPath", ordner & "\", "REG_SZ")
        reg.RegWrite("HKCU\Software\VB and VBA Program Settings\hvwin10\HvDbDriveBuchstPfadName\HVWDokPath", ordner & "\Dok\", "REG_SZ")
        ' Owner 1 of object 1 is address 10, and tenant 1 of unit 1 is address 11. Each gets one
        ' booking (300 H and 550 S), which the export test expects in internet_buchungen.
        For Each befehl In {"INSERT INTO AdressStamm (ADRNummer, ADRName, ADRStrasse, ADRPLZ, ADROrt) VALUES (10, 'Huber Anna', 'Hauptstraße 1', 1010, 'Wien')",
                            "INSERT INTO AdressStamm (ADRNummer, ADRName, ADRStrasse, ADRPLZ, ADROrt) VALUES (11, 'Maier Karl', 'Hauptstraße 1', 1010, 'Wien')",
                            "INSERT INTO ObjDaten (ObjNummer, ObjAnschrift, ObjPlz, ObjOrt) VALUES (1, 'Hauptstraße 1', '1010', 'Wien')",
                            "INSERT INTO HauseigentümerDaten (HeObjNr, HeHeNr, AdrNr) VALUES (1, 1, 10)",
                            "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, AdrNr) VALUES (1, 1, 1, 11)",
                            "INSERT INTO HeBuchungen (HbObjNr, HbHeNr, HbDatum, HbBelegNr, HbNr, HbBetrag, HbSH, HbText1, HbSHVorzeichen) VALUES (1, 1, '2024-03-01 00:00:00', 5, 1, 300, 'H', 'Einzahlung', 1)",
                            "INSERT INTO BestandnehmerBuchungen (BbObjNr, BbBeNr, BbBnNr, BbDatum, BbBelegNr, BbNr, BbBetrag, BbSH, BbText1, BbSHVorzeichen, BbHerkunft) VALUES (1, 1, 1, '2024-03-05 00:00:00', 7, 1, 550, 'S', 'Miete März', -1, 0)"}
            mand.abfrageAusführen(befehl)
        Next
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
    End Sub

    Private Function Öffnen() As frmExportMain
        Dim frm As New frmExportMain
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "Export ins Internet")
        Return frm
    End Function

    Private Shared Function Feld(Of T As Control)(frm As Control, name As String) As T
        Return CType(frm.Controls.Find(name, True)(0), T)
    End Function

    Private Function Fehler() As String
        ' Returns "" when there is no error report. Otherwise it joins every report row as
        ' "Programm: Fehler" with " | ", so a failing Assert.Equal("", Fehler()) shows the errors.
        Return If(Info.AllgError.ErrorReport Is Nothing, "", String.Join(" | ", Info.AllgError.ErrorReport.Rows.Cast(Of DataRow).Select(Function(r) r("Programm") & ": " & r("Fehler"))))
    End Function

    ' So stehen die Passwörter der Einstellungen in der Datenbank: je Zeichen der dreifache Zeichencode in vier Ziffern.
    Private Shared Function Verschlüsselt(text As String) As String
        ' Example: "ab" gives 97*3 = 291 and 98*3 = 294, hence "02910294". A code above 3333
        ' yields five digits.
        Return String.Concat(text.Select(Function(c) (AscW(c) * 3).ToString("0000")))
    End Function

    ' Wählt die Adressen aus und fügt sie als Internet-Benutzer hinzu: Benutzer aus Lizenz, Mandant und Adresse, ein
    ' Passwort aus acht Buchstaben und Ziffern.
    Private Sub BenutzerHinzufügen(frm As frmExportMain)
        Dim adressen = Feld(Of DataGridView)(frm, "grdAdressAuswahl")
        ' Cell 0 holds the address number and cell 2 the account label. The owner (HE) and the
        ' tenant (BN) must both be offered, in this order.
        Assert.Equal({"10;HE 00001 / 0001; ", "11;BN 00001 / 0001 / 01; "}, adressen.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells(0).Value & ";" & r.Cells(2).Value))
        For Each zeile As DataGridViewRow In adressen.Rows
            ' Every row is selected before the click, so both addresses are added.
            zeile.Selected = True
        Next
        Feld(Of Button)(frm, "cmdHinzufügen").PerformClick()
    End Sub

    <Fact>
    Public Sub Hinzufuegen_LegtInternetBenutzerAn()
        BenutzerHinzufügen(Öffnen())
        Assert.Equal("", Fehler())
        Dim benutzer = mand.abfrageAusführen("SELECT * FROM Internet_Users ORDER BY IUAdressNr").Rows.Cast(Of DataRow).ToArray()
        Assert.Equal({"0000010010;Huber Anna", "0000010011;Maier Karl"}, benutzer.Select(Function(r) r("IUAdressNr") & ";" & r("IUName")))
        ' The local table keeps the password readable, and the export test hashes this value to
        ' check the portal's copy.
        Assert.All(benutzer, Sub(r) Assert.Matches("^[A-Za-z0-9]{8}$", r("IUPasswort").ToString))
    End Sub

    ' Der Export überträgt Benutzer (Passwort als MD5), ihre Einheiten und Buchungen in die Datenbank des Portals, lädt die
    ' Dokumente der Einheiten auf den FTP-Server und druckt die Zugangsdaten der neuen Benutzer.
    <Fact>
    Public Sub Export_UebertraegtBenutzerBuchungenUndDokumente()
        ' The SQL and FTP passwords are written through Verschlüsselt, and they must match the
        ' mariadb call in Abfrage and the WebClient credentials below.
        Call New hvwDBConNET With {.pfad = Info.HvDbPfadAllg}.abfrageAusführen("UPDATE InternetExportSettings SET IESQLProvider = 'MariaDB Unicode', IESQLHost = 'localhost', IESQLPort = 3306, IESQLUser = 'hv', IESQLPasswort = '" & Verschlüsselt("sqlgeheim") & "', IESQLDatabase = 'hvwportal', IEHost = 'localhost:2121', IEUser = 'hv', IEPasswort = '" & Verschlüsselt("ftpgeheim") & "', IEWebpage = 'portal.example'")
        Dim dok = Directory.CreateDirectory(Path.Combine(ordner, "Dok", "1", "1", "HE", "1"))
        ' A GUID in the content means the download can only match the file written by this run.
        Dim inhalt = "PDF " & Guid.NewGuid().ToString()
        File.WriteAllText(Path.Combine(dok.FullName, "Abrechnung.pdf"), inhalt)

        Dim frm = Öffnen()
        BenutzerHinzufügen(frm)
        Dim meldungen As New List(Of String)
        ' This runs while the export's modal windows pump messages. Any visible print dialog is
        ' printed, and any message box is recorded by caption and closed, so the run cannot stall
        ' and the test can assert that none appeared.
        Dim klick As EventHandler = Sub()
                                        ' ToArray takes a copy first, because closing a form
                                        ' changes Application.OpenForms during the loop.
                                        For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible).ToArray()
                                            If TypeOf f Is quariRa.hvwPrintDialog Then Feld(Of Button)(f, "cmdDrucken").PerformClick()
                                            If f.GetType().Name.Contains("MessageBox") Then meldungen.Add(f.Text) : f.Close()
                                        Next
                                    End Sub
        AddHandler Application.Idle, klick
        Feld(Of Button)(frm, "cmdStarten").PerformClick()
        ' Removed once the click returns, so the handler stays out of later code.
        RemoveHandler Application.Idle, klick
        Assert.Empty(meldungen)
        Assert.Equal("", Fehler())
        Assert.Equal("Verarbeitung beendet.", Feld(Of Label)(frm, "lblProgress").Text)

        Dim passwort = mand.abfrageAusführen("SELECT IUPasswort FROM Internet_Users WHERE IUAdressNr = '0000010010'").Rows(0)(0).ToString
        Using md5 = System.Security.Cryptography.MD5.Create()
            ' The portal side holds the lowercase hex of the MD5 of the password's ASCII bytes.
            Dim hash = String.Concat(md5.ComputeHash(System.Text.Encoding.ASCII.GetBytes(passwort)).Select(Function(b) b.ToString("x2")))
            Assert.Equal({hash}, Abfrage("SELECT pwd FROM internet_users WHERE username = '0000010010'"))
        End Using
        ' Owner rows carry HE as the unit and the plain object address. Tenant rows carry unit 1
        ' and add the unit to the address.
        Assert.Equal({"0000010010|1|HE|1|Hauptstraße 1, 1010 Wien", "0000010011|1|1|1|Hauptstraße 1, Bestandseinh. 1, 1010 Wien"},
                     Abfrage("SELECT CONCAT_WS('|', username, o, be, bn, anschrift) FROM internet_userbestandseinheiten ORDER BY username"))
        ' BbBeNr holds "HE", so it sorts as text and "1" comes before "HE". MariaDB prints the
        ' amounts with four decimals.
        Assert.Equal({"1|1|1|550.0000|S|Miete März", "1|HE|1|300.0000|H|Einzahlung"}, Abfrage("SELECT CONCAT_WS('|', BbObjNr, BbBeNr, BbBnNr, BbBetrag, BbSH, BbText1) FROM internet_buchungen ORDER BY BbBeNr"))
        Using ftp As New WebClient With {.Credentials = New NetworkCredential("hv", "ftpgeheim")}
            Assert.Equal(inhalt, ftp.DownloadString("ftp://localhost:2121/HVW/1/1/HE/1/Abrechnung.pdf"))
        End Using
        ' The print data holds one row per new user; it is sorted here so that row order does not
        ' matter.
        Assert.Equal({"0000010010", "0000010011"}, CType(Info.ListLabel.DataSource, DataTable).Rows.Cast(Of DataRow).Select(Function(r) CStr(r("User"))).OrderBy(Function(u) u))
    End Sub

    Private Shared Function Abfrage(sql As String) As String()
        ' -N drops the column header and -B gives plain batch output, so each result row is one
        ' line. The SQL is wrapped in double quotes and must not contain any.
        Using p = Process.Start(New ProcessStartInfo("mariadb", "-u hv -psqlgeheim -N -B hvwportal -e """ & sql & """") With {.UseShellExecute = False, .RedirectStandardOutput = True})
            ' The output is read to the end before WaitForExit, so a full pipe cannot block the
            ' child process.
            Dim ausgabe = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            ' Splitting on LF with empty entries removed gives one string per row, and an empty
            ' array when there are no rows.
            Return ausgabe.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries)
        End Using
    End Function
End Class
