''' <summary>
''' Raises the schema to version 12 by adding columns to two DBMand tables and to AllgBankDaten in
''' DBAllg. Both paths come from the settings object that init stored. Errors 3380 and 3010 skip
''' only the statement that raised them.
''' </summary>
Public Class Update12
    Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Public Sub New()
        Me.version = 12 'beim Abstammen wurde die Version 0 gesetzt, also hier korrigieren
    End Sub

    Public Overrides Sub update()
        Me.version = 12

        On Error GoTo Err_

        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand
        DBAllg.verbinden()
        DBMand.verbinden()

        DBMand.abfrageAusführen("ALTER TABLE AllgPostenDaten ADD COLUMN Lohncode Text")
        DBMand.abfrageAusführen("ALTER TABLE BestandnehmerDaten ADD COLUMN PersNr Text")
        DBMand.abfrageAusführen("ALTER TABLE BestandnehmerDaten ADD COLUMN aktpas yesNo")
        DBMand.abfrageAusführen("ALTER TABLE BestandnehmerDaten ADD COLUMN aktpas yesNo")

        DBAllg.abfrageAusführen("ALTER TABLE AllgBankDaten ADD COLUMN BaAbsenderKz Text")
        DBAllg.abfrageAusführen("ALTER TABLE AllgBankDaten ADD COLUMN BaEmpfaengerKz Text")

        DBMand.schließen()
        DBAllg.schließen()
        Exit Sub
Err_:

        err.ProgrammName = "Update 12"
        Select Case err.Number
            Case 3380 'Löschquery bei einmaliger Ausführung nicht gefunden
                Resume Next
            Case 3010 'Spalte schon vorhanden
                Resume Next
            Case Else
                ' Any other error is reported and both connections are closed. Control then leaves
                ' at End Sub, so the statements after the failing one are not run.
                err.VbStandardFehler()
                DBMand.schließen()
                DBAllg.schließen()
        End Select
    End Sub

End Class
