Imports System.IO
Imports System.Reflection
Imports hvwDBCon
Imports ixteRix
Imports Xunit

' The document import is a program of its own; its start (frmDokImport_Load) checks the licence, which refuses here.
' The test begins behind that check: the form's fields as the start fills them, then the copy that OK runs.
Public Class DokImportTests
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadDoc = ordner & "\hvwdok.mdb", .MandantNummer = 1}
    Private ReadOnly dok As New hvwDBConNET With {.pfad = Info.HvDbPfadDoc}

    Private Shared Function Feld(frm As frmDokImport, name As String) As FieldInfo
        Return GetType(frmDokImport).GetField(name, BindingFlags.NonPublic Or BindingFlags.Instance)
    End Function

    ' A file named on the command line is copied into the chosen folder, recorded in Dateiinfo with the address
    ' and linked to each keyword chosen.
    <Fact>
    Public Sub Kopieren_ErfasstDateiMitSchluesselwort()
        dok.abfrageAusführen("INSERT INTO Keyword (KeywordID, Keyword) VALUES (4, 'Mietvertrag')")
        Dim quelle = ordner & "\Vertrag.pdf"
        File.WriteAllText(quelle, "PDF")
        Dim ziel = ordner & "\Dok\1\12"
        Directory.CreateDirectory(ziel)
        Using frm As New frmDokImport
            frm.ZwInfo = Info
            For Each con In {"DocumentConnection", "KeyToDokCon"}
                CType(Feld(frm, con).GetValue(frm), hvwDBConNET).pfad = Info.HvDbPfadDoc
            Next
            Feld(frm, "DokData").SetValue(frm, CType(Feld(frm, "DocumentConnection").GetValue(frm), hvwDBConNET).abfrageAusführen("SELECT * FROM Dateiinfo ORDER BY Dateinummer"))
            Feld(frm, "KeyToDokData").SetValue(frm, CType(Feld(frm, "KeyToDokCon").GetValue(frm), hvwDBConNET).abfrageAusführen("SELECT * FROM KeywordZwischentabelle ORDER BY Dateinummer, KeywordID"))
            Feld(frm, "dictFileFolder").SetValue(frm, New Dictionary(Of String, frmDokImport.ImportTyp) From {{quelle, frmDokImport.ImportTyp.File}})
            CType(Feld(frm, "dictAddedKws").GetValue(frm), Dictionary(Of Integer, String)).Add(4, "Mietvertrag")
            Feld(frm, "curAdrNr").SetValue(frm, 77)

            Dim ok = GetType(frmDokImport).GetMethod("KopiereDateienOrdner", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(frm, {ziel})

            Assert.True(CBool(ok))
        End Using
        Assert.Equal("PDF", File.ReadAllText(ziel & "\Vertrag.pdf"))
        Dim zeilen = dok.abfrageAusführen("SELECT Dateinummer, Dateipfad, DateiName, DateiAdrNr FROM Dateiinfo").Rows
        Assert.Equal(1, zeilen.Count)
        Assert.Equal({ziel & "\", "Vertrag.pdf", "77"}, {CStr(zeilen(0)("Dateipfad")), CStr(zeilen(0)("DateiName")), CStr(zeilen(0)("DateiAdrNr"))})
        Dim link = dok.abfrageAusführen("SELECT Dateinummer, KeywordID FROM KeywordZwischentabelle").Rows
        Assert.Equal({CInt(zeilen(0)("Dateinummer")), 4}, {CInt(link(0)(0)), CInt(link(0)(1))})
    End Sub
End Class
