' Raises the schema to level 57 by adding three INTEGER columns in the database at HvDbPfadMand,
' two to SubBestandnehmerDaten and one to HauseigentümerDaten; the database at HvDbPfadAllg is
' opened and closed too. Each ALTER has its own Try, so one failure does not stop the others.
' Messages that ErrorValid accepts are appended to Report, framed by CR LF pairs.
Imports quariRa.hvwFunktions
Imports hvwAllgError.ErrorHandler
Imports hvwDBCon

Public Class Update57 : Inherits Update

	Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
		Info = nf
	End Sub

	Sub New()
		version = 57
	End Sub

	Overrides Sub update()
		version = 57

		DBMand.pfad = Info.HvDbPfadMand
		DBMand.verbinden
		DBAllg.pfad = Info.HvDbPfadAllg
		DBAllg.verbinden

        Try
            DBMand.abfrageAusführen("ALTER TABLE SubBestandnehmerDaten ADD COLUMN AdrNr INTEGER")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report += ChrW(13) + ChrW(10) + "Fehler: " + ex.Message + ChrW(13) + ChrW(10) + ChrW(13) + ChrW(10)
            End If
        End Try
        Try
            DBMand.abfrageAusführen("ALTER TABLE SubBestandnehmerDaten ADD COLUMN VersAdrNr INTEGER")
        Catch ex1 As Exception
            If ErrorValid(ex1.Message) Then
                Report += ChrW(13) + ChrW(10) + "Fehler: " + ex1.Message + ChrW(13) + ChrW(10) + ChrW(13) + ChrW(10)
            End If
        End Try
        Try
            DBMand.abfrageAusführen("ALTER TABLE HauseigentümerDaten ADD COLUMN HeVersteuerungsKz INTEGER")
        Catch ex2 As Exception
            If ErrorValid(ex2.Message) Then
                Report += ChrW(13) + ChrW(10) + "Fehler: " + ex2.Message + ChrW(13) + ChrW(10) + ChrW(13) + ChrW(10)
            End If
        End Try
		' If nothing was appended, Report gets the no-errors note. The step name is prefixed
		' afterwards in both cases.
		If Report = "" Then Report = ChrW(13) + ChrW(10) + "Keine Fehler bei der Durchführung."
		Report = "Update 57" & Report

		DBMand.schließen
		DBAllg.schließen
	End Sub
End Class
