''' <summary>
''' Creates the UserObjSperre table in the Allg database with a key over UserNr, UserMandant and
''' UserObjektNrSperre, so each combination is stored at most once.
''' </summary>
Public Class Update86
    Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Public Sub New()
        MyBase.New()
        version = 86
    End Sub

    Public Overrides Sub update()
        version = 86
        DBAllg.pfad = Info.HvDbPfadAllg
        DBAllg.verbinden()

        Try
            DBAllg.abfrageAusführen("CREATE TABLE UserObjSperre (UserNr LONG, UserMandant LONG, UserObjektNrSperre LONG, " &
                                    "CONSTRAINT PrimaerSchluessel  " &
                                    "PRIMARY KEY (UserNr, UserMandant, UserObjektNrSperre));")
        Catch ex As Exception
            ' If the message matches one of the ErrorValid texts, such as an existing object,
            ' Report stays empty and a rerun shows no errors.
            If ErrorValid(ex.Message) Then Report += vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine

        End Try
        If Report = "" Then Report = vbNewLine & "Keine Fehler bei der Durchführung."
        Report = "Update 86:" & Report

        DBAllg.schließen()
    End Sub
End Class
