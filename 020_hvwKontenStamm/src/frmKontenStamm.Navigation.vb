' Moves the account master form between account rows and keeps its combo boxes, lookup labels and
' the underlying KntoData row in step. Reads and writes of KntoData go through
' BindingContext(KntoData).Position, so the navigation buttons, the number search and the
' selection dialogs decide which row the helpers touch. The *Setzen helpers take a flag: False
' copies the current row's column into the control, and True copies the control back into the row,
' which is what the Leave handlers use. Account-number fields set KontoAuswahlHilfeID on Enter,
' and the shared selection dialog uses it to decide where a chosen number goes. The
' balance-position dialogs write their choice into the row and save it straight away through
' KntoCon.update.
Imports InputFeld.InputFeld
Imports hvwDBCon.hvwDBConNET
Imports hvwZwInfo.hvwInfoNET
Imports quariRa.hvwnet
Imports hvwAllgError.hvwAllgErrNET
Imports hvwAuswahlhilfen


Partial Public Class frmKontenStamm
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Maps between the KontoHmzresPos column and the position combo. With False, the stored code
    ''' is shown in inpKontoHmzResPos. With True, the combo index is turned into a code and that
    ''' text is written back to the row.
    ''' </summary>
    Private Sub HmzResPosSetzen(ByVal ByValReadOnly As Boolean)
        Try
            If ByValReadOnly = False Then
                inpKontoHmzResPos.Text = KntoData.Rows(BindingContext(KntoData).Position).Item("KontoHmzresPos")
            Else
                ' Index to code, e.g. index 2 gives "21" and index 7 gives "11". An index outside
                ' 0 to 7, such as -1 with nothing selected, leaves the text box as it was, and
                ' that earlier text is still written to the row.
                Select Case cmbKontoHmzResPos.SelectedIndex
                    Case 0 : inpKontoHmzResPos.Text = "0"
                    Case 1 : inpKontoHmzResPos.Text = "1"
                    Case 2 : inpKontoHmzResPos.Text = "21"
                    Case 3 : inpKontoHmzResPos.Text = "25"
                    Case 4 : inpKontoHmzResPos.Text = "30"
                    Case 5 : inpKontoHmzResPos.Text = "35"
                    Case 6 : inpKontoHmzResPos.Text = "50"
                    Case 7 : inpKontoHmzResPos.Text = "11"
                End Select
                KntoData.Rows(BindingContext(KntoData).Position).Item("KontoHmzresPos") = inpKontoHmzResPos.Text

            End If
        Catch ex As Exception
            With err
                .ProgrammName = "hvwKontenStamm, in HmzResPosSetzen"
                .VbStandardFehler(ex)
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the position field, the compression flag is stored as the combo index itself, so the
    ''' combo's item order and the stored values must stay aligned. With False, a stored value
    ''' outside the item range makes the SelectedIndex assignment throw, and the handler below
    ''' reports it.
    ''' </summary>
    Private Sub HmzResVerdSetzen(ByVal ByValReadOnly As Boolean)
        Try
            If ByValReadOnly = False Then
                cmbKontoHmzResVerdichtKz.SelectedIndex = KntoData.Rows(BindingContext(KntoData).Position).Item("KontoHmzresVerdichtKz")
            Else
                KntoData.Rows(BindingContext(KntoData).Position).Item("KontoHmzresVerdichtKz") = cmbKontoHmzResVerdichtKz.SelectedIndex
            End If
        Catch ex As Exception
            With err
                .ProgrammName = "hvwKontenStamm, in HmzResVerdSetzen"
                .VbStandardFehler(ex)
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Uses the same index-as-value scheme for KontoAbschlArt: False selects the stored index, and
    ''' True stores the selected index, which is -1 when nothing is selected.
    ''' </summary>
    Private Sub KontoAbschlArtSetzen(ByVal ByValReadOnly As Boolean)
        Try
            If ByValReadOnly = False Then
                cmbKontoAbschlArt.SelectedIndex = KntoData.Rows(BindingContext(KntoData).Position).Item("KontoAbschlArt")
            Else
                KntoData.Rows(BindingContext(KntoData).Position).Item("KontoAbschlArt") = cmbKontoAbschlArt.SelectedIndex
            End If
        Catch ex As Exception
            With err
                .ProgrammName = "hvwKontenStamm, in KontoAbschlArtSetzen"
                .VbStandardFehler(ex)
            End With
        End Try
    End Sub


    ''' <summary>
    ''' Loads or stores KontoEstgPflichtig by combo index. Loading runs DisableEstgPflicht first, so
    ''' the combo's enabled state matches the current row before its value is shown.
    ''' </summary>
    Private Sub EstgPflichtSetzen(ByVal ByValReadOnly As Boolean)
        Try
            If ByValReadOnly = False Then
                DisableEstgPflicht()
                cmbEstgPflichtig.SelectedIndex = KntoData.Rows(BindingContext(KntoData).Position).Item("KontoEstgPflichtig")
            Else
                ' With no selection the index is -1, and 0 is stored instead. This path therefore
                ' only writes 0 or a real item index.
                If cmbEstgPflichtig.SelectedIndex < 0 Then
                    KntoData.Rows(BindingContext(KntoData).Position).Item("KontoEstgPflichtig") = 0
                Else
                    KntoData.Rows(BindingContext(KntoData).Position).Item("KontoEstgPflichtig") = cmbEstgPflichtig.SelectedIndex
                End If
            End If
        Catch ex As Exception
            With err
                .ProgrammName = "hvwKontenStamm, in EstgPflichtSetzen"
                .VbStandardFehler(ex)
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Enables the combo only when KontoBkENAbrDef and KontoBkEinnAusgPos in the current row both
    ''' equal 2; e.g. 2 and 1 disables it. It reads the row, not the combos, so callers must write
    ''' those combos into the row first.
    ''' </summary>
    Private Sub DisableEstgPflicht()
        If CInt(KntoData.Rows(BindingContext(KntoData).Position).Item("KontoBkENAbrDef")) = 2 _
        And CInt(KntoData.Rows(BindingContext(KntoData).Position).Item("KontoBkEinnAusgPos")) = 2 Then
            cmbEstgPflichtig.Enabled = True
        Else
            cmbEstgPflichtig.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Looks up ByValUstKto in the account master for the year AuswahlBuJahr and writes the result
    ''' into lblBefuellen. The label gets " = " plus the description when found, or "ungültige
    ''' UstKontoNr" when not. Callers check IsNumeric first; CInt on other text throws and is
    ''' reported through err.
    ''' </summary>
    Private Sub UstKontoPruefen(ByVal ByValUstKto As String, ByVal lblBefuellen As Label)
        Try
            If Trim(ByValUstKto) <> "" Then
                ' UstKntoData is only re-queried for numbers above 0. For 0 or less it keeps the
                ' previous lookup result; the Leave handler checks the label instead. Blank input leaves
                ' the label untouched.
                If CInt(ByValUstKto) > 0 Then
                    ' The trimmed input is matched with LIKE against the right-trimmed KontoNr, so
                    ' stored numbers with trailing blanks still match.
                    UstKntoData = UstKntoCon.abfrageAusführen("SELECT * FROM ObjKanzleiKontenstamm WHERE KontoJJ = " _
                                                          & AuswahlBuJahr _
                                                          & " AND RTrim(KontoNr) LIKE '" & Trim(ByValUstKto) & "'")
                    If UstKntoData.Rows.Count = 0 Then
                        ' inpKontoUstKtoNr_Leave compares the label with this exact text to decide
                        ' whether to warn, so both strings must change together.
                        lblBefuellen.Text = "ungültige UstKontoNr"
                    Else
                        lblBefuellen.Text = " = " & UstKntoData.Rows(BindingContext(UstKntoData).Position).Item("KontoBezeichnung")
                    End If
                Else
                    lblBefuellen.Text = ""
                End If
            End If
        Catch ex As Exception
            With err
                .ProgrammName = "hvwKontenStamm, in UstKontoPruefen"
                .VbStandardFehler(ex)
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Steps one row back. On the first row it does nothing. If FehlerPruefungen(False) returns
    ''' False, the position stays where it is, so the user cannot leave the row until it passes.
    ''' </summary>
    Public Overrides Sub tscmdPrevDS_Click(sender As Object, e As EventArgs)
        Try
            If BindingContext(KntoData).Position = 0 Then Exit Sub
            If FehlerPruefungen(False) = False Then Exit Sub
            BindingContext(KntoData).Position = BindingContext(KntoData).Position - 1
            ' After the move, the selector box shows the new row's KontoNr and BefuelleAlle
            ' refreshes the controls from that row.
            With KntoData.Rows(BindingContext(KntoData).Position)
                SelKtoNr.Text = .Item("KontoNr")
                BefuelleAlle()
            End With
            ' A stored VAT account of 0 is shown as an empty box rather than "0". Non-numeric text
            ' is left alone.
            If IsNumeric(inpKontoUstKtoNr.Text) Then
                If CInt(inpKontoUstKtoNr.Text) = 0 Then inpKontoUstKtoNr.Text = ""
            End If
        Catch ex As Exception
            With err
                .ProgrammName = "hvwKontenStamm, in movePrev_Click"
                .VbStandardFehler(ex)
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors the previous-row handler: it does nothing on the last row, checks first, then moves
    ''' one row forward, refreshes, and blanks a zero VAT account.
    ''' </summary>
    Public Overrides Sub tscmdNextDS_Click(sender As Object, e As EventArgs)
        Try
            If BindingContext(KntoData).Position = KntoData.Rows.Count - 1 Then Exit Sub
            If FehlerPruefungen(False) = False Then Exit Sub
            BindingContext(KntoData).Position = BindingContext(KntoData).Position + 1
            With KntoData.Rows(BindingContext(KntoData).Position)
                SelKtoNr.Text = .Item("KontoNr")
                BefuelleAlle()
            End With
            If IsNumeric(inpKontoUstKtoNr.Text) Then
                If CInt(inpKontoUstKtoNr.Text) = 0 Then inpKontoUstKtoNr.Text = ""
            End If
        Catch ex As Exception
            With err
                .ProgrammName = "hvwKontenStamm, in moveNext_Click"
                .VbStandardFehler(ex)
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Jumps to row 0 under the same guard and check as the single-step handlers.
    ''' </summary>
    Public Overrides Sub tscmdFirstDS_Click(sender As Object, e As EventArgs)
        Try
            If BindingContext(KntoData).Position = 0 Then Exit Sub
            If FehlerPruefungen(False) = False Then Exit Sub
            BindingContext(KntoData).Position = 0
            With KntoData.Rows(BindingContext(KntoData).Position)
                SelKtoNr.Text = .Item("KontoNr")
                BefuelleAlle()
            End With
            If IsNumeric(inpKontoUstKtoNr.Text) Then
                If CInt(inpKontoUstKtoNr.Text) = 0 Then inpKontoUstKtoNr.Text = ""
            End If
        Catch ex As Exception
            With err
                .ProgrammName = "hvwKontenStamm, in moveNext_Click"
                .VbStandardFehler(ex)
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Jumps to the last row (Rows.Count - 1) under the same guard and check.
    ''' </summary>
    Public Overrides Sub tscmdLastDS_Click(sender As Object, e As EventArgs)
        Try
            If BindingContext(KntoData).Position = KntoData.Rows.Count - 1 Then Exit Sub
            If FehlerPruefungen(False) = False Then Exit Sub
            BindingContext(KntoData).Position = KntoData.Rows.Count - 1
            With KntoData.Rows(BindingContext(KntoData).Position)
                SelKtoNr.Text = .Item("KontoNr")
                BefuelleAlle()
            End With
            If IsNumeric(inpKontoUstKtoNr.Text) Then
                If CInt(inpKontoUstKtoNr.Text) = 0 Then inpKontoUstKtoNr.Text = ""
            End If
        Catch ex As Exception
            With err
                .ProgrammName = "hvwKontenStamm, in moveNext_Click"
                .VbStandardFehler(ex)
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Opens the selection dialog for whichever account field was entered last, as recorded in
    ''' KontoAuswahlHilfeID, but only after FehlerPruefungen passes for the current row.
    ''' </summary>
    Public Overrides Sub tscmdAuswahl_Click(sender As Object, e As EventArgs)
        If FehlerPruefungen(False) = False Then Exit Sub
        KntoSuchhilfe(KontoAuswahlHilfeID)
    End Sub

    ''' <summary>
    ''' Remembers the number shown on entry, so DatenSatzSuchen can restore it when a typed number
    ''' is not found. It also makes the main selector the dialog target.
    ''' </summary>
    Private Sub SelKtoNr_Enter(sender As Object, e As EventArgs) Handles SelKtoNr.Enter
        altKntoNr = SelKtoNr.Text
        KontoAuswahlHilfeID = 0
    End Sub

    ''' <summary>
    ''' Enter searches for the typed number; F2 opens the selection dialog aimed at the selector
    ''' itself (target 0).
    ''' </summary>
    Private Sub SelKtoNr_KeyDown(sender As Object, e As KeyEventArgs) Handles SelKtoNr.KeyDown
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return Then
            DatenSatzSuchen()
        ElseIf e.KeyCode = Keys.F2 Then
            KntoSuchhilfe(ByValkommendVon:=0)
        End If
    End Sub

    ''' <summary>
    ''' Finds the row whose KontoNr equals the selector text through a DataView sorted on KontoNr.
    ''' Find returns -1 when nothing matches.
    ''' </summary>
    Private Sub DatenSatzSuchen()
        Try
            Dim dataView As New DataView(KntoData)
            dataView.Sort = "KontoNr"
            Dim findRow As Integer = dataView.Find(SelKtoNr.Text)
            ' On a miss, a five-second balloon warns the user, the remembered number comes back
            ' and the position is unchanged. BefuelleAlle runs in both cases, so the controls
            ' match the current row.
            If findRow < 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Warnung", "Kein Konto mit der Nummer " & SelKtoNr.Text & " gefunden.", ToolTipIcon.Warning)
                SelKtoNr.Text = altKntoNr
            Else
                BindingContext(KntoData).Position = findRow
            End If
            BefuelleAlle()
        Catch ex As Exception
            With err
                .ProgrammName = "hvwKontenStamm, in DatenSatzSuchen"
                .VbStandardFehler(ex)
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the selector searches again, so a number typed without pressing Enter still moves to
    ''' that row.
    ''' </summary>
    Private Sub SelKtoNr_Leave(sender As Object, e As EventArgs) Handles SelKtoNr.Leave
        DatenSatzSuchen()
    End Sub

    ''' <summary>
    ''' This and each Leave handler below write their control back into the current row through a
    ''' helper called with True. Edits therefore reach KntoData as soon as focus moves.
    ''' </summary>
    Private Sub cmbKontoTypus_Leave(sender As Object, e As EventArgs) Handles cmbKontoTypus.Leave
        TypusSetzen(True)
    End Sub

    Private Sub cmbKontoUstProz_Leave(sender As Object, e As EventArgs) Handles cmbKontoUstProz.Leave
        UstProzSetzen(True)
    End Sub

    Private Sub cmbKontoVoranmPos_Leave(sender As Object, e As EventArgs) Handles cmbKontoVoranmPos.Leave
        UstCodeSetzen(True)
    End Sub

    ''' <summary>
    ''' Shows the account selection dialog for the year AuswahlBuJahr and routes the chosen number
    ''' by ByValkommendVon. 1 goes to inpKontoUstKtoNr, 2 to inpKontoEbkKontoNr, 3 to
    ''' inpKontoSbkGuvKontoNr, and any other value to SelKtoNr. An empty number means nothing was
    ''' chosen, and no field changes.
    ''' </summary>
    Private Sub KntoSuchhilfe(ByVal ByValkommendVon As Byte)
        Try
            Dim auswahl As New hvwAuswahlhilfen.frmKonten(AuswahlBuJahr)
            auswahl.init(Info, True, 1, 0)
            auswahl.ShowDialog()
            If auswahl.ausgewählteNummer <> "" Then
                If ByValkommendVon = 1 Then
                    ' Focus is set first, so the field's Enter handler runs before the text
                    ' changes. The label takes the dialog's description directly, so no database
                    ' lookup is needed.
                    inpKontoUstKtoNr.Focus()
                    inpKontoUstKtoNr.Text = auswahl.ausgewählteNummer
                    lblUstKontoBezeich.Text = " = " & auswahl.ausgewählteKtoBez
                ElseIf ByValkommendVon = 2 Then
                    inpKontoEbkKontoNr.Focus()
                    inpKontoEbkKontoNr.Text = auswahl.ausgewählteNummer
                    lblEbkKontoNrBezeich.Text = " = " & auswahl.ausgewählteKtoBez
                ElseIf ByValkommendVon = 3 Then
                    inpKontoSbkGuvKontoNr.Focus()
                    inpKontoSbkGuvKontoNr.Text = auswahl.ausgewählteNummer
                    lblSbkGuvKontoNrBezeich.Text = " = " & auswahl.ausgewählteKtoBez
                Else
                    ' Focusing the selector fires SelKtoNr_Enter, which saves the old number in
                    ' altKntoNr and resets the target to 0 before the chosen number replaces it.
                    ' DatenSatzSuchen then falls back to that saved number if the choice is not
                    ' found.
                    SelKtoNr.Focus()
                    SelKtoNr.Text = Trim(auswahl.ausgewählteNummer)
                    auswahl.Dispose()
                    DatenSatzSuchen()
                End If
            End If
            auswahl.Dispose()
        Catch ex As Exception
            With err
                .ProgrammName = "hvwKontenStamm, in KntoSuchhilfe"
                .VbStandardFehler(ex)
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Makes the VAT account field the target for the toolbar selection button.
    ''' </summary>
    Private Sub inpKontoUstKtoNr_Enter(sender As Object, e As EventArgs) Handles inpKontoUstKtoNr.Enter
        KontoAuswahlHilfeID = 1
    End Sub

    ''' <summary>
    ''' F2 opens the selection dialog for this field. Return validates at once: blank input clears
    ''' the description, numeric text is looked up, and other text is rejected and cleared.
    ''' </summary>
    Private Sub inpKontoUstKtoNr_KeyDown(sender As Object, e As KeyEventArgs) Handles inpKontoUstKtoNr.KeyDown
        If e.KeyCode = Keys.F2 Then
            KntoSuchhilfe(ByValkommendVon:=1)
        ElseIf e.KeyCode = Keys.Return Then
            If Trim(inpKontoUstKtoNr.Text) = "" Then
                lblUstKontoBezeich.Text = ""
            Else
                If IsNumeric(inpKontoUstKtoNr.Text) Then
                    UstKontoPruefen(inpKontoUstKtoNr.Text, lblUstKontoBezeich)
                Else
                    MsgBox("ungültige Eingabe", , "Konto muss Zahlenwert sein.")
                    inpKontoUstKtoNr.Text = ""
                    lblUstKontoBezeich.Text = ""
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The label is cleared before the lookup, so the check below sees only this lookup's result.
    ''' An unknown number keeps focus here after the message. Numbers of 0 or less pass without a
    ''' warning, because the lookup then leaves the label empty.
    ''' </summary>
    Private Sub inpKontoUstKtoNr_Leave(sender As Object, e As EventArgs) Handles inpKontoUstKtoNr.Leave
        If Trim(inpKontoUstKtoNr.Text) = "" Then
            lblUstKontoBezeich.Text = ""
        Else
            If IsNumeric(inpKontoUstKtoNr.Text) Then
                lblUstKontoBezeich.Text = ""
                UstKontoPruefen(inpKontoUstKtoNr.Text, lblUstKontoBezeich)
                If lblUstKontoBezeich.Text = "ungültige UstKontoNr" Then
                    MsgBox("UstKontoNummer ist nicht im Kontenstamm enthalten")
                    inpKontoUstKtoNr.Focus()
                Else
                End If
            Else
                MsgBox("ungültige Eingabe",, "Konto muss Zahlenwert sein.")
                inpKontoUstKtoNr.Text = ""
                lblUstKontoBezeich.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' The row is written before DisableEstgPflicht runs, because that method reads the row, not
    ''' the combo. In the other order it would judge the previous value.
    ''' </summary>
    Private Sub cmbBkENAbrDef_Leave(sender As Object, e As EventArgs) Handles cmbBkENAbrDef.Leave
        BkAbrDefSetzen(True)
        DisableEstgPflicht()
    End Sub

    ''' <summary>
    ''' Uses the same write-then-check order as the handler above, for the second input that
    ''' DisableEstgPflicht reads.
    ''' </summary>
    Private Sub cmbBkEinnAusgPos_Leave(sender As Object, e As EventArgs) Handles cmbBkEinnAusgPos.Leave
        BkEinnAusgSetzen(True)
        DisableEstgPflicht()
    End Sub

    Private Sub cmbBkAbrVerdichtKz_Leave(sender As Object, e As EventArgs) Handles cmbBkAbrVerdichtKz.Leave
        BkAbrVerdSetzen(True)
    End Sub

    Private Sub cmbKostenArt_Leave(sender As Object, e As EventArgs) Handles cmbKostenArt.Leave
        OEnormKostenArtSetzen(True)
    End Sub

    ''' <summary>
    ''' Both VAT rate combos share one helper, which receives the combo that lost focus.
    ''' </summary>
    Private Sub cmbBkAbrUstProz_Leave(sender As Object, e As EventArgs) Handles cmbBkAbrUstProz.Leave
        BkAbrUstSetzen(True, cmbBkAbrUstProz)
    End Sub

    Private Sub cmbBkAbrUstProz2_Leave(sender As Object, e As EventArgs) Handles cmbBkAbrUstProz2.Leave
        BkAbrUstSetzen(True, cmbBkAbrUstProz2)
    End Sub

    ''' <summary>
    ''' Both block position combos likewise pass their own combo to one shared helper.
    ''' </summary>
    Private Sub cmbBkBlockPos_Leave(sender As Object, e As EventArgs) Handles cmbBkBlockPos.Leave
        BkBlockPosSetzen(True, cmbBkBlockPos)
    End Sub

    Private Sub cmbBkBlockPos2_Leave(sender As Object, e As EventArgs) Handles cmbBkBlockPos2.Leave
        BkBlockPosSetzen(True, cmbBkBlockPos2)
    End Sub

    Private Sub cmbHeAbrVerdichtKz_Leave(sender As Object, e As EventArgs) Handles cmbHeAbrVerdichtKz.Leave
        HeAbrVerdSetzen(True)
    End Sub

    Private Sub cmbHeEinnAusgPos_Leave(sender As Object, e As EventArgs) Handles cmbHeEinnAusgPos.Leave
        HeEinnAusgPosSetzen(True)
    End Sub

    Private Sub cmbBeiblPos_Leave(sender As Object, e As EventArgs) Handles cmbBeiblPos.Leave
        BeiblPosSetzen(True)
    End Sub

    Private Sub cmbBeiblVerdichtKz_Leave(sender As Object, e As EventArgs) Handles cmbBeiblVerdichtKz.Leave
        BeiblVerdSetzen(True)
    End Sub

    Private Sub cmbKontoHmzResPos_Leave(sender As Object, e As EventArgs) Handles cmbKontoHmzResPos.Leave
        HmzResPosSetzen(True)
    End Sub

    Private Sub cmbKontoHmzResVerdichtKz_Leave(sender As Object, e As EventArgs) Handles cmbKontoHmzResVerdichtKz.Leave
        HmzResVerdSetzen(True)
    End Sub

    Private Sub cmbKontoAbschlArt_Leave(sender As Object, e As EventArgs) Handles cmbKontoAbschlArt.Leave
        KontoAbschlArtSetzen(True)
    End Sub


    ''' <summary>
    ''' Opens the HV7 balance position dialog. A chosen number above 0 shows the matching text
    ''' through BilPosSelectHV7, then stores the three position parts in the row and the database at
    ''' once. A dialog closed without a choice changes nothing.
    ''' </summary>
    Private Sub BilanzPosAuswahlHV7()
        Try
            Dim auswahl As New hvwAuswahlhilfen.frmBilanzPosHV7()
            auswahl.init(Info, True, 0, 0)
            auswahl.ShowDialog()
            If auswahl.ausgewählteNummer > 0 Then
                With auswahl.BPos
                    BilPosSelectHV7(.Pos1, .Pos2, .Pos3)
                    BilPosHV7Speichern(.Pos1, .Pos2, .Pos3)
                End With
            End If
            auswahl.Dispose()
            auswahl = Nothing
        Catch ex As Exception
            With err
                .ProgrammName = "hvwKontenStamm, in BilanzPosAuswahlHV7"
                .VbStandardFehler(ex)
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Writes the three parts into the current row. EndCurrentEdit ends the pending binding edit,
    ''' so the row is out of edit state when KntoCon.update runs.
    ''' </summary>
    Private Sub BilPosHV7Speichern(ByVal pos1 As Integer, ByVal pos2 As Integer, ByVal pos3 As Integer)
        Try
            KntoData.Rows(BindingContext(KntoData).Position).Item("KontoPos1") = pos1
            KntoData.Rows(BindingContext(KntoData).Position).Item("KontoPos2") = pos2
            KntoData.Rows(BindingContext(KntoData).Position).Item("KontoPos3") = pos3
            BindingContext(KntoData).EndCurrentEdit()
            KntoCon.update()
        Catch ex As Exception
            With err
                .ProgrammName = "hvwKontenStamm, in BilPosHV7Speichern"
                .VbStandardFehler(ex)
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Reads the description for one pos1/pos2/pos3 combination through a short-lived connection on
    ''' the path in Info.HvDbPfadMand. No result or no rows blanks the label; otherwise only the
    ''' first row's text is used.
    ''' </summary>
    Private Sub BilPosSelectHV7(ByVal pos1 As Integer, ByVal pos2 As Integer, ByVal pos3 As Integer)
        Try
            Using BilPosHV7Con As New hvwDBCon.hvwDBConNET
                BilPosHV7Con.pfad = Info.HvDbPfadMand
                Dim PosHV7Data As DataTable = BilPosHV7Con.abfrageAusführen("SELECT *  FROM BilanzPosHV7 WHERE BilHv7Pos1 = " & pos1 & " AND BilHv7Pos2 = " & pos2 & " AND BilHv7Pos3 = " & pos3)
                If PosHV7Data Is Nothing OrElse PosHV7Data.Rows.Count = 0 Then
                    lblBilHv7PosText.Text = ""
                Else
                    lblBilHv7PosText.Text = PosHV7Data.Rows(0).Item("BilHv7PosText")
                End If
            End Using
        Catch ex As Exception
            With err
                .ProgrammName = "hvwKontenStamm, in BilPosSelectHV7"
                .VbStandardFehler(ex)
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Follows the same flow with five parts: the dialog's choice goes to the label lookup first,
    ''' then into the KontoBilPos columns, and is saved at once. Nothing happens unless the chosen
    ''' number is above 0.
    ''' </summary>
    Private Sub BilanzPosAuswahl()
        Try
            Dim auswahl As New hvwAuswahlhilfen.frmBilanzPos()
            auswahl.init(Info, True, 0, 0)
            auswahl.ShowDialog()
            If auswahl.ausgewählteNummer > 0 Then
                With auswahl.BPos
                    BilPosSelect(.intAktKz, .strABC, .strRom, .strArab, .strabcklein)
                    KntoData.Rows(BindingContext(KntoData).Position).Item("KontoBilPosAktPass") = .intAktKz
                    KntoData.Rows(BindingContext(KntoData).Position).Item("KontoBilPosABC") = .strABC
                    KntoData.Rows(BindingContext(KntoData).Position).Item("KontoBilPosRöm") = .strRom
                    KntoData.Rows(BindingContext(KntoData).Position).Item("KontoBilPosArab") = .strArab
                    KntoData.Rows(BindingContext(KntoData).Position).Item("KontoBilPosABCklein") = .strabcklein
                    BindingContext(KntoData).EndCurrentEdit()
                    KntoCon.update()
                End With
            End If
            auswahl.Dispose()
        Catch ex As Exception
            With err
                .ProgrammName = "hvwKontenStamm, in cmdBilPosAuswahl"
                .VbStandardFehler(ex)
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Single quotes in the text parts are doubled so they stay inside the SQL literals; e.g. A'b
    ''' becomes 'A''b'. The parts are compared with LIKE, so wildcard characters in them act as
    ''' patterns. Only the first matching row's text is shown.
    ''' </summary>
    Private Sub BilPosSelect(ByVal AktPas As Integer, ByVal Abc As String, ByVal Rom As String, ByVal Arab As String, ByVal abcklein As String)
        Try
            Using BilPosCon As New hvwDBCon.hvwDBConNET
                BilPosCon.pfad = Info.HvDbPfadMand
                Dim PosData As DataTable = BilPosCon.abfrageAusführen("SELECT * FROM BilanzPos WHERE BilPosAktPass = " & AktPas _
                                                                    & " AND BilPosABC LIKE '" & Replace(Abc, "'", "''") _
                                                                    & "' AND BilPosRöm LIKE '" & Replace(Rom, "'", "''") _
                                                                    & "' AND BilPosArab LIKE '" & Replace(Arab, "'", "''") _
                                                                    & "' AND BilPosABCklein LIKE '" & Replace(abcklein, "'", "''") & "'")
                If PosData.Rows.Count = 0 Then
                    lblBilPosText.Text = ""
                Else
                    lblBilPosText.Text = PosData.Rows(0).Item("BilPosText")
                End If
            End Using
        Catch ex As Exception
            With err
                .ProgrammName = "hvwKontenStamm, in BilPosSelect"
                .VbStandardFehler(ex)
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Resets the five balance position columns to 0 and empty strings, saves through
    ''' KntoCon.update, and blanks both related labels.
    ''' </summary>
    Private Sub BilPosloeschen()
        Try
            KntoData.Rows(BindingContext(KntoData).Position).Item("KontoBilPosAktPass") = 0
            KntoData.Rows(BindingContext(KntoData).Position).Item("KontoBilPosABC") = ""
            KntoData.Rows(BindingContext(KntoData).Position).Item("KontoBilPosRöm") = ""
            KntoData.Rows(BindingContext(KntoData).Position).Item("KontoBilPosArab") = ""
            KntoData.Rows(BindingContext(KntoData).Position).Item("KontoBilPosABCklein") = ""
            KntoCon.update()
            lblAktPass.Text = ""
            lblBilPosText.Text = ""
        Catch ex As Exception
            With err
                .ProgrammName = "hvwKontenStamm, in cmdBilPosloeschen"
                .VbStandardFehler(ex)
            End With
        End Try
    End Sub

    ''' <summary>
    ''' Makes the SbkGuv account field the toolbar selection target (3).
    ''' </summary>
    Private Sub inpKontoSbkGuvontoNr_Enter(sender As Object, e As EventArgs) Handles inpKontoSbkGuvKontoNr.Enter
        KontoAuswahlHilfeID = 3
    End Sub
End Class
