''' <summary>
''' Moves objects (rows of ObjDaten, keyed by ObjNummer, with their dependent rows) from the current
''' client database into an external client database chosen by the user, and plays them back the
''' other way. The external path is stored in setting 690 of AllgEinstellungen and reloaded on
''' start, and copying is only enabled when both databases report the same version number. For each
''' selected grid row, ObjAuslagernRückspielen sets source and target paths on four shared
''' connections and calls one delete-then-insert method per table, rebuilding the connections with
''' NeueDbs between steps. The ObjAuslSperr column records where an object lives and decides which
''' grid lists it. BhJahresDaten journal rows are marked after a move out and read back on playback
''' to renumber internal journals above the external ones.
''' </summary>
Public Class frmObjAuslagern
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Rows of the external ObjDaten for the objects flagged as moved out locally; filled by
    ''' ExtObjSelect and bound to grdExtern. It stays Nothing until at least one flagged object has
    ''' been looked up, and playback refuses to start while it is Nothing.
    ''' </summary>
    Private ExtObjData As DataTable
    ''' <summary>
    ''' Connection on the external client database; its pfad is the one place the chosen external
    ''' path is kept, and the button handlers, ExtObjSelect and the renumbering methods all read it
    ''' from here.
    ''' </summary>
    Private ExtObjCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Local ObjDaten rows whose ObjAuslSperr is 0 or NULL, bound to grdIntern by IntObjSelect.
    ''' </summary>
    Private IntObjData As DataTable
    ''' <summary>
    ''' Connection on the current client database; its pfad serves as the local path for every
    ''' temporary connection the form opens.
    ''' </summary>
    Private IntObjCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Holds the one-row result of the version query; reused for the local database in VersCheck
    ''' and for the external one in LoadExterneDb.
    ''' </summary>
    Private VersCheckData As DataTable
    Private VersCheckCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' During a copy, the connection on the source client database (HvDbDrivePathNameNeu); it runs
    ''' the INSERT ... SELECT statements, reading from its own file and writing into the file named
    ''' in brackets.
    ''' </summary>
    Private Dbs As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' During a copy, the connection on the target client database (HvDbDrivePathName); it runs the
    ''' DELETE statements that clear the target rows first.
    ''' </summary>
    Private DbsExtern As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' During a copy, the connection on the target general database (HvDbDrivePathNameAllg), used
    ''' for the DELETE half of the general-table steps.
    ''' </summary>
    Private DbsAllgExtern As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' During a copy, the connection on the source general database (HvDbDrivePathNameAllgNeu),
    ''' used for the INSERT half of the general-table steps.
    ''' </summary>
    Private DbsAllg As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' The single AllgEinstellungen row with number 690, whose AllgEinstWert holds the external
    ''' database path between sessions.
    ''' </summary>
    Private EinstData As DataTable
    Private EinstCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Version numbers of the local and external client databases; LoadExterneDb enables the move
    ''' buttons only when the two are equal.
    ''' </summary>
    Private LocalMandVers, ExtMandVers As Long
    ''' <summary>
    ''' Copy of the external path taken in LoadExterneDb; ObjAuslSperr uses it to reach the external
    ''' ObjDaten in both directions.
    ''' </summary>
    Private ExtDbPfad As String
    ''' <summary>
    ''' Source client database of the current copy: the local file when moving out, the external
    ''' file when playing back.
    ''' </summary>
    Private HvDbDrivePathNameNeu As String
    ''' <summary>
    ''' Source general database of the current copy: Info.HvDbPfadAllg when moving out, the hv00.mdb
    ''' beside the external file when playing back.
    ''' </summary>
    Private HvDbDrivePathNameAllgNeu As String
    ''' <summary>
    ''' Target client database of the current copy, the mirror of HvDbDrivePathNameNeu.
    ''' </summary>
    Private HvDbDrivePathName As String
    ''' <summary>
    ''' Target general database of the current copy, the mirror of HvDbDrivePathNameAllgNeu.
    ''' </summary>
    Private HvDbDrivePathNameAllg As String
    Private FehlerEingetreten As Boolean = False
    ''' <summary>
    ''' Set once the tables copied without an object filter have been transferred during one button
    ''' click, so later objects in the same click skip them; both click handlers reset it to False.
    ''' </summary>
    Private allgDbDatenUebernommen As Boolean
    ''' <summary>
    ''' Closes the eight connections held in fields; the temporary connections opened inside
    ''' individual methods are closed there and not here.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles MyBase.VisibleChanged, MyBase.FormClosed
        Dbs.schließen()
        VersCheckCon.schließen()
        IntObjCon.schließen()
        ExtObjCon.schließen()
        DbsExtern.schließen()
        DbsAllg.schließen()
        DbsAllgExtern.schließen()
        EinstCon.schließen()
    End Sub

    ''' <summary>
    ''' Loads the local grid, reads the local version, applies read-only rights and only then
    ''' restores the last external database from the settings.
    ''' </summary>
    Private Sub frmObjAuslagern_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        err.DllName = "hvwHilfsprogramme"
        Try
            MenuBar.Visible = False             'Menüleiste ausblenden
            ToolBar.Visible = False             'Toolbar ausblenden
            grdExtern.AutoGenerateColumns = False
            grdIntern.AutoGenerateColumns = False
            ' The local list and the setting 690 both live in the current client database.
            IntObjCon.pfad = Info.HvDbPfadMand
            EinstCon.pfad = Info.HvDbPfadMand
            IntObjSelect()
            VersCheckCon.pfad = Info.HvDbPfadMand
            ' Must run before EinstellungLaden, because EinstellungLaden may call LoadExterneDb,
            ' which compares the external version against LocalMandVers; run later, that
            ' comparison would see LocalMandVers at its initial 0.
            VersCheck()
            ' With read-only rights both move buttons are disabled and the form is switched to
            ' reading only.
            If Info.Zugriffsrecht.ObjAuslagern = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then
                funktionen.nurLesen(Me)
                cmdAuslagern.Enabled = False
                cmdRueckspielen.Enabled = False
            End If
            ' Restores the last external database, if one was saved and still exists.
            EinstellungLaden()
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads setting 690 from the local database; creates it empty on first use, otherwise shows
    ''' the stored path and loads that external database.
    ''' </summary>
    Private Sub EinstellungLaden()
        'Geht davon aus, dass ein gültiger Pfad schon mal gespeichert worden ist. Ansonsten muss dies beim Laden abgefangen werden.
        Try
            inpExterneDB.Text = ""
            ' Only one setting row is read; EinstellungSpeichern relies on it being Rows(0).
            EinstData = EinstCon.abfrageAusführen("SELECT * FROM AllgEinstellungen WHERE AllgEinstNr = 690 ORDER BY AllgEinstNr")
            ' No row yet: an empty one is added and saved, so that EinstellungSpeichern always
            ' finds a row 0 to write into.
            If EinstData.Rows.Count = 0 Then
                Dim prfPfad As String = Dir(Info.HvDbPfadMand)
                Dim r As DataRow = EinstData.NewRow
                r.Item("AllgEinstNr") = 690
                r.Item("AllgEinstWert") = ""
                r.Item("AllgEinstText") = "Pfad zur ServerDatenbank, von welcher ein Objekt ausgelagert wurde"
                EinstData.Rows.Add(r)
                ' Ends any pending edit of the bound table before the connection writes its
                ' changes back.
                Me.BindingContext(EinstData).EndCurrentEdit()
                EinstCon.update()
            Else
                ' A NULL value loads nothing; an empty string passes this check but is then turned
                ' away by PfadDateiExistiert inside LoadExterneDb.
                If EinstData.Rows(0).IsNull("AllgEinstWert") = False Then
                    inpExterneDB.Text = EinstData.Rows(0).Item("AllgEinstWert")
                    ' LoadExterneDb ends in EinstellungSpeichern; EinstData is already set at this
                    ' point, so that call writes directly and does not come back here.
                    LoadExterneDb(EinstData.Rows(0).Item("AllgEinstWert"))
                End If
            End If

        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in EinstellungLaden"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Writes the path shown in inpExterneDB into setting 690 of the local database.
    ''' </summary>
    Private Sub EinstellungSpeichern()
        ' If the settings were never read, they are loaded first; that load may run LoadExterneDb
        ' and re-enter this method once, but EinstData is assigned before that, so the chain stops
        ' after one level.
        If EinstData Is Nothing Then
            EinstellungLaden()
        End If

        Try
            ' Row 0 exists because EinstellungLaden adds it when the setting is missing.
            EinstData.Rows(0).Item("AllgEinstWert") = inpExterneDB.Text
            Me.BindingContext(EinstData).EndCurrentEdit()
            EinstCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in EinstellungSpeichern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the local client database version into LocalMandVers.
    ''' </summary>
    Private Sub VersCheck()

        Try
            Try
                ' The newer column is tried first; a result of Nothing or an exception is taken as
                ' the column not existing, and the older MandVersionsNr column is read instead.
                VersCheckData = VersCheckCon.abfrageAusführen("SELECT MandVersionsNrHVWin10 FROM AllgMandDaten")
                If VersCheckData Is Nothing Then
                    VersCheckData = VersCheckCon.abfrageAusführen("SELECT MandVersionsNr FROM AllgMandDaten")
                End If
            Catch ex As Exception
                VersCheckData = VersCheckCon.abfrageAusführen("SELECT MandVersionsNr FROM AllgMandDaten")
            End Try
            ' First column of the first row, converted to Long; an empty table throws here and the
            ' outer handler reports it, leaving LocalMandVers at 0.
            LocalMandVers = VersCheckData.Rows(0).Item(0)
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in FormLoad"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills grdExtern with the external ObjDaten rows of every object the local database marks as
    ''' moved out (ObjAuslSperr = 1).
    ''' </summary>
    Private Sub ExtObjSelect()
        Try
            Dim query As New List(Of Integer)
            Dim queryString As String = ""
            Using ObjCon As New hvwDBCon.hvwDBConNET
                ' The flags are read from the local database, while the rows displayed come from
                ' the external one.
                ObjCon.pfad = IntObjCon.pfad
                Dim CData As DataTable = ObjCon.abfrageAusführen("SELECT * FROM ObjDaten WHERE ObjAuslSperr = 1 ORDER BY ObjNummer")
                ' Builds an OR chain of object numbers; for flagged objects 12 and 15 the result
                ' is " WHERE ObjNummer = 12 OR ObjNummer = 15".
                For Each r As DataRow In CData.Rows
                    If Trim(queryString).Length = 0 Then
                        queryString += " WHERE ObjNummer = " & r.Item("ObjNummer")
                    Else
                        queryString += " OR ObjNummer = " & r.Item("ObjNummer")
                    End If
                Next
            End Using
            ' Nothing flagged locally: returns before querying, so ExtObjData and the grid keep
            ' whatever they held before.
            If Trim(queryString).Length = 0 Then Exit Sub
            ' Objects flagged locally but missing from the external file simply produce no row.
            ExtObjData = ExtObjCon.abfrageAusführen("SELECT * FROM ObjDaten " & queryString)
            lblExtern.Text = "Externer Datenbestand: " & vbNewLine & "(" & ExtObjCon.pfad & ")"
            ' Columns are bound by name because AutoGenerateColumns was turned off in Load.
            colExtObjNr.DataPropertyName = "ObjNummer"
            colExtAnschrift.DataPropertyName = "ObjAnschrift"
            colExtPlz.DataPropertyName = "ObjPLZ"
            colExtOrt.DataPropertyName = "ObjOrt"
            colExtHvStatus.DataPropertyName = "ObjHvStatusDatum"
            grdExtern.DataSource = ExtObjData

        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in ExtObjSelect"
            err.VbStandardFehler(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Lists the local objects that are not moved out; a NULL flag counts as 0, so objects never
    ''' touched by this form appear here.
    ''' </summary>
    Private Sub IntObjSelect()
        Try
            IntObjData = IntObjCon.abfrageAusführen("SELECT * FROM ObjDaten WHERE ObjAuslSperr = 0 OR ObjAuslSperr IS NULL ORDER BY ObjNummer")
            ' The label shows the local path so the user can tell the two lists apart.
            lblIntern.Text = "Interner Datenbestand: " & vbNewLine & "(" & IntObjCon.pfad & ")"
            colIntObjNr.DataPropertyName = "ObjNummer"
            colIntAnschrift.DataPropertyName = "ObjAnschrift"
            colIntPlz.DataPropertyName = "ObjPLZ"
            colIntOrt.DataPropertyName = "ObjOrt"
            colIntHvStatus.DataPropertyName = "ObjHvStatusDatum"
            grdIntern.DataSource = IntObjData
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in IntObjSelect"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Loads whatever file name the dialog holds after closing; the dialog result is not checked,
    ''' and an empty or missing name is turned away by PfadDateiExistiert.
    ''' </summary>
    Private Sub cmdFileOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdFileOpen.Click
        Try
            OpenFileDialog.ShowDialog()
            Dim DbFile As String = OpenFileDialog.FileName
            Dim PfadOrt As String = System.IO.Path.GetDirectoryName(DbFile)

            LoadExterneDb(DbFile)

        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in FileOpen"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Switches the form to another external client database: lists its moved-out objects, compares
    ''' versions, sets the buttons and saves the path as setting 690.
    ''' </summary>
    Private Sub LoadExterneDb(ByVal PfadMitDatei As String)
        ' Empty paths, missing files and the current client database itself end here without
        ' changing anything.
        If PfadDateiExistiert(PfadMitDatei) = False Then Exit Sub
        inpExterneDB.Text = PfadMitDatei
        ' From here on ExtObjCon.pfad is the external path used by selection, moving and playback.
        ExtObjCon.pfad = PfadMitDatei
        ExtDbPfad = ExtObjCon.pfad
        ExtObjSelect()
        ' VersCheckCon is pointed at the external file; LocalMandVers was already read from the
        ' local one in Load.
        VersCheckCon.pfad = PfadMitDatei
        Try
            ' Same two-column fallback as VersCheck: Nothing or an exception on the newer column
            ' leads to the older one.
            VersCheckData = VersCheckCon.abfrageAusführen("SELECT MandVersionsNrHVWin10 FROM AllgMandDaten")
            If VersCheckData Is Nothing Then
                VersCheckData = VersCheckCon.abfrageAusführen("SELECT MandVersionsNr FROM AllgMandDaten")
            End If
        Catch ex As Exception
            VersCheckData = VersCheckCon.abfrageAusführen("SELECT MandVersionsNr FROM AllgMandDaten")
        End Try
        ' Unlike VersCheck there is no handler here, so an external file without a version row
        ' throws into the caller's handler.
        ExtMandVers = VersCheckData.Rows(0).Item(0)
        ' Example: local 57, external 56 shows the warning with both numbers and disables both
        ' buttons; equal numbers hide it and enable them.
        If LocalMandVers <> ExtMandVers Then
            lblVersError.Visible = True
            cmdAuslagern.Enabled = False
            cmdRueckspielen.Enabled = False
            lblVersError.Text = "ACHTUNG: Die Datenbanken haben eine unterschiedliche Versionsnummer (Intern: " & LocalMandVers & ", Extern: " & ExtMandVers & ")" & vbNewLine & "Verarbeitung nicht möglich!"
        Else
            lblVersError.Visible = False
            cmdAuslagern.Enabled = True
            cmdRueckspielen.Enabled = True
        End If
        ' Only reached for an existing file, so setting 690 is never overwritten with a rejected
        ' path.
        EinstellungSpeichern()
    End Sub

    ''' <summary>
    ''' Replaces the object's BestandnehmerDaten rows (BnObjNr) in the target with the source rows;
    ''' the same delete-then-insert pattern is repeated by every table method below.
    ''' </summary>
    Private Sub BnLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            ' The label names the table being processed; DoEvents lets it repaint, since the whole
            ' copy runs on the UI thread.
            lblTable.Text = "Tabelle: Bestandnehmer"
            Application.DoEvents()
            ' Clears the target first; without it, rows still in the target from an earlier
            ' transfer would collide with the inserted copies.
            DbsExtern.abfrageAusführen("DELETE * FROM BestandnehmerDaten WHERE BnObjNr = " & ObjNr)
            ' Runs on the source connection and names the target file in Jet's bracketed
            ' external-database syntax, so the copy happens in one statement inside the database
            ' engine.
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].Bestandnehmerdaten " & _
                                " SELECT * FROM Bestandnehmerdaten WHERE BnObjNr = " & ObjNr)
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in BnLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the object's BestandnehmerBuchungen rows, matched on BbObjNr, in the target with
    ''' the source rows.
    ''' </summary>
    Private Sub BbLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Bestandnehmerbuchungen"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM BestandnehmerBuchungen WHERE BbObjNr = " & ObjNr)
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].BestandnehmerBuchungen " & _
                                " SELECT * FROM BestandnehmerBuchungen WHERE BbObjNr = " & ObjNr)
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in BbLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the object's BestandnehmerSalden rows, matched on BsObjNr.
    ''' </summary>
    Private Sub BsLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Bestandnehmersalden"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM BestandnehmerSalden WHERE BsObjNr = " & ObjNr)
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].BestandnehmerSalden " & _
                                " SELECT * FROM Bestandnehmersalden WHERE BsObjNr = " & ObjNr)
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in BsLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the object's BeSchlDaten rows; the column is spelled BeschlObjNr and BeSchlObjNr in
    ''' the two statements, and Jet matches column names regardless of case.
    ''' </summary>
    Private Sub BeSchlLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Bestandseinheitsschlüssel"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM BeSchlDaten WHERE BeschlObjNr = " & ObjNr)
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].BeSchlDaten " & _
                                " SELECT * FROM BeSchlDaten WHERE BeSchlObjNr = " & ObjNr)
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in BeSchlLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the object's BeFreieVerwendung rows, matched on FrObjNr.
    ''' </summary>
    Private Sub BeFrLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Bestandseinheiten (Freie Verwendung)"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM BeFreieVerwendung WHERE FrObjNr = " & ObjNr)
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].BeFreieVerwendung " & _
                                " SELECT * FROM BeFreieVerwendung WHERE FrObjNr = " & ObjNr)
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in BeFrLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the object's BeBkBlockSalden rows, matched on BksObjNr.
    ''' </summary>
    Private Sub BeBkBlockLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Be-BkBlocksalden"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM BeBkBlockSalden WHERE BksObjNr = " & ObjNr)
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].BeBkBlockSalden " & _
                                " SELECT * FROM BeBkBlockSalden WHERE BksObjNr = " & ObjNr)
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in BeBkBlockLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the object's BeAbrSalden rows, matched on AsObjNr.
    ''' </summary>
    Private Sub BeAbrLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Be-Abrechnungssalden"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM BeAbrSalden WHERE AsObjNr = " & ObjNr)
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].BeAbrSalden " & _
                                " SELECT * FROM BeAbrSalden WHERE AsObjNr = " & ObjNr)
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in BeAbrLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the object's BeWertsBriefe1 rows, matched on IvObjNr.
    ''' </summary>
    Private Sub BeWertsBriefe1Löschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Be-WertsBriefe 1"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM BeWertsBriefe1 WHERE IvObjNr = " & ObjNr)
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].BeWertsBriefe1 " & _
                                " SELECT * FROM BeWertsBriefe1 WHERE IvObjNr = " & ObjNr)
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in BeWertsBriefe1Löschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the object's BeWertsBriefe2 rows, matched on Iv2ObjNr.
    ''' </summary>
    Private Sub BeWertsBriefe2Löschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Be-WertsBriefe 2"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM BeWertsBriefe2 WHERE Iv2ObjNr = " & ObjNr)
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].BeWertsBriefe2 " & _
                                " SELECT * FROM BeWertsBriefe2 WHERE Iv2ObjNr = " & ObjNr)
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in BeWertsBriefe2Löschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the object's BnBankverbind rows, matched on EzObjNr.
    ''' </summary>
    Private Sub BnBankverbindLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Bestandnehmer-Bankverbindungen"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM BnBankverbind WHERE EzObjNr = " & ObjNr)
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].BnBankverbind " & _
                                " SELECT * FROM BnBankverbind WHERE EzObjNr = " & ObjNr)
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in BnBankverbindLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the object's Vorschreibungen rows, matched on VoPoObjNr.
    ''' </summary>
    Private Sub VoLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Vorschreibungen"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM Vorschreibungen WHERE VoPoObjNr = " & ObjNr)
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].Vorschreibungen " & _
                                " SELECT * FROM Vorschreibungen WHERE VoPoObjNr = " & ObjNr)
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in VoLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the whole AdressStamm table in the target with the source table; there is no object
    ''' filter.
    ''' </summary>
    Private Sub AdressenLöschen()
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Adressdaten"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM AdressStamm")
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].AdressStamm " & _
                                " SELECT * FROM AdressStamm")
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in VersandLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the object's BestandseinheitsDaten rows, matched on BeObjNr.
    ''' </summary>
    Private Sub BeLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Bestandseinheiten"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM BestandseinheitsDaten WHERE BeObjNr = " & ObjNr)
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].BestandseinheitsDaten " & _
                                " SELECT * FROM BestandseinheitsDaten WHERE BeObjNr = " & ObjNr)
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in BeLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the whole BhJahresDaten table; ObjNr does not enter either statement. Used only
    ''' when moving out; playback renumbers instead.
    ''' </summary>
    Private Sub BhJahresDatenLöschen(ObjNr As Integer)
        Try
            lblTable.Text = "Tabelle: BhJahresdaten"
            Application.DoEvents()
            FehlerEingetreten = False
            DbsExtern.abfrageAusführen("DELETE * FROM BhJahresDaten")
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].BhJahresDaten " & _
                                " SELECT * FROM BhJahresDaten")
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in BhJahresdatenLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the whole AbDaten table.
    ''' </summary>
    Private Sub AbDatenLöschen()
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: AbDaten"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM AbDaten")
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].AbDaten " & _
                                " SELECT * FROM AbDaten")
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in AbDatenLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the object's AbrErgebnisse rows, matched on AbrObjNr.
    ''' </summary>
    Private Sub AbrErgebnisseLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Abrechnungsergebnisse"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM AbrErgebnisse WHERE AbrObjNr = " & ObjNr)
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].AbrErgebnisse " & _
                                " SELECT * FROM AbrErgebnisse WHERE AbrObjNr = " & ObjNr)
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in AbrErgebnisseLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the whole AbrPosBkAbr table.
    ''' </summary>
    Private Sub AbrPosBkAbrLöschen()
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: AbrPosBkAbr"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM AbrPosBkAbr")
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].AbrPosBkAbr " & _
                                " SELECT * FROM AbrPosBkAbr")
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in AbrPosBkAbrLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the whole AbrPosBkBlöcke table.
    ''' </summary>
    Private Sub AbrPosBkBlöckeLöschen()
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: AbrPosBkBlöcke"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM AbrPosBkBlöcke")
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].AbrPosBkBlöcke " & _
                                " SELECT * FROM AbrPosBkBlöcke")
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in BhJahresdatenLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the whole AbrPosHV table.
    ''' </summary>
    Private Sub AbrPosHVLöschen()
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: AbrPosHV"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM AbrPosHV")
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].AbrPosHV " & _
                                " SELECT * FROM AbrPosHV")
        Catch ex As Exception
            ' An error whose message contains this text is treated as a missing table and skipped
            ' without a report.
            If ex.Message.Contains("findet die Eingangstabelle") Then Exit Sub
            err.ProgrammName = "frmObjAuslagern, in AbrPosHVLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the whole AdDaten table.
    ''' </summary>
    Private Sub AdDatenLöschen()
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: AdDaten"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM AdDaten")
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].AdDaten " & _
                                " SELECT * FROM AdDaten")
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in AdDatenLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the whole AfDaten table.
    ''' </summary>
    Private Sub AfDatenLöschen()
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: AfDaten"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM AfDaten")
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].AfDaten " & _
                                " SELECT * FROM AfDaten")
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in AfDatenLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces all settings except number 690.
    ''' </summary>
    Private Sub AllgEinstellungenLöschen()
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Einstellungen"
            Application.DoEvents()
            ' Setting 690 is left out on both sides, so each database keeps its own stored
            ' external path.
            DbsExtern.abfrageAusführen("DELETE * FROM AllgEinstellungen WHERE AllgEinstNr <> 690")
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].AllgEinstellungen " & _
                                " SELECT * FROM AllgEinstellungen WHERE AllgEinstNr <> 690")
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in AllgEinstellungenLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the whole AllgMailOpt table.
    ''' </summary>
    Private Sub AllgMailOptLöschen()
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Mailadressen"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM AllgMailOpt")
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].AllgMailOpt " & _
                                " SELECT * FROM AllgMailOpt")
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in AllgMailOptLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the whole AllgMandDaten table; the caller runs it only when chkMandDaten is
    ''' checked.
    ''' </summary>
    Private Sub AllgMandDatenLöschen()
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Mandantendaten"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM AllgMandDaten")
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].AllgMandDaten " & _
                                " SELECT * FROM AllgMandDaten")
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in AllgMandDatenLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the whole AllgMwstDaten table.
    ''' </summary>
    Private Sub AllgMwstDatenLöschen()
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: MwstDaten"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM AllgMwstDaten")
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].AllgMwstDaten " & _
                                " SELECT * FROM AllgMwstDaten")
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in AllgMwstDatenLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the whole AllgPostenDaten table.
    ''' </summary>
    Private Sub AllgPostenDatenLöschen()
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Allg. Postendaten"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM AllgPostenDaten")
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].AllgPostenDaten " & _
                                " SELECT * FROM AllgPostenDaten")
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in AllgPostenDatenLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the whole AllgSchluesselDaten table.
    ''' </summary>
    Private Sub AllgSchluesselDatenLöschen()
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Allg. Schlüsseldaten"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM AllgSchluesselDaten")
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].AllgSchluesselDaten " & _
                                " SELECT * FROM AllgSchluesselDaten")
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in AllgSchluesselDatenLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the whole ArDaten table.
    ''' </summary>
    Private Sub ArDatenLöschen()
        Try
            lblTable.Text = "Tabelle: ArDaten"
            Application.DoEvents()
            FehlerEingetreten = False
            DbsExtern.abfrageAusführen("DELETE * FROM ArDaten")
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].ArDaten " & _
                                " SELECT * FROM ArDaten")
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in ArDatenLöschen"
            err.VbStandardFehler(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Replaces the object's ObjSchlDaten rows, matched on ObjSchlObjNr.
    ''' </summary>
    Private Sub ObjSchlLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Objektschlüssel"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM ObjSchlDaten WHERE ObjSchlObjNr = " & ObjNr)
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].ObjSchlDaten " & _
                                " SELECT * FROM ObjSchlDaten WHERE ObjSchlObjNr = " & ObjNr)
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in ObjSchlLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Copies the object's postings of one year table ObjKanzleiBuchungen plus the year, creating
    ''' that table in the target when the source has it and the target does not.
    ''' </summary>
    Private Sub BuLöschen(ByVal ObjNr As Integer, ByVal DeleteJJJJ As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Objektkanzleibuchungen " & DeleteJJJJ
            Application.DoEvents()
            'Prüfen ob Tabellen vorhanden sind
            Dim exists As Boolean = False
            ' Probe on the source: a query returning Nothing is taken to mean that year's table
            ' does not exist, and the year is skipped.
            Using DbsNeu As New hvwDBCon.hvwDBConNET
                DbsNeu.pfad = HvDbDrivePathNameNeu
                Dim DbsData As DataTable = DbsNeu.abfrageAusführen(" SELECT * FROM ObjKanzleibuchungen" & DeleteJJJJ)
                exists = Not DbsData Is Nothing
            End Using
            If Not exists Then Exit Sub

            ' This local name shadows the DbsExtern field inside the Using block only; it checks
            ' whether the target already has the year table.
            Using DbsExtern As New hvwDBCon.hvwDBConNET
                DbsExtern.pfad = HvDbDrivePathName
                Dim DbsData As DataTable = DbsExtern.abfrageAusführen(" SELECT * FROM ObjKanzleibuchungen" & DeleteJJJJ)
                If DbsData Is Nothing Then
                    ' Creates the year table with the posting layout and a five-column primary
                    ' key, so the INSERT below has a destination.
                    DbsExtern.abfrageAusführen("CREATE TABLE ObjKanzleiBuchungen" & DeleteJJJJ & _
                            "(BuObjNr long, " & _
                            "BuKontoNr  text (10), " & _
                            "BuDatum Date, " & _
                            "BuBelegNr long, BuNr long, " & _
                            "BuBetrag currency, BuSH text (1), BuUstBetrag currency, BuText1 text (80), " & _
                            "BuText2 text (80), BuGegKontoNr text (10), " & _
                            "BuJournalNr long, BuJournalPlazierungNr long, BuSHVorzeichen integer, " & _
                            "BuArt text(4), BuHerkunft integer, BuAusgabeNr long, BuBetr1 currency, BuKorrKz text (1), " & _
                            IIf(DeleteJJJJ > 2010, "BuKreisNr long, ", "") & _
                            IIf(DeleteJJJJ > 2010, "BuLoeschPos long, ", "") & _
                             "Zeitstempel Date, " & _
                             "CONSTRAINT PrimaerSchluessel " & _
                             " PRIMARY KEY (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr));")
                    ' Secondary index on journal number and object number, created together with
                    ' the table.
                    DbsExtern.abfrageAusführen("CREATE INDEX  SekundaerSchluessel on ObjKanzleiBuchungen" & DeleteJJJJ & "([BuJournalNr], [BuObjNr]);")
                End If

            End Using
            ' After End Using, DbsExtern is the field again, which NeueDbs pointed at the same
            ' target file.
            DbsExtern.abfrageAusführen("DELETE * FROM ObjKanzleiBuchungen" & DeleteJJJJ & " WHERE BuObjNr = " & ObjNr)
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].ObjKanzleiBuchungen" & DeleteJJJJ & _
                                " SELECT * FROM ObjKanzleiBuchungen" & DeleteJJJJ & " WHERE BuObjNr = " & ObjNr)

        Catch ex As Exception
            ' A missing source table raises a message with this text; that year is then skipped
            ' quietly.
            If ex.Message.Contains("findet die Eingangstabelle") Then Exit Sub
            err.ProgrammName = "frmObjAuslagern, in BuLöschen"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Replaces the object's ObjKanzleiSalden rows, matched on SsObjNr.
    ''' </summary>
    Private Sub SsLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: KanzleiSalden"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM ObjKanzleiSalden WHERE SSObjNr = " & ObjNr & "")
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].ObjKanzleiSalden " & _
                                " SELECT * FROM ObjKanzleiSalden WHERE SsObjNr = " & ObjNr)
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in SsLöschen"
            err.VbStandardFehler(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Replaces the object's ObjHmzResJahressummen rows, matched on HmzObjNr.
    ''' </summary>
    Private Sub HmzResLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: HmzRes"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM ObjHmzResJahressummen WHERE HmzObjNr = " & ObjNr)
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].ObjHmzResJahressummen " & _
                                " SELECT * FROM ObjHmzResJahressummen WHERE HmzObjNr = " & ObjNr)
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in HmzResLöschen"
            err.VbStandardFehler(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Replaces the object's ObjEntgPoDaten rows, matched on ObjPoObjNr.
    ''' </summary>
    Private Sub ObjPoLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: ObjEntgPo"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM ObjEntgPoDaten WHERE ObjPoObjNr = " & ObjNr)
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].ObjEntgPoDaten " & _
                                " SELECT * FROM ObjEntgPoDaten WHERE ObjPoObjNr = " & ObjNr)
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in ObjPoLÖschen"
            err.VbStandardFehler(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Replaces the object's ObjBkBlockTexte rows, matched on OtObjNr.
    ''' </summary>
    Private Sub ObjBkBlockLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: BkBlockTexte"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM ObjBkBlockTexte WHERE OtObjNr = " & ObjNr)
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].ObjBkBlockTexte " & _
                                " SELECT * FROM ObjBkBlockTexte WHERE OtObjNr = " & ObjNr)
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in ObjBkBlockLöschen"
            err.VbStandardFehler(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Replaces the object's ObjKontenZuord rows, matched on OkObjNr.
    ''' </summary>
    Private Sub ObjBkKontozuordLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Kontenzuordnung"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM ObjKontenZuord WHERE OkObjNr = " & ObjNr)
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].ObjKontenZuord " & _
                                " SELECT * FROM ObjKontenZuord WHERE OkObjNr = " & ObjNr)
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in ObjBkKontozuordLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the object's ObjBeiblJahresSummen rows, matched on BeiblObjNr.
    ''' </summary>
    Private Sub ObjBeiblLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: BeiblJahressummen"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM ObjBeiblJahresSummen WHERE BeiblObjNr = " & ObjNr)
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].ObjBeiblJahresSummen " & _
                                " SELECT * FROM ObjBeiblJahresSummen WHERE BeiblObjNr = " & ObjNr)
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in ObjBeiblLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the whole ObjKanzleiKontenstamm table regardless of ObjNr; used only when moving
    ''' out, while playback merges with ObjKanzleiKontenAendern.
    ''' </summary>
    Private Sub ObjKanzleiKontenLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Kontenstamm"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM ObjKanzleiKontenstamm")
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].ObjKanzleiKontenstamm " & _
                                " SELECT * FROM ObjKanzleiKontenstamm")
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in ObjKanzleiKontenLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the whole Postengruppe table.
    ''' </summary>
    Private Sub PostenGruppeLöschen()
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Postengruppen"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM Postengruppe")
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].Postengruppe " & _
                                " SELECT * FROM Postengruppe")
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in PostenGruppeLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the object's KreditorenBuchungen rows, matched on KbObjNr.
    ''' </summary>
    Private Sub KbLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Kreditorenbuchungen"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM KreditorenBuchungen WHERE KbObjNr = " & ObjNr)
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].KreditorenBuchungen " & _
                                " SELECT * FROM KreditorenBuchungen WHERE KbObjNr = " & ObjNr)
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in KbLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the object's KreditorenSalden rows, matched on KsObjNr.
    ''' </summary>
    Private Sub KsLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Kreditorensalden"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM KreditorenSalden WHERE KsObjNr = " & ObjNr)
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].KreditorenSalden " & _
                                " SELECT * FROM KreditorenSalden WHERE KsObjNr = " & ObjNr)
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in KsLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the object's HeBeiblJahresDaten rows, matched on HeBeiblObjNr.
    ''' </summary>
    Private Sub HeBeiblLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: HeBeiblJahresdaten"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM HeBeiblJahresDaten WHERE HeBeiblObjNr = " & ObjNr)
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].HeBeiblJahresDaten " & _
                                " SELECT * FROM HeBeiblJahresDaten WHERE HeBeiblObjNr = " & ObjNr)
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in HeBeiblLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the object's HauseigentümerDaten rows, matched on HeObjNr.
    ''' </summary>
    Private Sub HeLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: HauseigentümerDaten"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM HauseigentümerDaten WHERE HeObjNr = " & ObjNr)
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].HauseigentümerDaten " & _
                                " SELECT * FROM HauseigentümerDaten WHERE HeObjNr = " & ObjNr)
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in HeLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the object's HeBuchungen rows, matched on HbObjNr.
    ''' </summary>
    Private Sub HbLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: HeBuchungen"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM HeBuchungen WHERE HbObjNr = " & ObjNr)
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].HeBuchungen " & _
                                " SELECT * FROM HeBuchungen WHERE HbObjNr = " & ObjNr)
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in HbLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the object's HeSalden rows, matched on HsObjNr.
    ''' </summary>
    Private Sub HsLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: HeSalden"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM HeSalden WHERE HsObjNr = " & ObjNr)
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].HeSalden " & _
                                " SELECT * FROM HeSalden WHERE HsObjNr = " & ObjNr)
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in HsLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the object's own ObjDaten row; it carries the source's ObjAuslSperr value, which
    ''' ObjAuslSperr overwrites right after.
    ''' </summary>
    Private Sub OoLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Objektdaten"
            Application.DoEvents()
            DbsExtern.abfrageAusführen("DELETE * FROM ObjDaten WHERE ObjNummer = " & ObjNr)
            Dbs.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathName & ";PWD=DB_PASSWORD_PLACEHOLDER;].ObjDaten " & _
                                " SELECT * FROM ObjDaten WHERE ObjNummer = " & ObjNr)
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in OoLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the whole AllgIndexTabelle of the target general database; the general-table
    ''' methods use the two Allg connections instead of the client ones.
    ''' </summary>
    Private Sub IndLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Indexdaten"
            Application.DoEvents()
            DbsAllgExtern.abfrageAusführen("DELETE * FROM AllgIndexTabelle")
            DbsAllg.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathNameAllg & ";PWD=DB_PASSWORD_PLACEHOLDER;].AllgIndexTabelle " & _
                                " SELECT * FROM AllgIndexTabelle")
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in IndLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the whole Richtwerte table in the general database.
    ''' </summary>
    Private Sub RWLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Richtwerte"
            Application.DoEvents()
            DbsAllgExtern.abfrageAusführen("DELETE * FROM Richtwerte")
            DbsAllg.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathNameAllg & ";PWD=DB_PASSWORD_PLACEHOLDER;].Richtwerte " & _
                                " SELECT * FROM Richtwerte")
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in RwLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the whole KatSaetze table in the general database.
    ''' </summary>
    Private Sub KATLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: KatSätze"
            Application.DoEvents()
            DbsAllgExtern.abfrageAusführen("DELETE * FROM KatSaetze")
            DbsAllg.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathNameAllg & ";PWD=DB_PASSWORD_PLACEHOLDER;].KatSaetze " & _
                                " SELECT * FROM KatSaetze")
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in KatLÖschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the whole AllgBankDaten table in the general database.
    ''' </summary>
    Private Sub BankLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Bankdaten"
            Application.DoEvents()
            DbsAllgExtern.abfrageAusführen("DELETE * FROM AllgBankDaten")
            DbsAllg.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathNameAllg & ";PWD=DB_PASSWORD_PLACEHOLDER;].AllgBankDaten " & _
                                " SELECT * FROM AllgBankDaten")
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in BankLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the whole AllgFaDaten table in the general database.
    ''' </summary>
    Private Sub FaLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Finanzamtsdaten"
            Application.DoEvents()
            DbsAllgExtern.abfrageAusführen("DELETE * FROM AllgFaDaten")
            DbsAllg.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathNameAllg & ";PWD=DB_PASSWORD_PLACEHOLDER;].AllgFaDaten " & _
                                " SELECT * FROM AllgFaDaten")
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in FaLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the whole AllgFirmenDaten table in the general database.
    ''' </summary>
    Private Sub FirmaLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Firmendaten"
            Application.DoEvents()
            DbsAllgExtern.abfrageAusführen("DELETE * FROM AllgFirmenDaten")
            DbsAllg.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathNameAllg & ";PWD=DB_PASSWORD_PLACEHOLDER;].AllgFirmenDaten " & _
                                " SELECT * FROM AllgFirmenDaten")
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in FirmaLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the whole AllgPlzDaten table in the general database.
    ''' </summary>
    Private Sub PLZLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Plz"
            Application.DoEvents()
            DbsAllgExtern.abfrageAusführen("DELETE * FROM AllgPlzDaten")
            DbsAllg.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathNameAllg & ";PWD=DB_PASSWORD_PLACEHOLDER;].AllgPlzDaten " & _
                                " SELECT * FROM AllgPlzDaten")
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in PlzLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the whole AllgProgrammAufrufe table in the general database.
    ''' </summary>
    Private Sub ProgAufLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Programmaufrufe"
            Application.DoEvents()
            DbsAllgExtern.abfrageAusführen("DELETE * FROM AllgProgrammAufrufe")
            DbsAllg.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathNameAllg & ";PWD=DB_PASSWORD_PLACEHOLDER;].AllgProgrammAufrufe " & _
                                " SELECT * FROM AllgProgrammAufrufe")
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in ProgAufLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the system and user tables of the target general database, using Dbs alone by
    ''' switching its path between the two files.
    ''' </summary>
    Private Sub SysLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Systemdaten"
            Application.DoEvents()
            ' First the target general database, where all four tables are emptied.
            Dbs.pfad = HvDbDrivePathNameAllg
            Dbs.abfrageAusführen("DELETE * FROM AllgSys2Daten")
            Dbs.abfrageAusführen("DELETE * FROM AllgSysDaten")
            Dbs.abfrageAusführen("DELETE * FROM UserDaten")
            Dbs.abfrageAusführen("DELETE * FROM UserPermissions")
            ' Then the source general database; Jet's IN clause names the target file for each
            ' INSERT. The next NeueDbs call resets Dbs.pfad.
            Dbs.pfad = HvDbDrivePathNameAllgNeu
            Dbs.abfrageAusführen(" INSERT INTO AllgSys2Daten IN '" & HvDbDrivePathNameAllg & "' " & _
                                "SELECT * FROM AllgSys2Daten")
            Dbs.abfrageAusführen(" INSERT INTO AllgSysDaten IN '" & HvDbDrivePathNameAllg & "' " & _
                                   "SELECT * FROM AllgSysDaten")
            Dbs.abfrageAusführen(" INSERT INTO UserDaten IN '" & HvDbDrivePathNameAllg & "' " & _
                                  "SELECT * FROM UserDaten")
            Dbs.abfrageAusführen(" INSERT INTO UserPermissions IN '" & HvDbDrivePathNameAllg & "' " & _
                                  "SELECT * FROM UserPermissions")
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in SysLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the whole AllgWaehrung table in the general database.
    ''' </summary>
    Private Sub WaehrLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Währungstabellen"
            Application.DoEvents()
            DbsAllgExtern.abfrageAusführen("DELETE * FROM AllgWaehrung")
            DbsAllg.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathNameAllg & ";PWD=DB_PASSWORD_PLACEHOLDER;].AllgWaehrung " & _
                                " SELECT * FROM AllgWaehrung")
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in WaehrLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the whole ExportFelder table in the general database.
    ''' </summary>
    Private Sub ExpLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Exportfelder"
            Application.DoEvents()
            DbsAllgExtern.abfrageAusführen("DELETE * FROM ExportFelder")
            DbsAllg.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathNameAllg & ";PWD=DB_PASSWORD_PLACEHOLDER;].ExportFelder " & _
                                " SELECT * FROM ExportFelder")
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in ExpLöschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the whole FeldDefinitionen table in the general database.
    ''' </summary>
    Private Sub FeldDefLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Felddefinitionen"
            Application.DoEvents()
            DbsAllgExtern.abfrageAusführen("DELETE * FROM FeldDefinitionen")
            DbsAllg.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathNameAllg & ";PWD=DB_PASSWORD_PLACEHOLDER;].FeldDefinitionen " & _
                                " SELECT * FROM FeldDefinitionen")
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in FeldDefLÖschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Replaces the whole Uebersetzungstabelle in the general database.
    ''' </summary>
    Private Sub UebSetzLöschen(ByVal ObjNr As Integer)
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Übersetzungstabelle"
            Application.DoEvents()
            DbsAllgExtern.abfrageAusführen("DELETE * FROM Uebersetzungstabelle")
            DbsAllg.abfrageAusführen(" INSERT INTO [" & HvDbDrivePathNameAllg & ";PWD=DB_PASSWORD_PLACEHOLDER;].Uebersetzungstabelle " & _
                                " SELECT * FROM Uebersetzungstabelle")
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in UebSetzLÖschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Closes the four copy connections and opens fresh ones on the current source and target
    ''' paths, so each table step starts on a new connection.
    ''' </summary>
    Private Sub NeueDbs()
        Try
            Dbs.schließen()
            DbsExtern.schließen()
            DbsAllg.schließen()
            DbsAllgExtern.schließen()
            Dbs = Nothing
            DbsExtern = Nothing
            DbsAllg = Nothing
            DbsAllgExtern = Nothing
        Catch ex As Exception

        End Try
        ' Every call costs at least 250 ms; the 41-year posting loop alone calls it 41 times,
        ' about 10 seconds per object.
        Threading.Thread.Sleep(250)
        Dbs = New hvwDBCon.hvwDBConNET
        DbsExtern = New hvwDBCon.hvwDBConNET
        DbsAllgExtern = New hvwDBCon.hvwDBConNET
        DbsAllg = New hvwDBCon.hvwDBConNET
        ' The Extern connections point at the targets and the other two at the sources, matching
        ' the DELETE and INSERT halves of each table method.
        DbsExtern.pfad = HvDbDrivePathName
        DbsAllgExtern.pfad = HvDbDrivePathNameAllg
        Dbs.pfad = HvDbDrivePathNameNeu
        DbsAllg.pfad = HvDbDrivePathNameAllgNeu
    End Sub
    ''' <summary>
    ''' Copies one object and its dependent rows between the databases in a fixed table order;
    ''' objRueckSpielen False moves it from local to external, True brings it back, with the
    ''' direction set by the path fields the caller prepared.
    ''' </summary>
    Private Sub ObjAuslagernRückspielen(ByVal ObjNr As Integer, ByVal objRueckSpielen As Boolean)
        Try

            If objRueckSpielen = True Then
                ' Format pads the number to five digits, e.g. object 42 shows as "00042".
                lblProgress.Text = "Hole Objekte zurück... " & Format(ObjNr, "00000")
            Else
                lblProgress.Text = "Lagere Objekte aus... " & Format(ObjNr, "00000")
            End If
            Application.DoEvents()
            ' Every branch reaches 29 before the year loop: move-outs count through the steps,
            ' playback adds 14 after the journal step, and the skipped general tables add 5.
            ProgressBar1.Maximum = 50
            ProgressBar1.Value = 0
            ' Setting 0 and then 1 makes the bar start from empty for each object.
            ProgressBar1.Value = 1
            ' NeueDbs rebuilds the connections from these path fields, so the fields are what
            ' decides the direction.
            DbsExtern.pfad = HvDbDrivePathName
            DbsAllgExtern.pfad = HvDbDrivePathNameAllg
            Dbs.pfad = HvDbDrivePathNameNeu
            DbsAllg.pfad = HvDbDrivePathNameAllgNeu


            NeueDbs()
            BnLöschen(ObjNr)
            NeueDbs()
            ProgressBar1.Value += 1
            BnBankverbindLöschen(ObjNr)
            NeueDbs()
            ProgressBar1.Value += 1
            BbLöschen(ObjNr)
            NeueDbs()
            ProgressBar1.Value += 1
            BsLöschen(ObjNr)
            NeueDbs()
            ProgressBar1.Value += 1
            BeSchlLöschen(ObjNr)
            NeueDbs()
            ProgressBar1.Value += 1
            BeFrLöschen(ObjNr)
            NeueDbs()
            ProgressBar1.Value += 1
            BeAbrLöschen(ObjNr)
            NeueDbs()
            ProgressBar1.Value += 1
            BeBkBlockLöschen(ObjNr)
            NeueDbs()
            ProgressBar1.Value += 1
            BeWertsBriefe1Löschen(ObjNr)
            NeueDbs()
            ProgressBar1.Value += 1
            BeWertsBriefe2Löschen(ObjNr)
            NeueDbs()
            ProgressBar1.Value += 1
            VoLöschen(ObjNr)
            NeueDbs()
            ProgressBar1.Value += 1
            ' Tables without an object filter are copied only for the first object of a move-out
            ' click; in playback the flag never becomes True, so this runs for each object.
            If allgDbDatenUebernommen = False Then
                AdressenLöschen()                                   '!!!ohne Auswahl,da es sonst zu Problemen im Versand führen kann, wenn keine Einheit zur Verfügung steht
                NeueDbs()
            End If
            ProgressBar1.Value += 1
            BeLöschen(ObjNr)
            NeueDbs()
            ProgressBar1.Value += 1
            ' Moving out copies the whole BhJahresDaten table; playback instead renumbers the
            ' local journals against the external ones.
            If objRueckSpielen = False Then
                NeueDbs()
                BhJahresDatenLöschen(ObjNr)                         '!!!ohne Auswahl, da es der Bestandnehmerstamm eigentlich nicht verkraftet, wenn neue Saldenvorträge hinzugefügt werden.
            Else
                NeueDbs()
                BhJahresDatenAendern(ObjNr)
            End If
            ProgressBar1.Value += 1
            ' This block of setting and accounting tables runs only when moving out.
            If objRueckSpielen = False Then
                NeueDbs()
                If allgDbDatenUebernommen = False Then
                    AbDatenLöschen()
                    NeueDbs()
                End If
                ProgressBar1.Value += 1
                AbrErgebnisseLöschen(ObjNr)
                NeueDbs()
                ProgressBar1.Value += 1
                If allgDbDatenUebernommen = False Then
                    AbrPosBkAbrLöschen()
                    NeueDbs()
                End If

                ProgressBar1.Value += 1
                If allgDbDatenUebernommen = False Then
                    AbrPosBkBlöckeLöschen()
                    NeueDbs()
                End If
                ProgressBar1.Value += 1
                If allgDbDatenUebernommen = False Then
                    AbrPosHVLöschen()
                    NeueDbs()
                End If

                ProgressBar1.Value += 1
                If allgDbDatenUebernommen = False Then
                    AdDatenLöschen()
                    NeueDbs()
                End If
                ProgressBar1.Value += 1
                If allgDbDatenUebernommen = False Then
                    AfDatenLöschen()
                    NeueDbs()
                End If

                ProgressBar1.Value += 1
                If allgDbDatenUebernommen = False Then
                    AllgEinstellungenLöschen()
                    NeueDbs()
                End If
                ProgressBar1.Value += 1
                If allgDbDatenUebernommen = False Then
                    AllgMailOptLöschen()
                    NeueDbs()
                End If

                ProgressBar1.Value += 1
                ' The client master data is copied only when chkMandDaten is ticked, and only for
                ' the first object of the click.
                If chkMandDaten.Checked = True And allgDbDatenUebernommen = False Then
                    AllgMandDatenLöschen()
                    NeueDbs()
                End If
                If allgDbDatenUebernommen = False Then
                    ProgressBar1.Value += 1
                    AllgMwstDatenLöschen()
                    NeueDbs()
                    ProgressBar1.Value += 1
                    AllgPostenDatenLöschen()
                    NeueDbs()
                    ProgressBar1.Value += 1
                    AllgSchluesselDatenLöschen()
                    NeueDbs()
                    ProgressBar1.Value += 1
                    ArDatenLöschen()
                    NeueDbs()
                    ProgressBar1.Value += 1
                Else
                    ' Makes up for the five increments of the skipped branch so the bar stays at
                    ' 29.
                    ProgressBar1.Value += 5
                End If
            Else
                NeueDbs()
                ' Playback skips the 14 move-out steps from AbDaten to ArDaten and moves the bar
                ' by the same amount.
                ProgressBar1.Value += 14
            End If

            ' 41 year tables, 1990 to 2030; years without a source table end inside BuLöschen
            ' after its existence check.
            For i As Integer = 1990 To 2030
                BuLöschen(ObjNr, i)
                NeueDbs()
            Next

            ' 29 plus 4 gives 33 after the posting years.
            ProgressBar1.Value += 4

            NeueDbs()
            SsLöschen(ObjNr)

            ProgressBar1.Value += 1
            HmzResLöschen(ObjNr)
            NeueDbs()
            ProgressBar1.Value += 1
            ObjPoLöschen(ObjNr)
            NeueDbs()
            ProgressBar1.Value += 1
            ObjSchlLöschen(ObjNr)
            NeueDbs()
            ProgressBar1.Value += 1
            ObjBkBlockLöschen(ObjNr)
            NeueDbs()
            ProgressBar1.Value += 1
            ObjBkKontozuordLöschen(ObjNr)
            NeueDbs()
            ProgressBar1.Value += 1
            ObjBeiblLöschen(ObjNr)
            NeueDbs()
            ProgressBar1.Value += 1
            ' Moving out replaces the whole account master; playback only adds local accounts
            ' missing in the external one.
            If objRueckSpielen = False Then
                NeueDbs()
                ObjKanzleiKontenLöschen(ObjNr)
            Else
                NeueDbs()
                ObjKanzleiKontenAendern(ObjNr)
            End If
            ProgressBar1.Value += 1
            ' Postengruppe goes out once per move-out click and is never played back.
            If objRueckSpielen = False And allgDbDatenUebernommen = False Then
                NeueDbs()
                PostenGruppeLöschen()
            End If
            ProgressBar1.Value += 1
            KbLöschen(ObjNr)
            NeueDbs()
            ProgressBar1.Value += 1
            KsLöschen(ObjNr)
            NeueDbs()
            ProgressBar1.Value += 1
            HeBeiblLöschen(ObjNr)
            NeueDbs()
            ProgressBar1.Value += 1
            HbLöschen(ObjNr)
            NeueDbs()
            ProgressBar1.Value += 1
            HsLöschen(ObjNr)
            NeueDbs()
            ProgressBar1.Value += 1
            HeLöschen(ObjNr)
            NeueDbs()
            ProgressBar1.Value += 1
            ' The last step leaves the bar at 48; it is set to the maximum of 50 so it shows
            ' complete.
            ProgressBar1.Value = 50

            ' The general-database tables go out with the first object of a move-out click;
            ' setting the flag afterwards keeps them from being copied again for the next selected
            ' objects.
            If objRueckSpielen = False And allgDbDatenUebernommen = False Then
                NeueDbs()
                BankLöschen(ObjNr)
                NeueDbs()
                FaLöschen(ObjNr)
                NeueDbs()
                FirmaLöschen(ObjNr)
                NeueDbs()
                IndLöschen(ObjNr)
                NeueDbs()
                PLZLöschen(ObjNr)
                NeueDbs()
                ProgAufLöschen(ObjNr)
                WaehrLöschen(ObjNr)
                NeueDbs()
                ExpLöschen(ObjNr)
                NeueDbs()
                FeldDefLöschen(ObjNr)
                NeueDbs()
                KATLöschen(ObjNr)
                NeueDbs()
                RWLöschen(ObjNr)
                NeueDbs()
                UebSetzLöschen(ObjNr)
                allgDbDatenUebernommen = True
            End If
            System.Windows.Forms.Application.DoEvents()
            NeueDbs()
            ' ObjDaten is copied last, after all dependent tables, and only then are the flags
            ' set.
            OoLöschen(ObjNr)
            ' Sets ObjAuslSperr in both databases so the grids show the object on the correct
            ' side.
            ObjAuslSperr(objRueckSpielen, ObjNr)
        Catch ex As Exception
            ' The object number is added to the report; the caller's loop continues with the next
            ' selected row.
            err.ProgrammName = "frmObjAuslagern, in ObjAuslagern, ObjektNr.: " & ObjNr
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Sets the ObjAuslSperr flag of one object in both client databases according to the direction
    ''' of the move.
    ''' </summary>
    Public Sub ObjAuslSperr(ByVal objRueckSpielen As Boolean, ByVal MerkObjNr As Integer)
        Dim DbsExt As New hvwDBCon.hvwDBConNET
        ' Moving out: 0 in the external copy and 1 locally, so IntObjSelect hides it and
        ' ExtObjSelect lists it.
        If objRueckSpielen = False Then

            Using ExtConn As New hvwDBCon.hvwDBConNET
                ExtConn.pfad = ExtDbPfad
                Dim ObjData As DataTable = ExtConn.abfrageAusführen("SELECT * FROM ObjDaten WHERE ObjNummer = " & MerkObjNr)
                ' An object missing from a database is left alone there.
                If ObjData.Rows.Count > 0 Then
                    ObjData.Rows(0).Item("ObjAuslSperr") = 0
                    ' Writes back the table returned by the last query on this connection.
                    ExtConn.update()
                End If
            End Using
            Using IntConn As New hvwDBCon.hvwDBConNET
                IntConn.pfad = Info.HvDbPfadMand
                Dim ObjData As DataTable = IntConn.abfrageAusführen("SELECT * FROM ObjDaten WHERE ObjNummer = " & MerkObjNr)
                If ObjData.Rows.Count > 0 Then
                    ObjData.Rows(0).Item("ObjAuslSperr") = 1
                    IntConn.update()
                End If

            End Using


        ElseIf objRueckSpielen = True Then

            Using ExtConn As New hvwDBCon.hvwDBConNET
                ExtConn.pfad = ExtDbPfad
                Dim ObjData As DataTable = ExtConn.abfrageAusführen("SELECT * FROM ObjDaten WHERE ObjNummer = " & MerkObjNr)
                If ObjData.Rows.Count > 0 Then
                    ObjData.Rows(0).Item("ObjAuslSperr") = 0
                    ExtConn.update()
                End If
            End Using
            Using IntConn As New hvwDBCon.hvwDBConNET
                IntConn.pfad = Info.HvDbPfadMand
                Dim ObjData As DataTable = IntConn.abfrageAusführen("SELECT * FROM ObjDaten WHERE ObjNummer = " & MerkObjNr)
                If ObjData.Rows.Count > 0 Then
                    ObjData.Rows(0).Item("ObjAuslSperr") = 0
                    IntConn.update()
                End If

            End Using
        End If
    End Sub

    ''' <summary>
    ''' During playback, moves the journal numbers created locally since the last move-out above the
    ''' external maximum of the same year, in the postings, the other booking tables and
    ''' BhJahresDaten, and copies the renumbered journal rows into the external BhJahresDaten.
    ''' </summary>
    Private Sub BhJahresDatenAendern(ByVal ObjNr As Integer)
        ' Start year used when the external BhJahresDaten is empty.
        Dim letzterBuJrNrSrv As Long = 1950
        Dim aktJahr, alteJrNr, r, StartNrInt, StartNrExt, EndNrInt, EndNrExt As Long
        Dim IncrNr As Integer
        Dim BuTbl As DataTable
        Dim IntConn As New hvwDBCon.hvwDBConNET
        IntConn.pfad = IntObjCon.pfad
        Dim SrvJrData As DataTable
        Dim extJrConn As New hvwDBCon.hvwDBConNET
        extJrConn.pfad = ExtObjCon.pfad
        Dim IntJrData As DataTable
        Dim IntJrConn As New hvwDBCon.hvwDBConNET
        IntJrConn.pfad = IntObjCon.pfad
        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: BhJahresdaten"
            Application.DoEvents()
            ' The loop runs up to the year of the current month status.
            aktJahr = Year(Info.Monatsstatus)
            SrvJrData = extJrConn.abfrageAusführen("SELECT * FROM BhJahresDaten ORDER BY BhJahr")
            With SrvJrData
                ' Sorted by year, so row 0 gives the earliest external year, which becomes the
                ' first year checked.
                If .Rows.Count > 0 Then letzterBuJrNrSrv = .Rows(0).Item("BhJahr")
            End With
            For r = letzterBuJrNrSrv To aktJahr
                ' Local journal rows of year r; years with none are skipped.
                IntJrData = IntJrConn.abfrageAusführen("SELECT *  FROM BhJahresDaten WHERE BhJahresDaten.BhJahr = " & r)
                If IntJrData.Rows.Count > 0 Then

                    Dim JahrMaxNr As Boolean = False
                    ' Renumbering is needed only when the last returned row is not the marked one,
                    ' i.e. journals were added after BhJahresMaxNrAktualisieren last ran; NULL
                    ' counts as unmarked.
                    With IntJrData.Rows(IntJrData.Rows.Count - 1)
                        If IsDBNull(.Item("BhJahrMaxNr")) Then
                            JahrMaxNr = True
                        Else
                            If .Item("BhJahrMaxNr") = 0 Then
                                JahrMaxNr = True
                            Else
                                JahrMaxNr = False
                            End If
                        End If
                    End With
                    If JahrMaxNr Then
                        Dim JahresRow As DataRow = IntJrData.Rows(IntJrData.Rows.Count - 1)
                        ' StartNrInt is the journal number of that last local row.
                        StartNrInt = JahresRow.Item("BhJournalNr")
                        JahresRow = Nothing
                        ' The row marked 1 holds the highest journal number at the last move-out.
                        IntJrData = IntJrConn.abfrageAusführen("SELECT * FROM BhJahresDaten " & _
                                                               " WHERE BhJahresDaten.BhJahr = " & r & " AND BhJahrMaxNr = 1 ")
                        If IntJrData.Rows.Count > 0 Then
                            ' StartNrExt: journals above it up to StartNrInt were added locally
                            ' since then.
                            StartNrExt = IntJrData.Rows(0).Item("BhJournalNr")
                            ' Highest journal number the external database has reached for the
                            ' same year.
                            SrvJrData = extJrConn.abfrageAusführen("SELECT Max(BhJournalNr) AS MaxiJrNrSrv " & _
                                                                   " FROM BhJahresDaten WHERE BhJahresDaten.BhJahr = " & r)
                            If SrvJrData.Rows.Count > 0 Then

                                With SrvJrData.Rows(SrvJrData.Rows.Count - 1)
                                    ' Only when the external side has gone past the marked number;
                                    ' otherwise nothing of that year is changed.
                                    If .Item("MaxiJrNrSrv") > StartNrExt Then
                                        ' Example: marked 100, local last 105, external max 120
                                        ' gives EndNrInt 121 and EndNrExt 125, so q runs 121 to
                                        ' 125 while alteJrNr runs 101 to 105.
                                        EndNrInt = .Item("MaxiJrNrSrv") + 1
                                        EndNrExt = .Item("MaxiJrNrSrv") + (StartNrInt - StartNrExt)
                                        For q = EndNrInt To EndNrExt
                                            IncrNr += 1
                                            ' alteJrNr steps through StartNrExt+1, StartNrExt+2
                                            ' and so on, one per new number q.
                                            alteJrNr = StartNrExt + IncrNr
                                            ' The posting table is per year, so no date check is
                                            ' needed here, unlike the tables below.
                                            BuTbl = IntConn.abfrageAusführen("SELECT * FROM ObjKanzleiBuchungen" & r & " WHERE BuJournalNr = " & alteJrNr)
                                            If BuTbl.Rows.Count > 0 Then
                                                For Each row As DataRow In BuTbl.Rows
                                                    With row
                                                        .Item("BuJournalNr") = q
                                                    End With
                                                Next
                                                Me.BindingContext(BuTbl).EndCurrentEdit()
                                                IntConn.update()
                                            End If
                                            ' The booking tables hold several years, so only
                                            ' bookings dated in year r get the new number.
                                            BuTbl = IntConn.abfrageAusführen("SELECT * FROM BestandnehmerBuchungen WHERE " & _
                                                                             "BbJournalNr = " & alteJrNr)
                                            If BuTbl.Rows.Count > 0 Then
                                                For Each row As DataRow In BuTbl.Rows
                                                    With row
                                                        If Year(.Item("BbDatum")) = r Then .Item("BbJournalNr") = q
                                                    End With
                                                Next
                                                Me.BindingContext(BuTbl).EndCurrentEdit()
                                                IntConn.update()
                                            End If
                                            BuTbl = IntConn.abfrageAusführen("SELECT * FROM HeBuchungen WHERE " & _
                                                                             "HbJournalNr = " & alteJrNr)
                                            If BuTbl.Rows.Count > 0 Then
                                                For Each row As DataRow In BuTbl.Rows
                                                    With row
                                                        If Year(.Item("HbDatum")) = r Then .Item("HbJournalNr") = q
                                                    End With
                                                Next
                                                Me.BindingContext(BuTbl).EndCurrentEdit()
                                                IntConn.update()
                                            End If
                                            BuTbl = IntConn.abfrageAusführen("SELECT * FROM DebitorenBuchungen WHERE " & _
                                                                             "DbJournalNr = " & alteJrNr)
                                            If BuTbl.Rows.Count > 0 Then
                                                For Each row As DataRow In BuTbl.Rows
                                                    With row
                                                        If Year(.Item("DbDatum")) = r Then .Item("DbJournalNr") = q
                                                    End With
                                                Next
                                                Me.BindingContext(BuTbl).EndCurrentEdit()
                                                IntConn.update()
                                            End If
                                            BuTbl = IntConn.abfrageAusführen("SELECT * FROM KreditorenBuchungen WHERE KbJournalNr = " & alteJrNr)
                                            If BuTbl.Rows.Count > 0 Then
                                                For Each row As DataRow In BuTbl.Rows
                                                    With row
                                                        If Year(.Item("KbDatum")) = r Then .Item("KbJournalNr") = q
                                                    End With
                                                Next
                                                Me.BindingContext(BuTbl).EndCurrentEdit()
                                                IntConn.update()
                                            End If

                                            ' The local journal row with the old number gets the
                                            ' new number q.
                                            IntJrData = IntJrConn.abfrageAusführen("SELECT * FROM BhJahresDaten WHERE BhJahr = " & r & _
                                                            " AND BhJournalNr = " & StartNrExt + IncrNr)
                                            If IntJrData.Rows.Count > 0 Then
                                                IntJrData.Rows(0).Item("BhJournalNr") = q
                                                ' The external table of year r is queried only to
                                                ' obtain a row layout; if it has no rows for that
                                                ' year, nothing is copied across.
                                                SrvJrData = extJrConn.abfrageAusführen("SELECT * FROM BhJahresDaten WHERE BhJahr = " & r)
                                                If SrvJrData.Rows.Count > 0 Then
                                                    Dim neuerRow As DataRow = SrvJrData.NewRow
                                                    neuerRow.Item("BhJahr") = IntJrData.Rows(0).Item("BhJahr")
                                                    neuerRow.Item("BhJournalNr") = IntJrData.Rows(0).Item("BhJournalNr")
                                                    neuerRow.Item("BhJournalDatum") = IntJrData.Rows(0).Item("BhJournalDatum")
                                                    neuerRow.Item("BhJournalArt") = IntJrData.Rows(0).Item("BhJournalArt")
                                                    neuerRow.Item("BhJournalÜbSpezifikation") = IntJrData.Rows(0).Item("BhJournalÜbSpezifikation")
                                                    neuerRow.Item("BhBuAusgabeNr") = IntJrData.Rows(0).Item("BhBuAusgabeNr")
                                                    neuerRow.Item("BhBuLetzteAusgabeAuswahlDatum") = IntJrData.Rows(0).Item("BhBuLetzteAusgabeAuswahlDatum")
                                                    ' NULL values become 0 or midnight in the external
                                                    ' copy.
                                                    If Not IsDBNull(IntJrData.Rows(0).Item("BhJahrMaxNr")) Then
                                                        neuerRow.Item("BhJahrMaxNr") = IntJrData.Rows(0).Item("BhJahrMaxNr")
                                                    Else
                                                        neuerRow.Item("BhJahrMaxNr") = 0
                                                    End If
                                                    If Not IsDBNull(IntJrData.Rows(0).Item("BhJournalObjNr")) Then
                                                        neuerRow.Item("BhJournalObjNr") = IntJrData.Rows(0).Item("BhJournalObjNr")
                                                    Else
                                                        neuerRow.Item("BhJournalObjNr") = 0
                                                    End If
                                                    If Not IsDBNull(IntJrData.Rows(0).Item("BhJournalObjSub")) Then
                                                        neuerRow.Item("BhJournalObjSub") = IntJrData.Rows(0).Item("BhJournalObjSub")
                                                    Else
                                                        neuerRow.Item("BhJournalObjSub") = 0
                                                    End If
                                                    If Not IsDBNull(IntJrData.Rows(0).Item("BhJournalZeit")) Then
                                                        neuerRow.Item("BhJournalZeit") = IntJrData.Rows(0).Item("BhJournalZeit")
                                                    Else
                                                        neuerRow.Item("BhJournalZeit") = "00:00:00"
                                                    End If
                                                    SrvJrData.Rows.Add(neuerRow)
                                                    Me.BindingContext(SrvJrData).EndCurrentEdit()
                                                    extJrConn.update()
                                                End If
                                                Me.BindingContext(IntJrData).EndCurrentEdit()
                                                ' The local journal row is saved with its new number
                                                ' in both cases.
                                                IntJrConn.update()
                                            End If

                                        Next
                                    End If
                                End With
                            End If
                        End If
                    End If
                End If
                ' IncrNr counts per year and restarts at 0 for the next one.
                IncrNr = 0
            Next
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in BhJahresDatenÄndern"
            err.VbStandardFehler(ex)
        Finally
            ' The three connections are closed whether or not an error occurred.
            If IntConn IsNot Nothing Then
                IntConn.schließen()
                IntConn = Nothing
            End If
            If extJrConn IsNot Nothing Then
                extJrConn.schließen()
                extJrConn = Nothing
            End If
            If IntJrConn IsNot Nothing Then
                IntJrConn.schließen()
                IntJrConn = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' During playback, adds to the external ObjKanzleiKontenStamm every local account (KontoJJ
    ''' plus KontoNr) the external one lacks; existing external accounts are not changed.
    ''' </summary>
    Private Sub ObjKanzleiKontenAendern(ByVal ObjNr As Integer)
        Dim fillAllFields As Boolean
        Dim i As Byte
        Dim extConn As New hvwDBCon.hvwDBConNET
        Dim IntConn As New hvwDBCon.hvwDBConNET
        Dim chkConn As New hvwDBCon.hvwDBConNET

        Try
            FehlerEingetreten = False
            lblTable.Text = "Tabelle: Kanzleikonten"
            Application.DoEvents()
            extConn.pfad = ExtObjCon.pfad
            IntConn.pfad = IntObjCon.pfad
            chkConn.pfad = ExtObjCon.pfad
            ' Despite its name, IntJrData holds the external accounts and receives the new rows;
            ' ExtJrData holds the local ones.
            Dim IntJrData As DataTable = extConn.abfrageAusführen("SELECT * FROM ObjKanzleiKontenStamm ORDER BY KontoJJ,KontoNr")
            Dim ExtJrData As DataTable = IntConn.abfrageAusführen("SELECT * FROM ObjKanzleiKontenStamm ORDER BY KontoJJ,KontoNr")
            With ExtJrData
                If .Rows.Count > 0 Then
                    For Each r As DataRow In .Rows
                        Dim KontoData As DataTable
                        With r
                            ' Looks up the local account in the external table by year and number;
                            ' single quotes in KontoNr are doubled so the text literal stays
                            ' intact.
                            KontoData = chkConn.abfrageAusführen("SELECT * FROM ObjKanzleiKontenStamm WHERE KontoJJ = " & _
                                                                    .Item("KontoJJ") & " AND KontoNr LIKE " & "'" & Replace(.Item("KontoNr").ToString(), "'", "''") & "'")
                        End With
                        ' Example: a local account 2023 "4000" absent externally is copied; one
                        ' present on both sides is skipped.
                        If KontoData.Rows.Count = 0 Then
                            Dim newrow As DataRow = IntJrData.NewRow
                            fillAllFields = False
                            i = 0
                            ' Copies column by column by index; the first exception, normally the
                            ' index passing the last column, ends the loop and the row is added as
                            ' it stands.
                            Try
                                While fillAllFields = False
                                    newrow(i) = r.Item(i)
                                    i += 1
                                    System.Windows.Forms.Application.DoEvents()
                                End While
                            Catch ex As Exception
                                fillAllFields = True
                            End Try
                            IntJrData.Rows.Add(newrow)
                        End If
                        System.Windows.Forms.Application.DoEvents()
                    Next
                    ' All new accounts are written in one update at the end; a failure is reported
                    ' separately from the outer handler.
                    Try
                        Me.BindingContext(IntJrData).EndCurrentEdit()
                        extConn.update()
                    Catch ex As Exception
                        err.ProgrammName = "frmObjAuslagern, in neue Konten hinzufügen"

                        err.VbStandardFehler(ex)
                    End Try
                Else
                    ' No local accounts: nothing to add; the Finally block still closes the
                    ' connections.
                    Exit Sub
                End If
            End With
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in ObjKanzleiKontenÄndern"
            err.VbStandardFehler(ex)
        Finally
            If chkConn IsNot Nothing Then
                chkConn.schließen()
                chkConn = Nothing
            End If
            If extConn IsNot Nothing Then
                extConn.schließen()
                extConn = Nothing
            End If
            If IntConn IsNot Nothing Then
                IntConn.schließen()
                IntConn = Nothing
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Moves every selected local object into the external database, then updates the journal marks
    ''' and reloads both grids.
    ''' </summary>
    Private Sub cmdAuslagern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAuslagern.Click
        Try
            ' Reset per click so the first object again carries the tables without an object
            ' filter.
            allgDbDatenUebernommen = False
            If ExtObjCon.pfad = "" Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde keine externe Datenbank zum Auslagern ausgewählt.", ToolTipIcon.Error)
                Exit Sub
            End If

            ' Direction for moving out: target is the external file, source the local one.
            HvDbDrivePathName = ExtObjCon.pfad
            HvDbDrivePathNameNeu = IntObjCon.pfad

            ' The hv00.mdb in the external file's folder. Example: "D:\Daten\Mand01.mdb" gives
            ' "D:\Daten\hv00.mdb".
            HvDbDrivePathNameAllg = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(HvDbDrivePathName), "hv00.mdb")

            HvDbDrivePathNameAllgNeu = Info.HvDbPfadAllg

            ' Fresh connections for this run; ObjAuslagernRückspielen sets their paths before use.
            Dbs = New hvwDBCon.hvwDBConNET
            DbsExtern = New hvwDBCon.hvwDBConNET
            DbsAllgExtern = New hvwDBCon.hvwDBConNET
            DbsAllg = New hvwDBCon.hvwDBConNET



            For Each r As DataGridViewRow In grdIntern.SelectedRows
                ' Empty or non-numeric first cells are skipped; the first column holds ObjNummer.
                If r.Cells(0).Value Is Nothing OrElse IsDBNull(r.Cells(0).Value) Then Continue For
                If Not IsNumeric(r.Cells(0).Value) Then Continue For
                Dim objNummer As Integer = r.Cells(0).Value


                ' The list of locked objects is created once on first use.
                If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then
                    GlobaleProperties.HvwProperties.EinmaligErzeugen("", Info)
                End If
                ' Objects in the locked list are left where they are.
                If Not GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing AndAlso _
                   GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte.Contains(objNummer) Then
                    Continue For
                End If
                ObjAuslagernRückspielen(r.Cells(0).Value, False)


            Next
            ' Marks the highest local journal per year; playback later reads these marks to know
            ' which journals were added since.
            BhJahresMaxNrAktualisieren()
            ' Both lists are reloaded because the flags changed on both sides.
            IntObjSelect()
            ExtObjSelect()

            lblProgress.Text = "Verarbeitung beendet."
            lblTable.Text = ""
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in cmdAuslagern_Click"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Brings every selected external object back into the local database, with the source and
    ''' target paths swapped compared to moving out.
    ''' </summary>
    Private Sub cndRueckspielen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdRueckspielen.Click
        Try
            allgDbDatenUebernommen = False
            ' ExtObjData stays Nothing until ExtObjSelect has found at least one flagged object.
            If ExtObjCon.pfad = "" Or ExtObjData Is Nothing Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde keine externe Datenbank zum Rückspielen ausgewählt.", ToolTipIcon.Error)
                Exit Sub
            End If
            HvDbDrivePathNameAllg = Info.HvDbPfadAllg
            ' Direction for playback: source is the external file, target the local one.
            HvDbDrivePathNameNeu = ExtObjCon.pfad
            HvDbDrivePathName = IntObjCon.pfad

            ' The source general database is the hv00.mdb beside the external file; playback
            ' copies none of the general-database tables.
            HvDbDrivePathNameAllgNeu = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(HvDbDrivePathNameNeu), "hv00.mdb")

            HvDbDrivePathNameAllg = Info.HvDbPfadAllg
            Dbs = New hvwDBCon.hvwDBConNET
            DbsExtern = New hvwDBCon.hvwDBConNET
            DbsAllgExtern = New hvwDBCon.hvwDBConNET
            DbsAllg = New hvwDBCon.hvwDBConNET

            For Each r As DataGridViewRow In grdExtern.SelectedRows
                If r.Cells(0).Value Is Nothing OrElse IsDBNull(r.Cells(0).Value) Then Continue For
                If Not IsNumeric(r.Cells(0).Value) Then Continue For
                Dim objNummer As Integer = r.Cells(0).Value

                If GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing Then
                    GlobaleProperties.HvwProperties.EinmaligErzeugen("", Info)
                End If
                If Not GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte Is Nothing AndAlso _
                   GlobaleProperties.HvwProperties.hvwProperties.GesperrteObjekte.Contains(objNummer) Then
                    Continue For
                End If

                ObjAuslagernRückspielen(r.Cells(0).Value, True)

            Next
            ' No BhJahresMaxNrAktualisieren here; the marks are set only after moving out.
            IntObjSelect()
            ExtObjSelect()

            lblProgress.Text = "Verarbeitung beendet."
            lblTable.Text = ""
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in cmdRückspielen_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loading on leaving the field also saves the typed path as setting 690 when the file is
    ''' accepted.
    ''' </summary>
    Private Sub inpExterneDB_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles inpExterneDB.Leave
        Try
            Dim DbFile As String = inpExterneDB.Text
            LoadExterneDb(DbFile)
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in inpExterneDB_Leave"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Rejects empty paths, missing files and the current client database, compared as full paths
    ''' (the file dialog gives "/", the program's own path "\").
    ''' </summary>
    Private Function PfadDateiExistiert(ByVal PfadMitDatei) As Boolean
        If Trim(PfadMitDatei).Length = 0 Then Return False
        If IO.File.Exists(PfadMitDatei) = False Then Return False
        If IO.Path.GetFullPath(PfadMitDatei) = IO.Path.GetFullPath(Info.HvDbPfadMand) Then
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es wurde die aktuelle Mandantendatenbank ausgewählt. Bitte wählen Sie eine externe Mandantendatenbank aus.", ToolTipIcon.Error)
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Marks, per year, the local BhJahresDaten row with the highest journal number by setting
    ''' BhJahrMaxNr to 1 and clearing every other mark.
    ''' </summary>
    Private Sub BhJahresMaxNrAktualisieren()
        Dim jahr As Long
        Dim Y As Integer
        Dim IntConn As New hvwDBCon.hvwDBConNET
        Try
            Dim JahrenDaten As DataTable
            Using DbCon As New hvwDBCon.hvwDBConNET
                DbCon.pfad = IntObjCon.pfad
                ' All old marks are cleared first, so each year ends with at most one marked row.
                DbCon.abfrageAusführen("UPDATE BhJahresDaten SET BhJahrMaxNr = 0 WHERE BhJahrMaxNr = 1;")
            End Using
            IntConn.pfad = IntObjCon.pfad
            JahrenDaten = IntConn.abfrageAusführen("SELECT * FROM BhJahresDaten ORDER BY BhJahr")
            ' Years are checked up to the year of the current month status.
            jahr = Info.Monatsstatus.Year
            If JahrenDaten.Rows.Count = 0 Then
                Exit Sub
            Else
                ' Sorted by year, so row 0 gives the earliest year.
                Dim j As Integer = JahrenDaten.Rows(0).Item("BhJahr")
                For Y = j To jahr
                    Dim RowArray() As DataRow
                    ' Example: year 2023 with journals 40, 41 and 42 marks the row with 42; years
                    ' without rows are skipped.
                    RowArray = JahrenDaten.Select("BhJahr = " & Y, "BhJournalNr DESC")
                    If RowArray.Length > 0 Then
                        RowArray(0).Item("BhJahrMaxNr") = 1
                    End If
                Next

                ' A failed save is shown in a message box, and the Finally block still closes
                ' IntConn.
                Try
                    Me.BindingContext(JahrenDaten).EndCurrentEdit()
                    IntConn.update()
                Catch ex As Exception
                    MsgBox(ex.Message)
                End Try
            End If
        Catch ex As Exception
            err.ProgrammName = "frmObjAuslagern, in BhJahresMaxNrAktualisieren"
            err.VbStandardFehler(ex)
        Finally
            If IntConn IsNot Nothing Then
                IntConn.schließen()
                IntConn = Nothing
            End If
        End Try
    End Sub

End Class
