''' <summary>
''' Upgrades the client database (DBMand) and the shared general database (DBAllg) to version 52 by
''' running a fixed sequence of schema and seed statements through abfrageAusführen. init must run
''' first, because update opens both databases from paths held in Info. Each step sits in its own
''' Try, so one failing statement does not stop the later ones. Failures are appended to the
''' inherited Report text when ErrorValid accepts the message, and both connections are closed at
''' the end. passwVerschlüsseln encodes the passwords of the seeded users, and datumVerschlüsseln
''' offers the same digit-based scheme for dates.
''' </summary>
Public Class Update52
    Inherits Update

    ''' <summary>
    ''' Stores the settings object whose HvDbPfadMand and HvDbPfadAllg properties update reads, so
    ''' this must be called before update.
    ''' </summary>
    Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        ' Info is an inherited member; until init assigns it, update would fail when it
        ' dereferences Info at its first path lookup.
        Info = nf
    End Sub

    ''' <summary>
    ''' Sets the inherited version marker at construction, so the caller can read which update this
    ''' object performs before running it.
    ''' </summary>
    Public Sub New()
        version = 52
    End Sub

    ''' <summary>
    ''' Runs every step against the two connections opened below, in a fixed order where later steps
    ''' rely on earlier ones (for example UserListenIndex must exist before the permission rows are
    ''' inserted). Steps that are repeated, such as for a second client sharing the same general
    ''' database, usually fail harmlessly, and those failures end up in Report.
    ''' </summary>
    Overrides Sub update()
        ' version is set again here, so the value holds even if the constructor's assignment was
        ' changed after construction.
        version = 52
        ' The client database path comes from Info; opening happens outside any Try, so a failing
        ' verbinden propagates to the caller and none of the steps below run.
        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()
        ' The general database is a second, separately opened connection; the tables created on it
        ' are shared, while DBMand holds per-client tables.
        DBAllg.pfad = Info.HvDbPfadAllg
        DBAllg.verbinden()

        ' fehlende Werte für den E-Mail-Versand bei Bestandnehmern auf 0 setzen
        Try
            ' Only NULL values are touched, so repeating the statement changes nothing on a
            ' database already updated; existing 0 or 1 values stay as they are.
            DBMand.abfrageAusführen("UPDATE BestandnehmerDaten SET BnEmailVersandJN = 0 WHERE BnEmailVersandJN IS NULL")
        Catch ex As Exception
            ' Every catch in this method follows the same pattern: the message is added to Report,
            ' framed by line breaks, only when ErrorValid returns True for it; otherwise the
            ' failure is swallowed silently.
            If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            ' konnte das Feld nicht ändern, da es nicht existiert
        End Try

        '###################################################################################
        ' neue Tabelle Objektlöschung anlegen
        '###################################################################################
        Try
            ' The primary key is LoeDatum alone, so the table accepts at most one row per distinct
            ' LoeDatum value; a second insert with the same value fails with a key violation.
            DBMand.abfrageAusführen("CREATE TABLE ObjLoeschung( LoeObjNr INTEGER, LoeBeNr INTEGER, LoeDatum DATE, UserName text(80), ComputerName text(80), PRIMARY KEY( LoeDatum ))")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            ' existiert die Tabelle schon, existien die Felder schon
        End Try


        '###################################################################################
        ' neue Tabelle für Druckeinstellungen anlegen
        '###################################################################################
        Try
            ' The key spans form name, printer and setting name, so each form and printer pair can
            ' store many named settings, each with one numeric value in DruckEinstWert.
            DBAllg.abfrageAusführen("CREATE TABLE AllgDruckEinstellungen(DruckFormularName varchar(80), DruckDrucker varchar(80), DruckEinstellung varchar(80), DruckEinstWert DOUBLE, PRIMARY KEY(DruckFormularName,DruckDrucker,DruckEinstellung))")
        Catch ex As Exception
            ' Because this table lives in the shared database, running the update for a second
            ' client finds it already present; the appended hint text tells the reader that this
            ' error can be expected.
            If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf & "(HINWEIS: Dieser Fehler kann auch auftreten, wenn das Update bereits für einen anderen Mandanten durchgeführt wurde.)" & vbCrLf
            ' existiert die Tabelle schon, existien die Felder schon
        End Try

        '###################################################################################
        ' Email Settings Tabelle anlegen und erste Dummyeinträge
        '###################################################################################
        Try
            ' The CREATE and the seed INSERT share one Try, so when the table already exists the
            ' CREATE throws and the INSERT is skipped, which keeps a rerun from adding a second
            ' placeholder row.
            DBAllg.abfrageAusführen("CREATE TABLE EmailErrorSettings( MailAnzeigeName varchar(80), MailAnzeigeAdresse text(80), MailSMTPHost text(80), MailSMTPPort LONG, MailUserAccount text(80), MailUserPwd text(80), MailSSLenabled BIT, PRIMARY KEY(MailAnzeigeName))")
            ' The seed row supplies all seven columns in order: placeholder display name and
            ' sender text, empty host, port 25, empty account, NULL password and SSL flag 0.
            DBAllg.abfrageAusführen("INSERT INTO EmailErrorSettings VALUES('Anzeigename eingeben', 'Absenderadresse eingeben', '', 25, '', NULL, 0)")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf & "(HINWEIS: Dieser Fehler kann auch auftreten, wenn das Update bereits für einen anderen Mandanten durchgeführt wurde.)" & vbCrLf
            ' existiert die Tabelle schon, existien die Felder schon
        End Try

        ' Erweiterung der Einstellungen um einen Schalter, ob bei einem Fehler ein Mail an den Support gesendet werden soll
        Try
            ' Adds setting number 500 to the client's AllgEinstellungen with AllgEinstWert 0; if a
            ' row with this number already exists, the insert fails and the existing value is
            ' kept.
            DBMand.abfrageAusführen("INSERT INTO AllgEinstellungen (AllgEinstNr,AllgEinstWert,AllgEinstText) VALUES(500, 0, 'Automatischer Versand von Fehlern an Musterdienst')")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message
            ' existiert dieser Eintrag bereits, dann wurde dieses Update bereits für einen anderen Mandanten durchgefhrt
        End Try

        '###################################################################################
        ' Adressen-Tabelle mit getrennten Feldern für Strasse, Tuernummer, Stock, Stiege und Block anlegen
        '###################################################################################
        ' nicht existierende Tabelle und Felder neu anlegen
        Try
            ' Creates the address master with street, door, floor, staircase and block as separate
            ' text columns; the row inserted next is attempted only if this CREATE succeeds, since
            ' both share the Try.
            DBMand.abfrageAusführen("CREATE TABLE AdressStamm( " &
                                    "ADRNummer LONG, " &
                                    "ADRName text(80), " &
                                    "ADRName2 text(80), " &
                                    "ADRName3 text(80), " &
                                    "ADRStrasse text(100), " &
                                    "ADRNation text(40), " &
                                    "ADRPLZ INTEGER, " &
                                    "ADROrt text(40), " &
                                    "ADRTuerNr text(10), " &
                                    "ADRStock text(10), " &
                                    "ADRStiege text(10), " &
                                    "ADRBlock text(10), " &
                                    "ADRTelefonNr text(30), " &
                                    "ADRMobilNr text(30), " &
                                    "ADRFaxNr text(60), " &
                                    "ADREmail text(100), " &
                                    "ADRHomepage text(255)," &
                                    "AdrAnredeSymbol LONG, " &
                                    "AdrEndDatum DATE, " &
                                    "PRIMARY KEY(ADRNummer))")
            ' Seeds address number 0 with one value for each of the 19 columns in declaration
            ' order, ending with AdrAnredeSymbol 0 and a far-future end date given as a text
            ' literal.
            DBMand.abfrageAusführen("INSERT INTO AdressStamm VALUES(0,'Leerstand', '', '', 'keine Adresse zugeordnet', '', 0, '', '', '', '', '', '', '', '', '', '', 0, '31.12.2999')")
        Catch ex As Exception
            ' On an existing table the error is reported first, then the branch below adjusts the
            ' phone columns of that existing table.
            If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message
            ' existiert die Tabelle schon, existien die Felder schon
            If ex.Message.Contains("ist bereits vorhanden") Then
                ' sind die Datentypen schon richtig formatiert, dann wurde das Update bereits angewandt
                Try
                    ' Only runs when the CREATE failed with a message containing the German "ist
                    ' bereits vorhanden"; with any other wording, such as another engine language,
                    ' these ALTER statements are not attempted.
                    DBMand.abfrageAusführen("ALTER TABLE AdressStamm ALTER COLUMN ADRTelefonNr Text(30)")
                Catch ex1 As Exception
                    ' Failures here are reported with the same ErrorValid filter, independently of
                    ' the outer error already added above.
                    If ErrorValid(ex1.Message) Then Report &= vbCrLf & "Fehler: " & ex1.Message & vbCrLf & vbCrLf
                    ' konnte das Feld nicht ändern, da es nicht existiert
                End Try
                ' Kept in its own Try so a failure on the phone column does not prevent the mobile
                ' column from being altered.
                Try
                    ' Sets ADRMobilNr to Text(30), the same width the CREATE above declares, so
                    ' tables created earlier match newly created ones.
                    DBMand.abfrageAusführen("ALTER TABLE AdressStamm ALTER COLUMN ADRMobilNr Text(30)")
                Catch ex1 As Exception
                    If ErrorValid(ex1.Message) Then Report &= vbCrLf & "Fehler: " & ex1.Message & vbCrLf & vbCrLf
                    ' konnte das Feld nicht ändern, da es nicht existiert
                End Try
            End If
        End Try

        '###################################################################################
        ' neue Tabellen für "He-Objekt-Zuteilung anlegen
        '###################################################################################
        Try
            ' The four-part key lets the same object be linked to several combinations of tax
            ' number, tax office number and address number; HeObjGueltigBis falls back to its
            ' declared default when an insert leaves it out.
            DBMand.abfrageAusführen("CREATE TABLE HeObjZuteilung( " &
                                    "HeObjSteuerNr INTEGER, " &
                                    "HeObjFinanzNr INTEGER, " &
                                    "HeObjNrAdressNr INTEGER, " &
                                    "HeObjObjNr INTEGER, " &
                                    "HeObjGueltigAB DATE, " &
                                    "HeObjGueltigBis DATE DEFAULT '31.12.2099', " &
                                    "PRIMARY KEY(HeObjSteuerNr,HeObjFinanzNr,HeObjNrAdressNr,HeObjObjNr))")
        Catch ex As Exception
            ' This table is created in DBMand, yet the message still carries the note about an
            ' update already run for another client.
            If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf & "(HINWEIS: Dieser Fehler kann auch auftreten, wenn das Update bereits für einen anderen Mandanten durchgeführt wurde.)" & vbCrLf
            ' existiert die Tabelle schon, existien die Felder schon
        End Try

        '###################################################################################
        ' neue Tabelle für EventLog anlegen
        '###################################################################################
        Try
            ' Creates the event log and, only if that succeeds, inserts a start row with EventNr 0
            ' so the table is never empty after creation.
            DBMand.abfrageAusführen("CREATE TABLE EventLog( EventNr INTEGER, EventUserNr INTEGER, EventUserName text(80), EventDatum text(25), EventProgramm text(80), EventType text(10), PRIMARY KEY( EventNr ))")
            ' EventDatum is text, not DATE; the format "dd.MM.yyyy - HH:mm:ss" always yields 21
            ' characters (10 for the date, 3 for " - ", 8 for the time), which fits within
            ' text(25).
            DBMand.abfrageAusführen("INSERT INTO EventLog VALUES( 0, 0, 'BeginEvent', '" & Format(Now(), "dd.MM.yyyy - HH:mm:ss") & "', 'BeginEvent', 'BeginEvent')")
        Catch ex As Exception
            ' A rerun fails on the CREATE, so the start row is not inserted twice.
            If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message
            ' wenn es die Tabelle schon gibt
        End Try

        '###################################################################################
        ' neue Tabelle für User Permissions anlegen
        '###################################################################################
        Try
            ' The key of user, program name and program group means the same program name may
            ' appear once per group for each user.
            DBAllg.abfrageAusführen("CREATE TABLE UserPermissions( UserNr INTEGER, UserProgrammName varchar(80), UserProgrammGruppe varchar(10), UserBerechtigung text(12), PRIMARY KEY( UserNr, UserProgrammName, UserProgrammGruppe))")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf & "(HINWEIS: Dieser Fehler kann auch auftreten, wenn das Update bereits für einen anderen Mandanten durchgeführt wurde.)" & vbCrLf
            ' existiert die Tabelle schon, existien die Felder schon
        End Try

        ' Kept separate from the CREATE so the column is also added to a UserPermissions table
        ' that already existed before this update.
        Try
            ' The permission inserts below pass five values, so they depend on this column;
            ' without it, each of those INSERT statements would fail on a column count mismatch.
            DBAllg.abfrageAusführen("ALTER TABLE UserPermissions ADD COLUMN UserListenIndex INTEGER")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf & "(HINWEIS: Dieser Fehler kann auch auftreten, wenn das Update bereits für einen anderen Mandanten durchgeführt wurde.)" & vbCrLf
            ' existiert die Tabelle schon, existien die Felder schon
        End Try

        '###################################################################################
        ' bei der Tabelle Termine das Feld TeOrt anhängen
        '###################################################################################
        Try
            ' Appends a location column to existing appointments; existing rows get NULL for it.
            DBMand.abfrageAusführen("ALTER TABLE Termine ADD COLUMN TeOrt text(80)")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf
            ' existiert dieser Eintrag bereits, dann wurde dieses Update bereits für einen anderen Mandanten durchgefhrt
        End Try

        '###################################################################################
        ' Tabelle TerminDokumente löschen und als TerminDokument neu anlegen
        '###################################################################################
        Try
            ' Dropping discards whatever rows TerminDokumente held; nothing copies them to the new
            ' table, and a missing table is ignored without any report.
            DBMand.abfrageAusführen("DROP TABLE TerminDokumente")
        Catch ex As Exception
            ' wenn es die Tabelle nicht gibt
        End Try
        ' Runs regardless of whether the drop succeeded, because the drop's failure is caught
        ' above.
        Try
            ' The key of document number and appointment number allows several documents per
            ' appointment, each with a path of up to 255 characters.
            DBMand.abfrageAusführen("CREATE TABLE TerminDokument( TeDokNr INTEGER, TeNr INTEGER, TeDokPfad text(255), PRIMARY KEY(TeDokNr,TeNr));")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf
            ' existiert dieser Eintrag bereits, dann wurde dieses Update bereits für einen anderen Mandanten durchgefhrt
        End Try

        '###################################################################################
        ' User und Passwort in AllgemeinHV.mdb legen
        '###################################################################################
        Try
            ' UserDaten has 18 columns; the two seed inserts below pass exactly 18 values in this
            ' column order, so any column added here needs a matching value in both.
            DBAllg.abfrageAusführen("CREATE TABLE UserDaten( UserNr INTEGER, UserName text(80), UserPass text(255), UserMandanten text(255), UserGueltigBis DATE DEFAULT '31.12.2099', UserAnrede text(5), UserStrasse text(100), UserLand text(40), UserPLZ INTEGER, UserOrt text(40), UserTelefonNr text(25), UserMobilNr text(25), UserFaxNr text(25), UserEmail text(100), UserKZ text(4), UserAbteilung text(40), UserPersNr INTEGER, UserSprache text(40), PRIMARY KEY(UserNr))")
        Catch ex As Exception
            ' As a shared-database table it already exists after the first client's update, so
            ' this error is expected on later runs.
            If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf & "(HINWEIS: Dieser Fehler kann auch auftreten, wenn das Update bereits für einen anderen Mandanten durchgeführt wurde.)" & vbCrLf
            ' existiert die Tabelle schon, existien die Felder schon
        End Try

        ' Programmierer
        Try
            ' The password column receives the digit string from passwVerschlüsseln rather than
            ' the plain text; UserMandanten lists client numbers 1 to 12 wrapped in commas at both
            ' ends, so every number, the first and last included, sits between two commas.
            DBAllg.abfrageAusführen("INSERT INTO UserDaten VALUES(0, 'MUSTERDIENST', '" & passwVerschlüsseln("PASSWORT_PLATZHALTER") & "', ',1,2,3,4,5,6,7,8,9,10,11,12,', '31.12.2099', '2', 'Musterstraße 1', 'Österreich', 1000, 'Musterstadt', '+43 1 000 00 00', NULL, '+43 1 000 00 00-50', 'info@musterdienst.example', 'wart', 'Programmwartung', NULL, 'Deutsch')")
        Catch ex As Exception
            ' A separate Try per user means an existing user 0 (duplicate key on UserNr) does not
            ' block the insert of user 1001 below.
            If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf & "(HINWEIS: Dieser Fehler kann auch auftreten, wenn das Update bereits für einen anderen Mandanten durchgeführt wurde.)" & vbCrLf
            ' existiert die Tabelle schon, existien die Felder schon
        End Try

        ' echter Benutzer
        Try
            ' Only UserNr, name, encoded password, client list, validity, salutation code, country
            ' and language are filled; the remaining columns are NULL.
            DBAllg.abfrageAusführen("INSERT INTO UserDaten VALUES(1001, 'H', '" & passwVerschlüsseln("h") & "', ',1,2,3,4,5,6,7,8,9,10,11,12,', '31.12.2099', '0', NULL, 'Österreich', NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, 'Deutsch')")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf & "(HINWEIS: Dieser Fehler kann auch auftreten, wenn das Update bereits für einen anderen Mandanten durchgeführt wurde.)" & vbCrLf
            ' existiert die Tabelle schon, existien die Felder schon
        End Try

        ' All permission rows share one Try, so the first failing insert, for example a duplicate
        ' key on a rerun, skips every row after it. Every row belongs to UserNr 0 with
        ' Vollzugriff, and the fifth value fills UserListenIndex, which counts upward through the
        ' list.
        Try
            ' für die allgemeinen Einträge (Stammdaten muss das rollen (was voraussetzt, dass nur von einer Hautmandanten-Version upgedatet wird)....
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Benutzerstamm', 'admin', 'Vollzugriff', 0)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Firmenstamm', 'admin', 'Vollzugriff', 1)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Mandantenstamm', 'admin', 'Vollzugriff', 2)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Objekt löschen', 'admin', 'Vollzugriff', 3)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Bestandseinheit löschen', 'admin', 'Vollzugriff', 4)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Hauseigentümer löschen', 'admin', 'Vollzugriff', 5)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Soll/Haben-Prüfung, Angleichen', 'system', 'Vollzugriff', 6)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Datenbank reparieren', 'system', 'Vollzugriff', 7)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Normdatenträger kontrollieren', 'system', 'Vollzugriff', 8)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Objekt auslagern/rückspielen', 'system', 'Vollzugriff', 9)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Buchungen zu einer Journalnummer löschen', 'system', 'Vollzugriff', 10)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Alleinstehende BN-Sätze prüfen/löschen', 'system', 'Vollzugriff', 11)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Objekt-Bankkontobezeichnungen ändern', 'system', 'Vollzugriff', 12)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Vorschreibungen analysieren', 'system', 'Vollzugriff', 13)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Vorschreibungsdatümer überprüfen', 'system', 'Vollzugriff', 14)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Bestandnehmernummern überprüfen', 'system', 'Vollzugriff', 15)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'IBAN-Konvertierung durchführen', 'system', 'Vollzugriff', 16)")

            ' Rows in group 'stamm' continue the running UserListenIndex from the admin and system
            ' entries above.
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Adressstamm', 'stamm', 'Vollzugriff', 17)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Textestamm', 'stamm', 'Vollzugriff', 18)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Finanzämterstamm', 'stamm', 'Vollzugriff', 19)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Schlüsselstamm', 'stamm', 'Vollzugriff', 20)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Postenstamm', 'stamm', 'Vollzugriff', 21)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Postengruppe', 'stamm', 'Vollzugriff', 22)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Bk-Blockpositionenstamm', 'stamm', 'Vollzugriff', 23)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'ÖNORM-Positionenstamm', 'stamm', 'Vollzugriff', 24)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Buchungstextestamm', 'stamm', 'Vollzugriff', 25)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Darlehenstamm', 'stamm', 'Vollzugriff', 26)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Objektbeiblatt-Jahresdatenstamm', 'stamm', 'Vollzugriff', 27)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Objekt-HMZzReserve-/EHB-Jahressummen-Stamm', 'stamm', 'Vollzugriff', 28)")

            ' 'Direktbuchen' and 'Buchungsjournale drucken' recur in later groups; this is allowed
            ' because UserProgrammGruppe is part of the primary key.
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Objektstamm', 'objekt', 'Vollzugriff', 29)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Sachkontenstamm', 'objekt', 'Vollzugriff', 30)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Direktbuchen', 'objekt', 'Vollzugriff', 31)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Buchungsjournale drucken', 'objekt', 'Vollzugriff', 32)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Sachkonten Kontobewegungen Bildanzeige', 'objekt', 'Vollzugriff', 33)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Sachkonten Kontoauszug drucken', 'objekt', 'Vollzugriff', 34)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Sachkonten Saldenlisten', 'objekt', 'Vollzugriff', 35)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'USt Voranmeldung', 'objekt', 'Vollzugriff', 36)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'USt Jahreserklärung', 'objekt', 'Vollzugriff', 37)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Buchen Monatswechsel', 'objekt', 'Vollzugriff', 38)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Buchen Jahreswechsel', 'objekt', 'Vollzugriff', 39)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Buchen Lohnverrechnung', 'objekt', 'Vollzugriff', 40)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Allgemeine Buchungsschnittstelle', 'objekt', 'Vollzugriff', 41)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Betriebskostenabrechnung', 'objekt', 'Vollzugriff', 42)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'ÖNORM A4000-Abrechnung', 'objekt', 'Vollzugriff', 43)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Hauptmietzinsreserve', 'objekt', 'Vollzugriff', 44)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Bilanz Saldenliste (analog HV7)', 'objekt', 'Vollzugriff', 46)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Bilanz, GuV', 'objekt', 'Vollzugriff', 46)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Rechnungswesen', 'objekt', 'Vollzugriff', 47)")

            ' The 'be/bn' group starts here with index 48, continuing the sequence of the 'objekt'
            ' group.
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Bestandseinheiten-/Bestandnehmerstamm', 'be/bn', 'Vollzugriff', 48)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Direktbuchen', 'be/bn', 'Vollzugriff', 49)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Buchung Zahlungseingang Zahlscheine', 'be/bn', 'Vollzugriff', 50)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Buchung Zahlungseingang Einzüge', 'be/bn', 'Vollzugriff', 51)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Buchungsjournale drucken', 'be/bn', 'Vollzugriff', 52)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Bestandnehmer Kontobewegungen (Bildkonto)', 'be/bn', 'Vollzugriff', 53)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Bestandnehmerdatenexport für Internet', 'be/bn', 'Vollzugriff', 54)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Bestandnehmerkontoauszüge', 'be/bn', 'Vollzugriff', 55)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Einzüge Ausgabe auf Normdatenträger', 'be/bn', 'Vollzugriff', 56)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Guthaben-/Rückstandsliste', 'be/bn', 'Vollzugriff', 57)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Mahnungen Zahlscheine mit Allongedruck', 'be/bn', 'Vollzugriff', 58)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Indexstamm', 'be/bn', 'Vollzugriff', 59)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Wertsicherung', 'be/bn', 'Vollzugriff', 60)")

            ' Group 'he' continues the index sequence with 61 to 67.
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'He-Kontenstamm', 'he', 'Vollzugriff', 61)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Direktbuchen', 'he', 'Vollzugriff', 62)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Hauseigentümer Kontoauszüge drucken', 'he', 'Vollzugriff', 63)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Hauseigentümer Kontobewegungen (Bildkonto)', 'he', 'Vollzugriff', 64)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Honorarrechnungen drucken', 'he', 'Vollzugriff', 65)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Hauseigentümer Abrechnung', 'he', 'Vollzugriff', 66)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Beiblatt zur Einkommenssteuererklärung', 'he', 'Vollzugriff', 67)")

            ' Groups 'kred' and 'deb' use parallel program names, and only the group value tells
            ' them apart in the key.
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Kreditorenkontenstamm', 'kred', 'Vollzugriff', 68)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Direktbuchen', 'kred', 'Vollzugriff', 69)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Kreditoren Kontenbewegungen (Bildkonto)', 'kred', 'Vollzugriff', 70)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Kreditoren Kontoauszug drucken', 'kred', 'Vollzugriff', 71)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Kreditoren Saldenliste', 'kred', 'Vollzugriff', 72)")

            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Debitorenkontenstamm', 'deb', 'Vollzugriff', 73)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Direktbuchen', 'deb', 'Vollzugriff', 74)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Debitoren Kontenbewegungen (Bildkonto)', 'deb', 'Vollzugriff', 75)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Debitoren Kontoauszug drucken', 'deb', 'Vollzugriff', 76)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Debitoren Saldenliste', 'deb', 'Vollzugriff', 77)")

            ' The 'überweis' group covers indexes 78 to 90.
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Bankleitzahlenstamm', 'überweis', 'Vollzugriff', 78)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Bankkontenstamm', 'überweis', 'Vollzugriff', 79)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Kreditorenstamm', 'überweis', 'Vollzugriff', 80)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Überweisung erfassen / ändern', 'überweis', 'Vollzugriff', 81)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'erfasste Überweisungen Bildanzeige', 'überweis', 'Vollzugriff', 82)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'erfasste Überweisungen Listendruck', 'überweis', 'Vollzugriff', 83)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Überweisung Ausgabe auf Normdatenträger', 'überweis', 'Vollzugriff', 84)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Überweisung reaktivieren', 'überweis', 'Vollzugriff', 85)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Überweisung automatisch buchen', 'überweis', 'Vollzugriff', 86)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Belege für Ablage in Akt drucken', 'überweis', 'Vollzugriff', 87)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Vorratsüberweisung erfassen / ändern', 'überweis', 'Vollzugriff', 88)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Erfasste Vorratsüberweisungen Bildanzeige', 'überweis', 'Vollzugriff', 89)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Vorratsüberweisungen abrufen', 'überweis', 'Vollzugriff', 90)")

            ' The 'drucke' group ends the list with index 103, the last row inserted in this
            ' block.
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Objektliste', 'drucke', 'Vollzugriff', 91)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Zinsliste, Jahreszinsliste', 'drucke', 'Vollzugriff', 92)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Verständigungen', 'drucke', 'Vollzugriff', 93)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Zahlscheine', 'drucke', 'Vollzugriff', 94)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Be-Indexdatenliste', 'drucke', 'Vollzugriff', 95)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Befristete Mietverträge', 'drucke', 'Vollzugriff', 96)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Leerstehungsliste', 'drucke', 'Vollzugriff', 97)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Kautionsdatenliste', 'drucke', 'Vollzugriff', 98)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Einzugsdaten-/Bankdatenliste', 'drucke', 'Vollzugriff', 99)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Unterschriften-/Anwesenheitsliste', 'drucke', 'Vollzugriff', 100)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Adressetiketten', 'drucke', 'Vollzugriff', 101)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'Stammblätter', 'drucke', 'Vollzugriff', 102)")
            DBAllg.abfrageAusführen("INSERT INTO UserPermissions VALUES(0, 'FAB Finanzamtsbestätigungen', 'drucke', 'Vollzugriff', 103)")
        Catch ex As Exception
            ' On a rerun the first insert already hits the existing key, so only that one error
            ' reaches Report, together with the hint about another client.
            If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf & "(HINWEIS: Dieser Fehler kann auch auftreten, wenn das Update bereits für einen anderen Mandanten durchgeführt wurde.)" & vbCrLf
            ' existiert die Tabelle schon, existien die Felder schon
        End Try

        '###################################################################################
        ' Feld RollNr zu den Vorschreibungen hinzu
        '###################################################################################
        Try
            ' Adds the LONG column VoRollNr to Vorschreibungen; existing rows hold NULL until
            ' something writes to it.
            DBMand.abfrageAusführen("ALTER TABLE Vorschreibungen ADD COLUMN VoRollNr LONG")
        Catch ex As Exception
            ' Without ErrorValid's approval a "column already exists" failure leaves no trace in
            ' Report.
            If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message
            ' schon da
        End Try

        ' Same LONG column for the tenant bookings, named BbRollNr to match that table's prefix.
        Try
            DBMand.abfrageAusführen("ALTER TABLE BestandnehmerBuchungen ADD COLUMN BbRollNr LONG")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message
            ' schon da
        End Try

        ' Targets the year-suffixed ObjKanzleiBuchungen2011 table by its exact name; a database
        ' without that table only produces a reported or swallowed error.
        Try
            ' BuRollNr completes the set of three roll number columns added in this section.
            DBMand.abfrageAusführen("ALTER TABLE ObjKanzleiBuchungen2011 ADD COLUMN BuRollNr LONG")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message
            ' schon da
        End Try

        '###################################################################################
        ' neue Tabellen für alte Vorschreibungen anlegen
        '###################################################################################
        Try
            ' Mirrors the prescription columns, including VoRollNr; the key spans object, unit,
            ' position, amount, start date and tenant number, so the same position may be stored
            ' again whenever any of these differs.
            DBMand.abfrageAusführen("CREATE TABLE Vorschreibungen_alt( " &
            "VoPoObjNr LONG, " &
            "VoPoBeNr LONG, " &
            "VoPoNr LONG, " &
            "VoPoBetrag CURRENCY, " &
            "VoPoMwstProzent LONG, " &
            "VoPoÄndArt LONG, " &
            "VoPoAbDatum DATE, " &
            "VoPoBisDatum DATE, " &
            "VoPoBnNr LONG, " &
            "VoPoFremdWKz text(3), " &
            "VoPoFremdWAenderDatum DATE, " &
            "VoAenderungsDatum DATE, " &
            "VoPoUeberleitungsBetrag CURRENCY, " &
            "VoBereitsVerbucht LONG, " &
            "VoRollNr LONG, " &
            "PRIMARY KEY(VoPoObjNr, VoPoBeNr,VoPoNr, VoPoBetrag,VoPoAbDatum,VoPoBnNr))")
        Catch ex As Exception
            ' Unlike most steps, a failure here appends only the message, without trailing blank
            ' lines.
            If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message
        End Try

        '###################################################################################
        ' Datenbestände schließen
        '###################################################################################
        If Report = "" Then Report = vbCrLf & "Keine Fehler bei der Durchführung."
        ' Prefixes the collected text, so a run without reported errors yields "Update 52:"
        ' followed by a line break and the no-errors sentence.
        Report = "Update 52:" & Report

        ' Both connections are closed in the same order they were opened; since every step catches
        ' its own exceptions, execution always reaches these lines once both connections are open.
        DBMand.schließen()
        DBAllg.schließen()
    End Sub

    ''' <summary>
    ''' Turns a date given as text into an 11-digit string: month times 3 as two digits, then year
    ''' times 2 as five digits, then day times 27 as four digits.
    ''' </summary>
    Private Function datumVerschlüsseln(ByVal entschlDatum As String) As String
        ' Errors such as an unparsable date jump to the err label, so the function returns no
        ' digit string in that case.
        On Error GoTo err
        Dim yeari As Integer
        Dim meri As Integer
        Dim dayi As Integer
        Dim meringer As Integer
        Dim dayinger As Integer
        Dim yeari36 As String
        Dim meri36 As String
        Dim dayi36 As String
        Dim zsges As String
        Dim datum As Date

        ' The implicit String to Date conversion follows the current culture; text it cannot parse
        ' raises an error that lands at err.
        datum = entschlDatum

        ' DatePart extracts the three components as numbers before they are scaled below.
        yeari = DatePart("yyyy", datum)
        meri = DatePart("M", datum)
        dayi = DatePart("d", datum)

        ' Day 31 becomes 837 and month 12 becomes 36, the largest values possible, so the formats
        ' below always have room; a four-digit year doubled needs at most five digits.
        dayi = dayi * 27
        meri = meri * 3
        yeari = yeari * 2

        ' The copies keep the scaled values in separate variables before formatting, without
        ' changing them.
        meringer = meri
        dayinger = dayi
        ' Zero padding gives each part a fixed width, for example day 15 scaled to 405 prints as
        ' "0405" and month 3 scaled to 9 prints as "09".
        yeari36 = Format(yeari, "00000")
        meri36 = Format(meringer, "00")
        dayi36 = Format(dayinger, "0000")
        ' Order is month, year, day; a reader splitting the string must take 2, 5 and 4 characters
        ' in that order.
        zsges = meri36 & yeari36 & dayi36
        ' RTrim has no effect here, because the formatted parts contain no trailing spaces.
        datumVerschlüsseln = RTrim(zsges)
        Exit Function
' Records a program name on the err object and hands the failure to VbStandardFehler; the return
' value stays unassigned.
err:
        err.ProgrammName = "hvwPasswortStamm, in DatumVerschlüsseln"
        err.VbStandardFehler()
    End Function

    ''' <summary>
    ''' Encodes a password as four digits per character: the character is uppercased, its code is
    ''' multiplied by 3 and padded with zeros. For "ab" this gives A = 65, times 3 = 195 ("0195"),
    ''' and B = 66, times 3 = 198 ("0198"), so the result is "01950198".
    ''' </summary>
    Public Function passwVerschlüsseln(ByVal entschlPassw As String) As String
        ' Any runtime error inside the loop jumps to err, and the function then returns whatever
        ' had been assigned, which is nothing.
        On Error GoTo err
        Dim pi As Integer
        Dim cout As Integer
        Dim zs1 As Integer
        Dim zs2, buchst As String
        Dim zsges As String
        Dim entschlPasswLen As Integer

        ' Trailing spaces are removed first, so "ab  " and "ab" give the same result, while
        ' leading spaces are kept and encoded.
        entschlPassw = RTrim(entschlPassw)
        ' For an empty or all-space input the loop does not run and zsges stays unassigned, so the
        ' function returns Nothing rather than an empty string.
        For cout = 1 To Len(entschlPassw)
            zs1 = cout * 4 - 3
            ' Uppercasing makes the encoding case-insensitive: "a" and "A" both produce "0195".
            buchst = Mid(entschlPassw, cout, 1)
            buchst = UCase(buchst)
            ' Asc returns the character's code in the current code page, so the same character can
            ' yield different digits under a different system code page.
            pi = Asc(buchst)
            pi = pi * 3

            ' Codes up to 3333 stay within four digits after tripling; a larger code would give a
            ' longer group and break the fixed width of four characters per character.
            zs2 = Format(pi, "0000")
            ' Groups are appended in input order, so the output is always four times as long as
            ' the trimmed input within the range above.
            zsges = zsges + zs2
        Next
        passwVerschlüsseln = zsges
        Exit Function
' Same error path as datumVerschlüsseln, with its own program name text for the handler.
err:
        err.ProgrammName = "hvwPasswortStamm, in PasswVerschlüsseln"
        err.VbStandardFehler()
    End Function

End Class
