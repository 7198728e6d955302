Imports hvwDBCon

Public Class Update103
    Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    'So wird die Versionsnummer in den AllgEinstellungen abgelegt
    Public Sub New()
        version = 103
    End Sub

    'Die tatsächliche Update-Funktion. Beginnt meist mit dem Setzen der Versionsnummer
    'Danach erfolgt die Beschreibung der Datenbankänderung. Ist keine Änderung notwendig, wird diese Zeile einfach ausgelassen
    'Anschließend wird immer mittels Report=... (+=) angefügt ist dieser String nicht leer, wird er in die Hinweisbox angezeigt
    Public Overrides Sub update()
        version = 103

        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()

        DBAllg.pfad = Info.HvDbPfadAllg
        DBAllg.verbinden()

        ' Each column is added on its own, so a column that already exists does not stop the
        ' other two from being added.
        AusführenEinzeln("ALTER TABLE BeWertsDaten ADD COLUMN BeWsUebernahmeInVo DATE;")
        AusführenEinzeln("ALTER TABLE BeWertsDaten ADD COLUMN BeWsLaufObjStatus DATE;")
        AusführenEinzeln("ALTER TABLE BeWertsDaten ADD COLUMN BeWsZeitstempel DATE;")

        Try
            ' This is a separate Try, so existing rows get a value even when the columns
            ' already existed. #00:00:00# is the zero date/time value and is stored in place
            ' of NULL.
            DBMand.abfrageAusführen("UPDATE BeWertsDaten SET BeWsUebernahmeInVo = #00:00:00# WHERE BeWsUebernahmeInVo IS NULL;")
            DBMand.abfrageAusführen("UPDATE BeWertsDaten SET BeWsLaufObjStatus = #00:00:00# WHERE BeWsLaufObjStatus IS NULL;")
            DBMand.abfrageAusführen("UPDATE BeWertsDaten SET BeWsZeitstempel = #00:00:00# WHERE BeWsZeitstempel IS NULL;")
        Catch ex As Exception
            If (ErrorValid(ex.Message)) Then
                Report += vbCrLf + "Fehler: " + ex.Message + vbCrLf + vbCrLf
            End If
        End Try

        Try
            ' The table is created in the general database that all clients share, so for a
            ' second client this step fails; the note appended below says so. The key allows
            ' one entry per version and PC name.
            DBAllg.abfrageAusführen("CREATE TABLE UpdateHistorie(" +
                                    "UpPCName text(255), " +
                                    "UserName text(255), " +
                                    "UpUserNr INTEGER, " +
                                    "UpDatum DATE, " +
                                    "UpVersion text(25), " +
                                    "PRIMARY KEY(UpVersion, UpPCName))")
        Catch ex As Exception
            If (ErrorValid(ex.Message)) Then
                Report += vbCrLf + "Fehler: " + ex.Message + vbCrLf + vbCrLf +
                    "(HINWEIS: Dieser Fehler kann auch auftreten, wenn das Update bereits für einen anderen Mandanten " +
                    "durchgeführt wurde.)" + vbCrLf
            End If
        End Try

        Try
            ' The IBAN is part of the key, so the same BnBankObjNr, BnBankBeNr and BnBankBnNr
            ' can have several IBANs.
            DBMand.abfrageAusführen("CREATE TABLE BankverbindungProBn " +
                                    "(BnBankObjNr LONG, BnBankBeNr LONG, BnBankBnNr LONG, " +
                                    " BnBankIBAN TEXT(36), BnBankBIC TEXT(11), BnBankAuftraggeber TEXT(255), " +
                                    " CONSTRAINT PrimaerSchluessel " +
                                    " PRIMARY KEY (BnBankObjNr, BnBankBeNr, BnBankBnNr, BnBankIBAN));")
        Catch ex As Exception
            If (ErrorValid(ex.Message)) Then
                Report += vbCrLf + "Fehler: " + ex.Message + vbCrLf + vbCrLf
            End If
        End Try

        'BnBankverbindungen von EzBnBankverbindungen in die neue Tabelle übertragen
        'Wenn die alte Tabelle leer ist, so wird die Überprüfung übersprungen
        EzBnBankverbindungenInNeueTabelleEinlesen()

        If (Report = "") Then
            Report = vbCrLf + "Keine Fehler bei der Durchführung."
        End If

        Report = "Update " + version.ToString + ": " + Report

        DBMand.schließen()
        DBAllg.schließen()
    End Sub

    ''' <summary>
    ''' Copies every BnBankVerbind row with a non-blank EzIBAN into BankverbindungProBn, once
    ''' per key. This also runs when CREATE TABLE above failed because the table exists, and
    ''' rows already present are skipped. Errors always go to Report, without passing through
    ''' ErrorValid.
    ''' </summary>
    Private Sub EzBnBankverbindungenInNeueTabelleEinlesen()
        Try
            Dim ezBnBankverbindungen As DataTable
            Using db As New hvwDBConNET
                db.pfad = Info.HvDbPfadMand
                ezBnBankverbindungen = db.abfrageAusführen("SELECT * FROM BnBankVerbind ORDER BY EzObjNr, EzBeNr, EzBnNr, EzIBAN; ")
            End Using

            'Ist kein Eintrag vorhanden, zurückkehren
            If (ezBnBankverbindungen Is Nothing) OrElse (ezBnBankverbindungen.Rows.Count = 0) Then
                Exit Sub
            End If

            Dim bnBankverbindungen As DataTable
            Using db As New hvwDBConNET
                db.pfad = Info.HvDbPfadMand
                bnBankverbindungen = db.abfrageAusführen("SELECT * FROM BankverbindungProBn ORDER BY BnBankObjNr, BnBankBeNr, BnBankBnNr, BnBankIBAN; ")

                'Ist keine Tabelle vorhanden, zurückkehren
                If (bnBankverbindungen Is Nothing) Then
                    Exit Sub
                End If

                frmProg = New frmProgress
                ' The maximum counts all source rows, but only inserted rows advance the bar,
                ' so skipped rows leave it short of the maximum.
                frmProg.progBar.Maximum = ezBnBankverbindungen.Rows.Count
                frmProg.progBar.Value = 0
                frmProg.lblProgress.Text = "Verarbeite BN-Bankverbindungen: "
                Application.DoEvents()

                frmProg.Show()

                ' Rows added in this loop are also in bnBankverbindungen, so a key repeated in
                ' the source is inserted only once. LIKE compares for equality as long as the
                ' IBAN contains no * or %. A null key value or a quote in EzIBAN breaks the
                ' filter, and the exception ends the whole transfer.
                For Each row As DataRow In ezBnBankverbindungen.Rows
                    'Die Bankverbindung muss gefüllt sein
                    If (row.IsNull("EzIBAN")) OrElse (Trim(row("EzIBAN").ToString).Length = 0) Then
                        Continue For
                    End If

                    'Überprüfe, ob die Bankverbindung bereits exisitert
                    Dim results() As DataRow = bnBankverbindungen.Select("BnBankObjNr = " & row("EzObjNr") &
                                                                         " AND BnBankBeNr = " & row("EzBeNr") &
                                                                         " AND BnBankBnNr = " & row("EzBnNr") &
                                                                         " AND BnBankIBAN LIKE '" & row("EzIBAN") & "'")

                    'Füge die Bankverbindung nur einmal ein
                    If (results.Length > 0) Then
                        Continue For
                    End If

                    frmProg.progBar.PerformStep()
                    frmProg.lblProgress.Text = "Verarbeite BN-Bankverbindungen: " & frmProg.progBar.Value & " / " & frmProg.progBar.Maximum
                    Application.DoEvents()

                    'Füge die Bankverbindung nun ein
                    Dim newBnBankverbindungRow As DataRow = bnBankverbindungen.NewRow()
                    ' The IBAN is stored untrimmed. A null BIC or name becomes an empty
                    ' string.
                    newBnBankverbindungRow("BnBankObjNr") = row("EzObjNr")
                    newBnBankverbindungRow("BnBankBeNr") = row("EzBeNr")
                    newBnBankverbindungRow("BnBankBnNr") = row("EzBnNr")
                    newBnBankverbindungRow("BnBankIBAN") = row("EzIBAN")

                    'BIC wird zu einem String-Feld geändert und leerer Strings auch hinzu. deswegen muss überprüft werden
                    If (Not row.IsNull("EzBIC")) Then
                        newBnBankverbindungRow("BnBankBIC") = row("EzBIC")
                    Else
                        newBnBankverbindungRow("BnBankBIC") = ""
                    End If
                    If (Not row.IsNull("EzName")) Then
                        newBnBankverbindungRow("BnBankAuftraggeber") = row("EzName")
                    Else
                        newBnBankverbindungRow("BnBankAuftraggeber") = ""
                    End If
                    bnBankverbindungen.Rows.Add(newBnBankverbindungRow)
                Next
                frmProg.Close()

                'Schließe die Datenbank und speichere die Daten
                db.update()
                Application.DoEvents()
                db.schließen()
            End Using
        Catch ex As Exception
            If (frmProg IsNot Nothing) Then
                frmProg.Close()
            End If
            Report += vbCrLf + "Beim Einlesen der EZDaten in die neue Tabelle ist ein Fehler aufgetreten. " + vbCrLf +
            "Fehler: " + ex.Message
        End Try
    End Sub

End Class
