Imports Xunit

Partial Public Class HeStammTests
    ' "Speichern" writes what was typed into owner 1/2 (share as a fraction, UID) while the record stays shown.
    <Fact>
    Public Sub Speichern_SchreibtDenAngezeigtenEigentümer()
        Using frm = Öffnen()
            Feld(frm, "SelHeNr").Text = "2"
            ' Moving focus off the selector lets its leave handling load owner 2, so the share and
            ' UID typed next belong to that owner.
            Feld(frm, "SelHeNr").Focus()
            Feld(frm, "inpHeAnteileBruchZähler").Focus()
            Feld(frm, "inpHeAnteileBruchZähler").Text = "1"
            Feld(frm, "inpHeAnteileBruchNenner").Focus()
            Feld(frm, "inpHeAnteileBruchNenner").Text = "2"
            Feld(frm, "inpHeUID").Focus()
            Feld(frm, "inpHeUID").Text = "ATU12345678"
            ' Focus leaves the UID field before saving so its text is taken in; the stored share
            ' is derived from the fraction, 1/2 giving 50.
            Feld(frm, "inpHeSteuerNr").Focus()
            frm.tscmdSpeichern.PerformClick()
            Assert.Equal("1|2|50|ATU12345678", Zeile("SELECT HeAnteileBruchZähler, HeAnteileBruchNenner, HeAnteile, HeUID FROM HauseigentümerDaten WHERE HeHeNr = 2"))
        End Using
    End Sub
End Class
