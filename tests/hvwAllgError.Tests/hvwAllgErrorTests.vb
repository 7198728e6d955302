Imports Xunit

Public Class hvwAllgErrorTests

    <Fact>
    Public Sub VoErrorToDataBase_SchreibtDenFehlerInsEventLogDesMandanten()
        ' The client's EventLog, with its first entry 0, comes from update 52 of the program (lanvoVan).
        Dim mand = IO.Path.Combine(Datenordner.Anlegen(), "hv01.mdb")
        ' Only the client database path and the user number are set; user 5 is the value later
        ' expected as "5" in EventUserNr.
        Dim info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadMand = mand, .UserNr = 5}
        ' The error object is handed this same info before the write, which is how the entry
        ' reaches the hv01.mdb at mand with user 5.
        info.AllgError.init(info)

        info.AllgError.VoErrorToDataBase("in VoAktualisieren bei Betrag geändert", "03.05.2024 10:11:12")

        ' The EventLog already starts with entry 0, so the one error written here is looked up as
        ' EventNr 1; Rows(0) throws if that row was not written.
        Dim zeile = New hvwDBCon.hvwDBConNET With {.pfad = mand}.abfrageAusführen("SELECT * FROM EventLog WHERE EventNr = 1").Rows(0)
        ' The user number is turned into text so that all four columns compare as one array, with
        ' EventType expected as "Fehler".
        Assert.Equal({"5", "in VoAktualisieren bei Betrag geändert", "03.05.2024 10:11:12", "Fehler"}, {zeile("EventUserNr").ToString, zeile("EventProgramm"), zeile("EventDatum"), zeile("EventType")})
    End Sub

End Class
