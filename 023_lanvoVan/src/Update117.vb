''' <summary>
''' Brings both databases to version 117. It adds a user permission entry in the general database
''' and a four-character BMD booking symbol column in the client account master, filled with an
''' empty string for existing rows. Both connections are opened from Info paths, so init must run
''' first, and both are closed at the end.
''' </summary>
Public Class Update117 : Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)

        Info = nf

    End Sub

    Public Sub New()

        version = 117

    End Sub

    Public Overrides Sub update()

        version = 117

        '.. Tabellen: AllgFunktionsRechte

        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()

        DBAllg.pfad = Info.HvDbPfadAllg
		DBAllg.verbinden()

        'UserPermissions
        Try

            ' This positional insert must match the column order of UserPermissions. A failure is
            ' logged and does not stop the column change.
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'NORVAREL-Diagramme erstellen', 'admin', 'Vollzugriff', 115)")

        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbCrLf & vbCrLf
        End Try

        'Konten BmD
        Try

            DBMand.abfrageAusführen("ALTER TABLE ObjKanzleiKontenstamm ADD COLUMN KontoBmdBuchungsSymbol TEXT(4)")

        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbCrLf & vbCrLf
        End Try

        Try

            DBMand.abfrageAusführen("UPDATE ObjKanzleiKontenstamm SET KontoBmdBuchungsSymbol = '' WHERE KontoBmdBuchungsSymbol IS NULL")

        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbCrLf & vbCrLf
        End Try

        If Report = "" Then Report = vbNewLine & "Keine Fehler bei der Durchführung."
        Report = "Update " & version.ToString & ": " & Report

        DBMand.schließen()
        DBAllg.schließen()

    End Sub

End Class
