Imports prileVex
Imports Xunit

Partial Public Class DirektbuchenTests
    ' Booking year and journal numbers take typed numbers.
    <Fact>
    Public Sub Buchungsjournal_JahrUndJournaleGetippt()
        Dim frm = Öffnen(Of frmBuJournalDruck)("Buchungsjournale drucken")
        ' The three fields must keep the typed digits unchanged, including a three-digit journal
        ' number.
        Eintippen(frm, "inpBuJahr=2023", "inpVonJournalNr=12", "inpBisJournalNr=345")
        Assert.Equal({"2023", "12", "345"}, {Text(frm, "inpBuJahr"), Text(frm, "inpVonJournalNr"), Text(frm, "inpBisJournalNr")})
    End Sub
End Class
