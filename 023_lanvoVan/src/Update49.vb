''' <summary>
''' Creates the EinzugAusgabeVerbuchen table in the mandant database and prefixes Report with its
''' update number. The primary key on EvDateiname allows only one row per file name. update depends
''' on init having set Info.
''' </summary>
Public Class Update49
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub
    Public Sub New()
        version = 49
    End Sub

#Disable Warning BC42105 ' Für diese Funktion ist kein einheitlicher Rückgabewert verfügbar.
    Public Overrides Sub update()

        version = 49


        'neu seit 2014-09-28: für "Einzüge/Ausgaben vom Konto verbuchen"
        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()
        DBAllg.pfad = Info.HvDbPfadAllg
        DBAllg.verbinden()


        Try
            ' Fails when the table already exists; the catch then logs the message only if
            ' ErrorValid accepts it.
            DBMand.abfrageAusführen("CREATE TABLE EinzugAusgabeVerbuchen(EvDateiname text(255), EvJournalNrFirst LONG, EvJournalNrNext LONG, PRIMARY KEY(EvDateiname))")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try


        If Report = "" Then Report = vbNewLine & "Keine Fehler bei der Durchführung."
        Report = "Update 49:" & Report

        DBMand.schließen()
        DBAllg.schließen()

    End Sub


End Class
