' Keeps an invoice amount, a discount and the resulting transfer amount in step between the text
' boxes and the current row UeData.Rows(DataPositionUe). The discount box holds either a
' percentage or, when negative, a discount amount. The Validating handler and
' BetragsFelderSpeichern run the values from box to row through CalculateSktoToUeBetr or
' CalculateUeBetrToSkto, which use the shared field SktoBetrag as both input and result.
' AnzeigeBetragsFelder runs the other way, from row to boxes, and raises bNoValidateEvent so the
' handler stays quiet. Free-text lines per transfer are queried into UeTxtData through UeTxtCon,
' drawn as label pairs in PanelUeText and reloaded after each dialog closes.
Imports quariRa
Imports hvwDBCon

Partial Public Class frmÜberweis
    Inherits hvwStandardForm

    ''' <summary>
    ''' Wired to both the account-number box and the IBAN box, but only the account-number box leads
    ''' to an action; an IBAN change passes the guards and ends there.
    ''' </summary>
    Private Sub inpUeEmpfBankkonr_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpUeEmpfBankkonr.TextChanged, inpUeEmpfIBAN.TextChanged
        Try
            If Not FormGeladen Then Exit Sub ' bei Formaufbau ohne Wirkung
            If cmbUeBuchArt.SelectedIndex > 2 Then Exit Sub ' 0..2 = Einzahlung, 3..4 = Auszahlung
            ' While bNoTextChangedEvent is set, changes to these boxes trigger no creditor lookup.
            If bNoTextChangedEvent Then Exit Sub

            If sender.name = inpUeEmpfBankkonr.name Then
                If Not ParseDecimal(inpUeEmpfBankkonr.text) Then Exit Sub
                ' The typed account number is the Decimal key into KreditorKonten, and the value
                ' found becomes the creditor number whose data fills the recipient fields; any
                ' exception from the lookup or the fill is reported through err and not raised
                ' further.
                FillEmpfangDatenKreditor(CDec(KreditorKonten.Item(CDec(inpUeEmpfBankkonr.text))), False, False)
            End If

        Catch ex As Exception
            ' ProgrammName is set before VbStandardFehler so that the report names this handler;
            ' every Catch below follows the same pattern.
            err.ProgrammName = "frmÜberweis, in inpUeEmpfBankkonr_TextChanged"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the discount box or the invoice box is validated. Setting e.Cancel to the True
    ''' returned by the calculation keeps focus in the box, so a rejected value must be corrected
    ''' before leaving.
    ''' </summary>
    Private Sub inpUeBetrag_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles inpUeSktoProz.Validating, inpUeRechnugsBetr.Validating
        Try
            If bNoValidateEvent Then Exit Sub
            If Not FormGeladen Then Exit Sub ' ohne Wirkung bei nicht vorhandenen Daten
            ' Marked as changed before any parse check, so even an unparsable entry counts as an
            ' edit.
            bDataHasChanged = True
            If sender.name = inpUeSktoProz.name Then
                If Not ParseDecimal(inpUeSktoProz.text) Then Exit Sub
                ' SktoBetrag first holds the raw box value; CalculateSktoToUeBetr reads its sign
                ' to choose percent or amount mode and then overwrites it with the transfer
                ' amount.
                SktoBetrag = CDec(inpUeSktoProz.text)
                If SktoBetrag = 0 Then
                    ' No discount: the transfer equals the invoice again.
                    inpUeBetrag.Text = inpUeRechnugsBetr.Text
                    UeData.Rows(DataPositionUe).Item("UeSktoProz") = 0 '01.04.2012
                    UeData.Rows(DataPositionUe).Item("UeSktoBetrag") = 0
                    Exit Sub
                End If
                ' Zurückrechnung von Überw.-Betrag auf Sktobetrag und Bruttobetrag und Eintrag in Datenzeile
                e.Cancel = CalculateSktoToUeBetr()
            ElseIf sender.name = inpUeRechnugsBetr.name Then
                If Not ParseDecimal(inpUeRechnugsBetr.text) Then Exit Sub
                ' A zero invoice clears both boxes and all four amount columns, including the VAT
                ' amount, so no earlier discount survives.
                If CDec(inpUeRechnugsBetr.text) = 0 Then
                    inpUeSktoProz.Text = "0,00"
                    inpUeBetrag.Text = "0,00"
                    UeData.Rows(DataPositionUe).Item("UeBetrag") = 0
                    UeData.Rows(DataPositionUe).Item("UeUstBetrag") = 0
                    UeData.Rows(DataPositionUe).Item("UeSktoProz") = 0
                    UeData.Rows(DataPositionUe).Item("UeSktoBetrag") = 0
                    Exit Sub
                End If
                ' Hochrechnung von Sktobetrag auf Überw.-Betrag und Bruttobetrag und Eintrag in Datenzeile
                SktoBetrag = CDec(inpUeSktoProz.text)
                ' With no discount the row stores the invoice as UeBetrag and a VAT amount taken
                ' from MwstNeuRechnen.
                If SktoBetrag = 0 Then
                    inpUeBetrag.Text = inpUeRechnugsBetr.Text
                    UeData.Rows(DataPositionUe).Item("UeSktoProz") = 0
                    UeData.Rows(DataPositionUe).Item("UeBetrag") = CDec(inpUeRechnugsBetr.Text)
                    UeData.Rows(DataPositionUe).Item("UeUstBetrag") = MwstNeuRechnen()
                    UeData.Rows(DataPositionUe).Item("UeSktoBetrag") = 0
                    Exit Sub
                End If
                ' A nonzero discount goes through the same calculation as in the discount branch,
                ' e.g. invoice 1000 with 2.5 gives a transfer of 975.00.
                e.Cancel = CalculateSktoToUeBetr()
            End If
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in inpUeBetrag_Validating"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub AnzeigeBetragsFelder()
        Try
            ' bNoValidateEvent stays set while the boxes are filled from the row, so
            ' inpUeBetrag_Validating ignores these changes; it is cleared on both the normal and
            ' the error path.
            bNoValidateEvent = True
            'UeBetrag ist der Rechnungsbetrag; der Überw.-Betrag wird aus ihm und dem Skonto errechnet
            inpUeRechnugsBetr.Text = UeData.Rows(DataPositionUe).Item("UeBetrag")
            inpUeBetrag.Text = inpUeRechnugsBetr.Text
            ' Only when both discount columns are zero is the plain display used; otherwise the
            ' mode flag UeSktoKz decides what the discount box shows.
            If (UeData.Rows(DataPositionUe).Item("UeSktoProz") = 0) And
                (UeData.Rows(DataPositionUe).Item("UeSktoBetrag") = 0) Then
                inpUeSktoProz.Text = "0,00"
            Else
                If UeData.Rows(DataPositionUe).Item("UeSktoKz") = 0 Then
                    inpUeSktoProz.Text = CDec(UeData.Rows(DataPositionUe).Item("UeSktoProz")).ToString
                Else
                    ' Amount mode: the percent field shows the negative amount, e.g. -25, which the
                    ' calculation treats as an amount again.
                    inpUeSktoProz.Text = CStr(CDec(UeData.Rows(DataPositionUe).Item("UeSktoBetrag")))
                End If
                SktoBetrag = CDec(inpUeSktoProz.Text)
                ' False leaves the row unchanged, so only the transfer and VAT boxes are
                ' recomputed for display; a True for a rejected value is ignored here.
                CalculateSktoToUeBetr(False)
            End If
            bNoValidateEvent = False
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in inpUeBetrag_Validating"
            err.VbStandardFehler(ex)
            bNoValidateEvent = False
        End Try

    End Sub

    ''' <summary>
    ''' Turns the invoice box and the discount box into the transfer amount, shows it with its VAT
    ''' and, with bUpdateDatabase, writes invoice and discount back to the row. SktoBetrag must hold
    ''' the discount box value on entry and holds the transfer amount afterwards. Returns True when
    ''' the value is refused or an error occurs and False on success, which is what the Validating
    ''' handler uses to cancel.
    ''' </summary>
    Private Function CalculateSktoToUeBetr(Optional ByVal bUpdateDatabase As Boolean = True) As Boolean
        Try
            ' The 99.9 cap applies to percentages only; 99.9 % of 1000 still leaves a transfer of
            ' 1.00, and negative amounts are not capped here.
            If SktoBetrag > 99.9D Then
                ' ( von 999 max.1 Stelle abschneiden) und als Fehler-MsgBox ausgeben und Verzweigung beenden
                MsgBox("Mehr als 99,9% Skonto-Rabatt können nicht gestattet werden!",
                                vbExclamation, "Ungültiger Skonto-Prozent")
                Return True
            ElseIf SktoBetrag < 0 Then
                ' A negative value is a discount amount, not a percent: invoice 1200 with -50
                ' gives 1200 + (-50) = 1150.
                SktoBetrag = CDec(inpUeRechnugsBetr.Text) + CDec(inpUeSktoProz.Text)
            Else
                ' Percent mode: the discount is brought to two places through Format before it is
                ' subtracted, e.g. 1000 × 2.5 / 100 = 25.00, leaving 975.00.
                SktoBetrag = Format((CDec(inpUeRechnugsBetr.Text) * CDec(inpUeSktoProz.Text)) / 100, "0.00")
                SktoBetrag = CDec(inpUeRechnugsBetr.Text) - SktoBetrag     'in sktoneutralen Mediensatz: Feldinhalt = %-Satz, neuer Betrag - %Satz
            End If

            ' Refuses discounts that use up the whole invoice, e.g. -1200 on 1200 gives 0, and any
            ' discount on an invoice of 0.
            If SktoBetrag <= 0 Then
                ' ( von 999 max.1 Stelle abschneiden) und als Fehler-MsgBox ausgeben und Verzweigung beenden
                MsgBox("Betrag kleiner gleich 0 kann nicht als Überweisung freigegeben werden!",
                                vbExclamation, "Ungültiger Überweis-Betrag")
                Return True
            End If
            ' Rounded to cents before display; the VAT box is then refreshed from MwstNeuRechnen.
            SktoBetrag = Math.Round(SktoBetrag, 2)
            inpUeBetrag.Text = SktoBetrag.ToString
            inpUeUstBetrag.Text = MwstNeuRechnen().ToString
            If bUpdateDatabase Then
                ' The row always keeps the invoice in UeBetrag; the sign of the discount box
                ' decides which of UeSktoProz and UeSktoBetrag is the entered value and which is
                ' derived.
                If CDec(inpUeSktoProz.Text) < 0 Then
                    UeData.Rows(DataPositionUe).Item("UeBetrag") = CDec(inpUeRechnugsBetr.Text)
                    UeData.Rows(DataPositionUe).Item("UeSktoBetrag") = CDec(inpUeSktoProz.Text)
                    UeData.Rows(DataPositionUe).Item("UeSktoKz") = 1
                    Dim RechnungsBetrag As Decimal = CDec(inpUeRechnugsBetr.Text) / 100
                    ' Back-calculates the percentage from the amount, e.g. 25 / (1000 / 100) =
                    ' 2.50, kept to two places as the booking record carries it (so 50 on 1200 pays and
                    ' books 1,149.96); UeSktoKz = 1 marks the row as amount-based.
                    RechnungsBetrag = (CDec(inpUeSktoProz.Text) * -1) / RechnungsBetrag
                    RechnungsBetrag = Math.Round(RechnungsBetrag, 2)
                    UeData.Rows(DataPositionUe).Item("UeSktoProz") = RechnungsBetrag
                Else

                    UeData.Rows(DataPositionUe).Item("UeBetrag") = CDec(inpUeRechnugsBetr.Text)
                    UeData.Rows(DataPositionUe).Item("UeSktoProz") = CDec(inpUeSktoProz.Text)
                    UeData.Rows(DataPositionUe).Item("UeSktoKz") = 0
                    ' Percent mode also stores the discount as a negative amount, matching amount
                    ' mode: invoice 1000 and transfer 975 give (1000 - 975) × -1 = -25.
                    UeData.Rows(DataPositionUe).Item("UeSktoBetrag") = (CDec(inpUeRechnugsBetr.Text) - CDec(inpUeBetrag.Text)) * -1
                End If
            End If
            Return False
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in CalculateSktoToUeBetr"
            err.VbStandardFehler(ex)
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Same transfer calculation as CalculateSktoToUeBetr but without the 99.9 % cap, and with
    ''' bUpdateDatabase it writes only UeBetrag, leaving the discount columns as they are. Returns
    ''' True on a refused amount or an error; BetragsFelderSpeichern ignores the result.
    ''' </summary>
    Private Function CalculateUeBetrToSkto(Optional ByVal bUpdateDatabase As Boolean = True)
        Try
            If SktoBetrag < 0 Then
                SktoBetrag = CDec(inpUeRechnugsBetr.Text) + CDec(inpUeSktoProz.Text)
            Else
                SktoBetrag = Format((CDec(inpUeRechnugsBetr.Text) * CDec(inpUeSktoProz.Text)) / 100, "0.00")
                SktoBetrag = CDec(inpUeRechnugsBetr.Text) - SktoBetrag     'in sktoneutralen Mediensatz: Feldinhalt = %-Satz, neuer Betrag - %Satz
            End If
            If SktoBetrag <= 0 Then
                ' ( von 999 max.1 Stelle abschneiden) und als Fehler-MsgBox ausgeben und Verzweigung beenden
                MsgBox("Ein Überweisungs-Betrag kleiner gleich 0 kann nicht als Überweisung freigegeben werden!",
                                vbExclamation, "Ungültiger Überweis-Betrag")
                Return True
            End If
            SktoBetrag = Math.Round(SktoBetrag, 2)
            inpUeBetrag.Text = SktoBetrag.ToString
            inpUeUstBetrag.Text = MwstNeuRechnen().ToString
            If bUpdateDatabase Then UeData.Rows(DataPositionUe).Item("UeBetrag") = CDec(inpUeRechnugsBetr.Text)
            Return False
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in CalculateUeBetrToSkto"
            err.VbStandardFehler(ex)
            Return True
        End Try
    End Function

    ''' <summary>
    ''' Reloads the text lines of the current transfer, shows their count and rebuilds the label
    ''' pairs in PanelUeText from scratch.
    ''' </summary>
    Private Sub UeTxtSelect()
        Try
            If UeData.Rows.Count = 0 Then Exit Sub
            UeTxtData = UeTxtCon.abfrageAusführen("SELECT * FROM " & UeTextTabellenName &
                            " WHERE UtUeNr =" & UeData.Rows(DataPositionUe).Item("UeNr") &
                            " ORDER BY UtTextNr")
            lblAnzTextsätze.Text = UeTxtData.Rows.Count.ToString
            ' Scroll position and AutoScroll are reset before the rebuild because BaueDasLabel
            ' places labels at fixed offsets from the top; UeTxtLabelFuellen turns scrolling back
            ' on when enough lines exist.
            PanelUeText.AutoScrollPosition = New Point(0, 0)
            PanelUeText.AutoScroll = False
            If PanelUeText.Controls.Count > 0 Then LoescheDieLabels()
            If UeTxtData.Rows.Count > 0 Then
                ' LabelCounter drives the vertical position in BaueDasLabel, so it restarts at 0
                ' for each rebuild.
                LabelCounter = 0
                UeTxtLabelFuellen()
            End If
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in UeTxtSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds one label pair per text row in UtTextNr order. Rows with a null text are skipped
    ''' without using a slot, so rows 1, 2 (null) and 3 are drawn at y 0 and 25 as #01 and #03.
    ''' </summary>
    Private Sub UeTxtLabelFuellen()
        Try
            Dim i As Integer
            Dim n As Integer = 0

            For i = 0 To (UeTxtData.Rows.Count - 1)
                If Not IsDBNull(UeTxtData.Rows(i).Item("UtTextzeile")) Then
                    n = UeTxtData.Rows(i).Item("UtTextNr") 'Datenpositionsfeld formal = Labelnummer
                    BaueDasLabel(n, UeTxtData.Rows.Item(i).Item("UtTextzeile").ToString)
                    ' Scrolling turns on once LabelCounter passes 3, that is from the fourth drawn
                    ' line on.
                    If LabelCounter > 3 Then PanelUeText.AutoScroll = True
                End If
            Next i
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in UeTxtLabelFuellen"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the text dialog for the transfer number in SelÜberwNr and reloads the lines after it
    ''' closes.
    ''' </summary>
    Private Sub UeTexteAufruf()
        Try
            Dim UTdia As New frmÜberweisTexte()
            UTdia.init(Info)
            UTdia.TabellenName = UeTextTabellenName
            ' The number is parsed straight into the dialog's UeNr; on failure the dialog is
            ' disposed without being shown.
            If Not Int64.TryParse(SelÜberwNr.Text, UTdia.UeNr) Then
                MsgBox("Ungültige Überweisungsnummer: " & SelÜberwNr.Text & ". " & vbCrLf &
                " Zu dieser Überw.-Nummer können keine Überweisungstexte angelegt werden.",
                            vbExclamation, "Ungültige Überweisungsnummer")
                UTdia.Dispose()
                Exit Sub
            End If
            ' The dialog gets the current text table and connection, so it works on the rows
            ' UeTxtSelect last loaded.
            UTdia.UtData = UeTxtData
            UTdia.UtCon = UeTxtCon
            ' Places the dialog just right of grpZusatzTexte, level with its top.
            UTdia.frmXLocation = grpZusatzTexte.Location.X + grpZusatzTexte.Width
            UTdia.frmYLocation = grpZusatzTexte.Location.Y
            UTdia.ShowDialog()
            UTdia.Dispose()
            ' DoEvents lets queued window messages run before the texts are reloaded and redrawn.
            Application.DoEvents()
            UeTxtSelect()
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in UeTexteAufruf"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Shows frmUeberweisFinantamt modally without passing it any data, then reloads the text lines
    ''' as after the text dialog.
    ''' </summary>
    Private Sub UeFinanzamtAufruf()
        Dim UTdia As New frmUeberweisFinantamt()
        UTdia.ShowDialog()
        UTdia.Dispose()
        Application.DoEvents()
        UeTxtSelect()
    End Sub

    Private Sub cmdShowUeTexte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdShowUeTexte.Click
        ' Booking type index 5 opens frmUeberweisFinantamt; every other index opens the text
        ' dialog.
        If cmbUeBuchArt.SelectedIndex = 5 Then
            UeFinanzamtAufruf()
        Else
            UeTexteAufruf()
        End If

    End Sub

    ''' <summary>
    ''' Disposing a control removes it from PanelUeText.Controls, so the loop runs from the last
    ''' index down to keep the remaining indices valid.
    ''' </summary>
    Private Sub LoescheDieLabels()
        For i As Integer = (PanelUeText.Controls.Count - 1) To 0 Step -1
            PanelUeText.Controls.Item(i).Dispose()
        Next
    End Sub

    ''' <summary>
    ''' Adds a number label and a text label side by side for one line. The number is padded to two
    ''' digits, e.g. 5 gives #05, and each call moves the next pair 25 pixels down: LabelCounter 2
    ''' places this pair at y 50.
    ''' </summary>
    Private Sub BaueDasLabel(ByVal intZeilenNr As Integer, Optional ByVal lblText As String = "")
        Try
            Dim lbl1 As New System.Windows.Forms.Label
            Dim lbl2 As New System.Windows.Forms.Label
            lbl1.Name = "lblUeTexte" & intZeilenNr.ToString
            lbl1.Text = lblText
            lbl2.Name = "lblUeTextNr" & intZeilenNr.ToString
            lbl2.Text = "#" & intZeilenNr.ToString("D2")
            ' The text label spans the panel width minus 60 pixels, starting at x 38 after the
            ' number label at x 10.
            lbl1.Width = PanelUeText.Width - 60
            lbl2.AutoSize = True
            Dim Yposition As Integer = LabelCounter * 25
            LabelCounter += 1
            lbl2.Location = New Point(10, Yposition)
            lbl1.Location = New Point(38, Yposition)
            PanelUeText.Controls.Add(lbl2)
            PanelUeText.Controls.Add(lbl1)
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in BaueDasLabel"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes every text line of the given transfer number: the lines are queried into UeTxtData,
    ''' each row is marked deleted and UeTxtCon.update writes the deletions. UeTxtData is replaced
    ''' by this query, so it no longer holds the set UeTxtSelect loaded.
    ''' </summary>
    Private Sub LoescheUeTexte(ByVal UeNr As Decimal)
        Try
            Dim i As Integer
            If UeData.Rows.Count = 0 Then Exit Sub 'keine Ergebnismenge, keine Verarbeitung
            UeTxtData = UeTxtCon.abfrageAusführen("SELECT * FROM " & UeTextTabellenName &
                                                  " WHERE UtUeNr =" & UeNr & " ORDER BY UtTextNr")
            If UeTxtData.Rows.Count = 0 Then Exit Sub 'keine Ergebnismenge, keine Verarbeitung
            ' Going from the last row down keeps indices valid should a deleted row leave the
            ' collection.
            For i = (UeTxtData.Rows.Count - 1) To 0 Step -1
                UeTxtData.Rows(i).Delete()
            Next i
            UeTxtCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in LoescheUeTexte"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Handles Leave of the whole form. Checks mandatory fields, writes the amount boxes into the
    ''' row, then saves; bSilentMode is set throughout and reset in Finally, which also runs after
    ''' the early Exit Sub.
    ''' </summary>
    Private Sub frmÜberweis_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Leave
        bSilentMode = True

        Try
            If PflichtFelderFehler() Then Exit Sub
            BetragsFelderSpeichern()
            If UeData.Rows.Count > 0 Then DatenSpeichern()
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in frmÜberweis_LostFocus"
            err.VbStandardFehler(ex)
        Finally
            bSilentMode = False
        End Try

    End Sub

    ''' <summary>
    ''' Writes the amount boxes into the current row. A nonzero, parsable discount with a row
    ''' present goes through CalculateSktoToUeBetr and ends there; otherwise the invoice path sets
    ''' the transfer box to the invoice, zeroes the discount columns and lets CalculateUeBetrToSkto
    ''' recompute the transfer and VAT boxes.
    ''' </summary>
    Private Sub BetragsFelderSpeichern()
        Try
            'Wenn SktoProzent-Feld gefüllt ist, wird manuell neu errechnet: Eingender Fall
            If IsNumeric(inpUeSktoProz.Text) Then
                If Not ParseDecimal(inpUeSktoProz.text) Then Exit Sub
                SktoBetrag = CDec(inpUeSktoProz.text)
                If SktoBetrag = 0 Then
                    ' A zero discount only clears UeSktoProz and then falls through to the invoice
                    ' path.
                    If UeData.Rows.Count > 0 Then UeData.Rows(DataPositionUe).Item("UeSktoProz") = 0
                Else
                    ' Without a row a nonzero discount is not calculated; the code falls through
                    ' and the transfer box gets the plain invoice amount.
                    If UeData.Rows.Count > 0 Then
                        CalculateSktoToUeBetr()
                        Exit Sub
                    End If
                End If
            End If
            ' Hochrechnung von Sktobetrag auf Überw.-Betrag und Bruttobetrag und Eintrag in Datenzeile
            If Not ParseDecimal(inpUeRechnugsBetr.Text) Then Exit Sub
            ' A zero invoice clears the boxes, and the row when one exists, as in
            ' inpUeBetrag_Validating.
            If CDec(inpUeRechnugsBetr.Text) = 0 Then
                inpUeSktoProz.Text = "0,00"
                inpUeBetrag.Text = "0,00"
                If UeData.Rows.Count > 0 Then
                    UeData.Rows(DataPositionUe).Item("UeBetrag") = 0
                    UeData.Rows(DataPositionUe).Item("UeSktoProz") = 0
                    UeData.Rows(DataPositionUe).Item("UeSktoBetrag") = 0
                End If
                Exit Sub
            End If
            inpUeBetrag.Text = inpUeRechnugsBetr.Text
            If UeData.Rows.Count > 0 Then
                UeData.Rows(DataPositionUe).Item("UeSktoProz") = 0
                UeData.Rows(DataPositionUe).Item("UeBetrag") = CDec(inpUeRechnugsBetr.Text)
                UeData.Rows(DataPositionUe).Item("UeSktoBetrag") = 0
                ' When SktoBetrag is still 0 from the discount box, the percent branch subtracts
                ' nothing and the transfer stays equal to the invoice.
                CalculateUeBetrToSkto()
            End If
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in BetragsFelderSpeichern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' An unparsable creditor number is reset to 0; a number found in AdressNamen fills the
    ''' recipient fields from that creditor.
    ''' </summary>
    Private Sub inpUeEmpfKreditNr_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles inpUeEmpfKreditNr.Leave
        Try
            If Not ParseDecimal(inpUeEmpfKreditNr.Text) Then
                inpUeEmpfKreditNr.Text = "0"
                Exit Sub
            Else
                If AdressNamen.ContainsKey(CDec(inpUeEmpfKreditNr.Text)) Then
                    FillEmpfangDatenKreditor(CDec(inpUeEmpfKreditNr.Text), False, False)
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in inpUeEmpfKreditNr_Leave"
            err.VbStandardFehler(ex)
        Finally
            ' Runs in Finally, so also after the reset to 0: the name box is shown only when the
            ' bank-account box holds a number and the creditor number is 0.
            inpUeEmpfName.Visible = (IsNumeric(inpUeEmpfBankkonr.Text) AndAlso CDec(inpUeEmpfKreditNr.Text) = 0)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the form's data each time the invoice box is left.
    ''' </summary>
    Private Sub inpUeRechnugsBetr_Leave(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles inpUeRechnugsBetr.Leave
        DatenSpeichern()
    End Sub

    ''' <summary>
    ''' Data is reloaded each time the form becomes visible; hiding it does nothing.
    ''' </summary>
    Private Sub frmÜberweis_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        If Visible Then
            AktualisiereDaten()
        End If
    End Sub

    ''' <summary>
    ''' The base refresh runs first, then this form's own data and bindings are reloaded.
    ''' </summary>
    Public Overrides Sub tscmdRefresh_Click(sender As System.Object, e As System.EventArgs)
        MyBase.tscmdRefresh_Click(sender, e)
        AktualisiereDaten()
    End Sub

    Private Sub AktualisiereDaten()
        Try
            ' Data is queried before the bindings are set; a failure in either step is reported
            ' and the user is asked to reopen the form.
            UeSelect()
            DataBindingSetzen()
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in AktualisiereDaten"
            err.VbStandardFehler(ex)
            MsgBox("Fehler beim Aktualisieren der Daten. Bitte schließen Sie dieses Formular und öffnen Sie es danach erneut.",
                   MsgBoxStyle.Exclamation, "Form neustarten")
        End Try
    End Sub

End Class
