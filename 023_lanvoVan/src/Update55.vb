''' <summary>
''' Creates the Sub tables as empty copies of the Bestandnehmer tables in the mandant database. It
''' adds extra columns to them and Rechtsbereich columns to three existing tables, then sets primary
''' keys on the Sub tables. Each schema statement runs in its own Try, so one failure is logged
''' through ErrorValid and the rest still run; a table that already exists on a rerun is one such
''' failure. Keys are added last because two of them include columns that are only added earlier in
''' this method. The three backfill UPDATEs run outside any Try.
''' </summary>
Public Class Update55
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub
    Public Sub New()
        version = 55
    End Sub

#Disable Warning BC42105 ' Function doesn't return a value on all code paths
#Disable Warning BC42105 ' Function doesn't return a value on all code paths
    Public Overrides Sub update()

        version = 55

        ' Both connections are opened from the paths in Info, so init must be called first; they
        ' are closed at the end of the method.
        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()
        DBAllg.pfad = Info.HvDbPfadAllg
        DBAllg.verbinden()

        Try
            DBMand.abfrageAusführen("")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try

        '*****************************************************
        '"Grundeinstellungen: Abrechnungskreise" eingefügt
        '13.03.2023

        Try
            ' WHERE 1=2 matches no row, so SELECT INTO creates SubBestandnehmerDaten with the
            ' source columns but copies no data. The next four tables use the same pattern.
            DBMand.abfrageAusführen("SELECT * INTO SubBestandnehmerDaten FROM BestandnehmerDaten WHERE 1=2")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try

        Try
            DBMand.abfrageAusführen("SELECT * INTO SubBestandnehmerBuchungen FROM BestandnehmerBuchungen WHERE 1=2")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try

        Try
            DBMand.abfrageAusführen("SELECT * INTO SubBnBankVerbind FROM BnBankVerbind WHERE 1=2")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try

        Try
            DBMand.abfrageAusführen("SELECT * INTO SubBeWertsDaten FROM BeWertsDaten WHERE 1=2")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try

        Try
            DBMand.abfrageAusführen("SELECT * INTO SubBestandnehmerSalden FROM BestandnehmerSalden WHERE 1=2")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try

        Try
            ' VoSubBn becomes part of the SubVorschreibungen primary key below, so it must be
            ' added before that ALTER.
            DBMand.abfrageAusführen("ALTER TABLE SubVorschreibungen ADD COLUMN VoSubBn INTEGER")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try

        Try
            ' BeWsBnNr is likewise part of the SubBeWertsDaten key; if this column is not added,
            ' that later key statement fails too.
            DBMand.abfrageAusführen("ALTER TABLE SubBeWertsDaten ADD COLUMN BeWsBnNr INTEGER")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE SubBestandnehmerBuchungen ADD COLUMN BbUeberleitungKZ INTEGER")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE AllgPostenDaten ADD COLUMN PoRechtsbereich INTEGER")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try
        ' Rows that existed before the ALTER have NULL in the new column; this sets them to 0. It
        ' also runs when the ALTER was rejected because the column already exists, and touches
        ' only rows still NULL.
        DBMand.abfrageAusführen("UPDATE AllgPostenDaten SET PoRechtsbereich = 0 WHERE PoRechtsbereich IS NULL")

        Try
            DBMand.abfrageAusführen("ALTER TABLE ObjKanzleiKontenStamm ADD COLUMN KontoRechtsbereich INTEGER")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try
        ' Same backfill for KontoRechtsbereich; rows already holding a value are left unchanged.
        DBMand.abfrageAusführen("UPDATE ObjKanzleiKontenStamm SET KontoRechtsbereich = 0 WHERE KontoRechtsbereich IS NULL")

        Try
            DBMand.abfrageAusführen("ALTER TABLE AbrPosBkBlöcke ADD COLUMN BkRechtsbereich INTEGER")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try
        ' Same backfill for BkRechtsbereich in AbrPosBkBlöcke.
        DBMand.abfrageAusführen("UPDATE AbrPosBkBlöcke SET BkRechtsbereich = 0 WHERE BkRechtsbereich IS NULL")

        Try
            DBMand.abfrageAusführen("ALTER TABLE SubBestandnehmerDaten ADD COLUMN VersAdrNr INTEGER")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try

        Try
            ' Seven-column composite key. For the ALTER to succeed, existing rows must hold
            ' unique, non-null combinations of these columns, including the VoSubBn added above.
            DBMand.abfrageAusführen("ALTER TABLE SubVorschreibungen ADD PRIMARY KEY(VoPoObjNr, VoPoBeNr, VoPoNr, VoPoBetrag, VoPoAbDatum, VoPoBnNr, VoSubBn)")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try

        Try
            ' The Sub tables copied above start empty, so on a first run these key statements meet
            ' no existing rows.
            DBMand.abfrageAusführen("ALTER TABLE SubBestandnehmerBuchungen ADD PRIMARY KEY(BbObjNr, BbBeNr, BbBnNr, BbDatum, BbBelegNr, BbNr)")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE SubBnBankVerbind ADD PRIMARY KEY(EzObjNr, EzBeNr, EzBnNr)")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE SubBestandnehmerDaten ADD PRIMARY KEY(BnObjNr, BnBeNr, BnBnNr)")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try

        Try
            ' This key includes BeWsBnNr, which was added to the copied table above.
            DBMand.abfrageAusführen("ALTER TABLE SubBeWertsDaten ADD PRIMARY KEY(BeWsObjNr, BeWsBeNr, BeWsBnNr, BeWsPoNr)")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE SubBestandnehmerSalden ADD PRIMARY KEY(BsObjNr, BsBeNr, BsBnNr)")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try
        '*****************************************************

        If Report = "" Then Report = vbNewLine & "Keine Fehler bei der Durchführung."
        Report = "Update 55:" & Report

        DBMand.schließen()
        DBAllg.schließen()

    End Sub

End Class
