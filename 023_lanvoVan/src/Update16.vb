''' <summary>
''' Raises the schema to version 16 by adding ObjDruckAuswahl, an int column, and
''' ObjDruckAuswahlMail, of up to 100 characters, to ObjDaten in DBMand. Both paths come from the
''' settings object that init stored.
''' </summary>
Public Class Update16
    Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Public Sub New()
        Me.version = 16 'beim Abstammen wurde die Version 0 gesetzt, also hier korrigieren
    End Sub

    Public Overrides Sub update()
        Me.version = 16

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

        err.ProgrammName = "Update 16"
        ' Only codes 3380 and 3010 resume after the failing line. With any other code, the second
        ' ALTER is not tried once the first has failed.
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
