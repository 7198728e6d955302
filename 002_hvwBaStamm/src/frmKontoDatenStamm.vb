''' <summary>
''' Maintains the bank-account master table ÜberwBankdaten in a form that shows one record at a
''' time, with labels that name the linked bank, property and ledger account. On load it reads three
''' lookup tables (bank codes, properties, ledger accounts of the booking year) and then the account
''' rows, fills the number combo box and binds every top-level "inp" text box to the column of the
''' same name without its prefix. Each move between records, new record, delete and save first calls
''' DatenSchreiben and stops when DatenSchreibenFehler is set, so unsaved edits are never dropped by
''' navigation. DataPosition mirrors the binding position and is what DatensatzGeändert uses to
''' refresh the combo box, the lookup labels and the enabled state. F2 in the code, BIC, account and
''' property boxes opens a modal picker whose result is written back into the box.
''' </summary>
Public Class frmKontoDatenStamm
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Account rows being edited; replaced by a new table on each BkSelect, which is why bindings
    ''' must be set again after a reload.
    ''' </summary>
    Dim BkData As DataTable
    Dim BkCon As New hvwDBCon.hvwDBConNET
    ''' <summary>
    ''' Bank-code lookup table, read once at load and used only for label and BIC lookups.
    ''' </summary>
    Dim BaData As DataTable
    Dim BaCon As New hvwDBCon.hvwDBConNET

    Dim ObjData As DataTable
    Dim ObjCon As New hvwDBCon.hvwDBConNET

    Dim KkData As DataTable
    Dim KkCon As New hvwDBCon.hvwDBConNET

    Dim BankLtzAuswahl As hvwAuswahlhilfen.frmBankleitzahlen
    Dim BankKntAuswahl As hvwAuswahlhilfen.frmBankKonten
    Dim SachKontenAuswahl As hvwAuswahlhilfen.frmKonten
    Dim ObjAuswahl As hvwAuswahlhilfen.frmObjekte
    Dim BicAuswahl As hvwAuswahlhilfen.frmBIC

    Dim hvwMsgBox As New quariRa.sylavoMessageBox
    ''' <summary>
    ''' Number shown before a lookup, restored into the combo box when BkAnzeigen cannot find the
    ''' requested number.
    ''' </summary>
    Dim altBkNr As String
    ''' <summary>
    ''' Row index into BkData.Rows for the current record, kept equal to the binding manager
    ''' position after each move.
    ''' </summary>
    Dim DataPosition As Long
    ''' <summary>
    ''' Set by DatenSchreiben so callers can abandon a move, insert or delete after a failed save.
    ''' </summary>
    Dim DatenSchreibenFehler As Boolean

    ''' <summary>
    ''' Closes all four connections whenever visibility changes or the form closes; the loaded
    ''' tables stay in memory for lookups.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        BkCon.schließen()
        BaCon.schließen()
        ObjCon.schließen()
        KkCon.schließen()
    End Sub
    ''' <summary>
    ''' Ignores the hide case and refreshes the displayed record when the form becomes visible
    ''' again.
    ''' </summary>
    Private Sub frm_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged
        If Visible = False Then
            Exit Sub
        End If
        BkAnzeigen()
    End Sub
    Private Sub frmKontoDatenStamm_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        err.DllName = "hvwBaStamm"
        Try
            userRechteAufsForm = Info.Zugriffsrecht.Bankkontenstamm

            inpBkObnr.MaxWert = GlobaleProperties.HvwProperties.hvwProperties.MaxObjNrLength

            SetToolstrip("8,9,10,11,", "8,9,10,11,")
            MenuBar.Visible = False
            ' The lookup tables must be filled before BkSelect and DatensatzGeändert, because the
            ' record display queries them for the label texts.
            BaCon.pfad = Info.HvDbPfadAllg

            BaData = BaCon.abfrageAusführen("SELECT * FROM AllgBankDaten")

            ObjCon.pfad = Info.HvDbPfadMand
            ObjData = ObjCon.abfrageAusführen("SELECT * FROM ObjDaten")

            KkCon.pfad = Info.HvDbPfadMand
            ' Ledger accounts are restricted to the current booking year, so an account number
            ' from another year shows " = ???".
            KkData = KkCon.abfrageAusführen("SELECT *  FROM ObjKanzleikontenStamm WHERE " & _
                                            " KontoJJ = " & Info.Buchungsjahr)

            BkCon.pfad = Info.HvDbPfadMand
            BkSelect()
            ' Preselects the lowest account number, since BkSelect sorts ascending.
            If SelBkNr.Items.Count > 0 Then
                SelBkNr.Text = SelBkNr.Items.Item(0)
            End If

            DataBindingsSetzen()
            DatensatzGeändert()

            ' Read-only users get the whole form locked after the record has been displayed.
            If userRechteAufsForm = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then
                funktionen.nurLesen(Me)
            End If
        Catch h As Exception
            err.ProgrammName = "frmKontoDatenStamm, in FormLoad"
            err.VbStandardFehler(h)
        End Try
    End Sub
    ''' <summary>
    ''' Binds each top-level text box named "inp…" to the column named after the prefix, e.g.
    ''' inpBkBankBlz to BkBankBlz, and saves on Leave; controls inside containers are not reached by
    ''' this loop.
    ''' </summary>
    Private Sub DataBindingsSetzen()
        For Each ctrl As Control In Controls
            If TypeOf ctrl Is TextBox And ctrl.Name.StartsWith("inp") Then

                AddHandler ctrl.Leave, AddressOf DatenSchreiben
                ctrl.DataBindings.Clear()
                ctrl.DataBindings.Add("Text", BkData, ctrl.Name.Substring(3))
            End If
        Next
        lblBezeich.DataBindings.Clear()
        lblBezeich.DataBindings.Add("Text", BkData, "BkBezeich")

    End Sub
    Private Sub DatensatzGeändert()
        Try
            ' With no rows or read-only access all input boxes are disabled; only the empty case
            ' stops here, so read-only users still see labels filled.
            If BkData.Rows.Count = 0 Or userRechteAufsForm = hvwZwInfo.Zugriffsrechte.Berechtigung.Lesezugriff Then
                For Each ctrl As Control In Controls
                    If TypeOf ctrl Is TextBox And ctrl.Name.StartsWith("inp") Then
                        ctrl.Enabled = False
                    End If
                Next
                If BkData.Rows.Count = 0 Then Exit Sub
            Else
                For Each ctrl As Control In Controls
                    If TypeOf ctrl Is TextBox And ctrl.Name.StartsWith("inp") Then
                        ctrl.Enabled = True
                    End If
                Next
            End If
            SelBkNr.Text = BkData.Rows(DataPosition).Item("BkNr")
            altBkNr = SelBkNr.Text

            Dim drow() As DataRow
            ' The bank code is inserted unquoted as a number, while the ledger account below is
            ' quoted as text in the filter.
            drow = BaData.Select("BaBankleitz = " & BkData.Rows(DataPosition).Item("BkBankBlz"))
            If drow.Count = 0 Then 'Wenn Bankleitzahl nicht existent
                lblBkBankBlzBezeich.Text = " = ???"

            Else
                lblBkBankBlzBezeich.Text = drow(0).Item("BaBezeich")
            End If


            drow = ObjData.Select("ObjNummer = " & BkData.Rows(DataPosition).Item("BkObnr"))
            If drow.Count = 0 Then 'Wenn Objektnummer nicht existent
                lblBkObnrAnschr.Text = " = ???"

            Else
                lblBkObnrAnschr.Text = drow(0).Item("ObjAnschrift")
            End If

            ' A missing match in any lookup leaves its label at " = ???" instead of raising an
            ' error.
            drow = KkData.Select("KontoNr = '" & BkData.Rows(DataPosition).Item("BkKonr") & "'")
            If drow.Count = 0 Then
                lblBkKonrBezeich.Text = " = ???"

            Else
                lblBkKonrBezeich.Text = drow(0).Item("Kontobezeichnung")
            End If

        Catch h As Exception
            err.ProgrammName = "frmKontoDatenStamm, in DatensatzGeändert"
            err.VbStandardFehler(h)
        End Try
    End Sub

    ''' <summary>
    ''' Saves first; the binding manager then moves and DataPosition is read back from it rather
    ''' than computed.
    ''' </summary>
    Public Overrides Sub tscmdPrevDS_Click(sender As Object, e As EventArgs)
        Try
            DatenSchreiben()
            If DatenSchreibenFehler Then Exit Sub
            BindingContext.Item(BkData).Position -= 1
            DataPosition = BindingContext.Item(BkData).Position
            DatensatzGeändert()
        Catch h As Exception
            err.ProgrammName = "frmKontoDatenStamm, in movePrev_Click"
            err.VbStandardFehler(h)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Same save-then-move pattern as the previous-record button, one row forward.
    ''' </summary>
    Public Overrides Sub tscmdNextDS_Click(sender As Object, e As EventArgs)
        Try
            DatenSchreiben()
            If DatenSchreibenFehler Then Exit Sub
            BindingContext.Item(BkData).Position += 1
            DataPosition = BindingContext.Item(BkData).Position

            DatensatzGeändert()
        Catch h As Exception
            err.ProgrammName = "frmKontoDatenStamm, in moveNext_Click"
            err.VbStandardFehler(h)
        End Try
    End Sub

    Public Overrides Sub tscmdFirstDS_Click(sender As Object, e As EventArgs)
        Try
            DatenSchreiben()
            If DatenSchreibenFehler Then Exit Sub
            BindingContext.Item(BkData).Position = 0
            DataPosition = BindingContext.Item(BkData).Position
            DatensatzGeändert()
        Catch h As Exception
            err.ProgrammName = "frmKontoDatenStamm, in movePrev_Click"
            err.VbStandardFehler(h)
            Exit Sub
        End Try
    End Sub

    ''' <summary>
    ''' Asks for a position one past the last row; reading the position back gives the row the
    ''' binding manager actually settled on.
    ''' </summary>
    Public Overrides Sub tscmdLastDS_Click(sender As Object, e As EventArgs)
        Try
            DatenSchreiben()
            If DatenSchreibenFehler Then Exit Sub
            BindingContext.Item(BkData).Position = BkData.Rows.Count
            DataPosition = BindingContext.Item(BkData).Position
            DatensatzGeändert()
        Catch h As Exception
            err.ProgrammName = "frmKontoDatenStamm, in moveNext_Click"
            err.VbStandardFehler(h)
        End Try
    End Sub

    ''' <summary>
    ''' EndCurrentEdit pushes pending text-box edits into the current row before the connection
    ''' writes the table changes; an exception only sets the flag and reports it.
    ''' </summary>
    Private Sub DatenSchreiben()
        Try
            DatenSchreibenFehler = False
            BindingContext.Item(BkData).EndCurrentEdit()
            BkCon.update()
        Catch h As Exception
            DatenSchreibenFehler = True
            err.ProgrammName = "frmKontoDatenStamm, in DatenSchreiben"
            err.VbStandardFehler(h)
        End Try
    End Sub
    ''' <summary>
    ''' Reloads all accounts sorted by number and rebuilds the combo list; when the table is empty
    ''' the combo box is disabled and its old items are left unchanged.
    ''' </summary>
    Private Sub BkSelect()
        Try
            BkData = BkCon.abfrageAusführen("SELECT * from ÜberwBankdaten ORDER BY BkNr ASC")
            If BkData.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Warnung", "Die ÜberweisungsBankDaten sind komplett leer", ToolTipIcon.Warning)
                SelBkNr.Enabled = False
            Else
                SelBkNr.Enabled = True
                SelBkNr.Items.Clear()
                For Each Row As DataRow In BkData.Rows
                    SelBkNr.Items.Add(Row("BkNr"))
                Next
            End If
        Catch h As Exception
            err.ProgrammName = "frmKontoDatenStamm, in BkSelect"
            err.VbStandardFehler(h)
        End Try
    End Sub

    ''' <summary>
    ''' Creates a new account number after saving the current one, rejecting non-numeric input
    ''' silently, zero with a message, and an existing number by jumping to it.
    ''' </summary>
    Public Overrides Sub tscmdNeu_Click(sender As Object, e As EventArgs)
        Try
            ' bevor neu angezeigt wird, wird der alte Datensatz abgespeichert
            DatenSchreiben()
            If DatenSchreibenFehler Then Exit Sub
            'Neue Nummer  anfordern'
            altBkNr = SelBkNr.Text
            Dim NeuBk As Integer = 0
            Dim input As String = hvwMsgBox.inputMessage("Bitte geben Sie die Kontonummer an, die Sie anlegen möchten.", 0, 11, "Neue Kontonummer anlegen", "", True, True, "")
            ' For example "4711" becomes NeuBk 4711; "47a" ends the routine without a message.
            If IsNumeric(input) Then
                NeuBk = CInt(input)
            Else
                Exit Sub
            End If
            If NeuBk = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Nummer NULL ist als Eingabe für die Kontonummer ungültig.", ToolTipIcon.Error)
                Exit Sub
            End If
            For Each row As DataRow In BkData.Rows
                If row.Item("BkNr") = NeuBk Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Diese Kontonummer ist bereits vorhanden.", ToolTipIcon.Info)
                    BkAnzeigen(NeuBk)
                    Exit Sub
                End If
            Next
            ' New rows get placeholder texts and zero codes so the lookup labels show " = ???"
            ' until real values are entered.
            Dim newRow As DataRow = BkData.NewRow
            newRow.Item("BkNr") = NeuBk
            newRow.Item("BkBankBlz") = "0"
            newRow.Item("BkKoNr") = ""
            newRow.Item("BkObNr") = "0"
            newRow.Item("BkKurzbezeich") = "Kurzbezeichnung"
            newRow.Item("BkBezeich") = "Bezeichnung (Name) des Kontos"
            BkData.Rows.Add(newRow)
            DatenSchreiben()
            If DatenSchreibenFehler Then Exit Sub
            Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Die Bankleitzahl wurde erfolgreich zum Stamm hinzugefügt.", ToolTipIcon.Info)
            ' After the insert is saved the table is reloaded and rebound, because BkSelect
            ' creates a new BkData the old bindings do not point to.
            BkSelect()
            DataBindingsSetzen()
            BkAnzeigen(NeuBk)
        Catch h As Exception
            err.ProgrammName = "frmKontoDatenStamm, in cmdNeu_click"
            err.VbStandardFehler(h)
            Exit Sub
        End Try
    End Sub
    ''' <summary>
    ''' Finds a record by number on a view sorted by BkNr; a BkNr of 0 means take the number from
    ''' the combo box, and an empty combo box means 0.
    ''' </summary>
    Private Sub BkAnzeigen(Optional ByVal BkNr As Decimal = 0)
        Try
            Dim BuLiNr As Decimal
            If Not BkNr = 0 Then
                BuLiNr = BkNr
            Else
                If SelBkNr.Text = "" Then
                    BuLiNr = 0
                Else
                    BuLiNr = CDec(SelBkNr.Text)
                End If
            End If
            Dim BkRow As New DataView(BkData)
            BkRow.Sort = "BkNr"
            ' Find returns an index in the sorted view, used directly as the row position; this
            ' relies on BkData rows being in BkNr order as loaded by BkSelect. For example,
            ' numbers 5, 9, 12 and a search for 12 give index 2.
            Dim aSRow As Integer = BkRow.Find(BuLiNr)
            If aSRow < 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Datensatz nicht gefunden", "Es wurde kein Datensatz mit der Kontonummer gefunden.", ToolTipIcon.Info)
                SelBkNr.Text = altBkNr
                Exit Sub
            Else
                BindingContext.Item(BkData).Position = aSRow
                DataPosition = aSRow
                DatensatzGeändert()
            End If
        Catch h As Exception
            err.ProgrammName = "frmKontoDatenStamm, in BkAnzeigen"
            err.VbStandardFehler(h)
        End Try
    End Sub
    Public Overrides Sub tscmdLoeschen_Click(sender As Object, e As EventArgs)
        Try
            ' Only a return value of 6 from the confirmation message proceeds with the delete.
            Dim errStr As Integer = hvwMsgBox.Message("Wollen Sie diese KontoNummer wirklich löschen?", 4, "Löschen?")
            If errStr <> 6 Then
                Exit Sub
            Else
                ' The row is marked deleted and written at once; afterwards the display steps back
                ' one record.
                BkData.Rows(DataPosition).Delete()
                DatenSchreiben()
                If DatenSchreibenFehler Then Exit Sub
                Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Die Kontonummer wurde erfolgreich aus dem Stamm gelöscht.", ToolTipIcon.Info)
                BindingContext.Item(BkData).Position -= 1
                DataPosition = BindingContext.Item(BkData).Position
                DatensatzGeändert()
            End If
        Catch h As Exception
            err.ProgrammName = "frmKontodatenStamm, in cmdDel_Click"
            err.VbStandardFehler(h)
        End Try
    End Sub
    Public Overrides Sub tscmdSpeichern_Click(sender As Object, e As EventArgs)
        DatenSchreiben()
    End Sub

    ''' <summary>
    ''' Selecting a number in the combo box displays that record; the text is converted with CDec,
    ''' so it must be numeric.
    ''' </summary>
    Private Sub SelBLZ_SelectedIndexChanged(sender As Object, e As EventArgs) Handles SelBkNr.SelectedIndexChanged
        BkAnzeigen(CDec(SelBkNr.Text))
    End Sub

    ''' <summary>
    ''' Also runs when binding loads a record, so the BIC box is overwritten from the bank table or
    ''' cleared whenever the bank code text changes.
    ''' </summary>
    Private Sub inpBkBankBlz_TextChanged(sender As Object, e As EventArgs) Handles inpBkBankBlz.TextChanged
        Dim drow() As DataRow

        Dim blz As Long
        ' NumberStyles.None accepts digits only, no sign, spaces or separators, so only a plain
        ' number reaches the filter; anything else counts as not found.
        If Long.TryParse(inpBkBankBlz.Text, System.Globalization.NumberStyles.None, System.Globalization.CultureInfo.InvariantCulture, blz) Then
            drow = BaData.Select("BaBankleitz = " & blz)
        Else
            drow = New DataRow() {}
        End If
        If drow.Count = 0 Then 'Wenn Bankleitzahl nicht existent
            lblBkBankBlzBezeich.Text = " = ???"
            inpBkBIC.Text = ""
        Else
            lblBkBankBlzBezeich.Text = drow(0).Item("BaBezeich")
            inpBkBIC.Text = drow(0).Item("BaBIC")
        End If
    End Sub
    Private Sub inpBkKonr_TextChanged(sender As Object, e As EventArgs) Handles inpBkKonr.TextChanged
        Dim drow() As DataRow

        ' Single quotes are doubled so the account number can be used as a string literal in the
        ' filter expression.
        drow = KkData.Select("KontoNr = '" & inpBkKonr.Text.Replace("'", "''") & "'")
        If drow.Count = 0 Then 'Wenn Sachkontonummer nicht existent
            lblBkKonrBezeich.Text = " = ???"

        Else
            lblBkKonrBezeich.Text = drow(0).Item("Kontobezeichnung")
        End If
    End Sub

    Private Sub inpBkObnr_TextChanged(sender As Object, e As EventArgs) Handles inpBkObnr.TextChanged
        Dim drow() As DataRow

        Dim objNr As Long
        ' Same digits-only parse as the bank code before the property lookup.
        If Long.TryParse(inpBkObnr.Text, System.Globalization.NumberStyles.None, System.Globalization.CultureInfo.InvariantCulture, objNr) Then
            drow = ObjData.Select("ObjNummer = " & objNr)
        Else
            drow = New DataRow() {}
        End If
        If drow.Count = 0 Then 'Wenn Objektnummer nicht existent
            lblBkObnrAnschr.Text = " = ???"
        Else
            lblBkObnrAnschr.Text = drow(0).Item("ObjAnschrift")
        End If
    End Sub
    Public Overrides Sub tscmdAuswahl_Click(sender As Object, e As EventArgs)
        BankKontenAuswahlHilfe()
    End Sub
    ''' <summary>
    ''' Opens the account picker modally, reads its result after it closes and disposes it.
    ''' </summary>
    Private Sub BankKontenAuswahlHilfe()
        Dim iAusgewählhBkNr As Decimal = 0

        BankKntAuswahl = New hvwAuswahlhilfen.frmBankKonten
        BankKntAuswahl.init(Info, True, 0, 0)
        ' Und Stammdatenmaske als Modalen Dialog starten
        BankKntAuswahl.ShowDialog()
        iAusgewählhBkNr = BankKntAuswahl.ausgewählteBkNr

        BankKntAuswahl.Dispose()

        ' A result of 0 reaches BkAnzeigen, which then falls back to the number in the combo box.
        If iAusgewählhBkNr >= 0 Then ' 0 muss erlaubt sein, weil auch als Aussteller erlaubt
            BkAnzeigen(iAusgewählhBkNr)
        End If

    End Sub
    ''' <summary>
    ''' Picks a bank code; a negative result leaves the box unchanged, otherwise setting the text
    ''' triggers the bank-code lookup and BIC fill.
    ''' </summary>
    Private Sub BankltzAuswahlHilfe()
        Dim iAusgewählteBlz As Integer = 0


        BankLtzAuswahl = New hvwAuswahlhilfen.frmBankleitzahlen
        BankLtzAuswahl.init(Info, False, 0, 0)
        ' Und Stammdatenmaske als Modalen Dialog starten
        BankLtzAuswahl.ShowDialog()
        iAusgewählteBlz = BankLtzAuswahl.ausgewählteNummer

        BankLtzAuswahl.Dispose()

        If iAusgewählteBlz < 0 Then ' 0 muss erlaubt sein, weil auch als Aussteller erlaubt
            Exit Sub
        End If
        inpBkBankBlz.Text = iAusgewählteBlz.ToString
    End Sub

    Private Sub inpBkBankBlz_KeyDown(sender As Object, e As KeyEventArgs) Handles inpBkBankBlz.KeyDown
        ' ConsoleKey.F2 and Keys.F2 share the value 113, so this comparison matches the F2 key.
        If e.KeyCode = ConsoleKey.F2 Then
            BankltzAuswahlHilfe()
        End If
    End Sub

    ''' <summary>
    ''' An empty BIC from the picker leaves both boxes unchanged.
    ''' </summary>
    Private Sub BicAuswahlHilfe()
        Dim iAusgewählterBIC As String = String.Empty
        Dim iAusgewählteBankltz As Integer

        BicAuswahl = New hvwAuswahlhilfen.frmBIC
        BicAuswahl.init(Info, False, 0, 0)
        ' Und Stammdatenmaske als Modalen Dialog starten
        BicAuswahl.ShowDialog()

        iAusgewählterBIC = BicAuswahl.ausgewählterBICCode
        iAusgewählteBankltz = BicAuswahl.ausgewählteBankltz

        BicAuswahl.Dispose()

        If iAusgewählterBIC = "" Then
            Exit Sub
        End If
        inpBkBIC.Text = iAusgewählterBIC
        ' Setting the bank code afterwards fires its TextChanged handler, which replaces the BIC
        ' with the value stored for that code, or clears it when the code is unknown.
        inpBkBankBlz.Text = iAusgewählteBankltz
    End Sub
    Private Sub inpBkBIC_KeyDown(sender As Object, e As KeyEventArgs) Handles inpBkBIC.KeyDown
        If e.KeyCode = ConsoleKey.F2 Then
            BicAuswahlHilfe()
        End If
    End Sub

    Private Sub SachKontenAuswahlHilfe()
        Dim iausgewählteKontoNr As String = String.Empty


        ' The ledger-account picker is created for the current booking year, matching the year
        ' used for KkData.
        SachKontenAuswahl = New hvwAuswahlhilfen.frmKonten(Info.Buchungsjahr)
        SachKontenAuswahl.init(Info, True, 1, 0)

        SachKontenAuswahl.ShowDialog()
        iausgewählteKontoNr = SachKontenAuswahl.ausgewählteNummer

        SachKontenAuswahl.Dispose()

        If iausgewählteKontoNr = String.Empty Then
            Exit Sub
        End If
        ' The chosen number is trimmed before it is placed in the box, so the quoted lookup in
        ' inpBkKonr_TextChanged compares it without surrounding spaces.
        inpBkKonr.Text = Trim(iausgewählteKontoNr)
    End Sub

    Private Sub inpBkKonr_KeyDown(sender As Object, e As KeyEventArgs) Handles inpBkKonr.KeyDown
        If e.KeyCode = ConsoleKey.F2 Then
            SachKontenAuswahlHilfe()
        End If
    End Sub
    ''' <summary>
    ''' Picks a property number; as with the bank code, a negative result means nothing was chosen,
    ''' and setting the text refreshes the address label.
    ''' </summary>
    Private Sub ObjektAuswahlHilfe()
        Dim iAusgewählteObnr As Integer = 0


        ObjAuswahl = New hvwAuswahlhilfen.frmObjekte
        ObjAuswahl.init(Info, True, 0, 0)
        ' Und Stammdatenmaske als Modalen Dialog starten
        ObjAuswahl.ShowDialog()
        iAusgewählteObnr = ObjAuswahl.ausgewählteNummer

        ObjAuswahl.Dispose()

        If iAusgewählteObnr < 0 Then ' 0 muss erlaubt sein, weil auch als Aussteller erlaubt
            Exit Sub
        End If
        inpBkObnr.Text = iAusgewählteObnr.ToString
    End Sub
    Private Sub inpBkObnr_KeyDown(sender As Object, e As KeyEventArgs) Handles inpBkObnr.KeyDown
        If e.KeyCode = ConsoleKey.F2 Then
            ObjektAuswahlHilfe()
        End If
    End Sub

End Class
