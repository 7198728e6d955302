' Applies update step 99 to two databases: the client database behind DBMand and the general
' database behind DBAllg, whose paths come from Info. It creates the tables and seed texts for
' installment agreements, registers an email template and two new form modules with their settings
' and filters, then moves existing general posting items that hold number 989 to free numbers and
' inserts a new item at 989. Each step has its own Try, so one failure does not stop the later
' steps. Messages that ErrorValid accepts are added to Report. init must run before update, which
' opens both connections first and closes them at the end.
Imports hvwZwInfo.hvwZwInfo
Imports hvwDBCon
Imports hvwAllgError.hvwErrors
Public Class Update99
    Inherits Update


#Region "Initialications"
    ''' <summary>
    ''' Stores the paths object that update reads for every connection, so it must be called before
    ''' update.
    ''' </summary>
    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Me.Info = nf
    End Sub

    ''' <summary>
    ''' Sets the version number that update sets again and then puts in front of Report.
    ''' </summary>
    Public Sub New()
        Me.version = 99
    End Sub
#End Region

#Region "Prozess"
    Public Overrides Sub update()

        Me.version = 99
        ' The path has to be set before verbinden, because the connection is opened from it.
        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()

        'Tabellenänderungen
        'Änderungen in Tabelle "RatenzahlungsDaten"
        Try
            ' The four-column primary key allows only one row for each combination of object,
            ' unit, tenant and start date. If the table already exists, the error goes through
            ' ErrorValid like any other failure.
            DBMand.abfrageAusführen("CREATE TABLE RatenzahlungsDaten " _
                                    & " (RzdObjNr LONG, RzdBeNr LONG, RzdBnNr LONG, " _
                                    & " RzdAbDatum DATE, RzdIntervall INTEGER, RzdLaufzeitInMonate INTEGER, " _
                                    & " RzdGesamtkapital CURRENCY, RzdZinssatz SINGLE, " _
                                    & " RzdInternalId LONG, RzdAbgeschlossen BYTE, RzdAktiviert BYTE, RzdErwuenschtAm INTEGER, " _
                                    & " CONSTRAINT PrimaerSchluessel " _
                                    & " PRIMARY KEY (RzdObjNr, RzdBeNr, RzdBnNr, RzdAbDatum));")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report += vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try

        'Ändern der Tabelle "TexteSysRatenvereinbarung"
        Try
            DBMand.abfrageAusführen("CREATE TABLE TexteSysRatenvereinbarung " _
                                    & " (TxtRzNr LONG, TxtRzTitel TEXT(50), TxtRzObjNr LONG, " _
                                    & " TxtRzText MEMO, TxtRzEbene INTEGER, " _
                                    & " CONSTRAINT PrimaerSchluessel " _
                                    & " PRIMARY KEY (TxtRzNr));")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report += vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try

        'Text der Tabelle TexteSysRatenvereinbarung
        Try

            ' All four inserts share one Try, so a failure stops the remaining inserts. The
            ' angle-bracket placeholders are stored literally in the text; nothing in this class
            ' fills them in.
            DBMand.abfrageAusführen("INSERT INTO TexteSysRatenvereinbarung " _
                        & " VALUES(1, 'Mieter erkennt an', 0, " _
                        & " 'Der Mieter erkennt an, dass er dem Vermieter insgesamt einen Rückstand in der Höhe von EUR <GESAMTKAPITAL> schuldet.' , 0)")
            DBMand.abfrageAusführen("INSERT INTO TexteSysRatenvereinbarung " _
                        & " VALUES(2, 'Zinssatz', 0, " _
                        & " 'Der Betrag ist in Höhe von <ZINSSATZ> % – Punkten über dem jeweils geltenden Basiszinssatz zu verzinsen, und zwar ab dem <RATENABDATUM>' , 0)")
            DBMand.abfrageAusführen("INSERT INTO TexteSysRatenvereinbarung " _
                        & " VALUES(3, 'Rate und Kontodaten', 0, " _
                        & " 'Der Vermieter räumt dem Mieter das Recht ein, den unter Zf.1 genannten Betrag zuzüglich der unter Zf.2 vereinbarten Zinsen in <LAUFZEITINMONATEN> monatlichen Raten zu je EUR <INTERVALLSRATE>, jeweils spätestens bis zum 5. des Monats, beginnend mit dem <RATENABDATUM> auf folgendes Konto zu zahlen:" & vbNewLine & vbNewLine & "<KONTODATENOBJ>' , 0)")
            DBMand.abfrageAusführen("INSERT INTO TexteSysRatenvereinbarung " _
                        & " VALUES(4, 'Rechtzeitigkeit maßgeblich', 0, " _
                        & " 'Maßgeblich für die Rechtzeitigkeit der Zahlung ist die Gutschrift auf dem Konto des Vermieters.' , 0)")

        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report += vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try

        'Die Tabelle BestandnehmerDatenRZ wird angelegt
        Try
            ' The key ends with the position column, not the text number, so each position holds
            ' one text and the same text may appear at several positions.
            DBMand.abfrageAusführen("CREATE TABLE BestandnehmerDatenRZ (BnTxtRzObjNr LONG, BnTxtRzBeNr LONG, BnTxtRzBnNr LONG, " _
                                    & " BnTxtRzNr LONG, BnTxtRzPosition LONG, " _
                                    & " CONSTRAINT PrimaerSchluessel " _
                                    & " PRIMARY KEY (BnTxtRzObjNr, BnTxtRzBeNr, BnTxtRzBnNr, BnTxtRzPosition));")

        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report += vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try

        'MailVorlage kopieren
        DBAllg.pfad = Info.HvDbPfadAllg
        ' DBAllg is opened here because the email template insert and every AddNewZeile call below
        ' use it.
        DBAllg.verbinden()
        Dim pfad As String = ""
        ' A separate connection object runs the SELECT and returns a DataTable; Using disposes it
        ' before the path is used.
        Using db As New hvwDBConNET()
            db.pfad = Info.HvDbPfadAllg
            Dim data As DataTable = db.abfrageAusführen("SELECT * FROM Emailvorlagen ORDER BY MailVorlagenID")

            'Temp-Pfad bestimmen
            If data.Rows.Count > 0 Then
                ' Only the first template in ID order is read. If there are no rows or its path is
                ' null, pfad stays empty and the fallback below is used.
                If Not IsDBNull(data.Rows(0)("MailVorlagenPfad")) Then
                    pfad = CStr(data.Rows(0)("MailVorlagenPfad"))
                End If
            End If

        End Using
        If pfad.Length = 0 Then

            'Muss auf dem DataService kopiert werden
            pfad = Info.HvDbPfadTemplate & "\Templates\MailTemplates"

            ' Failures to create the directory are swallowed and not added to Report, so the
            ' template is still registered with this path.
            If Not System.IO.Directory.Exists(pfad) Then

                Try
                    System.IO.Directory.CreateDirectory(pfad)
                Catch ex As Exception
                End Try

            End If

        End If

        Try

            Dim wert As String = "Ratenvereinbarung"
            ' Single quotes in the path are doubled so that the SQL string literal stays intact.
            ' The ID 10 is fixed, so a second run fails on that insert and reports it.
            DBAllg.abfrageAusführen("INSERT INTO EmailVorlagen (MailVorlagenID, MailVorlagenName, MailVorlagenPfad, MailVorlagenText, MailVorlagenTextZeitraum, MailVorlagenBetreff, MailVorlagenBetreffZeitraum, MailVorlagenGeschlecht) " _
                                    & "VALUES(10, '" & wert & "', '" & pfad.Replace("'", "''") & "' , '" & wert & ".htm', '" & wert & "_Zeitraum.htm' " _
                                    & " , '" & wert & ".txt', '" & wert & "_Zeitraum.txt', 1)")

        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report += vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try

        ' The value strings end with their own closing parenthesis because AddNewZeile adds only
        ' "VALUES(". AddNewZeile catches its own errors, so the second insert still runs when the
        ' first one fails.
        Try

            'Neue Module anmelden HvWin
            AddNewZeile("HVWHelpProjectFormNames", "830, 'hvwAuswahlhilfen', 'frmZusatzTexteVo', 'C:\DataService\HVWin10\hvwAuswahlhilfen\hvwAuswahlhilfen', 0)")
            AddNewZeile("HVWHelpProjectFormNames", "832, 'hvwAuswahlhilfen', 'frmRatenbriefTexte', 'C:\DataService\HVWin10\hvwAuswahlhilfen\hvwAuswahlhilfen', 0)")

        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report += vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try
        Try

            'Neue Module freischalten HvWin
            AddNewZeile("AuswahlhilfeUserEinstellugnen", "0, 830, 1)")
            AddNewZeile("AuswahlhilfeUserEinstellugnen", "0, 832, 1)")

        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report += vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try
        Try

            'neune Module Filtertexte HvWin anlegen.
            AddNewZeile("AuswahlhilfeFilterTexte", "22, 'Titel')")

        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report += vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try
        Try

            'Filter für HvWin anlegen
            'Zweite Abfrageebene
            AddNewZeile("AuswahlhilfeFilter", "830,0,6,0,0)")
            ' For both modules 830 and 832, the three filter rows use the same remaining values.
            AddNewZeile("AuswahlhilfeFilter", "830,1,22,-1,1)")
            AddNewZeile("AuswahlhilfeFilter", "830,2,5,0,2)")

            AddNewZeile("AuswahlhilfeFilter", "832,0,6,0,0)")
            AddNewZeile("AuswahlhilfeFilter", "832,1,22,-1,1)")
            AddNewZeile("AuswahlhilfeFilter", "832,2,5,0,2)")

        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report += vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try

        'Allg Posten Übertragen
        Try

            ' allgPo is sorted in descending order, so its first row holds the highest number
            ' other than 989, and new numbers are counted up from it.
            Dim allgPo As DataTable
            Dim allgPoUeber As DataTable

            Using db As New hvwDBConNET()
                db.pfad = Info.HvDbPfadMand
                allgPo = db.abfrageAusführen("SELECT * FROM AllgPostenDaten WHERE PoNr <> 989 ORDER BY PoNr DESC")
                allgPoUeber = db.abfrageAusführen("SELECT * FROM AllgPostenDaten WHERE PoNr = 989 ORDER BY PoNr DESC")

            End Using

            Dim msgString As String = String.Empty
            ' The row named "Ratenzahlung" is skipped because the insert at the end creates that
            ' row at 989. Moving it would undo that step on a repeated run.
            For i As Integer = 0 To allgPoUeber.Rows.Count - 1

                'Unueberleitungsposten überspringen
                If allgPoUeber.Rows(i)("PoBezeichnung").ToString = "Ratenzahlung" Then Continue For

                Dim oldPoNr As Integer = CInt(allgPoUeber.Rows(i)("PoNr"))
                ' For example, if the highest other number is 120, the rows at i = 0 and i = 1 get
                ' 121 and 122. Because i also counts skipped rows, a skipped row leaves a gap. If
                ' allgPo has no rows, Rows(0) throws, the Catch reports it and the final insert is
                ' skipped.
                Dim newPoNr As Integer = CInt(allgPo.Rows(0)("PoNr")) + i + 1

                ' Exit For leaves the remaining rows at 989, and the insert below still runs after
                ' the loop.
                If newPoNr > 9999 Then
                    MsgBox("Ungültige Postennummer!", MsgBoxStyle.Critical, "Abbruch")
                    Exit For
                End If

                ' Every table that stores a posting number is updated with the same old and new
                ' pair, so existing references follow the moved item.
                DBMand.abfrageAusführen("UPDATE AllgPostenDaten SET PoNr = " & newPoNr & " WHERE PoNr = " & oldPoNr)
                DBMand.abfrageAusführen("UPDATE BeWertsBriefe2 SET Iv2PoNr = " & newPoNr & " WHERE Iv2PoNr = " & oldPoNr)
                DBMand.abfrageAusführen("UPDATE BeWertsDaten SET BeWsPoNr = " & newPoNr & " WHERE BeWsPoNr = " & oldPoNr)
                DBMand.abfrageAusführen("UPDATE Darlehen SET DaPoNr = " & newPoNr & " WHERE DaPoNr = " & oldPoNr)
                DBMand.abfrageAusführen("UPDATE ObjEntgPoDaten SET ObjPoNr = " & newPoNr & " WHERE ObjPoNr = " & oldPoNr)
                DBMand.abfrageAusführen("UPDATE SubBeWertsBriefe2 SET SubIv2PoNr = " & newPoNr & " WHERE SubIv2PoNr = " & oldPoNr)
                DBMand.abfrageAusführen("UPDATE SubBeWertsDaten SET SubBeWsPoNr = " & newPoNr & " WHERE SubBeWsPoNr = " & oldPoNr)
                DBMand.abfrageAusführen("UPDATE SubVorschreibungen SET SubVoPoNr = " & newPoNr & " WHERE SubVoPoNr = " & oldPoNr)
                DBMand.abfrageAusführen("UPDATE Vorschreibungen SET VoPoNr = " & newPoNr & " WHERE VoPoNr = " & oldPoNr)
                DBMand.abfrageAusführen("UPDATE Vorschreibungen_alt SET VoPoNr = " & newPoNr & " WHERE VoPoNr = " & oldPoNr)

                If msgString.Length = 0 Then msgString = "Folgende Postennummern wurde aufgrund der neue Rollungsposten verändert: " & vbNewLine
                msgString += "PoNr: " & oldPoNr.ToString & " wurde erfolgreich auf " & newPoNr.ToString & " gesetzt." & vbNewLine

            Next

            ' The new item is inserted only after the loop has moved other rows off 989. If a row
            ' with 989 still exists, this insert fails and its error is reported. The start and
            ' end dates are passed as text in day.month.year form.
            DBMand.abfrageAusführen("INSERT INTO AllgPostenDaten (PoNr, PoKurzBezeich, PoMwstProz, PoVarKz, " _
                                   & " PoIndexKennz, PoArtKennz, PoBkBlockPos, PoÜbEmpfKonto00, PoÜbEmpfKonto10, " _
                                   & " PoÜbEmpfKonto20, PoÜbLeerstKonto00, PoÜbLeerstKonto10, PoÜbLeerstKonto20, " _
                                   & " PoVorschreibKennz, PoAbDatum, PoBisDatum, Lohncode, PoBezeichnung2, " _
                                   & " PoÜbEmpfKonto15, PoÜbLeerstKonto15, PoGruppenNr, PoÜbEmpfKonto07, " _
                                   & " PoÜbLeerstKonto07, PoÜbEmpfKonto19, PoÜbLeerstKonto19, PoUeberleitung, PoBezeichnung, PoRechtsbereich) " _
                                   & " VALUES(989, 'RZ', 0, 0, 0, 1, 0, '', '', '', '', '', '', '1', " _
                                   & " '01.01.1900', '31.12.2099', '', 'Ratenzahlung', '', '', 0, '', '', '', '', 0, 'Ratenzahlung', 0)")

        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report += vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try

        ' An empty Report means no accepted errors occurred, so it is replaced with a success line
        ' before the version prefix is added.
        If Report = "" Then Report = vbNewLine & "Keine Fehler bei der Durchführung."
        Report = "Update " & Me.version.ToString & ": " & Report

        'Datenbanken schließen
        DBMand.schließen()
        ' Both connections are closed here at the end. An exception outside the Try blocks would
        ' leave them open.
        DBAllg.schließen()

    End Sub

    ''' <summary>
    ''' Builds the INSERT from the table name and a value list that the caller must end with ")".
    ''' Each row's errors are caught here, so a failing row does not stop the rows that follow.
    ''' </summary>
    Private Sub AddNewZeile(tableName As String, values As String)

        Try
            DBAllg.abfrageAusführen("INSERT INTO " & tableName & " VALUES(" & values)
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report += vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        End Try

    End Sub

#End Region

End Class
