''' <summary>
''' Raises the schema to version 17 by running the same two ObjDaten ALTER statements as Update16
''' against DBMand, with both paths taken from the settings object that init stored.
''' </summary>
Public Class Update17
    Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Public Sub New()
        Me.version = 17 'beim Abstammen wurde die Version 0 gesetzt, also hier korrigieren
    End Sub

    Public Overrides Sub update()
        ' version is set at the start of update as well as in New, so it is 17 whenever update
        ' runs.
        Me.version = 17

        On Error GoTo Err_

        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand
        DBAllg.verbinden()
        DBMand.verbinden()

        DBMand.abfrageAusführen("ALTER TABLE ObjDaten ADD COLUMN ObjDruckAuswahl int")
        DBMand.abfrageAusführen("ALTER TABLE ObjDaten ADD COLUMN ObjDruckAuswahlMail Text(100)")

        DBMand.schließen()
        DBAllg.schließen()
        Exit Sub
Err_:

        err.ProgrammName = "Update 17"
        Select Case err.Number
            Case 3380 'Löschquery bei einmaliger Ausführung nicht gefunden
                Resume Next
            Case 3010 'Spalte schon vorhanden
                Resume Next
            Case Else
                err.VbStandardFehler()
                DBMand.schließen()
                DBAllg.schließen()
        End Select
    End Sub

End Class
