Imports prileVex
Imports Xunit

Partial Public Class DirektbuchenTests
    ' Booking year and journal numbers take typed numbers.
    <Fact>
    Public Sub Buchungsjournal_JahrUndJournaleGetippt()
        Dim frm = Öffnen(Of frmBuJournalDruck)("Buchungsjournale drucken")
        For Each eingabe In {"inpBuJahr=2023", "inpVonJournalNr=12", "inpBisJournalNr=345"}
            frm.Controls.Find(eingabe.Split("="c)(0), True)(0).Focus()
            Tippen(frm, eingabe.Split("="c)(1))
        Next
        Assert.Equal({"2023", "12", "345"}, {Text(frm, "inpBuJahr"), Text(frm, "inpVonJournalNr"), Text(frm, "inpBisJournalNr")})
    End Sub
End Class
