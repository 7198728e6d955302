''' <summary>
''' Raises the schema to version 11 by adding text columns to four DBMand tables. update reads both
''' database paths from the settings object that init stored, so init must run first. It then opens
''' both databases, runs the ALTER statements in order and closes both connections.
''' </summary>
Public Class Update11
    Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Public Sub New()
        Me.version = 11 'beim Abstammen wurde die Version 0 gesetzt, also hier korrigieren
    End Sub
    Public Overrides Sub update()
        Me.version = 11

        ' For codes 3380 and 3010, Err_ resumes at the statement after the one that failed, so
        ' only that ALTER is skipped and the later ones still run.
        On Error GoTo Err_

        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand
        DBAllg.verbinden()
        DBMand.verbinden()
        DBMand.abfrageAusführen("ALTER TABLE AllgMandDaten ADD COLUMN MandUID Text")
        DBMand.abfrageAusführen("ALTER TABLE ObjDaten ADD COLUMN ObjUID Text")
        DBMand.abfrageAusführen("ALTER TABLE ObjDaten ADD COLUMN ObjReName Text")
        DBMand.abfrageAusführen("ALTER TABLE ObjDaten ADD COLUMN ObjReStr Text")
        DBMand.abfrageAusführen("ALTER TABLE ObjDaten ADD COLUMN ObjRePost Text")
        DBMand.abfrageAusführen("ALTER TABLE ObjDaten ADD COLUMN ObjReOrt Text")
        DBMand.abfrageAusführen("ALTER TABLE BestandnehmerDaten ADD COLUMN BnUID Text")
        DBMand.abfrageAusführen("ALTER TABLE HauseigentümerDaten ADD COLUMN HeUID Text")
        DBMand.schließen()
        DBAllg.schließen()
        Exit Sub
Err_:

        err.ProgrammName = "Update 11"
        Select Case err.Number
            Case 3380 'Löschquery bei einmaliger Ausführung nicht gefunden
                Resume Next
            Case 3010 'Spalte schon vorhanden
                Resume Next
            Case Else
                err.VbStandardFehler()
                Resume Aufräumen
        End Select
        Exit Sub
Aufräumen:
        ' Errors from the closing calls are ignored here instead of jumping back into Err_.
        On Error Resume Next
        DBMand.schließen()
        DBAllg.schließen()
    End Sub

End Class
