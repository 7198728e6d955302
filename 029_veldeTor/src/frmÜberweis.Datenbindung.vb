' Binds the rows of the transfer table UeData to the form's controls, moves between those rows,
' fills account and object labels from lookup views, and computes the discounted transfer amount
' and the VAT share. DataBindingSetzen ties each text box to the column named by its control name
' minus the three-letter prefix and hooks Position_Changed. DataBindingEntfernen undoes both
' steps. The four navigation handlers run the mandatory-field check, keep DataPositionUe and the
' binding manager's Position equal, and then call DatensatzÄndern, which refreshes the dependent
' labels through FillSachkonto and SetObjAnschrift. Many members read the row at DataPositionUe,
' so that field must always point to the row the bindings currently show.
Option Explicit On

Imports combit.Reporting

Imports quariRa.AllgemeineFunktionen
Imports hvwDBCon.DBA_Connection
Imports SystemProps = GlobaleProperties.SystemProps
Imports System.Data.SqlClient
Imports hvwAuswahlhilfen
Imports hvwAllgError
Imports hvwAdressStamm
Imports hvwZwInfo


Partial Public Class frmÜberweis
    Inherits quariRa.hvwStandardForm


    ''' <summary>
    ''' Fills the account fields for KontoNr and then the fields of the VAT account stored in that
    ''' account's KontoUstKtoNr. The index that SachKtoView.Find returns is used directly as a row
    ''' index into KkData, so the view's row order must match KkData's row order. An unknown account
    ''' number leaves every field unchanged.
    ''' </summary>
    Private Sub FillSachkonto(KontoNr As String, Optional bKalkMwst As Boolean = False)
        'Füllt Sachkonto
        Try
            Dim i As Integer = SachKtoView.Find(New Object() {KontoNr})
            If i < 0 Then Exit Sub

            inpUeKtonr.Text = KkData.Rows(i).Item("KontoNr")
            If Not IsDBNull(KkData.Rows(i).Item("KontoBezeichnung")) Then
                lblKtoNrBezeich.Text = KkData.Rows(i).Item("KontoBezeichnung")
            Else
                lblKtoNrBezeich.Text = ""
            End If


            ' The percentage from the account row is shown first; when bKalkMwst is set, the
            ' branch further down may overwrite it.
            inpUeUstProz.Text = KkData.Rows(i).Item("KontoUstProz")
            tmpSachKtoNr = inpUeKtonr.Text
            ' A DBNull VAT account clears the three VAT fields but keeps their visibility. An
            ' empty string also clears them and then hides them through UstFelderSichtbar(False).
            If Not IsDBNull(KkData.Rows(i).Item("KontoUstKtoNr")) Then
                If KkData.Rows(i).Item("KontoUstKtoNr") = "" Then
                    lblUeUstKonr.Text = ""
                    inpUeUstProz.Text = ""
                    lblUeUstKonrBez.Text = ""
                    UstFelderSichtbar(False)
                    Exit Sub
                Else
                    Dim ustKtoNr As String = KkData.Rows(i).Item("KontoUstKtoNr")
                    tmpUstSachKtoNr = ustKtoNr
                    ' From here on i indexes the VAT account's row, not the row of the account
                    ' passed in.
                    i = SachKtoView.Find(New Object() {ustKtoNr})
                    ' An unknown VAT account is marked in both labels, and the fields stay visible
                    ' or hidden as they were.
                    If i < 0 Then
                        lblUeUstKonr.Text = "*** nicht existent ***"
                        inpUeUstProz.Text = ""
                        lblUeUstKonrBez.Text = "*** nicht existent ***"
                        Exit Sub
                    End If
                    lblUeUstKonr.Text = KkData.Rows(i).Item("KontoNr")
                    ' The percentage must be set before MwstNeuRechnen runs, because
                    ' MwstNeuRechnen reads it back from inpUeUstProz.
                    If bKalkMwst Then
                        inpUeUstProz.Text = ReturnUstProzent().ToString
                        inpUeUstBetrag.Text = MwstNeuRechnen().ToString
                    End If

                    If Not IsDBNull(KkData.Rows(i).Item("KontoBezeichnung")) Then
                        lblUeUstKonrBez.Text = KkData.Rows(i).Item("KontoBezeichnung")
                    Else
                        lblUeUstKonrBez.Text = ""
                    End If
                    UstFelderSichtbar(True)
                End If

            Else
                lblUeUstKonr.Text = ""
                inpUeUstProz.Text = ""
                lblUeUstKonrBez.Text = ""
            End If
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in FillSachkonto"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    Private Sub FillObjCombo()
    End Sub
    Private Sub cmbObjNummern_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbObjNummern.SelectedIndexChanged
    End Sub
    Private Sub cmbBnkKnten_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbBnkKnten.SelectedIndexChanged
    End Sub

    ''' <summary>
    ''' Every booking-entry control follows the single flag bBuErfass, so they are all enabled or
    ''' all disabled together.
    ''' </summary>
    Private Sub BuFelderEnablen()

        Me.cmbUeBuchArt.Enabled = bBuErfass
        Me.inpUeBelegNr.Enabled = bBuErfass
        Me.inpUeObnr.Enabled = bBuErfass
        Me.inpUeGegKtonr.Enabled = bBuErfass
        Me.inpUeKtonr.Enabled = bBuErfass
        Me.inpUeUstProz.Enabled = bBuErfass
        Me.inpUeUstBetrag.Enabled = bBuErfass
        Me.inpUeBuText1.Enabled = bBuErfass
        Me.inpUeBuText2.Enabled = bBuErfass
    End Sub
    ''' <summary>
    ''' Shows the address of object ObjNr and, when the object exists, refreshes the bank labels.
    ''' Object 0, when it is not in ObjView, gets a fixed label text instead of the not-found
    ''' marker. There is no Try here, so exceptions reach the caller; DatensatzÄndern catches and
    ''' reports them.
    ''' </summary>
    Private Sub SetObjAnschrift(ByVal ObjNr As Integer)
        Dim i As Integer = ObjView.Find(New Object() {ObjNr})
        If i < 0 And ObjNr = 0 Then
            lblObjAnschr.Text = "K A N Z L E I"
            Exit Sub
        End If

        If i < 0 Then
            lblObjAnschr.Text = "*** nicht vorhanden ***"
        Else
            lblObjAnschr.Text = OoData.Rows(i).Item("ObjAnschrift")
            If Not bVorrÜberw Then
                ' The transfer is looked up by DuplUeNr or by AltesDurchfMerkMal, depending on
                ' bVorrÜberw. The index found serves only as an existence check; the bank account
                ' number is taken from the row at DataPositionUe.
                i = UeberwView.Find(New Object() {DuplUeNr})
            Else
                i = UeberwView.Find(New Object() {AltesDurchfMerkMal})
            End If
            ' This column is read before the existence check below, so a value that cannot be
            ' converted throws even when the method would otherwise return here.
            Dim iZahlungsZielKreditor As Decimal = UeData.Rows(DataPositionUe).Item("UeZpflBankkonr")
            If i < 0 Then Exit Sub
            i = BankKtoView.Find(New Object() {iZahlungsZielKreditor})
            If i >= 0 Then FillLabelsNeu(BankKntData.Rows(i))
        End If

    End Sub
    ''' <summary>
    ''' Returns True for a found object, and also for object 0 when it is not found. Returns False
    ''' for a positive number that is not found. A negative number that is not found reaches the row
    ''' access with index -1, which throws; the Catch then reports it and returns False.
    ''' </summary>
    Private Function FillObjDaten(ByVal ObjNr As Integer, Optional ByVal bShowLabelsOnly As Boolean = False) As Boolean
        Try
            If Not bShowLabelsOnly Then
                Dim i As Integer = ObjView.Find(New Object() {ObjNr})
                If i < 0 And ObjNr = 0 Then
                    Return True
                End If

                If i < 0 And ObjNr > 0 Then
                    Return False
                End If

                If CDate(OoData.Rows(i).Item("ObjGueltigBisDatum")) < Me.inpUeDatum.Value Or CDate(OoData.Rows(i).Item("ObjGueltigAbDatum")) > Me.inpUeDatum.Value Then
                    If FormGeladen Then
                    End If
                    Me.inpUeObnr.Text = OoData.Rows(i).Item("ObjNummer")
                    lblObjAnschr.Text = OoData.Rows(i).Item("ObjAnschrift")
                    Return True

                End If

                Me.inpUeObnr.Text = OoData.Rows(i).Item("ObjNummer")
                lblObjAnschr.Text = OoData.Rows(i).Item("ObjAnschrift")
            Else
                ' In the labels-only mode the text comes from ObjAdressen, with no ObjView lookup,
                ' and the result is always True.
                lblObjAnschr.Text = ObjAdressen(ObjNr)
            End If
            Return True
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in FillObjDaten"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function


    ''' <summary>
    ''' Counterpart of DataBindingSetzen. bVorrÜberw must have the same value as when the bindings
    ''' were set, because it selects which pair of controls gets cleared here.
    ''' </summary>
    Private Sub DataBindingEntfernen()
        Try
            Dim iBndMngrUe As BindingManagerBase
            'TextBoxen in Gruppe1 (Hausbank) Bindungen entfernen:

            For Each tmpControl As Control In grpHausBank.Controls
                If TypeOf tmpControl Is TextBox Then
                    tmpControl.DataBindings.Clear()
                End If
            Next

            'TextBoxen in Gruppe2 (Empfänger) Bindungen entfernen:

            For Each Changr As Control In grpEmpfaenger.Controls
                If TypeOf Changr Is TextBox Then
                    Changr.DataBindings.Clear()
                End If
            Next

            'TextBoxen in Gruppe4 (UeErfassung) Bindungen entfernen:

            For Each Changr As Control In grpUeErfasssen.Controls
                If TypeOf Changr Is TextBox Then
                    Changr.DataBindings.Clear()
                End If
            Next

            'TextBoxen in Gruppe3 (Buchungen) Bindungen entfernen:

            For Each Changr As Control In grpBuchungsTeil.Controls
                If TypeOf Changr Is TextBox Then
                    Changr.DataBindings.Clear()
                End If
            Next


            'einzeln gesondert gebundene simple Controls:


            inpUeDatum.DataBindings.Clear()

            lblEmpfName.DataBindings.Clear()

            lblUeUstKonr.DataBindings.Clear()


            If bVorrÜberw = True Then
                inpUeDurchfMerkmal.DataBindings.Clear()

                Me.lblVorratsÜberwNr.DataBindings.Clear()
            Else
                SelÜberwNr.DataBindings.Clear()

                lblUeVorratPaket.DataBindings.Clear()
            End If

            ' BindingContext returns the same manager for the same data source, so this removes
            ' the handler that DataBindingSetzen added.
            iBndMngrUe = Me.BindingContext(UeData)


            'frmUeberw bindungsmanager vom eventhandler trennen
            RemoveHandler iBndMngrUe.PositionChanged, AddressOf Position_Changed

        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in DataBindingEntfernen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Binds each text box to the UeData column named by its control name without the first three
    ''' characters; for example, inpUeBelegNr is bound to UeBelegNr. Each binding is cleared before
    ''' it is added, because adding a second binding to the same property of a control throws, and
    ''' this makes repeated calls possible.
    ''' </summary>
    Private Sub DataBindingSetzen()
        Try
            Dim iBndMngrUe As BindingManagerBase
            'TextBoxen in Gruppe1 (Hausbank) referenzen initialisieren:
            Dim bIgnore As Boolean = False
            For Each mcl As Control In grpHausBank.Controls
                If TypeOf mcl Is TextBox Then
                    mcl.DataBindings.Clear()
                    mcl.DataBindings.Add("Text", UeData, mcl.Name.Substring(3))
                End If
            Next

            'TextBoxen in Gruppe2 (Empfänger) referenzen initialisieren:

            For Each Changr As Control In grpEmpfaenger.Controls
                If TypeOf Changr Is TextBox Then
                    Changr.DataBindings.Clear()
                    Changr.DataBindings.Add("Text", UeData, Changr.Name.Substring(3))
                End If
            Next

            'TextBoxen in Gruppe4 (UeErfassung) referenzen initialisieren:

            For Each Changr As Control In grpUeErfasssen.Controls
                If TypeOf Changr Is TextBox Then
                    ' The invoice amount, the discount field and the transfer amount are skipped
                    ' here. The invoice amount is bound separately to UeBetrag below; the discount
                    ' and the transfer amount are shown from the row by AnzeigeBetragsFelder.
                    If Changr.Name = inpUeRechnugsBetr.Name Then Continue For
                    If Changr.Name = inpUeSktoProz.Name Then Continue For
                    If Changr.Name = inpUeBetrag.Name Then Continue For

                    Changr.DataBindings.Clear()
                    Changr.DataBindings.Add("Text", UeData, Changr.Name.Substring(3))
                End If
            Next

            'TextBoxen in Gruppe3 (Buchungen) referenzen initialisieren:

            For Each Changr As Control In grpBuchungsTeil.Controls
                If TypeOf Changr Is TextBox Then
                    bIgnore = False
                    ' A text box is skipped when grpOptionen contains a control with the same
                    ' Name; the match is by name only.
                    For iRunCtrls As Integer = 0 To grpOptionen.Controls.Count - 1
                        If grpOptionen.Controls.Item(iRunCtrls).Name = Changr.Name Then
                            bIgnore = True
                            Exit For
                        End If
                    Next
                    If bIgnore Then Continue For

                    Changr.DataBindings.Clear()
                    Changr.DataBindings.Add("Text", UeData, Changr.Name.Substring(3))
                End If
            Next


            'einzeln gesondert gebundene simple Controls:


            inpUeDatum.DataBindings.Clear()
            ' The date control is bound through its Value property, so the column is read as a
            ' date and not as text.
            inpUeDatum.DataBindings.Add("Value", UeData, inpUeDatum.Name.Substring(3))

            inpUeRechnugsBetr.DataBindings.Clear()
            ' Under the naming rule this box would map to UeRechnugsBetr, so it is bound by hand
            ' to the column UeBetrag instead.
            inpUeRechnugsBetr.DataBindings.Add("Text", UeData, "UeBetrag")

            lblEmpfName.DataBindings.Clear()
            lblEmpfName.DataBindings.Add("Text", UeData, "UeEmpfName")

            lblUeUstKonr.DataBindings.Clear()
            lblUeUstKonr.DataBindings.Add("Text", UeData, "UeUstKonr")

            ' bVorrÜberw decides which control shows UeNr: the label lblVorratsÜberwNr, or the
            ' editable SelÜberwNr, whose Enter and Leave handlers navigate by number.
            If bVorrÜberw = True Then
                inpUeDurchfMerkmal.DataBindings.Clear()
                inpUeDurchfMerkmal.DataBindings.Add("Text", UeData, "UeDurchfMerkmal")

                Me.lblVorratsÜberwNr.DataBindings.Clear()
                lblVorratsÜberwNr.DataBindings.Add("Text", UeData, "UeNr")
            Else
                SelÜberwNr.DataBindings.Clear()
                SelÜberwNr.DataBindings.Add("Text", UeData, "UeNr")

                lblUeVorratPaket.DataBindings.Clear()
                lblUeVorratPaket.DataBindings.Add("Text", UeData, "UeVorratPaket")
            End If

            ' AddHandler attaches one more handler on every call. Calls must therefore alternate
            ' with DataBindingEntfernen, or Position_Changed runs several times for each row
            ' change.
            iBndMngrUe = Me.BindingContext(UeData)


            'frmUeberw bindungsmanager mit eventhandler verbinden
            ' Add an event handler to the BindingManagerBase.
            AddHandler iBndMngrUe.PositionChanged, AddressOf Position_Changed

        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in DataBindingSetzen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Raises bDataHasChanged only while PflichtFelderFehler runs and resets it to False
    ''' afterwards, whatever the check returns.
    ''' </summary>
    Public Overrides Sub tscmdSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        bDataHasChanged = True
        PflichtFelderFehler()
        bDataHasChanged = False
    End Sub

    ''' <summary>
    ''' Each navigation handler follows the same order. It stops when already at the target or when
    ''' PflichtFelderFehler returns True. It sets DataPositionUe and the binding Position together
    ''' while bInReposition is set, prepares the booking-type combo for the new row, and then
    ''' refreshes the dependent fields.
    ''' </summary>
    Public Overrides Sub tscmdFirstDS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i As Integer

        Try
            If DataPositionUe = 0 Then Exit Sub
            If PflichtFelderFehler() Then Exit Sub

            bInReposition = True
            DataPositionUe = 0
            Me.BindingContext(UeData).Position = DataPositionUe
            DisableComboItems(UeData.Rows(DataPositionUe).Item("UeBuchArt"))
            DatensatzÄndern()
            bInReposition = False
            ' inpUeEmpfKreditNr already shows the new row here. The hint becomes visible only when
            ' SindBankdetailsAbweichend returns False and bVorrÜberw is False. A non-numeric
            ' creditor number or an unknown creditor leaves the hint as it was for the previous
            ' row.
            If ParseDecimal(inpUeEmpfKreditNr.Text) Then
                i = GetKreditor(CDec(inpUeEmpfKreditNr.Text))
                If i > -1 Then
                    lblHinweisAbweichendeKtodaten.Visible = Not SindBankdetailsAbweichend(i) And Not bVorrÜberw
                End If
            End If

        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in tscmdFirstDS_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Moves one row back; at position 0 nothing happens.
    ''' </summary>
    Public Overrides Sub tscmdPrevDS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim i As Integer

        Try
            If DataPositionUe = 0 Then Exit Sub
            If PflichtFelderFehler() Then Exit Sub

            bInReposition = True
            DataPositionUe -= 1
            Me.BindingContext(UeData).Position = DataPositionUe
            DisableComboItems(UeData.Rows(DataPositionUe).Item("UeBuchArt"))
            DatensatzÄndern()
            bInReposition = False
            If ParseDecimal(inpUeEmpfKreditNr.Text) Then
                i = GetKreditor(CDec(inpUeEmpfKreditNr.Text))
                If i > -1 Then
                    lblHinweisAbweichendeKtodaten.Visible = Not SindBankdetailsAbweichend(i) And Not bVorrÜberw
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in tscmdPrevDS_Click"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Moves one row forward; with 5 rows, position 4 is the last and the handler stops there.
    ''' </summary>
    Public Overrides Sub tscmdNextDS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim i As Integer

        Try
            If DataPositionUe = UeData.Rows.Count - 1 Then Exit Sub
            If PflichtFelderFehler() Then Exit Sub

            bInReposition = True
            DataPositionUe += 1
            Me.BindingContext(UeData).Position = DataPositionUe
            DisableComboItems(UeData.Rows(DataPositionUe).Item("UeBuchArt"))
            DatensatzÄndern()
            bInReposition = False
            If ParseDecimal(inpUeEmpfKreditNr.Text) Then
                i = GetKreditor(CDec(inpUeEmpfKreditNr.Text))
                If i > -1 Then
                    lblHinweisAbweichendeKtodaten.Visible = Not SindBankdetailsAbweichend(i) And Not bVorrÜberw
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in tscmdNextDS_Click"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Jumps to Rows.Count - 1; with 5 rows the target is position 4.
    ''' </summary>
    Public Overrides Sub tscmdLastDS_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Dim i As Integer

        Try
            If DataPositionUe = UeData.Rows.Count - 1 Then Exit Sub
            If PflichtFelderFehler() Then Exit Sub

            bInReposition = True
            DataPositionUe = UeData.Rows.Count - 1

            Me.BindingContext(UeData).Position = DataPositionUe
            DisableComboItems(UeData.Rows(DataPositionUe).Item("UeBuchArt"))
            DatensatzÄndern()
            bInReposition = False
            If ParseDecimal(inpUeEmpfKreditNr.Text) Then
                i = GetKreditor(CDec(inpUeEmpfKreditNr.Text))
                If i > -1 Then
                    lblHinweisAbweichendeKtodaten.Visible = Not SindBankdetailsAbweichend(i) And Not bVorrÜberw
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in tscmdLastDS_Click"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Passes False to FillSachkonto, so the VAT values stored in the row are shown as they are and
    ''' are not recalculated.
    ''' </summary>
    Private Sub DatensatzÄndern()
        'Verarbeitet die aktuell geänderte oder gewechselte Datenzeile
        Try
            FillSachkonto(inpUeKtonr.Text, False)
            SetObjAnschrift(UeData.Rows(DataPositionUe).Item("UeObNr"))
            ' AndAlso runs CDec only when the bank account number is numeric; a non-numeric
            ' creditor number then throws and is reported by the Catch. The name box shows only
            ' for numeric bank details with creditor 0.
            inpUeEmpfName.Visible = IsNumeric(inpUeEmpfBankkonr.Text) AndAlso (CDec(inpUeEmpfKreditNr.Text) = 0)
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in DatensatzÄndern"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Builds a fresh suggestion collection on every call and replaces the box's previous source.
    ''' An empty list leaves the box with no suggestions.
    ''' </summary>
    Private Sub SetCompleteList(ByVal inpFeld As TextBox, ByVal ktenList As List(Of String))
        Dim listCollection As AutoCompleteStringCollection
        Dim CollStr As Object

        Try
            listCollection = New AutoCompleteStringCollection()

            For Each CollStr In ktenList
                listCollection.Add(CollStr.ToString)
            Next

            inpFeld.AutoCompleteCustomSource = listCollection
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in SetCompleteList"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    Private Sub SelÜberwNr_KeyDown(sender As Object, e As KeyEventArgs) Handles SelÜberwNr.KeyDown
        Try
            ' On Enter, a non-numeric entry is replaced by the current row's UeNr; a numeric one
            ' navigates through GoToUeNummer.
            If e.KeyCode = Keys.Enter Then
                If Not ParseDecimal(SelÜberwNr.Text) Then
                    SelÜberwNr.Text = UeData.Rows(DataPositionUe).Item("UeNr").ToString
                    Exit Sub
                End If
                GoToUeNummer(CDec(SelÜberwNr.Text), False)
            End If

            If e.KeyCode = Keys.F2 Then
                UeNrAuswahlHilfe()
            End If
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in SelÜberwNr_KeyDown"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub SelÜberwNr_Leave(sender As Object, e As EventArgs) Handles SelÜberwNr.Leave
        Try
            If UeData.Rows.Count = 0 Then Exit Sub

            ' With bNoLeaveEvent set, leaving the box only restores the current number and does
            ' not navigate.
            If bNoLeaveEvent Then
                SelÜberwNr.Text = UeData.Rows(DataPositionUe).Item("UeNr").ToString
                Exit Sub
            End If

            If Not ParseDecimal(SelÜberwNr.Text) Then
                SelÜberwNr.Text = UeData.Rows(DataPositionUe).Item("UeNr").ToString
                Exit Sub
            End If
            GoToUeNummer(CDec(SelÜberwNr.Text), False)

        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in SelÜberwNr_Leave"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Reports only whether the text parses; callers convert the same text again with CDec. Both
    ''' the check and CDec depend on the current culture.
    ''' </summary>
    Private Function ParseDecimal(InputFeldText As String) As Boolean
        Try
            Dim mDecimal As Decimal
            Return Decimal.TryParse(InputFeldText, mDecimal)
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in ParseDecimal"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Same as ParseDecimal for whole numbers, so text with a decimal part such as "1,5" fails.
    ''' </summary>
    Private Function ParseInteger(InputFeldText As String) As Boolean
        Try
            Dim mInt As Integer
            Return Integer.TryParse(InputFeldText, mInt)
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in ParseInteger"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Sets inpUeBetrag from the invoice amount and the discount field. bNeuSetzen takes the
    ''' discount from the input box, and an unparsable amount or discount leaves every field
    ''' unchanged. Otherwise the discount is read from the current row and written into the box. The
    ''' field SktoBetrag holds the discount first and the resulting amount afterwards.
    ''' </summary>
    Private Sub SktoNettoBetragBildenAnzeigen(bNeuSetzen As Boolean)
        Try

            Dim bParseFehler As Boolean = False

            If bNeuSetzen Then
                If Not ParseDecimal(inpUeRechnugsBetr.Text) Or Not ParseDecimal(inpUeSktoProz.Text) Then
                    bParseFehler = True
                    Exit Sub
                Else
                    If CDec(inpUeRechnugsBetr.Text) = 0 Or CDec(inpUeSktoProz.Text) = 0 Then
                        bParseFehler = True
                    End If
                End If
            End If

            If Not bNeuSetzen Then

                SktoBetrag = UeData.Rows(DataPositionUe)("UeSktoProz")
                inpUeSktoProz.Text = UeData.Rows(DataPositionUe)("UeSktoProz")
            Else
                SktoBetrag = inpUeSktoProz.Text
            End If


            ' A discount of 0 makes the transfer amount equal to the invoice amount. An invoice of
            ' 0 with a non-zero discount goes on and is stopped by the check for results less than
            ' or equal to 0.
            If SktoBetrag = 0 Then
                inpUeBetrag.Text = inpUeRechnugsBetr.Text
                Exit Sub
            End If

            ' A negative value is added as an absolute amount: invoice 100 with discount -3 gives
            ' 97. A positive value is a percentage: invoice 200 at 2 gives 4.00 off, so 196.00.
            If SktoBetrag < 0 Then
                SktoBetrag = CDec(inpUeRechnugsBetr.Text) + CDec(inpUeSktoProz.Text)
            Else
                ' Format rounds the discount to two places, and the resulting string is converted
                ' back to Decimal when assigned.
                SktoBetrag = Format((CDec(inpUeRechnugsBetr.Text) * CDec(inpUeSktoProz.Text) / 100), "0.00")
                SktoBetrag = CDec(inpUeRechnugsBetr.Text) - SktoBetrag
            End If

            ' A result less than or equal to 0 is refused: the amount falls back to the invoice
            ' amount and the discount is reset.
            If SktoBetrag <= 0 Then
                MsgBox("Betrag kleiner gleich 0 kann nicht als Überweisung freigegeben werden!", MsgBoxStyle.Exclamation, "Ungültiger Überweis-Betrag")
                inpUeBetrag.Text = inpUeRechnugsBetr.Text
                inpUeSktoProz.Text = "0,00"
                Exit Sub
            Else
                SktoBetrag = Math.Round(SktoBetrag, 2)
                inpUeBetrag.Text = SktoBetrag.ToString
                inpUeUstBetrag.Text = MwstNeuRechnen().ToString
            End If
        Catch ex As Exception

            err.ProgrammName = "frmÜberweis, in SktoNettoBetragBildenAnzeigen"
            err.VbStandardFehler(ex)
        End Try

    End Sub
    ''' <summary>
    ''' Returns the VAT contained in a gross amount, amount * p / (100 + p), rounded to two places:
    ''' 119 at 19 gives 19.00. Returns 0 for a zero amount, for an unparsable or zero percentage,
    ''' and on any error after reporting it.
    ''' </summary>
    Private Function MwstNeuRechnen() As Decimal
        Try

            ' Takes the invoice amount, not the discounted inpUeBetrag. Non-numeric text throws
            ' here and ends in the Catch.
            NettoBetrag = inpUeRechnugsBetr.Text
            If NettoBetrag = 0 Then Return 0
            If Not ParseDecimal(inpUeUstProz.Text) Then Return 0
            If CDec(inpUeUstProz.Text) = 0 Then Return 0

            ' Converting to Integer rounds fractional percentages to whole numbers, so 7,5 becomes
            ' 8.
            Dim MwstProz As Integer = Me.inpUeUstProz.Text
            Dim MwstBetrag As Decimal
            MwstBetrag = Format((NettoBetrag * MwstProz / (100 + MwstProz)), "0.00")
            Return MwstBetrag
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in MwstNeuRechnen"
            err.VbStandardFehler(ex)
            Return 0
        End Try
    End Function

End Class
