' Code-behind for the tenant master form: it covers the direct-debit flag, a few code combos, the
' extra-text list and the instalment-agreement tab. The direct-debit split button maps a stored
' flag to one of three checked menu entries, and EinzugKzChanged writes the choice back into the
' tenant and bank rows and saves both. Extra texts are kept in step between the database and the
' list view, adding or removing in the database first. The instalment tab reads bnRatenzDaten,
' falls back to arrears computed by LadeRückstandBn from the tenant's postings, and sets menus,
' inputs and a BnRatenzahlung object from the first agreement row.
Imports quariRa
Imports quariRa.hvwFunktionen
Imports hvwAdressStamm
Imports hvwBildkonten
Imports hvwNeuAnlagen
Imports hvwSubBnVerwaltung
Imports hvwAuswahlhilfen
Imports renvaZo
Imports InputFeld

Partial Public Class frmBeStamm
    Inherits quariRa.hvwStandardForm


    ''' <summary>
    ''' Maps a stored debit flag to the menu: 1 checks Einzug, 2 checks Nur Guthaben, and any other
    ''' value checks Nein. All entries are cleared first so exactly one stays checked, and the split
    ''' button's caption copies the chosen entry's text.
    ''' </summary>
    Private Sub EinzugKzSetzen(kz As Integer)
        Try
            UncheckAll()
            Select Case kz
                Case 1
                    tsmnuEinzugJa.Checked = True
                    tsEzEinzugKz.Text = tsmnuEinzugJa.Text
                Case 2
                    tsmnuNurGuthaben.Checked = True
                    tsEzEinzugKz.Text = tsmnuNurGuthaben.Text
                Case Else
                    tsmnuEinzugNein.Checked = True
                    tsEzEinzugKz.Text = tsmnuEinzugNein.Text
            End Select
        Catch ex As Exception

        End Try
    End Sub

    Private Sub UncheckAll()
        ' Each drop-down entry is cast to ToolStripMenuItem, so the drop-down is expected to hold
        ' only menu items.
        For Each mnu As ToolStripMenuItem In tsEzEinzugKz.DropDownItems
            mnu.Checked = False
        Next
    End Sub

    ''' <summary>
    ''' Reverses EinzugKzSetzen: the checked entry becomes EzEinzugKz 1, 2 or 0, and
    ''' BnVorschreibArtSymbol becomes 4 for debit or 1 otherwise, then tenant and bank data are
    ''' saved.
    ''' </summary>
    Private Sub EinzugKzChanged()
        Try
            ' With no bank row there is nothing to write, so the combo limit for symbol 1 is
            ' applied and the method ends.
            If BnBankverbData.Rows.Count = 0 Then
                DisableComboItems(1)
                Return
            End If

            ' A deleted first bank row cannot be written to, so nothing changes, not even the
            ' visibility of the date fields.
            If BnBankverbData.Rows(0).RowState = DataRowState.Deleted Then Exit Sub

            If tsmnuEinzugJa.Checked = True Then

                ' While InWechsel is set, the rows are left alone and nothing is saved, but the
                ' combo limits and date-field visibility below still follow the menu.
                If InWechsel = False Then
                    BnData.Rows(DataPositionBn).Item("BnVorschreibArtSymbol") = 4
                    BnBankverbData.Rows(0).Item("EzEinzugKz") = 1
                    DatenSpeichern()
                    BankverbSpeichern()
                    Info.NotifyService.ShowBalloonTip(3000, "Erfolg", "Vorschreibungs-Art wurde auf Einzug gestellt.", ToolTipIcon.Info)
                    cmbBnVorschreibArtSymbol.Enabled = False
                End If

            Else
                If InWechsel = False Then
                    ' Nur Guthaben and Nein both give symbol 1 and differ only in the EzEinzugKz
                    ' value, 2 or 0.
                    BnData.Rows(DataPositionBn).Item("BnVorschreibArtSymbol") = 1
                    If tsmnuNurGuthaben.Checked = True Then
                        BnBankverbData.Rows(0).Item("EzEinzugKz") = 2
                    Else
                        BnBankverbData.Rows(0).Item("EzEinzugKz") = 0
                    End If
                    DatenSpeichern()
                    BankverbSpeichern()
                    If bNeuAnlage = False Then
                        Info.NotifyService.ShowBalloonTip(3000, "Erfolg", "Vorschreibungs-Art wurde auf Zahlschein gestellt.", ToolTipIcon.Info)
                    End If
                    ' The combo becomes editable again only when the BeBnStamm access right is 0.
                    cmbBnVorschreibArtSymbol.Enabled = (Info.Zugriffsrecht.BeBnStamm = 0)
                End If
            End If

            ' Runs whether or not InWechsel skipped the writes, so the combo always matches the
            ' checked entry.
            If tsmnuEinzugJa.Checked Then
                DisableComboItems(4)
            Else
                DisableComboItems(1)
            End If

            ' The requested-debit-date label and input only apply to direct debit, so they are
            ' hidden for the other two choices.
            lblEzErwuenschtAmText.Visible = tsmnuEinzugJa.Checked
            lblEzErwuenschtAmText2.Visible = tsmnuEinzugJa.Checked
            inpEzErwuenschtAm.Visible = tsmnuEinzugJa.Checked
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in EinzugKzChanged"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub tsEzEinzugKz_ButtonClick(sender As Object, e As EventArgs) Handles tsEzEinzugKz.ButtonClick
        tsEzEinzugKz.ShowDropDown()
    End Sub

    ''' <summary>
    ''' The SelectedIndex is stored directly as the code, so the order of combo items must match the
    ''' stored values; EndCurrentEdit commits the binding before BnCon.update writes. The next four
    ''' handlers follow the same pattern.
    ''' </summary>
    Private Sub cmbBnEmailVersandJN_SelectedIndexChanged(sender As Object, e As EventArgs)
        BnData.Rows(DataPositionBn).Item("BnEmailVersandJN") = Me.cmbBnEmailVersandJN.SelectedIndex
        BindingContext(BnData).EndCurrentEdit()
        BnCon.update()
    End Sub

    Private Sub cmbBnMahnKz_SelectedIndexChanged(sender As Object, e As EventArgs)
        BnData.Rows(DataPositionBn).Item("BnMahnKz") = Me.cmbBnMahnKz.SelectedIndex
        BindingContext(BnData).EndCurrentEdit()
        BnCon.update()
    End Sub

    Private Sub cmbBnMahngebKz_SelectedIndexChanged(sender As Object, e As EventArgs)
        BnData.Rows(DataPositionBn).Item("BnMahnGebKz") = Me.cmbBnMahngebKz.SelectedIndex
        BindingContext(BnData).EndCurrentEdit()
        BnCon.update()
    End Sub

    Private Sub cmbBnVersandAdressZS_SelectedIndexChanged(sender As Object, e As EventArgs)
        BnData.Rows(DataPositionBn).Item("BnVersandAdressZS") = Me.cmbBnVersandAdressZS.SelectedIndex
        BindingContext(BnData).EndCurrentEdit()
        BnCon.update()
    End Sub

    Private Sub cmbBnMwstAusweis_SelectedIndexChanged(sender As Object, e As EventArgs)
        BnData.Rows(DataPositionBn).Item("BnMwstAusweis") = Me.cmbBnMwstAusweis.SelectedIndex
        BindingContext(BnData).EndCurrentEdit()
        BnCon.update()
    End Sub

    ''' <summary>
    ''' MouseDown fires before ButtonClick opens the drop-down, so edited bank fields are saved
    ''' before a new choice is made.
    ''' </summary>
    Private Sub tsEzEinzugKz_MouseDown(sender As Object, e As MouseEventArgs) Handles tsEzEinzugKz.MouseDown
        'Sichern von Einzugsfelddaten
        BankverbSpeichern()
    End Sub

    ''' <summary>
    ''' Non-numeric text leaves the label unchanged; a negative value is labelled as balance in red,
    ''' while zero or more counts as remaining credit in black.
    ''' </summary>
    Private Sub inpBeRestguth_LostFocus(sender As Object, e As EventArgs) Handles inpBeRestguth.LostFocus
        If IsNumeric(inpBeRestguth.Text) Then
            If CDec(inpBeRestguth.Text) < 0 Then
                lblGutHabenrest.Text = "Saldo: "
                lblGutHabenrest.ForeColor = Color.Red
            Else
                lblGutHabenrest.Text = "Guthabensrest: "
                lblGutHabenrest.ForeColor = Color.Black
            End If
        End If
    End Sub


#Region "Zusatz Texte"

    ''' <summary>
    ''' Rebuilds the extra-text list for the selected object, unit and tenant, one row per entry:
    ''' the key as number text, then its text.
    ''' </summary>
    Private Sub LadeZusatzText()
        Try
            ' Cleared before the key check, so the list is empty rather than stale when any of the
            ' three numbers is blank.
            lvZusatzTexte.Items.Clear()
            If SelObjNr.Text.Length = 0 OrElse SelBeNr.Text.Length = 0 OrElse SelBnNr.Text.Length = 0 Then Exit Sub
            ' The final False argument is passed through as is; CInt throws for non-numeric text
            ' and lands in the catch.
            Dim bnZusatzTexte = funktionen.GetZusatzTexteFürBn(Info.HvDbPfadMand, CInt(SelObjNr.Text), CInt(SelBeNr.Text), CInt(SelBnNr.Text), False)
            If bnZusatzTexte.Count = 0 Then Exit Sub

            For Each bnZusatzText In bnZusatzTexte
                Dim item As New ListViewItem(bnZusatzText.Key.ToString)
                item.SubItems.Add(bnZusatzText.Value)
                lvZusatzTexte.Items.Add(item)
            Next

            Application.DoEvents()
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in LadeZusatzText"
            err.VbStandardFehler(ex)
        End Try
    End Sub


    ''' <summary>
    ''' Opens the text picker, then adds the chosen number to the database and to the list view,
    ''' skipping numbers already listed.
    ''' </summary>
    Private Sub FügeNeuenZusatzTextHinzu()
        Dim ztVoForm As New frmZusatzTexteVo
        Try

            ztVoForm.init(Info, True, 0, 0)
            ztVoForm.ShowDialog()

            ' A number of 0 or less means nothing was picked, so the method leaves; Finally still
            ' disposes the dialog.
            If Not ztVoForm.ausgewählteNummer > 0 Then Exit Sub

            Dim ausgewählteNummer = ztVoForm.ausgewählteNummer
            Dim ausgewählterText = ztVoForm.ausgewText1

            If Not ausgewählteNummer > 0 Then Exit Sub

            ' Duplicates are detected against the list view, not the database, so the list must
            ' have been loaded by LadeZusatzText first.
            If TextNrBereitsHinterlegt(ausgewählteNummer.ToString) Then Exit Sub
            'in DB Speichern
            funktionen.AddZusatzTexteFürBn(Info.HvDbPfadMand, CInt(SelObjNr.Text), CInt(SelBeNr.Text), CInt(SelBnNr.Text), ausgewählteNummer)
            'in LVW schreiben
            Dim item As New ListViewItem(ausgewählteNummer.ToString)
            item.SubItems.Add(ausgewählterText)
            lvZusatzTexte.Items.Add(item)
            Application.DoEvents()

        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in FügeNeuenZusatzTextHinzu"
            err.VbStandardFehler(ex)
        Finally
            ' Runs on every exit, including the early Exit Sub paths, so the modal form is always
            ' released.
            ztVoForm?.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Compares against the first column, which both loaders fill with the number's ToString, so
    ''' e.g. 12 matches "12".
    ''' </summary>
    Private Function TextNrBereitsHinterlegt(txtNr As String) As Boolean
        For Each txt As ListViewItem In lvZusatzTexte.Items
            If txt.Text = txtNr Then Return True
        Next
        Return False
    End Function

    ''' <summary>
    ''' Removes only the first selected entry; the database delete runs first, so if it throws the
    ''' list item stays.
    ''' </summary>
    Private Sub EntferneZusatzText()
        Try
            If lvZusatzTexte.SelectedItems.Count = 0 Then Exit Sub
            Dim txtNr = CInt(lvZusatzTexte.SelectedItems(0).Text)

            'aus DB entfernen
            funktionen.RemoveZusatzTexteFürBn(Info.HvDbPfadMand, CInt(SelObjNr.Text), CInt(SelBeNr.Text), CInt(SelBnNr.Text), txtNr)

            'aus lvw entfernen
            lvZusatzTexte.SelectedItems(0).Remove()
            Application.DoEvents()
        Catch ex As Exception
            err.ProgrammName = "frmBeStamm, in EntferneZusatzText"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub cmdNeuerZusatzText_Click(sender As Object, e As EventArgs) Handles cmdNeuerZusatzText.Click
        FügeNeuenZusatzTextHinzu()
    End Sub


    Private Sub cmdEntferneZusatzText_Click(sender As Object, e As EventArgs) Handles cmdEntferneZusatzText.Click
        EntferneZusatzText()
    End Sub

    Private Sub ToolStripMenuItem1_Click(sender As Object, e As EventArgs)
        FügeNeuenZusatzTextHinzu()
    End Sub

    Private Sub ToolStripMenuItem2_Click(sender As Object, e As EventArgs)
        EntferneZusatzText()
    End Sub

    Private Sub lvZusatzTexte_ItemSelectionChanged(sender As Object, e As ListViewItemSelectionChangedEventArgs) Handles lvZusatzTexte.ItemSelectionChanged
        If lvZusatzTexte.SelectedItems.Count > 0 Then
            ' Remove is enabled only for a single selection; when the selection empties the button
            ' keeps its last state.
            cmdEntferneZusatzText.Enabled = (lvZusatzTexte.SelectedItems.Count = 1)
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Sums the tenant's postings into an arrears value: debit rows (SH = "S") add, all others
    ''' subtract, and rows are expected in date order as GetBnBuDaten returns them.
    ''' </summary>
    Private Function LadeRückstandBn() As Decimal
        Dim rückstand, ausgleichSoll, ausgleichHaben As Decimal
        Dim bnBuDaten As DataTable = GetBnBuDaten()
        If bnBuDaten Is Nothing Then Return 0
        Dim mSt As String = "Bb"
        Dim betragHaben, betragSoll As Decimal
        ' Ensures the running total is divided by 13.7603 only once, at the first row after the
        ' cutoff, so earlier amounts are converted before later ones are added.
        Dim hvbInflationsfaktorGezogen As Boolean = False

        Try

            For index As Integer = 0 To bnBuDaten.Rows.Count - 1
                ' Example: a debit of 1376.03 before the cutoff, then a credit of 50 after it,
                ' gives 1376.03, then 100 after division, then 50.
                If hvbInflationsfaktorGezogen = False And bnBuDaten.Rows(index)(mSt & "Datum") > DateValue("31.12.2001") Then
                    hvbInflationsfaktorGezogen = True
                    rückstand /= 13.7603
                End If

                'Summen bilden
                If bnBuDaten.Rows(index)(mSt & "SH") = "S" Then 'Soll

                    ' Amounts before the cutoff are divided only when the last row lies after it,
                    ' keeping ausgleichSoll and ausgleichHaben on one scale; in the example
                    ' ausgleichSoll becomes 100.
                    betragSoll = CDec(bnBuDaten.Rows(index)(mSt & "Betrag"))
                    'Buchung in Schilling gebucht, noch nicht durch EURO-Saldovortrag
                    'gewandelt: Aufwerten
                    If bnBuDaten.Rows(index)(mSt & "Datum") < DateValue("01.01.2002") And
                       bnBuDaten.Rows(bnBuDaten.Rows.Count - 1)(mSt & "Datum") > DateValue("01.01.2002") Then

                        ' Both the debit and credit branches apply the same conversion rule.
                        ausgleichSoll += betragSoll / 13.7603

                    Else
                        ausgleichSoll += betragSoll
                    End If
                    betragHaben = 0
                    rückstand += betragSoll

                Else

                    betragHaben = CDec(bnBuDaten.Rows(index)(mSt & "Betrag"))
                    'Buchung in Schilling gebucht, noch nicht durch EURO-Saldovortrag
                    'gewandelt: Aufwerten
                    If bnBuDaten.Rows(index)(mSt & "Datum") < DateValue("01.01.2002") And
                       bnBuDaten.Rows(bnBuDaten.Rows.Count - 1)(mSt & "Datum") > DateValue("01.01.2002") Then

                        ausgleichHaben += betragHaben / 13.7603

                    Else
                        ausgleichHaben += betragHaben
                    End If
                    betragSoll = 0
                    rückstand -= betragHaben

                End If
            Next

            ' Totals strictly between -1 and 1 count as settled and return 0.
            If rückstand > -1 And rückstand < 1 Then Return 0

            ' Returns the total only when converted debits exceed converted credits; in the
            ' example 50 is returned because 50 < 100, while a credit surplus returns 0.
            If ausgleichHaben < ausgleichSoll Then Return rückstand

            Return 0
        Catch ex As Exception
            err.ProgrammName = "frmBnRatenzahlung, in LadeRückstandBn"
            err.VbStandardFehler(ex)
            Return 0
        End Try
    End Function

    ''' <summary>
    ''' Loads every posting of the selected tenant, sorted by date within its keys; on error it
    ''' reports and returns Nothing, which LadeRückstandBn treats as 0 arrears.
    ''' </summary>
    Private Function GetBnBuDaten() As DataTable
        Try

            Dim öSql As String = "SELECT * FROM BestandnehmerBuchungen"
            ' Val returns 0 for blank or non-numeric text, so such keys query number 0 instead of
            ' failing.
            Dim öWhere As String = " WHERE BbObjNr = " & CLng(Val(SelObjNr.Text)) &
                                   " AND BbBeNr = " & CLng(Val(SelBeNr.Text)) &
                                   " AND BbBnNr = " & CLng(Val(SelBnNr.Text))
            Using hvDbCon As New hvwDBCon.hvwDBConNET
                hvDbCon.pfad = Info.HvDbPfadMand
                ' The table is returned from inside Using; only the connection object is disposed.
                Dim hvDt As DataTable = hvDbCon.abfrageAusführen(öSql & öWhere & " ORDER BY BbObjNr, BbBeNr, BbBnNr, BbDatum")
                Return hvDt
            End Using
        Catch ex As Exception
            err.ProgrammName = "frmBnRatenzahlung, in LadeRückstandBn"
            err.VbStandardFehler(ex)
            Return Nothing
        End Try
    End Function

#Region "Ratenzahlung"

    ''' <summary>
    ''' Fills the instalment tab from the first row of bnRatenzDaten, which SelectRatenzahlung
    ''' loads; with no row it shows a blank form driven by current arrears.
    ''' </summary>
    Private Sub LadeTabRatenvereinbarung()
        Try
            ' Reset first, so every exit path below leaves 0 unless arrears are loaded later.
            bnRückstand = 0

            If SelObjNr.Text.Length = 0 OrElse SelBeNr.Text.Length = 0 OrElse SelBnNr.Text.Length = 0 Then Exit Sub

            SelectRatenzahlung()

            ' Delete and print need an existing agreement and creation needs none; later steps may
            ' override these defaults.
            mnuRatenzLöschen.Enabled = bnRatenzDaten.Rows.Count > 0
            mnuRatenzAnlegen.Enabled = bnRatenzDaten.Rows.Count = 0
            mnuRateInVoÜbernehmen.Enabled = False
            mnuRatenvereinbarungDrucken.Enabled = bnRatenzDaten.Rows.Count > 0
            lblRatenzahlungAktiv.Visible = False

            ' Text lines may be changed only while the first agreement row is not closed
            ' (RzdAbgeschlossen = 0).
            mnuRatentextZeileHinzufügen.Enabled = (bnRatenzDaten.Rows.Count > 0 AndAlso bnRatenzDaten.Rows(0)("RzdAbgeschlossen") = 0)
            mnuRatentextZeileLöschen.Enabled = (bnRatenzDaten.Rows.Count > 0 AndAlso bnRatenzDaten.Rows(0)("RzdAbgeschlossen") = 0)

            If cmbRatenintervall.Items.Count = 0 Then LadeIntervallsCombo()
            If bnRatenzDaten Is Nothing Then Exit Sub
            If bnRatenzDaten.Rows.Count = 0 Then
                bnRückstand = LadeRückstandBn()
                ' A new agreement can be created only when LadeRückstandBn reports arrears above
                ' 0.
                mnuRatenzAnlegen.Enabled = bnRückstand > 0
                DataBindingEntfernenRatenvereinbarung()

                inpRzdGesamtkapital.Text = ""
                inpRzdLaufzeitInMonate.Text = ""
                inpRzdZinssatz.Text = ""
                ' The start date defaults to the date shown in lblObjMonStat.
                inpRzdAbDatum.Text = CDate(lblObjMonStat.Text).ToShortDateString()
                lblGesamtbetragInklZinsen.Text = ""
                lblIntervallsRate.Text = ""
                lblDatumLetzteRate.Text = ""
                cmbRatenintervall.SelectedIndex = 0
                chkRzdAbgeschlossen.Checked = False
                EnableControlsGroupRV(False, False)
                chkRzdAbgeschlossen.Enabled = False

                ' The tips button is shown only if it exists in the toolbar and is currently
                ' hidden.
                If bnRückstand > 0 And (ToolBar.Items("tscmdTipp") IsNot Nothing AndAlso ToolBar.Items("tscmdTipp").Visible = False) Then

                    MyBase.ErstelleTippsUndTricksButton(True)

                End If
                Exit Sub
            End If

            ' Editing follows the stored flags: open agreements stay editable, and the activated
            ' flag is passed separately.
            EnableControlsGroupRV(bnRatenzDaten.Rows(0)("RzdAbgeschlossen") = 0,
                                  bnRatenzDaten.Rows(0)("RzdAktiviert") = 1)

            ' Computed early with bnRückstand still 0; it is recomputed below once the checkbox
            ' reflects the stored closed flag.
            chkRzdAbgeschlossen.Enabled = AktiviereAbgeschlossenCheckbox(CDate(bnRatenzDaten.Rows(0)("RzdAbDatum")),
                                                                         bnRückstand)

            'Aufrufen bnRatenzahlung_Class
            Dim datum = CDate(bnRatenzDaten.Rows(0)("RzdAbDatum"))
            ' End of the repayment period: start plus (months - 1), so a 12-month plan starting in
            ' month 3 ends in month 2 of the next year.
            If bnRatenzDaten.Rows(0)("RzdLaufzeitInMonate") > 1 Then datum = DateAdd(DateInterval.Month, bnRatenzDaten.Rows(0)("RzdLaufzeitInMonate") - 1, CDate(bnRatenzDaten.Rows(0)("RzdAbDatum")))
            ' The end date is moved to the last day of that month.
            datum = funktionen.dhLastDayinMonth(datum)
            bnRatenzahlung = New BnRatenzahlung With {
                .ObjektNr = CInt(SelObjNr.Text),
                .BeNr = CInt(SelBeNr.Text),
                .BnNr = CInt(SelBnNr.Text),
                .GesamtKapitalbetrag = CDec(bnRatenzDaten.Rows(0)("RzdGesamtkapital")),
                .LaufzeitInMonate = CInt(bnRatenzDaten.Rows(0)("RzdLaufzeitInMonate")),
                .RatenbeginnDatum = CStr(bnRatenzDaten.Rows(0)("RzdAbDatum")),
                .ZinsSatz = CDbl(bnRatenzDaten.Rows(0)("RzdZinssatz")),
                .RatenIntervall = CType(bnRatenzDaten.Rows(0)("RzdIntervall"), BnRatenzahlung.RatenIntervalle),
                .SetVoPoAbDatum = CDate(bnRatenzDaten.Rows(0)("RzdAbDatum")),
                .SetVoPoBisDatum = datum,
                .BnRückstand = LadeRückstandBn()
            }

            ' RzdIntervall is 1-based: interval 3 selects index 2, and a value above the item
            ' count is rejected before assignment.
            If bnRatenzDaten.Rows(0)("RzdIntervall") > cmbRatenintervall.Items.Count Then Throw New IndexOutOfRangeException("Intervall darf nicht größer als der COMBOBOX ITEMS COUNT sein !")
            cmbRatenintervall.SelectedIndex = bnRatenzDaten.Rows(0)("RzdIntervall") - 1

            DataBindingSetzenRatenvereinbarung()

            ' Overridden further down by a stricter rule that also needs the agreement to be open
            ' and not activated.
            mnuRateInVoÜbernehmen.Enabled = SindAlleNotwendigenFelderVorhanden() AndAlso AusgzusdatumIstValid()

            LadeZinseszinsKapitelIntervall()

            SetDatumLetzterMonatsrate(CDate(bnRatenzahlung.RatenbeginnDatum), bnRatenzahlung.LaufzeitInMonate)

            'BUTTONS ADAPTIEREN
            lblRatenzahlungAktiv.Visible = bnRatenzDaten.Rows(0)("RzdAbgeschlossen") = 0

            mnuRatenzLöschen.Enabled = bnRatenzDaten.Rows(0)("RzdAbgeschlossen") = 0
            mnuRatenzAnlegen.Enabled = bnRatenzDaten.Rows(0)("RzdAbgeschlossen") = 1
            mnuRateInVoÜbernehmen.Enabled = bnRatenzDaten.Rows(0)("RzdAbgeschlossen") = 0 And
                bnRatenzDaten.Rows(0)("RzdAktiviert") = 0 AndAlso
                AusgzusdatumIstValid()

            mnuRatenvereinbarungDrucken.Enabled = (bnRatenzDaten.Rows(0)("RzdAbgeschlossen") = 0)

            chkRzdAbgeschlossen.Checked = bnRatenzDaten.Rows(0)("RzdAbgeschlossen") = 1
            ' Only for a closed agreement is bnRückstand taken from the freshly computed arrears,
            ' so the checkbox check can see a positive value.
            If chkRzdAbgeschlossen.Checked Then
                bnRückstand = bnRatenzahlung.BnRückstand
                chkRzdAbgeschlossen.Enabled = AktiviereAbgeschlossenCheckbox(CDate(bnRatenzDaten.Rows(0)("RzdAbDatum")), bnRückstand)
            End If

            ' For the special case of a tenant who has moved out, the group is locked and only
            ' print and text lines depend on whether the agreement is closed.
            If RatenvereinbarungSonderFallAusgezogenerBn(bnRatenzDaten.Rows(0)) Then
                EnableControlsRVSonderfall(bnRatenzDaten.Rows(0)("RzdAbgeschlossen") = 1)
            End If

            ' Unlike the blank path, this toolbar lookup does not check that tscmdTipp exists.
            If bnRückstand > 0 And chkRzdAbgeschlossen.Checked = False And
               mnuRatenzAnlegen.Enabled = True And
                ToolBar.Items("tscmdTipp").Visible = False Then

                MyBase.ErstelleTippsUndTricksButton(True)

            End If

        Catch ex As Exception
            ' On matching machines, notes which of the two tables is Nothing and its connection
            ' state before the standard error report.
            err.isHrRalnetoPc = err.IstHrRalnetoPc(ex)
            If err.isHrRalnetoPc Then
                err.nullrefDataTables = New List(Of String)
                If bnRatenzDaten Is Nothing Then err.nullrefDataTables.Add("bnRatenzDaten; CON-Status: " & IIf(IsNothing(bnRatenzCon), " NOTHING", bnRatenzCon.OLEconnection.State.ToString))
                If BnData Is Nothing Then err.nullrefDataTables.Add("BnData; CON-Status: " & IIf(IsNothing(BnCon), " NOTHING", BnCon.OLEconnection.State.ToString))
            End If
            err.ProgrammName = "frmBeStamm, in LadeTabRatenvereinbarung"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Decides whether the closed checkbox may be toggled; it is never enabled without an
    ''' agreement, with a nonzero BeBnStamm access right, or during period selection.
    ''' </summary>
    Private Function AktiviereAbgeschlossenCheckbox(rzAbDatum As Date, bnRückstand As Decimal) As Boolean
        If bnRatenzDaten.Rows.Count = 0 Then Return False
        If Info.Zugriffsrecht.BeBnStamm <> 0 Then Return False
        If InPeriodenAuswahl Then Return False
        ' Unchecked: enabled whenever fresh arrears are above 0; the bnRückstand argument is not
        ' used in this branch.
        If chkRzdAbgeschlossen.Checked = False Then

            Return LadeRückstandBn() > 0
        Else
            ' Checked: it may be unchecked only with positive arrears and when the agreement
            ' starts in the same month and year as lblObjMonStat.
            Return chkRzdAbgeschlossen.Checked = True And
                bnRückstand > 0 And
                (rzAbDatum.Month = CDate(lblObjMonStat.Text).Month And rzAbDatum.Year = CDate(lblObjMonStat.Text).Year)
        End If
    End Function

    ''' <summary>
    ''' Locks the agreement group, disables create, delete and transfer, and leaves print and text
    ''' lines available only while not ended.
    ''' </summary>
    Private Sub EnableControlsRVSonderfall(beendetJa As Boolean)

        EnableControlsGroupRV(False, True)

        mnuRatenzLöschen.Enabled = False
        mnuRatenzAnlegen.Enabled = False
        lblRatenzahlungAktiv.Visible = Not beendetJa
        mnuRatenvereinbarungDrucken.Enabled = Not beendetJa
        mnuRatentextZeileHinzufügen.Enabled = Not beendetJa
        mnuRatentextZeileLöschen.Enabled = Not beendetJa
        mnuRateInVoÜbernehmen.Enabled = False

        chkRzdAbgeschlossen.Enabled = AktiviereAbgeschlossenCheckbox(CDate(bnRatenzDaten.Rows(0)("RzdAbDatum")), bnRückstand)


    End Sub

#End Region

End Class
