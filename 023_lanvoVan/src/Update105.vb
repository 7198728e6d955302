''' <summary>
''' Adds one row to UserPermissions in the database at Info.HvDbPfadAllg, then reports under the
''' heading "Update 105" any error that ErrorValid accepts.
''' </summary>
Public Class Update105
    Inherits Update
    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub
    Public Sub New()
        version = 105
    End Sub

    Public Overrides Sub update()
        version = 105
        DBAllg.pfad = Info.HvDbPfadAllg
        DBAllg.verbinden()

        Try
            ' Any exception from the insert is caught, so the update still builds its report and
            ' closes the connection. The message is kept only if ErrorValid returns True.
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'DB reparieren verdichten', 'admin', 'Vollzugriff', 110)")
        Catch e As Exception 'ist schon da, also Error ausgeben
            If ErrorValid(e.Message) Then Report &= (vbCrLf & "Fehler: " & e.Message & vbCrLf & vbCrLf)
        End Try

        If Report = "" Then Report = vbCrLf & "Keine Fehler bei der Durchführung."
        Report = "Update " & version.ToString & ": " & Report
        DBAllg.schließen()
    End Sub
End Class
