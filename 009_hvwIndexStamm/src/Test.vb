''' <summary>
''' Clicking TestIndex fills an hvwZwInfo with two fixed database paths, a month status, year and
''' MandantNummer, hands it to an hvwIndexStamm through init, then shows that form.
''' </summary>
Public Class Test

    Private Sub TestIndex_Click(sender As Object, e As EventArgs) Handles TestIndex.Click

        Dim ZwInfo As New hvwZwInfo.hvwZwInfo
        ZwInfo.HvDbPfadMand = "c:\Programme\HVW\hvwdat\HV01.mdb"
        ZwInfo.HvDbPfadAllg = "c:\Programme\HVW\hvwdat\HV00.mdb"
        ZwInfo.Monatsstatus = CDate("10.2010")
        ZwInfo.Buchungsjahr = 2010
        ZwInfo.MandantNummer = 1

        Dim hvw As New hvwIndexStamm

        hvw.init(ZwInfo)

        hvw.Show()

    End Sub

End Class
