' Event handlers for a form that edits a single client master record held in the first row of
' MaData. Text boxes and combo boxes write into that row. The leave and period handlers then end
' the binding edit and call MaCon.update to save it. For the account-number boxes, the leave
' handler reads the account through KontoLesen, which shares the AuswKontoNr and KkData fields
' with it. It then shows the account name next to the box, or flags the box as an error when no
' account is found.
Partial Public Class welvoVik
    Inherits quariRa.hvwStandardForm

    'Wird vom Windows Form-Designer benötigt.

    Private Sub inp_Leave(ByVal sender As Object, ByVal e As System.EventArgs)
        Try

            ' Events that fire while the form is still loading are ignored, so half-bound data is
            ' not written or saved.
            If Not FormGeladen Then Exit Sub


            If TypeOf sender Is TextBox Then
                Dim akt As TextBox = sender
                ' A month entered as "03-2024" is stored as "01.03.2024", the first of that month.
                If akt.Name = inpMandMonStatus.Name Then
                    MaData.Rows(0).Item("MandMonStatusDatum") = "01." & Replace(akt.Text, "-", ".")
                ElseIf akt.Name = inpMandDebitSammelKoNr.Name And akt.Text <> "" Then
                    AuswKontoNr = akt.Text
                    KontoLesen()
                    ' Zero rows means no account with this number exists for the booking year. The
                    ' label is then cleared and the error provider marks the box.
                    If KkData.Rows.Count > 0 Then
                        lblDebitorenSammelkonto.Text = " = " & KkData.Rows(0).Item("KontoBezeichnung")
                        errProvider.SetError(akt, "")
                    Else
                        lblDebitorenSammelkonto.Text = ""
                        errProvider.SetError(akt, "Kontonummer nicht gefunden")
                    End If
                ElseIf akt.Name = inpMandKreditSammelKoNr.Name And akt.Text <> "" Then
                    AuswKontoNr = akt.Text
                    KontoLesen()
                    If KkData.Rows.Count > 0 Then
                        lblKreditorenSammelkonto.Text = " = " & KkData.Rows(0).Item("KontoBezeichnung")
                        errProvider.SetError(akt, "")
                    Else
                        lblKreditorenSammelkonto.Text = ""
                        errProvider.SetError(akt, "Kontonummer nicht gefunden")
                    End If
                ElseIf akt.Name = inpMandKonto11.Name And akt.Text <> "" Then
                    AuswKontoNr = akt.Text
                    KontoLesen()
                    If KkData.Rows.Count > 0 Then
                        lblLöhneAngestellte.Text = " = " & KkData.Rows(0).Item("KontoBezeichnung")
                        errProvider.SetError(akt, "")
                    Else
                        lblLöhneAngestellte.Text = ""
                        errProvider.SetError(akt, "Kontonummer nicht gefunden")
                    End If
                ElseIf akt.Name = inpMandKonto30.Name And akt.Text <> "" Then
                    AuswKontoNr = akt.Text
                    KontoLesen()
                    If KkData.Rows.Count > 0 Then
                        lblBankKonto.Text = " = " & KkData.Rows(0).Item("KontoBezeichnung")
                        errProvider.SetError(akt, "")
                    Else
                        lblBankKonto.Text = ""
                        errProvider.SetError(akt, "Kontonummer nicht gefunden")
                    End If
                ElseIf akt.Name = inpMandKonto12.Name And akt.Text <> "" Then
                    AuswKontoNr = akt.Text
                    KontoLesen()
                    If KkData.Rows.Count > 0 Then
                        lblFinanzamt.Text = " = " & KkData.Rows(0).Item("KontoBezeichnung")
                        errProvider.SetError(akt, "")
                    Else
                        lblFinanzamt.Text = ""
                        errProvider.SetError(akt, "Kontonummer nicht gefunden")
                    End If
                ElseIf akt.Name = inpMandKonto13.Name And akt.Text <> "" Then
                    AuswKontoNr = akt.Text
                    KontoLesen()
                    If KkData.Rows.Count > 0 Then
                        lblSozialversicherung.Text = " = " & KkData.Rows(0).Item("KontoBezeichnung")
                        errProvider.SetError(akt, "")
                    Else
                        lblSozialversicherung.Text = ""
                        errProvider.SetError(akt, "Kontonummer nicht gefunden")
                    End If
                ElseIf akt.Name = inpMandKonto7.Name And akt.Text <> "" Then
                    AuswKontoNr = akt.Text
                    KontoLesen()
                    If KkData.Rows.Count > 0 Then
                        lblGemeinde.Text = " = " & KkData.Rows(0).Item("KontoBezeichnung")
                        errProvider.SetError(akt, "")
                    Else
                        lblGemeinde.Text = ""
                        errProvider.SetError(akt, "Kontonummer nicht gefunden")
                    End If
                ElseIf akt.Name = inpMandKonto8.Name And akt.Text <> "" Then
                    AuswKontoNr = akt.Text
                    KontoLesen()
                    If KkData.Rows.Count > 0 Then
                        lblLöhneArbeiter.Text = " = " & KkData.Rows(0).Item("KontoBezeichnung")
                        errProvider.SetError(akt, "")
                    Else
                        lblLöhneArbeiter.Text = ""
                        errProvider.SetError(akt, "Kontonummer nicht gefunden")
                    End If
                End If

            End If

            ' This runs for every text box, matched or not. It pushes pending bound values into
            ' MaData so that MaCon.update saves the current edits.
            With BindingContext.Item(MaData)
                .EndCurrentEdit()
            End With

            MaCon.update()

        Catch ex As Exception
            err.ProgrammName = "frmMandStamm, in inpLeave"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub cmbVoranmPeriode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbVoranmPeriode.SelectedIndexChanged
        Try
            ' The list position itself is stored as the period value, so reordering the combo
            ' items changes what the stored numbers mean. With nothing selected the value is -1.
            MaData.Rows(0).Item("MandVoranmPeriode") = cmbVoranmPeriode.SelectedIndex
            With BindingContext.Item(MaData)
                .EndCurrentEdit()
            End With
            MaCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmMandStamm, in FaSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    Private Sub cmdFinanzamt_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbFinanzamt.SelectedIndexChanged

        Try
            ' The selected display name is mapped back to its FaNummer through a view of FaData
            ' sorted by FaName, because Find searches on the sort key.
            Dim ausgewaelt As String = cmbFinanzamt.Items.Item(cmbFinanzamt.SelectedIndex)
            Dim SortierView As New DataView(FaData)
            SortierView.Sort = "FaName"
            ' Find returns -1 when no name matches, and indexing the view with it raises an
            ' exception that the Catch reports.
            Dim index As Integer = SortierView.Find(Trim(ausgewaelt))
            Dim AuswFaNr As System.Int32 = SortierView(index).Item("FaNummer")

            'Index im DataSet auf selektierte Zeile setzen
            With MaData
                ' Only the row is changed here. No EndCurrentEdit or update call follows in this
                ' handler.
                .Rows(0).Item("MandFaNr") = AuswFaNr
            End With

        Catch ex As Exception
            err.ProgrammName = "frmMandStamm, in Fa_SelectedIndexChanged"
            err.VbStandardFehler(ex)
        End Try

    End Sub


    Private Sub KontoLesen()

        Try

            ' The result replaces KkData, and callers check its row count. Single quotes in the
            ' account number are doubled, so O'1 becomes 'O''1'. The booking year is concatenated
            ' without quotes, so it is compared as a number.
            KkData = KkCon.abfrageAusführen("SELECT KontoBezeichnung FROM ObjKanzleiKontenstamm WHERE " & _
                                              " KontoJJ = " & Info.Buchungsjahr & _
                                              " AND KontoNr = " & "'" & Replace(AuswKontoNr, "'", "''") & "'")

        Catch ex As Exception
            err.ProgrammName = "frmMandStamm, in KontoLesen"
            err.VbStandardFehler(ex)
        End Try

    End Sub

    ''' <summary>
    ''' F2 in the debtor collective-account box opens AuswahlHilfe for that box.
    ''' </summary>
    Private Sub Konto_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles inpMandDebitSammelKoNr.KeyDown
        If e.KeyCode = Keys.F2 Then
            If TypeOf sender Is TextBox Then AuswahlHilfe(sender)
        End If
    End Sub

    ''' <summary>
    ''' Components are disposed only when called from Dispose, not from finalization. The Finally
    ''' block makes sure the base class is disposed even if that step throws.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
