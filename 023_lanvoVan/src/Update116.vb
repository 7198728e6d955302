''' <summary>
''' Brings the client database to version 116 by adding the Currency columns HMZEin and HMZAus to
''' ObjHmzResJahresSummen and setting NULLs in existing rows to 0. init must set Info before update
''' runs, because update reads the client path from it.
''' </summary>
Public Class Update116 : Inherits Update

	Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
		Info = nf
	End Sub

	Public Sub New()

		version = 116

	End Sub

    'solvevex v1.2023.603.0133
    '#497 Neue Felder HMZ Ein/Aus

    Public Overrides Sub update()

        version = 116

        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()

        Try

            Dim str4125 As String = ""
            ' Both ALTERs share one Try, so if HMZEin already exists, HMZAus is not added in this
            ' run.
            DBMand.abfrageAusführen("ALTER TABLE ObjHmzResJahresSummen ADD COLUMN HMZEin Currency")
            DBMand.abfrageAusführen("ALTER TABLE ObjHmzResJahresSummen ADD COLUMN HMZAus Currency")

        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbCrLf & vbCrLf
        End Try


        Try

            ' The two fills also share a Try, so a failure on HMZEin skips the HMZAus fill.
            DBMand.abfrageAusführen("UPDATE ObjHmzResJahresSummen SET HMZEin = 0 WHERE HMZEin IS NULL")
            DBMand.abfrageAusführen("UPDATE ObjHmzResJahresSummen SET HMZAus = 0 WHERE HMZAus IS NULL")

        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbCrLf & vbCrLf
        End Try

        If Report = "" Then Report = vbNewLine & "Keine Fehler bei der Durchführung."
        Report = "Update " & version.ToString & ": " & Report

        DBMand.schließen()

    End Sub

End Class
