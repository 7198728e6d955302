''' <summary>
''' Inserts four rows into UserPermissions in the database at Info.HvDbPfadAllg, numbered 111 to
''' 114, each with 'Vollzugriff'. Errors accepted by ErrorValid are recorded in Report.
''' </summary>
Public Class Update106
    Inherits Update
    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub
    Public Sub New()
        version = 106
    End Sub

    Public Overrides Sub update()
        version = 106
        DBAllg.pfad = Info.HvDbPfadAllg
        DBAllg.verbinden()

        Try
            ' All four inserts share one Try, so an exception ends the rest. If the 112 insert
            ' throws, 113 and 114 are never attempted, while the 111 row already written remains.
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'allgemeine Programm-Einstellungen', 'admin', 'Vollzugriff', 111)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Heizkosten', 'stamm', 'Vollzugriff', 112)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Mailversand (BN / HE Massenmail)', 'admin', 'Vollzugriff', 113)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Ratenzahlung', 'be/bn', 'Vollzugriff', 114)")
        Catch e As Exception 'ist schon da, also Error ausgeben
            If ErrorValid(e.Message) Then Report &= (vbCrLf & "Fehler: " & e.Message & vbCrLf & vbCrLf)
        End Try

        If Report = "" Then Report = vbCrLf & "Keine Fehler bei der Durchführung."
        Report = "Update " & version.ToString & ": " & Report
        DBAllg.schließen()
    End Sub
End Class
