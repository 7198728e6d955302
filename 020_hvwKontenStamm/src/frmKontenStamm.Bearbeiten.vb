' Handles editing of the account master records of the selected booking year on this form. The two
' linked account-number fields are checked on Enter and Leave, and the toolbar commands create,
' delete and save rows of KntoData. Creating and saving first run FehlerPruefungen, which checks
' cross-field rules and, in closing mode, resets and saves incomplete definitions itself. A new
' row is either copied field by field from an existing account of the same year or built by
' LeererKontenstammsatz, then written through KntoCon, after which the year's table is queried
' again. Deleting is refused while balance records exist for the account, and afterwards the
' position moves to the preceding row.
Imports quariRa.commonFunctions
Imports quariRa
Imports hvwDBCon
Imports hvwAuswahlhilfen
Imports hvwZwInfo

Partial Public Class frmKontenStamm
    Inherits quariRa.hvwStandardForm
    ''' <summary>
    ''' F2 opens the account search help with number 3; Enter passes the number to UstKontoPruefen
    ''' without clearing the label first and without checking what it wrote, so an unknown number is
    ''' reported only by the Leave handler below.
    ''' </summary>
    Private Sub inpKontoSbkGuvKontoNr_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles inpKontoSbkGuvKontoNr.KeyDown
        If e.KeyCode = Windows.Forms.Keys.F2 Then
            KntoSuchhilfe(3)
        ElseIf e.KeyCode = Windows.Forms.Keys.Enter Then
            ' Blank or whitespace-only input counts as no account and just clears the description
            ' label.
            If Trim(inpKontoSbkGuvKontoNr.Text) = "" Then
                lblSbkGuvKontoNrBezeich.Text = ""
            ElseIf IsNumeric(inpKontoSbkGuvKontoNr.Text) = True Then
                UstKontoPruefen(inpKontoSbkGuvKontoNr.Text, lblSbkGuvKontoNrBezeich)
            Else
                ' Non-numeric text is rejected, and both field and label are cleared so no stale
                ' description stays next to the field.
                MsgBox("ungültige Eingabe", , "Konto muss Zahlenwert sein.")
                inpKontoSbkGuvKontoNr.Text = ""
                lblSbkGuvKontoNrBezeich.Text = ""
            End If
        End If
    End Sub

    ''' <summary>
    ''' The same three cases as for Enter apply when focus leaves the field, but only here is an
    ''' unknown number reported.
    ''' </summary>
    Private Sub inpKontoSbkGuvKontoNr_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles inpKontoSbkGuvKontoNr.Leave
        If Trim(inpKontoSbkGuvKontoNr.Text) = "" Then
            lblSbkGuvKontoNrBezeich.Text = ""
        ElseIf IsNumeric(inpKontoSbkGuvKontoNr.Text) = True Then
            ' The label is cleared before the lookup so that the comparison below sees only what
            ' UstKontoPruefen wrote in this call, not a description left from an earlier number.
            lblSbkGuvKontoNrBezeich.Text = ""
            UstKontoPruefen(inpKontoSbkGuvKontoNr.Text, lblSbkGuvKontoNrBezeich)
            ' The lookup's "ungültige UstKontoNr" label means the number is not in the account
            ' list, and focus is sent back to the field.
            If lblSbkGuvKontoNrBezeich.Text = "ungültige UstKontoNr" Then
                MsgBox("KontoSbkGuv-KontoNummer ist nicht im Kontenstamm enthalten")
                ' Focus is put back on the field, so the user returns to it until the number is
                ' corrected or cleared.
                inpKontoSbkGuvKontoNr.Focus()
            Else
            End If
        Else
            MsgBox("ungültige Eingabe", , "Konto muss Zahlenwert sein.")
            inpKontoSbkGuvKontoNr.Text = ""
            lblSbkGuvKontoNrBezeich.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Stores 2 in the form-level KontoAuswahlHilfeID when this field gains focus; the same number
    ''' is passed to KntoSuchhilfe on F2 below.
    ''' </summary>
    Private Sub inpKontoEbkKontoNr_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles inpKontoEbkKontoNr.Enter
        KontoAuswahlHilfeID = 2
    End Sub

    ''' <summary>
    ''' Same Enter and F2 handling as the SbkGuv field, with search-help number 2 and its own
    ''' description label.
    ''' </summary>
    Private Sub inpKontoEbkKontoNr_KeyDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles inpKontoEbkKontoNr.KeyDown
        If e.KeyCode = Windows.Forms.Keys.F2 Then
            KntoSuchhilfe(2)
        ElseIf e.KeyCode = Windows.Forms.Keys.Enter Then
            If Trim(inpKontoEbkKontoNr.Text) = "" Then
                lblEbkKontoNrBezeich.Text = ""
            ElseIf IsNumeric(inpKontoEbkKontoNr.Text) = True Then
                UstKontoPruefen(inpKontoEbkKontoNr.Text, lblEbkKontoNrBezeich)
            Else
                MsgBox("ungültige Eingabe", , "Konto muss Zahlenwert sein.")
                inpKontoEbkKontoNr.Text = ""
                lblEbkKontoNrBezeich.Text = ""
            End If
        End If
    End Sub

    Private Sub inpKontoEbkKontoNr_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles inpKontoEbkKontoNr.Leave
        If Trim(inpKontoEbkKontoNr.Text) = "" Then
            lblEbkKontoNrBezeich.Text = ""
        ElseIf IsNumeric(inpKontoEbkKontoNr.Text) = True Then
            ' Cleared first for the same reason as in the SbkGuv Leave handler: the check below
            ' must only see this lookup's result.
            lblEbkKontoNrBezeich.Text = ""
            UstKontoPruefen(inpKontoEbkKontoNr.Text, lblEbkKontoNrBezeich)
            ' The lookup's "ungültige UstKontoNr" label means the number is not in the account
            ' list, and focus is sent back to the field.
            If lblEbkKontoNrBezeich.Text = "ungültige UstKontoNr" Then
                MsgBox("KontoEbk-KontoNummer ist nicht im Kontenstamm enthalten")
                inpKontoEbkKontoNr.Focus()
            Else
            End If
        Else
            MsgBox("ungültige Eingabe", , "Konto muss Zahlenwert sein.")
            inpKontoEbkKontoNr.Text = ""
            lblEbkKontoNrBezeich.Text = ""
        End If
    End Sub

    Private Sub cmdHilfe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' Creates an account: it validates the record on screen, asks for a number of at least four
    ''' characters, and refuses it when KntoData already holds that KontoNr. Otherwise it builds the
    ''' row from a template account or empty, saves it and moves to it.
    ''' </summary>
    Public Overrides Sub tscmdNeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            ' Validation comes first, so no new account can be opened while the current record
            ' breaks a rule of FehlerPruefungen.
            If FehlerPruefungen(False) = False Then Exit Sub

            Dim sachkontenNummer As String = ""
            Dim intKontostammpos As Integer = -1

            ' The empty start value enters the loop once; it repeats only after an entry of three
            ' characters or fewer, and any longer entry leaves by Exit Do after the lookup.
            Do While sachkontenNummer.Length <= 3

                ' The previous entry is passed in again on each round of the loop.
                sachkontenNummer = hvwMsgBox.inputMessage(
                    "um ein neues Konto zu eröffnen, geben Sie jetzt die neue Kontonummer 4-, 5- oder 6-stellig ein: ",
                    InputFeld.InputField.EFeldType.Text, 6, "neuen Kontenstamm eröffnen", sachkontenNummer, True, True, "")

                If sachkontenNummer = "" Then 'cancel
                    Exit Sub
                End If

                ' Len counts characters, not digits: "12" (length 2) is rejected while "0001"
                ' (length 4) passes, and the text is not checked for being numeric here.
                If Len(sachkontenNummer) < 4 Then
                    MsgBox("Kontonummer wurde zu kurz eingegeben." & vbNewLine & "Kontonummern müssen 4-, 5- oder 6-stellig eingegeben werden." & vbNewLine & vbNewLine & "Z.B. Kontonummer 1 muss als 0001 eingegeben werden.", MsgBoxStyle.Exclamation, "Kontonummer hat falsche Anzahl Stellen")
                Else
                    ' A new DataView sorted on KontoNr lets Find do an exact match on the sort
                    ' key; it returns the row index in the view or -1, and only whether the result
                    ' is below 0 is used afterwards.
                    Dim KntoDataView = New DataView(KntoData)
                    KntoDataView.Sort = "KontoNr"
                    intKontostammpos = KntoDataView.Find(sachkontenNummer)
                    Exit Do
                End If
            Loop


            ' -1 means the number is not among the loaded rows of the year; any index of 0 or more
            ' leads to the "existiert bereits" message at the end.
            If intKontostammpos < 0 Then
                ' hvwUebernahme is initialised with the session info and booking year before its
                ' dialog is loaded; a non-empty result is used as the template account number, an
                ' empty one leads to an empty record.
                hvwUebernahme.init(Info, AuswahlBuJahr)
                Dim kontoVorlagenNummer As String = hvwUebernahme.LadeUebernahmeForm(InputFeld.InputField.EFeldType.Text, 6,
                        "Daten von vorhandenem Konto übernehmen",
                        "Ein neuer, leerer Konten-Stammsatz wurde angelegt." & vbNewLine & vbNewLine &
                        "Sie können jetzt die Kontendaten von einem bereits vorhandenen Kontoenstamm automatisch übernehmen (Arbeitsersparnis)." & vbNewLine &
                        "Um Kontendaten von einem bereits vorhandenen Kontenstamm zu übernehmen geben Sie die Konto-Nr des abgebenden Kontos ein und klicken Sie auf OK." & vbNewLine & vbNewLine &
                        "Sie können auch mit Konten-Auswahlhilfe eine Kontonummer aussuchen.", " OK Kontendaten übernehmen", "Konten Auswahlhilfe")

                ' The row takes KntoData's schema but is not added yet, so it can be filled here
                ' or replaced by the empty record before Rows.Add.
                Dim neuerKnStRecord = KntoData.NewRow

                If Len(kontoVorlagenNummer) > 0 Then 'danach soll nur dann gefragt werden, ob von einem shon vorhandnen Konto Daten uebernommen werden sollen
                    ' The template is read from the database for the same year; single quotes in
                    ' the entered number are doubled so it stays one SQL string literal, and RTrim
                    ' removes trailing spaces from the stored KontoNr before the comparison.
                    VergleichKntoData = VergleichKntoCon.abfrageAusführen("SELECT * FROM ObjKanzleiKontenstamm WHERE KontoJJ = " & AuswahlBuJahr & " AND RTrim(KontoNr) LIKE '" & Replace(Trim(kontoVorlagenNummer), "'", "''") & "'")
                    ' Position 0 makes the With block below read the first row returned.
                    Me.BindingContext(VergleichKntoData).Position = 0

                    With VergleichKntoData.Rows(Me.BindingContext(VergleichKntoData).Position)

                        ' Year, number and description come from the new account, not the
                        ' template; number 4711, for example, gets the description "Sachkonto-Nr
                        ' 4711".
                        neuerKnStRecord.Item("KontoJJ") = AuswahlBuJahr
                        neuerKnStRecord.Item("KontoNr") = sachkontenNummer
                        neuerKnStRecord.Item("KontoBezeichnung") = "Sachkonto-Nr " & sachkontenNummer
                        neuerKnStRecord.Item("KontoAnmerkung1") = .Item("KontoAnmerkung1")
                        neuerKnStRecord.Item("KontoAnmerkung2") = .Item("KontoAnmerkung2")
                        neuerKnStRecord.Item("KontoTypus") = .Item("KontoTypus")
                        neuerKnStRecord.Item("KontoUstProz") = .Item("KontoUstProz")

                        ' A null KontoUstKtoNr in the template becomes an empty string, the same
                        ' value LeererKontenstammsatz stores.
                        If .IsNull("KontoUstKtoNr") Then
                            neuerKnStRecord.Item("KontoUstKtoNr") = ""
                        Else
                            neuerKnStRecord.Item("KontoUstKtoNr") = .Item("KontoUstKtoNr")
                        End If

                        neuerKnStRecord.Item("KontoBkENAbrDef") = .Item("KontoBkENAbrDef")
                        neuerKnStRecord.Item("KontoBkBlockPos") = .Item("KontoBkBlockPos")
                        neuerKnStRecord.Item("KontoBkEinnAusgPos") = .Item("KontoBkEinnAusgPos")
                        neuerKnStRecord.Item("KontoBkAbrVerdichtKz") = .Item("KontoBkAbrVerdichtKz")
                        neuerKnStRecord.Item("KontoAbrSchlPos") = .Item("KontoAbrSchlPos")
                        neuerKnStRecord.Item("KontoAbrUstProz") = .Item("KontoAbrUstProz")
                        neuerKnStRecord.Item("KontoBkEinnUstProz") = .Item("KontoBkEinnUstProz")
                        neuerKnStRecord.Item("KontoÖNORMAbrPos_I_II_III") = .Item("KontoÖNORMAbrPos_I_II_III")
                        neuerKnStRecord.Item("KontoÖNORMAbrPos_ABC") = .Item("KontoÖNORMAbrPos_ABC")
                        neuerKnStRecord.Item("KontoÖNORMAbrBlockPos") = .Item("KontoÖNORMAbrBlockPos")
                        neuerKnStRecord.Item("KontoÖNORMAbrKontenArt") = .Item("KontoÖNORMAbrKontenArt")
                        neuerKnStRecord.Item("KontoHeEinnAusgPos") = .Item("KontoHeEinnAusgPos")
                        neuerKnStRecord.Item("KontoHeAbrVerdichtKz") = .Item("KontoHeAbrVerdichtKz")
                        neuerKnStRecord.Item("KontoBeiblPos") = .Item("KontoBeiblPos")
                        neuerKnStRecord.Item("KontoBeiblVerdichtKz") = .Item("KontoBeiblVerdichtKz")
                        neuerKnStRecord.Item("KontoHmzresPos") = .Item("KontoHmzresPos")
                        neuerKnStRecord.Item("KontoHmzresVerdichtKz") = .Item("KontoHmzresVerdichtKz")
                        neuerKnStRecord.Item("KontoErhbeitrPos") = .Item("KontoErhbeitrPos")
                        neuerKnStRecord.Item("KontoErhbeitrVerdichtKz") = .Item("KontoErhbeitrVerdichtKz")
                        neuerKnStRecord.Item("KontoVoranmPos") = .Item("KontoVoranmPos")
                        neuerKnStRecord.Item("KontoAbschlArt") = .Item("KontoAbschlArt")
                        neuerKnStRecord.Item("KontoSbkGuvKontoNr") = .Item("KontoSbkGuvKontoNr")
                        neuerKnStRecord.Item("KontoEbkKontoNr") = .Item("KontoEbkKontoNr")
                        neuerKnStRecord.Item("KontoStornoDatum") = .Item("KontoStornoDatum")
                        ' From here on the fields get the same fixed values as in
                        ' LeererKontenstammsatz instead of being copied, so only the settings
                        ' above and KontoBmdBuchungsSymbol carry over from the template.
                        neuerKnStRecord.Item("KontoZusatzdatenJN") = 0
                        neuerKnStRecord.Item("KontoPos1") = 0
                        neuerKnStRecord.Item("KontoPos2") = 0
                        neuerKnStRecord.Item("KontoPos3") = 0
                        neuerKnStRecord.Item("KontoBilPosAktPass") = 0
                        neuerKnStRecord.Item("KontoBilPosABC") = ""
                        neuerKnStRecord.Item("KontoBilPosRöm") = ""
                        neuerKnStRecord.Item("KontoBilPosArab") = ""
                        neuerKnStRecord.Item("KontoBilPosABCklein") = ""
                        neuerKnStRecord.Item("KontoSachKtNr") = ""
                        neuerKnStRecord.Item("KontoBuchArt") = ""
                        neuerKnStRecord.Item("KontoHVSperre") = ""
                        neuerKnStRecord.Item("KontoVerdichtKZ") = ""
                        neuerKnStRecord.Item("KontoSAPKtNr") = ""
                        neuerKnStRecord.Item("KontoSAPKtNr2") = ""
                        neuerKnStRecord.Item("KontoPVAKz") = 0
                        neuerKnStRecord.Item("KontoPVAZusatz") = False
                        neuerKnStRecord.Item("KontoVSTKuerz") = 0
                        neuerKnStRecord.Item("KontoEstgPflichtig") = 0
                        neuerKnStRecord.Item("KontoRechtsbereich") = 0
                        ' The booking symbol is copied when present and otherwise set to an empty
                        ' string, as in the empty record.
                        If Not .IsNull("KontoBmdBuchungsSymbol") Then
                            neuerKnStRecord.Item("KontoBmdBuchungsSymbol") = .Item("KontoBmdBuchungsSymbol")
                        Else
                            neuerKnStRecord.Item("KontoBmdBuchungsSymbol") = ""
                        End If
                    End With
                Else
                    ' Without a template number the row is replaced by the all-default record
                    ' built for this number.
                    neuerKnStRecord = LeererKontenstammsatz(sachkontenNummer)
                End If

                ' After Rows.Add, KntoCon.update writes the row, and KntoData is then replaced by
                ' a fresh query for the year, so the code below works with the table as read back
                ' from the database.
                KntoData.Rows.Add(neuerKnStRecord)
                KntoCon.update()
                KntoData = KntoCon.abfrageAusführen("SELECT * FROM ObjKanzleiKontenstamm WHERE KontoJJ = " & AuswahlBuJahr)

                ' DatenSatzSuchen runs only after SelKtoNr holds the new number, the same order
                ' NavigiereZumVorherigenKonto uses after setting SelKtoNr.
                KntoSelect()
                SelKtoNr.Focus()
                SelKtoNr.Text = sachkontenNummer
                DatenSatzSuchen()
                Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Sachkonto wurde erfolgreich angelegt", ToolTipIcon.Info)


            Else
                ' Reached when Find returned 0 or more; nothing is written in that case.
                MsgBox("Das Sach-Konto " & sachkontenNummer & " existiert bereits.", MsgBoxStyle.Exclamation, "Abbruch")

            End If


        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in cmdKontoNeueröff_Click"
            Call err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' A new account of the chosen year with every setting at its "keine Definition" value, not yet added to KntoData.
    ''' </summary>
    Private Function LeererKontenstammsatz(ByVal sachkontenNummer As String) As DataRow
        Dim neuerKnStRecord = KntoData.NewRow
        neuerKnStRecord.Item("KontoJJ") = AuswahlBuJahr
        neuerKnStRecord.Item("KontoNr") = sachkontenNummer
        neuerKnStRecord.Item("KontoBezeichnung") = "Sachkonto-Nr " & sachkontenNummer
        neuerKnStRecord.Item("KontoAnmerkung1") = ""
        neuerKnStRecord.Item("KontoAnmerkung2") = ""
        neuerKnStRecord.Item("KontoTypus") = 0
        neuerKnStRecord.Item("KontoUstProz") = 0
        neuerKnStRecord.Item("KontoUstKtoNr") = ""
        neuerKnStRecord.Item("KontoBkENAbrDef") = 0
        neuerKnStRecord.Item("KontoBkBlockPos") = 0
        neuerKnStRecord.Item("KontoBkEinnAusgPos") = 0
        neuerKnStRecord.Item("KontoBkAbrVerdichtKz") = 0
        neuerKnStRecord.Item("KontoAbrSchlPos") = 0
        neuerKnStRecord.Item("KontoAbrUstProz") = 0
        neuerKnStRecord.Item("KontoBkEinnUstProz") = 0
        neuerKnStRecord.Item("KontoÖNORMAbrPos_I_II_III") = 0
        neuerKnStRecord.Item("KontoÖNORMAbrPos_ABC") = 0
        neuerKnStRecord.Item("KontoÖNORMAbrBlockPos") = 0
        neuerKnStRecord.Item("KontoÖNORMAbrKontenArt") = 0
        neuerKnStRecord.Item("KontoHeEinnAusgPos") = 0
        neuerKnStRecord.Item("KontoHeAbrVerdichtKz") = 0
        neuerKnStRecord.Item("KontoBeiblPos") = 0
        neuerKnStRecord.Item("KontoBeiblVerdichtKz") = 0
        neuerKnStRecord.Item("KontoHmzresPos") = 0
        neuerKnStRecord.Item("KontoHmzresVerdichtKz") = 0
        neuerKnStRecord.Item("KontoErhbeitrPos") = 0
        neuerKnStRecord.Item("KontoErhbeitrVerdichtKz") = 0
        neuerKnStRecord.Item("KontoVoranmPos") = 0
        neuerKnStRecord.Item("KontoAbschlArt") = 0
        neuerKnStRecord.Item("KontoSbkGuvKontoNr") = ""
        neuerKnStRecord.Item("KontoEbkKontoNr") = ""
        ' KontoStornoDatum gets a fixed date rather than DBNull; a copied record takes whatever
        ' date its template holds.
        neuerKnStRecord.Item("KontoStornoDatum") = CDate("30.12.1899")
        neuerKnStRecord.Item("KontoZusatzdatenJN") = 0
        neuerKnStRecord.Item("KontoPos1") = 0
        neuerKnStRecord.Item("KontoPos2") = 0
        neuerKnStRecord.Item("KontoPos3") = 0
        neuerKnStRecord.Item("KontoBilPosAktPass") = 0
        neuerKnStRecord.Item("KontoBilPosABC") = ""
        neuerKnStRecord.Item("KontoBilPosRöm") = ""
        neuerKnStRecord.Item("KontoBilPosArab") = ""
        neuerKnStRecord.Item("KontoBilPosABCklein") = ""
        neuerKnStRecord.Item("KontoSachKtNr") = ""
        neuerKnStRecord.Item("KontoBuchArt") = ""
        neuerKnStRecord.Item("KontoHVSperre") = ""
        neuerKnStRecord.Item("KontoVerdichtKZ") = ""
        neuerKnStRecord.Item("KontoSAPKtNr") = ""
        neuerKnStRecord.Item("KontoSAPKtNr2") = ""
        neuerKnStRecord.Item("KontoPVAKz") = 0
        ' KontoPVAZusatz is the only Boolean field; every other flag is set to 0 or an empty
        ' string.
        neuerKnStRecord.Item("KontoPVAZusatz") = False
        neuerKnStRecord.Item("KontoVSTKuerz") = 0
        neuerKnStRecord.Item("KontoEstgPflichtig") = 0
        neuerKnStRecord.Item("KontoRechtsbereich") = 0
        neuerKnStRecord.Item("KontoBmdBuchungsSymbol") = ""
        Return neuerKnStRecord
    End Function

    ''' <summary>
    ''' Deletes the account shown: it is refused when balance records exist for SelKtoNr in the
    ''' booking year, and otherwise it asks for confirmation, deletes the current row and moves to
    ''' the preceding one.
    ''' </summary>
    Public Overrides Sub tscmdLoeschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Try
            If KontoIstBebucht() Then Exit Sub
            If WurdeLöschenBestätigt() = False Then
                Exit Sub
            End If

            ' The position is read before the delete, because NavigiereZumVorherigenKonto needs
            ' the index the deleted row had.
            Dim currentRowIndex As Integer = Me.BindingContext(KntoData).Position
            LöscheKonto()
            NavigiereZumVorherigenKonto(currentRowIndex)
            Info.NotifyService.ShowBalloonTip(5000, "Erfolg", "Sachkonto wurde erfolgreich gelöscht", ToolTipIcon.Info)

        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in cmdKontoLöschen_Click"
            Call err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Steps back one row from the given index and stays at 0 when the first row was removed:
    ''' deleting at position 5 shows row 4, deleting at 0 shows the new row 0. With no rows left,
    ''' nothing is shown.
    ''' </summary>
    Private Sub NavigiereZumVorherigenKonto(ByVal currentRowIndex As Integer)
        If KntoData.Rows.Count() = 0 Then Exit Sub

        If currentRowIndex > 0 Then
            currentRowIndex = currentRowIndex - 1
        End If

        Me.BindingContext(KntoData).Position = currentRowIndex
        ' SelKtoNr gets the KontoNr of the row that is now current, and DatenSatzSuchen runs with
        ' that number.
        SelKtoNr.Text = KntoData.Rows(Me.BindingContext(KntoData).Position).Item("KontoNr")
        DatenSatzSuchen()
    End Sub

    Private Sub LöscheKonto()
        ' EndCurrentEdit commits pending edits of the bound controls before the row at the current
        ' position is marked deleted and KntoCon.update writes the change.
        Me.BindingContext(KntoData).EndCurrentEdit()
        KntoData.Rows(Me.BindingContext(KntoData).Position).Delete()
        KntoCon.update()
    End Sub

    Private Function WurdeLöschenBestätigt() As Boolean
        ' Only a Yes answer returns True; No keeps the record.
        Return MsgBox("Kontenstammsatz löschen ?", MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Bitte bestätigen Sie") = MsgBoxResult.Yes

    End Function

    Private Function KontoIstBebucht() As Boolean

        ' Loads the balance records of ObjKanzleiSalden for the booking year whose trimmed
        ' SSKontoNr matches SelKtoNr, quotes doubled as above; a single row is enough to block
        ' deletion, and the count is shown.
        ObjSSData = ObjSSCon.abfrageAusführen("SELECT * FROM ObjKanzleiSalden WHERE SSJJ = " & AuswahlBuJahr & " AND RTrim(SSKontoNr) LIKE '" & Replace(Trim(SelKtoNr.Text), "'", "''") & "'")
        If (ObjSSData.Rows.Count > 0) Then
            MsgBox("Kontenstammsatz mit der Konto-Nr: " & SelKtoNr.Text & " ist nicht löschbar, da im Buchungsjahr: " & AuswahlBuJahr & " Saldensätze und Buchungen zu diesem Konto existieren." & vbNewLine &
                   "Zu dieser Konto-Nr wurden insgesamt " & ObjSSData.Rows.Count & " SaldenSätze gefunden", MsgBoxStyle.OkOnly, "Löschung nicht möglich")
            Return True
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Runs the form's checks each time the description field loses focus, so an empty description
    ''' or an incomplete definition is reported at once.
    ''' </summary>
    Private Sub inpKontoBezeichnung_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles inpKontoBezeichnung.Leave
        If FehlerPruefungen(False) = False Then Exit Sub

    End Sub
    ''' <summary>
    ''' Checks the record on screen in a fixed order and returns False at the first rule it breaks,
    ''' after telling the user; True means every rule holds, and an exception is reported and also
    ''' gives False. With formClosing True, the two accounting-definition rules repair instead of
    ''' only reporting.
    ''' </summary>
    Private Function FehlerPruefungen(Optional ByVal formClosing As Boolean = False) As Boolean
        Try

            ' Only an exactly empty description fails; text made of spaces passes this test.
            If inpKontoBezeichnung.Text = "" Then
                Info.NotifyService.ShowBalloonTip(5000, "Fehler", "KontoBezeichnung darf nicht leer gelassen werden", ToolTipIcon.Error)
                inpKontoBezeichnung.Focus()
                Return False
            End If

            ' Without an Ust account number (blank after Trim), cmbKontoUstProz may only be at
            ' index 0 or 1, unless cmbKontoVoranmPos shows "USt Code 090"; index 2 with an empty
            ' number fails, for example.
            If Trim(inpKontoUstKtoNr.Text) = "" And cmbKontoVoranmPos.Text <> ("USt Code 090") Then 'USt-Code-90 ist ausgenommen
                If cmbKontoUstProz.SelectedIndex > 1 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Da ein UstProzentsatz definiert wurde muß auch eine UstKontoNummer definiert werden." & vbNewLine &
                                                      "! Ausgenommen UST-Code 90 (Umsatzsteuerberichtigung) !", ToolTipIcon.Error)
                    Return False
                End If
            End If

            ' The Bk definition counts as incomplete when cmbBkENAbrDef is not at 0 and the block,
            ' income/expense or Abr. Ust combo box is at index 0, or the block combo box has no
            ' selection (-1).
            If cmbBkENAbrDef.SelectedIndex <> 0 And (cmbBkBlockPos.SelectedIndex = 0 Or cmbBkBlockPos.SelectedIndex = -1 Or cmbBkEinnAusgPos.SelectedIndex = 0 Or cmbBkAbrUstProz.SelectedIndex = 0) Then
                If TabControl1.SelectedTab.TabIndex <> TabControl1.TabPages(1).TabIndex Then TabControl1.TabPages(1).Select()
                'kein automatisches Wechseln der Buchhaltungsdaten
                If formClosing = False Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Wenn ""Bk-Mieter/Eigentümer-Abr:"" definiert ist, dann müssen auch die Felder ""BK-Block-Auswahl:"" und ""BK-Einn-/Ausgaben-Def:"" und ""Abr.UstProzentsatz:"" definiert sein.", ToolTipIcon.Error)
                    ' Each marker shows only when its own combo box is at 0 or unselected, so only
                    ' the missing fields are flagged.
                    picPflichtfeldBkBlockAusw.Visible = (cmbBkBlockPos.SelectedIndex <= 0)
                    picPflichtfeldBkEinnAusgDef.Visible = (cmbBkEinnAusgPos.SelectedIndex <= 0)
                    picPflichtfeldBkAbrUstProz.Visible = (cmbBkAbrUstProz.SelectedIndex <= 0)
                    Return False
                Else 'eventuell automatisches Wechseln der Buchhaltungsdaten
                    MsgBox("Wenn ""Bk-Mieter/Eigentümer-Abr:"" definiert ist, dann müssen auch die Felder ""BK-Block-Auswahl:"" und ""Abr.UstProzentsatz:"" definiert sein. BK-Abrechnungs-Definition wird auf ""keine Defintion"" gestellt.", MsgBoxStyle.Exclamation, "unvollständige Bk-Abrech-Definitionen")
                    ' In closing mode the definition is reset both in the combo box and in the
                    ' current KntoData row, then saved with DatenSpeichern; the check still
                    ' returns False.
                    cmbBkENAbrDef.SelectedIndex = 0
                    KntoData.Rows(Me.BindingContext(KntoData).Position).Item("KontoBkENAbrDef") = 0                            'min Wert
                    DatenSpeichern()
                    Return False
                End If
            Else
                ' When the rule holds, all three markers are hidden, which clears flags left by an
                ' earlier failed check.
                picPflichtfeldBkBlockAusw.Visible = False
                picPflichtfeldBkEinnAusgDef.Visible = False
                picPflichtfeldBkAbrUstProz.Visible = False
            End If

            ' The ÖNORM position needs the second block combo box and the same cmbBkAbrUstProz
            ' that the rule above checks.
            If cmbAbrPos2.SelectedIndex <> 0 And (cmbBkBlockPos2.SelectedIndex = 0 Or cmbBkBlockPos2.SelectedIndex = -1 Or cmbBkAbrUstProz.SelectedIndex = 0) Then

                If TabControl1.SelectedTab.TabIndex <> TabControl1.TabPages(2).TabIndex Then TabControl1.TabPages(2).Select()
                If formClosing = False Then
                    Info.NotifyService.ShowBalloonTip(5000, "Fehler", "Wenn ""ÖNORM A4000-Abrechnung Konto-Abrech.Position:"" definiert ist, dann müssen auch die Felder ""BK-Block-Auswahl:"" und ""Abr.UstProzentsatz:"" definiert sein.", ToolTipIcon.Error)
                    cmbAbrPos2.Focus()
                    Return False
                Else
                    MsgBox("Wenn ""ÖNORM A4000-Abrechnung Konto-Abrech.Position:"" definiert ist, dann müssen auch die Felder ""BK-Block-Auswahl:"" und ""Abr.UstProzentsatz:"" definiert sein. ÖNORM A4000-Abrechnungs-Definition wird auf ""keine Defintion"" gestellt.", MsgBoxStyle.Exclamation, "unvollständige ÖNORM-Abrech-Definitionen")
                    ' In closing mode the position is reset to 0 and SaveAbrPosition is called;
                    ' unlike the Bk rule, the check then goes on to the He rule instead of
                    ' returning.
                    cmbAbrPos2.SelectedIndex = 0
                    Call SaveAbrPosition()
                End If
            End If

            ' The He rule applies in both modes: a compression mark other than index 0 without an
            ' income/expense definition makes the check fail.
            If cmbHeEinnAusgPos.SelectedIndex = 0 And cmbHeAbrVerdichtKz.SelectedIndex <> 0 Then
                If TabControl1.SelectedTab.TabIndex <> TabControl1.TabPages(3).TabIndex Then TabControl1.TabPages(3).Select()
                MsgBox("Wenn ""He-Einn-/Ausg-Def:"" nicht definiert ist, dann dürfen auch die übrigen Felder nicht definiert sein.", MsgBoxStyle.Exclamation, "Fehler in He-Abrech-Definitionen")
                cmbHeEinnAusgPos.Focus()
                Return False
            End If

            Return True
        Catch ex As Exception
            err.ProgrammName = "hvwKontenStamm, in FehlerPruefungen"
            Call err.VbStandardFehler(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Saving runs the checks without the closing repair, then commits the bound edit and writes
    ''' KntoData through KntoCon; when a rule fails, nothing is written.
    ''' </summary>
    Public Overrides Sub tscmdSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        If FehlerPruefungen(False) = False Then Exit Sub

        Me.BindingContext(KntoData).EndCurrentEdit()
        KntoCon.update()

    End Sub
    ''' <summary>
    ''' Handles the form's KeyDown: F7, F8 and F9 act only when the last tab page is selected, where
    ''' the balance-position menu items are enabled, while F6 calls WechsleBuchungsJahr on any tab.
    ''' </summary>
    Private Sub hvwKontenStamm_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        If e.KeyCode = Keys.F7 And TabControl1.SelectedIndex = (TabControl1.TabCount - 1) Then
            BilanzPosAuswahlHV7()
        ElseIf e.KeyCode = Keys.F8 And TabControl1.SelectedIndex = (TabControl1.TabCount - 1) Then
            BilanzPosAuswahl()
        ElseIf e.KeyCode = Keys.F9 And TabControl1.SelectedIndex = (TabControl1.TabCount - 1) Then
            BilPosloeschen()
        ElseIf e.KeyCode = Keys.F6 Then
            WechsleBuchungsJahr(Nothing, Nothing)
        End If
    End Sub

    Private Sub TabControl1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles TabControl1.SelectedIndexChanged
        ' The balance-position items are enabled only on the last tab and only without read-only
        ' access; with read-only access the method exits early and leaves the items and MenuBar as
        ' they were.
        If TabControl1.SelectedIndex = (TabControl1.TabCount - 1) Then
            If Info.Zugriffsrecht.SachkontenStamm = Zugriffsrechte.Berechtigung.Lesezugriff Then Exit Sub

            MenuBar.Items("mnuBilHV7Auswahl").Enabled = True
            MenuBar.Items("mnuBilAuswahl").Enabled = True
            MenuBar.Items("mnuBilLeersetzen").Enabled = True
            MenuBar.Enabled = True
        Else
            MenuBar.Items("mnuBilHV7Auswahl").Enabled = False
            MenuBar.Items("mnuBilAuswahl").Enabled = False
            MenuBar.Items("mnuBilLeersetzen").Enabled = False
        End If
    End Sub

End Class
