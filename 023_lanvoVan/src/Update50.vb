''' <summary>
''' Adds one column to ObjKanzleiKontenstamm and two text(30) columns to ObjDaten in the mandant
''' database. It then builds the Report text and closes both connections, which were opened from the
''' Info paths set by init.
''' </summary>
Public Class Update50
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub
    Public Sub New()
        version = 50
    End Sub

#Disable Warning BC42105 ' Für diese Funktion ist kein einheitlicher Rückgabewert verfügbar.
    Public Overrides Sub update()

        version = 50

        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()
        DBAllg.pfad = Info.HvDbPfadAllg
        DBAllg.verbinden()


        ' Each ALTER sits in its own Try, so if KontoVSTKuerz already exists the two ObjDaten
        ' columns are still attempted.
        Try
            DBMand.abfrageAusführen("ALTER TABLE ObjKanzleiKontenstamm ADD COLUMN KontoVSTKuerz long")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try


        Try
            DBMand.abfrageAusführen("ALTER TABLE ObjDaten ADD COLUMN ObjZinslTextMRG text(30)")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try


        Try
            DBMand.abfrageAusführen("ALTER TABLE ObjDaten ADD COLUMN ObjZinslTextWEG text(30)")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try


        ' Only an empty Report gets the no-errors line; in either case the update number is
        ' prefixed on the next line.
        If Report = "" Then Report = vbNewLine & "Keine Fehler bei der Durchführung."
        Report = "Update 50:" & Report


        DBMand.schließen()
        DBAllg.schließen()

    End Sub


End Class
