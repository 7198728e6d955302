''' <summary>
''' Sets up storage for internet export settings. A settings table with one sample row goes into the
''' general database at Info.HvDbPfadAllg, and an Internet_Users table keyed by IUAdressNr goes into
''' the mandant database. Each database gets its own Try, so a failure in one does not stop the
''' other.
''' </summary>
Public Class Update56
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub
    Public Sub New()
        version = 56
    End Sub

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    Public Overrides Sub update()

        version = 56

        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()
        DBAllg.pfad = Info.HvDbPfadAllg
        DBAllg.verbinden()

        '*****************************************************
        '"Allgemeine/mandantenunabhängige Einstellungen" --> "Internet/Export-Settings"
        '06.09.2023
        Try
            ' CREATE and INSERT share one Try. If the table already exists, the CREATE throws and
            ' the INSERT is skipped, so the sample row is only written into a freshly created
            ' table.
            DBAllg.abfrageAusführen("CREATE TABLE InternetExportSettings( IEHost varchar(80), IEUser text(80), IEPasswort text(80), IESQLProvider varchar(80), IESQLHost varchar(80), IESQLPort LONG, IESQLUser varchar(80), IESQLPasswort varchar(80), IESQLDatabase varchar(80), IEWebpage varchar(50), PRIMARY KEY(IEHost))")
            ' Values are positional and must match the ten columns in order; the numeric value
            ' lands in IESQLPort.
            DBAllg.abfrageAusführen("INSERT INTO InternetExportSettings VALUES('Beispieladresse.at', 'beispieluser', '','','Beispieladresse.at',3306,'beispieluser','','','www.beispieladresse.at')")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try
        '* Als Neuerung eine Extra Table Internet_Users eingefügt.
        Try
            DBMand.abfrageAusführen("CREATE TABLE Internet_Users( IUAdressNr varchar(80), IUPasswort text(80), IUName varchar(80), PRIMARY KEY(IUAdressNr))")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try
        '*****************************************************

        If Report = "" Then Report = vbNewLine & "Keine Fehler bei der Durchführung."
        Report = "Update 56:" & Report

        DBMand.schließen()
        DBAllg.schließen()

    End Sub

End Class
