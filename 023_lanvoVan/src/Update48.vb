''' <summary>
''' Adds the text column BNInternetExportPasswort to BestandnehmerDaten in the database at
''' Info.HvDbPfadMand. Errors that ErrorValid accepts are recorded in Report, and both connections
''' are closed at the end. init must run before update because the database paths come from Info.
''' </summary>
Public Class Update48
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub
    Public Sub New()
        version = 48
    End Sub


    Public Overrides Sub update()

        version = 48

        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()
        DBAllg.pfad = Info.HvDbPfadAllg
        DBAllg.verbinden()

        Try
            DBMand.abfrageAusführen("ALTER TABLE BestandnehmerDaten ADD COLUMN BNInternetExportPasswort text")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try


        If Report = "" Then Report = vbNewLine & "Keine Fehler bei der Durchführung."
        Report = "Update 48:" & Report


        DBMand.schließen()
        DBAllg.schließen()

    End Sub


End Class
