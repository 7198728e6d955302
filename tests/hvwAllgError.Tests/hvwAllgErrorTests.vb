Imports Xunit

Public Class hvwAllgErrorTests

    <Fact>
    Public Sub VoErrorToDataBase_SchreibtDenFehlerInsEventLogDesMandanten()
        Dim mand = IO.Path.Combine(Datenordner.Anlegen(), "hv01.mdb")
        Dim con As New hvwDBCon.hvwDBConNET With {.pfad = mand}
        con.abfrageAusführen("CREATE TABLE EventLog( EventNr INTEGER, EventUserNr INTEGER, EventUserName text(80), EventDatum text(25), EventProgramm text(80), EventType text(10), PRIMARY KEY( EventNr ))")
        con.abfrageAusführen("INSERT INTO EventLog VALUES( 0, 0, 'BeginEvent', '01.01.2024 - 00:00:00', 'BeginEvent', 'BeginEvent')")
        con.schließen()
        Dim info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadMand = mand, .UserNr = 5}
        info.AllgError.init(info)

        info.AllgError.VoErrorToDataBase("in VoAktualisieren bei Betrag geändert", "03.05.2024 10:11:12")

        Dim zeile = New hvwDBCon.hvwDBConNET With {.pfad = mand}.abfrageAusführen("SELECT * FROM EventLog WHERE EventNr = 1").Rows(0)
        Assert.Equal({"5", "in VoAktualisieren bei Betrag geändert", "03.05.2024 10:11:12", "Fehler"}, {zeile("EventUserNr").ToString, zeile("EventProgramm"), zeile("EventDatum"), zeile("EventType")})
    End Sub

End Class
