''' <summary>
''' Three button handlers each fill a new context object with the same database paths, month status,
''' booking year, client number and help-file path. Each then passes it to one form through init and
''' shows that form. Every handler calls init before Show.
''' </summary>
Public Class Test

    Private Sub TestBa_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestBa.Click

        ' Each click creates its own context object, so the forms opened here never share one
        ' instance.
        Dim objZwInfo As hvwZwInfo.hvwZwInfo = New hvwZwInfo.hvwZwInfo
        objZwInfo.HvDbPfadMand = "C:\Programme\HVW\hvwdat\HV01.mdb"
        objZwInfo.HvDbPfadAllg = "C:\Programme\HVW\hvwdat\HV00.mdb"
        objZwInfo.Monatsstatus = "05.2011"
        objZwInfo.Buchungsjahr = 2011
        objZwInfo.MandantNummer = 1
        objZwInfo.HilfePfad = "C:\Programme\HVW\HVWPROG\HvwHelpfile.chm"

        Dim objBa As frmBaStamm = New frmBaStamm
        objBa.init(objZwInfo)
        ' Show opens the form modelessly, so the handler returns at once and every further click
        ' opens another window.
        objBa.Show()

    End Sub

    Private Sub TestBuTexte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestBuTexte.Click

        Dim objZwInfo As hvwZwInfo.hvwZwInfo = New hvwZwInfo.hvwZwInfo
        ' Windows paths ignore case, so the lower-case drive letter names the same files as
        ' TestBa's paths.
        objZwInfo.HvDbPfadMand = "c:\Programme\HVW\hvwdat\HV01.mdb"
        objZwInfo.HvDbPfadAllg = "c:\Programme\HVW\hvwdat\HV00.mdb"
        objZwInfo.Monatsstatus = "05.2011"
        objZwInfo.Buchungsjahr = 2011
        objZwInfo.MandantNummer = 1
        objZwInfo.HilfePfad = "C:\Programme\HVW\HVWPROG\HvwHelpfile.chm"

        Dim objBuTexteStamm As frmTeStamm = New frmTeStamm
        objBuTexteStamm.init(objZwInfo)
        objBuTexteStamm.Show()
    End Sub

    Private Sub TestFaStamm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TestFaStamm.Click
        Dim objZwInfo As hvwZwInfo.hvwZwInfo = New hvwZwInfo.hvwZwInfo
        objZwInfo.HvDbPfadMand = "c:\Programme\HVW\hvwdat\HV01.mdb"
        objZwInfo.HvDbPfadAllg = "c:\Programme\HVW\hvwdat\HV00.mdb"
        objZwInfo.Monatsstatus = "05.2011"
        objZwInfo.Buchungsjahr = 2011
        objZwInfo.MandantNummer = 1
        objZwInfo.HilfePfad = "C:\Programme\HVW\HVWPROG\HvwHelpfile.chm"

        Dim objFaStamm As frmFaStamm = New frmFaStamm
        objFaStamm.init(objZwInfo)
        objFaStamm.Show()
    End Sub
End Class
