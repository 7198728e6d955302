''' <summary>
''' Raises the schema to version 15 by adding a HeEMail column of up to 100 characters to
''' HauseigentümerDaten in DBMand, using the paths from the settings object that init stored.
''' </summary>
Public Class Update15
    Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Public Sub New()
        Me.version = 15 'beim Abstammen wurde die Version 0 gesetzt, also hier korrigieren
    End Sub

    Public Overrides Sub update()
        Me.version = 15

        On Error GoTo Err_

        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand
        DBAllg.verbinden()
        DBMand.verbinden()

        DBMand.abfrageAusführen("ALTER TABLE HauseigentümerDaten ADD COLUMN HeEMail Text(100)")

        DBMand.schließen()
        DBAllg.schließen()
        Exit Sub
Err_:

        err.ProgrammName = "Update 15"
        Select Case err.Number
            Case 3380 'Löschquery bei einmaliger Ausführung nicht gefunden
                Resume Next
            Case 3010 'Spalte schon vorhanden
                Resume Next
            Case Else
                ' Other errors are reported and both databases are closed. The method then returns
                ' through End Sub without running any further statements.
                err.VbStandardFehler()
                DBMand.schließen()
                DBAllg.schließen()
        End Select
    End Sub

End Class
