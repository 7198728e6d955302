Imports hvwDBCon.hvwDBConNET

Public Class Update102
    Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    'So wird die Versionsnummer in den AllgEinstellungen abgelegt
    Public Sub New()
        version = 102
    End Sub

    'Die tatsächliche Update-Funktion. Beginnt meist mit dem Setzen der Versionsnummer
    'Danach erfolgt die Beschreibung der Datenbankänderung. Ist keine Änderung notwendig, wird diese Zeile einfach ausgelassen
    'Anschließend wird immer mittels Report=... (+=) angefügt ist dieser String nicht leer, wird er in die Hinweisbox angezeigt
    Public Overrides Sub update()
        version = 102

        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()

        Try
            ' This is the same key 639 that Update101 writes. On a database that already has
            ' it the insert fails, and ErrorValid decides whether that is reported.
            DBMand.abfrageAusführen("INSERT INTO AllgEinstellungen VALUES(639, '0', 'Keine VO-Verständigung (0=Nein(VO=JA), 1=Ja(VO=NEIN))')")
        Catch ex As Exception
            If (ErrorValid(ex.Message)) Then
                Report += vbCrLf + "Fehler: " + ex.Message + vbCrLf + vbCrLf
            End If
        End Try

        If (Report = "") Then
            Report = vbCrLf + "Keine Fehler bei der Durchführung."
        End If

        Report = "Update " + version.ToString + ": " + Report

        DBMand.schließen()
    End Sub

End Class
