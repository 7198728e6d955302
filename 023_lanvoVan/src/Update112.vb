''' <summary>
''' Brings the general and client databases to version 112. update points DBAllg and DBMand at the
''' paths in Info, so init must run first. Each SQL step then runs in its own Try, so one failing
''' statement does not stop the rest. Each added column is followed by an UPDATE that fills NULLs in
''' existing rows with a default. Messages that ErrorValid accepts are appended to Report, which is
''' then prefixed with the version before both connections close.
''' </summary>
Public Class Update112 : Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)

        Info = nf

    End Sub

	Public Sub New()

		version = 112

	End Sub

	Public Overrides Sub update()

		version = 112

		DBAllg.pfad = Info.HvDbPfadAllg
        DBAllg.verbinden()

		DBMand.pfad = Info.HvDbPfadMand
		DBMand.verbinden()


        Try
            '4.3.6 - Neuen Menüpunkt in Auswahlhilfen einfügen

            Dim q = "60,5,9,0,5)"

            DBAllg.abfrageAusführen("INSERT INTO AuswahlhilfeFilter VALUES(" & q)

        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbCrLf & vbCrLf

        End Try

		' Doubling single quotes keeps a startup path such as C:\a'b from ending the SQL literal
		' early, because it is sent as C:\a''b.
		Try
			'#641
			DBMand.abfrageAusführen("INSERT INTO AllgEinstellungen VALUES(665, '" & Application.StartupPath.Replace("'", "''") & "', 'Pfad für temporäre HVWin10 Dateien')")

		Catch ex As Exception
			If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbCrLf & vbCrLf

		End Try

		Try
			DBMand.abfrageAusführen("ALTER TABLE AllgSchluesselDaten ADD COLUMN SchlAnzDezimalenVorher LONG")

		Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbCrLf & vbCrLf

        End Try

		Try
			DBMand.abfrageAusführen("UPDATE AllgSchluesselDaten SET SchlAnzDezimalenVorher = -1 WHERE (SchlAnzDezimalenVorher IS NULL)")

		Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbCrLf & vbCrLf

        End Try

		Try
			DBMand.abfrageAusführen("ALTER TABLE AllgSchluesselDaten ADD COLUMN SchlAnzDezimalZuletztGeändert DATE")

		Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbCrLf & vbCrLf

        End Try

		Try
			DBMand.abfrageAusführen("UPDATE AllgSchluesselDaten SET SchlAnzDezimalZuletztGeändert = #00:00:00# WHERE (SchlAnzDezimalZuletztGeändert IS NULL)")

		Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbCrLf & vbCrLf

        End Try

		Try
			' The doubled quotes in the VB string become " " in the SQL, so only user names whose
			' first character is a space are trimmed.
			DBMand.abfrageAusführen("UPDATE EventLog SET EventUserName = Trim([EventLog]![EventUserName]) WHERE (((Left([EventLog]![EventUserName],1))="" ""));")

		Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbCrLf & vbCrLf

        End Try


		' An empty Report means no step added a message, so a success note takes its place.
		If Report = "" Then Report = vbNewLine & "Keine Fehler bei der Durchführung."
		Report = "Update " & version.ToString & ": " & Report

		DBAllg.schließen()
		DBMand.schließen()

	End Sub

    ''' <summary>
    ''' Trims leading spaces from EventUserName in an already loaded table and leaves null and empty
    ''' names alone. DBMand.update is called only when at least one row changed.
    ''' </summary>
    Private Sub EventLogAbmeldungTrimmen(ByVal eventDaten As DataTable)

        Dim update As Boolean = False

        For Each ereignis As DataRow In eventDaten.Rows

            With ereignis

                If .IsNull("EventUserName") Then
                ElseIf .Item("EventUserName").ToString.Length = 0 Then
                ElseIf .Item("EventUserName").ToString.StartsWith(" ") Then
                    .Item("EventUserName") = Trim(.Item("EventUserName").ToString)
                    update = True

                Else
                    '# nichts
                End If

            End With

        Next

		If update Then DBMand.update()

	End Sub

End Class
