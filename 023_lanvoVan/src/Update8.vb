' Adds three Currency columns, MwstSatz0 to MwstSatz2, to AllgMandDaten in the Mand database. If
' MwstSatz0 is still null on the first record, the code fills the three columns with 0, 10 and 20.
' The recordset returned by abfrageAusführen is edited and saved back in place through ADODB.
Imports ADODB

Public Class Update8
    Inherits Update

    Public Sub New()
        MyBase.New()
        version = 8
    End Sub

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Public Overrides Sub update()
        On Error GoTo FehlerBehandlung
        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand
        DBAllg.verbinden()
        DBMand.verbinden()


        DBMand.abfrageAusführen("ALTER TABLE AllgMandDaten ADD COLUMN MwstSatz0 Currency")
        DBMand.abfrageAusführen("ALTER TABLE AllgMandDaten ADD COLUMN MwstSatz1 Currency")
        DBMand.abfrageAusführen("ALTER TABLE AllgMandDaten ADD COLUMN MwstSatz2 Currency")


        Dim titelRS As ADODB.Recordset
        Dim titelAdoRs As ADODB.Recordset

        titelRS = DBMand.abfrageAusführen("SELECT * FROM AllgMandDaten")
        titelAdoRs = titelRS

        ' Only the first record of the recordset is checked and written. A MwstSatz0 that is not
        ' null leaves all three values as they are, so a rerun keeps rates that were entered
        ' later.
        If IsDBNull(titelAdoRs.Fields("MwstSatz0").Value) Then
            titelAdoRs.Fields("MwstSatz0").Value = 0
            titelAdoRs.Fields("MwstSatz1").Value = 10
            titelAdoRs.Fields("MwstSatz2").Value = 20
            titelAdoRs.Update()
        End If
        titelAdoRs = Nothing

        DBMand.schließen()
        DBAllg.schließen()
        Exit Sub

FehlerBehandlung:
        err.ProgrammName = "Update 8"

        ' Error wird bei der ersten Durchführung ignoriert:
        Select Case err.Number
            Case 3380
                Resume Next
            Case 3010
                Resume Next
            Case Else
                err.VbStandardFehler()
                DBMand.schließen()
                DBAllg.schließen()
        End Select
    End Sub

End Class
