' Writes audit rows to the EventLog table through a database connection object. Each logging
' method calls startLogging to load the full table into EventData, builds one new row numbered by
' the current row count and stamped with the current time, adds it, and calls update on the
' connection. The constructors must set the connection path first. Failures in the logging methods
' are caught, and only a location text is written into the shared error object's ProgrammName.
Imports sylavoZwInfo


Public Class EventLog
    Const vers As String = "#1#"

    Private err As hvwAllgError.hvwAllgError
    Private EventCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Loaded by startLogging. Each logging method reloads it before adding a row, so the row count
    ''' it uses reflects the table at call time.
    ''' </summary>
    Private EventData As DataTable

#Region "Enums"
    Public Enum EventTypes
        Open = 1
        Close
    End Enum
#End Region

#Region "Sub New"
    ''' <summary>
    ''' Takes the mandate database path and the shared error object from the info object.
    ''' </summary>
    Public Sub New(ByVal info As hvwZwInfo.hvwZwInfo)
        Try

            EventCon.pfad = info.HvDbPfadMand
            err = info.AllgError
            err.ProgrammName = "selreDex"

        Catch ex As Exception
            err.ProgrammName = "EventLog.vb, in New"
        End Try
    End Sub

    Public Sub New(ByVal pfad As String, ByVal _err As hvwAllgError.hvwAllgError)
        EventCon.pfad = pfad
        err = _err
    End Sub
#End Region

#Region "Mehtoden"
    Public Sub startLogging()
        Try
            EventData = EventCon.abfrageAusführen("SELECT * FROM EventLog")

        Catch ex As Exception
            err.ProgrammName = "EventLog.vb, in startLogging"
            ' Rethrows so the calling logging method skips building the row. The caller's catch
            ' then replaces this location text with its own.
            Throw
        End Try
    End Sub

    Public Sub updateEvent(ByVal userNr As Integer, ByVal userName As String, ByVal progName As String)
        Try
            startLogging()
            Dim time As String = Format(Now, "dd.MM.yyyy - HH:mm:ss")
            ' The new number is the loaded row count. With 42 rows the event gets 42, whatever the
            ' highest existing EventNr is.
            Dim EventNr As Integer = EventData.Rows.Count
            Dim newEvent As DataRow = EventData.NewRow()

            newEvent("EventNr") = EventNr
            newEvent("EventUserNr") = userNr
            newEvent("EventUserName") = userName
            newEvent("EventProgramm") = progName
            newEvent("EventDatum") = time
            ' Unlike the other logging methods, this one leaves EventMandNr unset.
            newEvent("EventType") = "Update"

            EventData.Rows.Add(newEvent)
            EventCon.update()
        Catch ex As Exception
            ' The exception is swallowed. Callers get no signal that the event was not saved, and
            ' only ProgrammName records where it failed.
            err.ProgrammName = "EventLog.vb, in updateEvent"
        End Try

    End Sub

    Public Sub addEvent(ByVal userNr As Integer, ByVal userName As String, ByVal progName As String, Optional ByVal mandNr As Integer = 0)
        Try
            startLogging()
            Dim time As String = Format(Now, "dd.MM.yyyy - HH:mm:ss")
            Dim EventNr As Integer = EventData.Rows.Count
            Dim newEvent As DataRow = EventData.NewRow()

            newEvent("EventNr") = EventNr
            newEvent("EventUserNr") = userNr
            newEvent("EventUserName") = userName
            newEvent("EventProgramm") = progName
            newEvent("EventDatum") = time
            ' addEvent and removeEvent differ only in this EventType text.
            newEvent("EventType") = "Öffnen"
            newEvent("EventMandNr") = mandNr

            EventData.Rows.Add(newEvent)
            EventCon.update()
        Catch ex As Exception
            err.ProgrammName = "EventLog.vb, in addEvent"
        End Try

    End Sub

    Public Sub removeEvent(ByVal userNr As Integer, ByVal userName As String, ByVal progName As String, Optional ByVal mandNr As Integer = 0)
        Try
            startLogging()
            Dim time As String = Format(Now, "dd.MM.yyyy - HH:mm:ss")
            Dim EventNr As Integer = EventData.Rows.Count
            Dim newEvent As DataRow = EventData.NewRow()

            newEvent("EventNr") = EventNr
            newEvent("EventUserNr") = userNr
            newEvent("EventUserName") = userName
            newEvent("EventProgramm") = progName
            newEvent("EventDatum") = time
            newEvent("EventType") = "Schließen"
            newEvent("EventMandNr") = mandNr

            EventData.Rows.Add(newEvent)
            EventCon.update()
        Catch ex As Exception
            err.ProgrammName = "EventLog.vb, in removeEvent"
        End Try

    End Sub

    ' Protokolliert eine Änderung der Vorschreibungen; EventVoDatum und EventVoUpdateID
    ' verbinden den Eintrag mit VoPoLogDatum und VoPoÄndArt der geänderten Zeilen.
    Public Sub addVoEvent(ByVal userNr As Integer, ByVal userName As String, ByVal voArtBezeichnung As String, ByVal mandNr As Integer, ByVal voArt As Integer)
        Try
            startLogging()
            ' Now is read once so that EventDatum and EventVoDatum describe the same moment.
            Dim jetzt As Date = Now
            Dim newEvent As DataRow = EventData.NewRow()

            newEvent("EventNr") = EventData.Rows.Count
            newEvent("EventUserNr") = userNr
            newEvent("EventUserName") = userName
            newEvent("EventProgramm") = voArtBezeichnung
            newEvent("EventDatum") = Format(jetzt, "dd.MM.yyyy - HH:mm:ss")
            newEvent("EventType") = "Update"
            newEvent("EventMandNr") = mandNr
            newEvent("EventVoUpdateID") = voArt
            ' Strips sub-second ticks, so 12:00:05.730 becomes 12:00:05. This matches the
            ' whole-second precision of the EventDatum text.
            newEvent("EventVoDatum") = jetzt.AddTicks(-(jetzt.Ticks Mod TimeSpan.TicksPerSecond))

            EventData.Rows.Add(newEvent)
            EventCon.update()
        Catch ex As Exception
            err.ProgrammName = "EventLog.vb, in addVoEvent"
        End Try
    End Sub
#End Region

End Class
