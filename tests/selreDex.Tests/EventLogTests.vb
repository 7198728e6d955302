Imports Xunit

Public Class EventLogTests

    ' EventLog legt Update 52 mit dem ersten Eintrag 0 an (die Spalten der Vorschreibungsänderungen kommen mit 67 und 76).
    Private Shared Function MandantMitEventLog() As String
        Return IO.Path.Combine(Datenordner.Anlegen(), "hv01.mdb")
    End Function

    <Fact>
    Public Sub FormÖffnenUndVorschreibungsänderungWerdenProtokolliert()
        Dim mand = MandantMitEventLog()
        Dim log As New selreDex.EventLog(mand, New hvwAllgError.hvwAllgError)
        log.addEvent(3, "Maier", "Objektstamm", 2)
        log.addVoEvent(3, "PC/maier", "Betrag geändert", 2, 7)

        Dim rows = New hvwDBCon.hvwDBConNET With {.pfad = mand}.abfrageAusführen("SELECT * FROM EventLog WHERE EventNr > 0 ORDER BY EventNr").Rows
        Assert.Equal(2, rows.Count)
        Assert.Equal({"1", "3", "Maier", "Objektstamm", "Öffnen", "2"}, {rows(0)("EventNr").ToString, rows(0)("EventUserNr").ToString, rows(0)("EventUserName"), rows(0)("EventProgramm"), rows(0)("EventType"), rows(0)("EventMandNr").ToString})
        Assert.Equal(2, CInt(rows(1)("EventNr")))
        Assert.Equal(7, CInt(rows(1)("EventVoUpdateID")))
        ' EventVoDatum trifft VoPoLogDatum (ganze Sekunden) und ist der Zeitpunkt aus EventDatum.
        Dim voDatum As Date = rows(1)("EventVoDatum")
        Assert.Equal(0, voDatum.Millisecond)
        Assert.Equal(rows(1)("EventDatum"), Format(voDatum, "dd.MM.yyyy - HH:mm:ss"))
    End Sub

End Class
