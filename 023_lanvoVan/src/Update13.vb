''' <summary>
''' Raises the schema to version 13 by creating the ObjFreieVerwendung table in DBMand, using the
''' two paths from the settings object that init stored.
''' </summary>
Public Class Update13
    Inherits Update
    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub


    Public Sub New()
        Me.version = 13 'beim Abstammen wurde die Version 0 gesetzt, also hier korrigieren
    End Sub

    Public Overrides Sub update()
        Me.version = 13

        On Error GoTo Err_

        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand
        DBAllg.verbinden()
        DBMand.verbinden()

        ' The composite key allows one FrText of up to 100 characters for each pair of FrObjNr and
        ' FrTextNr. For example, object 5 may hold texts 1 and 2, but not two texts numbered 1.
        DBMand.abfrageAusführen("CREATE TABLE ObjFreieVerwendung (FrObjNr LONG, FrTextNr integer, FrText text(100), CONSTRAINT PrimaerSchluessel  PRIMARY KEY (FrObjNr, FrTextNr));")

        DBMand.schließen()
        DBAllg.schließen()
        Exit Sub
Err_:

        err.ProgrammName = "Update 13"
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
