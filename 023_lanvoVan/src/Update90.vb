' Widens three text columns in the DBMand database: the two phone-number columns of AdressStamm to
' 30 characters and AllgEinstText to 255. Each ALTER runs in its own Try, so the next step still
' runs after a failure. A failure is written to Report only when ErrorValid accepts its message.
Imports hvw.DBCon

Public Class Update90
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Public Sub New()
        version = 90
    End Sub

    Public Overrides Sub update()
        version = 90

        ' Only DBMand is opened in this version. Its path comes from the Info that init stored.
        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()

        Try
            DBMand.abfrageAusführen("ALTER TABLE AdressStamm ALTER COLUMN ADRTelefonNr Text(30)")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE AdressStamm ALTER COLUMN ADRMobilNr Text(30)")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE AllgEinstellungen ALTER COLUMN AllgEinstText Text(255)")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
        End Try

        ' An empty Report after all three steps means no message was added. A success line is then
        ' set before the version prefix is put in front.
        If Report = "" Then Report = vbCrLf & "Keine Fehler bei der Durchführung."

        Report = "Update 90" & Report
        DBMand.schließen()

    End Sub
End Class
