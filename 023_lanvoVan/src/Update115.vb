''' <summary>
''' Brings the client database to version 115 by inserting two TexteSys rows, SonderVOA4Mieter and
''' SonderVOA4Eigent, each for client 0 with empty text. Each insert has its own Try, so a failure
''' of the first does not prevent the second. Accepted error messages go to Report, which is
''' prefixed with the version before DBMand closes.
''' </summary>
Public Class Update115 : Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)

        Info = nf

    End Sub

	Public Sub New()

		version = 115

	End Sub

	Public Overrides Sub update()

		version = 115

		DBMand.pfad = Info.HvDbPfadMand
		DBMand.verbinden()

		'#655 - Neue E-Mail S0*-Felder
		Try

			Dim str4125 As String = ""
			DBMand.abfrageAusführen("INSERT INTO TexteSys (TxtArt, TxtObjNr, TxtText) VALUES('SonderVOA4Mieter', 0,'" & str4125 & "')")

		Catch ex As Exception
			If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbCrLf & vbCrLf
		End Try

        Try

            Dim str4126 As String = ""
            DBMand.abfrageAusführen("INSERT INTO TexteSys (TxtArt, TxtObjNr, TxtText) VALUES('SonderVOA4Eigent', 0,'" & str4126 & "')")

        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbCrLf & vbCrLf
        End Try

        If Report = "" Then Report = vbNewLine & "Keine Fehler bei der Durchführung."
        Report = "Update " & version.ToString & ": " & Report

        DBMand.schließen()

    End Sub

End Class
