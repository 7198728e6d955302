' Adds a LONG position column to BeWertsBriefe1 and to SubBeWertsBriefe1, sets its nulls to 0, and
' drops and recreates PrimaerSchluessel over object, unit and that position. It then adds a DATE
' column to each table with nulls set to 0. Every step has its own Try, so a failing drop or add
' does not stop the later steps. An error reaches Report only when ErrorValid returns True for its
' message.
Imports hvwZwInfo

Public Class Update80

    Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        info = nf
    End Sub

    Public Sub New()
        version = 80
    End Sub

    Public Overrides Sub update()
        version = 80

        DBMand.pfad = info.HvDbPfadMand

        DBMand.verbinden()

        Try
            DBMand.abfrageAusführen("ALTER TABLE BeWertsBriefe1 ADD COLUMN IvPoNr LONG")
            ' The back-fill has to come before the key is rebuilt, because primary key columns
            ' cannot hold nulls and the ADD CONSTRAINT below would otherwise fail on existing
            ' rows.
            DBMand.abfrageAusführen("UPDATE BeWertsBriefe1 SET IvPoNr = 0 WHERE (IvPoNr IS NULL)")

        Catch ex As Exception
            If Me.ErrorValid(ex.Message) = True Then Report = Report & vbNewLine & "Fehler: " & ex.Message & "" & vbNewLine & vbNewLine
        End Try

        Try
            ' The old key has to be dropped first because a table can carry only one primary key.
            DBMand.abfrageAusführen("ALTER TABLE BeWertsBriefe1 DROP CONSTRAINT PrimaerSchluessel")
        Catch ex As Exception
            If Me.ErrorValid(ex.Message) = True Then Report = Report & vbNewLine & "Fehler: " & ex.Message & "" & vbNewLine & vbNewLine
        End Try

        Try
            ' After the back-fill every IvPoNr is 0, so existing rows get unique keys only if
            ' IvObjNr and IvBeNr are already unique together.
            DBMand.abfrageAusführen("ALTER TABLE BeWertsBriefe1 ADD CONSTRAINT PrimaerSchluessel PRIMARY KEY (IvObjNr, IvBeNr, IvPoNr);")

        Catch ex As Exception
            If Me.ErrorValid(ex.Message) = True Then Report = Report & vbNewLine & "Fehler: " & ex.Message & "" & vbNewLine & vbNewLine
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE BeWertsBriefe1 ADD COLUMN IvLetzteWsDatum DATE")
            ' 0 is the same zero date value that Update78 compares ObjGueltigBisDatum against.
            DBMand.abfrageAusführen("UPDATE BeWertsBriefe1 SET IvLetzteWsDatum = 0 WHERE (IvLetzteWsDatum IS NULL)")

        Catch ex As Exception
            If Me.ErrorValid(ex.Message) = True Then Report = Report & vbNewLine & "Fehler: " & ex.Message & "" & vbNewLine & vbNewLine
        End Try

        Try
            ' The sub table gets the same sequence (add, back-fill, drop key, re-key, add date
            ' column) with Sub-prefixed names.
            DBMand.abfrageAusführen("ALTER TABLE SubBeWertsBriefe1 ADD COLUMN SubIvPoNr LONG")
            DBMand.abfrageAusführen("UPDATE SubBeWertsBriefe1 SET SubIvPoNr = 0 WHERE (SubIvPoNr IS NULL)")

        Catch ex As Exception
            If Me.ErrorValid(ex.Message) = True Then Report = Report & vbNewLine & "Fehler: " & ex.Message & "" & vbNewLine & vbNewLine
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE SubBeWertsBriefe1 DROP CONSTRAINT PrimaerSchluessel")
        Catch ex As Exception
            If Me.ErrorValid(ex.Message) = True Then Report = Report & vbNewLine & "Fehler: " & ex.Message & "" & vbNewLine & vbNewLine
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE SubBeWertsBriefe1 ADD CONSTRAINT PrimaerSchluessel PRIMARY KEY (SubIvObjNr, SubIvBeNr, SubIvPoNr);")

        Catch ex As Exception
            If Me.ErrorValid(ex.Message) = True Then Report = Report & vbNewLine & "Fehler: " & ex.Message & "" & vbNewLine & vbNewLine
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE SubBeWertsBriefe1 ADD COLUMN SubIvLetzteWsDatum DATE")
            DBMand.abfrageAusführen("UPDATE SubBeWertsBriefe1 SET SubIvLetzteWsDatum = 0 WHERE (SubIvLetzteWsDatum IS NULL)")

        Catch ex As Exception
            If Me.ErrorValid(ex.Message) = True Then Report = Report & vbNewLine & "Fehler: " & ex.Message & "" & vbNewLine & vbNewLine
        End Try

        If Report = "" Then
            Report = vbNewLine & "Keine Fehler bei der Durchführung."
        End If

        Report = "Update 80:" & Report

        DBMand.schließen()

    End Sub

End Class
