''' <summary>
''' Upgrades the mandate database to schema version 40 and collects a readable result in Report.
''' init must run first so update can read the database paths from Info. Each schema change runs in
''' its own Try, so one failing statement never stops the next; its message is added to Report only
''' when ErrorValid accepts it. The changes create LoeschSpaceDirektBuchen, add KreisNr and
''' LoeschPos columns to five booking tables, and add single columns to three more tables. Report
''' then gets a heading, and both connections are closed.
''' </summary>
Public Class Update40
    Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Public Sub New()
        MyBase.New()
        version = 40
    End Sub

    Public Overrides Sub update()
        version = 40

        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand

        DBAllg.verbinden()
        DBMand.verbinden()

        'Tabellen neu erstellen
        Try
            ' The AUTOINCREMENT column LoeschBuAuto is the primary key, so each row gets its own
            ' number without the caller supplying one.
            DBMand.abfrageAusführen("CREATE TABLE LoeschSpaceDirektBuchen (LoeschBuAuto AUTOINCREMENT, LoeschBuObjNr LONG, LoeschBuKontoNr text(10),LoeschBuDatum date,LoeschBuBelegNr LONG, LoeschBuNr LONG,LoeschBuBetrag currency, LoeschBuSH text(1), LoeschBuText1 text (80),LoeschBuGegKontoNr text (10), LoeschBuJournalNr LONG, LoeschBuJournalPlazierungNr LONG, LoeschBuArt text(4), LoeschBuKreisNr LONG, LoeschBuLoeschPos LONG, PRIMARY KEY(LoeschBuAuto))")
        Catch ex As Exception
            ' Messages for which ErrorValid returns False are dropped without trace; accepted ones
            ' are appended on a new line after a Fehler prefix.
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message
        End Try

        ' Each of the five booking tables gets its own prefixed KreisNr column, matching
        ' LoeschBuKreisNr in the table created above.
        Try
            DBMand.abfrageAusführen("ALTER TABLE ObjKanzleiBuchungen2011 ADD COLUMN BuKreisNr LONG")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message
        End Try
        Try
            DBMand.abfrageAusführen("ALTER TABLE BestandnehmerBuchungen ADD COLUMN BbKreisNr LONG")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message
        End Try
        Try
            DBMand.abfrageAusführen("ALTER TABLE DebitorenBuchungen ADD COLUMN DbKreisNr LONG")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message
        End Try
        Try
            DBMand.abfrageAusführen("ALTER TABLE HeBuchungen ADD COLUMN HbKreisNr LONG")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message
        End Try
        Try
            DBMand.abfrageAusführen("ALTER TABLE KreditorenBuchungen ADD COLUMN KbKreisNr LONG")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message
        End Try

        ' The same five tables again, now for the LoeschPos column that matches LoeschBuLoeschPos.
        Try
            DBMand.abfrageAusführen("ALTER TABLE ObjKanzleiBuchungen2011 ADD COLUMN BuLoeschPos LONG")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message
        End Try
        Try
            DBMand.abfrageAusführen("ALTER TABLE BestandnehmerBuchungen ADD COLUMN BbLoeschPos LONG")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message
        End Try
        Try
            DBMand.abfrageAusführen("ALTER TABLE DebitorenBuchungen ADD COLUMN DbLoeschPos LONG")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message
        End Try
        Try
            DBMand.abfrageAusführen("ALTER TABLE HeBuchungen ADD COLUMN HbLoeschPos LONG")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message
        End Try
        Try
            DBMand.abfrageAusführen("ALTER TABLE KreditorenBuchungen ADD COLUMN KbLoeschPos LONG")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message
        End Try

        Try
            DBMand.abfrageAusführen("ALTER TABLE AllgMailOpt ADD COLUMN AllgaccPC text(255)")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message
        End Try


        ' Each of these three has its own Try, so a failing ALTER does not stop the ones after it.
        Try
            DBMand.abfrageAusführen("ALTER TABLE Vorschreibungen ADD COLUMN VoBereitsVerbucht LONG")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message
        End Try
        Try
            DBMand.abfrageAusführen("ALTER TABLE ObjKanzleiKontenstamm ADD COLUMN KontoPVAZusatz yesno")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message
        End Try
        Try
            DBMand.abfrageAusführen("ALTER TABLE Vorschreibungen ADD COLUMN VoPoUeberleitungsBetrag currency")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message
        End Try


        ' Nothing compares equal to an empty string in Visual Basic, so this also covers an unset
        ' Report. Example: with no accepted errors the final text is the heading, a new line and
        ' Keine Fehler bei der Durchführung; with two accepted errors it is the heading followed
        ' by two Fehler lines.
        If Report = "" Then Report = vbNewLine & "Keine Fehler bei der Durchführung."
        Report = "Update 40:" & Report

        ' Both connections are closed only after every step has run, since the Try blocks catch
        ' each statement's exception.
        DBMand.schließen()
        DBAllg.schließen()
    End Sub


End Class
