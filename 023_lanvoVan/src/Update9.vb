' Creates AllgMwstDaten in the Mand database with three Currency rates keyed by MwstValidFrom,
' makes sure the table holds a row, and adds two Currency columns to AllgBankDaten in the Allg
' database. Errors 3380 and 3010 resume at the next statement. Any other error is reported through
' err, both connections are closed and the sub ends.
Imports ADODB

Public Class Update9
    Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Sub New()
        MyBase.New()
        version = 9
    End Sub

    Public Overrides Sub update()
        On Error GoTo FehlerBehandlung
        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand
        DBAllg.verbinden()
        DBMand.verbinden()

        DBMand.abfrageAusführen("CREATE TABLE AllgMwstDaten (MwstSatz0 Currency, MwstSatz1 Currency, MwstSatz2 Currency, MwstValidFrom Date CONSTRAINT PrimaerSchluessel PRIMARY KEY)")

        Dim titelRS As ADODB.Recordset
        Dim titelAdoRs As ADODB.Recordset

        titelRS = DBMand.abfrageAusführen("SELECT * FROM AllgMwstDaten")
        titelAdoRs = titelRS

        ' If the table already has rows, only the first one is checked. Its rates are set to 0, 10
        ' and 20 only while MwstSatz0 is null.
        If Not titelAdoRs.EOF AndAlso IsDBNull(titelAdoRs.Fields("MwstSatz0").Value) Then
            titelAdoRs.Fields("MwstSatz0").Value = 0
            titelAdoRs.Fields("MwstSatz1").Value = 10
            titelAdoRs.Fields("MwstSatz2").Value = 20
            titelAdoRs.Update()
        End If

        If titelAdoRs.RecordCount = 0 Then
            ' An empty table gets one row with only MwstValidFrom set; the three rates are not set
            ' here.
            titelAdoRs.AddNew("MwstValidFrom", New DateTime(1899, 12, 30))
            titelAdoRs.Update()
        End If
        titelAdoRs = Nothing

        DBAllg.abfrageAusführen("ALTER TABLE AllgBankDaten ADD COLUMN BaAbsenderKz Currency")
        DBAllg.abfrageAusführen("ALTER TABLE AllgBankDaten ADD COLUMN BaEmpfaengerKz Currency")

        DBMand.schließen()
        DBAllg.schließen()
        Exit Sub

FehlerBehandlung:
        err.ProgrammName = "Update 9"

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
