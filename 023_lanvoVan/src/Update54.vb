''' <summary>
''' Runs schema migration 54: opens DBMand and DBAllg from the paths in Info, creates the
''' BeWertsDaten table, reports any error that ErrorValid accepts, prefixes Report and closes both
''' databases.
''' </summary>
Public Class Update54
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Me.Info = nf
    End Sub

    Public Sub New()
        version = 54
    End Sub

    Public Overrides Sub update()
        Me.version = 54

        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()
        DBAllg.pfad = Info.HvDbPfadAllg
        DBAllg.verbinden()

        'für alle Hausverw.
        Try
            ' The key spans the ObjNr, BeNr and PoNr columns, so each combination holds one row;
            ' running this again on a database that already has the table fails here and lands in
            ' the handler.
            DBMand.abfrageAusführen("CREATE TABLE BeWertsDaten(BeWsObjNr LONG, BeWsBeNr LONG, BeWsPoNr LONG, BeWsVariante LONG, BeWsIndexArt LONG, BeWsPrfMon LONG, BeWsLtztIndex CURRENCY, BeWsLtztIndexDatum DATE, BeWsTlProz CURRENCY, BeWsBlKz LONG, PRIMARY KEY(BeWsObjNr,BeWsBeNr,BeWsPoNr));")
        Catch ex As Exception
            If Me.ErrorValid(ex.Message) = True Then
                Report = Report + vbCrLf + "Fehler: " + ex.Message + vbCrLf + vbCrLf
            End If
        End Try

        'Wenn keine Fehler gemeldet wurden.....
        If Report = "" Then Report = vbCrLf + "Keine Fehler bei der Durchführung."
        Report = "Update 54:" + Report

        'Datenbank schließen
        DBMand.schließen()
        DBAllg.schließen()
    End Sub
End Class
