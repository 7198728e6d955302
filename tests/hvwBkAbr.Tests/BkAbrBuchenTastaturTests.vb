Imports hvwBkAbr
Imports Xunit

Partial Public Class BkAbrTests
    ' Buchungsjahr und Buchungsdatum nehmen getippte Werte an.
    <Fact>
    Public Sub ErgebnisseBuchen_JahrUndDatumGetippt()
        Using frm As New frmBkAbrBuchen
            Öffnen(frm)
            ' The assert reads both fields' Text back after Eintippen, so the typed year and date
            ' must stand unchanged.
            Eintippen(frm, "inpBuchJahr=2023", "inpBuchDatum=31.12.2023")
            Assert.Equal({"2023", "31.12.2023"}, {"inpBuchJahr", "inpBuchDatum"}.Select(Function(n) frm.Controls.Find(n, True)(0).Text))
        End Using
    End Sub
End Class
