Imports norsaRia
Imports Xunit

Partial Public Class NorsaRiaTests
    ' Zwei neue Artikel hintereinander bekommen je einen eigenen Code und werden beide gespeichert.
    <Fact>
    Public Sub Artikelstamm_ZweiNeueArtikel()
        Using frm = Öffnen(New frmArtikelstamm)
            frm.tscmdNeu.PerformClick()
            frm.tscmdNeu.PerformClick()
            frm.tscmdSpeichern.PerformClick()
        End Using
        Assert.Equal({"NEU1", "NEU2", "W1"}, Zeilen("SELECT ArKey FROM ArDaten ORDER BY ArKey"))
    End Sub
End Class
