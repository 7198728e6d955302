' Runs the numbered schema updates for a mandant database and reports the result. The constructor
' finds the UpdateN classes by reflection and keeps them in ascending order. checkUpdate sets the
' target version to the list size plus one and reads the stored version, and Load shows both, so
' checkUpdate must run first. cmdStart_Click runs every update above the stored version and
' repeats each one on a restore copy when there is one. It then writes the target version back and
' shows frmReport. Closing the form before a run, while the stored version is below 58, either
' starts the run or sets bQuitApp.
Imports System.IO
Imports System.IO.Compression
Imports GlobaleProperties

Public Class frmUpdate
    Const int_vers As String = "#1#2#3#4#"
    Private Info As hvwZwInfo.hvwZwInfo
    Dim err As New hvwAllgError.hvwAllgError
    ''' <summary>
    ''' A shared connection used by GetDbVersion and UpdateDbVersion, and closed again when the form
    ''' is disposed.
    ''' </summary>
    Dim DBCon As New hvwDBCon.hvwDBConNET
    Dim rs As DataTable
    ''' <summary>
    ''' Filled in ascending version order by the constructor, so list position and version differ by
    ''' two.
    ''' </summary>
    Dim updates As New List(Of Update)
    ''' <summary>
    ''' The target version, set in checkUpdate to updates.Count + 1 and written to the database
    ''' after a run.
    ''' </summary>
    Dim aktuelleVersion As Integer
    Dim dbVersion As Integer
    Dim report As String
    Private Const Trennzeichen As String = vbCrLf & "------------------------" & vbCrLf
    ''' <summary>
    ''' Becomes True when the user refuses the update while closing, or when a finished run had an
    ''' error.
    ''' </summary>
    Public bQuitApp As Boolean = False
    Private bUpdateBeendet As Boolean = False
    Private bUpdateFehler As Boolean = False
    Private Sub Me_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        DBCon.schließen()
    End Sub

    ''' <summary>
    ''' UpdateCounter returns the count of numbered update types plus one, and the loop loads the
    ''' types lanvoVan.Update2 to lanvoVan.UpdateN. Type.GetType is called with throwOnError set, so
    ''' a missing class throws here.
    ''' </summary>
    Public Sub New(_info As hvwZwInfo.hvwZwInfo)
        InitializeComponent()
        Info = _info
        Dim anzahl As Integer = UpdateCounter()
        If anzahl > 0 Then
            For i As Integer = 2 To anzahl
                Dim updatedatei As String = "Update" & i.ToString
                Dim klasse As String = "lanvoVan." & updatedatei
                Dim updateTyp As Type = Type.GetType(klasse, True, True)
                Dim neuesUpdate As Update = CType(Activator.CreateInstance(updateTyp), Update)
                ' A test update is left out for any user whose UserNr is not 0. It is also left
                ' out when the user answers No. Leaving one out lowers updates.Count and with it
                ' the target version computed in checkUpdate.
                If (neuesUpdate.InternesTestDBUpdate) Then
                    If (Info.UserNr <> 0) Then
                        Continue For
                    End If

                    ' Reads the stored version anew for each test update, using the path from the
                    ' Info passed in.
                    GetDbVersion()

                    If dbVersion < neuesUpdate.version Then
                        If MsgBox("DbUpdate Nummer : ist noch nicht freigegeben und als Testupdate definiert." & vbCrLf & vbCrLf & "Möchten Sie es installieren ? ", MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Testupdate erkannt") = MsgBoxResult.No Then
                            Continue For
                        End If
                    End If
                End If

                updates.Add(neuesUpdate)
            Next
        End If
    End Sub
    Public Function getUpdateList() As List(Of Update)
        Return updates
    End Function
    ''' <summary>
    ''' Replaces the Info set by the constructor and points the shared connection at its mandant
    ''' database.
    ''' </summary>
    Public Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
        DBCon.pfad = Info.HvDbPfadMand
    End Sub
    Public Function checkUpdate(Optional bFirstLogin As Boolean = False) As Boolean
        ' With Update2 through Update47 in the list (46 entries), the target is 47.
        aktuelleVersion = updates.Count + 1
        If bFirstLogin Then
            ' The database is not read on first login. The stored version is taken as 51, so only
            ' updates above 51 run and the progress maximum is aktuelleVersion - 51.
            dbVersion = 51
            Return True
        End If

        GetDbVersion()

        If aktuelleVersion > dbVersion Then
            Return True
        End If

        Return False ' Versionen stimmen überein, Nichts ist zu tun
    End Function
    ''' <summary>
    ''' Reads the newer version column first and falls back to MandVersionsNr when that query
    ''' returns Nothing or throws. It takes the first column of the first row, stores the value in
    ''' Info.DBVersion and closes the connection again.
    ''' </summary>
    Private Sub GetDbVersion()
        DBCon.pfad = Info.HvDbPfadMand
        DBCon.verbinden()
        Try
            rs = DBCon.abfrageAusführen("SELECT MandVersionsNrHVWin10 FROM AllgMandDaten")
            If rs Is Nothing Then
                rs = DBCon.abfrageAusführen("SELECT MandVersionsNr FROM AllgMandDaten")
            End If
        Catch ex As Exception
            rs = DBCon.abfrageAusführen("SELECT MandVersionsNr FROM AllgMandDaten")
        End Try

        dbVersion = CInt(rs.Rows(0)(0))
        Info.DBVersion = dbVersion
        DBCon.schließen()
    End Sub
    Private Sub frmUpdate_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' From stored version 58 on, the form closes without asking.
        If dbVersion >= 58 Then Exit Sub
        ' After a finished run the prompt is not shown again. A failed run sets bQuitApp for the caller.
        If bUpdateBeendet Then
            If bUpdateFehler Then bQuitApp = True
            Exit Sub
        End If
        ' Yes runs the update at once. cmdStart_Click sets bUpdateBeendet before closing, so its
        ' own Close passes through this handler without asking again.
        If MsgBox("Ohne dieses SolveVex kann das Programm nicht ordnungsgemäß arbeiten. Führen Sie das Update durch oder beenden Sie  das Programm." & vbCrLf & "Update jetzt starten! (Bestätigen Sie mit 'Ja') " & vbCrLf & "Programm beenden! (Klicken Sie auf 'Nein')", MsgBoxStyle.Information + MsgBoxStyle.YesNo, "SolveVex") = MsgBoxResult.Yes Then
            cmdStart_Click(cmdStart, Nothing)
        Else
            bQuitApp = True
        End If
    End Sub
    Private Sub frmUpdate_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Font = New Font(Me.Font.FontFamily, Me.Font.Size * Info.ScaleFaktor)
        Me.AutoScaleMode = Windows.Forms.AutoScaleMode.Font
        lblUpdateText.Text = "Ihre Datenbankversion: " & dbVersion & vbCrLf & "Aktuelle Datenbankversion: " & aktuelleVersion & vbCrLf & vbCrLf & "Es wird nun ein Datenbankupdate durchgeführt. Dieser Vorgang kann einige Minuten in Anspruch nehmen." & vbCrLf & "Stellen Sie sicher, dass während des Vorgangs an keinem Computer mit dem HV-Programm gearbeitet wird."
        ' The number of versions still to apply, e.g. 47 - 44 = 3.
        prog.Maximum = aktuelleVersion - dbVersion
    End Sub
    Private Sub cmdStart_Click(sender As Object, e As EventArgs) Handles cmdStart.Click
        Try

            HvwProperties.hvwProperties.DisableObjektSperre = True 'Damit die Beendigungs-Notifications des aktuellen Nutzers bearbeitet werden.
            report = "SolveVex Report (" & Format(Now, "dd.MM.yyyy - HH:mm:ss") & ")"
            prog.Maximum = aktuelleVersion - dbVersion
            ' The restore folder sits beside the mandant database, as its subfolder restore.
            Dim backupPfad As String = Path.GetDirectoryName(Info.HvDbPfadMand) & "\restore\"
            Dim infoRestore As New hvwZwInfo.hvwZwInfo()
            infoRestore.HvDbPfadMand = ""
            ' infoRestore starts with an empty mandant path, for which File.Exists returns False.
            ' The restore runs below are therefore skipped unless ErstelleRestoreInfo supplies an
            ' existing file.
            If Directory.Exists(backupPfad) Then infoRestore = ErstelleRestoreInfo(backupPfad)

            ' dbVersion does not change inside the loop, so every update gets the starting version
            ' as MandVersion.
            For i As Integer = 0 To updates.Count - 1
                If updates(i).version > dbVersion Then
                    updates(i).init(Info)
                    'Der Mandanten-Version-Parameter wird als Info an das Update übergeben. Damit können Aktionen eventuell ausgeschlossen werden, die für bestimmte Mandanten nicht passen.
                    updates(i).MandVersion = dbVersion
                    updates(i).update()
                    report += Trennzeichen
                    report += updates(i).getReport()
                    ' Shows the version just applied as the current one.
                    lblUpdateText.Text = "Ihre Datenbankversion: " & updates(i).version & vbCrLf & "Aktuelle Datenbankversion: " & aktuelleVersion & vbCrLf & vbCrLf & "Es wird nun ein Datenbankupdate durchgeführt. Dieser Vorgang kann einige Minuten in Anspruch nehmen." & vbCrLf & "Stellen Sie sicher, dass während des Vorgangs an keinem Computer mit dem HV-Programm gearbeitet wird."
                    prog.PerformStep()
                    ' Lets the label and the progress bar repaint between long-running updates.
                    Application.DoEvents()
                    'Restore-Mandanten-Datenbank
                    If Not File.Exists(infoRestore.HvDbPfadMand) Then Continue For
                    ' The same update object runs a second time with the restore Info, after its
                    ' report was already added above.
                    updates(i).init(infoRestore)
                    'Der Mandanten-Version-Parameter wird als Info an das Update übergeben. Damit können Aktionen eventuell ausgeschlossen werden, die für bestimmte Mandanten nicht passen.
                    updates(i).MandVersion = dbVersion
                    updates(i).update()
                End If
            Next
            'Neue Mandanten-Versionsnummer in AllgMandDaten schreiben
            UpdateDbVersion(DBCon)

            'Version für Restore-MandantenDb updaten
            If File.Exists(infoRestore.HvDbPfadMand) Then
                ' The restore database gets its own connection, so the shared DBCon keeps pointing
                ' at the live mandant database.
                Dim conRestoreMand As New hvwDBCon.hvwDBConNET()
                conRestoreMand.pfad = infoRestore.HvDbPfadMand
                UpdateDbVersion(conRestoreMand)
            End If

            report += vbCrLf & vbCrLf & vbCrLf
            dbVersion = aktuelleVersion
            Info.DBVersion = aktuelleVersion
        Catch ex As Exception
            ' An exception stops the remaining updates. This flag then makes FormClosing set
            ' bQuitApp and sets DialogResult to Abort below.
            bUpdateFehler = True
            report += Trennzeichen & "Fehler: " & ex.Message
        Finally
            ' Runs on failure as well, so DisableObjektSperre is never left set after a run.
            HvwProperties.hvwProperties.DisableObjektSperre = False
        End Try
        ' The report is shown even when an exception ended the run. It then holds the updates
        ' finished so far and the error, and no new version is written.
        Dim reportForm As New frmReport(report)
        reportForm.init(Info)
        reportForm.ShowDialog()
        ' Set before Close, so FormClosing lets the form close without asking.
        bUpdateBeendet = True
        If bUpdateFehler Then Me.DialogResult = DialogResult.Abort
        Me.Close()
        Me.Dispose()
    End Sub
    ''' <summary>
    ''' Uses a copy of the mandant database with the same file name in the restore folder. When
    ''' there is none, restoredb.zip is extracted and its hvmand_blank.mdb is renamed to that name.
    ''' Without the zip, the method returns a new Info with only default values.
    ''' </summary>
    Private Function ErstelleRestoreInfo(restorePfad As String) As hvwZwInfo.hvwZwInfo
        Dim infoRestore As hvwZwInfo.hvwZwInfo
        Dim mandDbRest As String = restorePfad & Path.GetFileName(Info.HvDbPfadMand)
        If Not File.Exists(mandDbRest) Then
            Dim restoreDb = restorePfad & "restoredb.zip"
            If Not File.Exists(restoreDb) Then
                Return New hvwZwInfo.hvwZwInfo()
            End If
            ' ExtractToDirectory throws when a file it extracts already exists, so an old
            ' hvmand_blank.mdb is removed first.
            If File.Exists(restorePfad & "\hvmand_blank.mdb") Then File.Delete(restorePfad & "\hvmand_blank.mdb")
            ZipFile.ExtractToDirectory(restoreDb, restorePfad)
            File.Move(restorePfad & "\hvmand_blank.mdb", mandDbRest)
        End If

        infoRestore = New hvwZwInfo.hvwZwInfo()
        infoRestore.HvDbPfadMand = mandDbRest
        infoRestore.HvDbPfadAllg = Info.HvDbPfadAllg
        infoRestore.ProgrammVersionClient = Info.ProgrammVersionClient
        infoRestore.ProgrammVersionServer = Info.ProgrammVersionServer
        Return infoRestore
    End Function

    ''' <summary>
    ''' Selects the version column next to MandNummer, using the same fallback as GetDbVersion. It
    ''' sets column 1 of the first row to aktuelleVersion and then calls update on the connection
    ''' before closing it.
    ''' </summary>
    Private Sub UpdateDbVersion(connection As hvwDBCon.hvwDBConNET)
        connection.verbinden()
        Try
            rs = connection.abfrageAusführen("SELECT MandNummer, MandVersionsNrHVWin10 FROM AllgMandDaten")

            If rs Is Nothing Then
                rs = connection.abfrageAusführen("SELECT MandNummer, MandVersionsNr FROM AllgMandDaten")
            End If
        Catch ex As Exception
            rs = connection.abfrageAusführen("SELECT MandNummer, MandVersionsNr FROM AllgMandDaten")
        End Try
        rs.Rows(0)(1) = aktuelleVersion
        connection.update()
        connection.schließen()
    End Sub

    ''' <summary>
    ''' Counts types whose name contains Update (case-sensitive) and ends in a digit, so frmUpdate
    ''' is not counted. With Update2 through Update47, 46 names match and 47 is returned.
    ''' </summary>
    Private Function UpdateCounter() As Integer
        Dim counter As Integer
        Dim zahl As String = String.Empty
        Dim typen As Type() = Me.GetType().Assembly.GetTypes
        For Each typ As Type In typen
            If InStr(typ.Name, "Update", CompareMethod.Binary) <> 0 Then
                zahl = StrReverse(typ.Name)
                zahl = Mid(zahl, 1, 1)
                If IsNumeric(zahl) Then
                    counter += 1
                End If
            End If
        Next

        Return counter + 1
    End Function
End Class

#Region "Updates"

#Region ".Net-Updates"
''' <summary>
''' Adds the date column EzErsteinzugMonstat to BnBankVerbind in the mandant database.
''' </summary>
Public Class Update47
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Public Sub New()
        version = 47
    End Sub
    ''' <summary>
    ''' version is set again here, and Report is not cleared. A second run on the restore database
    ''' therefore builds on the text of the first and prefixes it again.
    ''' </summary>
    Public Overrides Sub update()
        version = 47

        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()
        DBAllg.pfad = Info.HvDbPfadAllg
        DBAllg.verbinden()

        Try

            DBMand.abfrageAusführen("ALTER TABLE BnBankVerbind ADD COLUMN EzErsteinzugMonstat DATE")

        Catch ex As Exception
            ' Only errors accepted by ErrorValid reach the report.
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
            Exit Try
        End Try

        ' An empty Report means no reported error, so the success text is used.
        If Report = "" Then
            Report = vbCrLf & "Keine Fehler bei der Durchführung."
        End If
        Report = "Update 47:" & Report

        DBMand.schließen()
        DBAllg.schließen()
    End Sub
End Class

''' <summary>
''' Adds BIC and IBAN text columns to the transfer tables, 11 characters for BIC and 35 for IBAN.
''' </summary>
Public Class Update46
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Public Sub New()
        version = 46
    End Sub
    Public Overrides Sub update()
        version = 46

        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()
        DBAllg.pfad = Info.HvDbPfadAllg
        DBAllg.verbinden()

        Try
            ' Each statement reports its own error, so one failure does not skip the columns that
            ' follow it.
            AusführenEinzeln("ALTER TABLE Überweisungen ADD COLUMN UeZpflBIC text(11)")
            AusführenEinzeln("ALTER TABLE Überweisungen ADD COLUMN UeZpflIBAN text(35)")
            AusführenEinzeln("ALTER TABLE Überweisungen ADD COLUMN UeEmpfBIC text(11)")
            AusführenEinzeln("ALTER TABLE Überweisungen ADD COLUMN UeEmpfIBAN text(35)")
            AusführenEinzeln("ALTER TABLE VorrÜberweisungen ADD COLUMN UeZpflBIC text(11)")
            AusführenEinzeln("ALTER TABLE VorrÜberweisungen ADD COLUMN UeZpflIBAN text(35)")
            AusführenEinzeln("ALTER TABLE VorrÜberweisungen ADD COLUMN UeEmpfBIC text(11)")
            AusführenEinzeln("ALTER TABLE VorrÜberweisungen ADD COLUMN UeEmpfIBAN text(35)")
            AusführenEinzeln("ALTER TABLE ÜberwBankDaten ADD COLUMN BkBIC text(11)")
            AusführenEinzeln("ALTER TABLE ÜberwBankDaten ADD COLUMN BkIBAN text(35)")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
            Exit Try
        End Try

        If Report = "" Then
            Report = vbCrLf & "Keine Fehler bei der Durchführung."
        End If
        Report = "Update 46:" & Report

        DBMand.schließen()
        DBAllg.schließen()
    End Sub

End Class

''' <summary>
''' Adds a creditor column to ObjDaten and inserts a default mandate letter into TexteSys.
''' </summary>
Public Class Update45
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Public Sub New()
        version = 45
    End Sub
    Public Overrides Sub update()
        version = 45

        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()
        DBAllg.pfad = Info.HvDbPfadAllg
        DBAllg.verbinden()

        Try
            DBMand.abfrageAusführen("ALTER TABLE ObjDaten ADD COLUMN ObjMikoCreditorID text(80)")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf
            End If
        End Try

        ' A separate Try, so the insert is still attempted when adding the column failed.
        Try
            Dim togglemarks As String = "wir möchten Sie in Kenntnis setzen, dass zum Zweck des Bankeinzugs innerhalb des SEPA-Zahlungsraumes ein Mandat zur Berechtigung vorliegen muss. Dieses Mandat berechtigt uns, die Vorschreibung von Ihrem Konto abzubuchen, und ist gültig bis 36 Monate nach dem letzten Einzug oder auf Widerruf." & vbCrLf & vbCrLf & "Die Daten Ihres Einzugsmandats lauten wie folgt: " & vbCrLf & "#BLOCKENDE" & vbCrLf & vbCrLf & "Mit freundlichen Grüßen"
            ' The text contains no single quote, so it can sit inside the SQL string literal as it
            ' is.
            DBMand.abfrageAusführen("INSERT INTO TexteSys (TxtArt, TxtObjNr, TxtText) VALUES('EinzugMandat', 0,'" & togglemarks & "')")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf
            End If
        End Try

        If Report = "" Then
            Report = vbCrLf & "Keine Fehler bei der Durchführung."
        End If
        Report = "Update 45:" & Report

        DBMand.schließen()
        DBAllg.schließen()
    End Sub

End Class

''' <summary>
''' Adds a creditor ID to AllgMandDaten and first and last collection dates to BnBankVerbind.
''' </summary>
Public Class Update44
    Inherits Update

    Public Overrides Sub init(nf As hvwZwInfo.hvwZwInfo)
        Info = nf
    End Sub

    Public Sub New()
        version = 44
    End Sub
    Public Overrides Sub update()
        version = 44

        DBMand.pfad = Info.HvDbPfadMand
        DBMand.verbinden()
        DBAllg.pfad = Info.HvDbPfadAllg
        DBAllg.verbinden()

        Try
            AusführenEinzeln("ALTER TABLE AllgMandDaten ADD COLUMN MandCreditorID text(255)")
            AusführenEinzeln("ALTER TABLE BnBankVerbind ADD COLUMN EzErstEinzug date")
            AusführenEinzeln("ALTER TABLE BnBankVerbind ADD COLUMN EzLetzterEinzug date")
        Catch ex As Exception
            If ErrorValid(ex.Message) Then
                Report &= vbCrLf & "Fehler: " & ex.Message & vbCrLf & vbCrLf
            End If
            Exit Try
        End Try

        If Report = "" Then
            Report = vbCrLf & "Keine Fehler bei der Durchführung."
        End If
        Report = "Update 44:" & Report

        DBMand.schließen()
        DBAllg.schließen()
    End Sub

End Class
#End Region
#End Region
