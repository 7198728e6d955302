''' <summary>
''' Brings the client database to version 114. It adds and fills a journal column and a fittings
''' column, seeds an empty Namenslisten text, and widens BestandnehmerBuchungen.BbGegKontoNr to 12
''' characters. The widening works on a copy: BestandnehmerBuchungen_NEU is created, filled from the
''' original and swapped in by two ADOX renames, which leaves the old data as
''' BestandnehmerBuchungen_ALT. The rebuild runs only while the column size reported by ADOX is not
''' 12, so a repeated run skips it. A progress form is shown unless the client path contains
''' \restore\hv.
''' </summary>
Public Class Update114 : Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)

        Info = nf

    End Sub

    Public Sub New()

        version = 114

    End Sub

    Public Overrides Sub update()

        version = 114

        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()

        '#623reopen - Abschluss der Sub-Verwaltung per Journalzeile
        Try

            DBMand.abfrageAusführen("ALTER TABLE BhJahresDaten ADD COLUMN BhJournalObjSub LONG")

        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbCrLf & vbCrLf

        End Try

        Try

            ' Rows that existed before the ALTER get 0 instead of NULL, and the IS NULL filter
            ' leaves values set by an earlier run untouched.
            DBMand.abfrageAusführen("UPDATE BhJahresDaten SET BhJournalObjSub = 0 WHERE BhJournalObjSub IS NULL")

        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbCrLf & vbCrLf

        End Try

        '#600 - Freie Verwendung des Re-/Ab-Ausstattungs-Feldes
        Try

            DBMand.abfrageAusführen("ALTER TABLE BeAusstattung ADD COLUMN FreieVerwendung TEXT(255)")

        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbCrLf & vbCrLf
        End Try

        Try

            ' Same fill pattern, using an empty string for existing fittings rows.
            DBMand.abfrageAusführen("UPDATE BeAusstattung SET FreieVerwendung = '' WHERE  FreieVerwendung IS NULL")

        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbCrLf & vbCrLf
        End Try

        Try
            Dim namensLst As String = ""
            ' Inserts a Namenslisten row for client 0 with empty text; if the insert fails, the
            ' message is handled like that of any other step.
            DBMand.abfrageAusführen("INSERT INTO TexteSys (TxtArt, TxtObjNr, TxtText) VALUES('Namenslisten', 0,'" & namensLst & "')")

        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbCrLf & vbCrLf
        End Try


        '1. BestandnehmerBuchungen: BbGegKontonr von 7 auf 12

        Try

            '1. Check: ist es wirklich noch ein 7-stelliges Feld?

            If Not ZeichenlängeIstbereitsErhöht("BestandnehmerBuchungen", "BbGegKontoNr", 12) Then

                'Kein Freilauf bei der Direktinstallation (per Restore)
                If Info.HvDbPfadMand.IndexOf("\restore\hv") < 0 Then
                    ' frmProg is created only on this path, and each later use of it in update is
                    ' guarded by the same restore test.
                    frmProg = New frmProgress()
                    frmProg.progBar.Maximum = 3
                    frmProg.progBar.Value = 1
                    frmProg.lblProgress.Text = "Anzahl Zeichen der Gegenkontonummer wird erhöht: "
                    frmProg.Show()
                    frmProg.DoRefresh()
                    System.Threading.Thread.Sleep(250)
                    frmProg.DoRefresh()
                End If

                ' Stays True only if both the structure copy and the row copy succeed, and it
                ' decides whether the tables are swapped.
                Dim kopieErfolgreich As Boolean = True

                '3. Neue Tabelle erzeugen

                Try

                    If Info.HvDbPfadMand.IndexOf("\restore\hv") < 0 Then

                        frmProg.DoRefresh()
                        frmProg.progBar.Value = 2
                        frmProg.lblProgress.Text = "Erstelle Kopie der Tabelle BN Buchungen... "
                        frmProg.DoRefresh()
                        System.Threading.Thread.Sleep(250)
                        frmProg.DoRefresh()

                    End If

                    With DBMand
                        ' WHERE 1=2 matches no row, so SELECT INTO creates an empty table with the
                        ' same columns. The primary key is added afterwards because SELECT INTO
                        ' does not carry keys over. The column is widened while the table is still
                        ' empty.
                        .abfrageAusführen("SELECT * INTO BestandnehmerBuchungen_NEU FROM BestandnehmerBuchungen WHERE 1=2")
                        .abfrageAusführen("ALTER TABLE BestandnehmerBuchungen_NEU ADD PRIMARY KEY(BbObjNr, BbBeNr, BbBnNr, BbDatum, BbBelegNr, BbNr)")
                        .abfrageAusführen("ALTER TABLE BestandnehmerBuchungen_NEU ALTER COLUMN BbGegKontoNr TEXT(12)")
                    End With

                Catch ex As Exception
                    kopieErfolgreich = False
                    If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbCrLf & vbCrLf
                End Try

                Try

                    If Info.HvDbPfadMand.IndexOf("\restore\hv") < 0 Then        'Ohne Freilauf bei Direktinstallation

                        frmProg.DoRefresh()
                        frmProg.progBar.Value = 3
                        frmProg.lblProgress.Text = "Klone Datensätze ... " & frmProg.progBar.Value & " / " & frmProg.progBar.Maximum
                        frmProg.DoRefresh()
                        System.Threading.Thread.Sleep(250)
                        frmProg.DoRefresh()

                    End If

                    ' Copies every row by column position; existing values fit because the target
                    ' column is now wider.
                    DBMand.abfrageAusführen("INSERT INTO BestandnehmerBuchungen_NEU SELECT * FROM BestandnehmerBuchungen")

                Catch ex As Exception
                    kopieErfolgreich = False
                    If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbCrLf & vbCrLf
                End Try

                '4. Alte Tabelle umbenennen

                If Info.HvDbPfadMand.IndexOf("\restore\hv") < 0 Then        'Ohne Freilauf

                    ' Moves the bar to its maximum of 3 before the cleanup step.
                    frmProg.progBar.Value = frmProg.progBar.Maximum     'Fortschrittsanzeige im Reiter Updates

                    frmProg.lblProgress.Text = "Aufräumarbeiten... " & frmProg.progBar.Value & " / " & frmProg.progBar.Maximum
                    frmProg.DoRefresh()
                    System.Threading.Thread.Sleep(250)
                    frmProg.DoRefresh()

                End If

                Try

                    ' The swap happens only after both copy steps succeeded; otherwise the
                    ' original table stays under its name. The old table is renamed first so its
                    ' name is free for the new one.
                    If kopieErfolgreich Then

                        RenameTable("BestandnehmerBuchungen", "BestandnehmerBuchungen_ALT")

                        '5. Neue Tabelle umbenennen
                        RenameTable("BestandnehmerBuchungen_NEU", "BestandnehmerBuchungen")

                    End If

                Finally

                    ' Finally closes the progress form even if a rename throws, and that exception
                    ' then reaches the outer Catch.
                    If Info.HvDbPfadMand.IndexOf("\restore\hv") < 0 Then        'Ohne Freilauf bei Direktinstallation

                        frmProg.Close()

                        Application.DoEvents()

                    End If

                End Try

            End If

        Catch ex As Exception
            ' Catches failures of the size check and of the renames, for example a table or column
            ' name that ADOX cannot find.
            If ErrorValid(ex.Message) Then Report &= vbNewLine & "Fehler: " & ex.Message & vbCrLf & vbCrLf

        End Try

        If Report = "" Then Report = vbNewLine & "Keine Fehler bei der Durchführung."
        Report = "Update " & version.ToString & ": " & Report

        DBMand.schließen()

    End Sub

    ''' <summary>
    ''' Returns True when SubBestandnehmerDaten has at least one row and False when the query yields
    ''' Nothing. It uses its own connection, which Using disposes.
    ''' </summary>
    Private Function SubVerwaltungAktiv() As Boolean

        Using dbCon As New hvwDBCon.hvwDBConNET

            dbCon.pfad = Info.HvDbPfadMand

            Dim subDaten As DataTable = dbCon.abfrageAusführen("SELECT * FROM SubBestandnehmerDaten ORDER BY SubBnObjNr, SubBnBeNr ;")

            If subDaten Is Nothing Then Return False

            Return subDaten.Rows.Count > 0

        End Using

    End Function

    ''' <summary>
    ''' Loads the empty _NEU table through DBMand and reads the source through a separate
    ''' connection. It imports each row into the DBMand table, advancing the progress bar per row,
    ''' and then saves with DBMand.update. A Nothing result from either query returns False before
    ''' anything is written, and any exception, including one from the save, also yields False. It
    ''' needs frmProg to exist already.
    ''' </summary>
    Private Function DatensatzKlonenErfolgreich() As Boolean

        Try

            Dim dtBuchungenNEU As DataTable = DBMand.abfrageAusführen("SELECT * FROM BestandnehmerBuchungen_NEU ORDER BY BbObjNr, BbBeNr, BbBnNr, BbDatum, BbBelegNr, BbNr;")

            If dtBuchungenNEU Is Nothing Then Return False

            Using dbCon As New hvwDBCon.hvwDBConNET

                dbCon.pfad = Info.HvDbPfadMand

                Dim dtBuchungen As DataTable = dbCon.abfrageAusführen("SELECT * FROM BestandnehmerBuchungen ORDER BY BbObjNr, BbBeNr, BbBnNr, BbDatum, BbBelegNr, BbNr;")

                If dtBuchungen Is Nothing Then Return False

                frmProg.progBar.Maximum = dtBuchungen.Rows.Count
                frmProg.progBar.Value = 0

                Application.DoEvents()

                For Each buchung As DataRow In dtBuchungen.Rows

                    dtBuchungenNEU.ImportRow(buchung)

                    frmProg.progBar.PerformStep()
                    frmProg.lblProgress.Text = "Klone Datensätze ... " & frmProg.progBar.Value & " / " & frmProg.progBar.Maximum
                    Application.DoEvents()

                Next

            End Using

            frmProg.progBar.PerformStep()
            frmProg.lblProgress.Text = "Speichern der geklonten Datensätze ... " & frmProg.progBar.Value & " / " & frmProg.progBar.Maximum
            Application.DoEvents()

            DBMand.update()

            Return True

        Catch ex As Exception
            Return False
        End Try


    End Function

    ''' <summary>
    ''' Scans type-10 journal rows in year and number order and links Sub-Verwaltung history rows to
    ''' the month-change row before them. A Monatswechsel row without Sub-Verwaltung or Gelöscht
    ''' remembers its BhJournalNr. A later row with Sub-Verwaltung and without Gelöscht gets that
    ''' number in BhJournalObjSub if the field is NULL or 0. With the sample rows, 14 is remembered,
    ''' row 15 gets 14 and row 18 is skipped. Changes are saved once, and any error is swallowed.
    ''' </summary>
    Private Sub UpdateAlteSubVerwJournalZeilen()

        'Journalzeilen auf Subs, die vor der EURO-Umstellung abgeschlossen wurden, auslesen
        'und die Referenz zum Obj auf das Journal aufbauen

        Try

            Dim dtJournal As DataTable = DBMand.abfrageAusführen("SELECT * FROM BhJahresDaten WHERE BhJournalArt = 10 ORDER BY BhJahr, BhJournalNr;")

            Dim abschlußGefunden As Boolean = False
            Dim BhJournalNrAbschluß As Integer = 0


            For Each journalZeile As DataRow In dtJournal.Rows

                If journalZeile.IsNull("BhJournalÜbSpezifikation") Then Continue For

                Dim Spezifikation As String = journalZeile.Item("BhJournalÜbSpezifikation").ToString

                '13 | 10 | Monatswechsel von 31.01.2021
                '14 | 10 | Monatswechsel von 30.04.2023
                '15 | 10 | Monatswechsel von 30.04.2023  - Sub-Verwaltung abgeschlossen
                '18 | 10 | Monatswechsel von 30.04.2023  - Gelöscht

                If Spezifikation.IndexOf("Monatswechsel") >= 0 And Spezifikation.IndexOf("Sub-Verwaltung") < 0 And Spezifikation.IndexOf("Gelöscht") < 0 Then

                    'Gelöschte Subs blenden wir aus

                    BhJournalNrAbschluß = CInt(journalZeile.Item("BhJournalNr"))

                    abschlußGefunden = True

                ElseIf abschlußGefunden Then

                    If Spezifikation.IndexOf("Sub-Verwaltung") >= 0 And Spezifikation.IndexOf("Gelöscht") < 0 Then

                        'In dieser Zeile ist die Sub-Verwaltungs-Historienzeile drin, die noch auf das Master-Objekt referenziert ist

                        '.. evtl. bereits konvertiert? Dann tun wir nichts mehr
                        If journalZeile.IsNull("BhJournalObjSub") OrElse journalZeile.Item("BhJournalObjSub") = 0 Then

                            journalZeile.Item("BhJournalObjSub") = BhJournalNrAbschluß

                        End If

                    End If

                End If

            Next

            DBMand.update()

        Catch ex As Exception
        End Try

    End Sub

    ''' <summary>
    ''' Opens an ADODB connection from DBMand's connection string so an ADOX catalog can read the
    ''' column's DefinedSize, and returns True only when that size equals valueToCheck. For example,
    ''' a TEXT(7) column gives 7 ≠ 12, so the rebuild runs; afterwards 12 = 12 and a second run
    ''' skips it.
    ''' </summary>
    Private Function ZeichenlängeIstbereitsErhöht(ByVal dtTableName As String, ByVal dtColumnToResize As String, ByVal valueToCheck As Integer) As Boolean

        Dim catalog As New ADOX.Catalog

        '12 verweise müssen Add-It sein. (erst in View und dann am obersten Solution Eintrag draufklicken. 

        Dim oCon As New ADODB.Connection

        oCon.Open(DBMand.OLEconnection.ConnectionString)

        catalog.ActiveConnection = oCon

        Dim w1 As Integer = catalog.Tables(dtTableName).Columns(dtColumnToResize).DefinedSize
        catalog.ActiveConnection.Close()
        catalog.ActiveConnection = Nothing

        Return w1 = valueToCheck

    End Function

    ''' <summary>
    ''' Renames through ADOX on a fresh connection. Finally closes that connection even when the
    ''' table is not found or the new name is already taken.
    ''' </summary>
    Private Sub RenameTable(ByVal dtTableName As String, ByVal dtNewTableName As String)

        Dim catalog As New ADOX.Catalog
        '12 verweise müssen Add-It sein. (erst in View und dann am obersten Solution Eintrag draufklicken. 

        Dim oCon As New ADODB.Connection

        oCon.Open(DBMand.OLEconnection.ConnectionString)

        catalog.ActiveConnection = oCon

        Try
            catalog.Tables(dtTableName).Name = dtNewTableName
        Finally
            catalog.ActiveConnection.Close()
            catalog.ActiveConnection = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Renames a column through an ADOX catalog on its own connection and closes that connection
    ''' after the rename.
    ''' </summary>
    Private Sub RenameColumn(ByVal dtTableName As String, ByVal dtColumnToRename As String, dtColumnNewName As String)

        Dim catalog As New ADOX.Catalog
        '12 verweise müssen Add-It sein. (erst in View und dann am obersten Solution Eintrag draufklicken. 

        Dim oCon As New ADODB.Connection

        oCon.Open(DBMand.OLEconnection.ConnectionString)

        catalog.ActiveConnection = oCon

        catalog.Tables(dtTableName).Columns(dtColumnToRename).Name = dtColumnNewName

        catalog.ActiveConnection.Close()
        catalog.ActiveConnection = Nothing

    End Sub

End Class
