Imports System.IO
Imports pelsaBex
Imports Xunit

Partial Public Class WertsicherungTests
    ' Briefdatum und ein 60 Zeichen langer Text der Dauerrechnung, mit der Tastatur getippt: der Text wird beim Verlassen
    ' als Einstellung 385 gespeichert, und der Brief druckt beide, wie getippt.
    <Fact>
    Public Sub Verstaendigung_GetipptesDatumUndDauerrechnungstext()
        Const text As String = "Gilt als Dauerrechnung laut UStG ab 01.2027 bis auf Widerruf"
        Verarbeiten(True)
        Dim verst = Öffnen(New frmVerständigung)
        Eintippen(verst, "inpAuswertDatum=30.11.2026", "inpTextDauerrech=" & text, "txtVon0=1")
        Assert.Equal({text}, Tabelle("SELECT AllgEinstWert FROM AllgEinstellungen WHERE AllgEinstNr = 385"))
        Drucken(verst, "DruckStarten")
        Dim druck = File.ReadAllLines(Path.Combine(ordner, "Druck", "Wertsicherung Verständigung.txt"))
        Assert.Contains("AuswertungsDatum=30.11.2026", druck)
        Assert.Contains("DauerverrechnungText=" & text, druck)
    End Sub
End Class
