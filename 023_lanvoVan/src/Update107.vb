''' <summary>
''' Adds date columns to BeWertsBriefe2, SubBeWertsBriefe2 and AbrErgebnisse in the database at
''' Info.HvDbPfadMand, filling each with #00:00:00# where it is NULL. For the first two tables it
''' also rebuilds the primary key to include the new start-date column. The steps sit in five Try
''' blocks, so a failure ends only its own block and the next one still runs; accepted messages
''' gather in Report.
''' </summary>
Public Class Update107
    Inherits Update
    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub
    Public Sub New()
        version = 107
    End Sub

    Public Overrides Sub update()
        version = 107
        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()
        Try
            DBMand.abfrageAusführen("ALTER TABLE BeWertsBriefe2 ADD COLUMN Iv2PoAbDatum DATE; ")
            ' The fill must come before the key rebuild, because a primary-key column may not hold
            ' NULL; without it, ADD CONSTRAINT would fail on the existing rows.
            DBMand.abfrageAusführen("UPDATE BeWertsBriefe2 SET Iv2PoAbDatum = #00:00:00# WHERE Iv2PoAbDatum IS NULL; ")
            ' The old key is dropped first, because a table holds only one primary key. If ADD
            ' COLUMN already threw, these two statements are skipped along with it.
            DBMand.abfrageAusführen("ALTER TABLE BeWertsBriefe2 DROP CONSTRAINT PrimaerSchluessel")
            DBMand.abfrageAusführen("ALTER TABLE BeWertsBriefe2 ADD CONSTRAINT PrimaerSchluessel PRIMARY KEY (Iv2ObjNr, Iv2BeNr, Iv2PoNr, Iv2PoAbDatum)")
        Catch e As Exception 'ist schon da, also Error ausgeben
            If ErrorValid(e.Message) Then Report &= (vbCrLf & "Fehler: " & e.Message & vbCrLf & vbCrLf)
        End Try
        Try
            ' The end-date column is in no key, so it gets its own block, and its failure leaves
            ' the key change above intact.
            DBMand.abfrageAusführen("ALTER TABLE BeWertsBriefe2 ADD COLUMN Iv2PoBisdatum DATE; ")
            DBMand.abfrageAusführen("UPDATE BeWertsBriefe2 SET Iv2PoBisdatum = #00:00:00# WHERE Iv2PoBisdatum IS NULL; ")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= (vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf)
        End Try


        Try
            DBMand.abfrageAusführen("ALTER TABLE SubBeWertsBriefe2 ADD COLUMN SubIv2PoAbDatum DATE; ")
            DBMand.abfrageAusführen("UPDATE SubBeWertsBriefe2 SET SubIv2PoAbDatum = #00:00:00# WHERE SubIv2PoAbDatum IS NULL; ")
            DBMand.abfrageAusführen("ALTER TABLE SubBeWertsBriefe2 DROP CONSTRAINT PrimaerSchluessel")
            DBMand.abfrageAusführen("ALTER TABLE SubBeWertsBriefe2 ADD CONSTRAINT PrimaerSchluessel PRIMARY KEY (SubIv2ObjNr, SubIv2BeNr, SubIv2PoNr, SubIv2PoAbDatum)")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= (vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf)
        End Try
        Try
            DBMand.abfrageAusführen("ALTER TABLE SubBeWertsBriefe2 ADD COLUMN SubIv2PoBisdatum DATE; ")
            DBMand.abfrageAusführen("UPDATE SubBeWertsBriefe2 SET SubIv2PoBisdatum = #00:00:00# WHERE SubIv2PoBisdatum IS NULL; ")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= (vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf)
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE AbrErgebnisse ADD COLUMN AbrVoUebernahmeDatum DATE; ")
            DBMand.abfrageAusführen("UPDATE AbrErgebnisse SET AbrVoUebernahmeDatum = #00:00:00# WHERE AbrVoUebernahmeDatum IS NULL; ")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= (vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf)
        End Try


        If Report = "" Then Report = vbCrLf & "Keine Fehler bei der Durchführung."
        Report = "Update " & version.ToString & ": " & Report
        DBMand.schließen()
    End Sub
End Class
