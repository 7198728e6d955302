''' <summary>
''' Maintains debtor or creditor master records in the client database; the AufrufArt passed to init
''' selects which kind, and that value filters the AdDaten query, the access rights and the labels
''' and codes shown. Load sets the connection paths and fills the code combo, then calls DataSelect
''' to load the rows, DataBindingSetzen to bind the controls and DatenSatzÄndern to show the current
''' row, so init must run before the form loads. Navigation, the number combo and the pickers all
''' move BindingContext(Data).Position, and the DataPosition field mirrors it as the row index into
''' Data.Rows. Each bound control writes back through DatenSpeichern when it loses focus. A second
''' connection reads bank names from the general data table, and new records come from a separate
''' dialog followed by a full reload and rebind.
''' </summary>
Public Class frmDebKredStamm
   'Typisierung zur Festlegung der Aufrufart des Forms
   Public Enum AufrufArt
      ''' <summary>
      ''' This integer is concatenated into the AdDaten query as AdArtCode and is also passed on to
      ''' the picker dialog and to InitKunde.
      ''' </summary>
      Debitor = 1
      Kreditor = 2
   End Enum
   ''' <summary>
   ''' Set only in init; until then it is 0, which matches neither member, so Load would pick no
   ''' rights, no combo items and no help text.
   ''' </summary>
   Private FormArt As AufrufArt
   'Datenverbindung zur Mandantendatenbank
   Private DataCon As New hvwDBCon.hvwDBConNET
   ''' <summary>
   ''' Holds the AdDaten rows of the current kind in AdNr order. DataSelect replaces the whole
   ''' table, so bindings made earlier still point at the old instance.
   ''' </summary>
   Private Data As DataTable
   'Datenverbindung zur AllgemeineDaten-Tabelle
   Private BlzCon As New hvwDBCon.hvwDBConNET
   ''' <summary>
   ''' Overwritten on every call to BankBezeichnung; it only holds the last bank lookup.
   ''' </summary>
   Private BlzData As DataTable
   Private hvwMsgBox As New quariRa.sylavoMessageBox
   ''' <summary>
   ''' Row index into Data.Rows, copied from the binding position after each move; DataSelect sets
   ''' it to -1 when the table is empty.
   ''' </summary>
   Private DataPosition As Int32 = 0
   Private frmAuswahlHilfe As hvwAuswahlhilfen.frmDebKred
   Private frmBlzAuswahl As hvwAuswahlhilfen.frmBankleitzahlen
   Private frmBicAuswahl As hvwAuswahlhilfen.frmBIC
   Private Adresse As hvwAdressStamm.hvwAdressObjekt
   ''' <summary>
   ''' Customer number of the last displayed record; DatenSatzSuchen puts it back into
   ''' SelKundennummer when a typed number is not found.
   ''' </summary>
   Private altNr As Int64

   ''' <summary>
   ''' Holds the calculator image that Load assigns to MenuBar.
   ''' </summary>
   Private MenuImageList As New ImageList

    ''' <summary>
    ''' Handles every visibility change, including the one when the form becomes visible, as well as
    ''' closing the form.
    ''' </summary>
    Public Overrides Sub DatenbankenSchließen() Handles Me.VisibleChanged, Me.FormClosed
        BlzCon.schließen()
        DataCon.schließen()
    End Sub

    ''' <summary>
    ''' On showing, re-runs the search for whatever number is currently in SelKundennummer.
    ''' </summary>
    Private Sub frm_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Visible Then
            DatenSatzSuchen()
        End If
    End Sub

    ''' <summary>
    ''' Closes both connections again on dispose; any exception is reported through err instead of
    ''' leaving Dispose.
    ''' </summary>
    Private Sub Me_Disposed(sender As Object, e As EventArgs) Handles Me.Disposed
        Try
            BlzCon.schließen()
            DataCon.schließen()
        Catch ex As Exception
            err.ProgrammName = "frmDebKredStamm (Aufrufart: " & FormArt & "), in Me_Disposed"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Must be called before the form is shown, because Load and DataSelect read FormArt. Sets the
    ''' module name that err uses in its reports.
    ''' </summary>
    Public Sub init(nf As hvwZwInfo.hvwZwInfo, Art As AufrufArt)
      Try
         MyBase.init(nf)
         err.DllName = "hvwDebKredStamm"
         Me.FormArt = Art
      Catch ex As Exception
            err.ProgrammName = "frmDebKredStamm (Aufrufart: " & FormArt & "), in init()"
            err.VbStandardFehler(ex)
      End Try
   End Sub

    ''' <summary>
    ''' Rows.Count is one past the last index; the binding manager clamps it to the last row, so 10
    ''' rows give position 9, and DataPosition is read back afterwards.
    ''' </summary>
    Public Overrides Sub tscmdLastDS_Click(sender As Object, e As EventArgs)
        Me.BindingContext(Data).Position = Me.Data.Rows.Count
        DataPosition = Me.BindingContext(Data).Position
        DatenSatzÄndern()
    End Sub

    Public Overrides Sub tscmdFirstDS_Click(sender As Object, e As EventArgs)
        Me.BindingContext(Data).Position = 0
        DataPosition = Me.BindingContext(Data).Position
        DatenSatzÄndern()
    End Sub

    ''' <summary>
    ''' At the first row, position -1 is clamped to 0, so reading the position back keeps
    ''' DataPosition in range.
    ''' </summary>
    Public Overrides Sub tscmdPrevDS_Click(sender As Object, e As EventArgs)
        Me.BindingContext(Data).Position -= 1
        DataPosition = Me.BindingContext(Data).Position
        DatenSatzÄndern()
    End Sub

    ''' <summary>
    ''' At the last row the increment is clamped to the same row, and the display is refreshed
    ''' unchanged.
    ''' </summary>
    Public Overrides Sub tscmdNextDS_Click(sender As Object, e As EventArgs)
        Me.BindingContext(Data).Position += 1
        DataPosition = Me.BindingContext(Data).Position
        DatenSatzÄndern()
    End Sub

    ''' <summary>
    ''' Refreshes the unbound parts of the display (number combo, altNr, address labels and address
    ''' control) from row DataPosition; callers set DataPosition first.
    ''' </summary>
    Private Sub DatenSatzÄndern()
        Try
            ' With an empty table DataPosition is -1, so the row access below would fail.
            If Data.Rows.Count = 0 Then Exit Sub
            Me.SelKundennummer.Text = Data.Rows(DataPosition)("AdNr")
            ' If AdNr is not numeric, TryParse leaves altNr at 0.
            Int64.TryParse(Me.SelKundennummer.Text, altNr)

            ' cmbAdEinzugCode binds SelectedIndex to this column, so a null is replaced by 0,
            ' which selects the first entry ("kein Einzug" or "Keine Überweisung").
            If IsDBNull(Data.Rows(DataPosition)("AdEinzugCode")) Then
                Data.Rows(DataPosition)("AdEinzugCode") = 0
            End If

            ' AdrNr links the record to the address master; BuildAdressLabel needs the Adresse
            ' object that Load creates.
            Call BuildAdressLabel(Data.Rows(DataPosition)("AdrNr"))

            ' VB passes the property ByRef with copy-back, so the address control receives the
            ' parsed number; on failure it is set to 0 explicitly.
            If Not Int32.TryParse(Data.Rows(DataPosition)("AdrNr"), Me.lblAdressenObjekt.AdressNummer) Then
                Me.lblAdressenObjekt.AdressNummer = 0
            End If

        Catch ex As Exception
            err.ProgrammName = "frmDebKredStamm (Aufrufart: " & FormArt & "), in DatenSatzÄndern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Fills the three address labels from the address object for the given number; the two Boolean
    ''' pairs are passed to getAdresse and getAdressName as they stand.
    ''' </summary>
    Private Sub BuildAdressLabel(AdrNr As Int32)

        Me.lblAdrNr.Text = AdrNr.ToString
        Me.lblAdresseText.Text = Adresse.getAdresse(AdrNr, True, True)
        Me.lblAdName.Text = Adresse.getAdressName(AdrNr, True, False)
    End Sub

    ''' <summary>
    ''' Returns " = " plus the short bank name for the code in inpAdBlz, or "" when the text is not
    ''' a number, no row matches or the query fails. Only the parsed Int64 reaches the SQL text, so
    ''' "12345678" becomes "WHERE BaBankleitz = 12345678".
    ''' </summary>
    Private Function BankBezeichnung() As String
        Dim Blz As Int64
        Try
            BankBezeichnung = ""
            If Not Int64.TryParse(inpAdBlz.Text, Blz) Then Exit Function
            BlzData = BlzCon.abfrageAusführen("SELECT * FROM AllgBankDaten WHERE BaBankleitz = " & Blz.ToString)
            ' If several rows share the code, only the first is used.
            If BlzData.Rows.Count > 0 Then
                BankBezeichnung = " = " & BlzData.Rows(0)("BaKurzBezeich")
            End If
        Catch ex As Exception
            err.ProgrammName = "frmDebKredStamm (Aufrufart: " & FormArt & "), in BankBezeichnung"
            err.VbStandardFehler(ex)
            BankBezeichnung = ""
        End Try

    End Function

    ''' <summary>
    ''' Reloads Data for the current kind. FormArt is inserted as its number (1 or 2), and the ORDER
    ''' BY AdNr gives the row order that DatenSatzSuchen relies on.
    ''' </summary>
    Private Sub DataSelect()
        Dim row As DataRow
        Try

            ' Daten aufnehmen
            Data = DataCon.abfrageAusführen("SELECT * FROM AdDaten WHERE AdArtCode = " & FormArt & " ORDER BY AdNr")

            DataPosition = 0
            If Data.Rows.Count = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Leerer Datenbestand", "Es befinden sich keine Datensätze in der Tabelle.", ToolTipIcon.Info)
                Me.lblAdName.Text = ""
                ' This needs the items that Load adds before calling DataSelect; index 0 is out of
                ' range on an empty ComboBox.
                Me.cmbAdEinzugCode.SelectedIndex = 0
                DataPosition = -1
                SelKundennummer.Enabled = False
            Else
                SelKundennummer.Enabled = True
                ' Cleared before the refill, so calling DataSelect again after a new record does
                ' not list numbers twice.
                SelKundennummer.Items.Clear()
                For Each row In Data.Rows
                    SelKundennummer.Items.Add(row("AdNr"))
                Next row
            End If

        Catch ex As Exception
            err.ProgrammName = "frmDebKredStamm (Aufrufart: " & FormArt & "), in DataSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The order matters: paths and Adresse are set before any query, the combo items before
    ''' DataSelect, and the bindings after Data exists but before the first display.
    ''' </summary>
    Private Sub frmDebKredStamm_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Try
            ' The form's access right follows the kind; the rights of both kinds are checked again
            ' further down.
            If FormArt = AufrufArt.Debitor Then userRechteAufsForm = Info.Zugriffsrecht.Debitorenstamm
            If FormArt = AufrufArt.Kreditor Then userRechteAufsForm = Info.Zugriffsrecht.Kreditorenstamm
            ' Toolstripmenüs, die angezeigt werden sollen, setzen
            SetToolstrip("8,9,10,11,", "8,9,10,11,")
            ' Menüleiste anzeigen
            Me.MenuBar.Enabled = False
            ' The calculator image is index 0 of the list assigned to MenuBar.
            MenuImageList.Images.Add(My.Resources.calculator)
            Me.MenuBar.ImageList = MenuImageList
            Call setMenu(False)

            ' The third tab is removed by position, so this depends on the tab order in the
            ' designer.
            If Not Info.Rechnungswesen Then
                Me.TabControl1.TabPages.Remove(Me.TabControl1.TabPages(2))
            End If
            ' The dunning group is shown only for debtors, and only when accounting is active.
            If Info.Rechnungswesen And Me.FormArt = AufrufArt.Debitor Then
                Me.grpMahndaten.Visible = True
            Else
                Me.grpMahndaten.Visible = False
            End If

            ' Without accounting, debtors hide more fields than creditors: creditors keep Label33,
            ' lblKontoNrBezeich and inpAdKontoNr visible.
            If Not Info.Rechnungswesen Then
                If Me.FormArt = AufrufArt.Debitor Then
                    Me.inpAdTelefonNr5.Visible = False
                    Me.inpAdTelefaxNr.Visible = False
                    Me.inpAdTelefaxNr2.Visible = False
                    Me.inpAdZustext8.Visible = False
                    Me.inpAdZustext9.Visible = False
                    Me.Label31.Visible = False
                    Me.Label33.Visible = False
                    Me.lblKontoNrBezeich.Visible = False
                    Me.inpAdKontoNr.Visible = False
                    Me.cmbAdAnmerkungSymbol.Visible = False
                Else
                    Me.inpAdTelefonNr5.Visible = False
                    Me.inpAdTelefaxNr.Visible = False
                    Me.inpAdTelefaxNr2.Visible = False
                    Me.inpAdZustext8.Visible = False
                    Me.inpAdZustext9.Visible = False
                    Me.cmbAdAnmerkungSymbol.Visible = False
                    Me.Label31.Visible = False
                End If
            End If

            ' Neue Verbindung aufbauen
            DataCon.pfad = Info.HvDbPfadMand
            ' Client data and bank data come from two different database paths, each with its own
            ' connection.
            BlzCon.pfad = Info.HvDbPfadAllg
            ' Created here because BuildAdressLabel and the address control use it from the first
            ' display on.
            Adresse = New hvwAdressStamm.hvwAdressObjekt(Info)

            ' Item order is the stored code because AdEinzugCode binds to SelectedIndex: for
            ' debtors code 3 shows "neuer Einzug alle", while creditors have entries only for
            ' codes 0 and 1.
            With cmbAdEinzugCode.Items
                If FormArt = AufrufArt.Debitor Then
                    .Add("kein Einzug")
                    .Add("alter Einzug alle")
                    .Add("alter Einz.nur Wartung")
                    .Add("neuer Einzug alle")
                    .Add("neuer Einz.nur Wartung")
                    lblÜberwEinz.Text = "Einzug-Code:"
                ElseIf FormArt = AufrufArt.Kreditor Then
                    .Add("Keine Überweisung")
                    .Add("Überweisung")
                    lblÜberwEinz.Text = "Überweisung-Code:"
                End If
            End With

            ' Daten eintragen
            DataSelect()

            ' A right value of 10 makes the whole form read-only, and the address change button is
            ' enabled only when the right is 0.
            Select Case FormArt
                Case AufrufArt.Debitor
                    If Info.Zugriffsrecht.Debitorenstamm = 10 Then
                        funktionen.nurLesen(Me)
                    End If
                    hlpAufrufArt = "Debitoren"
                    Me.lblAdressenObjekt.StammKz = 4
                    Me.lblAdressenObjekt.tscmdAendern.Enabled = (Info.Zugriffsrecht.Debitorenstamm = 0)
                Case AufrufArt.Kreditor
                    If Info.Zugriffsrecht.Kreditorenstamm = 10 Then
                        funktionen.nurLesen(Me)
                    End If
                    hlpAufrufArt = "Kreditoren"
                    Me.lblAdressenObjekt.StammKz = 5
                    Me.lblAdressenObjekt.tscmdAendern.Enabled = (Info.Zugriffsrecht.Kreditorenstamm = 0)
            End Select

            lblAdressenObjekt.Info = Info
            lblAdressenObjekt.Adresse = Adresse

            ' Binds to the Data instance that DataSelect just loaded.
            DataBindingSetzen()

            ' Daten in den Formularfeldern anpassen
            DatenSatzÄndern()

            ' With no records, the address control stays disabled until tscmdNeu creates one.
            If Data.Rows.Count = 0 Then lblAdressenObjekt.Enabled = False

        Catch ex As Exception
            err.ProgrammName = "frmDebKredStamm (Aufrufart: " & FormArt & "), in Form_load"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Bindings are cleared before each Add, because a second binding on the same property would
    ''' throw when this runs again after DataSelect replaces Data.
    ''' </summary>
    Private Sub DataBindingSetzen()
        Dim C As Control

        Try

            Me.lblAdrNr.DataBindings.Clear()
            Me.lblAdrNr.DataBindings.Add("Text", Data, "AdrNr")

            Me.cmbAdEinzugCode.DataBindings.Clear()
            ' The combo's list index is the stored value, so the item lists must stay in code
            ' order.
            Me.cmbAdEinzugCode.DataBindings.Add("SelectedIndex", Data, "AdEinzugCode")
            AddHandler Me.cmbAdEinzugCode.Leave, AddressOf DatenSpeichern

            Me.cmbSoftwartIntervallHV.DataBindings.Clear()
            Me.cmbSoftwartIntervallHV.DataBindings.Add("SelectedIndex", Data, "AdSoftwartIntervallHV")
            AddHandler Me.cmbSoftwartIntervallHV.Leave, AddressOf DatenSpeichern

            Me.cmbSoftwartIntervallHB.DataBindings.Clear()
            Me.cmbSoftwartIntervallHB.DataBindings.Add("SelectedIndex", Data, "AdSoftwartIntervallHB")
            AddHandler Me.cmbSoftwartIntervallHB.Leave, AddressOf DatenSpeichern

            Me.cmbAdMahnUnterdrücken.DataBindings.Clear()
            Me.cmbAdMahnUnterdrücken.DataBindings.Add("SelectedIndex", Data, "AdMahnUnterdrücken")
            AddHandler Me.cmbAdMahnUnterdrücken.Leave, AddressOf DatenSpeichern

            Me.cmbAdAnmerkungSymbol.DataBindings.Clear()
            Me.cmbAdAnmerkungSymbol.DataBindings.Add("SelectedIndex", Data, "AdAnmerkungSymbol")
            AddHandler Me.cmbAdAnmerkungSymbol.Leave, AddressOf DatenSpeichern

            Me.cmbAdAnrKz.DataBindings.Clear()
            Me.cmbAdAnrKz.DataBindings.Add("SelectedIndex", Data, "AdAnrKz")
            AddHandler Me.cmbAdAnrKz.Leave, AddressOf DatenSpeichern

            Me.cmbAdKontoTypus.DataBindings.Clear()
            Me.cmbAdKontoTypus.DataBindings.Add("SelectedIndex", Data, "AdKontoTypus")
            AddHandler Me.cmbAdKontoTypus.Leave, AddressOf DatenSpeichern

            ' Any TextBox named "inp…" is bound to the column named by the rest of its name, so
            ' inpAdBlz binds AdBlz. A new field only needs a matching name, but a missing column
            ' throws and stops all remaining bindings.
            For Each C In grpMahndaten.Controls
                ' Only direct children of each container are scanned; a TextBox nested in another
                ' panel is not bound.
                If TypeOf C Is TextBox And C.Name.StartsWith("inp") Then
                    AddHandler C.Leave, AddressOf DatenSpeichern
                    C.DataBindings.Clear()
                    C.DataBindings.Add("Text", Data, C.Name.Substring(3))
                End If
            Next C

            ' The same rule is applied to the first tab page.
            For Each C In Me.TabPage1.Controls
                If TypeOf C Is TextBox And C.Name.StartsWith("inp") Then
                    AddHandler C.Leave, AddressOf DatenSpeichern
                    C.DataBindings.Clear()
                    C.DataBindings.Add("Text", Data, C.Name.Substring(3))
                End If
            Next C

            For Each C In Me.TabPage2.Controls
                If TypeOf C Is TextBox And C.Name.StartsWith("inp") Then
                    AddHandler C.Leave, AddressOf DatenSpeichern
                    C.DataBindings.Clear()
                    C.DataBindings.Add("Text", Data, C.Name.Substring(3))
                End If
            Next C

            ' The two maintenance groups are scanned separately, because their text boxes are not
            ' direct children of the tab pages.
            For Each C In Me.grpHBWartung.Controls
                If TypeOf C Is TextBox And C.Name.StartsWith("inp") Then
                    AddHandler C.Leave, AddressOf DatenSpeichern
                    C.DataBindings.Clear()
                    C.DataBindings.Add("Text", Data, C.Name.Substring(3))
                End If
            Next C
            For Each C In Me.grpHVWartung.Controls
                If TypeOf C Is TextBox And C.Name.StartsWith("inp") Then
                    AddHandler C.Leave, AddressOf DatenSpeichern
                    C.DataBindings.Clear()
                    C.DataBindings.Add("Text", Data, C.Name.Substring(3))
                End If
            Next C

        Catch ex As Exception
            err.ProgrammName = "frmDebKredStamm (Aufrufart: " & FormArt & "), in DataBindingSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Takes no parameters, so it is attached to Leave events through VB's relaxed delegate
    ''' conversion. EndCurrentEdit must come first; without it the value just typed stays
    ''' uncommitted in the row and update does not see it.
    ''' </summary>
    Private Sub DatenSpeichern()
        Try

            BindingContext(Data).EndCurrentEdit()
            DataCon.update()

        Catch ex As Exception
            err.ProgrammName = "frmDebKredStamm (Aufrufart: " & FormArt & "), in DatenSpeichern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' F2 opens the BIC picker.
    ''' </summary>
    Private Sub inpAdBIC_KeyDown(sender As Object, e As KeyEventArgs) Handles inpAdBIC.KeyDown
        If e.KeyCode = Keys.F2 Then
            BicAuswahlHilfe()
        End If
    End Sub

    ''' <summary>
    ''' F2 opens the bank code picker.
    ''' </summary>
    Private Sub inpAdBlz_KeyDown(sender As Object, e As KeyEventArgs) Handles inpAdBlz.KeyDown
        If e.KeyCode = Keys.F2 Then
            BankltzAuswahlHilfe()
        End If
    End Sub

    ''' <summary>
    ''' Runs on every text change, including values pushed by the binding during navigation, and
    ''' each non-empty text runs one bank query. Empty text is flagged the same way as an unknown
    ''' code.
    ''' </summary>
    Private Sub inpAdBlz_TextChanged(sender As Object, e As EventArgs) Handles inpAdBlz.TextChanged
        Try
            If inpAdBlz.Text = "" Then
                lblBankName.Text = ""
                errProvider.SetError(CType(sender, Control), "Bankleitzahl nicht gefunden")
            Else
                Me.lblBankName.Text = BankBezeichnung()
                If Me.lblBankName.Text = "" Then
                    errProvider.SetError(CType(sender, Control), "Bankleitzahl nicht gefunden")
                Else
                    errProvider.SetError(CType(sender, Control), "")
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "frmDebKredStamm (Aufrufart: " & FormArt & "), in inpAdBlz_ Textchanged"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Public Overrides Sub tscmdLoeschen_Click(sender As Object, e As EventArgs)
        Try
            ' Only Yes deletes; No and Cancel both leave the record as it is.
            If MsgBox("Wollen Sie diesen Datensatz wirklich löschen?", MsgBoxStyle.YesNoCancel, "Löschen bestätigen") _
            = MsgBoxResult.Yes Then
                ' Datensatz löschen
                Me.Data.Rows(DataPosition).Delete()
                ' The row is only marked deleted; update then removes it from the database.
                Me.BindingContext(Data).EndCurrentEdit()
                DataCon.update()
                Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Der Datensatz wurde erfolgreich gelöscht.", ToolTipIcon.Info)
                ' Moves back one record; at the first record the position is clamped to 0.
                Me.BindingContext(Data).Position -= 1
                DataPosition = Me.BindingContext(Data).Position
                ' When the last record is gone, the number combo is emptied and disabled, and
                ' DatenSatzÄndern returns early because the count is zero.
                If Data.Rows.Count = 0 Then
                    Me.SelKundennummer.Items.Clear()
                    Me.SelKundennummer.Enabled = False
                End If
                DatenSatzÄndern()
            End If

        Catch ex As Exception
            err.ProgrammName = "frmDebKredStamm (Aufrufart: " & FormArt & "), in cmdDel_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Public Overrides Sub tscmdAuswahl_Click(sender As Object, e As System.EventArgs)
        DebKredAuswahlhilfe()
    End Sub

    ''' <summary>
    ''' The picker is filtered by the current kind. A number above 0 means a record was picked: it
    ''' goes into the combo text and is looked up.
    ''' </summary>
    Private Sub DebKredAuswahlhilfe()
        Try
            frmAuswahlHilfe = New hvwAuswahlhilfen.frmDebKred(FormArt)
            frmAuswahlHilfe.init(Info, True, 0, 0)
            frmAuswahlHilfe.ShowDialog()
            If frmAuswahlHilfe.ausgewählteNr > 0 Then
                Me.SelKundennummer.Text = frmAuswahlHilfe.ausgewählteNr.ToString
                DatenSatzSuchen()
            End If
            ' The result is read before the dialog is disposed.
            frmAuswahlHilfe.Dispose()
        Catch ex As Exception
            err.ProgrammName = "frmDebKredStamm (Aufrufart: " & FormArt & "), in DebKredAuswahlhilfe"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub BankltzAuswahlHilfe()

        Try
            Dim ausgewählteNummer As Integer = 0
            Dim ausgewählterBICCode As String = String.Empty

            frmBlzAuswahl = New hvwAuswahlhilfen.frmBankleitzahlen
            frmBlzAuswahl.init(Info, False, 0, 0)
            frmBlzAuswahl.ShowDialog()
            ' Both values are read before Dispose. A number of 0 means nothing was picked, and
            ' then both fields stay as they are.
            ausgewählteNummer = frmBlzAuswahl.ausgewählteNummer
            ausgewählterBICCode = frmBlzAuswahl.ausgewählterBICCode
            frmBlzAuswahl.Dispose()
            If ausgewählteNummer > 0 Then
                ' Setting the text fires inpAdBlz_TextChanged, which refreshes the bank name
                ' label.
                Me.inpAdBlz.Text = ausgewählteNummer.ToString
                Me.inpAdBIC.Text = ausgewählterBICCode
            End If
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in BankltzAuswahlHilfe"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' An empty BIC means nothing was picked. Unlike the other pickers, this one has no Try block,
    ''' so its exceptions are not reported through err.
    ''' </summary>
    Private Sub BicAuswahlHilfe()
        Dim ausgewählterBICCode As String = String.Empty
        Dim ausgewählteBankltz As Integer

        frmBicAuswahl = New hvwAuswahlhilfen.frmBIC
        frmBicAuswahl.init(Info, False, 0, 0)
        frmBicAuswahl.ShowDialog()
        ausgewählterBICCode = frmBicAuswahl.ausgewählterBICCode
        ausgewählteBankltz = frmBicAuswahl.ausgewählteBankltz
        frmBicAuswahl.Dispose()
        If ausgewählterBICCode <> "" Then
            Me.inpAdBIC.Text = ausgewählterBICCode
            Me.inpAdBlz.Text = ausgewählteBankltz.ToString
        End If
    End Sub

    Private Sub SelKundennummer_KeyDown(sender As Object, e As KeyPressEventArgs) Handles SelKundennummer.KeyPress

        ' Chr(13) is the Enter key, which starts a search for the typed number.
        If e.KeyChar = Chr(13) Then
            DatenSatzSuchen()
        End If

    End Sub

    ''' <summary>
    ''' Leaving the combo searches again, so a number confirmed with Enter is looked up a second
    ''' time.
    ''' </summary>
    Private Sub SelKundennummer_Leave(sender As System.Object, e As System.EventArgs) Handles SelKundennummer.Leave
        DatenSatzSuchen()

    End Sub

    ''' <summary>
    ''' Finds the row for the number in SelKundennummer and moves there. Find returns an index in
    ''' the AdNr-sorted view, which matches the table index only because DataSelect loads rows in
    ''' AdNr order. With numbers 100, 105 and 230, the text "105" gives index 1.
    ''' </summary>
    Private Sub DatenSatzSuchen()
        Dim StammKunde As Int32
        Try
            Dim bdView As DataView = New DataView(Data)
            bdView.Sort = "AdNr"

            ' The text is converted to the column type for the comparison; -1 means no match.
            StammKunde = bdView.Find(Me.SelKundennummer.Text)
            If StammKunde >= 0 Then
                Me.BindingContext(Data).Position = StammKunde
                DataPosition = StammKunde
                DatenSatzÄndern()
            Else
                Info.NotifyService.ShowBalloonTip(5000, "Kein Datensatz gefunden", "Es wurde kein Datensatz mit dieser Kundennummer gefunden. Es wird nun der vorherige Datensatz angezeigt.", ToolTipIcon.Info)
                ' The position is not changed, so the previous record stays on screen and only its
                ' number is restored.
                Me.SelKundennummer.Text = altNr
            End If
            bdView = Nothing

        Catch ex As Exception
            err.ProgrammName = "frmDebKredStamm (Aufrufart: " & FormArt & "), in DatenSatzSuchen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Picking from the list fills the text with an AdNr from DataSelect, which the search then
    ''' finds.
    ''' </summary>
    Private Sub SelKundennummer_SelectedIndexChanged(sender As Object, e As System.EventArgs) Handles SelKundennummer.SelectedIndexChanged
        DatenSatzSuchen()
    End Sub

    Public Overrides Sub tscmdSpeichern_Click(sender As Object, e As EventArgs)
        Call DatenSpeichern()
    End Sub

    ''' <summary>
    ''' The dialog gets Data to check the number. It can end in three ways: the number already
    ''' exists, the user cancels, or a number is accepted. The last case also needs an address that
    ''' is either new or already existing.
    ''' </summary>
    Public Overrides Sub tscmdNeu_Click(sender As Object, e As EventArgs)
        Dim NeuAnlageFrm As hvwNeuAnlagen.frmBaseNeuAnlage
        Try
            If FormArt = AufrufArt.Debitor Then
                NeuAnlageFrm = New hvwNeuAnlagen.frmDebitorNeu
                NeuAnlageFrm.NeuanlageMsgBox = "Kundennummer "
            ElseIf FormArt = AufrufArt.Kreditor Then
                NeuAnlageFrm = New hvwNeuAnlagen.frmKreditorNeu
                NeuAnlageFrm.NeuanlageMsgBox = "Kundennummer "
            Else
                Exit Sub
            End If

            ' Passed so the dialog can check the entered number against the loaded records.
            NeuAnlageFrm.dtStammData = Data
            NeuAnlageFrm.ShowDialog()

            Dim NeueNummer As Decimal = NeuAnlageFrm.NeueKundenNr
            Dim blnNeuerKunde As Boolean = NeuAnlageFrm.bNeueAdrAnlegen

            If NeuAnlageFrm.bAbbruchDurchExistsAlready Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Es existiert bereits ein Datensatz mit dieser Kundennummer. Der Datensatz wird nun angezeigt.", ToolTipIcon.Info)
                ' The dialog resets NeueKundenNr to -1 here, so the number is read from its entry field.
                Decimal.TryParse(NeuAnlageFrm.Controls.Find("inpObjNr", True)(0).Text, NeueNummer)
                ' The Decimal is converted to text for the search.
                Me.SelKundennummer.Text = NeueNummer
                DatenSatzSuchen()
                Exit Sub
            End If

            If NeuAnlageFrm.bAbbruchDurchBenutzer Then
                Info.NotifyService.ShowBalloonTip(5000, "Abgebrochen", "Vorgang vom Benutzer abgebrochen.", ToolTipIcon.Info)
                Exit Sub
            End If

            Dim AdrRow As DataRow                   ' Neue Adresse Datenzeile

            ' The dialog's choice decides between creating a new address and linking an existing
            ' one.
            If blnNeuerKunde Then
                AdrRow = hvwNeuAnlagen.mdlNeueAdresse.NeueAdresseAnlegen(Info, Nothing, Me.lblAdressenObjekt.StammKz, True, False, -1)
            Else
                AdrRow = hvwNeuAnlagen.mdlNeueAdresse.VorhandeneAdresseZuweisen(Info, Nothing, False)
            End If

            ' Without an address row, or with a number of 0 or less, no customer record is added.
            If IsNothing(AdrRow) Then Exit Sub
            If AdrRow("ADRNummer") <= 0 Then Exit Sub

            Dim KundeRow As DataRow = hvwNeuAnlagen.mdlInitNeu.InitKunde(Data, NeueNummer, FormArt, AdrRow)
            Data.Rows.Add(KundeRow)

            ' The new row is saved first. DataSelect then replaces Data, so the bindings must be
            ' rebuilt before the search positions on the new number.
            DatenSpeichern()
            DataSelect()
            DataBindingSetzen()
            Me.SelKundennummer.Text = NeueNummer

            DatenSatzSuchen()
            Me.lblAdressenObjekt.AdressNummer = AdrRow("ADRNummer")
            Me.lblAdressenObjekt.Enabled = True
            Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Der Kunde wurde erfolgreich angelegt.", ToolTipIcon.Info)

        Catch ex As Exception
            err.ProgrammName = "frmDebKredStamm (Aufrufart: " & FormArt & "), in cmdNeu_Click"
            err.VbStandardFehler(ex)
        Finally
            NeuAnlageFrm.Dispose()
            NeuAnlageFrm = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' The address control changed the linked address: its number is written into the current row,
    ''' the name label is refreshed and the change is saved at once.
    ''' </summary>
    Private Sub lblAdressenObjekt_UpdateStammDaten(sender As System.Object, e As System.EventArgs) Handles lblAdressenObjekt.UpdateStammDaten
        Me.Data.Rows(Me.DataPosition)("AdrNr") = Me.lblAdressenObjekt.AdressNummer
        Me.lblAdName.Text = Me.lblAdressenObjekt.AdressName
        DatenSpeichern()
    End Sub

    Private Sub SelKundennummer_KeyDown(sender As Object, e As KeyEventArgs) Handles SelKundennummer.KeyDown

        ' F2 opens the record picker; Enter is handled separately by the KeyPress handler above.
        If e.KeyCode = Keys.F2 Then
            DebKredAuswahlhilfe()
        End If
    End Sub

End Class
