''' <summary>
''' Schema step 113, which works on the client database only.
''' </summary>
Public Class Update113 : Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)

        Info = nf

    End Sub

	Public Sub New()

		version = 113

	End Sub

	Public Overrides Sub update()

		version = 113

		DBMand.pfad = Info.HvDbPfadMand
		DBMand.verbinden()

        'siehe HIER - Firmenlogo wird bei der Anlage von Briefen nicht erkannt. Grund: BriefKopfArt in den Firmenlogos ist anscheinend nicht vorhanden.
        '#531 -- BriefKopf als Treffer bei Textbaustein-Filterung
        Try

            DBMand.abfrageAusführen("ALTER TABLE Firmenlogos ADD COLUMN BriefKopfArt LONG")

        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbCrLf & vbCrLf

        End Try

        Try

            ' Fills the new column on existing rows so reads get 0 instead of NULL.
            DBMand.abfrageAusführen("UPDATE Firmenlogos SET BriefKopfArt = 0 WHERE (BriefKopfArt IS NULL)")

        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbCrLf & vbCrLf

        End Try


        '#560 - Neues Feld Verzweigung Word Konverter
        Try

            DBMand.abfrageAusführen("ALTER TABLE Firmenlogos ADD COLUMN BriefKopfUrsprungsDatei TEXT(255)")

        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbCrLf & vbCrLf

        End Try

        Try

            ' Existing rows get an empty string instead of NULL.
            DBMand.abfrageAusführen("UPDATE Firmenlogos SET BriefKopfUrsprungsDatei = '' WHERE (BriefKopfUrsprungsDatei IS NULL)")

        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbCrLf & vbCrLf

        End Try

        '#651 - Rollung bei Subs. Dauervorschreibungen quartalsweise
        ' Each column is added on its own, so a failing first ALTER does not skip the second.
        AusführenEinzeln("ALTER TABLE SubVorschreibungen ADD COLUMN SubVoPoRollungAb DATE")
        AusführenEinzeln("ALTER TABLE SubVorschreibungen ADD COLUMN SubVoPoRollungBis DATE")


        ' Report is still empty only when no accepted error was recorded.
        If Report = "" Then Report = vbNewLine & "Keine Fehler bei der Durchführung."
		Report = "Update " & version.ToString & ": " & Report

		DBMand.schließen()

	End Sub

End Class
