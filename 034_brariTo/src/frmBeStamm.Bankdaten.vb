' Handles the bank-connection and period-selection parts of the form. Each text box in GroupBox3
' is bound to a column of BnBankverbData. A bank code or BIC typed by the user is looked up in the
' cached Banken array through PruefeBanken, which fills all three bank controls on a match, before
' BankverbSpeichern saves the result. DisableComboItems keeps the payment-type symbol in BnData in
' line with the direct-debit flag. Period mode is driven by the shared flags InPeriodenAuswahl,
' InPeriodenAuswDatum and VerglMonStatus: tscmdPeriode_Click adds a toolbar text box, its Leave
' handler sets the flags, and PeriodenAuswahl then either resets to the current state or searches
' the record for the chosen month.
Imports JetOleDb
Imports quariRa.funktionen
Imports hvwAllgError.err
Imports System.Globalization
Imports Calendar = System.Globalization.Calendar
Imports combit.ListLabel24
Imports hvwDBCon
Imports hvwAuswahlhilfen
Imports hvwAdressStamm
Imports renvaZo.frmTerminverwaltung
Imports hvwZwInfo

Partial Public Class frmBeStamm
    Inherits quariRa.hvwStandardForm
    Implements IMessageFilter

    ' *********************************** Alle Deklarationen, die zur Klasse gehören *****************************************

#Region "Deklarationen"

#End Region

    ''' <summary>
    ''' Works in two stages. First the payment-type symbol of the current BnData row is forced to
    ''' match row 0 of BnBankverbData: an EzEinzugKz of 1 sets the symbol to 4, and any other case
    ''' turns a symbol of 4 into 1. Each change is written at once through BnCon.update. Then the
    ''' disabled list is rebuilt. With selectedDisabledIndex = 4, every item except index 4 is
    ''' disabled; with any other value only item 4 is disabled. Example: six items and argument 4
    ''' give booldisItems True,True,True,True,False,True.
    ''' </summary>
    Private Sub DisableComboItems(selectedDisabledIndex As Integer)
        Try
            ' für ComboBox: "Zahlungsart" disabled, wenn Bankverbindung vorhanden ist
            If BnBankverbData.Rows.Count > 0 Then
                ' wenn Einzugsauftrag dann Zahlungsart = "Bankeinzug(4)" setzen
                If Not BnBankverbData.Rows(0).IsNull("EzEinzugKz") AndAlso BnBankverbData.Rows(0).Item("EzEinzugKz") = 1 Then
                    If BnData.Rows(DataPositionBn).Item("BnVorschreibArtSymbol") <> 4 Then
                        BnData.Rows(DataPositionBn).Item("BnVorschreibArtSymbol") = 4
                        BnCon.update()
                    End If
                Else
                    If BnData.Rows(DataPositionBn).Item("BnVorschreibArtSymbol") = 4 Then
                        BnData.Rows(DataPositionBn).Item("BnVorschreibArtSymbol") = 1
                        BnCon.update()
                    End If
                End If
            Else
                If BnData.Rows(DataPositionBn).Item("BnVorschreibArtSymbol") = 4 Then
                    BnData.Rows(DataPositionBn).Item("BnVorschreibArtSymbol") = 1
                    BnCon.update()
                End If
            End If
            ' Both lists are cleared first so repeated calls do not pile up entries; booldisItems
            ' gets exactly one flag per combo item, in item order.
            disItems.Clear()
            booldisItems.Clear()
            Dim X As Integer
            For X = 0 To cmbBnVorschreibArtSymbol.Items.Count - 1
                If selectedDisabledIndex = 4 Then
                    If X <> 4 Then
                        disItems.Add(cmbBnVorschreibArtSymbol.Items(X).ToString)
                        booldisItems.Add(True)
                    Else
                        booldisItems.Add(False)
                    End If
                Else
                    If X = 4 Then
                        disItems.Add(cmbBnVorschreibArtSymbol.Items(X).ToString)
                        booldisItems.Add(True)
                    Else
                        booldisItems.Add(False)
                    End If
                End If
            Next
            cmbBnVorschreibArtSymbol.DisabledItems = disItems
        Catch ex As Exception
            ' Extra detail about a null BnData and the connection state is collected only when
            ' IstHrRalnetoPc returns true. ProgrammName is set before VbStandardFehler, as in
            ' every handler here.
            isHrRalnetoPc = IstHrRalnetoPc(ex)
            If isHrRalnetoPc Then
                nullrefDataTables = New List(Of String)
                If BnData Is Nothing Then nullrefDataTables.Add("BnData; CON-Status: " & If(IsNothing(BnCon), " NOTHING", BnCon.OLEconnection.State.ToString()))
            End If
            ProgrammName = "frmBeStamm, in DisableComboItems"
            VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Each TextBox directly inside GroupBox3 is bound to the column named by its control name
    ''' minus the first three characters, so inpEzBIC binds to "EzBIC". Each box also gets
    ''' BankverbSpeichern on Leave.
    ''' </summary>
    Private Sub DataBindingSetzenBankVerbindung()
        Try
            ' dynamisches Setzen von Controls
            For Each co As Control In GroupBox3.Controls
                If TypeOf co Is TextBox Then
                    ' Clearing first avoids adding a second binding to the same Text property when
                    ' the method runs again.
                    co.DataBindings.Clear()
                    co.DataBindings.Add("Text", BnBankverbData, co.Name.Substring(3))
                    AddHandler co.Leave, AddressOf BankverbSpeichern
                End If
            Next
            ' The currency manager is moved to the first bank row, which is also the only row the
            ' checks below read.
            BindingContext(BnBankverbData).Position = 0

            ' EinzugKz
            If Not BnBankverbData.Rows(0).IsNull("EzEinzugKz") Then
                ' A null flag is treated as 0. The three visibility lines that follow read
                ' tsmnuEinzugJa.Checked only after this call, so they reflect whatever state
                ' EinzugKzSetzen leaves on that item.
                EinzugKzSetzen(BnBankverbData.Rows(0).Item("EzEinzugKz"))
            Else
                EinzugKzSetzen(0)
            End If
            ' Einzugsdatum
            lblEzErwuenschtAmText.Visible = tsmnuEinzugJa.Checked
            lblEzErwuenschtAmText2.Visible = tsmnuEinzugJa.Checked
            inpEzErwuenschtAm.Visible = tsmnuEinzugJa.Checked
        Catch ex As Exception
            ProgrammName = "frmSubBnStamm, in DatabindingSetzenBankVerbindung"
            VbStandardFehler(ex)
        End Try
    End Sub

#Region "Bankname Komponenten und Events"

    ''' <summary>
    ''' Builds a BankDaten probe from the trimmed, upper-cased BIC, the bank code and the bank name
    ''' label, then searches Banken in up to three rounds. The first round uses cd.Find. If that
    ''' fails, a field-specific predicate is chosen by zuPruefendesFeld. If that also fails, the
    ''' bank data is reloaded and the …Gefunden predicates are tried. Returns True only after
    ''' SetzeBankFelder has copied the match into the controls. Returns False for no match, for an
    ''' unknown field name, or on an exception.
    ''' </summary>
    Private Function PruefeBanken(zuPruefendesFeld As String) As Boolean
        Try
            Dim cd As BankDaten = New BankDaten
            cd.BICCode = Trim(inpEzBIC.Text)
            If cd.BICCode IsNot Nothing AndAlso Trim(cd.BICCode).Length > 0 Then
                cd.BICCode = cd.BICCode.ToUpper()
            End If
            ' The value -1 marks "no bank code". Text such as "0", "abc" or a negative number
            ' keeps -1, and the empty-input check below depends on it.
            cd.BankLeitz = -1
            If IsNumeric(inpEzBankltz.Text) Then
                If CType(inpEzBankltz.Text, Int32) > 0 Then
                    cd.BankLeitz = Convert.ToInt32(inpEzBankltz.Text)
                End If
            End If
            cd.BankKurzBez = Trim(lblBankName.Text)
            ' Banken is loaded lazily on first use; if it is still missing or empty afterwards, no
            ' lookup is possible.
            If Banken Is Nothing Then
                BaSelect(0)
            End If

            If Banken Is Nothing OrElse Banken.Length = 0 Then
                PruefeBanken = False
                Exit Function
            End If

            Dim index As Integer = Array.FindIndex(Banken, AddressOf cd.Find)
            If index < 0 Then
                ' Callers pass the Name of the control that lost focus, so the cases compare
                ' against control names rather than fixed strings.
                Select Case zuPruefendesFeld
                    Case inpEzBIC.Name
                        index = Array.FindIndex(Banken, AddressOf cd.FindBICCODE)
                    Case inpEzBankltz.Name
                        index = Array.FindIndex(Banken, AddressOf cd.FindBankLeitz)
                    Case Else
                        PruefeBanken = False
                        Exit Function
                End Select
                If index < 0 Then
                    AllgBankDatenNeuLaden()
                    If zuPruefendesFeld = inpEzBIC.Name Then index = Array.FindIndex(Banken, AddressOf cd.BICCodeGefunden)
                    If zuPruefendesFeld = inpEzBankltz.Name Then index = Array.FindIndex(Banken, AddressOf cd.BankLeitzGefunden)
                End If
            End If
            ' A found index is still rejected when both the BIC and the bank code are empty, so
            ' blank input never fills the bank fields.
            If index < 0 OrElse (cd.BICCode = "" AndAlso cd.BankLeitz = -1) Then
                PruefeBanken = False
                Exit Function
            Else
                SetzeBankFelder(index)
                PruefeBanken = True
                Exit Function
            End If
        Catch ex As Exception
            ProgrammName = "frmBeStamm, in PruefeBanken"
            VbStandardFehler(ex)
            PruefeBanken = False
            Exit Function
        End Try
    End Function

    ''' <summary>
    ''' The index is used without a bounds check, so it must come from FindIndex on the current
    ''' Banken array, as PruefeBanken does.
    ''' </summary>
    Private Sub SetzeBankFelder(bankDatenIndex As Integer)
        inpEzBankltz.Text = Banken(bankDatenIndex).BankLeitz.ToString()
        inpEzBIC.Text = Banken(bankDatenIndex).BICCode
        lblBankName.Text = Banken(bankDatenIndex).BankKurzBez
    End Sub

    Private Sub cmbBnVorschreibArtSymbol_KeyPress(sender As Object, e As KeyPressEventArgs) Handles cmbBnVorschreibArtSymbol.KeyPress
        ' Every typed character is swallowed, so the payment type cannot be changed by typing in
        ' the combo.
        e.Handled = True
    End Sub

    ''' <summary>
    ''' F2 in either field opens the bank-code dialog as a modal window. A positive selection is
    ''' written into the bank code field and checked as a bank code, even when F2 was pressed in the
    ''' BIC field.
    ''' </summary>
    Private Sub BankAuswahlHilfeInputfelder_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles inpEzBIC.KeyDown, inpEzBankltz.KeyDown
        If e.KeyCode = Windows.Forms.Keys.F2 Then
            Try
                frmAuswahlHilfeBankltz = New frmBankleitzahlen
                frmAuswahlHilfeBankltz.init(Info, False, 0, 0)
                frmAuswahlHilfeBankltz.ShowDialog()
                If frmAuswahlHilfeBankltz.ausgewählteNummer > 0 Then
                    inpEzBankltz.Text = frmAuswahlHilfeBankltz.ausgewählteNummer
                    PruefeBanken(inpEzBankltz.Name)
                End If
                frmAuswahlHilfeBankltz.Dispose()
            Catch ex As Exception
                ProgrammName = "frmBeStamm, in BankAuswahlHilfeInputfelder_KeyDown"
                VbStandardFehler(ex)
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Empty or "0" clears all three bank controls and saves at once, whether or not FormGeladen is
    ''' set. Any other input is looked up, and the controls are cleared if the lookup fails. The
    ''' save then runs only once FormGeladen is true.
    ''' </summary>
    Private Sub inpEzBankltz_Leave(sender As Object, e As EventArgs) Handles inpEzBankltz.Leave
        Try
            If inpEzBankltz.Text = "0" Or inpEzBankltz.Text = String.Empty Then
                inpEzBankltz.Text = "0"
                inpEzBIC.Text = ""
                lblBankName.Text = ""
                BankverbSpeichern()
                Return
            End If
            ' sender is the text box itself, so its name selects the bank-code branch in
            ' PruefeBanken.
            If PruefeBanken(sender.name) = False Then
                inpEzBankltz.Text = "0"
                inpEzBIC.Text = ""
                lblBankName.Text = ""
            End If
            If FormGeladen Then
                BankverbSpeichern()
            End If
        Catch ex As Exception
            ProgrammName = "frmBeStamm, in inpEzBankltz_Leave"
            VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the bank-code handler, but validates through the BIC branch; a BIC of "0" counts as
    ''' empty.
    ''' </summary>
    Private Sub inpEzBIC_Leave(sender As Object, e As EventArgs) Handles inpEzBIC.Leave
        Try
            If inpEzBIC.Text = "0" Or inpEzBIC.Text = String.Empty Then
                inpEzBankltz.Text = "0"
                inpEzBIC.Text = ""
                lblBankName.Text = ""
                BankverbSpeichern()
                Return
            End If
            If PruefeBanken(sender.name) = False Then
                inpEzBankltz.Text = "0"
                inpEzBIC.Text = ""
                lblBankName.Text = ""
            End If
            If FormGeladen Then
                BankverbSpeichern()
            End If
        Catch ex As Exception
            ProgrammName = "frmBeStamm, in inpEzBIC_Leave"
            VbStandardFehler(ex)
        End Try
    End Sub
#End Region

#Region "3. Periodenauswahl und toolbar Funktionen"

    ''' <summary>
    ''' Runs one of two branches, chosen by InPeriodenAuswahl. False means a reset: hide the period
    ''' label, take VerglMonStatus from ObjHvStatusDatum of the first OoData row, save the record,
    ''' reload the data of the visible tab, show the search panel and make the record active again.
    ''' True means the chosen date is checked against the unit and then the tenant. On a failure a
    ''' message is shown, the flag is cleared and the method calls itself once; that call takes the
    ''' reset branch and ends there.
    ''' </summary>
    Private Sub PeriodenAuswahl()
        Try
            ' Wenn die InPeriodenAuswahl Variable nicht true, dann jetzt auf Periodenauswahl setzen
            If InPeriodenAuswahl <> True Then
                If Not IsNothing(ToolBar.Items.Item("mnuPeriodenauswahl")) Then
                    ToolBar.Items.Item("mnuPeriodenauswahl").Visible = False
                End If
                VerglMonStatus = OoData.Rows(0).Item("ObjHvStatusDatum")
                '' Objektwechsel speichern, damit auch Datenänderungen oder Neuanlagen ohne Speichern(Lostfocus) gespeichert werden
                DatensatzÄndern(True, True)
                '' Daten der Tabs neu binden/neu laden etc.
                Select Case TabControl.SelectedIndex
                    ' Tabs 0, 4, 7 and 8 reload nothing here. Tab 6 sets ComBoNurEinmalSetzen
                    ' before BnBankverbSelect, per the existing note.
                    Case 0
                    Case 2
                        WertsicherungGridSelect()
                    Case 1
                        VoGridSelect()
                    Case 3
                        SchlüsselGridSelect()
                    Case 4
                    Case 5
                        VersAdressSelect()
                    Case 6
                        ComBoNurEinmalSetzen = True 'um eventdurchfall von tabcontrol_selected zu vermeiden
                        BnBankverbSelect()
                    Case 7
                    Case 8

                    Case 9
                        LadeTabRatenvereinbarung()
                        LadeRatenzText()
                End Select

                '' Label betr. Periode und Bestandsnehmer setzen
                '' gewähltes Datum
                InPeriodenAuswDatum = "30.12.1899"
                tscmdPeriode.ToolTipText = "Periodenauswahl"
                '' Suchpanel setzen
                InaktivSetzenPeriode(True)

                '' Aktiv setzen, damit aktuelle BE angezeigt wird, inaktive nur über suchen zugänglich
                If InaktiveBE = True Then
                    InaktivSetzen(False)
                End If

            Else
                '' Datum eins vorgegeben, darauf Satz mit kleinerem Datum suchen
                If CheckIfValidBe(InPeriodenAuswDatum) = False Then
                    MsgBox("Mit dem ausgewählten Datum " & InPeriodenAuswDatum.ToString("MM.yyyy") &
                           " konnte keine Bestandseinheit in dem Objekt " & vbCrLf &
                           Convert.ToInt32(SelObjNr.Text).ToString("D5") & " gefunden werden", vbExclamation,
                           "Periodenauswahl")
                    InPeriodenAuswahl = False
                    PeriodenAuswahl()
                    Exit Sub
                End If
                If CheckIfValidBn(InPeriodenAuswDatum) = False Then
                    MsgBox("Mit dem ausgewählten Datum " & InPeriodenAuswDatum.ToString("MM.yyyy") &
                           " konnte kein Bestandnehmer für Obj/Be " & vbCrLf &
                           Convert.ToInt32(SelObjNr.Text).ToString("D5") & "/" &
                           Convert.ToInt32(SelBeNr.Text).ToString("D4") & " gefunden werden", vbExclamation,
                           "Periodenauswahl")
                    InPeriodenAuswahl = False
                    PeriodenAuswahl()
                    Exit Sub
                End If
                ' From here on VerglMonStatus holds the chosen month, and the label text and
                ' DatensatzSuchenPeriode below are based on it.
                VerglMonStatus = InPeriodenAuswDatum
                '' Menupunkt Periodenauswahl(Label) anpassen
                If Not IsNothing(ToolBar.Items.Item("mnuPeriodenauswahl")) Then
                    ' The label shows the range from the first of the chosen month to the day
                    ' returned by dhLastDayinMonth for it.
                    ToolBar.Items.Item("mnuPeriodenauswahl").Text = "Periodenauswahl von 01." & Format(VerglMonStatus, "MM.yyyy") & " - " & Format(funktionen.dhLastDayinMonth(VerglMonStatus), "dd.MM.yyyy")
                    ToolBar.Items.Item("mnuPeriodenauswahl").Visible = True
                Else
                    ' The red label is created only the first time; later runs find it by the name
                    ' "mnuPeriodenauswahl" and only update and show it.
                    Dim oLabelMnu As New ToolStripLabel
                    oLabelMnu.Name = "mnuPeriodenauswahl"
                    oLabelMnu.Text = "Periodenauswahl von 01." & Format(VerglMonStatus, "MM.yyyy") & " - " & Format(funktionen.dhLastDayinMonth(VerglMonStatus), "dd.MM.yyyy")
                    oLabelMnu.ForeColor = Color.Red
                    ToolBar.Items.Add(oLabelMnu)
                End If
                '' Periode setzen
                InPeriodenAuswahl = True
                '' Monat der Periode entsprechend Status BE suchen
                DatensatzSuchenPeriode()
                '' Suchpanel verstecken
                InaktivSetzenPeriode(False)
            End If
        Catch ex As Exception
            ProgrammName = "frmBeStamm, in PeriodenAuswahl"
            VbStandardFehler(ex)
        End Try
    End Sub

    'Beim Start oder Ende den Tool-Button auswechseln und das Periodeninputteil anzeigen
    Public Overrides Sub tscmdPeriode_Click(sender As Object, e As EventArgs)
        Try
            ' The tooltip text decides which way the button toggles, so the two strings set below
            ' must stay in sync with this check.
            If tscmdPeriode.ToolTipText = "Periodenauswahl beenden" Then
                'Objekte entfernen
                With DirectCast(ToolBar.Items.Item("tstxtPeriodenAusw"), ToolStripTextBox)
                    ' The handlers are detached from the toolbar text box before it is removed
                    ' from the toolbar.
                    RemoveHandler .Leave, AddressOf tstxtPeriodenAusw_Leave
                    RemoveHandler .KeyDown, AddressOf tstxtPeriodenAusw__KeyDown
                    RemoveHandler .KeyPress, AddressOf tstxtPeriodenAusw__Press
                End With
                ' The flag is cleared before PeriodenAuswahl runs, so that call takes the reset
                ' branch. The New button is re-enabled only when the access right BeBnStamm is 0.
                InPeriodenAuswahl = False
                InPeriodenAuswDatum = "30.12.1899"
                tscmdPeriode.ToolTipText = "Periodenauswahl"
                tscmdNeu.Enabled = (Info.Zugriffsrecht.BeBnStamm = 0)
                tscmdPeriode.Image = imgToolstrip.Images(8)
                ToolBar.Items.Remove(ToolBar.Items.Item("tstxtPeriodenAusw"))
                PeriodenAuswahl()

                lblAdressenObjekt.tscmdAendern.Enabled = (Info.Zugriffsrecht.BeBnStamm = 0)
                lblVersAdressenObjekt.tscmdAendern.Enabled = (Info.Zugriffsrecht.BeBnStamm = 0)
            Else
                Try
                    ' If the period box already exists it is only re-enabled. The empty Catch
                    ' ignores any failure while looking it up.
                    If Not ToolBar.Items.Item("tstxtPeriodenAusw") Is Nothing Then
                        ToolBar.Items.Item("tstxtPeriodenAusw").Enabled = True
                        Exit Sub
                    End If
                Catch
                    'Kein Handling
                End Try

                Dim tstxtPeriodenAusw As New ToolStripTextBox("tstxtPeriodenAusw")

                ' Pre-fills the box as month.year of VerglMonStatus; Format pads the month, so 3
                ' becomes "03".
                tstxtPeriodenAusw.Text = Format(Month(VerglMonStatus), "00") & "." & Year(VerglMonStatus)
                tstxtPeriodenAusw.Name = "tstxtPeriodenAusw"
                ' The box is inserted directly after tscmdPeriode. The Leave handler finds it only
                ' by that position (index of tscmdPeriode + 1), so nothing may be placed between
                ' the two.
                ToolBar.Items.Insert(ToolBar.Items.IndexOf(tscmdPeriode) + 1, tstxtPeriodenAusw)
                ToolBar.Items.Item(ToolBar.Items.IndexOf(tscmdPeriode) + 1).ForeColor = Color.Black
                ToolBar.Items.Item(ToolBar.Items.IndexOf(tscmdPeriode) + 1).Font = New Font("Arial", 12, FontStyle.Bold)

                lblAdressenObjekt.tscmdAendern.Enabled = False
                lblVersAdressenObjekt.tscmdAendern.Enabled = False
                tscmdPeriode.Image = imgToolstrip.Images(9)
                tscmdPeriode.ToolTipText = "Periodenauswahl beenden"
                tstxtPeriodenAusw.Focus()
                'Objekt hinzufügen
                AddHandler tstxtPeriodenAusw.Leave, AddressOf tstxtPeriodenAusw_Leave
                AddHandler tstxtPeriodenAusw.KeyDown, AddressOf tstxtPeriodenAusw__KeyDown
                AddHandler tstxtPeriodenAusw.KeyPress, AddressOf tstxtPeriodenAusw__Press
            End If
        Catch ex As Exception
            ProgrammName = "frmBeStamm, in tscmdPeriode_Click"
            VbStandardFehler(ex)
        End Try
    End Sub

    'Veraendertes Datum pruefen und Form neu starten
    Private Sub tstxtPeriodenAusw_Leave(sender As Object, e As EventArgs)
        Try
            ' The texts "PeriodeEnde" and "Abbruch" in the box end the handler before any date
            ' check.
            If ToolBar.Items.Item(ToolBar.Items.IndexOf(tscmdPeriode) + 1).Text = "PeriodeEnde" Then Exit Sub 'Key PeriodeEnde
            If ToolBar.Items.Item(ToolBar.Items.IndexOf(tscmdPeriode) + 1).Text = "Abbruch" Then Exit Sub 'Key Abbruch 

            Dim parseFehler As Boolean = False
            'Periodentext umwandeln , kann vorkommen, weil nach den Slash in manchen PCs Defaultmäßig ein "-" eingesetzt wird
            ToolBar.Items.Item(ToolBar.Items.IndexOf(tscmdPeriode) + 1).Text = Replace(ToolBar.Items.Item(ToolBar.Items.IndexOf(tscmdPeriode) + 1).Text, "-", ".", , , CompareMethod.Text)


            If Not IsDate("01." + ToolBar.Items.Item(ToolBar.Items.IndexOf(tscmdPeriode) + 1).Text) Then
                parseFehler = True
            Else
                ' Re-entering the month shown in lblObjMonStat, or the period already chosen, only
                ' tidies the text to MM.yyyy and exits without a new search.
                If CDate("01." + ToolBar.Items.Item(ToolBar.Items.IndexOf(tscmdPeriode) + 1).Text) = CDate("01." & lblObjMonStat.Text) Then
                    ToolBar.Items.Item(ToolBar.Items.IndexOf(tscmdPeriode) + 1).Text = Format(CDate("01." + ToolBar.Items.Item(ToolBar.Items.IndexOf(tscmdPeriode) + 1).Text), "MM.yyyy")
                    Exit Sub
                ElseIf CDate("01." + ToolBar.Items.Item(ToolBar.Items.IndexOf(tscmdPeriode) + 1).Text) = InPeriodenAuswDatum Then
                    ToolBar.Items.Item(ToolBar.Items.IndexOf(tscmdPeriode) + 1).Text = Format(CDate("01." + ToolBar.Items.Item(ToolBar.Items.IndexOf(tscmdPeriode) + 1).Text), "MM.yyyy")
                    Exit Sub
                End If
            End If
            Try
                If parseFehler = False Then
                    ToolBar.Items.Item(ToolBar.Items.IndexOf(tscmdPeriode) + 1).Text = Format(CDate("01." + ToolBar.Items.Item(ToolBar.Items.IndexOf(tscmdPeriode) + 1).Text), "MM.yyyy")
                End If
            Catch ex As Exception
                parseFehler = True
            End Try
            If parseFehler = False Then
                ' Dates before the reset limit literal are treated as invalid, just like text that
                ' does not parse.
                If CDate("01." & sender.text) < "31.12.1899" Then parseFehler = True
            End If
            ' On any invalid input a balloon is shown for 5000 ms and the box goes back to the
            ' VerglMonStatus month.
            If parseFehler Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Ungültiges Datumsformat" & sender.text, ToolTipIcon.Info)
                sender.Text = Format(Month(VerglMonStatus), "00") & "." & Year(VerglMonStatus)
                Exit Sub
            End If

            'Felder en-/disablen
            tscmdPeriode.Image = imgToolstrip.Images(9)
            tscmdPeriode.ToolTipText = "Periodenauswahl beenden"
            tscmdNeu.Enabled = False


            ' The flag is set before PeriodenAuswahl is called, so that call takes the search
            ' branch with the parsed InPeriodenAuswDatum.
            InPeriodenAuswahl = True
            If Not DateTime.TryParse(sender.text, InPeriodenAuswDatum) Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Ungültiges Datumsformat" & sender.text, ToolTipIcon.Info)
                sender.text = Format(Month(VerglMonStatus), "00") & "." & Year(VerglMonStatus)
                Exit Sub
            End If
            ToolBar.Items.Item(ToolBar.Items.IndexOf(tscmdPeriode) + 1).Font = New Font("Arial", 12, FontStyle.Bold)
            PeriodenAuswahl()

        Catch ex As Exception
            ProgrammName = "frmBeStamm, in tstxtPeriodenAusw_Leave"
            VbStandardFehler(ex)
        End Try
    End Sub
    'Test KeyPress
    Private Sub tstxtPeriodenAusw__Press(sender As Object, e As KeyPressEventArgs)
        ' Only digits, ".", "/", "-" and Backspace get through; every other key is swallowed.
        e.Handled = Not (Char.IsDigit(e.KeyChar) Or e.KeyChar = "." Or e.KeyChar = "/" Or e.KeyChar = "-" Or e.KeyChar = Chr(Keys.Back))
    End Sub

#End Region

End Class
