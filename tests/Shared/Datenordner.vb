Imports System.IO
Imports System.Runtime.CompilerServices

' Test helper for every part's tests: makes a data folder as start.sh does (hv00.mdb, hv01.mdb and hvwdok.mdb,
' each made by plain sqlite3 from the schema in 047_HVWin10/src/Datenbank).
Public Module Datenordner
    Public Function Anlegen(<CallerFilePath> Optional hier As String = "") As String
        Dim schema = Path.Combine(Path.GetDirectoryName(hier), "..", "..", "047_HVWin10", "src", "Datenbank")
        Dim ordner = Path.Combine(Path.GetTempPath(), "hvwdaten-" & Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(ordner)
        For Each datei In {"hv00:hv00", "hv01:hvMandant", "hvwdok:hvwdok"}
            Dim teil = datei.Split(":"c)
            Using sqlite = Process.Start(New ProcessStartInfo("sqlite3", """" & Path.Combine(ordner, teil(0) & ".mdb") & """ "".read '" & Path.Combine(schema, teil(1) & ".sql") & "'""") With {.UseShellExecute = False})
                sqlite.WaitForExit()
            End Using
        Next
        Return ordner
    End Function

    ' The print templates that ship with the program (Info.HvDbPfadTemplate; the .lst files lie in its Templates folder).
    Public Function Vorlagen(<CallerFilePath> Optional hier As String = "") As String
        Return Path.GetFullPath(Path.Combine(Path.GetDirectoryName(hier), "..", "..", "047_HVWin10", "src", "Vorlagen"))
    End Function
End Module
