' Windows Forms editor for the AdressStamm table. It loads address rows into a DataTable bound to
' the text boxes and the salutation combo, lets the user browse, search, create, delete and save
' them, and lists every record that points at the shown address. Public fields set before showing
' pick one of three modes: bEditMode opens the single address intEditAdrNr, bNeuAnlage creates
' one, and otherwise the whole table is browsed. Load picks the mode, loads and binds the data,
' then DatenSatzAnzeigen refreshes everything derived from the current row; DatenSatzSuchen and
' the navigation buttons move the binding position and DataPosition together. The fields neueAdNr,
' Abgebrochen, dtReturnAdressRow and the str* address parts carry the outcome out once FormClosing
' has run.
Imports hvwDBCon
Imports quariRa
Imports System.Windows.Forms
Imports System.Linq
Imports System.Drawing
Imports hvwAllgError.modErrHandle
Imports hvwAuswahlhilfen
Imports hvwBildkonten
Imports hvwZwInfo

''' <summary>
''' Inherits hvwStandardForm and overrides its tscmd toolbar handlers; SetToolstrip, Info and
''' FormGeladen used below also come from that base.
''' </summary>
Public Class frmAdressStamm
    Inherits hvwStandardForm

#Region "Deklarationen"
    Const vers = "#1#2#3"

    ''' <summary>
    ''' Each query source has its own connection object and DataTable pair. DBVerbinden points every
    ''' connection at the same database path, and DatenbankenSchließen closes them all together.
    ''' </summary>
    Dim DBMand As New hvwDBConNET
    Dim AdCon As New hvwDBConNET
    ''' <summary>
    ''' Rows of AdressStamm currently loaded and bound to the input controls, so its binding
    ''' position is the record on screen, mirrored in DataPosition. In edit and new-entry mode it
    ''' holds only one row.
    ''' </summary>
    Dim AdData As DataTable
    Dim KontaktCon As New hvwDBConNET
    Dim KontaktData As DataTable
    Dim HeData As DataTable
    Dim HeCon As New hvwDBConNET
    Dim BnData As DataTable
    Dim BnCon As New hvwDBConNET
    Dim BnVersandData As DataTable
    Dim BnVersandCon As New hvwDBConNET
    Dim DebData As DataTable
    Dim DebCon As New hvwDBConNET
    Dim KredData As DataTable
    Dim KredCon As New hvwDBConNET
    Dim SubBnData As DataTable
    Dim SubBnCon As New hvwDBConNET
    ''' <summary>
    ''' ZeigeAngehörigkeiten sets this to True only when no referencing record was found and the
    ''' number is not 0; tscmdLoeschen_Click refuses to delete while it is False.
    ''' </summary>
    Dim LoeschKz As Boolean
    ''' <summary>
    ''' Number shown when the selector got focus; DatenSatzSuchen restores it after an unknown
    ''' number is typed.
    ''' </summary>
    Dim alteADNr As Integer
    ''' <summary>
    ''' Row index in AdData of the shown record, copied from the binding position after each move;
    ''' used to read or delete the current row directly.
    ''' </summary>
    Dim DataPosition As Integer = 0
    ''' <summary>
    ''' -1 means no address was picked or created. ADSuchHilfe sets it to the picked number,
    ''' NeuAnlage to the next free number, and the cancel paths reset it to -1.
    ''' </summary>
    Public neueAdNr As Integer = -1
    Dim hvwMsgBox As New quariRa.sylavoMessageBox
    ''' <summary>
    ''' Name of the toolbar button that closed the form: "tscmdOK" triggers saving and the return
    ''' row in FormClosing, "tscmdAbbruch" marks a cancel. It stays empty when the window is closed
    ''' any other way.
    ''' </summary>
    Public strAbbruchDurch As String = String.Empty
    ''' <summary>
    ''' When True, the address fields take the unit's address from strStrasse and the related fields
    ''' and start disabled; cmdDisableBnLock_Click toggles it.
    ''' </summary>
    Public bBnLock As Boolean = False
    ''' <summary>
    ''' True once the close counts as a cancel; FormClosing then skips the warning, the saving and
    ''' the return values.
    ''' </summary>
    Dim bAbbruch As Boolean = False
    ''' <summary>
    ''' Edit mode shows exactly the address intEditAdrNr. Load stops at once when that number is
    ''' negative.
    ''' </summary>
    Public bEditMode As Boolean = False
    Public intEditAdrNr As Integer = -1
    Public bNeuAnlage As Boolean = False
    ''' <summary>
    ''' When set, DisableAnschrift always enables the door, floor, block and staircase fields,
    ''' whatever the lock or access state.
    ''' </summary>
    Public bNeueBestandsEinheit As Boolean = False
    ''' <summary>
    ''' Address of the related unit, as given by the caller. DisableAnschrift compares it with the
    ''' fields, cmdDisableBnLock_Click copies it in, and NeuAnlage uses it to prefill a row under
    ''' bBnLock. FormClosing writes the door, staircase, floor and block strings back from the form.
    ''' </summary>
    Public strStrasse As String = String.Empty
    Public strOrt As String = String.Empty
    Public intPlz As Integer = 0
    Public strNation As String = String.Empty
    Public strTuerNr As String = String.Empty
    Public strStiege As String = String.Empty
    Public strStock As String = String.Empty
    Public strBlock As String = String.Empty
    ''' <summary>
    ''' In new-entry mode, False makes Load offer the address search first, before any row is
    ''' created.
    ''' </summary>
    Public bNeueAdrAnlegen As Boolean
    Public Abgebrochen As Boolean = False
    ''' <summary>
    ''' After closing with OK, the first row of AdData, which in edit and new-entry mode is the
    ''' edited address itself.
    ''' </summary>
    Public dtReturnAdressRow As DataRow
    ''' <summary>
    ''' Number of referencing rows counted by ZeigeAngehörigkeiten; more than one makes FormClosing
    ''' ask before an OK saves a change.
    ''' </summary>
    Dim countZugehoerigkeiten As Integer
    ''' <summary>
    ''' Stops frm_VisibleChanged from querying again while the form is closing, including closes
    ''' started from Load.
    ''' </summary>
    Private bInFormClosing As Boolean = False
    ''' <summary>
    ''' Account view forms opened from this form. A tab with the same title is reused rather than
    ''' opened twice.
    ''' </summary>
    Dim hvwBildKonto As frmSubSachkontenBildkonto
    Dim hvwBildKontoSubBn As frmBnBildkonto_NEU

#End Region

    ''' <summary>
    ''' Runs from the Disposed handler, so every connection is closed once FormClosing has disposed
    ''' the form.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen()
        ' Alle oben deklarierten Datenbanken schließen
        DBMand.schließen()
        AdCon.schließen()
        KontaktCon.schließen()
        HeCon.schließen()
        BnCon.schließen()
        BnVersandCon.schließen()
        DebCon.schließen()
        KredCon.schließen()
        SubBnCon.schließen()
    End Sub

    ''' <summary>
    ''' Leave handler that DataBindingSetzen attaches to every bound text box. In edit mode it only
    ''' updates the missing-street hint and leaves saving to OK. Otherwise it validates the
    ''' collective account field when that field is the one left, then writes the row at once.
    ''' </summary>
    Private Sub inp_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        If bEditMode Then
            lblKeineStrasse.Visible = Trim(inpADRStrasse.Text).Length = 0
        Else

            If sender.name = inpAdrSubBnSammelkonto.Name Then
                SetzeSubBnSammelkonto()
            End If

            DatenSpeichern()
        End If

    End Sub

    ''' <summary>
    ''' Commits the pending binding edit to AdData and writes it through AdCon. When references were
    ''' listed, it then builds an hvwAdressObjekt for the shown number and calls its
    ''' RefreshDataTable.
    ''' </summary>
    Private Sub DatenSpeichern()
        Try
            lblKeineStrasse.Visible = Trim(inpADRStrasse.Text).Length = 0
            ' EndCurrentEdit must come before update; without it the value typed into the focused
            ' control is not yet in the DataRow and would not be written.
            Me.BindingContext(AdData).EndCurrentEdit()
            AdCon.update()

            ' InStr returns 0 when the phrase is absent. The phrase occurs only in the text set
            ' when no reference exists, so this branch runs only for addresses that have
            ' references.
            If InStr(rtbZuordnung.Text, "wurde noch keinem") = 0 Then
                Dim frmAd As New hvwAdressObjekt(Info)
                frmAd.bBearbeiten = True
                frmAd.bNeuAnlage = False
                frmAd.bVersanAdr = True
                frmAd.globalAdrNr = SelADRNr.Text
                frmAd.RefreshDataTable()
            End If

        Catch ex As Exception
            err.ProgrammName = "frmAdressStamm, in inp_Leave"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The order matters: the new-entry question may cancel the close; then comes the reference
    ''' warning on OK, then saving, copying the detail fields out and the return row, and last
    ''' Dispose, which closes the connections.
    ''' </summary>
    Private Sub frmAdressStamm_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

        ' A new entry closed without OK or Cancel (strAbbruchDurch empty, e.g. through the
        ' window's close button) asks what to do. Yes keeps the row NeuAnlage already saved, No
        ' deletes it from AdData and the database, and Cancel keeps the form open.
        If bNeuAnlage Then
            If strAbbruchDurch = String.Empty Then
                Dim Frage As Integer = MsgBox("Bestätigen Sie diese Meldung mit JA wenn die neue Adresse übernommen werden soll." & vbNewLine & _
                                              "Klicken Sie auf NEIN um OHNE übernehmen fortzufahren." & _
                                              "Um zur Neuanlage zurückzukehren wählen Sie ABBRECHEN.", vbYesNoCancel + vbQuestion, "Änderungen übernehmen?")
                If Frage = vbNo Then
                    ' neueAdNr -1 reports that no address was created.
                    neueAdNr = -1
                    LoeschKz = False
                    AdData.Rows(DataPosition).Delete()
                    Me.BindingContext(AdData).EndCurrentEdit()
                    AdCon.update()
                ElseIf Frage = vbCancel Then
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        End If

        bInFormClosing = True
        'Warnmeldung, wenn die neue Adresse auf einen Eigentümer zugeordnet werden soll
        If bAbbruch = False Then
            ' For an existing address saved with OK and used by more than one record, the user
            ' confirms the list of affected records from rtbZuordnung. No cancels the close before
            ' anything is saved.
            If Not bNeuAnlage And strAbbruchDurch = "tscmdOK" And countZugehoerigkeiten > 1 Then
                If MsgBox("Adresse wird für folgende Kontakte abgeändert (Bitte mit JA bestätigen oder mit NEIN abbrechen)" & vbNewLine & rtbZuordnung.Text, MsgBoxStyle.Information + MsgBoxStyle.YesNo, "Adress-Änderung") = vbNo Then
                    e.Cancel = True
                    Exit Sub
                End If
            End If

            If strAbbruchDurch = "tscmdOK" Then
                DatenSpeichern()
            End If

            ' The door, staircase, floor and block values are copied out on every non-cancel
            ' close, not only after OK.
            strTuerNr = inpADRTuerNr.Text
            strStiege = inpADRStiege.Text
            strStock = inpADRStock.Text
            strBlock = inpADRBlock.Text

            ' Only an OK close returns a row. With an empty table dtReturnAdressRow keeps its
            ' previous value.
            If AdData.Rows.Count > 0 And strAbbruchDurch = "tscmdOK" Then
                dtReturnAdressRow = AdData.Rows(0)
            End If
        Else
            ' On a cancel the flags are reset here and the form is still disposed below.
            bInFormClosing = False
            bAbbruch = False
        End If

        ' Reached on every path that was not cancelled above. It fires Disposed, which closes all
        ' connections, so the instance cannot be shown again.
        Me.Dispose()

    End Sub

    ''' <summary>
    ''' Ties connection cleanup to disposal rather than to closing, so a close cancelled in
    ''' FormClosing leaves the connections usable.
    ''' </summary>
    Private Sub frmAdressStamm_Disposed(sender As Object, e As System.EventArgs) Handles Me.Disposed
        DatenbankenSchließen()
    End Sub

    ''' <summary>
    ''' Runs each time the form becomes visible. In browse mode the full table is reloaded and
    ''' rebound so that changes made elsewhere appear. In every mode the selector's number is then
    ''' looked up again to set the position and show the record.
    ''' </summary>
    Private Sub frm_VisibleChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Not Me.Visible Or bInFormClosing Then Exit Sub
        If bEditMode = False And bNeuAnlage = False Then
            ADSelect()
            DataBindingSetzen()
        End If

        DatenSatzSuchen()

    End Sub

    ''' <summary>
    ''' Sets up the toolbar for the mode, points the connections at the database, fills the
    ''' salutation list, loads AdData for the mode, binds the controls, loads the reference tables
    ''' and shows the current row. Any exception goes to the shared error handler and leaves the
    ''' form partly set up.
    ''' </summary>
    Private Sub frmAdressStamm_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Try
            If bEditMode Then
                If intEditAdrNr < 0 Then Exit Sub
                ' Edit mode passes the same list to both parameters and shows the form as a fixed
                ' dialog without control box or maximize button.
                SetToolstrip("0,1,2,3,4,5,6,7,8,9,", "0,1,2,3,4,5,6,7,8,9,")
                Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedDialog
                Me.ControlBox = False
                Me.MaximizeBox = False
                Me.Text = "Adresse bearbeiten"
            ElseIf bNeuAnlage Then
                SetToolstrip("0,1,2,3,4,5,6,7,8,9,", "8,9,14,15,17,18,")
            Else
                SetToolstrip("2,8,9,10,11,", "8,9,14,15,17,18,")
            End If

            DBVerbinden()

            ' With read-only access the shared helper switches the whole form to read-only before
            ' any data is bound.
            If Info.Zugriffsrecht.Adressstamm = Zugriffsrechte.Berechtigung.Lesezugriff Then
                funktionen.nurLesen(Me)
            End If

            LoeschKz = False

            lblSubMietKonto.Text = ""

            ' The salutation entries come from the first row of the settings table: 21 pairs, read
            ' at column offsets 0 to 20 from MandAnrKurz0 and from MandAnr0. Combo item k shows
            ' "short  /  long" of pair k, and that index k is what the binding stores in
            ' AdrAnredeSymbol.
            Dim MandDt As DataTable = funktionen.MandSelect(Info)

            With MandDt
                Dim ColMandAnr As Integer = .Columns("MandAnr0").Ordinal
                Dim ColMandAnrKurz As Integer = .Columns("MandAnrKurz0").Ordinal
                For counter As Integer = 0 To 20

                    cmbAdrAnredeSymbol.Items.Add(.Rows(0)(ColMandAnrKurz + counter) & "  /  " & .Rows(0)(ColMandAnr + counter))

                Next
            End With

            ' Edit mode loads only the requested address. If it is missing, AdSelectEditMode has
            ' already shown a message and called Close, and Load stops here.
            If bEditMode And intEditAdrNr >= 0 Then
                AdSelectEditMode()
                If AdData.Rows.Count = 0 Then Exit Sub
                DataPosition = 0
                SelADRNr.Enabled = False
            ElseIf bNeuAnlage Then

                ' Without bNeueAdrAnlegen the user first picks an existing address. A pick leaves
                ' that number in neueAdNr and closes the form as a cancel, so no new row is made.
                ' No pick asks whether to create a new address instead, and No closes with
                ' neueAdNr -1.
                If bNeueAdrAnlegen = False Then
                    ADSuchHilfe()
                    If neueAdNr = -1 Then
                        If MsgBox("Sie haben keine Adresse für die neue Bestandseinheit gewählt. " & vbNewLine & _
                               "Wollen Sie eine neue Adresse anlegen, dann bestätigen Sie bitte mit JA." & vbNewLine & _
                               "Wenn Sie die Neuanlage abbrechen wollen, beenden Sie den Vorgang mit NEIN.", MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Abbruch?") = vbNo Then
                            bAbbruch = True
                            bNeuAnlage = False
                            bInFormClosing = True
                            Me.Close()
                            Exit Sub
                        End If
                    Else
                        bAbbruch = True
                        bNeuAnlage = False
                        bInFormClosing = True
                        Me.Close()
                        Exit Sub
                    End If
                End If

                ' NeuAnlage inserts and saves the row right away and reloads AdData with just that
                ' row. The selector is locked so the user cannot move to another address.
                NeuAnlage()
                SelADRNr.Enabled = False

            Else
                ADSelect()
            End If

            DataBindingSetzen()
            ' References are loaded only for existing addresses. A new one gets the fixed "not
            ' assigned" text, which DatenSpeichern checks for.
            If Not bNeuAnlage Then
                SelectAdresszugehörigkeiten()
            Else
                lblZuordnung.Text = ""
                rtbZuordnung.Text = "Diese Adresse wurde noch keinem Stammdatensatz zugeordnet."
            End If

            DatenSatzAnzeigen()

            ' With bBnLock the address fields start disabled and the lock button is offered;
            ' without it they follow the access rights.
            DisableAnschrift(Not bBnLock)
            cmdDisableBnLock.Visible = bBnLock
            FormGeladen = True
        Catch ex As Exception
            err.ProgrammName = "frmAdressStamm, in Load"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Decides which address fields are editable; the three cases are checked in order and the
    ''' first two return early. Edit mode for address 0 by a user other than 0 locks every text
    ''' field and the toolbar. Next, an edit under the unit lock whose street, city or postal code
    ''' differ from the unit's enables the fields for full-access users and offers the align button.
    ''' Otherwise bEnabled, narrowed by full access, governs street, country, postal code and city,
    ''' and also the detail fields unless bNeueBestandsEinheit forces them on.
    ''' </summary>
    Private Sub DisableAnschrift(bEnabled As Boolean)

        If bEditMode And intEditAdrNr = 0 And Info.UserNr <> 0 Then
            'Sperre der Felder, wenn eine neue Adresse angelegt wird, um Inhalte am Zähler 0 zu schützen.
            For Each ctr As Control In Me.Controls
                If TypeOf ctr Is TextBox Then ctr.Enabled = False
            Next

            For Each ctr As Control In TabPage1.Controls
                If TypeOf ctr Is TextBox Then ctr.Enabled = False
            Next

            For Each ctr As Control In TabPage2.Controls
                If TypeOf ctr Is TextBox Then ctr.Enabled = False
            Next

            For Each ctr As Control In TabPage3.Controls
                If TypeOf ctr Is TextBox Then ctr.Enabled = False
            Next

            For Each ctr As Control In TabPage4.Controls
                If TypeOf ctr Is TextBox Then ctr.Enabled = False
            Next

            inpADRName.Enabled = False
            inpADRName2.Enabled = False
            inpADRName3.Enabled = False
            cmbAdrAnredeSymbol.Enabled = False

            tscmdOK.Enabled = False
            tscmdAbbruch.Enabled = False
            tscmdRefresh.Enabled = False

            cmdDisableBnLock.Text = "Anschrift mit Bestandseinheit abgleichen"
            cmdDisableBnLock.Enabled = False
            cmdDisableBnLock.Visible = False

            ' Leaving here keeps the later rules from enabling any of the fields again.
            Exit Sub
        End If

        If bEditMode Then
            If bBnLock Then
                ' Street and city are compared ignoring case and outer spaces; the postal code is
                ' compared as a number through Val, so "0123" matches 123 and an empty field reads
                ' as 0. The country is not part of the comparison.
                If Not Trim(strStrasse).ToUpper.Equals(Trim(inpADRStrasse.Text.ToUpper)) Or _
                Not Trim(strOrt).ToUpper.Equals(Trim(inpADROrt.Text.ToUpper)) Or _
                Not intPlz = Val(inpADRPlz.Text) Then
                    inpADRStrasse.Enabled = Info.Zugriffsrecht.Adressstamm = Zugriffsrechte.Berechtigung.Vollzugriff
                    inpADRNation.Enabled = Info.Zugriffsrecht.Adressstamm = Zugriffsrechte.Berechtigung.Vollzugriff
                    inpADRPlz.Enabled = Info.Zugriffsrecht.Adressstamm = Zugriffsrechte.Berechtigung.Vollzugriff
                    inpADROrt.Enabled = Info.Zugriffsrecht.Adressstamm = Zugriffsrechte.Berechtigung.Vollzugriff
                    inpADRTuerNr.Enabled = Info.Zugriffsrecht.Adressstamm = Zugriffsrechte.Berechtigung.Vollzugriff
                    inpADRStock.Enabled = Info.Zugriffsrecht.Adressstamm = Zugriffsrechte.Berechtigung.Vollzugriff
                    inpADRBlock.Enabled = Info.Zugriffsrecht.Adressstamm = Zugriffsrechte.Berechtigung.Vollzugriff
                    inpADRStiege.Enabled = Info.Zugriffsrecht.Adressstamm = Zugriffsrechte.Berechtigung.Vollzugriff
                    cmdDisableBnLock.Text = "Anschrift mit Bestandseinheit abgleichen"
                    cmdDisableBnLock.Visible = True

                    Exit Sub
                End If
            End If
        End If

        ' bEnabled is applied first and, when True, replaced by the access check, so a user
        ' without full access never gets these fields enabled.
        inpADRStrasse.Enabled = bEnabled
        inpADRNation.Enabled = bEnabled
        inpADRPlz.Enabled = bEnabled
        inpADROrt.Enabled = bEnabled

        If bEnabled Then
            inpADRStrasse.Enabled = Info.Zugriffsrecht.Adressstamm = Zugriffsrechte.Berechtigung.Vollzugriff
            inpADRNation.Enabled = Info.Zugriffsrecht.Adressstamm = Zugriffsrechte.Berechtigung.Vollzugriff
            inpADRPlz.Enabled = Info.Zugriffsrecht.Adressstamm = Zugriffsrechte.Berechtigung.Vollzugriff
            inpADROrt.Enabled = Info.Zugriffsrecht.Adressstamm = Zugriffsrechte.Berechtigung.Vollzugriff
        End If
        If bNeueBestandsEinheit Then
            inpADRTuerNr.Enabled = True
            inpADRStock.Enabled = True
            inpADRBlock.Enabled = True
            inpADRStiege.Enabled = True
        Else
            inpADRTuerNr.Enabled = bEnabled
            inpADRStock.Enabled = bEnabled
            inpADRBlock.Enabled = bEnabled
            inpADRStiege.Enabled = bEnabled
            If bEnabled Then
                inpADRTuerNr.Enabled = Info.Zugriffsrecht.Adressstamm = Zugriffsrechte.Berechtigung.Vollzugriff
                inpADRStock.Enabled = Info.Zugriffsrecht.Adressstamm = Zugriffsrechte.Berechtigung.Vollzugriff
                inpADRBlock.Enabled = Info.Zugriffsrecht.Adressstamm = Zugriffsrechte.Berechtigung.Vollzugriff
                inpADRStiege.Enabled = Info.Zugriffsrecht.Adressstamm = Zugriffsrechte.Berechtigung.Vollzugriff
            End If
        End If

        ' The lock button is shown exactly when the street field ended up disabled.
        cmdDisableBnLock.Visible = inpADRStrasse.Enabled = False

    End Sub

    ''' <summary>
    ''' Loads the tables that can point at an address. Edit mode fetches only the rows for
    ''' intEditAdrNr. Browse mode loads the whole tables once, and ZeigeAngehörigkeiten filters them
    ''' in memory for each shown record. BnVersandData is filled only in edit mode; browse mode
    ''' reads mailing-address references from BnData.
    ''' </summary>
    Private Sub SelectAdresszugehörigkeiten()
        Try
            If bEditMode Then
                Dim strSQL As String = " WHERE AdrNr = " & intEditAdrNr
                HeData = HeCon.abfrageAusführen("SELECT * FROM HauseigentümerDaten" & strSQL)
                BnData = BnCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten" & strSQL)
                BnVersandData = BnVersandCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten WHERE VersAdrNr = " & intEditAdrNr)

                ' Turns " WHERE AdrNr = n" into " AND AdrNr = n" so it can follow the AdArtCode
                ' filter. AdDaten rows with code 1 are shown as debtors and those with code 2 as
                ' creditors.
                strSQL = strSQL.Replace("WHERE", "AND")
                DebData = DebCon.abfrageAusführen("SELECT * FROM AdDaten WHERE AdArtCode = 1" & strSQL)
                KredData = KredCon.abfrageAusführen("SELECT * FROM AdDaten WHERE AdArtCode = 2" & strSQL)

                ' Sub-tenant rows point at the address through SubAdrNr, not AdrNr.
                strSQL = " WHERE SubAdrNr = " & intEditAdrNr
                SubBnData = SubBnCon.abfrageAusführen("SELECT * FROM SubBestandnehmerDaten" & strSQL)
            Else
                HeData = HeCon.abfrageAusführen("SELECT * FROM HauseigentümerDaten ORDER BY HeObjNr, HeHeNr")
                BnData = BnCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten ORDER BY BnObjNr, BnBeNr, BnBnNr")
                DebData = DebCon.abfrageAusführen("SELECT * FROM AdDaten WHERE AdArtCode = 1 ORDER BY AdNr")
                KredData = KredCon.abfrageAusführen("SELECT * FROM AdDaten WHERE AdArtCode = 2 ORDER BY AdNr")
                SubBnData = SubBnCon.abfrageAusführen("SELECT * FROM SubBestandnehmerDaten ORDER BY SubBnObjNr, SubBnBeNr, SubBnSubBnNr")
            End If
        Catch ex As Exception
            err.ProgrammName = "frmAdressStamm, in SelectAdresszugehörigkeiten"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Points every connection at the database path held in Info; no query runs here.
    ''' </summary>
    Private Sub DBVerbinden()
        Try

            AdCon.pfad = Info.HvDbPfadMand
            DBMand.pfad = Info.HvDbPfadMand
            KontaktCon.pfad = Info.HvDbPfadMand
            HeCon.pfad = Info.HvDbPfadMand
            BnCon.pfad = Info.HvDbPfadMand
            BnVersandCon.pfad = Info.HvDbPfadMand
            DebCon.pfad = Info.HvDbPfadMand
            KredCon.pfad = Info.HvDbPfadMand
            SubBnCon.pfad = Info.HvDbPfadMand

        Catch ex As Exception
            err.ProgrammName = "frmAdressStamm, in DBVerbinden"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the single address intEditAdrNr into AdData. A missing row shows a message and closes
    ''' the form; Close does not stop the caller, so callers check AdData.Rows.Count themselves.
    ''' </summary>
    Private Sub AdSelectEditMode()

        If intEditAdrNr = -1 Then Exit Sub
        AdData = AdCon.abfrageAusführen("SELECT * FROM AdressStamm WHERE ADRNummer =" & intEditAdrNr)

        If AdData.Rows.Count = 0 Then
            MsgBox("Die hinterlegte Adressnummer wurde in der Datenbank nicht gefunden. Vorgang wird abgebrochen.")
            Me.Close()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Loads all addresses with numbers above 0 except 999999, sorted by number, and fills the
    ''' selector list. The position is reset to the first row.
    ''' </summary>
    Private Sub ADSelect()
        Try
            AdData = AdCon.abfrageAusführen("SELECT * FROM AdressStamm WHERE ADRNummer > 0 AND ADRNummer <> 999999 ORDER BY ADRNummer")

            If AdData.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Leerer Datenbestand", "Der Adress-Stamm ist komplett leer.", ToolTipIcon.Info)
                SelADRNr.Enabled = False
            Else
                SelADRNr.Enabled = True
                Dim strIDs() As Object
                With SelADRNr
                    .Items.Clear()
                    ' d(0) is the first column of each row; the list keeps the order of the query.
                    strIDs = (From d In AdData Select nr = d(0).ToString).ToArray
                    .Items.AddRange(strIDs)
                End With
            End If

            ' On an empty table the binding position stays -1, which DatenSatzAnzeigen treats as
            ' nothing to show.
            Me.BindingContext(AdData).Position = 0
            DataPosition = Me.BindingContext(AdData).Position

            If AdData.Rows.Count = 0 Then Exit Sub
        Catch ex As Exception
            err.ProgrammName = "frmAdressStamm, in AdSelect"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Binds each text box whose name contains "inp" in Panel2, TabPage1 and tabSubVerwaltung to
    ''' the AdData column named by the rest of the name after its first three characters; for
    ''' example inpADRStrasse binds to ADRStrasse. Old bindings are cleared first because this runs
    ''' again whenever AdData is replaced. The handler is removed before it is added so repeated
    ''' calls never attach it twice.
    ''' </summary>
    Private Sub DataBindingSetzen()

        For Each dbEintrag As Control In Panel2.Controls
            If TypeOf dbEintrag Is TextBox Then
                dbEintrag.DataBindings.Clear()
            End If
        Next

        For Each ActCtrl As Control In Panel2.Controls
            With ActCtrl
                If Not .Name.Contains("inp") Then Continue For

                If TypeOf ActCtrl Is TextBox Then
                    .DataBindings.Add("Text", AdData, .Name.Substring(3))
                    RemoveHandler .Leave, AddressOf inp_Leave
                    AddHandler .Leave, AddressOf inp_Leave
                End If
            End With
        Next

        For Each CtrlTab1 As Control In TabPage1.Controls
            If TypeOf CtrlTab1 Is TextBox Then
                CtrlTab1.DataBindings.Clear()
            End If
        Next

        For Each ActCtrlTab1 As Control In TabPage1.Controls
            With ActCtrlTab1
                If Not .Name.Contains("inp") Then Continue For

                If TypeOf ActCtrlTab1 Is TextBox Then
                    .DataBindings.Add("Text", AdData, .Name.Substring(3))
                    RemoveHandler .Leave, AddressOf inp_Leave
                    AddHandler .Leave, AddressOf inp_Leave
                End If
            End With
        Next

        For Each CtrlSubBn As Control In tabSubVerwaltung.Controls
            If TypeOf CtrlSubBn Is TextBox Then
                CtrlSubBn.DataBindings.Clear()
            End If
        Next

        For Each ActCtrlSubBn As Control In tabSubVerwaltung.Controls
            With ActCtrlSubBn
                If Not .Name.Contains("inp") Then Continue For

                If TypeOf ActCtrlSubBn Is TextBox Then
                    .DataBindings.Add("Text", AdData, .Name.Substring(3))
                    RemoveHandler .Leave, AddressOf inp_Leave
                    AddHandler .Leave, AddressOf inp_Leave
                End If
            End With
        Next

        cmbAdrAnredeSymbol.DataBindings.Clear()

        ' With formatting on, the combo writes on every change and shows -1 (no selection) for
        ' DBNull. The stored value is the item index built in Load.
        cmbAdrAnredeSymbol.DataBindings.Add("SelectedIndex", AdData, "AdrAnredeSymbol", _
                    True, System.Windows.Forms.DataSourceUpdateMode.OnPropertyChanged, -1)
    End Sub

    Public Overrides Sub tscmdNeu_Click(sender As Object, e As System.EventArgs)
        NeuAnlage(True)
    End Sub

    ''' <summary>
    ''' Creates the next address number: the highest number except 999999, plus one, or 1 for an
    ''' empty table. For example, existing 1, 5 and 999999 give 6. The row gets default values, or
    ''' the unit's address under bBnLock, and is saved at once. From the New button the whole table
    ''' is reloaded and the new row shown; from new-entry mode only that row is reloaded through
    ''' AdSelectEditMode.
    ''' </summary>
    Public Sub NeuAnlage(Optional bStammNeuClick As Boolean = False)

        Try
            AdData = AdCon.abfrageAusführen("SELECT * FROM AdressStamm ORDER BY ADRNummer")

            If AdData.Rows.Count = 0 Then
                neueAdNr = 1
            Else
                ' Compute returns an Object, which is converted when it is assigned to the Integer
                ' field.
                neueAdNr = AdData.Compute("Max(ADRNummer)", "ADRNummer <> 999999")
                neueAdNr += 1
            End If

            Dim EineDatansicht As New DataView(AdData)
            EineDatansicht.Sort = "ADRNummer"
            ' Find on the sorted view checks that the number is not already taken. A match shows a
            ' balloon and nothing is added.
            Dim IDPosistion As Integer = EineDatansicht.Find(neueAdNr)

            If IDPosistion < 0 Then
                Dim neueAdresse As Object()
                If bBnLock = False Then
                    ' The values are positional and follow the column order of AdressStamm. The
                    ' locked variant puts the unit's street, postal code, city and detail values
                    ' where the default has empty text and fixed location defaults.
                    neueAdresse = New Object() {neueAdNr, "Kontaktname1 " & neueAdNr, "", "", "", "A", 1230, "Wien", "", "", "", "", "", "", "", "", "", 0, CDate("30.12.1899"), ""}
                Else
                    neueAdresse = New Object() {neueAdNr, "Kontaktname1 " & neueAdNr, "", "", strStrasse, "A", intPlz, strOrt, strTuerNr, strStock, strStiege, strBlock, "", "", "", "", "", 0, CDate("30.12.1899"), ""}
                End If

                AdData.Rows.Add(neueAdresse)
                ' Only the New-button path ends a pending binding edit first, because in new-entry
                ' mode nothing is bound yet.
                If bStammNeuClick Then
                    Me.BindingContext(AdData).EndCurrentEdit()
                End If
                AdCon.update()

                ' intEditAdrNr now names the new row, so AdSelectEditMode and later lookups find
                ' it.
                intEditAdrNr = neueAdNr

                If bStammNeuClick Then
                    ADSelect()
                    DataBindingSetzen()
                    SelADRNr.Text = neueAdNr
                    DatenSatzSuchen()
                Else
                    AdSelectEditMode()
                End If

            Else
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Adress-Nummer " & neueAdNr & " bereits vorhanden.", ToolTipIcon.Error)
                Exit Sub
            End If

        Catch ex As Exception
            err.ProgrammName = "frmAdressStamm, in NeuAnlage"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Remembers the number shown on entry so DatenSatzSuchen can restore it; this is skipped when
    ''' no rows are loaded.
    ''' </summary>
    Private Sub SelADRNr_Enter(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelADRNr.Enter
        If AdData.Rows.Count = 0 Then Exit Sub
        alteADNr = SelADRNr.Text
    End Sub

    Private Sub SelADRNr_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles SelADRNr.KeyDown
        ' F2 opens the same address search as the toolbar's selection button.
        If e.KeyCode = Keys.F2 Then
            ADSuchHilfe()
        End If
    End Sub

    Private Sub SelADRNr_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles SelADRNr.KeyPress
        ' Only digits, Backspace (Chr 8) and Enter (Chr 13) reach the box; every other key is
        ' swallowed.
        e.Handled = Not (Char.IsDigit(e.KeyChar) Or e.KeyChar = Chr(8) Or e.KeyChar = Chr(13))

        ' Enter looks up the typed number and selects the text, ready for the next entry.
        If e.KeyChar = Chr(13) Then
            DatenSatzSuchen()
            SelADRNr.SelectAll()
        End If
    End Sub

    ''' <summary>
    ''' Refreshes everything derived from the current row. It writes the row's number into the
    ''' selector and, outside new-entry mode, hides the sub-tenant area and rebuilds the reference
    ''' list, which may show that area again. It then validates the collective account. A negative
    ''' DataPosition, as after loading an empty table, shows nothing.
    ''' </summary>
    Private Sub DatenSatzAnzeigen()
        Try

            If DataPosition < 0 Then Exit Sub
            SelADRNr.Text = AdData.Rows(DataPosition)("ADRNummer")

            If bNeuAnlage Then Exit Sub

            ' Hidden first so that it stays hidden unless ZeigeAngehörigkeiten finds a tenant with
            ' sub-tenants.
            ZeigeSubBnSammelkonto(False)
            ZeigeAngehörigkeiten()

            'Formatieren der Mobil-Nr.
            If Not inpADRMobilNr.Text = String.Empty Then
                If inpADRMobilNr.Text.Length = 11 Then
                    Dim strNeu = String.Format("{0:#### ### ## ##}", inpADRMobilNr.Text)

                    inpADRMobilNr.Text = String.Format("{0:#### ### ## ##}", inpADRMobilNr.Text)
                ElseIf inpADRMobilNr.Text.Length = 12 Then
                    inpADRMobilNr.Text = String.Format("{0:#### ## ## ## ##}", inpADRMobilNr.Text)
                ElseIf inpADRMobilNr.Text.Length = 14 Then
                    inpADRMobilNr.Text = String.Format("{0:#### ### ## ## ###}", inpADRMobilNr.Text)
                End If
            End If

            lblKeineStrasse.Visible = Trim(inpADRStrasse.Text).Length = 0

            ' Clears the collective account field when its number does not resolve to an account
            ' in the booking year.
            SetzeSubBnSammelkonto()

        Catch ex As Exception
            err.ProgrammName = "frmAdressStamm, in DatenSatzAnzeigen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Bolds and colours only the first occurrence of strToBold; text that is not found leaves the
    ''' box unchanged, and the selection stays on the marked text.
    ''' </summary>
    Private Sub BoldLine(rtbText As RichTextBox, strToBold As String, col As Color)
        Dim index As Integer = rtbText.Text.IndexOf(strToBold)
        If index = -1 Then Exit Sub

        rtbText.[Select](index, strToBold.Length)
        Dim currentFont As Font = rtbText.SelectionFont
        rtbText.SelectionFont = New Font(currentFont, FontStyle.Bold)
        rtbText.SelectionColor = col
    End Sub

    ''' <summary>
    ''' Builds the reference report for the selector's number by filtering the loaded tables in
    ''' memory, section by section. The sections are owners, tenants using it as mailing address,
    ''' debtors, creditors, tenants and sub-tenants. Each non-empty section appends a heading and
    ''' one line per row with zero-padded keys and the one-line address, adds to
    ''' countZugehoerigkeiten and calls DisableAnschrift. Last, the headings are bolded and LoeschKz
    ''' is set.
    ''' </summary>
    Private Sub ZeigeAngehörigkeiten()

        Try
            countZugehoerigkeiten = 0

            Dim arDataRows() As DataRow
            Dim bEnabled As Boolean = True
            Dim BnSubMieterKonto As Boolean

            'Enabled Kz für die Anschriftsfelder ermitteln
            If bEditMode And intEditAdrNr > 0 Then
                ' Parsed as bEnabled = (bBnLock = False): in edit mode for a real address the
                ' fields stay enabled only while the unit lock is off.
                bEnabled = bBnLock = False
            End If

            lblKontaktZuordnung.Text = ""
            lblZuordnung.Text = ""
            rtbZuordnung.Text = ""

            'Hauseigentümer
            arDataRows = HeData.Select("AdrNr = " & SelADRNr.Text)
            If arDataRows.Count = 0 Then
            Else
                rtbZuordnung.Text += "Hauseigentümer: " & vbNewLine & "(ObjNr / HeNr)" & vbNewLine
                For Each foundRow As DataRow In arDataRows
                    ' Format pads the keys, so object 7 and owner 3 give "00007 / 0003".
                    rtbZuordnung.Text += vbNewLine & Format(foundRow("HeObjNr"), "00000") & " / " & Format(foundRow("HeHeNr"), "0000") & " " & funktionen.getAnschriftEinzeilig(SelADRNr.Text, Info, True)
                Next
                rtbZuordnung.Text += vbNewLine & vbNewLine

                DisableAnschrift(bEnabled)

                countZugehoerigkeiten += arDataRows.Count
            End If

            'Bestandnehmer als Versand-Name
            If bEditMode Then
                arDataRows = BnVersandData.Select("VersAdrNr = " & SelADRNr.Text)
            Else
                arDataRows = BnData.Select("VersAdrNr = " & SelADRNr.Text)
            End If

            If arDataRows.Count = 0 Then
            Else
                rtbZuordnung.Text += "Als Versandadresse: " & vbNewLine & "(ObjNr / BeNr / BnNr)" & vbNewLine
                For Each foundRow As DataRow In arDataRows
                    rtbZuordnung.Text += vbNewLine & Format(foundRow("BnObjNr"), "00000") & " / " & Format(foundRow("BnBeNr"), "0000") & " / " & Format(foundRow("BnBnNr"), "00") & " " & funktionen.getAnschriftEinzeilig(SelADRNr.Text, Info, True)
                Next
                rtbZuordnung.Text += vbNewLine & vbNewLine

                DisableAnschrift(bEnabled)

                countZugehoerigkeiten += arDataRows.Count
            End If

            'Debitoren
            arDataRows = DebData.Select("AdrNr = " & SelADRNr.Text)
            If arDataRows.Count = 0 Then
            Else
                rtbZuordnung.Text += "Debitoren: " & vbNewLine & "(DebNr)" & vbNewLine
                For Each foundRow As DataRow In arDataRows
                    rtbZuordnung.Text += vbNewLine & foundRow("AdNr") & " " & funktionen.getAnschriftEinzeilig(SelADRNr.Text, Info, True)
                Next
                rtbZuordnung.Text += vbNewLine & vbNewLine

                DisableAnschrift(bEnabled)

                countZugehoerigkeiten += arDataRows.Count
            End If

            'Kreditoren
            arDataRows = KredData.Select("AdrNr = " & SelADRNr.Text)
            If arDataRows.Count = 0 Then
            Else
                rtbZuordnung.Text += "Kreditoren: " & vbNewLine & "(KredNr)" & vbNewLine
                For Each foundRow As DataRow In arDataRows
                    rtbZuordnung.Text += vbNewLine & foundRow("AdNr") & " " & funktionen.getAnschriftEinzeilig(SelADRNr.Text, Info, True)
                Next

                rtbZuordnung.Text += vbNewLine & vbNewLine

                DisableAnschrift(bEnabled)

                countZugehoerigkeiten += arDataRows.Count
            End If

            'Bestandnehmer als Bestandnehmer
            BnSubMieterKonto = False
            arDataRows = BnData.Select("AdrNr = " & SelADRNr.Text)
            If arDataRows.Count = 0 Then
            Else
                rtbZuordnung.Text += "Bestandnehmer:" & vbNewLine & "(ObjNr / BeNr / BnNr)" & vbNewLine
                For Each foundRow As DataRow In arDataRows
                    rtbZuordnung.Text += vbNewLine & Format(foundRow("BnObjNr"), "00000") & " / " & Format(foundRow("BnBeNr"), "0000") & " / " & Format(foundRow("BnBnNr"), "00") & " " & funktionen.getAnschriftEinzeilig(SelADRNr.Text, Info, True)

                    ' Only the first tenant row with sub-tenants opens the sub-tenant area.
                    ' HatSubBn queries the database for each row until one is found.
                    If Not BnSubMieterKonto Then
                        If HatSubBn(foundRow("BnObjNr"), foundRow("BnBeNr")) Then
                            ZeigeSubBnSammelkonto(True)
                            BnSubMieterKonto = True
                        End If
                    End If

                Next

                rtbZuordnung.Text += vbNewLine & vbNewLine

                DisableAnschrift(bEnabled)

                countZugehoerigkeiten += arDataRows.Count
            End If

            'SubBnSeiten
            arDataRows = SubBnData.Select("SubAdrNr = " & SelADRNr.Text)
            If arDataRows.Count = 0 Then
            Else
                rtbZuordnung.Text += "SubBestandnehmer:  " & vbNewLine & "(ObjNr / BeNr / SubBnNr)" & vbNewLine
                For Each foundRow As DataRow In arDataRows
                    rtbZuordnung.Text += vbNewLine & Format(foundRow("SubBnObjNr"), "00000") & " / " & Format(foundRow("SubBnBeNr"), "0000") & " / " & Format(foundRow("SubBnSubBnNr"), "00") & " " & funktionen.getAnschriftEinzeilig(SelADRNr.Text, Info, True)
                Next

                rtbZuordnung.Text += vbNewLine & vbNewLine

                DisableAnschrift(bEnabled)

                countZugehoerigkeiten += arDataRows.Count
            End If

            BoldLine(rtbZuordnung, "Hauseigentümer:", Color.Black)
            BoldLine(rtbZuordnung, "Bestandnehmer:", Color.Black)
            BoldLine(rtbZuordnung, "Als Versandadresse:", Color.Black)
            BoldLine(rtbZuordnung, "Debitoren:", Color.Black)
            BoldLine(rtbZuordnung, "Kreditoren:", Color.Black)
            BoldLine(rtbZuordnung, "SubBestandnehmer:", Color.Black)

            ' No section matched, so DisableAnschrift(True) opens the fields and deletion is
            ' allowed.
            If rtbZuordnung.Text = "" Then
                rtbZuordnung.Text = "Diese Adresse wurde noch keinem Stammdatensatz zugeordnet."
                DisableAnschrift(True)
                LoeschKz = True
            Else
                LoeschKz = False
            End If

            ' Address 0 can never be deleted.
            If SelADRNr.Text = "0" Then LoeschKz = False

        Catch ex As Exception
            err.ProgrammName = "frmAdressStamm, in ZeigeAngehörigkeiten"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub inpAdrSubBnSammelkonto_KeyDown(sender As Object, e As KeyEventArgs) Handles inpAdrSubBnSammelkonto.KeyDown

        If e.KeyCode = Keys.F2 Then
            SachkontoAuswahlhilfe()
        End If
    End Sub

    ''' <summary>
    ''' Opens the account picker for the current booking year. An empty pick leaves the field
    ''' unchanged; otherwise the number goes into the field and the account name into the label.
    ''' </summary>
    Private Sub SachkontoAuswahlhilfe()

        Using frm As New frmKonten(Info.Buchungsjahr)
            Try
                frm.init(Info, True, 0, 0)
                frm.ShowDialog()
                If frm.ausgewählteNummer.Length = 0 Then
                    frm.Dispose()
                    Exit Sub
                End If
                inpAdrSubBnSammelkonto.Text = frm.ausgewählteNummer
                lblSubMietKonto.Text = frm.ausgewählteKtoBez
            Catch ex As Exception
                err.ProgrammName = "frmAdressStamm, in SachkontoAuswahlhilfe"
                err.VbStandardFehler(ex)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Returns the name of the account with this number in the booking year. It returns an empty
    ''' string when the account is missing, has no name or the query fails. The number is embedded
    ''' as a quoted literal with single quotes doubled, so O'1 becomes 'O''1'.
    ''' </summary>
    Private Function IstKontoVorhanden(kontoNummer As String) As String
        Try
            Using con As New hvwDBConNET
                con.pfad = Info.HvDbPfadMand
                Dim dt As DataTable = con.abfrageAusführen("SELECT KontoBezeichnung FROM ObjKanzleiKontenstamm " & _
                                                           "WHERE  KontoJJ = " & Info.Buchungsjahr & " " & _
                                                           "AND KontoNr = '" & Replace(kontoNummer, "'", "''") & "'")
                If dt Is Nothing OrElse dt.Rows.Count = 0 OrElse dt.Rows(0).IsNull("KontoBezeichnung") Then Return ""

                Return CStr(dt.Rows(0)("KontoBezeichnung"))
            End Using
        Catch ex As Exception
            err.ProgrammName = "frmAdressStamm, in IstKontoVorhanden"
            err.VbStandardFehler(ex)
            Return ""
        End Try
    End Function

    ''' <summary>
    ''' Keeps the collective account field consistent. A number that resolves to an account shows
    ''' the account name; anything else (blank, unknown, lookup error) clears both field and label.
    ''' The field is bound, so clearing it also empties the column at the next EndCurrentEdit.
    ''' </summary>
    Private Sub SetzeSubBnSammelkonto()
        Try
            If inpAdrSubBnSammelkonto.Text IsNot Nothing Then
                If Trim(inpAdrSubBnSammelkonto.Text).Length > 0 Then
                    Dim t As String = IstKontoVorhanden(Trim(inpAdrSubBnSammelkonto.Text))
                    If t.Length > 0 Then
                        lblSubMietKonto.Text = t
                        Exit Sub
                    End If
                End If
            End If
            inpAdrSubBnSammelkonto.Text = ""
            lblSubMietKonto.Text = ""
        Catch ex As Exception
            err.ProgrammName = "frmAdressStamm, in SetzeSubBnSammelkonto"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub Adresse_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles Adresse.SelectedIndexChanged

        ' The tab is identified by comparing the selected index with the page's TabIndex property.
        If Adresse.SelectedIndex = tabSubVerwaltung.TabIndex Then
            SetzeSubBnSammelkonto()
        End If

    End Sub

    Private Sub grdSubBns_RowHeaderMouseDoubleClick(sender As Object, e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles grdSubBns.RowHeaderMouseDoubleClick

        ' Header rows report index -1 and are ignored.
        If e.RowIndex < 0 Then Exit Sub
        If grdSubBns.Rows.Count = 0 Then Exit Sub
        BildkontoSubBnÖffnen(e.RowIndex)

    End Sub

    ''' <summary>
    ''' Reads the object, unit and sub-tenant numbers from the key columns that LadeSubBnListe
    ''' fills; a missing or non-numeric value ends silently. An open tab with the fixed title is
    ''' reused and given the new numbers; otherwise a new form is created. FormÖffnen then places it
    ''' in the TabControl two parents up.
    ''' </summary>
    Private Sub BildkontoSubBnÖffnen(ByVal rowIndex As Integer)
        Try
            If grdSubBns.Rows(rowIndex) Is Nothing Then Exit Sub
            Dim v As DataGridViewRow = grdSubBns.Rows(rowIndex)

            Try
                If Not (IsNumeric(v.Cells(colObjNr.Name).Value) AndAlso IsNumeric(v.Cells(colBeNr.Name).Value)) OrElse Not IsNumeric(v.Cells(colSubBnNr.Name).Value) Then Exit Sub
            Catch ex As Exception
                Exit Sub
            End Try

            Dim ObjNr As Integer = v.Cells(colObjNr.Name).Value
            ' KtoNr holds the unit number from colBeNr and is handed on as AuswKtoNr.
            Dim KtoNr As Integer = v.Cells(colBeNr.Name).Value
            Dim BnNr As Integer = v.Cells(colSubBnNr.Name).Value

            Dim istOffen As Boolean = IstFormOffen("Sub-Bestandnehmer Kontobewegungen Bildkonto")

            If istOffen Then
                hvwBildKontoSubBn = DirectCast(GetTabForm("Sub-Bestandnehmer Kontobewegungen Bildkonto"), frmBnBildkonto_NEU)
            Else
                hvwBildKontoSubBn = New frmBnBildkonto_NEU(Info, True, ObjNr, KtoNr, BnNr)
            End If

            hvwBildKontoSubBn.AuswObjNr = ObjNr
            hvwBildKontoSubBn.AuswKtoNr = KtoNr
            hvwBildKontoSubBn.AuswBnNr = BnNr
            funktionen.FormÖffnen(Info, DirectCast(Me.Parent.Parent, TabControl), hvwBildKontoSubBn, "Sub-Bestandnehmer Kontobewegungen Bildkonto", 50)

        Catch ex As Exception
            err.ProgrammName = "frmAdressStamm, in BildkontoSubBnÖffnen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' True when SubBestandnehmerDaten has at least one row for this object and unit; a failed
    ''' query counts as none.
    ''' </summary>
    Private Function HatSubBn(ByVal objNr As Integer, ByVal beNr As Integer) As Boolean
        Try
            Using con As New hvwDBConNET
                con.pfad = Info.HvDbPfadMand
                Dim dt As DataTable = con.abfrageAusführen("SELECT * FROM SubBestandnehmerDaten " & _
                                                           " WHERE SubBnObjNr = " & objNr & " AND SubBnBeNr = " & beNr)

                Return (dt IsNot Nothing AndAlso dt.Rows.Count > 0)

            End Using
        Catch ex As Exception
            err.ProgrammName = "frmAdressStamm, in HatSubBn"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Shows or hides the sub-tenant area and enables its tab; showing it also reloads the grid.
    ''' </summary>
    Private Sub ZeigeSubBnSammelkonto(bVisible As Boolean)

        tabSubVerwaltung.Enabled = bVisible
        inpAdrSubBnSammelkonto.Visible = bVisible
        lblSubBnKontoHeader.Visible = bVisible
        lblSubMietKonto.Visible = bVisible
        grdSubBns.Visible = bVisible
        lblSubBnGridHeader.Visible = bVisible
        tsSubBnVerwaltung.Visible = bVisible

        If bVisible Then
            LadeSubBnListe()
        End If

    End Sub

    Private Sub cmdBildkonto_Click(sender As Object, e As System.EventArgs) Handles cmdBildkonto.Click

        BildkontoÖffnen()

    End Sub

    ''' <summary>
    ''' Opens the account view for the shown address number and reuses an open tab of the same
    ''' title. AuswObjNr receives the address number, so a reused form is pointed at the current
    ''' address.
    ''' </summary>
    Private Sub BildkontoÖffnen()
        Try

            If Not IsNumeric(SelADRNr.Text) Then Exit Sub

            Dim istOffen As Boolean = IstFormOffen("Sub-Verwaltung Kontobewegungen Bildanzeige")

            If istOffen Then
                hvwBildKonto = DirectCast(GetTabForm("Sub-Verwaltung Kontobewegungen Bildanzeige"), frmSubSachkontenBildkonto)
            Else
                hvwBildKonto = New frmSubSachkontenBildkonto(Info, CInt(SelADRNr.Text))
            End If

            hvwBildKonto.AuswObjNr = CInt(SelADRNr.Text)
            funktionen.FormÖffnen(Info, DirectCast(Me.Parent.Parent, TabControl), hvwBildKonto, "Sub-Verwaltung Kontobewegungen Bildanzeige", 50)

        Catch ex As Exception
            err.ProgrammName = "frmAdressStamm, in BildkontoÖffnen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Tab forms are found by TabPage.Name after trimming. This form must sit two levels below a
    ''' TabControl, as a tab page's child.
    ''' </summary>
    Private Function IstFormOffen(ByVal tabName As String) As Boolean
        Dim t As TabControl = TryCast(Me.Parent.Parent, TabControl)

        For Each p As TabPage In t.TabPages
            If Trim(p.Name) = tabName Then
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' Returns the first control of the matching tab page when it is a standard form, and Nothing
    ''' when no page matches.
    ''' </summary>
    Private Function GetTabForm(ByVal tabName As String) As quariRa.hvwStandardForm
        Dim t As TabControl = TryCast(Me.Parent.Parent, TabControl)

        For Each p As TabPage In t.TabPages
            If Trim(p.Name) = tabName Then
                If TypeOf p.Controls(0) Is hvwStandardForm Then
                    Return DirectCast(p.Controls(0), quariRa.hvwStandardForm)
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Fills the grid with every sub-tenant of units where the shown address is the tenant, joining
    ''' on object and unit number. Each grid row gets the name and the unit address ("n/a" if
    ''' empty). It also gets move-in and move-out dates, "n/a" for null or for values not after the
    ''' placeholder date. Then come the balance and the three key numbers as text.
    ''' </summary>
    Private Sub LadeSubBnListe()
        Try
            grdSubBns.Rows.Clear()
            If Not IsNumeric(SelADRNr.Text) Then Exit Sub

            Dim dt As DataTable

            Using con As New hvwDBConNET
                con.pfad = Info.HvDbPfadMand
                dt = con.abfrageAusführen("SELECT SubBestandnehmerDaten.SubBnObjNr, SubBestandnehmerDaten.SubBnBeNr, SubBestandnehmerDaten.SubBnSubBnNr, " & vbNewLine & _
                                             "                 SubBestandnehmerDaten.SubBnName, SubBestandnehmerDaten.SubAdrNr, SubBestandnehmerDaten.SubBnBezugsDatum, SubBestandnehmerDaten.SubBnAuszugsDatum " & vbNewLine & _
                                             "                 FROM SubBestandnehmerDaten INNER JOIN BestandnehmerDaten ON (SubBestandnehmerDaten.SubBnBeNr = BestandnehmerDaten.BnBeNr) " & vbNewLine & _
                                             "                 AND (SubBestandnehmerDaten.SubBnObjNr = BestandnehmerDaten.BnObjNr)" & vbNewLine & _
                                             "                 WHERE BestandnehmerDaten.AdrNr = " & CInt(Trim(SelADRNr.Text)) & " ORDER BY SubBestandnehmerDaten.SubBnObjNr, SubBestandnehmerDaten.SubBnBeNr, SubBestandnehmerDaten.SubBnSubBnNr;")
            End Using

            If dt Is Nothing OrElse dt.Rows.Count = 0 Then Exit Sub
            For Each dr As DataRow In dt.Rows
                Dim subName As String = funktionen.getAdressName(CInt(dr("SubAdrNr")), Info, False, True, False)
                Dim BeAnschrift As String = funktionen.getBeAdresse(Info, dr("SubBnObjNr"), dr("SubBnBeNr"), True, False)
                If Trim(BeAnschrift).Length = 0 Then BeAnschrift = "n/a"
                Dim subBnEinzug As String = "n/a"
                If Not IsDBNull(dr("SubBnBezugsDatum")) AndAlso CDate(dr("SubBnBezugsDatum")) > CDate("30.12.1899") Then subBnEinzug = CDate(dr("SubBnBezugsDatum")).ToShortDateString
                Dim subBnAuszug As String = "n/a"
                If Not IsDBNull(dr("SubBnAuszugsDatum")) AndAlso CDate(dr("SubBnAuszugsDatum")) > CDate("30.12.1899") Then subBnAuszug = CDate(dr("SubBnAuszugsDatum")).ToShortDateString
                Dim subBnSaldo As Decimal = GetSubBnSaldo(dr)
                ' The balance uses thousands grouping and two decimals with the current culture's
                ' separators, so 1234.5 shows as 1,234.50 under an English culture.
                grdSubBns.Rows.Add(subName, BeAnschrift, subBnEinzug, subBnAuszug, Format(subBnSaldo, "##,##0.00"), CStr(dr("SubBnObjNr")), CStr(dr("SubBnBeNr")), CStr(dr("SubBnSubBnNr")))
            Next
        Catch ex As Exception
            err.ProgrammName = "frmAdressStamm, in LadeSubBnListe"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Sums amount times the sign column over all bookings of one sub-tenant; for example 100 with
    ''' sign 1 and 30 with sign -1 give 70. No bookings make SUM return null, which gives 0.
    ''' </summary>
    Private Function GetSubBnSaldo(subBn As DataRow) As Decimal
        Try
            Using con As New hvwDBConNET
                con.pfad = Info.HvDbPfadMand
                Dim dt As DataTable = con.abfrageAusführen("SELECT SUM(SubBbBetrag * SubBbShVorzeichen) as Saldo " & _
                                                           " FROM SubBestandnehmerBuchungen " & _
                                                           " WHERE SubBbObjNr = " & subBn("SubBnObjNr") & _
                                                           " and SubBbBeNr = " & subBn("SubBnBeNr") & _
                                                           " and SubBbSubBnNr = " & subBn("SubBnSubBnNr"))
                If dt IsNot Nothing AndAlso dt.Rows.Count > 0 AndAlso Not dt.Rows(0).IsNull("Saldo") Then
                    Return CDec(dt.Rows(0)("Saldo"))
                End If

                Return 0

            End Using
        Catch ex As Exception
            err.ProgrammName = "frmAdressStamm, in GetSubBnSaldo"
            err.VbStandardFehler(ex)
        End Try
    End Function

    Private Sub mnuBnBildkonto_Click(sender As Object, e As System.EventArgs) Handles mnuBnBildkonto.Click

        BildkontoÖffnen()

    End Sub

    ''' <summary>
    ''' Finds the row whose ADRNummer equals the selector text through a sorted DataView. Every
    ''' query here sorts by ADRNummer, so the view index equals the row index and the binding
    ''' position.
    ''' </summary>
    Private Sub DatenSatzSuchen()
        Try
            If AdData.Rows.Count = 0 Then Exit Sub

            Dim EineDatansicht As New DataView(AdData)
            EineDatansicht.Sort = "ADRNummer"

            Dim IDPosition As Integer = EineDatansicht.Find(SelADRNr.Text)

            ' An unknown number restores the previous one and searches again; if the previous
            ' number is gone as well, the current record is shown again.
            If IDPosition < 0 Then
                hvwMsgBox.Message("Kein Kontakt mit der Nummer " & SelADRNr.Text & " gefunden", 0, "Nicht gefunden")
                SelADRNr.Focus()
                SelADRNr.Text = alteADNr
                If EineDatansicht.Find(SelADRNr.Text) >= 0 Then
                    DatenSatzSuchen()
                Else
                    DatenSatzAnzeigen()
                End If
            Else
                ' The binding position and DataPosition are set together so that reads and deletes
                ' of the current row hit the shown record.
                Me.BindingContext(AdData).Position = IDPosition
                DataPosition = IDPosition
                DatenSatzAnzeigen()
            End If

        Catch ex As Exception
            err.ProgrammName = "frmAdressStamm, in DatenSatzSuchen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the selector looks up the typed number, so focus changes alone move the record.
    ''' </summary>
    Private Sub SelADRNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelADRNr.Leave
        DatenSatzSuchen()
    End Sub

    ''' <summary>
    ''' Does something only in new-entry or edit mode. A new entry always asks for confirmation; an
    ''' edit asks only when WurdenDatenGeändert reports a difference. A confirmed cancel marks the
    ''' close as a cancel, and in new-entry mode it deletes the row that NeuAnlage already saved.
    ''' </summary>
    Public Overrides Sub tscmdAbbruch_Click(sender As Object, e As System.EventArgs)
        If bNeuAnlage Then
            If MsgBox("Wollen Sie die Neuanlage wirklich abbrechen?", MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Abbruch?") = vbNo Then
                Exit Sub
            End If
        ElseIf bEditMode Then
            If WurdenDatenGeändert() Then
                If MsgBox("Wollen Sie die Änderungen wirklich verwerfen?", MsgBoxStyle.Critical + MsgBoxStyle.Question + MsgBoxStyle.YesNo, "Änderungen rückgängig machen?") = vbNo Then
                    Exit Sub
                End If
            End If
        End If

        If bNeuAnlage Or bEditMode Then
            Abgebrochen = True
            strAbbruchDurch = "tscmdAbbruch"
            bAbbruch = True

            neueAdNr = -1

            If bNeuAnlage Then
                LoeschKz = False
                ' In new-entry mode AdData holds only the new row, so DataPosition points at it.
                AdData.Rows(DataPosition).Delete()
                Me.BindingContext(AdData).EndCurrentEdit()
                AdCon.update()
            End If

            Me.Close()
        End If
    End Sub

    ''' <summary>
    ''' Reads the stored row fresh from the database and compares it with the controls field by
    ''' field, stopping at the first difference. A missing stored row counts as changed. In edit
    ''' mode Leave does not save, so the stored row reflects the state at opening unless the Save
    ''' button wrote it since.
    ''' </summary>
    Private Function WurdenDatenGeändert() As Boolean
        Dim dt As DataTable
        Using con As New hvwDBConNET
            con.pfad = Info.HvDbPfadMand
            dt = con.abfrageAusführen("SELECT * FROM AdressStamm WHERE AdrNummer = " & AdData.Rows(DataPosition).Item("AdrNummer"))
            If dt Is Nothing OrElse dt.Rows.Count = 0 Then
                Return True
            End If
        End Using

        Dim drAd As DataRow = dt.Rows(0)

        If Not SindFelderIdentisch(drAd.Item("AdrName"), inpADRName.Text) Then
            Return True
        ElseIf Not SindFelderIdentisch(drAd.Item("AdrName2"), inpADRName2.Text) Then
            Return True
        ElseIf Not SindFelderIdentisch(drAd.Item("AdrName3"), inpADRName3.Text) Then
            Return True
        ElseIf Not SindFelderIdentisch(drAd.Item("AdrEmail"), inpADREmail.Text) Then
            Return True
        ElseIf Not SindFelderIdentisch(drAd.Item("AdrStrasse"), inpADRStrasse.Text) Then
            Return True
        ElseIf Not SindFelderIdentisch(drAd.Item("AdrBlock"), inpADRBlock.Text) Then
            Return True
        ElseIf Not SindFelderIdentisch(drAd.Item("AdrStiege"), inpADRStiege.Text) Then
            Return True
        ElseIf Not SindFelderIdentisch(drAd.Item("AdrStock"), inpADRStock.Text) Then
            Return True
        ElseIf Not SindFelderIdentisch(drAd.Item("AdrTuerNr"), inpADRTuerNr.Text) Then
            Return True
        ElseIf Not SindFelderIdentisch(drAd.Item("AdrPlz"), inpADRPlz.Text) Then
            Return True
        ElseIf Not SindFelderIdentisch(drAd.Item("AdrOrt"), inpADROrt.Text) Then
            Return True
        ElseIf Not SindFelderIdentisch(drAd.Item("AdrNation"), inpADRNation.Text) Then
            Return True
        ElseIf Not SindFelderIdentisch(drAd.Item("AdrAnredeSymbol"), cmbAdrAnredeSymbol.SelectedIndex.ToString) Then
            Return True
        ElseIf Not SindFelderIdentisch(drAd.Item("ADRTelefonNr"), inpADRTelefonNr.Text) Then
            Return True
        ElseIf Not SindFelderIdentisch(drAd.Item("ADRMobilNr"), inpADRMobilNr.Text) Then
            Return True
        ElseIf Not SindFelderIdentisch(drAd.Item("ADRFaxNr"), inpADRFaxNr.Text) Then
            Return True
        ElseIf Not SindFelderIdentisch(drAd.Item("ADRHomepage"), inpADRHomepage.Text) Then
            Return True
        End If

        Return False
    End Function

    ''' <summary>
    ''' A DBNull column counts as equal to any control content. Otherwise both sides are trimmed and
    ''' compared case-sensitively, so "Ab " equals "Ab" but not "ab".
    ''' </summary>
    Private Function SindFelderIdentisch(dbField As Object, controlContent As String) As Boolean
        If IsDBNull(dbField) Then Return True
        Return Trim(dbField.ToString).Equals(Trim(controlContent))
    End Function


    ''' <summary>
    ''' Only records which button closed the form; the saving happens in FormClosing.
    ''' </summary>
    Public Overrides Sub tscmdOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        strAbbruchDurch = "tscmdOK"
        Me.Close()
    End Sub

    ''' <summary>
    ''' The binding manager keeps the position within the table, so stepping past either end stays
    ''' on the first or last row, and DataPosition copies that value.
    ''' </summary>
    Public Overrides Sub tscmdPrevDS_Click(sender As Object, e As System.EventArgs)
        Me.BindingContext(AdData).Position -= 1
        DataPosition = Me.BindingContext(AdData).Position
        DatenSatzAnzeigen()
    End Sub

    Public Overrides Sub tscmdNextDS_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        Me.BindingContext(AdData).Position += 1
        DataPosition = Me.BindingContext(AdData).Position
        DatenSatzAnzeigen()
    End Sub

    Public Overrides Sub tscmdLastDS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Rows.Count is one past the end; the binding manager places the position on the last row.
        Me.BindingContext(AdData).Position = AdData.Rows.Count

        DataPosition = Me.BindingContext(AdData).Position

        DatenSatzAnzeigen()
    End Sub

    Public Overrides Sub tscmdFirstDS_Click(sender As Object, e As EventArgs)
        Me.BindingContext(AdData).Position = 0

        DataPosition = Me.BindingContext(AdData).Position

        DatenSatzAnzeigen()
    End Sub

    ''' <summary>
    ''' Saves the current row without closing, the only way to write in edit mode before OK.
    ''' </summary>
    Public Overrides Sub tscmdSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try

            Me.BindingContext(AdData).EndCurrentEdit()
            AdCon.update()

        Catch ex As Exception
            err.ProgrammName = "frmAdressStamm, in tscmdSpeichern_click"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Public Overrides Sub tscmdAuswahl_Click(sender As Object, e As System.EventArgs)
        ADSuchHilfe()
    End Sub

    ''' <summary>
    ''' Deletes only addresses that ZeigeAngehörigkeiten found unreferenced. After confirmation the
    ''' row is deleted and saved, and the view moves to the previous row, or to row 0 when the first
    ''' row was deleted.
    ''' </summary>
    Public Overrides Sub tscmdLoeschen_Click(sender As Object, e As EventArgs)
        Try
            If LoeschKz = False Then
                MsgBox("Die Adressnummer die Sie löschen möchten, ist noch mindestens einen Ihrer Kontakte zugeordnet." & vbNewLine & " Ändern Sie zuerst die Adresse in den jeweiligen Stammdaten" _
                       & vbNewLine & " und wiederholen Sie danach den Vorgang.", MsgBoxStyle.Information, "Löschen nicht möglich")

                Exit Sub
            End If

            If MsgBox("Wollen Sie die Adressnummer " & AdData.Rows(DataPosition).Item("ADRNummer") & " / " & AdData.Rows(DataPosition).Item("ADRName") & " wirklich löschen?", MsgBoxStyle.YesNo, "Löschen bestätigen") = MsgBoxResult.No Then
                Exit Sub
            End If

            LoeschKz = False
            AdData.Rows(DataPosition).Delete()
            DataPosition -= 1
            If DataPosition < 0 Then DataPosition = 0
            Me.BindingContext(AdData).EndCurrentEdit()
            AdCon.update()
            Me.BindingContext(AdData).Position = DataPosition

            DatenSatzAnzeigen()

        Catch ex As Exception
            err.ProgrammName = "frmAdressStamm, in ADR_Löschen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the address picker. No pick (number 0 or below) sets neueAdNr to -1. In new-entry mode
    ''' a picked number is only stored in neueAdNr for Load; otherwise it goes into the selector and
    ''' is looked up.
    ''' </summary>
    Private Sub ADSuchHilfe()
        Dim suchhf As New hvwAuswahlhilfen.frmAdressen(False, False, False, Nothing, False)

        suchhf.init(Info, True, 0, 0)
        suchhf.ShowDialog()

        If suchhf.ausgewählteObjNummer <= 0 Then
            neueAdNr = -1
            suchhf.Dispose()
            Exit Sub
        End If

        If bNeuAnlage Then
            'Eine neue BestandsEinheit anlegen
            neueAdNr = suchhf.ausgewählteObjNummer
            suchhf.Dispose()
        Else
            'Auswahl ausgeben und Kontoauszug abfragen
            SelADRNr.Text = suchhf.ausgewählteObjNummer
            DatenSatzSuchen()
            suchhf.Dispose()
        End If
    End Sub

    Private Sub KontaktSelect(ByVal ubergAdressNr As Long)
        Try

            ' Looks up units whose BeAdressNr is the given number; with none, the contact label is
            ' cleared.
            KontaktData = KontaktCon.abfrageAusführen("SELECT * FROM BestandseinheitsDaten WHERE BeAdressNr = " & ubergAdressNr)

            If KontaktData.Rows.Count = 0 Then
                lblKontaktZuordnung.Text = ""
                Exit Sub
            End If

        Catch ex As Exception
            err.ProgrammName = "frmAdressStamm, in KontaktSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Choosing from the dropdown looks up the number at once.
    ''' </summary>
    Private Sub SelADRNr_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SelADRNr.SelectedIndexChanged
        DatenSatzSuchen()
    End Sub

    ''' <summary>
    ''' The button's text acts as its state. The align text copies the unit's address into the
    ''' fields, sets the lock, disables the fields and switches to the second text. The second text
    ''' lifts the lock and opens the fields again according to access rights.
    ''' </summary>
    Private Sub cmdDisableBnLock_Click(sender As Object, e As EventArgs) Handles cmdDisableBnLock.Click

        If cmdDisableBnLock.Text = "Anschrift mit Bestandseinheit abgleichen" Then
            inpADRStrasse.Text = strStrasse
            inpADROrt.Text = strOrt
            inpADRPlz.Text = intPlz.ToString
            inpADRNation.Text = strNation
            inpADRBlock.Text = strBlock
            inpADRStock.Text = strStock
            inpADRStiege.Text = strStiege
            inpADRTuerNr.Text = strTuerNr
            bBnLock = True
            ' With the fields now equal to the unit's address, DisableAnschrift skips the mismatch
            ' case and disables them; bNeueBestandsEinheit still keeps the detail fields open.
            DisableAnschrift(Not bBnLock)
            cmdDisableBnLock.Text = "Adresse bearbeiten (weicht von Obj-Anschrift ab!)"
        ElseIf cmdDisableBnLock.Text = "Adresse bearbeiten (weicht von Obj-Anschrift ab!)" Then
            bBnLock = False
            DisableAnschrift(Not bBnLock)
        End If
    End Sub

    Private Sub cmdDisableBnLock_VisibleChanged(sender As Object, e As EventArgs) Handles cmdDisableBnLock.VisibleChanged
        If cmdDisableBnLock.Visible Then
            ' Places the missing-street label at one of two fixed heights, depending on whether
            ' the button is shown.
            lblKeineStrasse.Top = 47
        Else
            lblKeineStrasse.Top = 19
        End If
    End Sub

    ''' <summary>
    ''' Searches the direct children of the hosting form for a control named mnuProgramme. It
    ''' returns Nothing when there is none or the lookup fails.
    ''' </summary>
    Private Function GetHauptbildProgrammeMenu() As System.Windows.Forms.MenuStrip
        Try
            Dim mnuObj As System.Windows.Forms.MenuStrip = Nothing
            For Each Ctrl As Control In ParentForm.Controls
                If Ctrl.Name = "mnuProgramme" Then
                    mnuObj = DirectCast(Ctrl, MenuStrip)
                    Exit For
                End If
            Next

            Return mnuObj

        Catch ex As Exception
            err.ProgrammName = "frmObjStamm, in GetHauptbildProgrammeMenu"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Puts the shown address number into Info, zeroes the object, unit, tenant and owner numbers,
    ''' then tags the second item of the main menu with "Stammaufruf" and clicks it. Nothing happens
    ''' without a hosting form or menu.
    ''' </summary>
    Private Sub DokumentenverwaltungToolStripMenuItem_Click(sender As Object, e As EventArgs) Handles DokumentenverwaltungToolStripMenuItem.Click

        If IsNothing(ParentForm) Then Exit Sub

        Dim menueProgramme As MenuStrip = GetHauptbildProgrammeMenu()
        If Not IsNothing(menueProgramme) Then

            Info.AdressNummer = CType(SelADRNr.Text, Integer)
            Info.ObjektNummer = 0
            Info.BeNummer = 0
            Info.BnNummer = 0
            Info.HeNummer = 0

            menueProgramme.Items(1).Tag = "Stammaufruf"
            menueProgramme.Items(1).PerformClick()
        End If
    End Sub

End Class
