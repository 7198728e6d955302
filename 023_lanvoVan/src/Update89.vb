''' <summary>
''' Adds a LetzteWS date column to SubBeWertsDaten and to BeWertsDaten in the Mand database, then
''' fills it so that no row keeps null. Each statement has its own Try, so one failure does not stop
''' the ones after it. Errors that ErrorValid does not filter go into Report.
''' </summary>
Public Class Update89
    Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub
    Sub New()
        MyBase.New()
        version = 89
    End Sub

    Public Overrides Sub update()
        version = 89
        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()
        Try
            DBMand.abfrageAusführen("ALTER TABLE SubBeWertsDaten ADD COLUMN SubBeWsLetzteWS DATE")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report += vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try


        Try
            ' This must run after the ALTER above. On a rerun, the IS NULL filter leaves values
            ' set earlier untouched.
            DBMand.abfrageAusführen("UPDATE SubBeWertsDaten SET SubBeWsLetzteWS = #00:00:00# WHERE SubBeWsLetzteWS IS NULL;")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report += vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE BeWertsDaten ADD COLUMN BeWsLetzteWS DATE")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report += vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try


        Try
            ' Copies BeLetzteWS from the BestandseinheitsDaten row with matching BeBeNr and
            ' BeObjNr, but only where BeWsLtztIndex is not 0 and BeWsLetzteWS is still null. This
            ' must run before the fill below, because that fill would take every null row and
            ' leave none to match here.
            DBMand.abfrageAusführen("UPDATE BeWertsDaten INNER JOIN " & _
                                " BestandseinheitsDaten ON (BeWertsDaten.BeWsBeNr = BestandseinheitsDaten.BeBeNr) " & _
                                " AND (BeWertsDaten.BeWsObjNr = BestandseinheitsDaten.BeObjNr) " & _
                                " SET BeWertsDaten.BeWsLetzteWS = [BestandseinheitsDaten]![BeLetzteWS] " & _
                                " WHERE (BestandseinheitsDaten.BeLetzteWS IS NOT NULL) " & _
                                " AND (BeWertsDaten.BeWsLtztIndex <> 0) " & _
                                " AND (BeWertsDaten.BeWsLetzteWS IS NULL);")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report += vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try


        Try
            DBMand.abfrageAusführen("UPDATE BeWertsDaten SET BeWsLetzteWS = #00:00:00# WHERE BeWsLetzteWS IS NULL;")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report += vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try


        If Report = "" Then Report = vbNewLine & "Keine Fehler bei der Durchführung."
        Report = "Update 89:" & Report

        DBMand.schließen()
    End Sub
End Class
