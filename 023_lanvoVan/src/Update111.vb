''' <summary>
''' Adds BuKreisNr, BuLoeschPos and Zeitstempel to each ObjKanzleiBuchungen table from 2012 to the
''' current year, in the database at Info.HvDbPfadMand. It then inserts setting 6, with value '1',
''' into UserSettings at Info.HvDbPfadAllg for each user number found there. Both connections are
''' open together and are closed at the end, DBAllg first.
''' </summary>
Public Class Update111
    Inherits Update
    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub
    Public Sub New()
        version = 111
    End Sub

    Public Overrides Sub update()
        version = 111
        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()

        ' Each column has its own Try inside the loop, so a year whose table throws for one column
        ' still gets the others, and later years still run.
        For jahr As Integer = 2012 To Now.Year
            Try
                DBMand.abfrageAusführen("ALTER TABLE ObjKanzleiBuchungen" & jahr.ToString & " ADD COLUMN BuKreisNr LONG")
            Catch e As Exception
                If ErrorValid(e.Message) Then Report &= (vbCrLf & "Fehler: " & e.Message & vbCrLf & vbCrLf)
            End Try
            Try
                DBMand.abfrageAusführen("ALTER TABLE ObjKanzleiBuchungen" & jahr.ToString & " ADD COLUMN BuLoeschPos LONG")
            Catch e As Exception
                If ErrorValid(e.Message) Then Report &= (vbCrLf & "Fehler: " & e.Message & vbCrLf & vbCrLf)
            End Try
            Try
                DBMand.abfrageAusführen("ALTER TABLE ObjKanzleiBuchungen" & jahr.ToString & " ADD COLUMN Zeitstempel DATE")
            Catch e As Exception
                If ErrorValid(e.Message) Then Report &= (vbCrLf & "Fehler: " & e.Message & vbCrLf & vbCrLf)
            End Try
        Next


        Dim usern As Generic.List(Of Integer)

        DBAllg.pfad = Info.HvDbPfadAllg
        DBAllg.verbinden()

        usern = ErstelleUsernummernListe()

        ' Each user number gets one insert, and a failed insert is recorded while the loop moves
        ' on to the next user.
        If usern IsNot Nothing Then
            For Each un As Integer In usern
                Try
                    DBAllg.abfrageAusführen("INSERT INTO UserSettings VALUES(" & un & ", 6, 'Tipps und Tricks Button anzeigen', '1')")
                Catch e As Exception
                    If ErrorValid(e.Message) Then Report &= (vbCrLf & "Fehler: " & e.Message & vbCrLf & vbCrLf)
                End Try
            Next un

        End If
        If Report = "" Then Report = vbCrLf & "Keine Fehler bei der Durchführung."
        Report = "Update " & version.ToString & ": " & Report
        DBAllg.schließen()
        DBMand.schließen()
    End Sub
    ''' <summary>
    ''' GROUP BY yields each UserNr once, in ascending order. The function returns an empty list,
    ''' never Nothing, when the query returns Nothing or no rows.
    ''' </summary>
    Private Function ErstelleUsernummernListe() As Generic.List(Of Integer)
        Dim dt As DataTable
        dt = DBAllg.abfrageAusführen("SELECT UserNr FROM UserSettings GROUP BY UserNr ORDER BY UserNr;")
        If dt Is Nothing OrElse dt.Rows.Count = 0 Then
            Return New List(Of Integer)
        Else
            Dim liste As New Generic.List(Of Integer)
            For Each row As DataRow In dt.Rows
                liste.Add(CInt(row.Item("UserNr")))
            Next
            Return liste
        End If
    End Function 'ErstelleUsernummernListe
End Class
