''' <summary>
''' Adds FiUpdateVersion to AllgFirmenDaten in the database at Info.HvDbPfadAllg and stores the
''' client program version there where the column is still NULL.
''' </summary>
Public Class Update110
    Inherits Update
    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub
    Public Sub New()
        version = 110
    End Sub

    Public Overrides Sub update()
        version = 110
        DBAllg.pfad = Info.HvDbPfadAllg
        DBAllg.verbinden()
        Try
            DBAllg.abfrageAusführen("ALTER TABLE AllgFirmenDaten ADD COLUMN FiUpdateVersion TEXT(50); ")
        Catch e As Exception
            If ErrorValid(e.Message) Then Report &= (vbCrLf & "Fehler: " & e.Message & vbCrLf & vbCrLf)
        End Try
        Dim neueVersion As String = Info.ProgrammVersionClient
        ' ProgrammVersionServer takes the client version before the write, whether or not the
        ' write succeeds.
        Info.ProgrammVersionServer = neueVersion
        Try
            ' Apostrophes are doubled so the text stays one SQL literal, e.g. 1'2 becomes 1''2.
            ' The NULL filter keeps any version already stored.
            DBAllg.abfrageAusführen("UPDATE AllgFirmenDaten SET FiUpdateVersion = '" & Replace(neueVersion, "'", "''") & "' WHERE FiUpdateVersion IS NULL; ")
        Catch e As Exception
            If ErrorValid(e.Message) Then Report &= (vbCrLf & "Fehler: " & e.Message & vbCrLf & vbCrLf)
        End Try
        If Report = "" Then Report = vbCrLf & "Keine Fehler bei der Durchführung."
        Report = "Update " & version.ToString & ": " & Report
        DBAllg.schließen()
    End Sub
End Class
