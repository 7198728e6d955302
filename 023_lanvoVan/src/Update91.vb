' Adds LoeObjMonStatus (a date) and LoeKz (text of 5) to ObjLoeschung in the DBMand database, then
' fills both for rows that hold NULL there. The order matters, because each UPDATE needs its
' column to exist. Each step has its own Try, so a failed ALTER, such as on a column already
' present, still lets the fill step run. Messages go into Report only when ErrorValid accepts
' them.
Imports hvw.DBCon

Public Class Update91
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Public Sub New()
        version = 91
    End Sub

    Public Overrides Sub update()
        version = 91

        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()

        Try
            DBMand.abfrageAusführen("ALTER TABLE ObjLoeschung ADD COLUMN LoeObjMonStatus DATE")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
        End Try
        Try
            ' Existing rows get a time-only literal of midnight here instead of NULL.
            DBMand.abfrageAusführen("UPDATE ObjLoeschung SET LoeObjMonStatus = #00:00:00# WHERE LoeObjMonStatus IS NULL;")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
        End Try
        Try
            DBMand.abfrageAusführen("ALTER TABLE ObjLoeschung ADD COLUMN LoeKz TEXT(5)")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
        End Try
        Try
            ' Existing rows get an empty string here instead of NULL.
            DBMand.abfrageAusführen("UPDATE ObjLoeschung SET LoeKz = '' WHERE LoeKz IS NULL;")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
        End Try

        If Report = "" Then Report = vbCrLf & "Keine Fehler bei der Durchführung."

        ' Report then reads "Update 91" followed by either the success line or the collected error
        ' blocks.
        Report = "Update 91" & Report
        DBMand.schließen()

    End Sub
End Class
