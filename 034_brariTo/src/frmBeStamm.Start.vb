' Handles the startup and data loading of the unit/tenant master form. Load registers idle
' detection in debug or special cases, points each connection at the client or general database,
' fills the fixed combo lists, and loads the posting, bank, BIC and client lookup tables before
' the first record. VisibleChanged then either takes over an object number passed from a tab, or
' reloads or auto-refreshes depending on whether the object's status date has changed. The Select
' helpers fill shared DataTable/DataView pairs sorted by key for later lookups. VoSelect builds
' the prescriptions for the current object and unit in the comparison month and detects whether
' that month is split into two periods.
Imports hvwDBCon
Imports hvwAllgError
Imports quariRa
Imports hvwZwInfo
Imports hvwAdressStamm
Imports JetOleDb
Imports System.Math
Imports hvwAuswahlhilfen
Imports System.Data.SqlClient
Imports System.Text.RegularExpressions
Imports combit.ListLabel24
Imports combit.ListLabel24.DataSources
Imports GlobaleProperties
Imports hvwBildkonten
Imports hvwNeuAnlagen
Imports hvwSubBnVerwaltung
Imports renvaZo

Partial Public Class frmBeStamm
    Inherits hvwStandardForm
    Implements IMessageFilter    'Damit Reaktion auf Mausbewegung bzw. beliebige Keyoperation möglich ist

    ''' <summary>
    ''' Counts mouse move, mouse wheel, key down and key up messages as user activity and returns
    ''' False for anything else. When _idleIsOn is set, it also writes the triggering message name
    ''' into lblAltEinzug, which serves as an on-screen activity log.
    ''' </summary>
    Private Function isUserInput(ByVal m As System.Windows.Forms.Message) As Boolean 'Funktion zur Erkennung von Benutzeraktivitäten
        ' Mirrors the condition under which Load registers the message filter and idle timer.
        ' Outside a debugger, and unless the license number or user number matches, every message
        ' is treated as non-activity.
        If Debugger.IsAttached = False And Info.LizenzNummer <> 2127 And Info.UserNr <> 0 Then Return False
        'Reaktion auf Mausbewegung
        'Siehe auch: https://www.codeproject.com/Articles/23650/A-Simple-Idle-Timer
        If (m.Msg = &H200) Then
            If (_idleIsOn) Then    'Im Debug-Modus Infos über den Aktivitätslog schreiben
                lblAltEinzug.Text = "Autorefresh erfolgte durch: WM_MOUSEMOVE"
            End If
            ' Matching messages return True at once, so only the first matching test writes to the
            ' log label.
            Return True
        End If

        'Reaktion auf Scrollen
        'WM_MOUSEWHEEL message
        'Siehe auch: http://stackoverflow.com/questions/10872734/how-to-capture-windows-mouse-wheel-scroll-messages-on-another-window
        If (m.Msg = &H20A) Then    'WM_MOUSEWHEEL message
            If (_idleIsOn) Then     'Im Debug-Modus Infos über den Aktivitätslog schreiben
                lblAltEinzug.Text = "Autorefresh erfolgte durch: WM_MOUSEWHEEL"
            End If
            Return True
        End If

        'Reaktion auf Tastenbewegung
        'VK_KEYDOWN
        'Virtual-Key Codes (Windows)
        'Siehe auch: https://msdn.microsoft.com/en-us/library/windows/desktop/dd375731(v=vs.85).aspx
        If (m.Msg = &H100) Then
            If (_idleIsOn) Then   'Im Debug-Modus Infos über den Aktivitätslog schreiben
                lblAltEinzug.Text = "Autorefresh erfolgte durch: WM_KEYDOWN"
            End If
            Return True
        End If

        ' Key up is counted as well as key down, so one keystroke yields two positive results.
        If (m.Msg = &H101) Then
            If (_idleIsOn) Then    'Im Debug-Modus Infos über den Aktivitätslog schreiben
                lblAltEinzug.Text = "Autorefresh erfolgte durch: WM_KEYUP"
            End If
            Return True
        End If

        ' Mouse button messages and all other messages fall through to here and are not counted as
        ' activity.
        Return False
    End Function

    ''' <summary>
    ''' Makes F2 open the selection dialog via tscmdAuswahl_Click. It is suppressed while the bank
    ''' code or BIC input has focus, or while the value-guarantee grid is active on tab index 2, so
    ''' F2 keeps its meaning inside those controls.
    ''' </summary>
    Private Sub frmBeStamm_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown

        If inpEzBankltz.Focused = True Or inpEzBIC.Focused = True _
            Or (grdWertsicherung.Focused = True And TabControl.SelectedIndex = 2) Then
            Exit Sub
        End If

        ' On tab 2, any selected cell in the grid also blocks F2, even when the grid does not hold
        ' focus.
        If grdWertsicherung.SelectedCells.Count > 0 And TabControl.SelectedIndex = 2 Then
            Exit Sub
        End If

        If e.KeyCode = Keys.F2 Then
            tscmdAuswahl_Click(sender, New System.EventArgs())
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Closes the same connections whose paths Load sets. A connection added to Load needs a
    ''' matching close here.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen()
        BeCon.schließen()
        BnCon.schließen()
        BnCheckCon.schließen()
        VersCon.schließen()
        BnBankverbCon.schließen()
        OoCon.schließen()
        ObjSchlCon.schließen()
        BeSchlCon.schließen()
        SchlCon.schließen()
        VoCon.schließen()
        ObjPoCon.schließen()
        ObjPoSchlCon.schließen()
        PoCon.schließen()
        HilfsCon.schließen()
        BeGesSchlCon.schließen()
        BaCon.schließen()
        BICCon.schließen()
        BeFreiVerwCon.schließen()
        IxCon.schließen()
        WsCon.schließen()
        BnPeriodenCon.schließen()
        ObjSchlSummenCon.schließen()
        ObjPostenSummenCon.schließen()
        VoMwstCon.schließen()
        bnRatenzCon.schließen()
        AusCon.schließen()
    End Sub


    ''' <summary>
    ''' Runs each time the form is shown. It chooses between taking over an object number from a
    ''' tab, reloading the current tenant, or auto-refreshing.
    ''' </summary>
    Private Sub frm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        ' Hiding the form needs no work.
        If Me.Visible = False Then Exit Sub
        'Nach Aufruf über einen Tab wird die übergebene Objektnummer übernommen und damit die Abfrage gestartet

        If FormAufrufVonEinemTab = True And Info.ObjektNummer > 0 Then
            ' Writes the handed-over number into the object field and calls the Leave handler
            ' directly, so the normal lookup runs as if the user had typed it.
            SelObjNr.Text = Info.ObjektNummer.ToString()
            SelObjNr_Leave(Nothing, Nothing)
            ' Clears the flag so the next show does not repeat the handover.
            FormAufrufVonEinemTab = False
            Exit Sub
        Else
            ' An unchanged status date leads to a plain tenant search. A changed date, or an
            ' object field that cannot be checked, triggers AutoRefresh, but only once Load has
            ' finished (FormGeladen).
            If HatSichObjStatusGeändert() = False Then
                DatensatzSuchenBn(True)
            ElseIf FormGeladen Then 'Autorefresh wenn sich der Objektstatus geändert hat
                AutoRefresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Compares the object's stored ObjHvStatusDatum with the date shown in lblObjMonStat. It
    ''' reports True (changed) when the object field is empty or non-numeric, when no row is found,
    ''' or when the stored date is null.
    ''' </summary>
    Private Function HatSichObjStatusGeändert() As Boolean
        ' The numeric check also guarantees that only a number is concatenated into the SQL below.
        If IsNothing(SelObjNr.Text) = True OrElse IsNumeric(SelObjNr.Text) = False Then Return True

        Using HvDbCon As New hvwDBCon.hvwDBConNET
            HvDbCon.pfad = Info.HvDbPfadMand
            Dim dt As DataTable = HvDbCon.abfrageAusführen("SELECT ObjNummer, ObjHvStatusDatum FROM ObjDaten WHERE ObjNummer = " & SelObjNr.Text)
            If IsNothing(dt) OrElse dt.Rows.Count = 0 OrElse dt.Rows(0).IsNull("ObjHvStatusDatum") Then Return True
            ' lblObjMonStat must hold a parsable date, otherwise CDate throws. Equal dates mean no
            ' change, and any difference in either direction counts as a change.
            Return CDate(dt.Rows(0)("ObjHvStatusDatum")) <> CDate(lblObjMonStat.Text)
        End Using
    End Function

    ''' <summary>
    ''' Initializes the form in a fixed order: rights and error context, idle detection, toolbar and
    ''' menu setup, connection paths, combo lists, lookup tables, units, first record, data binding,
    ''' then read-only restrictions. Any exception stops the remaining steps and goes to the
    ''' standard error handler.
    ''' </summary>
    Private Sub frmBeStamm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        userRechteAufsForm = Info.Zugriffsrecht.BeBnStamm
        ' Sets the module name that err reports with every error raised in this form.
        err.DllName = "brariTo"
        Dim Mand_Buchungs_Kz As DataTable
        Dim colan_0_pos, coltext_0_pos As Integer

        Dim AnredeCounter As Integer
        Dim indexCounter As Integer

        Try
            'Lock-Mechanismus zum löschen von unveränderten AutoRefresh Datasets
            If Debugger.IsAttached = True Or Info.LizenzNummer = 2127 Or Info.UserNr = 0 Then
                ' Idle handler, message filter and timer are registered under the same condition
                ' that isUserInput checks, so the activity filter only does work when it is
                ' installed.
                AddHandler Application.Idle, AddressOf Application_OnIdle
                Application.AddMessageFilter(Me)
                _timer = New System.Windows.Forms.Timer()
                AddHandler _timer.Tick, AddressOf Timer_Exipred
                ' The timer ticks once per second (1000 ms) and calls Timer_Exipred.
                _timer.Interval = 1000
                _timer.Start()
            End If

            ' Toolbar and menu setup follows. The numeric indices below address fixed positions in
            ' the inherited toolbar.
            Me.setMenu(False)

            'Toolbar-Buttons freigeben
            SetToolstrip("1,2,9,10,11,", "1,9,10,11,")

            SelObjNr.MaxWert = GlobaleProperties.HvwProperties.hvwProperties.MaxObjNrLength

            Me.ToolBar.Items(14).Visible = True 'Dokumente kopieren (bei Zugriff auf einzelnes Objekt)
            Me.ToolBar.Items(15).Visible = True
            ' Document copy needs full document-management rights. Item 15 is enabled
            ' unconditionally.
            Me.ToolBar.Items(14).Enabled = Info.Zugriffsrecht.DokuVerwaltung = Zugriffsrechte.Berechtigung.Vollzugriff
            Me.ToolBar.Items(15).Enabled = True

            Me.ToolBar.Items(17).Visible = True
            Me.ToolBar.Items(17).Enabled = True

            Me.ToolBar.Items(19).Visible = True
            Me.ToolBar.Items(19).Enabled = Info.Zugriffsrecht.TerminVerwaltung = Zugriffsrechte.Berechtigung.Vollzugriff

            ' The index-selection menu entry is created and wired here but stays hidden.
            Me.addMenuBarItem("mnuIndexAuswahl", "Index Auswahl", "")
            AddHandler Me.MenuBar.Items("mnuIndexAuswahl").Click, AddressOf IndexAuswahl
            Me.MenuBar.Items("mnuIndexAuswahl").Visible = False

            Me.tscmdLoeschen.Visible = False
            Me.SelBnNr.Enabled = False

            ' Most connections use the client database path. BaCon, BICCon and IxCon use the
            ' general database shared by all clients.
            BnCon.pfad = Info.HvDbPfadMand
            BnCheckCon.pfad = Info.HvDbPfadMand

            BeCon.pfad = Info.HvDbPfadMand
            BeFreiVerwCon.pfad = Info.HvDbPfadMand
            VersCon.pfad = Info.HvDbPfadMand
            BnBankverbCon.pfad = Info.HvDbPfadMand
            BaCon.pfad = Info.HvDbPfadAllg
            BICCon.pfad = Info.HvDbPfadAllg
            OoCon.pfad = Info.HvDbPfadMand
            ObjSchlCon.pfad = Info.HvDbPfadMand
            BeSchlCon.pfad = Info.HvDbPfadMand
            SchlCon.pfad = Info.HvDbPfadMand
            PoCon.pfad = Info.HvDbPfadMand
            VoCon.pfad = Info.HvDbPfadMand
            WsCon.pfad = Info.HvDbPfadMand
            IxCon.pfad = Info.HvDbPfadAllg
            ObjPoCon.pfad = Info.HvDbPfadMand
            ObjPoSchlCon.pfad = Info.HvDbPfadMand
            HilfsCon.pfad = Info.HvDbPfadMand
            BeGesSchlCon.pfad = Info.HvDbPfadMand
            BnPeriodenCon.pfad = Info.HvDbPfadMand
            ObjSchlSummenCon.pfad = Info.HvDbPfadMand
            ObjPostenSummenCon.pfad = Info.HvDbPfadMand
            VoMwstCon.pfad = Info.HvDbPfadMand
            bnRatenzCon.pfad = Info.HvDbPfadMand
            AusCon.pfad = Info.HvDbPfadMand

            ' Makes VoSelect show the first sub-period when a month is split into two prescription
            ' periods.
            VOKlick = True          'Initialisieren bei Aufruf der Form (fixe Pos)

            ' Adresse erstellen, Formpointer muss immer mitgegeben werden!
            Adresse = New hvwAdressObjekt(Me.Info)   'Adresse initialisieren. Formpointer mitgeben

            ' Fixed choice lists; the order of the entries determines the index each entry gets in
            ' the combo.
            Me.cmbBnKautionErlagKz.DataSource = {"kein Erlag", "Bankerlag", "Kassaerlag", "Bankgarantie", "Spareinlage", "Erlag bei HE", "Bürgschaft"}
            Me.cmbBnEmailVersandJN.DataSource = {"Nein", "Ja"}
            Me.cmbBnMahnKz.DataSource = {"Nein", "Ja"}
            Me.cmbBnMahngebKz.DataSource = {"Nein", "Ja"}
            Me.cmbBnVersandAdressZS.DataSource = {"Nein", "Ja"}
            Me.cmbBnMwstAusweis.DataSource = {"Nein", "Ja"}
            Me.cmbBnVorschreibArtSymbol.DataSource = {"keine Definition", "Zahlschein", "Dauerauftrag", "Personalbüro", "Einzug", "Überweisung"}
            'Load Posten in PoData PoSuche
            PoSelect()
            'Load Banken in BaData BaSuche sowie Array Banken
            BaSelect()

            ' MaData holds the client settings. Only its first row is read below.
            MaData = funktionen.MandSelect(Info)

            Mand_Buchungs_Kz = MaData
            With Mand_Buchungs_Kz
                ' Salutations are stored in 21 consecutive columns, read by ordinal offset from
                ' MandAnrKurz0 (short form) and MandAnr0 (long form). For example, AnredeCounter 3
                ' reads the fourth column of each block and adds "short  /  long". This relies on
                ' the columns being adjacent in the table.
                colan_0_pos = .Columns("MandAnr0").Ordinal
                coltext_0_pos = .Columns("MandAnrKurz0").Ordinal

                For AnredeCounter = 0 To 20

                    Me.cmbBnAnredeSymbol.Items.Add(.Rows(0)(coltext_0_pos + AnredeCounter) & "  /  " & .Rows(0)(colan_0_pos + AnredeCounter))
                    Me.cmbVersandAnrede.Items.Add(.Rows(0)(coltext_0_pos + AnredeCounter) & "  /  " & .Rows(0)(colan_0_pos + AnredeCounter))
                Next

                ' The 20 index names are read from consecutive columns starting at
                ' MandIndBezLang1. They are added after a "keine IndexZuordnung" entry, so index
                ' name n sits at item position n.
                colan_0_pos = .Columns("MandIndBezLang1").Ordinal
                Me.colWsIndArt.Items.Add("keine IndexZuordnung")
                Me.cmbIndexArt.Items.Add("keine IndexZuordnung")

                For indexCounter = 0 To 19
                    Me.cmbIndexArt.Items.Add(.Rows(0)(colan_0_pos + indexCounter))
                    Me.colWsIndArt.Items.Add(.Rows(0)(colan_0_pos + indexCounter))
                Next
            End With
            ' Only the local reference is dropped; MaData still holds the table.
            Mand_Buchungs_Kz = Nothing
            BeSelect()
            ' With no units at all, the form is disabled and flagged. Later steps skip record
            ' loading and the numeric conversions that would fail on empty fields.
            If BeData.Rows.Count = 0 Then
                datenBestandKomplettLeer = True
                SetEnabled(Me, False)
                MsgBox("Hinweis: der Datenbestand ""Bestandseinheiten"" ist komplett leer." & vbCrLf & vbCrLf &
                    "Sie müssen zuerst eine Bestandseinheit eröffnen, bevor Sie irgendeine andere Aktivität durchführen können. " & vbCrLf &
                    "Falls es auch noch kein Objekt gibt, beginnen Sie bitte damit, ein neues Objekt im Objekt-Stamm anzulegen. ", MsgBoxStyle.Information, "Hinweis auf leeren Datenbestand")
            End If
            Me.lblAdressenObjekt.Info = Info
            Me.lblAdressenObjekt.Adresse = Adresse
            ' The address label receives the shared info, address object and an initial address
            ' table.
            Me.lblAdressenObjekt.InitAnschriftTable = CreateAnschriftTable()

            Me.lblVersAdressenObjekt.Info = Info
            Me.lblVersAdressenObjekt.Adresse = Adresse

            ' Editing addresses requires full access to the unit/tenant master.
            Me.lblAdressenObjekt.tscmdAendern.Enabled = Info.Zugriffsrecht.BeBnStamm = Zugriffsrechte.Berechtigung.Vollzugriff
            Me.lblVersAdressenObjekt.tscmdAendern.Enabled = Info.Zugriffsrecht.BeBnStamm = Zugriffsrechte.Berechtigung.Vollzugriff

            'Load Bestandseinheit / Objekt in den Feldern
            If datenBestandKomplettLeer = False Then
                ' Loads the first record into the fields, only when units exist.
                DatensatzÄndern(True, True)
            End If

            DataBindingSetzen()
            ' SAP and PVA menus appear for SAP export clients, in the debugger or for user 0.
            mnuSAP.Visible = (Info.SAPExport Or Debugger.IsAttached Or Info.UserNr = 0)
            mnuPVAAbschläge.Visible = (Info.SAPExport Or Debugger.IsAttached Or Info.UserNr = 0)

            If datenBestandKomplettLeer = False Then
                ' Stores the current object, unit and tenant numbers as the previous selection.
                ' CInt requires the fields to hold numbers, hence the guard.
                AltObjNr = CInt(SelObjNr.Text)
                AltBeNr = CInt(SelBeNr.Text)
                AltBnNr = CInt(SelBnNr.Text)
            End If

            ' Read-only users: nurLesen locks the form, then the address labels are re-enabled so
            ' addresses stay viewable. Their edit buttons were already disabled above.
            If Info.Zugriffsrecht.BeBnStamm = Zugriffsrechte.Berechtigung.Lesezugriff Then
                funktionen.nurLesen(Me)
                Me.lblAdressenObjekt.Enabled = True
                Me.lblVersAdressenObjekt.Enabled = True

                For Each item As ToolStripItem In Me.tsVorschreibung.Items
                    item.Enabled = False
                    ' DoEvents after each item lets pending UI messages run while the toolstrips
                    ' are disabled.
                    Application.DoEvents()
                Next

                For Each item As ToolStripItem In Me.tsVersandAdr.Items
                    item.Enabled = False
                    Application.DoEvents()
                Next

                For Each item As ToolStripItem In Me.tsBankverbindung.Items
                    item.Enabled = False
                    Application.DoEvents()
                Next

                mnuFaDaten.Enabled = False
                mnuBnNeu.Enabled = False
                Me.MenuBar.Items("mnuAusstattung").Enabled = False
                Me.MenuBar.Items("mnuIndexAuswahl").Enabled = False
                Me.tscmdAnrufliste.Enabled = False
            End If

            ' Must run after the read-only block, because it checks the rights again before
            ' enabling the call-list entry.
            CheckAnruflisten()

            ' From here on, VisibleChanged may trigger AutoRefresh.
            FormGeladen = True
            If datenBestandKomplettLeer = True Then
                Me.lblAdressenObjekt.Enabled = False
            End If

            Me.lblAltEinzug.Text = ""
            Me.lblAltEinzug.ForeColor = Color.Red
            ' The activity log label is shown only in the debugger or for user 0.
            Me.lblAltEinzug.Visible = (Debugger.IsAttached Or Info.UserNr = 0)
            Me.chkBnMahnstufeNullStellen.Visible = Debugger.IsAttached
            ' Tab handover during Load. The flag is not cleared here; VisibleChanged clears it
            ' after its own handover.
            If FormAufrufVonEinemTab = True And Info.ObjektNummer > 0 Then
                SelObjNr.Text = Info.ObjektNummer.ToString()
                SelObjNr_Leave(Nothing, Nothing)
            End If
            ' A test button visible only in the debugger or for user 0.
            Me.btnNavigateAllTest.Visible = (Debugger.IsAttached Or Info.UserNr = 0)

            Me.tsAusstattungLöschen.Visible = False

        Catch exp As Exception
            err.ProgrammName = "frmBeStamm, in FormLoad"
            ' The standard handler reports the exception under this program name. Load does not
            ' continue after it.
            err.VbStandardFehler(exp)
        End Try

    End Sub

    ''' <summary>
    ''' Enables the second entry of the call-list button only when call lists with AnrufAufrufArt 2
    ''' exist and the user is not read-only. If none exist, the entry is disabled for everyone.
    ''' </summary>
    Private Sub CheckAnruflisten()
        Dim dt As DataTable

        Using DbTab As New hvwDBConNET
            DbTab.pfad = Info.HvDbPfadMand
            dt = DbTab.abfrageAusführen("SELECT * FROM AnrufListen WHERE AnrufAufrufArt = 2")
        End Using

        If dt.Rows.Count = 0 Then
            ' The entry is reached by position, so DropDownItems must contain at least two items.
            Me.tscmdAnrufliste.DropDownItems(1).Enabled = False
        Else
            If Info.Zugriffsrecht.BeBnStamm <> Zugriffsrechte.Berechtigung.Lesezugriff Then
                Me.tscmdAnrufliste.DropDownItems(1).Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Loads all general posting definitions. The view is sorted by PoNr so lookups by posting
    ''' number can use Find.
    ''' </summary>
    Private Sub PoSelect()
        Try
            PoData = PoCon.abfrageAusführen("SELECT * FROM AllgPostenDaten")
            PoSuche = New DataView(PoData)
            PoSuche.Sort = "PoNr"
        Catch exp As Exception
            err.ProgrammName = "frmBeStamm, in PoSelect"
            err.VbStandardFehler(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Loads only the keys valid on VerglMonStatus, that is, those where the date lies between
    ''' SchlAbDatum and SchlBisDatum. The date is inserted as text and converted by the database's
    ''' datevalue.
    ''' </summary>
    Private Sub SchlSelect()
        Try
            SchlData = SchlCon.abfrageAusführen("SELECT * FROM AllgSchluesselDaten WHERE datevalue('" & VerglMonStatus & "') BETWEEN SchlAbDatum AND SchlBisDatum ORDER BY SchlNummer ASC;")
            SchlSuche = New DataView(SchlData)
            SchlSuche.Sort = "SchlNummer"
        Catch exp As Exception
            ' For the PC flagged by err, it records which table was still Nothing and the
            ' connection state, before the standard error handling runs.
            err.isHrRalnetoPc = err.IstHrRalnetoPc(exp) 'Hilfsvariable dient als Filter in der Fehlerverarbeitung (siehe HVW Basisklasse)
            If err.isHrRalnetoPc = True Then
                err.nullrefDataTables = New List(Of String)
                If SchlData Is Nothing Then
                    err.nullrefDataTables.Add("SchlData; CON-Status: " & IIf(IsNothing(SchlCon), " NOTHING", SchlCon.OLEconnection.State.ToString))
                End If
            End If
            err.ProgrammName = "frmBeStamm, in SchlSelect"
            err.VbStandardFehler(exp)
        End Try
    End Sub

    ''' <summary>
    ''' With BankLtz 0 it loads all banks; otherwise it loads only rows with that sort code. Either
    ''' way BaData and BaSuche are replaced, sorted by BaBankleitz.
    ''' </summary>
    Private Sub BaSelect(Optional ByVal BankLtz As Integer = 0)
        Dim idx As Integer
        Try
            If BankLtz = 0 Then
                BaData = BaCon.abfrageAusführen("SELECT * FROM AllgBankDaten")
            Else
                BaData = BaCon.abfrageAusführen("SELECT * FROM AllgBankDaten WHERE BaBankleitz = " & BankLtz)
            End If

            BaSuche = New DataView(BaData)
            BaSuche.Sort = "BaBankleitz"

            'Banken in Array von Klasse Banken
            If IsNothing(Banken) Then
                If BaData.Rows.Count > 0 Then
                    For idx = 0 To BaData.Rows.Count - 1

                        ' Grows the array by one element per row, so its length ends up equal to
                        ' the row count.
                        Array.Resize(Banken, idx + 1)
                        Banken(idx) = New frmBeStamm.BankDaten()

                        Banken(idx).BankLeitz = Convert.ToInt32(BaData.Rows(idx).Item("BaBankleitz").ToString)

                        ' The short name is only read when the full name is not null.
                        If Not IsDBNull(BaData.Rows(idx).Item("BaBezeich")) Then
                            Banken(idx).BankBez = Trim$(BaData.Rows(idx).Item("BaBezeich").ToString)
                            Banken(idx).BankKurzBez = Trim$(BaData.Rows(idx).Item("BaKurzBezeich").ToString)
                        End If

                        If Not IsDBNull(BaData.Rows(idx).Item("BaBIC")) Then
                            ' BIC codes are trimmed and upper-cased so comparisons do not depend
                            ' on case.
                            Banken(idx).BICCode = Trim$(BaData.Rows(idx).Item("BaBIC").ToString).ToUpper
                        End If

                    Next
                End If
            End If
            'BIC DAten in BICSuche BICData
            BICSelect()
        Catch exp As Exception
            err.ProgrammName = "frmBeStamm, in BaSelect"
            err.VbStandardFehler(exp)
        End Try

    End Sub

    ''' <summary>
    ''' Loads all BIC entries, sorted by BICBankleitz for lookup by sort code.
    ''' </summary>
    Private Sub BICSelect()
        Try
            BICData = BICCon.abfrageAusführen("SELECT * FROM AllgBICDaten")
            BICSuche = New DataView(BICData)
            BICSuche.Sort = "BICBankleitz"
        Catch exp As Exception
            err.ProgrammName = "frmBeStamm, in BICSelect"
            err.VbStandardFehler(exp)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the prescriptions for the current object and unit in the comparison month
    ''' (VerglMonStatus to its last day). It also detects a tenant change and a split of the month
    ''' into two periods, and sets the period menus accordingly.
    ''' </summary>
    Private Sub VoSelect()
        'wird aufgerufen in Constructor, DatensatzÄndern, DatensatzNeuLaden und Doppelklick imm txtvowohn
        Dim Unterbrechung As Boolean
        Dim MonStat As Date = VerglMonStatus
        ' lastMonStat is the last day of the month that starts at VerglMonStatus.
        Dim lastMonStat As Date = funktionen.dhLastDayinMonth(MonStat)
        Try
            Dim objNr As Long = CLng(SelObjNr.Text)
            Dim beNr As Long = CLng(SelBeNr.Text)
            ' Finds tenants of this unit who moved in or out during the month, excluding move-outs
            ' on the last day. More than one such tenant means a tenant change within the month.
            BnCheckData = BnCheckCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten WHERE BnObjNr = " & objNr & " AND BnBeNr = " & beNr & " AND (BnAuszugsDatum between datevalue('" & MonStat & "') and datevalue('" & lastMonStat & "') OR BnBezugsDatum between datevalue('" & MonStat & "') and datevalue('" & lastMonStat & "')) AND BnAuszugsDatum <> datevalue('" & lastMonStat & "') Order by BnBezugsDatum")
            If BnCheckData.Rows.Count > 1 Then
                Unterbrechung = True
            Else : Unterbrechung = False
            End If
            ' During period selection, a tenant change never offers splitting.
            If InPeriodenAuswahl = True Then Unterbrechung = False
            If Unterbrechung = False Then
                Me.mnuVonBis1.Visible = False
                Me.mnuVonBis2.Visible = False
                Me.mnuVoTeilen.Visible = False
                mnuTeilungAufheben.Visible = False
            Else
                Me.mnuVoTeilen.Visible = True

            End If


            Dim poAbDatum1, poBisDatum1, poAbDatum2, poBisDatum2 As Date
            Dim Voponr As Long
            Dim ZeilenIdx As Integer
            Dim Counter As Integer
            Dim Unterteilt As Boolean
            Unterteilt = False
            Dim vonDatum0, bisDatum0, vonDatum1, bisDatum1 As Date
            vonDatum0 = VerglMonStatus
            bisDatum0 = funktionen.dhLastDayinMonth(VerglMonStatus)
            vonDatum1 = vonDatum0
            bisDatum1 = bisDatum0
            ' Loads unit-level prescriptions (VoPoBnNr 0) whose range covers the first or last day
            ' of the month. Rows are ordered by posting number and start date, so parts of one
            ' posting sit next to each other.
            VoData = VoCon.abfrageAusführen("SELECT * FROM Vorschreibungen " & _
            " WHERE VoPoBnNr=0 and VoPoObjNr = " & objNr & " and VoPoBenr = " & beNr & " and " & _
            " (DateValue('" & vonDatum0 & "') between VoPoAbdatum and VoPoBisDatum " & _
            " or  DateValue('" & bisDatum0 & "') between VoPoAbdatum and VoPoBisDatum)" & _
            " ORDER BY voponr, vopoabdatum")
            Counter = 0
            ' Walks adjacent row pairs: Counter points to the earlier row and is advanced to the
            ' later one. With zero or one row the loop does not run and the month counts as
            ' unsplit.
            For ZeilenIdx = 2 To VoData.Rows.Count
                poAbDatum1 = CDate(VoData.Rows(Counter).Item("VoPoAbDatum"))
                poBisDatum1 = CDate(VoData.Rows(Counter).Item("VoPoBisDatum"))
                Voponr = CLng(VoData.Rows(Counter).Item("VoPoNr"))
                If Counter <> VoData.Rows.Count Then Counter += 1
                poAbDatum2 = CDate(VoData.Rows(Counter).Item("VoPoAbDatum"))
                poBisDatum2 = CDate(VoData.Rows(Counter).Item("VoPoBisDatum"))
                ' Two adjacent rows with the same posting number, different start dates, and the
                ' second starting by month end mean the month is split.
                If Voponr = VoData.Rows(Counter).Item("VoPoNr") _
                    And poAbDatum1 <> poAbDatum2 _
                    And poAbDatum2 <= funktionen.dhLastDayinMonth(VerglMonStatus) Then
                    Unterteilt = True
                    ' In the usual order the first row ends part 0 and the second row forms part
                    ' 1. For example, rows ending on the 15th and starting on the 16th give part 0
                    ' from month start to the 15th and part 1 from the 16th onward.
                    If poAbDatum1 < poAbDatum2 Then
                        vonDatum0 = VerglMonStatus
                        bisDatum0 = poBisDatum1
                        vonDatum1 = poAbDatum2
                        bisDatum1 = poBisDatum2
                    Else
                        vonDatum1 = poAbDatum1
                        bisDatum1 = poBisDatum1
                        vonDatum0 = VerglMonStatus
                        bisDatum0 = poBisDatum2
                    End If
                    ' Only the first split found decides the periods.
                    Exit For
                End If
            Next

            'Wenn unterteilt = False, dann ist auch Teilung nicht mehr möglich, Teilung aufheben auch nicht
            If Unterteilt = False Then
                Me.lblVoVonBis.Text = "Vorschreibung " & vonDatum0 & " bis " & bisDatum0
                Me.mnuVonBis1.Visible = False
                Me.mnuVonBis2.Visible = False
                Me.mnuVoTeilen.Visible = Unterbrechung
                Me.mnuVoTeilen.Enabled = Unterbrechung
                Me.mnuTeilungAufheben.Visible = False
            Else
                ' VOKlick selects the first part. It reloads prescriptions ending exactly at
                ' bisDatum0, shows part 1 as the current (disabled) entry, and enables part 2 for
                ' switching.
                If VOKlick = True Then
                    VoData = VoCon.abfrageAusführen("SELECT * FROM Vorschreibungen " & _
                    " WHERE VoPoBnNr=0 and VoPoObjNr = " & objNr & " and VoPoBenr = " & beNr & " and " & _
                    "VoPoAbdatum <= DateValue('" & vonDatum0 & "') and VoPoBisDatum = DateValue('" & bisDatum0 & "') ORDER BY voponr")
                    Me.lblVoVonBis.Text = "Vorschreibung " & vonDatum0 & " bis " & bisDatum0
                    Me.mnuVonBis1.Enabled = False
                    Me.mnuVonBis1.Text = CStr(vonDatum0) & " bis " & CStr(bisDatum0)
                    Me.mnuVonBis1.Visible = True
                    Me.mnuVonBis2.Enabled = True
                    ' DateSerial with month + 1 and day 0 yields the last day of vonDatum0's
                    ' month. Month 12 + 1 rolls over into the next year, so it still gives the
                    ' last day of December.
                    Me.mnuVonBis2.Text = CStr(vonDatum1) & " bis " & CStr(DateSerial(Year(vonDatum0), Month(vonDatum0) + 1, 0))
                    Me.mnuVonBis2.Visible = True
                    Me.mnuVoTeilen.Visible = False
                    Me.mnuVoTeilen.Enabled = False
                    Me.mnuTeilungAufheben.Visible = Unterbrechung
                    Me.mnuTeilungAufheben.Enabled = Unterbrechung
                Else
                    '20.08.2013
                    bisDatum1 = funktionen.dhLastDayinMonth(DateValue(CStr(VerglMonStatus)))
                    VoData = VoCon.abfrageAusführen("SELECT * FROM Vorschreibungen " & _
                    " WHERE VoPoBnNr=0 and VoPoObjNr = " & objNr & " and VoPoBenr = " & beNr & " and " & _
                    "VoPoAbdatum = DateValue('" & vonDatum1 & "') and VoPoBisDatum >= DateValue('" & bisDatum1 & "') ORDER BY voponr")
                    ' The label shows the second part as the current period.
                    Me.lblVoVonBis.Text = "Vorschreibung " & vonDatum1 & " bis " & DateSerial(Year(vonDatum0), Month(vonDatum0) + 1, 0)
                    Me.mnuVonBis1.Enabled = True
                    Me.mnuVonBis1.Text = CStr(vonDatum0) & " bis " & CStr(bisDatum0)
                    Me.mnuVonBis1.Visible = True
                    Me.mnuVonBis2.Enabled = False
                    Me.mnuVonBis2.Text = CStr(vonDatum1) & " bis " & CStr(DateSerial(Year(vonDatum0), Month(vonDatum0) + 1, 0))
                    Me.mnuVonBis2.Visible = True
                    Me.mnuVoTeilen.Visible = False
                    Me.mnuVoTeilen.Enabled = False
                    Me.mnuTeilungAufheben.Visible = Unterbrechung
                    Me.mnuTeilungAufheben.Enabled = Unterbrechung
                End If
            End If

            ' The view is rebuilt over whichever VoData query ran last, sorted by posting number.
            VoSuche = New DataView(VoData)
            VoSuche.Sort = "VoPoNr"

        Catch exp As Exception
            ' After the standard error handling, each OleDb provider error is also written to the
            ' console with its message, native code, source and SQL state.
            err.ProgrammName = "frmBeStamm, in VoSelect"
            err.VbStandardFehler(exp)
            Dim i As Integer
            If TypeOf exp Is OleDbException Then
                Dim ex As OleDbException = CType(exp, OleDbException)
                For i = 0 To ex.Errors.Count - 1
                    Console.WriteLine("Index #" & i.ToString() & ControlChars.Cr + "Message: " & ex.Errors(i).Message & ControlChars.Cr + "Native: " & ex.Errors(i).NativeError.ToString() & ControlChars.Cr + "Source: " & ex.Errors(i).Source & ControlChars.Cr + "SQL: " & ex.Errors(i).SQLState & ControlChars.Cr)
                Next i
            End If
        End Try

    End Sub

End Class
