Imports System.Globalization
Imports System.IO
Imports System.Runtime.CompilerServices
Imports System.Security.Cryptography
Imports System.Threading

' Test helper for every part's tests: makes a data folder as start.sh does (hv00.mdb, hv01.mdb and hvwdok.mdb,
' each made by plain sqlite3 from the schema in 047_HVWin10/src/Datenbank, at update version 51, and TEMP), and brings it
' to the newest version as the program's start does (lanvoVan's frmUpdate). The updated folder is made once per
' schema and build and kept in the temp folder; each call gets a copy of it.
Public Module Datenordner
    Public Function Anlegen(Optional stand51 As Boolean = False, <CallerFilePath> Optional hier As String = "") As String
        Dim schema = Path.Combine(Path.GetDirectoryName(hier), "..", "..", "047_HVWin10", "src", "Datenbank")
        Dim ordner = Path.Combine(Path.GetTempPath(), "hvwdaten-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(Path.Combine(ordner, "TEMP"))
        Dim dateien = {"hv00:hv00", "hv01:hvMandant", "hvwdok:hvwdok"}.Select(Function(d) d.Split(":"c))
        If stand51 Then
            ' The new client database books in the current year: hvBuchungsjahr.sql with the year and month put in.
            Dim buchungsjahr = Path.Combine(ordner, "hvBuchungsjahr.sql")
            File.WriteAllText(buchungsjahr, File.ReadAllText(Path.Combine(schema, "hvBuchungsjahr.sql")).Replace("@Jahr", Now.Year).Replace("@Monat", Now.ToString("MM")))
            For Each teil In dateien.Select(Function(d) {d(0), Path.Combine(schema, d(1) & ".sql")}).Append({"hv01", buchungsjahr})
                Using sqlite = Process.Start(New ProcessStartInfo("sqlite3", """" & Path.Combine(ordner, teil(0) & ".mdb") & """ "".read '" & teil(1) & "'""") With {.UseShellExecute = False})
                    sqlite.WaitForExit()
                End Using
            Next
            File.Delete(buchungsjahr)
            Return ordner
        End If
        Dim kennung = Now.ToString("yyyyMM") & String.Concat(MD5.Create().ComputeHash(dateien.Select(Function(teil) teil(1)).Append("hvBuchungsjahr").SelectMany(Function(name) File.ReadAllBytes(Path.Combine(schema, name & ".sql"))).Concat(
            {GetType(lanvoVan.frmUpdate), GetType(JetOleDb.OleDbConnection), GetType(hvwDBCon.hvwDBConNET)}.SelectMany(Function(t) t.Assembly.ManifestModule.ModuleVersionId.ToByteArray())).ToArray()).Select(Function(b) b.ToString("x2")))
        Dim stand = Path.Combine(Path.GetTempPath(), "hvwdaten-stand-" & kennung)
        If Not Directory.Exists(stand) Then
            Dim neu = Anlegen(True, hier)
            Aktualisieren(neu)
            Try
                Directory.Move(neu, stand)
            Catch ex As IOException
                Directory.Delete(neu, True)
            End Try
        End If
        For Each datei In Directory.GetFiles(stand)
            File.Copy(datei, Path.Combine(ordner, Path.GetFileName(datei)))
        Next
        Return ordner
    End Function

    ' Runs the updates as the program's start does, answering their dialogs as a user would: Yes to each question,
    ' the preset salutations, and the report closed.
    Private Sub Aktualisieren(ordner As String)
        Dim Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
            .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = ordner, .MandantNummer = 1, .UserNr = 1001, .Buchungsjahr = 2024}
        Dim kultur = Thread.CurrentThread.CurrentCulture
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        Dim beantwortet As New HashSet(Of Form)
        Using uhr As New System.Windows.Forms.Timer With {.Interval = 50}, frm As New lanvoVan.frmUpdate(Info)
            AddHandler uhr.Tick, Sub()
                                     For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Modal AndAlso Not beantwortet.Contains(x)).ToList()
                                         beantwortet.Add(f)
                                         If TypeOf f Is lanvoVan.frmReport Then
                                             f.BeginInvoke(Sub() f.Close())
                                         ElseIf TypeOf f Is lanvoVan.frmAnredenZuordnung Then
                                             f.BeginInvoke(Sub() CType(f.Controls.Find("btnSave", True)(0), Button).PerformClick())
                                         Else
                                             f.BeginInvoke(Sub() f.DialogResult = DialogResult.Yes)
                                         End If
                                     Next
                                 End Sub
            uhr.Start()
            frm.init(Info)
            frm.checkUpdate()
            frm.Show()
            CType(frm.Controls.Find("cmdStart", True)(0), Button).PerformClick()
        End Using
        Thread.CurrentThread.CurrentCulture = kultur
    End Sub

    ' The print templates that ship with the program (Info.HvDbPfadTemplate; the .lst files lie in its Templates folder).
    Public Function Vorlagen(<CallerFilePath> Optional hier As String = "") As String
        Return Path.GetFullPath(Path.Combine(Path.GetDirectoryName(hier), "..", "..", "047_HVWin10", "src", "Vorlagen"))
    End Function
End Module
