' Adds ObjLtztMonÜbVerarbDurchfZeit to ObjDaten and BhJournalZeit to BhJahresDaten as
' eight-character text columns and fills their nulls with '00:00:00', which is exactly eight
' characters long. It then prefixes Report with the update number and closes the mandant database.
Imports hvwZwInfo

Public Class Update79

    Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        info = nf
    End Sub

    Public Sub New()
        version = 79
    End Sub

    Public Overrides Sub update()
        version = 79

        DBMand.pfad = info.HvDbPfadMand

        DBMand.verbinden()

        ' Each statement runs on its own, so the back-fill also runs when the column already
        ' exists.
        AusführenEinzeln("ALTER TABLE ObjDaten ADD COLUMN ObjLtztMonÜbVerarbDurchfZeit TEXT(8)")
        AusführenEinzeln("UPDATE ObjDaten SET ObjLtztMonÜbVerarbDurchfZeit='00:00:00' WHERE ObjLtztMonÜbVerarbDurchfZeit IS NULL")
        AusführenEinzeln("ALTER TABLE BhJahresDaten ADD COLUMN BhJournalZeit TEXT(8)")
        AusführenEinzeln("UPDATE BhJahresDaten SET BhJournalZeit='00:00:00' WHERE BhJournalZeit IS NULL")

        If Report = "" Then
            Report = vbNewLine & "Keine Fehler bei der Durchführung."
        End If

        Report = "Update 79:" & Report

        DBMand.schließen()

    End Sub

End Class
