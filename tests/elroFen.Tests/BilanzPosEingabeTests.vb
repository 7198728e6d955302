Imports elroFen
Imports Xunit

Partial Public Class ElroFenTests
    ' Two new positions, each named with the keyboard right after Neu and saved with Return, keep their names; the
    ' Passiva heading keeps its own.
    <Fact>
    Public Sub BilanzGuV_NeuePositionenBenennen()
        Beantworten("MessageBoxForm", "Yes")
        Using frm = Öffnen(Of frmBilanzPosStamm)()
            For Each position In {"F:Eigenkapital neu", "G:Sonstiges"}
                Beantworten("frmBilanzPosNeu", "cmdOK", "cmbBilPosAktPass=Passiva", "SelBilPosAbc=" & position.Split(":"c)(0))
                frm.tscmdNeu.PerformClick()
                Tippen(frm, position.Split(":"c)(1))
                Drücken(frm, Keys.Return)
            Next
        End Using
        Assert.Equal({"2|||||Passiva", "2|F||||Eigenkapital neu", "2|G||||Sonstiges"}, Zeilen("SELECT * FROM BilanzPos WHERE BilPosAktPass = 2 AND BilPosABC IN ('', 'F', 'G') ORDER BY BilPosABC"))
    End Sub
End Class
