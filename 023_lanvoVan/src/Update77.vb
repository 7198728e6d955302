''' <summary>
''' Adds columns to three mandant tables: three to ObjSchlDaten, one to BeSchlDaten and two to
''' ObjEntgPoDaten. Each ALTER is followed by an UPDATE that fills the new column in rows where it
''' is NULL. Every column has its own Try, so a failure on one, such as a column that already
''' exists, skips only that column's fill while the rest still run. ObjSchlAltVonSchlüssel and both
''' KalkArt columns start at -1, and the Betrag columns and BeSchlAutoNeuKalk start at 0. init must
''' come first, because update reads the database path from Info.
''' </summary>
Public Class Update77
    Inherits Update
    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Sub New()
        version = 77
    End Sub

    Public Overrides Sub update()
        version = 77
        ' Alte Assistentendaten in die neuen/geänderten Massenänderungs-/Assistentendaten migrieren

        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()

        Try
            DBMand.abfrageAusführen("ALTER TABLE ObjSchlDaten ADD COLUMN ObjSchlAltVonSchlüssel LONG")
            ' Filling only NULL rows keeps values that are already set when the method runs again
            ' on a database that already has the column.
            DBMand.abfrageAusführen("UPDATE ObjSchlDaten SET ObjSchlAltVonSchlüssel=-1 WHERE ObjSchlAltVonSchlüssel IS NULL")
        Catch ex As Exception
            If ErrorValid(ex.Message) = True Then
                Report += vbNewLine & "Fehler: " & ex.Message & ControlChars.NewLine & ControlChars.NewLine
            End If
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE ObjSchlDaten ADD COLUMN ObjSchlAltKalkArt LONG")
            DBMand.abfrageAusführen("UPDATE ObjSchlDaten SET ObjSchlAltKalkArt=-1 WHERE ObjSchlAltKalkArt IS NULL")
        Catch ex As Exception
            If ErrorValid(ex.Message) = True Then
                Report += vbNewLine & "Fehler: " & ex.Message & ControlChars.NewLine & ControlChars.NewLine
            End If
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE ObjSchlDaten ADD COLUMN ObjSchlAltBetrag CURRENCY")
            DBMand.abfrageAusführen("UPDATE ObjSchlDaten SET ObjSchlAltBetrag=0 WHERE ObjSchlAltBetrag IS NULL")
        Catch ex As Exception
            If ErrorValid(ex.Message) = True Then
                Report += vbNewLine & "Fehler: " & ex.Message & ControlChars.NewLine & ControlChars.NewLine
            End If
        End Try

        'VO-Kalk-Typen umkonvertieren
        'Alt:	0=Betrag konstant
        '		1=Prozent (Bezug: Ursprünglicher Betrag)
        '		2=Prozent (Bezug: MW o. Wertsich. + evtl.Leerstand)
        '		3=Prozent (Bezug: WGF + ges. Leerstand)
        '		4=Prozent (Bezug: WGF + gew. Leerstand)
        '		5=Betrag konstant brutto (rechnet MWSt aufgrund der konstanten Endsumme rück)
        'Neu:	1=Brutto-Betrag konstant
        '		2=Netto-Prozent von Max
        '		3=Brutto-Prozent von Max
        '		4=Brutto-Prozent von Soll + o. Wa +VdV
        '		5=Brutto-Prozent Soll + Wa + VdV
        '		6=Brutto-Prozent Soll + gew L.Stdn + VdV
        '		7=Neu kalkulieren

        Try
            ' These statements only add BeSchlAutoNeuKalk and set it to 0 in existing rows; no
            ' existing calculation-type value is changed by this method.
            DBMand.abfrageAusführen("ALTER TABLE BeSchlDaten ADD COLUMN BeSchlAutoNeuKalk LONG")
            DBMand.abfrageAusführen("UPDATE BeSchlDaten SET BeSchlAutoNeuKalk=0 WHERE BeSchlAutoNeuKalk IS NULL")
        Catch ex As Exception
            If ErrorValid(ex.Message) = True Then
                Report += vbNewLine & "Fehler: " & ex.Message & ControlChars.NewLine & ControlChars.NewLine
            End If
        End Try

        Try
            ' Existing position rows start with an old amount of 0, while the old calculation kind
            ' added next starts at -1.
            DBMand.abfrageAusführen("ALTER TABLE ObjEntgPoDaten ADD COLUMN ObjPoAltBetrag CURRENCY")
            DBMand.abfrageAusführen("UPDATE ObjEntgPoDaten SET ObjPoAltBetrag=0 WHERE ObjPoAltBetrag IS NULL")
        Catch ex As Exception
            If ErrorValid(ex.Message) = True Then
                Report += vbNewLine & "Fehler: " & ex.Message & ControlChars.NewLine & ControlChars.NewLine
            End If
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE ObjEntgPoDaten ADD COLUMN ObjPoAltKalkArt LONG")
            DBMand.abfrageAusführen("UPDATE ObjEntgPoDaten SET ObjPoAltKalkArt=-1 WHERE ObjPoAltKalkArt IS NULL")
        Catch ex As Exception
            If ErrorValid(ex.Message) = True Then
                Report += vbNewLine & "Fehler: " & ex.Message & ControlChars.NewLine & ControlChars.NewLine
            End If
        End Try

        ' Report stays empty when every step succeeded or every error was filtered out by
        ' ErrorValid, and then receives the success line.
        If Report = "" Then
            Report = ControlChars.NewLine & "Keine Fehler bei der Durchführung."
        End If

        Report = "Update 77:" & Report

        ' The mandant connection opened at the start is closed after the report is complete.
        DBMand.schließen()
    End Sub
End Class
