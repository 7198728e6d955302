''' <summary>
''' Six upgrade steps, numbered 93 to 98, each derive from Update and follow one pattern: init
''' stores the hvwZwInfo whose paths locate the databases, the constructor and update both set
''' version, and update connects the inherited DBMand or DBAllg, runs its statements and closes it.
''' Most statements sit in their own Try, so one failure does not stop the rest, and only messages
''' that ErrorValid accepts are appended to Report. Update93 and Update94 also change data: they
''' read rows through a separate hvwDBConNET, edit or add rows in a DataTable obtained from DBMand
''' or DBBank, and save them with that connection's update. Report ends up prefixed with the step
''' number, with a no-errors line when nothing was recorded.
''' </summary>
Public Class Update93
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        ' Info must be set before update runs, because update reads its database paths from it.
        Info = nf
    End Sub

    Sub New()

        version = 93

    End Sub
    Public Overrides Sub update()
        version = 93
        DBMand.pfad = Info.HvDbPfadMand
        ' DBMand stays connected through the loop, so the table it returns below can be written
        ' back by DBMand.update afterwards.
        DBMand.verbinden()
        Dim CntChanges As Integer = 0
        Dim Log As String = ""

        Try
            Using DBCon As New hvwDBCon.hvwDBConNET
                DBCon.pfad = Info.HvDbPfadMand

                ' dt comes from DBMand, so its edits are the ones DBMand.update saves; dt2 comes
                ' from the separate DBCon and is only read.
                Dim dt As DataTable = DBMand.abfrageAusführen("SELECT BnObjNr, BnBeNr, BnBnNr, BnVorschreibArtSymbol " &
                                                          " FROM BestandnehmerDaten" &
                                                          " ORDER BY BnObjNr, BnBeNr, BnBnNr;")
                ' Only bank links with EzEinzugKz = 1 are visited, and each one's object, unit and
                ' number triple keys the lookup in dt.
                Dim dt2 As DataTable = DBCon.abfrageAusführen("SELECT EzObjNr, EzBeNr, EzBnNr, EzEinzugKz " &
                                                              " FROM BnBankVerbind" &
                                                              " WHERE EzEinzugKz = 1 " &
                                                              " ORDER BY EzObjNr, EzBeNr, EzBnNr;")

                For Each dr As DataRow In dt2.Rows
                    ' The filter is built by concatenating the three key values into the
                    ' expression; a link that matches no row or several rows is skipped by the
                    ' next check.
                    Dim drs() As DataRow = dt.Select("BnObjNr = " & dr.Item("EzObjNr") & " AND BnBeNr = " &
                                    dr.Item("EzBeNr") & " AND BnBnNr = " & dr.Item("EzBnNr"), "")
                    If drs.Length <> 1 Then Continue For
                    ' Rows already at 4 are left alone, so a rerun changes and logs nothing for
                    ' them; a null value counts as different and gets set.
                    If Not IsDBNull(drs(0).Item("BnVorschreibArtSymbol")) AndAlso drs(0).Item("BnVorschreibArtSymbol") = 4 Then Continue For

                    CntChanges += 1
                    ' The old value is captured before the next line overwrites it; for key 12/3/1
                    ' with value 2 as the first change, the entry reads "1.) 12/3/1 wurde von 2
                    ' auf 4 geändert." followed by a line break, and a null old value prints as
                    ' empty.
                    Log += CntChanges.ToString & ".) " & dr("EzObjNr") & "/" & dr("EzBeNr") & "/" & dr("EzBnNr") & " wurde von " & drs(0)("BnVorschreibArtSymbol").ToString & " auf 4 geändert." & vbCrLf
                    drs(0)("BnVorschreibArtSymbol") = 4
                    ' DoEvents lets the application process pending messages during a long loop.
                    Application.DoEvents()

                Next
            End Using
            ' Saves the edited dt after DBCon is disposed; if this throws, the outer Catch records
            ' the error and no log file is written.
            DBMand.update()
            Application.DoEvents()

            ' The log is appended (second argument True) to a file in the startup folder named
            ' after today's short date, so runs on the same day add to one file; write errors are
            ' swallowed.
            If Log.Length > 0 And CntChanges > 0 Then
                Try
                    Using sw As New System.IO.StreamWriter(Application.StartupPath & "\VoArtBnDbUpdate_" & Today.ToShortDateString & ".txt", True)
                        sw.WriteLine(Log & vbCrLf & vbCrLf)
                        sw.Close()
                    End Using
                Catch ex As Exception

                End Try
            End If

        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf

        End Try

        ' With nothing recorded, the report becomes "Update 93", a line break and the no-errors
        ' text.
        If Report = "" Then Report = vbCrLf & "Keine Fehler bei der Durchführung."
        Report = "Update 93" & Report
        ' Runs after the Catch, so the connection is closed whether or not a step inside the Try
        ' failed.
        DBMand.schließen()

    End Sub

End Class

Public Class Update94
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Sub New()
        version = 94
    End Sub

    Public Overrides Sub update()

        ' DBBank is separate from DBMand and owns the table that receives the starting rows; the
        ' Finally closes it.
        Dim DBBank As New hvwDBCon.hvwDBConNET
        version = 94

        Try

            DBMand.pfad = Info.HvDbPfadMand
            DBMand.verbinden()

            Try
                ' CREATE TABLE fails if the table already exists, and since the seeding below
                ' shares this Try, a rerun skips seeding and only reports that error.
                DBMand.abfrageAusführen("" &
               "CREATE TABLE BeRestguthabenLog" &
               " (BeRestObjNr LONG," &
               " BeRestBeNr LONG," &
               " BeRestBnNr LONG," &
               " BeRestÜbDatum DATE," &
               " BeRestBetrag CURRENCY," &
               " BeRestÄndArt TEXT(1)," &
               " CONSTRAINT PrimaerSchluessel " &
               " PRIMARY KEY (BeRestObjNr, BeRestBeNr, BeRestBnNr, BeRestÜbDatum));")


                ' Übergabe der ersten Restguthaben-Werte
                Dim CntChanges As Integer = 0
                ' Holds the date found for the current object; its initial value is the same
                ' sentinel GetLetztesÜberleitungsDatum returns, which lies below the cutoff
                ' checked in the loop.
                Dim letztesÜberleitungsdatum As Date = CDate("30.12.1899")
                Dim dt As DataTable

                DBBank.pfad = Info.HvDbPfadMand
                ' The table was just created, so dt is empty here and serves as the schema for
                ' NewRow; rows added to it are inserted by DBBank.update.
                dt = DBBank.abfrageAusführen("SELECT *" &
                                             " FROM BeRestguthabenLog " &
                                             " ORDER BY BeRestObjNr, BeRestBeNr, BeRestBnNr, BeRestÜbDatum;")

                Using DBCon As New hvwDBCon.hvwDBConNET
                    DBCon.pfad = Info.HvDbPfadMand
                    Dim dtNE As DataTable = DBCon.abfrageAusführen("SELECT BeObjNr, BeBeNr, BeRestGuth " &
                                                  " FROM BestandseinheitsDaten ORDER BY BeObjNr, BeBeNr")
                    For Each dr As DataRow In dtNE.Rows
                        Application.DoEvents()
                        ' Only units with a positive BeRestGuth get a starting entry.
                        If dr.Item("BeRestGuth") > 0 Then

                            If CntChanges <> dr.Item("BeObjNr") Then

                                letztesÜberleitungsdatum = GetLetztesÜberleitungsDatum(dr.Item("BeObjNr"))

                            End If
                            ' Objects with no ObjDaten row, a null status date or a failed lookup
                            ' return the sentinel and get no entry.
                            If letztesÜberleitungsdatum < CDate("01.01.1900") Then Continue For

                            ' Each new row is keyed by object, unit, BnNr 0 and the object's
                            ' ObjHvStatusDatum, stores BeRestGuth and change type A; unit 5/2
                            ' holding 120.50 gives (5, 2, 0, that date, 120.50, A).
                            Dim nr = dt.NewRow
                            nr.Item("BeRestObjNr") = dr.Item("BeObjNr")
                            nr.Item("BeRestBeNr") = dr.Item("BeBeNr")
                            nr.Item("BeRestBnNr") = 0
                            nr.Item("BeRestÜbDatum") = letztesÜberleitungsdatum
                            nr.Item("BeRestBetrag") = dr.Item("BeRestGuth")
                            nr.Item("BeRestÄndArt") = "A"
                            dt.Rows.Add(nr)
                        End If
                    Next
                    Try
                        ' A failed write is added to the report.
                        DBBank.update()
                    Catch ex As Exception
                        If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
                    End Try
                End Using
            Catch ex As Exception
                If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End Try


            Try
                ' On a rerun the ALTER fails and is reported, but the following UPDATE still runs
                ' in its own Try.
                DBMand.abfrageAusführen("ALTER TABLE ObjDaten ADD COLUMN ObjErstesRestguthabenLogDatum DATE")
            Catch ex As Exception
                If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End Try
            Try
                ' Copies ObjHvStatusDatum only where the new column is still null, so values
                ' already set are kept on a rerun.
                DBMand.abfrageAusführen("UPDATE ObjDaten SET [ObjErstesRestguthabenLogDatum] = [ObjHvStatusDatum] WHERE (ObjErstesRestguthabenLogDatum IS NULL)")
            Catch ex As Exception
                If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End Try

            If Report = "" Then Report = vbCrLf & "Keine Fehler bei der Durchführung."
            Report = "Update 94" & Report
        Catch ex As Exception
            ' An error outside the inner Try blocks, such as a failed connect, still yields a
            ' prefixed report, but without the no-errors line.
            If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            Report = "Update 94" & Report

        Finally
            ' The Finally closes both connections on every path, including the error path.
            DBMand.schließen()
            If DBBank IsNot Nothing Then DBBank.schließen()
        End Try


    End Sub

    ''' <summary>
    ''' Returns the object's ObjHvStatusDatum; no matching row or a failed query returns the
    ''' sentinel, and a null date fails the conversion to Date, lands in the Catch and returns the
    ''' sentinel too.
    ''' </summary>
    Private Function GetLetztesÜberleitungsDatum(ByVal objNr As Object) As Date

        Try
            Using DBCon As New hvwDBCon.hvwDBConNET
                DBCon.pfad = Info.HvDbPfadMand
                Dim dt As DataTable = DBCon.abfrageAusführen("SELECT ObjHvStatusDatum" &
                                                    " FROM ObjDaten" &
                                                    " WHERE ObjNummer = " & CLng(objNr).ToString)
                If dt Is Nothing OrElse dt.Rows.Count = 0 Then Return CDate("30.12.1899")

                Return dt.Rows(0).Item("ObjHvStatusDatum")
            End Using
        Catch ex As Exception
            Return CDate("30.12.1899")
        End Try

    End Function

    Private Function GetCurrentBnNummer(ByVal objNr As Integer, ByVal beNr As Integer, ByVal wohnhaftImMonat As Date) As Integer
        Return 0
    End Function
End Class

Public Class Update95
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Sub New()
        version = 95
    End Sub

    Public Overrides Sub update()

        version = 95

        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()
        Try
            ' On a rerun the ALTER fails and is reported, while the UPDATE below still fills null
            ' AbrBkBlockArt values with 0.
            DBMand.abfrageAusführen("ALTER TABLE AbrErgebnisse ADD COLUMN AbrBkBlockArt LONG;")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
        End Try


        Try
            DBMand.abfrageAusführen("UPDATE AbrErgebnisse SET AbrBkBlockArt = 0 WHERE AbrBkBlockArt IS NULL;")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
        End Try

        If Report = "" Then Report = vbCrLf & "Keine Fehler bei der Durchführung."
        Report = "Update 95" & Report
        DBMand.schließen()

    End Sub

End Class

Public Class Update96
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub


    Sub New()
        version = 96
    End Sub

    Public Overrides Sub update()
        version = 96
        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()

        Try
            ' Each CREATE TABLE has its own Try, so an existing TexteSysZusatztexte does not stop
            ' the second table or the PoArtKennz backfill.
            DBMand.abfrageAusführen("" &
                   "CREATE TABLE TexteSysZusatztexte" &
                  " (TxtZusVoNr LONG," &
                  " TxtZusVoArt TEXT(25)," &
                  " TxtZusVoObjNr LONG, " &
                  " TxtZusVoText TEXT(180), " &
                  " CONSTRAINT PrimaerSchluessel " &
                  " PRIMARY KEY (TxtZusVoNr));")


        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
        End Try


        Try
            ' The four-column key lets each object, unit and number triple be linked to a given
            ' text number only once.
            DBMand.abfrageAusführen("" &
                   "CREATE TABLE BestandnehmerDatenZS" &
                  " (BnZsObjNr LONG," &
                  " BnZsBeNr LONG," &
                  " BnZsBnNr LONG, " &
                  " BnTxtZusNr LONG, " &
                  " CONSTRAINT PrimaerSchluessel " &
                  " PRIMARY KEY (BnZsObjNr, BnZsBeNr, BnZsBnNr, BnTxtZusNr));")


        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
        End Try


        Try
            ' Only null values change, so existing PoArtKennz values stay as they are.
            DBMand.abfrageAusführen("UPDATE AllgPostenDaten SET PoArtKennz = 0 WHERE PoArtKennz IS NULL;")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
        End Try


        If Report = "" Then Report = vbCrLf & "Keine Fehler bei der Durchführung."
        Report = "Update 96" & Report
        DBMand.schließen()
    End Sub

End Class


Public Class Update97
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub


    Sub New()
        version = 97
    End Sub
    Public Overrides Sub update()
        version = 97

        ' This step works on the DBAllg database rather than DBMand.
        DBAllg.pfad = Info.HvDbPfadAllg
        DBAllg.verbinden()

        Dim vorlagenPath As String = ""

        Try
        Using DBCon As New hvwDBCon.hvwDBConNET
            DBCon.pfad = Info.HvDbPfadAllg

            ' The folder is taken from the template with the lowest MailVorlagenID; no rows or a
            ' null path leaves vorlagenPath empty.
            Dim dt As DataTable = DBCon.abfrageAusführen("SELECT *" & _
                       " FROM Emailvorlagen" & _
                       " ORDER BY MailVorlagenID")
            If dt.Rows.Count > 0 Then
                If Not IsDBNull(dt.Rows(0).Item("MailVorlagenPfad")) Then vorlagenPath = dt.Rows(0).Item("MailVorlagenPfad")
            End If
        End Using
        Catch ex As Exception
            ' A read failure closes DBAllg and rethrows, so the caller gets the exception and
            ' Report is not filled.
            DBAllg.schließen()
            Throw
        End Try

        ' Falls back to a folder under HvDbPfadTemplate; a failed directory creation is ignored
        ' and the path is stored anyway.
        If vorlagenPath.Length = 0 Then
            vorlagenPath = Info.HvDbPfadTemplate & "\Templates\MailTemplates"
            If Not System.IO.Directory.Exists(vorlagenPath) Then
                Try
                    System.IO.Directory.CreateDirectory(vorlagenPath)
                Catch ex As Exception

                End Try
            End If
        End If

        Try
            Dim vname As String = "Kontoauszug als Mahnung"

            ' Single quotes in the path are doubled for the SQL literal; the name yields file
            ' names such as "Kontoauszug als Mahnung.htm" and "Kontoauszug als
            ' Mahnung_Zeitraum.txt".
            DBAllg.abfrageAusführen("INSERT INTO EmailVorlagen (MailVorlagenID, MailVorlagenName, MailVorlagenPfad, MailVorlagenText, MailVorlagenTextZeitraum, MailVorlagenBetreff, MailVorlagenBetreffZeitraum, MailVorlagenGeschlecht) VALUES(9, '" & vname & "', '" & vorlagenPath.Replace("'", "''") & "' , '" & vname & ".htm', '" & vname & "_Zeitraum.htm'  , '" & vname & ".txt', '" & vname & "_Zeitraum.txt', 0)")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
        End Try

        If Report = "" Then Report = vbCrLf & "Keine Fehler bei der Durchführung."
        ' Unlike the other steps, this prefix ends with a colon.
        Report = "Update 97:" & Report
        DBAllg.schließen()
    End Sub

End Class
Public Class Update98
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub


    Sub New()
        version = 98
    End Sub
    Public Overrides Sub update()

        version = 98

        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()

        Try
            ' Both transfer tables get the same UeIstValid column with null values set to 1; each
            ' statement's own Try lets the second table be handled even if the first fails.
            DBMand.abfrageAusführen("ALTER TABLE Überweisungen ADD COLUMN UeIstValid BYTE;")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
        End Try
        Try
            DBMand.abfrageAusführen("UPDATE Überweisungen SET UeIstValid = 1 WHERE UeIstValid IS NULL;")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
        End Try


        Try
            DBMand.abfrageAusführen("ALTER TABLE VorrÜberweisungen ADD COLUMN UeIstValid BYTE;")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
        End Try
        Try
            DBMand.abfrageAusführen("UPDATE VorrÜberweisungen SET UeIstValid = 1 WHERE UeIstValid IS NULL;")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
        End Try

        If Report = "" Then Report = vbCrLf & "Keine Fehler bei der Durchführung."
        ' The prefix is built from version, giving "Update 98: " followed by the report.
        Report = "Update " & version.ToString & ": " & Report
        DBMand.schließen()
        DBAllg.schließen()

    End Sub

End Class
