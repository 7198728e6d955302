''' <summary>
''' Creates the tables EmailErrorSettings and EmailSignaturen in the Mand database and fills each
''' new table with the rows of the table of the same name in the Allg database. update calls
''' KopiereZeilenVon only when the CREATE for that table did not throw, so rows are not copied into
''' a table that already existed. Errors are collected in Report, which is then prefixed with the
''' update number.
''' </summary>
Public Class Update83
    Inherits Update

    Public Overrides Sub init(ByVal nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub
    Sub New()
        MyBase.New()
        version = 83
    End Sub
    Public Overrides Sub update()
        version = 83

        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()
        DBAllg.pfad = Info.HvDbPfadAllg
        DBAllg.verbinden()

        Dim error13 As Boolean = False
        Try
            DBMand.abfrageAusführen("CREATE TABLE EmailErrorSettings( " &
                                    "MailAnzeigeName varchar(80), " &
                                    "MailAnzeigeAdresse text(80), " &
                                    "MailSMTPHost text(80), " &
                                    "MailSMTPPort LONG, " &
                                    "MailUserAccount text(80), " &
                                    "MailUserPwd text(80), " &
                                    "MailSSLenabled BIT, " &
                                    "PRIMARY KEY(MailAnzeigeName))")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report += vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            ' Setting error13 skips the copy below. This happens even when ErrorValid drops the
            ' message, for example for a table that already exists.
            error13 = True
        End Try
        If Not error13 Then KopiereZeilenVon("EmailErrorSettings")

        error13 = False
        Try
            DBMand.abfrageAusführen("CREATE TABLE EmailSignaturen " &
                                    "(MailSignID LONG, " &
                                    "MailSignName TEXT(255), " &
                                    "MailSignPfad TEXT(255), " &
                                    "MailSignDateiname TEXT(255), " &
                                    "MailSignIsDefault BIT, " &
                                    "MailSignIsFromOutlook BIT, " &
                                    "CONSTRAINT PrimaerSchluessel  " &
                                     "PRIMARY KEY (MailSignID));")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then Report += vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
            error13 = True
        End Try
        If Not error13 Then KopiereZeilenVon("EmailSignaturen")

        ' Report is empty only when no unfiltered error was recorded, so a rerun in which both
        ' tables already exist still shows the no-error note.
        If Report = "" Then Report = vbNewLine & "Keine Fehler bei der Durchführung."
        Report = "Update 83:" & Report

        DBMand.schließen()
        DBAllg.schließen()
    End Sub

    ''' <summary>
    ''' Opens its own connections to both databases and reads every row of tabName from Allg. It
    ''' adds a copy of each row to the Mand table, matching columns by name, and saves them with
    ''' update. If a column is missing in Mand, the code throws, and the error ends up in Report.
    ''' </summary>
    Private Sub KopiereZeilenVon(tabName As String)
        Dim updAllg As New hvwDBCon.hvwDBConNET
        updAllg.pfad = Info.HvDbPfadAllg

        Dim updMand As New hvwDBCon.hvwDBConNET
        updMand.pfad = Info.HvDbPfadMand

        Try
            Dim tblBescheideAllg As DataTable
            Try
                tblBescheideAllg = updAllg.abfrageAusführen("SELECT * FROM " & tabName)
            Catch allgEx As Exception
                ' If Allg cannot be read, EmailErrorSettings still gets one default row, written
                ' through DBMand. EmailSignaturen stays empty in that case.
                If tabName = "EmailErrorSettings" Then DBMand.abfrageAusführen("INSERT INTO EmailErrorSettings VALUES('Anzeigename eingeben', 'Absenderadresse eingeben', '', 25, '', NULL, 0)")
                Exit Sub
            End Try

            Dim tblBescheideMand As DataTable = updMand.abfrageAusführen("SELECT * FROM " & tabName)
            For Each zeileAllg As DataRow In tblBescheideAllg.Rows
                Dim zeileMand As DataRow = tblBescheideMand.NewRow()
                For Each spAllg As DataColumn In tblBescheideAllg.Columns
                    zeileMand(spAllg.ColumnName) = zeileAllg(spAllg.ColumnName)
                Next
                tblBescheideMand.Rows.Add(zeileMand)
            Next
            updMand.update()
        Catch ex As Exception
            Report += vbNewLine & "Fehler: " & ex.Message & vbNewLine & vbNewLine
        Finally
            If updMand IsNot Nothing Then updMand.schließen()
            If updAllg IsNot Nothing Then updAllg.schließen()
        End Try

    End Sub
End Class
