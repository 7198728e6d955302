' Upgrades a client database and the general database to version 101. update connects both
' databases, then calls GetMailVorlagenPfad, which returns the mail template folder and also loads
' the general database's EmailVorlagen rows into the shared mailVorlagen field.
' ImportiereAlleVorlagenVonAllgDb later copies those rows into the client database, so the path
' lookup must come first. Each schema or data step runs in its own Try, so one failing step does
' not stop the later ones. Only messages that ErrorValid accepts are added to Report, which is
' then prefixed with the version, and both connections are closed.
Imports hvwDBCon
Imports System.IO

Public Class Update101
    Inherits Update

    ''' <summary>
    ''' Holds the rows read from EmailVorlagen in the general database; GetMailVorlagenPfad fills it
    ''' and ImportiereAlleVorlagenVonAllgDb reads it, and it stays Nothing if that read failed
    ''' before the assignment.
    ''' </summary>
    Private mailVorlagen As DataTable

    ''' <summary>
    ''' update takes database paths and the client number from Info, so init has to run before
    ''' update.
    ''' </summary>
    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    'So wird die Versionsnummer in den AllgEinstellungen abgelegt
    Public Sub New()
        version = 101
    End Sub

    'Die tatsächliche Update-Funktion. Beginnt meist mit dem Setzen der Versionsnummer
    'Danach erfolgt die Beschreibung der Datenbankänderung. Ist keine Änderung notwendig, wird diese Zeile einfach ausgelassen
    'Anschließend wird immer mittels Report=... (+=) angefügt ist dieser String nicht leer, wird er in die Hinweisbox angezeigt
    Public Overrides Sub update()
        version = 101

        ' Each pfad is set before its verbinden call; DBAllg receives the IBAN table and DBMand
        ' receives the client settings and templates.
        DBAllg.pfad = Info.HvDbPfadAllg
        DBAllg.verbinden()
        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()

        ' The same folder is stored as setting 667 and is used as the source and target folder for
        ' the template file copies.
        Dim mailVorlagenPfad As String = GetMailVorlagenPfad()

        Try
            ' Single quotes are doubled so a path containing an apostrophe stays inside the SQL
            ' literal, e.g. C:\O'Neil becomes C:\O''Neil.
            DBMand.abfrageAusführen("INSERT INTO AllgEinstellungen VALUES(667, '" + Replace(mailVorlagenPfad, "'", "''") + "', 'Pfad für Email-Vorlagen')")
        Catch ex As Exception
            ' A failure whose message ErrorValid rejects is dropped without any entry in Report.
            If (ErrorValid(ex.Message)) Then
                Report += vbCrLf + "Fehler: " + ex.Message + vbCrLf + vbCrLf
            End If
        End Try

        ' The import only runs if CREATE TABLE succeeded, because an exception from the CREATE
        ' jumps straight to the Catch. A second run against a client that already has the table
        ' therefore copies no rows.
        Try
            'Es wird eine Tabelle mit allen Email-Vorlagen angelegt
            DBMand.abfrageAusführen("CREATE TABLE EmailVorlagen (" &
                "MailVorlagenID LONG, " &
                "MailVorlagenName TEXT(100), " &
                "MailVorlagenPfad TEXT(255), " &
                "MailVorlagenText TEXT(255), " &
                "MailVorlagenTextZeitraum TEXT(255), " &
                "MailVorlagenBetreff TEXT(255), " &
                "MailVorlagenBetreffZeitraum TEXT(255), " &
                "MailVorlagenGeschlecht LONG, " &
                "CONSTRAINT PrimaerSchluessel " &
                " PRIMARY KEY (MailVorlagenID)" &
                ");")

            ImportiereAlleVorlagenVonAllgDb(mailVorlagenPfad)
        Catch ex As Exception
            If (ErrorValid(ex.Message)) Then
                Report += vbCrLf + "Fehler: " + ex.Message + vbCrLf + vbCrLf
            End If
        End Try

        Try
            ' Stores '0' for setting 639, which by its own description means the VO notification
            ' stays switched on.
            DBMand.abfrageAusführen("INSERT INTO AllgEinstellungen VALUES(639, '0', 'Keine VO-Verständigung (0=Nein(VO=JA), 1=Ja(VO=NEIN))')")
        Catch ex As Exception
            If (ErrorValid(ex.Message)) Then
                Report += vbCrLf + "Fehler: " + ex.Message + vbCrLf + vbCrLf
            End If
        End Try

        Try
            ' Goes into the general database, not the client one, with IbanCode as primary key, so
            ' each two-letter country code can appear once; IbanSepaJN is 1 or 0 and IbanLaenge is
            ' the full IBAN length.
            DBAllg.abfrageAusführen("CREATE TABLE IBANStrukturen  " +
                                    "(IbanLand Text(255), IbanCode Text(2), IbanSepaJN BYTE,  IbanLaenge BYTE, IbanBeispiel Text(50),  " +
                                    "CONSTRAINT PrimaerSchluessel  " +
                                    "PRIMARY KEY (IbanCode));")
        Catch ex As Exception
            If (ErrorValid(ex.Message)) Then
                Report += vbCrLf + "Fehler: " + ex.Message + vbCrLf + vbCrLf
            End If
        End Try


        ' All inserts share one Try, so the first insert that throws skips every remaining country
        ' while the rows before it stay. Each IbanLaenge equals the length of its sample, e.g.
        ' 'DE91100000000123456789' has 4 + 18 = 22 characters and is stored with 22.
        Try
            'Verschiedene IBAN-Strukturen hinzufügen
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Österreich','AT',1,20,'AT483200000012345864')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Andorra','AD',0,24,'AD1400080001001234567890')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Vereinigte Arabische Emirate','AE',0,23,'AE460090000000123456789')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Albanien','AL',0,28,'AL35202111090000000001234567')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Aserbaidschan','AZ',0,28,'AZ96AZEJ00000000001234567890')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Bosnien und Herzegowina','BA',0,20,'BA393385804800211234')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Belgien','BE',1,16,'BE71096123456769')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Bulgarien','BG',1,22,'BG18RZBB91550123456789')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Bahrain','BH',0,22,'BH02CITI00001077181611')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Brasilien','BR',0,29,'BR1500000000000010932840814P2')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Weißrussland','BY',0,28,'BY86AKBB10100000002966000000')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Schweiz','CH',1,21,'CH5604835012345678009')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Costa Rica','CR',0,22,'CR23015108410026012345')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Zypern','CY',1,28,'CY21002001950000357001234567')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Tschechische Republik','CZ',1,24,'CZ5508000000001234567899')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Deutschland','DE',1,22,'DE91100000000123456789')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Dänemark','DK',1,18,'DK9520000123456789')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Dominikanische Republik','DO',0,28,'DO22ACAU00000000000123456789')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Estland','EE',1,20,'EE471000001020145685')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Ägypten','EG',0,29,'EG800002000156789012345180002')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Spanien','ES',1,24,'ES7921000813610123456789')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Finnland','FI',1,18,'FI1410093000123458')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Färöer','FO',1,18,'FO9264600123456789')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Frankreich','FR',1,27,'FR7630006000011234567890189')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Vereinigtes Königreich','GB',1,22,'GB98MIDL07009312345678')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Georgien','GE',0,22,'GE60NB0000000123456789')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Gibraltar','GI',1,23,'GI04BARC000001234567890')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Grönland','GL',1,18,'GL8964710123456789')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Griechenland','GR',1,27,'GR9608100010000001234567890')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Guatemala','GT',0,28,'GT20AGRO00000000001234567890')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Kroatien','HR',1,21,'HR1723600001101234565')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Ungarn','HU',1,28,'HU93116000060000000012345676')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Irland','IE',1,22,'IE64IRCE92050112345678')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Israel','IL',0,23,'IL170108000000012612345')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Irak','IQ',0,23,'IQ20CBIQ861800101010500')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Island','IS',1,26,'IS030001121234561234567890')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Italien','IT',1,27,'IT60X0542811101000000123456')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Jordanien','JO',0,30,'JO71CBJO0000000000001234567890')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Kuwait','KW',0,30,'KW81CBKU0000000000001234560101')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Kasachstan','KZ',0,20,'KZ563190000012344567')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Libanon','LB',0,28,'LB92000700000000123123456123')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('St. Lucia','LC',0,32,'LC14BOSL123456789012345678901234')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Liechtenstein','LI',1,21,'LI7408806123456789012')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Litauen','LT',1,20,'LT601010012345678901')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Luxemburg','LU',1,20,'LU120010001234567891')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Lettland','LV',1,21,'LV97HABA0012345678910')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Monaco','MC',1,27,'MC5810096180790123456789085')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Moldawien','MD',0,24,'MD21EX000000000001234567')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Montenegro','ME',0,22,'ME25505000012345678951')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Mazedonien','MK',0,19,'MK07200002785123453')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Mauretanien','MR',0,27,'MR1300020001010000123456753')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Malta','MT',1,31,'MT31MALT01100000000000000000123')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Mauritius','MU',0,30,'MU43BOMM0101123456789101000MUR')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Niederlande','NL',1,18,'NL02ABNA0123456789')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Norwegen','NO',1,15,'NO8330001234567')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Pakistan','PK',0,24,'PK36SCBL0000001123456702')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Polen','PL',1,28,'PL10105000997603123456789123')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Palästina','PS',0,29,'PS92PALS000000000400123456702')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Portugal','PT',1,25,'PT50002700000001234567833')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Katar','QA',0,29,'QA54QNBA000000000000693123456')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Rumänien','RO',1,24,'RO09BCYP0000001234567890')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Serbien','RS',0,22,'RS35105008123123123173')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Saudi Arabien','SA',0,24,'SA4420000001234567891234')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Seychellen','SC',0,31,'SC52BAHL01031234567890123456USD')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Schweden','SE',1,24,'SE7280000810340009783242')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Slowenien','SI',1,19,'SI56192001234567892')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Slowakische Republik','SK',1,24,'SK8975000000000012345671')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('San Marino','SM',1,27,'SM76P0854009812123456789123')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Sao Tome und Principe','ST',0,25,'ST23000200000289355710148')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('El Salvador','SV',0,28,'SV43ACAT00000000000000123123')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Timor-Leste','TL',0,23,'TL380010012345678910106')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Tunesien','TN',0,24,'TN5904018104004942712345')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Türkei','TR',0,26,'TR320010009999901234567890')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Ukraine','UA',0,29,'UA903052992990004149123456789')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Britische Jungferninseln','VG',0,24,'VG21PACG0000000123456789')")
            DBAllg.abfrageAusführen("INSERT INTO IBANStrukturen VALUES('Kosovo','XK',0,20,'XK051212012345678906')")
        Catch ex As Exception
            If (ErrorValid(ex.Message)) Then
                Report += vbCrLf + "Fehler: " + ex.Message + vbCrLf + vbCrLf
            End If
        End Try


        ' When no step reported anything, a no-error line is set so the message box always has
        ' text to show.
        If (Report = "") Then
            Report = vbCrLf + "Keine Fehler bei der Durchführung."
        End If

        ' The prefix is added last so that the no-error text also carries the version, giving
        ' "Update 101: " followed by a line break and "Keine Fehler bei der Durchführung.".
        Report = "Update " + version.ToString + ": " + Report

        DBAllg.schließen()
        DBMand.schließen()
    End Sub

    ''' <summary>
    ''' Copies every row loaded from the general database into the client's EmailVorlagen and
    ''' gives each template file a client-specific copy. Any exception ends the import and is
    ''' passed on to the caller, which adds it to Report.
    ''' </summary>
    Private Sub ImportiereAlleVorlagenVonAllgDb(ByVal mailVorlagenPfad As String)
        Try
            ' If the general database produced no table there is nothing to copy, and the method
            ' leaves without touching the client database or any files.
            If (mailVorlagen Is Nothing) Then
                Exit Sub
            End If

            Dim newMailVorlagen As DataTable
            ' A separate connection is opened instead of DBMand because the rows are added to a
            ' loaded DataTable and written back with update(). The SELECT loads the table that was
            ' just created, so it starts empty and supplies the schema.
            Using newDB As New hvwDBConNET
                newDB.pfad = Info.HvDbPfadMand
                newMailVorlagen = newDB.abfrageAusführen("SELECT * FROM EmailVorlagen ORDER BY MailVorlagenID;")
                If (newMailVorlagen Is Nothing) Then
                    Exit Sub
                End If
                ' Values are copied by column name, so every column of the general table must
                ' exist in the client table; otherwise the indexer throws and the import ends.
                For Each row As DataRow In mailVorlagen.Rows
                    Dim newRow As DataRow
                    newRow = newMailVorlagen.NewRow
                    For Each col As DataColumn In mailVorlagen.Columns
                        newRow(col.ColumnName) = row(col.ColumnName)
                        ' These four columns hold template file names, and each one is renamed to
                        ' a client-specific file.
                        If (col.ColumnName = "MailVorlagenText") Or (col.ColumnName = "MailVorlagenTextZeitraum") Or
                            (col.ColumnName = "MailVorlagenBetreff") Or (col.ColumnName = "MailVorlagenBetreffZeitraum") Then
                            Dim str As String = row(col.ColumnName)
                            ' Reversing the name makes IndexOf find the last dot of the original
                            ' name. For "Mahnung.v1.docx" and client 7, suff is "docx" and the
                            ' rest becomes "Mahnung.v1", giving "Mahnung.v1_07.docx". A name
                            ' without a dot makes Substring(0, -1) throw, and a DBNull value
                            ' throws on the String assignment; both end the import.
                            str = StrReverse(str)
                            Dim suff As String = StrReverse(str.Substring(0, str.IndexOf(".")))
                            str = str.Substring(str.IndexOf(".") + 1)
                            ' "D2" pads the client number to at least two digits: 7 becomes "07",
                            ' while 123 stays "123".
                            str = StrReverse(str) + "_" + Info.MandantNummer.ToString("D2") + "." + suff
                            newRow(col.ColumnName) = str
                            ' row(col) still holds the original name. The file is copied only if
                            ' the source exists and the client copy does not, so an existing
                            ' client copy is never overwritten, and a missing source leaves only
                            ' the renamed entry.
                            If (File.Exists(mailVorlagenPfad + "\" & row(col.ColumnName))) Then
                                If (Not File.Exists(mailVorlagenPfad + "\" + str)) Then
                                    File.Copy(mailVorlagenPfad + "\" & row(col.ColumnName), mailVorlagenPfad + "\" + str)
                                End If
                            End If
                        End If
                    Next
                    newMailVorlagen.Rows.Add(newRow)
                    ' Lets the window process pending messages while the rows are built.
                    Application.DoEvents()
                Next
                ' All added rows are written in one call, so an exception earlier in the loop
                ' saves no rows, although files copied up to that point remain on disk.
                newDB.update()
            End Using
        Catch ex As Exception
            ' Rethrowing hands the error to the Catch around the CREATE TABLE in update, which
            ' adds it to Report.
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Besides returning the folder, this fills mailVorlagen, which the later import depends on.
    ''' </summary>
    Private Function GetMailVorlagenPfad() As String
        ' This default is used whenever the general database gives no usable path.
        Dim mailVorlagenPfad As String = Info.HvDbPfadTemplate + "\Templates\MailTemplates"
        Try
            Using db As New hvwDBConNET
                db.pfad = Info.HvDbPfadAllg
                ' The query orders by MailVorlagenID, so the row with the lowest ID decides the
                ' path below.
                mailVorlagen = db.abfrageAusführen("SELECT * FROM EmailVorlagen ORDER BY MailVorlagenID;")
                'Ist kein Eintrag vorhanden, nehme den Default-Pfad
                If (mailVorlagen Is Nothing) OrElse (mailVorlagen.Rows.Count = 0) Then
                    Return mailVorlagenPfad
                End If

                'Ist der Pfad in der Datenbank leer, nehme den Default-Pfad
                If (mailVorlagen.Rows(0).IsNull("MailVorlagenPfad")) OrElse (mailVorlagen.Rows(0)("MailVorlagenPfad").ToString.Length = 0) Then
                    Return mailVorlagenPfad
                End If

                ' The cell value is converted to String implicitly for the return value.
                Return mailVorlagen.Rows(0)("MailVorlagenPfad")
            End Using
        Catch ex As Exception
            ' Any error also returns the default path; mailVorlagen keeps whatever was already
            ' assigned to it before the error.
            Return mailVorlagenPfad
        End Try
    End Function

End Class
