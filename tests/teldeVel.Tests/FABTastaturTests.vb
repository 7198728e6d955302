Imports teldeVel
Imports Xunit

Partial Public Class SteuerTests
    ' The period of the confirmation takes typed dates.
    <Fact>
    Public Sub Finanzamtsbestätigung_ZeitraumGetippt()
        Using frm As New frmFAB
            Öffnen(frm, "Finanzamtsbestätigung")
            Eintippen(frm, "inpDatumAb=01.02.2026", "inpDatumBis=28.02.2026")
            Assert.Equal({"01.02.2026", "28.02.2026"}, {"inpDatumAb", "inpDatumBis"}.Select(Function(n) frm.Controls.Find(n, True)(0).Text))
        End Using
    End Sub
End Class
