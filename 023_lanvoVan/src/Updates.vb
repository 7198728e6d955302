' Each class applies one numbered schema or data migration to two databases: a general one reached
' through DBAllg and a per-client one reached through DBMand. init stores the info object, and
' update reads both database paths from it, so init must run before update. update then connects
' both databases, runs SQL through abfrageAusführen, and closes both again. Update38 and Update39
' wrap each statement in its own Try block and collect failures in Report, which ends up headed by
' "Update N:". The other classes use On Error GoTo, resume past error numbers 3380 and 3010, and
' hand any other error to err.VbStandardFehler before closing the connections.
Imports ADODB

#Region "Update 38"
''' <summary>
''' Adds BIC, IBAN and related columns to several client tables, then sets an initial date in the
''' new BnLetzteSAPUeb column for every tenant row joined to an object.
''' </summary>
Public Class Update38
    Inherits Update

    ''' <summary>
    ''' Keeps the info object for update, which takes both database paths from it. Calling update
    ''' without init leaves Info unset.
    ''' </summary>
    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    ''' <summary>
    ''' version is assigned here and again at the start of update, so keep both values equal when
    ''' copying this class for a new migration.
    ''' </summary>
    Sub New()
        version = 38
    End Sub

    Public Overrides Sub update()
        version = 38
        ' Both paths are set before either connection opens, because verbinden uses the pfad it
        ' finds on each object.
        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand
        ' The general database is opened even though this update only touches the client database,
        ' and it is closed again at the end.
        DBAllg.verbinden()
        DBMand.verbinden()

        Try
            ' Each ALTER gets its own Try, so a statement that fails (for example because the
            ' column already exists from an earlier run) only adds a line to Report. The remaining
            ' statements still run.
            DBMand.abfrageAusführen("ALTER TABLE BnBankverbind ADD COLUMN EzBIC text(11)")
        Catch ex As Exception
            Report &= vbCrLf & "Fehler: " & ex.Message
        End Try
        Try
            DBMand.abfrageAusführen("ALTER TABLE BnBankverbind ADD COLUMN EzIBAN text(34)")
        Catch ex As Exception
            Report &= vbCrLf & "Fehler: " & ex.Message
        End Try
        Try
            DBMand.abfrageAusführen("ALTER TABLE BnBankverbind ADD COLUMN EzNummer text(14)")
        Catch ex As Exception
            Report &= vbCrLf & "Fehler: " & ex.Message
        End Try
        Try
            DBMand.abfrageAusführen("ALTER TABLE BnBankverbind ADD COLUMN EzSignatur date")
        Catch ex As Exception
            Report &= vbCrLf & "Fehler: " & ex.Message
        End Try
        Try
            DBMand.abfrageAusführen("ALTER TABLE AdDaten  ADD COLUMN AdBIC text(11)")
        Catch ex As Exception
            Report &= vbCrLf & "Fehler: " & ex.Message
        End Try
        Try
            DBMand.abfrageAusführen("ALTER TABLE AdDaten  ADD COLUMN AdIBAN text(34)")
        Catch ex As Exception
            Report &= vbCrLf & "Fehler: " & ex.Message
        End Try
        Try
            DBMand.abfrageAusführen("ALTER TABLE HauseigentümerDaten ADD COLUMN HeBIC text(11)")
        Catch ex As Exception
            Report &= vbCrLf & "Fehler: " & ex.Message
        End Try
        Try
            DBMand.abfrageAusführen("ALTER TABLE HauseigentümerDaten ADD COLUMN HeIBAN text(34)")
        Catch ex As Exception
            Report &= vbCrLf & "Fehler: " & ex.Message
        End Try
        Try
            DBMand.abfrageAusführen("ALTER TABLE Vorschreibungen ADD COLUMN VoAenderungsDatum date")
        Catch ex As Exception
            Report &= vbCrLf & "Fehler: " & ex.Message
        End Try
        Try
            ' BnLetzteSAPUeb has to exist before the select below reads and writes it. If this
            ' ALTER fails because the column is already there, the select still works.
            DBMand.abfrageAusführen("ALTER TABLE BestandnehmerDaten ADD COLUMN BnLetzteSAPUeb date")
        Catch ex As Exception
            Report &= vbCrLf & "Fehler: " & ex.Message
        End Try
        Try
            ' The inner join limits the rows to tenants whose BnObjNr matches an
            ' ObjDaten.ObjNummer. Tenant rows with no matching object are not selected and keep a
            ' null date.
            Dim dt As DataTable = DBMand.abfrageAusführen("SELECT BestandnehmerDaten.BnObjNr, BestandnehmerDaten.BnBeNr, BestandnehmerDaten.BnBnNr, BestandnehmerDaten.BnLetzteSAPUeb, ObjDaten.ObjHvStatusDatum FROM BestandnehmerDaten INNER JOIN ObjDaten ON BestandnehmerDaten.BnObjNr = ObjDaten.ObjNummer;")
            ' When the join returns no rows, the loop and DBMand.update are skipped entirely.
            If dt.Rows.Count <> 0 Then
                For Each row As DataRow In dt.Rows
                    ' Every selected row gets the same date, whatever value it held before.
                    ' Running this update twice resets any later transfer dates back to
                    ' 01.01.2010.
                    row("BnLetzteSAPUeb") = DateValue("01.01.2010")
                Next
                ' The loop only changes rows of the DataTable; DBMand.update is called once
                ' afterwards, and it is inside the same Try, so its failure is reported like any
                ' other.
                DBMand.update()
            End If
        Catch ex As Exception
            Report &= vbCrLf & "Fehler: " & ex.Message
        End Try

        ' Report is non-empty here only if a step above added an error, unless it already held
        ' text before update started. The success line is added otherwise.
        If Report = "" Then Report = vbCrLf & "Keine Fehler bei der Durchführung."
        ' The header is prepended after the check above, so it never counts as an error on its
        ' own.
        Report = "Update 38:" & Report
        ' The connections are closed in the reverse order of opening. No Try surrounds these
        ' calls, so an exception here leaves update unhandled.
        DBMand.schließen()
        DBAllg.schließen()
    End Sub
End Class
#End Region

#Region "Update 39"
''' <summary>
''' Adds two booking-account columns to objects and a valid-from date to units, then fills that date
''' from the move-in date of each unit's tenant number 1.
''' </summary>
Public Class Update39
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Sub New()
        version = 39
    End Sub

    Public Overrides Sub update()
        version = 39
        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand
        DBAllg.verbinden()
        DBMand.verbinden()

        Try
            DBMand.abfrageAusführen("ALTER TABLE ObjDaten ADD COLUMN ObjBuKonto31 text(6)")
        Catch ex As Exception
            Report &= vbCrLf & "Fehler: " & ex.Message
        End Try
        Try
            DBMand.abfrageAusführen("ALTER TABLE ObjDaten ADD COLUMN ObjBuKonto32 text(6)")
        Catch ex As Exception
            Report &= vbCrLf & "Fehler: " & ex.Message
        End Try
        Try
            ' BeGueltigAbDatum must exist before the join below writes into it.
            DBMand.abfrageAusführen("ALTER TABLE BestandseinheitsDaten ADD COLUMN BeGueltigAbDatum date")
        Catch ex As Exception
            Report &= vbCrLf & "Fehler: " & ex.Message
        End Try
        Try
            ' The join matches units to tenants on both object number and unit number, and the
            ' filter keeps only tenant number 1. Each unit therefore contributes at most one row
            ' per tenant row with BnBnNr 1.
            Dim dt As DataTable = DBMand.abfrageAusführen("SELECT * FROM BestandseinheitsDaten INNER JOIN BestandnehmerDaten  ON BestandseinheitsDaten.BeObjNr = BestandnehmerDaten.BnObjNr AND BestandseinheitsDaten.BeBeNr = BestandnehmerDaten.BnBeNr WHERE BestandnehmerDaten.BnBnNr = 1")
            If dt.Rows.Count > 0 Then
                For Each row As DataRow In dt.Rows
                    With row
                        ' A null BnBezugsDatum leaves BeGueltigAbDatum untouched for that row.
                        If Not IsDBNull(.Item("BnBezugsDatum")) Then
                            ' Example: a move-in date of 15.03.1995 is copied unchanged, while a
                            ' date of 01.01.1900 or earlier is replaced by 01.01.2000. The
                            ' boundary 01.01.1900 itself takes the replacement.
                            If .Item("BnBezugsDatum") <= DateValue("01.01.1900") Then
                                .Item("BeGueltigAbDatum") = DateValue("01.01.2000")
                            Else
                                .Item("BeGueltigAbDatum") = .Item("BnBezugsDatum")
                            End If
                        End If
                    End With
                Next
                ' Called once after all rows are adjusted. With an empty result set it is not
                ' reached.
                DBMand.update()
            End If
        Catch ex As Exception
            Report &= vbCrLf & "Fehler: " & ex.Message
        End Try

        ' The same Report handling as in Update38: a success line only when nothing was appended,
        ' then the "Update 39:" header.
        If Report = "" Then Report = vbCrLf & "Keine Fehler bei der Durchführung."
        Report = "Update 39:" & Report
        DBMand.schließen()
        DBAllg.schließen()
    End Sub
End Class
#End Region

#Region "Update 31"
''' <summary>
''' Adds a date column to the units table in the client database.
''' </summary>
Public Class Update31
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Sub New()
        version = 31
    End Sub

    Public Overrides Sub update()
        version = 31
        ' From here on, any runtime error jumps to the err label, so the statements below need no
        ' Try blocks.
        On Error GoTo err
        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand
        DBAllg.verbinden()
        DBMand.verbinden()

        ' If this fails with 3380 or 3010, Resume Next continues with the close calls as if it had
        ' succeeded.
        DBMand.abfrageAusführen("ALTER TABLE BestandseinheitsDaten ADD COLUMN BeLetzteWS Date")

        DBMand.schließen()
        DBAllg.schließen()
        ' Without this exit, the normal path would fall through into the error handler.
        Exit Sub
err:
        ' The label is set on err before the error number is examined, so VbStandardFehler has it
        ' available for its message.
        err.ProgrammName = "Update 31"
        ' Only the two listed numbers are passed over silently. Any other error stops the
        ' migration after the reporting and closing below.
        Select Case err.Number
            Case 3380
                ' Resume Next continues with the statement after the one that failed, so a
                ' tolerated error skips just that single statement.
                Resume Next
            Case 3010
                Resume Next
            Case Else
                ' After the report the connections are closed here, because the normal close lines
                ' above are not reached. The Sub then ends without running the remaining
                ' statements.
                err.VbStandardFehler()
                DBMand.schließen()
                DBAllg.schließen()
        End Select
    End Sub
End Class
#End Region

#Region "Update 30"
''' <summary>
''' Adds a timestamp column to the 2008 office bookings table of the client database; errors are
''' handled as in Update31.
''' </summary>
Public Class Update30
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Sub New()
        version = 30
    End Sub

    Public Overrides Sub update()
        version = 30
        On Error GoTo err
        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand
        DBAllg.verbinden()
        DBMand.verbinden()
        ' This is the only statement, so a tolerated error just moves on to closing.
        DBMand.abfrageAusführen("ALTER TABLE ObjKanzleiBuchungen2008 ADD COLUMN Zeitstempel date")
        DBMand.schließen()
        DBAllg.schließen()

        Exit Sub
err:
        err.ProgrammName = "Update 30"
        Select Case err.Number
            Case 3380
                Resume Next
            Case 3010
                Resume Next
            Case Else
                err.VbStandardFehler()
                DBMand.schließen()
                DBAllg.schließen()
        End Select
    End Sub
End Class
#End Region

#Region "Update 22"
''' <summary>
''' Fills translation fields 46 and 47 for one form in the general database.
''' </summary>
Public Class Update22
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Sub New()
        version = 22
    End Sub

    Public Overrides Sub update()
        version = 22
        On Error GoTo err
        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand
        DBAllg.verbinden()
        DBMand.verbinden()

        ' Only rows for language 'A' and the form 'Verständigung A4' are changed. Numbers 39 and
        ' 40 with SubNr 0 are stored alongside the labels.
        DBAllg.abfrageAusführen("UPDATE Uebersetzungstabelle SET TRFeld46Nummer=39, TRFeld46SubNr=0, " & _
                                " TRFeld46Bezeichnung='für', TRFeld46Text='für', " & _
                                "TRFeld47Nummer=40, TRFeld47SubNr=0, " & _
                                " TRFeld47Bezeichnung='BN-UID', TRFeld47Text='BN-UID' WHERE TRSprache='A' AND TRFormularBezeichnung='Verständigung A4' ")


        DBMand.schließen()
        DBAllg.schließen()

        Exit Sub
err:
        err.ProgrammName = "Update 22"
        Select Case err.Number
            Case 3380
                Resume Next
            Case 3010
                Resume Next
            Case Else
                err.VbStandardFehler()
                DBMand.schließen()
                DBAllg.schließen()
        End Select
    End Sub
End Class
#End Region

#Region "Update 23"
''' <summary>
''' Adds the four TRFeld48 columns to the translation table and then fills them for one form.
''' </summary>
Public Class Update23
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Sub New()
        version = 23
    End Sub

    Public Overrides Sub update()
        version = 23
        On Error GoTo err
        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand
        DBAllg.verbinden()
        DBMand.verbinden()

        ' The columns must be created before the UPDATE below refers to them. On a rerun, each
        ' ALTER that fails with a tolerated error is skipped and the UPDATE still runs.
        DBAllg.abfrageAusführen("ALTER TABLE Uebersetzungstabelle ADD COLUMN TRFeld48Nummer Long")
        DBAllg.abfrageAusführen("ALTER TABLE Uebersetzungstabelle ADD COLUMN TRFeld48SubNr Long")
        DBAllg.abfrageAusführen("ALTER TABLE Uebersetzungstabelle ADD COLUMN TRFeld48Bezeichnung Text(50)")
        DBAllg.abfrageAusführen("ALTER TABLE Uebersetzungstabelle ADD COLUMN TRFeld48Text Text(50)")

        ' Bezeichnung and Text receive different strings here ('HE-UID' and 'UID'), unlike the
        ' updates for fields 45 to 47, which store the same text in both.
        DBAllg.abfrageAusführen("UPDATE Uebersetzungstabelle SET TRFeld48Nummer=41, TRFeld48SubNr=0, " & _
                                " TRFeld48Bezeichnung='HE-UID', TRFeld48Text='UID' WHERE TRSprache='A' AND TRFormularBezeichnung='Verständigung A4' ")


        DBMand.schließen()
        DBAllg.schließen()

        Exit Sub
err:
        err.ProgrammName = "Update 23"
        Select Case err.Number
            Case 3380
                Resume Next
            Case 3010
                Resume Next
            Case Else
                err.VbStandardFehler()
                DBMand.schließen()
                DBAllg.schließen()
        End Select
    End Sub
End Class
#End Region

#Region "Update 24"
''' <summary>
''' Sets the field 7 label in the translation table to 'Keine Definition'.
''' </summary>
Public Class Update24
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Sub New()
        version = 24
    End Sub
    Public Overrides Sub update()
        version = 24

        On Error GoTo err
        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand
        DBAllg.verbinden()
        DBMand.verbinden()
        ' This first statement sets both Bezeichnung and Text, but only for language 'A' and the
        ' A4 notice form.
        DBAllg.abfrageAusführen("UPDATE Uebersetzungstabelle SET TRFeld7Bezeichnung='Keine Definition', " & _
                                " TRFeld7Text='Keine Definition' WHERE TRSprache='A' AND TRFormularBezeichnung='Verständigung A4' ")
        ' This second statement has no WHERE clause, so the label changes on every row. Text stays
        ' as it was outside the form matched above.
        DBAllg.abfrageAusführen("UPDATE Uebersetzungstabelle SET TRFeld7Bezeichnung='Keine Definition'")
        DBMand.schließen()
        DBAllg.schließen()
        Exit Sub
err:
        err.ProgrammName = "Update 24"
        Select Case err.Number
            Case 3380
                Resume Next
            Case 3010
                Resume Next
            Case Else
                err.VbStandardFehler()
                DBMand.schließen()
                DBAllg.schließen()
        End Select
    End Sub
End Class
#End Region

#Region "Update 25"
''' <summary>
''' Creates export definition tables in the general database and a posting group table in the client
''' database, and extends the client's general settings.
''' </summary>
Public Class Update25
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Sub New()
        version = 25
    End Sub

    Public Overrides Sub update()
        version = 25
        On Error GoTo err
        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand
        DBAllg.verbinden()
        DBMand.verbinden()
        ' ExportFelder uses the composite key (DefNr, FNr), so each definition number can hold
        ' many field numbers, but each field number only once per definition.
        DBAllg.abfrageAusführen("CREATE TABLE ExportFelder (DefNr integer, FNr LONG, FZUeberschrift text (50), FFeld text (50), FTabelle text (50), FTyp text (2), FLen integer, FAusrichtung text (2), FNachkomma integer, FVorzeichen text (1), FKomma BIT, FAuffuell text (1), FSumme BIT, FTausenderpunkt BIT, Dezimaltrennzeichen text (1), FFreierText text (50), CONSTRAINT PrimaerSchluessel  PRIMARY KEY (DefNr, FNr))")
        DBAllg.abfrageAusführen("CREATE TABLE FeldDefinitionen (DefNr integer, DefBezeichnung text (50), DefUberschriften BIT, DefAusrichtung text (2), DefTrennzeichen text (80), DefFeldgr text (3), DefZeilenanfang text (50), DefZeilenende text (50), DefSumme BIT, Tabelle text (50), CONSTRAINT PrimaerSchluessel  PRIMARY KEY (DefNr));")
        ' PoGruppenNr is added as Long, while the Postengruppe table below declares its key as
        ' integer.
        DBMand.abfrageAusführen("ALTER TABLE AllgPostenDaten ADD COLUMN PoGruppenNr Long")
        ' The constraint name PrimaerSchluessel is reused by several tables in these updates.
        DBMand.abfrageAusführen("CREATE TABLE Postengruppe (PoGruppenNr integer, PoGruppenBezeichnung text (50), CONSTRAINT PrimaerSchluessel  PRIMARY KEY (PoGruppenNr));")
        DBMand.abfrageAusführen("ALTER TABLE AllgMandDaten ADD COLUMN LetzterAndruckTermine Date")
        DBMand.abfrageAusführen("ALTER TABLE AllgMandDaten ADD COLUMN StandardDrucker Text(100)")
        DBMand.abfrageAusführen("ALTER TABLE AllgMandDaten ADD COLUMN TUser Text(50)")
        DBMand.abfrageAusführen("ALTER TABLE AllgMandDaten ADD COLUMN UserOderKanzlei Byte")
        DBMand.abfrageAusführen("ALTER TABLE AllgMandDaten ADD COLUMN TerminAndruckArt Byte")
        DBMand.abfrageAusführen("ALTER TABLE AllgMandDaten ADD COLUMN TerminAndruckTag Text(20)")
        DBMand.abfrageAusführen("ALTER TABLE AllgMandDaten ADD COLUMN TageimVoraus Byte")
        DBMand.schließen()
        DBAllg.schließen()

        Exit Sub
err:
        err.ProgrammName = "Update 25"
        Select Case err.Number
            Case 3380
                Resume Next
            Case 3010
                Resume Next
            Case Else
                err.VbStandardFehler()
                DBMand.schließen()
                DBAllg.schließen()
        End Select
    End Sub
End Class
#End Region

#Region "Update 26"
''' <summary>
''' Creates deletion log, mail options, appointment, project and document tables in the client
''' database, adds a tenant e-mail column and a document path in the general database.
''' </summary>
Public Class Update26
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Sub New()
        version = 26
    End Sub

    Public Overrides Sub update()
        version = 26
        On Error GoTo err
        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand
        DBAllg.verbinden()
        DBMand.verbinden()

        ' ObjBELoe, AllgMailOpt and TerminDokumente are created without a primary key, unlike
        ' Termine and TerminProjekte.
        DBMand.abfrageAusführen("CREATE TABLE ObjBELoe (LoeObjNr LONG, LoeBeNr LONG, LoeDatum date, User text(50), Computername text(50))")
        DBMand.abfrageAusführen("CREATE TABLE AllgMailOpt (AllgaccUsername text(80), AllgaccPassw text(80), AllgAnzeigename text(80), AllgEmailadresse text(80), AllgPOP3ServerName text(80), AllgSMTPServerName text(80), AllgPOP3Port LONG, AllgSMTPPort LONG, AllgTimeout LONG)")
        DBMand.abfrageAusführen("ALTER TABLE BestandnehmerDaten ADD COLUMN BnEmail text(255);")
        DBMand.abfrageAusführen("CREATE TABLE Termine (TENr LONG, TEName text(50), TEObjNr LONG, TEBeNr LONG, TEBnNr LONG, TEBenutzer text (50), TEBeginnDatum date, TEBeginnUhrzeit date, TEEndeDatum date, TEEndeUhrzeit date, TEErfassungsDatum date, TEErfassungsUhrzeit date, TEErledigt BIT, Dokumentname text (50), TEErinnerung BIT, TEErinnerungsDatum date, TEErinnerungsUhrzeit date, TEErinnerungstext Memo, TEArt integer, TEProjektNr LONG, TEMandNr LONG, CONSTRAINT PrimaerSchluessel  PRIMARY KEY (TENr))")
        DBMand.abfrageAusführen("CREATE TABLE TerminProjekte (PROProjektNr LONG, PROProjektname text (50), PROErledigt BIT, PROBenutzer text (50), PRODokument text (50), PROMandNr LONG, PROTerminNr LONG, CONSTRAINT PrimaerSchluessel  PRIMARY KEY (PROProjektNr));")
        DBMand.abfrageAusführen("CREATE TABLE TerminDokumente (TEDokuNr LONG, TEDokuName text (50), TEDokuPfad text (100))")
        ' This is the only statement here that targets the general database.
        DBAllg.abfrageAusführen("ALTER TABLE AllgFirmenDaten ADD COLUMN HVWDokPfad text(255);")


        DBMand.schließen()
        DBAllg.schließen()

        Exit Sub
err:
        err.ProgrammName = "Update 26"
        Select Case err.Number
            Case 3380
                Resume Next
            Case 3010
                Resume Next
            Case Else
                err.VbStandardFehler()
                DBMand.schließen()
                DBAllg.schließen()
        End Select
    End Sub
End Class
#End Region

#Region "Update 27"
''' <summary>
''' Adds two VAT rate columns, sets them on existing rows, ensures a rate row valid from 01.01.2007
''' exists, and adds four posting account columns.
''' </summary>
Public Class Update27
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Sub New()
        version = 27
    End Sub

    Public Overrides Sub update()
        version = 27
        On Error GoTo err
        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand
        DBAllg.verbinden()
        DBMand.verbinden()

        Dim rs As Recordset
        Dim Projekt As Byte = 0
        Dim ValidationDate As Date
        ' The date is parsed from a string using the current culture settings.
        ValidationDate = CDate("01.01.2007")
        DBMand.abfrageAusführen("alter table AllgMWSTDaten add column MwstSatz5 Currency")
        DBMand.abfrageAusführen("alter table AllgMWSTDaten add column MwstSatz6 Currency")
        ' Every existing row gets rates 7 and 19 before the check below, so the check depends only
        ' on the other five rates and the date.
        DBMand.abfrageAusführen("UPDATE AllgMWSTDaten SET MwstSatz5=7, MwstSatz6=19")
        ' The Date is turned back into text by string concatenation inside Datevalue, so the
        ' comparison relies on matching date formats on both sides.
        rs = DBMand.abfrageAusführen("SELECT * FROM AllgMWSTDaten WHERE MwstSatz0 = 0 AND MwstSatz1 = 10 AND " & _
                                     " MwstSatz2 = 20 AND MwstSatz3 = 15 AND MwstSatz4 = 5 AND MwstSatz5 = 7 AND " & _
                                     "MwstSatz6 = 19 AND " & _
                                     " MwstValidFrom = Datevalue('" & ValidationDate & "')")
        ' Only when no row has exactly the rates 0, 10, 20, 15, 5, 7, 19 and this valid-from date
        ' is a new row added, so reruns do not create duplicates.
        If rs.RecordCount = 0 Then
            Dim felder() As String = {"MwstSatz0", "MwstSatz1", "MwstSatz2", "MwstSatz3", "MwstSatz4", "MwstSatz5", "MwstSatz6", "MwstValidFrom"}
            ' Values pair up by position with the field names above. The last one is a date string
            ' for MwstValidFrom.
            Dim werte() As Object = {0, 10, 20, 15, 5, 7, 19, "01.01.2007"}
            ' ADODB AddNew takes parallel arrays of field names and values, and Update then writes
            ' the new record.
            rs.AddNew(felder, werte)
            rs.Update()
        End If
        ' The recordset is released before the remaining ALTER statements run.
        rs = Nothing
        ' The 07 and 19 columns correspond to the two rates added above.
        DBMand.abfrageAusführen("alter table AllgPostenDaten add column PoÜbEmpfKonto07 Text(6)")
        DBMand.abfrageAusführen("alter Table AllgPostenDaten add column PoÜbLeerstKonto07 Text(6)")
        DBMand.abfrageAusführen("alter table AllgPostenDaten add column PoÜbEmpfKonto19 Text(6)")
        DBMand.abfrageAusführen("alter Table AllgPostenDaten add column PoÜbLeerstKonto19 Text(6)")

        DBMand.schließen()
        DBAllg.schließen()

        Exit Sub
err:
        err.ProgrammName = "Update 27"
        Select Case err.Number
            Case 3380
                Resume Next
            Case 3010
                Resume Next
            Case Else
                err.VbStandardFehler()
                DBMand.schließen()
                DBAllg.schließen()
        End Select
    End Sub
End Class
#End Region

#Region "Update 28"
''' <summary>
''' Adds an object column and a tenant handover date to the client database.
''' </summary>
Public Class Update28
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Sub New()
        version = 28
    End Sub

    Public Overrides Sub update()
        version = 28
        On Error GoTo err
        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand
        DBAllg.verbinden()
        DBMand.verbinden()

        ' Both columns are independent of each other, so a tolerated failure of one still lets the
        ' other be added.
        DBMand.abfrageAusführen("alter table ObjDaten add column ObjAuslSperr integer")
        DBMand.abfrageAusführen("alter table BestandnehmerDaten add column BnUebergabeDatum date")

        DBMand.schließen()
        DBAllg.schließen()

        Exit Sub
err:
        err.ProgrammName = "Update 28"
        Select Case err.Number
            Case 3380
                Resume Next
            Case 3010
                Resume Next
            Case Else
                err.VbStandardFehler()
                DBMand.schließen()
                DBAllg.schließen()
        End Select
    End Sub
End Class
#End Region

#Region "Update 29"
''' <summary>
''' Adds one posting reference column to the billing block table of the client database.
''' </summary>
Public Class Update29
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Sub New()
        version = 29
    End Sub

    Public Overrides Sub update()
        version = 29
        On Error GoTo err
        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand
        DBAllg.verbinden()
        DBMand.verbinden()

        ' This is the only change, so Resume Next after a tolerated error just proceeds to
        ' closing.
        DBMand.abfrageAusführen("ALTER TABLE AbrPosBkBlöcke ADD COLUMN BkBlockUebPosten LONG")
        DBMand.schließen()
        DBAllg.schließen()
        Exit Sub
err:
        err.ProgrammName = "Update 29"
        Select Case err.Number
            Case 3380
                Resume Next
            Case 3010
                Resume Next
            Case Else
                err.VbStandardFehler()
                DBMand.schließen()
                DBAllg.schließen()
        End Select
    End Sub
End Class
#End Region

#Region "Update 21"
''' <summary>
''' Creates an invoice number table, adds foreign-currency booking columns, indexes the wage code
''' and sets translation field 45.
''' </summary>
Public Class Update21
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Sub New()
        version = 21

    End Sub

    Public Overrides Sub update()
        version = 21
        On Error GoTo err
        DBAllg.pfad = Info.HvDbPfadAllg
        DBMand.pfad = Info.HvDbPfadMand
        DBAllg.verbinden()
        DBMand.verbinden()

        ' Rechnungsnummern is created without a primary key.
        DBMand.abfrageAusführen("Create table Rechnungsnummern (REObjNr Long, REBENr Long, REBNNr Long, REDatum Date, REReNr Long)")
        DBMand.abfrageAusführen("ALTER TABLE BestandnehmerBuchungen ADD COLUMN BbFremdWae Currency")
        DBMand.abfrageAusführen("ALTER TABLE BestandnehmerBuchungen ADD COLUMN BbFremdWaeKZ Text(3)")
        ' The index is on AllgPostenDaten.LohnCode. On a rerun, an error here is tolerated only if
        ' its number is 3380 or 3010; otherwise the remaining statements are skipped.
        DBMand.abfrageAusführen("CREATE Index LohnIndex On AllgPostenDaten (LohnCode)")
        ' The same language and form filter as in the other translation updates. Number 38
        ' continues the sequence used for fields 46 to 48.
        DBAllg.abfrageAusführen("UPDATE Uebersetzungstabelle SET TRFeld45Nummer=38, TRFeld45SubNr=0, " & _
                                " TRFeld45Bezeichnung='Rechnungsnummer', TRFeld45Text='Rechnungsnummer' WHERE TRSprache='A' AND TRFormularBezeichnung='Verständigung A4' ")

        DBMand.schließen()
        DBAllg.schließen()

        Exit Sub
err:
        err.ProgrammName = "Update 21"
        Select Case err.Number
            Case 3380
                Resume Next
            Case 3010
                Resume Next
            Case Else
                err.VbStandardFehler()
                DBMand.schließen()
                DBAllg.schließen()
        End Select
    End Sub
End Class
#End Region
