' Brings the mandate database, and outside restore paths the document database, to schema version
' 66. The inherited DBMand connection is opened first and handles the call list table and the new
' limit column. A separate connection to the document database then applies the DateiInfo changes.
' Each statement has its own Try, so a failure is recorded and the next step still runs. Only
' messages that ErrorValid accepts are appended to the inherited Report, which is then prefixed
' with the update title.
Imports hvwZwInfo

Public Class Update66
    Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Public Sub New()
        version = 66
    End Sub

    Public Overrides Sub update()
        version = 66

        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()


        ' When the table does not exist, DROP fails. That error is swallowed and never goes to
        ' Report, so CREATE always starts from an absent table.
        Try
            DBMand.abfrageAusführen("DROP TABLE Anruflisten")
        Catch ex As Exception

        End Try

        Try
            DBMand.abfrageAusführen("CREATE TABLE Anruflisten  (AnrufID LONG, AnrufBetreff TEXT(255), AnrufAdrNr LONG, AnrufBetreuer TEXT(255), AnrufDatum DATE, AnrufBeginn DATE, AnrufEnde DATE, AnrufKommentar MEMO, AnrufObjNr LONG, AnrufAufrufArt LONG, CONSTRAINT PrimaerSchluessel  PRIMARY KEY (AnrufID));")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            End If
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE BeWertsDaten ADD COLUMN BeWsLimitBetr CURRENCY")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            End If
        End Try
        ' Backfills existing rows so the new column holds 0 instead of NULL. It also runs when ADD
        ' COLUMN failed because the column already exists, and it only touches rows that are still
        ' NULL.
        Try
            DBMand.abfrageAusführen("UPDATE BeWertsDaten SET BeWsLimitBetr = 0 WHERE BeWsLimitBetr IS NULL")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            End If
        End Try

        Dim DBDoc As New hvwDBCon.hvwDBConNET
        ' The document database is left alone when the mandate path contains "\restore\" (a
        ' case-sensitive match). A restored mandate therefore only gets the mandate-side changes.
        If Info.HvDbPfadMand.IndexOf("\restore\") < 0 Then
            DBDoc.pfad = Info.HvDbPfadDoc
            DBDoc.verbinden()
            Try
                DBDoc.abfrageAusführen("ALTER TABLE DateiInfo ALTER COLUMN DateiName Text(255)")
            Catch ex As Exception
                If ErrorValid(ex.Message) Then
                    Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
                End If
            End Try

            Try
                DBDoc.abfrageAusführen("ALTER TABLE DateiInfo ALTER COLUMN Dateipfad Text(255)")
            Catch ex As Exception
                If ErrorValid(ex.Message) Then
                    Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
                End If
            End Try


            Try
                ' The column is added before the backfill below, because the UPDATE needs the
                ' column to exist.
                DBDoc.abfrageAusführen("ALTER TABLE DateiInfo ADD COLUMN DateiAdrNr LONG")
            Catch ex As Exception
                If ErrorValid(ex.Message) Then
                    Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
                End If
            End Try
            Try
                DBDoc.abfrageAusführen("UPDATE DateiInfo SET DateiAdrNr = 0 WHERE DateiAdrNr IS NULL")
            Catch ex As Exception
                If ErrorValid(ex.Message) Then
                    Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
                End If
            End Try
        End If

        ' An empty Report means no accepted errors, so a success line takes its place before the
        ' title is prepended.
        If Report = "" Then Report = vbNewLine & "Keine Fehler bei der Durchführung."
        Report = "Update 66" & Report

        DBMand.schließen()
        If DBDoc IsNot Nothing Then DBDoc.schließen()


    End Sub

End Class
