' Three database upgrade steps (70, 71 and 72) share one pattern, each a subclass of Update. The
' caller must call init first to store the path info, because update reads every database path
' from Info. update opens DBMand (step 72 also opens DBAllg), runs ALTER, UPDATE, CREATE TABLE and
' INSERT statements in separate Try groups, and then closes the connections. A failure skips only
' the rest of its own group. Its message is added to the shared Report only when ErrorValid
' accepts it. At the end Report becomes a summary headed "Update NN:".
Imports System.IO
Imports quariRa.Error3
''' <summary>
''' Upgrade step 70 works only on the DBMand database. It adds recipient number columns to
''' Überweisungen and account label columns to two tables, and creates the contact, address and link
''' tables.
''' </summary>
Public Class Update70 : Inherits Update

    ''' <summary>
    ''' Stores the path info that update later reads for the database locations, so this must run
    ''' before update.
    ''' </summary>
    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    ''' <summary>
    ''' The constructor sets version so the step can be identified before update runs; update
    ''' assigns the same value again.
    ''' </summary>
    Sub New()
        version = 70
    End Sub

    Overrides Sub update()
        version = 70
        DBMand.pfad = Info.HvDbPfadMand
        ' The connection opened here is used by every statement below and is closed only at the
        ' end of update.
        DBMand.verbinden()
        ' All four ALTERs share one Try, so if one fails, the columns after it in this group are
        ' not added.
        Try
            DBMand.abfrageAusführen("ALTER TABLE Überweisungen ADD COLUMN UeEmpfObjNr LONG")
            DBMand.abfrageAusführen("ALTER TABLE Überweisungen ADD COLUMN UeEmpfBeNr LONG")
            DBMand.abfrageAusführen("ALTER TABLE Überweisungen ADD COLUMN UeEmpfBnNr LONG")
            DBMand.abfrageAusführen("ALTER TABLE Überweisungen ADD COLUMN UeEmpfHeNr LONG")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
        End Try

        ' Existing rows get NULL in a newly added column. These statements set that column to 0
        ' only where it is still NULL, so values already present stay unchanged if the step runs
        ' again. This group is separate from the ALTER group, so it still runs when an ALTER
        ' fails.
        Try
            DBMand.abfrageAusführen("UPDATE Überweisungen SET UeEmpfObjNr = 0 WHERE UeEmpfObjNr IS NULL")
            DBMand.abfrageAusführen("UPDATE Überweisungen SET UeEmpfBeNr = 0 WHERE UeEmpfBeNr IS NULL")
            DBMand.abfrageAusführen("UPDATE Überweisungen SET UeEmpfBnNr = 0 WHERE UeEmpfBnNr IS NULL")
            DBMand.abfrageAusführen("UPDATE Überweisungen SET UeEmpfHeNr = 0 WHERE UeEmpfHeNr IS NULL")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
        End Try

        ' If the first ALTER fails, the HauseigentümerDaten column is not attempted, because both
        ' share this Try.
        Try
            DBMand.abfrageAusführen("ALTER TABLE BnBankVerbind ADD COLUMN EzBankKtoBezeich TEXT(50)")
            DBMand.abfrageAusführen("ALTER TABLE HauseigentümerDaten ADD COLUMN HeBankKtoBezeich TEXT(50)")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
        End Try

        ' Fills the new text columns with an empty string instead of NULL, again only where no
        ' value exists.
        Try
            DBMand.abfrageAusführen("UPDATE BnBankVerbind SET EzBankKtoBezeich = '' WHERE EzBankKtoBezeich IS NULL")
            DBMand.abfrageAusführen("UPDATE HauseigentümerDaten SET HeBankKtoBezeich = '' WHERE HeBankKtoBezeich IS NULL")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
        End Try

        ' KontaktDaten is keyed by ADRNummer. AnschriftsDaten below uses the same key column name,
        ' and AnschrKontaktZwTbl links the two.
        Try
            DBMand.abfrageAusführen("CREATE TABLE KontaktDaten " & _
                " (ADRNummer LONG, " & _
                "ADRName TEXT(80), " & _
                "ADRName2 TEXT(80), " & _
                "ADRName3 TEXT(80), " & _
                "AdrAnredeSymbol INTEGER, " & _
                " ADRTelefonNr TEXT(25), " & _
                " ADRMobilNr TEXT(25), " & _
                " ADRFaxNr TEXT(25), " & _
                " ADREmail TEXT(100), " & _
                " ADRHomepage TEXT(100), " & _
                " CONSTRAINT PrimaerSchluessel " & _
                " PRIMARY KEY (ADRNummer));")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
        End Try

        Try
            DBMand.abfrageAusführen("CREATE TABLE AnschriftsDaten " & _
          " (ADRNummer LONG, " & _
          "ADRStrasse TEXT(100), " & _
          "ADRNation TEXT(40), " & _
          "ADRPLZ INTEGER, " & _
          "ADROrt TEXT(40), " & _
          " ADRTuerNr TEXT(10), " & _
          " ADRStock TEXT(10), " & _
          " ADRStiege TEXT(10), " & _
          " ADRBlock TEXT(10), " & _
          " CONSTRAINT PrimaerSchluessel " & _
          " PRIMARY KEY (ADRNummer));")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
        End Try

        ' The link table has a composite key (KontaktID, AnschrID), so each contact and address
        ' pair can appear only once, while one contact can still have several addresses.
        Try
            DBMand.abfrageAusführen("CREATE TABLE AnschrKontaktZwTbl " & _
        " (KontaktID LONG, " & _
        "AnschrID LONG, " & _
        "ADREndDatum DATE, " & _
        "CONSTRAINT PrimaerSchluessel " & _
        " PRIMARY KEY (KontaktID, AnschrID));")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
        End Try


        ' An empty Report means no accepted error was added above, so the success text is used
        ' instead. For example, with no errors Report ends as "Update 70:" + line break + "Keine
        ' Fehler bei der Durchführung.". With one accepted error X it ends as "Update 70:" + line
        ' break + "Fehler: X" + two line breaks.
        If Report = "" Then
            Report = vbCrLf & "Keine Fehler bei der Durchführung."
        End If
        ' The header is put in front last, so it comes before either the success text or the
        ' collected error lines.
        Report = "Update 70:" & Report
        DBMand.schließen()
    End Sub
End Class

#Region "Update 71"

''' <summary>
''' Upgrade step 71 adds two LONG columns to HeBeiblJahresDaten in DBMand. Unlike the other steps,
''' it does not back-fill them with values.
''' </summary>
Public Class Update71 : Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Sub New()
        version = 71
    End Sub

    Overrides Sub update()
        version = 71
        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()

        ' Both ALTERs share one Try. If the first fails, HeInstAnfJahr is not added.
        Try
            DBMand.abfrageAusführen("ALTER TABLE HeBeiblJahresDaten ADD COLUMN HeInstJahre LONG")
            DBMand.abfrageAusführen("ALTER TABLE HeBeiblJahresDaten ADD COLUMN HeInstAnfJahr LONG")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
        End Try

        If Report = "" Then
            Report = vbCrLf & "Keine Fehler bei der Durchführung."
        End If
        Report = "Update 71:" & Report
        DBMand.schließen()
    End Sub
End Class
#End Region

#Region "Update 72"

''' <summary>
''' Upgrade step 72 changes both databases. It adds columns and settings in DBMand, and creates the
''' e-mail template and signature tables in DBAllg. It also creates the template folders on disk and
''' stores eight template rows that point to them.
''' </summary>
Public Class Update72 : Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Sub New()
        version = 72
    End Sub

    ''' <summary>
    ''' Both connections are opened up front because the statements below alternate between the two
    ''' databases.
    ''' </summary>
    Overrides Sub update()
        version = 72
        DBAllg.pfad = Info.HvDbPfadAllg
        DBAllg.verbinden()
        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()

        ' The ALTER and its back-fill share one Try, so the UPDATE is skipped when the ALTER
        ' throws.
        Try
            DBMand.abfrageAusführen("ALTER TABLE BnBankVerbind ADD COLUMN EzErwuenschtAm LONG")
            DBMand.abfrageAusführen("UPDATE BnBankVerbind SET EzErwuenschtAm=0 WHERE EzErwuenschtAm IS NULL")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
        End Try

        ' Each settings row is inserted in its own Try, so a failure on row 995 does not stop row
        ' 994. These two error messages are added without the blank lines that the other groups
        ' append.
        Try
            DBMand.abfrageAusführen("INSERT INTO AllgEinstellungen (AllgEinstNr,AllgEinstWert,AllgEinstText) VALUES(995, 0, 'Absenderadresse als BCC (1=JA, 0=NEIN)')")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message
            End If
        End Try

        Try
            DBMand.abfrageAusführen("INSERT INTO AllgEinstellungen (AllgEinstNr,AllgEinstWert,AllgEinstText) VALUES(994, 0, 'Drucke als PDF für Emailversand exportieren (1=JA, 0=NEIN)')")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message
            End If
        End Try

        ' Existing protocol rows get an empty status text, replacing the NULL the new column would
        ' otherwise hold.
        Try
            DBMand.abfrageAusführen("ALTER TABLE EmailProtokoll ADD COLUMN EmVersandStatus TEXT(255)")
            DBMand.abfrageAusführen("UPDATE EmailProtokoll SET EmVersandStatus='' WHERE EmVersandStatus IS NULL")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
        End Try

        ' The ALTER and the back-fill below sit in separate Try blocks here, so the UPDATE still
        ' runs when this ALTER fails.
        Try
            DBMand.abfrageAusführen("ALTER TABLE HauseigentümerDaten ADD COLUMN HeEmailVersandJN LONG")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
        End Try

        Try
            DBMand.abfrageAusführen("UPDATE HauseigentümerDaten SET HeEmailVersandJN=0 WHERE HeEmailVersandJN IS NULL")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
        End Try

        ' This UPDATE has no WHERE clause, so every row in EmailProtokoll gets 3, including any
        ' row that already had a value.
        Try
            DBMand.abfrageAusführen("ALTER TABLE EmailProtokoll ADD COLUMN EmProAdressArt LONG")
            DBMand.abfrageAusführen("UPDATE EmailProtokoll SET EmProAdressArt=3")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
        End Try

        ' This table is created in DBAllg, not DBMand. The inserts further down depend on it
        ' existing.
        Try
            DBAllg.abfrageAusführen("CREATE TABLE EmailVorlagen " & _
                                    "(MailVorlagenID LONG, " & _
                                    "MailVorlagenName TEXT(100), " & _
                                    "MailVorlagenPfad TEXT(255), " & _
                                    "MailVorlagenText TEXT(255), " & _
                                    "MailVorlagenTextZeitraum TEXT(255), " & _
                                    "MailVorlagenBetreff TEXT(255), " & _
                                    "MailVorlagenBetreffZeitraum TEXT(255), " & _
                                    "MailVorlagenGeschlecht LONG, " & _
                                    "CONSTRAINT PrimaerSchluessel " & _
                                    " PRIMARY KEY (MailVorlagenID));")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
        End Try

        ' The folder lies under the template base path from Info. Any exception from
        ' CreateDirectory is discarded, so the rows below are still inserted even if the folder
        ' could not be created.
        Dim vorlagenZugriffsPfad As String = Info.HvDbPfadTemplate & "\Templates\MailTemplates"
        If Not Directory.Exists(vorlagenZugriffsPfad) Then
            Try
                Directory.CreateDirectory(vorlagenZugriffsPfad)
            Catch ex As Exception
            End Try
        End If

        ' The signature folder sits inside the template folder. Directory.CreateDirectory also
        ' creates any missing parent folders on the way.
        Dim signaturZugriffsPfad As String = Info.HvDbPfadTemplate & "\Templates\MailTemplates\MailSignatur"
        If Not Directory.Exists(signaturZugriffsPfad) Then
            Try
                Directory.CreateDirectory(signaturZugriffsPfad)
            Catch ex As Exception
            End Try
        End If

        ' All eight inserts share one Try. If one fails, for example because rows already exist,
        ' the templates after it are not inserted.
        Try
            Dim vorlagenName As String = "Vorschreibungs-Verständigung"
            Dim vorlagenID As Integer = 1
            ' Single quotes in the path are doubled so the path fits inside a quoted SQL text
            ' value.
            Dim pfadSql As String = vorlagenZugriffsPfad.Replace("'", "''")

            ' Every template row gets four file names built from its own name. For "BK-Abrechnung"
            ' these are BK-Abrechnung.htm, BK-Abrechnung_Zeitraum.htm, BK-Abrechnung.txt and
            ' BK-Abrechnung_Zeitraum.txt. All eight rows share the same path value.
            DBAllg.abfrageAusführen("INSERT INTO EmailVorlagen (MailVorlagenID, MailVorlagenName, MailVorlagenPfad, MailVorlagenText, " _
                                    & "MailVorlagenTextZeitraum, MailVorlagenBetreff, MailVorlagenBetreffZeitraum, MailVorlagenGeschlecht) " _
                                    & "VALUES(" & vorlagenID & ", '" & vorlagenName & "', '" & pfadSql & "' , '" & vorlagenName & ".htm', '" & vorlagenName & "_Zeitraum.htm' " _
                                    & " , '" & vorlagenName & ".txt', '" & vorlagenName & "_Zeitraum.txt', 1)")
            ' vorlagenID starts at 1 and is increased before each of the seven later inserts, so
            ' the rows get IDs 1 to 8 in the order they are written.
            vorlagenID += 1
            vorlagenName = "Wertsicherungs-Verständigung"
            DBAllg.abfrageAusführen("INSERT INTO EmailVorlagen (MailVorlagenID, MailVorlagenName, MailVorlagenPfad, MailVorlagenText, " _
                                   & "MailVorlagenTextZeitraum, MailVorlagenBetreff, MailVorlagenBetreffZeitraum, MailVorlagenGeschlecht) " _
                                   & "VALUES(" & vorlagenID & ", '" & vorlagenName & "', '" & pfadSql & "' , '" & vorlagenName & ".htm', '" & vorlagenName & "_Zeitraum.htm' " _
                                   & " , '" & vorlagenName & ".txt', '" & vorlagenName & "_Zeitraum.txt', 1)")
            vorlagenID += 1
            vorlagenName = "BK-Abrechnung"
            DBAllg.abfrageAusführen("INSERT INTO EmailVorlagen (MailVorlagenID, MailVorlagenName, MailVorlagenPfad, MailVorlagenText, " _
                                    & "MailVorlagenTextZeitraum, MailVorlagenBetreff, MailVorlagenBetreffZeitraum, MailVorlagenGeschlecht) " _
                                    & "VALUES(" & vorlagenID & ", '" & vorlagenName & "', '" & pfadSql & "' , '" & vorlagenName & ".htm', '" & vorlagenName & "_Zeitraum.htm' " _
                                    & " , '" & vorlagenName & ".txt', '" & vorlagenName & "_Zeitraum.txt', 1)")
            vorlagenID += 1
            vorlagenName = "Finanzamtsbestätigung"
            DBAllg.abfrageAusführen("INSERT INTO EmailVorlagen (MailVorlagenID, MailVorlagenName, MailVorlagenPfad, MailVorlagenText, " _
                  & "MailVorlagenTextZeitraum, MailVorlagenBetreff, MailVorlagenBetreffZeitraum, MailVorlagenGeschlecht) " _
                  & "VALUES(" & vorlagenID & ", '" & vorlagenName & "', '" & pfadSql & "' , '" & vorlagenName & ".htm', '" & vorlagenName & "_Zeitraum.htm' " _
                  & " , '" & vorlagenName & ".txt', '" & vorlagenName & "_Zeitraum.txt', 1)")
            vorlagenID += 1
            vorlagenName = "Bestandnehmer Kontoauszug"
            ' The last column differs between rows. IDs 1, 2, 3, 4 and 7 get 1; IDs 5, 6 and 8 get
            ' 0.
            DBAllg.abfrageAusführen("INSERT INTO EmailVorlagen (MailVorlagenID, MailVorlagenName, MailVorlagenPfad, MailVorlagenText, " _
                  & "MailVorlagenTextZeitraum, MailVorlagenBetreff, MailVorlagenBetreffZeitraum, MailVorlagenGeschlecht) " _
                  & "VALUES(" & vorlagenID & ", '" & vorlagenName & "', '" & pfadSql & "' , '" & vorlagenName & ".htm', '" & vorlagenName & "_Zeitraum.htm' " _
                  & " , '" & vorlagenName & ".txt', '" & vorlagenName & "_Zeitraum.txt', 0)")
            vorlagenID += 1
            vorlagenName = "Beiblatt"
            DBAllg.abfrageAusführen("INSERT INTO EmailVorlagen (MailVorlagenID, MailVorlagenName, MailVorlagenPfad, MailVorlagenText, " _
                  & "MailVorlagenTextZeitraum, MailVorlagenBetreff, MailVorlagenBetreffZeitraum, MailVorlagenGeschlecht) " _
                  & "VALUES(" & vorlagenID & ", '" & vorlagenName & "', '" & pfadSql & "' , '" & vorlagenName & ".htm', '" & vorlagenName & "_Zeitraum.htm' " _
                  & " , '" & vorlagenName & ".txt', '" & vorlagenName & "_Zeitraum.txt', 0)")
            vorlagenID += 1
            vorlagenName = "Hauseigentümer-Abrechnung"
            DBAllg.abfrageAusführen("INSERT INTO EmailVorlagen (MailVorlagenID, MailVorlagenName, MailVorlagenPfad, MailVorlagenText, " _
                  & "MailVorlagenTextZeitraum, MailVorlagenBetreff, MailVorlagenBetreffZeitraum, MailVorlagenGeschlecht) " _
                  & "VALUES(" & vorlagenID & ", '" & vorlagenName & "', '" & pfadSql & "' , '" & vorlagenName & ".htm', '" & vorlagenName & "_Zeitraum.htm' " _
                  & " , '" & vorlagenName & ".txt', '" & vorlagenName & "_Zeitraum.txt', 1)")
            vorlagenID += 1
            vorlagenName = "Hauseigentümer Kontoauszug"
            DBAllg.abfrageAusführen("INSERT INTO EmailVorlagen (MailVorlagenID, MailVorlagenName, MailVorlagenPfad, MailVorlagenText, " _
                  & "MailVorlagenTextZeitraum, MailVorlagenBetreff, MailVorlagenBetreffZeitraum, MailVorlagenGeschlecht) " _
                  & "VALUES(" & vorlagenID & ", '" & vorlagenName & "', '" & pfadSql & "' , '" & vorlagenName & ".htm', '" & vorlagenName & "_Zeitraum.htm' " _
                  & " , '" & vorlagenName & ".txt', '" & vorlagenName & "_Zeitraum.txt', 0)")

        Catch ex As Exception
            ' This message is added without the blank lines used by the schema groups.
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message
            End If
        End Try

        ' EmailSignaturen is also created in DBAllg. It is created after the template inserts, so
        ' a failure there does not affect it.
        Try
            DBAllg.abfrageAusführen("CREATE TABLE EmailSignaturen " & _
                                    "(MailSignID LONG, " & _
                                    "MailSignName TEXT(255), " & _
                                    "MailSignPfad TEXT(255), " & _
                                    "MailSignDateiname TEXT(255), " & _
                                    "MailSignIsDefault BIT, " & _
                                    "MailSignIsFromOutlook BIT, " & _
                                    "CONSTRAINT PrimaerSchluessel " & _
                                    " PRIMARY KEY (MailSignID));")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
        End Try

        ' Same summary rule as in steps 70 and 71: the success text appears only when no accepted
        ' error was collected.
        If Report = "" Then
            Report = vbCrLf & "Keine Fehler bei der Durchführung."
        End If
        Report = "Update 72:" & Report
        ' Both connections opened at the start are closed here, DBMand first and then DBAllg.
        DBMand.schließen()
        DBAllg.schließen()

    End Sub
End Class
#End Region
