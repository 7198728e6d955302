' Handles record navigation and the F2 lookup dialogs of the transfer form. UeSelect loads the
' active transfers into UeData, puts the binding on the last row and builds the autocomplete list
' and a sorted view. GoToUeNummer moves the binding to a given transfer number and is used by the
' number dialog and by ReOrderUeData. The key handlers open modal dialogs whose chosen value is
' written into input fields, sometimes followed by DatenSpeichern. FillHausBank fills the
' paying-bank fields either from BankKntData or, in label mode, only from the caches, with
' bNoTextChangedEvent set for the whole time.
Imports hvwDBCon
Imports quariRa
Imports hvwAuswahlhilfen
Imports GlobaleProperties

Partial Public Class frmÜberweis
    Inherits quariRa.hvwStandardForm

    'Auswahl-Fenster

    Private Sub UeSelect()
        Try

            ' Replaces UeData with the rows whose UeAktivKz is 0, sorted by the form's configured
            ' sort column; the counter label shows that row count, so inactive transfers are never
            ' counted.
            UeData = UeCon.abfrageAusführen("SELECT * FROM " & UeTabellenName & " WHERE UeAktivKz = 0 ORDER BY " & UeTabelleSortierung)
            lblAnzÜberweisungen.Text = UeData.Rows.Count.ToString
            ' Autocomplete is built only while the form is not yet loaded and only for ordinary
            ' transfers; in stock mode AnzeigeVorratUe hides SelÜberwNr anyway.
            If FormGeladen = False Then
                If bVorrÜberw = False Then
                    SelÜberwNr.AutoCompleteMode = AutoCompleteMode.SuggestAppend
                    LadeAutoComplete()
                End If
            End If
            ' With no rows nothing is positioned, and DuplUeNr, UeberwView and the amount fields
            ' keep whatever they held before.
            If UeData.Rows.Count <> 0 Then
                ' The binding goes to the last row of the sort order, e.g. 5 rows give position 4.
                DataPositionUe = UeData.Rows.Count - 1
                Me.BindingContext(UeData).Position = DataPositionUe
                UeTxtSelect()
                ' The stored UeBuchArt is used both to disable combo entries and directly as the
                ' combo index, so it must be a valid index of cmbUeBuchArt.
                DisableComboItems(UeData.Rows(DataPositionUe)("UeBuchArt"))
                cmbUeBuchArt.SelectedIndex = UeData.Rows(DataPositionUe)("UeBuchArt")

                ' DuplUeNr takes the UeNr of the row just before the current one (with 5 rows, row
                ' 3); with a single row it takes that row's own number.
                If DataPositionUe > 0 Then
                    DuplUeNr = UeData.Rows(DataPositionUe - 1)("UeNr")
                ElseIf DataPositionUe = 0 Then
                    DuplUeNr = UeData.Rows(0)("UeNr")
                End If
                ' The view key depends on the mode: UeNr for ordinary transfers, UeDurchfMerkmal
                ' for stock transfers, so searches in UeberwView must use the matching key.
                If bVorrÜberw = False Then
                    UeberwView = New DataView(UeData)
                    UeberwView.Sort = "UeNr"
                Else
                    UeberwView = New DataView(UeData)
                    UeberwView.Sort = "UeDurchfMerkmal"
                End If
                AnzeigeBetragsFelder()
            End If
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in UeSelect"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Needs a loaded UeData; listUeNummern is always reset, but the control's source is cleared
    ''' and refilled only in ordinary mode and only when at least one number exists.
    ''' </summary>
    Private Sub LadeAutoComplete()
        Try
            listUeNummern = New List(Of String)
            If bVorrÜberw = False Then
                SelÜberwNr.AutoCompleteCustomSource.Clear()
                For j As Integer = 0 To UeData.Rows.Count - 1
                    listUeNummern.Add(UeData.Rows(j).Item("UeNr").ToString)
                Next
                If listUeNummern.Count > 0 Then
                    SetCompleteList(SelÜberwNr, listUeNummern)
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in LadeAutoComplete"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The next number is the highest UeNr in the whole table plus 1, inactive rows included; e.g.
    ''' a maximum of 41 gives 42, and an empty table or NULL maximum gives 1. The connection is its
    ''' own and is disposed by the Using block.
    ''' </summary>
    Private Function ReturnNextUeNummer() As Decimal
        Using SqlCon As New hvwDBConNET
            SqlCon.pfad = Info.HvDbPfadMand
            Dim ResultData As DataTable = SqlCon.abfrageAusführen("SELECT MAX(UeNr) as HöchsteUeNr  FROM " & UeTabellenName)
            If ResultData.Rows.Count = 0 OrElse ResultData.Rows(0).IsNull("HöchsteUeNr") Then Return 1 'dann ist die erste Nummer 1
            Return CDec(ResultData.Rows(0).Item("HöchsteUeNr")) + 1
        End Using
    End Function

    ''' <summary>
    ''' Overwrites UeData with only UeNr and UeDurchfMerkmal of all rows, inactive ones included,
    ''' and keeps the mark of the highest number; code that later reads other columns from UeData
    ''' needs a reload first.
    ''' </summary>
    Private Sub GetLastDurchfMerk()
        UeData = UeCon.abfrageAusführen("SELECT UeNr, UeDurchfMerkmal  FROM " & UeTabellenName & " ORDER BY UeNr DESC")
        If UeData.Rows.Count > 0 Then AltesDurchfMerkMal = UeData.Rows(0).Item("UeDurchfMerkmal").ToString
    End Sub
    Private Sub GoToUeNummer(ByVal UeNr As Decimal, Optional bKeineFehlerPrüfung As Boolean = False)
        Try
            ' Unless the check is skipped, open mandatory-field errors block the jump and the box
            ' is set back to the current row's number.
            If bKeineFehlerPrüfung = False Then
                If PflichtFelderFehler() Then
                    Me.SelÜberwNr.Text = UeData.Rows(DataPositionUe).Item("UeNr").ToString
                    Exit Sub
                End If
            End If
            ' Looks the number up by filter expression; when nothing matches, the five-second
            ' balloon tip quotes the text in SelÜberwNr rather than the parameter, and the box and
            ' binding return to the current row.
            Dim HB1Rows() As DataRow = UeData.Select("UeNr = " & UeNr)
            If HB1Rows.Length = 0 Then
                Info.NotifyService.ShowBalloonTip(5000, "Hinweis", "Überweisung mit der Nummer " & SelÜberwNr.Text & " konnte nicht gefunden werden.", ToolTipIcon.Info)
                Me.SelÜberwNr.Text = UeData.Rows(DataPositionUe).Item("UeNr").ToString
                Me.BindingContext(UeData).Position = DataPositionUe
            Else
                ' bInReposition stays True while the binding moves and the record is loaded by
                ' DatensatzÄndern, and is cleared both on success and in the Catch.
                bInReposition = True
                ' The row index is used as binding position because the binding is on UeData
                ' itself, whose rows follow the loaded order.
                DataPositionUe = UeData.Rows.IndexOf(HB1Rows(0))
                Me.BindingContext(UeData).Position = DataPositionUe
                DisableComboItems(UeData.Rows(DataPositionUe)("UeBuchArt"))
                DatensatzÄndern()
                bInReposition = False
            End If
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in GoToUeNummer"
            err.VbStandardFehler(ex)
            bInReposition = False
        End Try
    End Sub

    ''' <summary>
    ''' Reloads with the same query as UeSelect and rebinds the new table before jumping, since
    ''' GoToUeNummer reads positions from the new UeData; the jump keeps the mandatory-field check.
    ''' </summary>
    Private Sub ReOrderUeData(mUeNr As Decimal)
        UeData = UeCon.abfrageAusführen("SELECT * FROM " & UeTabellenName & " WHERE UeAktivKz = 0 ORDER BY " & UeTabelleSortierung)
        DataBindingSetzen()
        GoToUeNummer(mUeNr)
    End Sub
    ''' <summary>
    ''' Switches between two exclusive control groups: the stock-transfer fields are shown exactly
    ''' when the ordinary number, date and package fields are hidden.
    ''' </summary>
    Private Sub AnzeigeVorratUe()
        inpUeDurchfMerkmal.Visible = bVorrÜberw
        lblVorratsÜberwNrText.Visible = bVorrÜberw
        lblVorratsÜberwNr.Visible = bVorrÜberw
        lblVorratsÜberw.Visible = bVorrÜberw

        lblÜberweis.Visible = Not bVorrÜberw
        SelÜberwNr.Visible = Not bVorrÜberw
        inpUeDatum.Visible = Not bVorrÜberw
        lblUeDatumText.Visible = Not bVorrÜberw
        lblUeNrText.Visible = Not bVorrÜberw
        lblUeVorratPaket.Visible = Not bVorrÜberw

    End Sub
    Public Overrides Sub tscmdAuswahl_Click(sender As Object, e As EventArgs)
        UeNrAuswahlHilfe()
    End Sub

    ''' <summary>
    ''' Opens the number dialog in the mode matching bVorrÜberw; the chosen number is read after
    ''' ShowDialog returns and before Dispose, and 0 or less means nothing was chosen.
    ''' </summary>
    Private Sub UeNrAuswahlHilfe()
        Try
            Dim intNummer As Decimal = 0
            ' in Auswahlmaske darf kein Eintrag möglich sein

            If bVorrÜberw = False Then
                UeNrAuswahl = New frmUeberweisNummer(frmUeberweisNummer.UeArt.Ueberweisung)
            Else
                UeNrAuswahl = New frmUeberweisNummer(frmUeberweisNummer.UeArt.VorratUeberweisung)
            End If
            UeNrAuswahl.init(Info, True, 0, 0)
            UeNrAuswahl.ShowDialog()
            intNummer = UeNrAuswahl.ausgewählteNummer
            UeNrAuswahl.Dispose()
            If intNummer > 0 Then
                GoToUeNummer(intNummer)
                'sicherstellen, dass auch die Bankdetails angezeigt werden (sonst werden sie erst nach dem nächsten Speichervorgang angezeigt)
                If ParseDecimal(inpUeEmpfKreditNr.Text) Then
                    Dim iKreditorNr As Integer = GetKreditor(inpUeEmpfKreditNr.Text)
                    If iKreditorNr > -1 Then
                        lblHinweisAbweichendeKtodaten.Visible = Not SindBankdetailsAbweichend(iKreditorNr) And Not bVorrÜberw
                    End If
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in UeNrAuswahlHilfe"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub BankKontenAuswahlHilfe()
        Try
            Dim BankKontenNummer As Decimal = 0
            ' in Auswahlmaske darf kein Eintrag möglich sein

            BankKntAuswahl = New frmBankKonten
            BankKntAuswahl.init(Info, True, 0, 0)
            BankKntAuswahl.ShowDialog()
            BankKontenNummer = BankKntAuswahl.ausgewählteBkNr
            BankKntAuswahl.Dispose()
            ' Here any value of 0 or more counts as a choice; the house bank is filled, the record
            ' saved and focus put on the IBAN field.
            If BankKontenNummer >= 0 Then
                FillHausBank(BankKontenNummer)
                DatenSpeichern()
                inpUeZpflIBAN.Focus()
            End If
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in BankKontenAuswahlHilfe"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub BankltzAuswahlHilfe()
        Try
            Dim BlzNummer As Integer = 0
            ' in Auswahlmaske darf kein Eintrag möglich sein

            BankLtzAuswahl = New frmBankleitzahlen
            ' The dialog is run modally and disposed; unlike the other lookups its init gets False
            ' as second argument.
            BankLtzAuswahl.init(Info, False, 0, 0)
            BankLtzAuswahl.ShowDialog()
            BlzNummer = BankLtzAuswahl.ausgewählteNummer
            BankLtzAuswahl.Dispose()
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in BankltzAuswahlHilfe"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' The result is routed by comparing InputFeldName with the control names; an empty string
    ''' means no choice.
    ''' </summary>
    Private Sub SachKontenAuswahlHilfe(InputFeldName As String)
        Try
            Dim KontoNummer As String = String.Empty
            ' in Auswahlmaske darf kein Eintrag möglich sein

            SachkontenAuswahl = New frmKonten(Info.Buchungsjahr)
            SachkontenAuswahl.init(Info, True, 1, 0)
            SachkontenAuswahl.ShowDialog()
            KontoNummer = SachkontenAuswahl.ausgewählteNummer
            SachkontenAuswahl.Dispose()
            If KontoNummer <> String.Empty Then
                If InputFeldName = inpUeGegKtonr.Name Then
                    inpUeGegKtonr.Text = KontoNummer
                    ' The counter-account label changes only for numbers in the cache; otherwise
                    ' the previous text stays.
                    If SachKonten.ContainsKey(KontoNummer) Then
                        lblGegKtoNrBez.Text = SachKonten.Item(KontoNummer)
                    End If
                ElseIf InputFeldName = inpUeKtonr.Name Then
                    inpUeKtonr.Text = KontoNummer
                    FillSachkonto(KontoNummer, True)
                    ' Setting Text programmatically clears Modified on a TextBox, so it is set
                    ' again after FillSachkonto to mark the field as changed.
                    inpUeKtonr.Modified = True
                ElseIf InputFeldName = inpSkontoKontoNrKanzl.Name Then
                    inpSkontoKontoNrKanzl.Text = KontoNummer
                ElseIf InputFeldName = inpSkontoKontoNrObj.Name Then
                    inpSkontoKontoNrObj.Text = KontoNummer
                End If
            End If
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in SachKontenAuswahlHilfe"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub BestandnehmerAuswahlHilfe()
        Try
            Dim ObjektNummer As Integer = 0
            Dim BeNummer As Integer = 0
            Dim BnNummer As Integer = 0
            ' in Auswahlmaske darf kein Eintrag möglich sein

            BnAuswahl = New frmBeBn
            BnAuswahl.init(Info, True, 0, 0)
            BnAuswahl.ShowDialog()
            ObjektNummer = BnAuswahl.ausgewählteObjNummer
            BeNummer = BnAuswahl.ausgewählteBeNummer
            BnNummer = BnAuswahl.ausgewählteBnNummer
            BnAuswahl.Dispose()
            ' Only an object number above 0 counts as a choice; the unit and tenant numbers are
            ' passed on as the dialog returned them.
            If ObjektNummer > 0 Then
                FillEmpfangDatenBestandnehmer(ObjektNummer, BeNummer, BnNummer, False)
            End If
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in BestandnehmerAuswahlHilfe"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    Private Sub HauseigentuemerAuswahlHilfe()
        Try
            Dim ObjektNummer As Integer = 0
            Dim HeNummer As Integer = 0
            ' in Auswahlmaske darf kein Eintrag möglich sein
            HeAuswahl = New frmHauseigentuemer
            HeAuswahl.init(Info, True, 0, 0)
            HeAuswahl.ShowDialog()
            ObjektNummer = HeAuswahl.ausgewählteObjNr
            HeNummer = HeAuswahl.ausgewählteHeNr
            HeAuswahl.Dispose()
            If ObjektNummer > 0 Then
                FillEmpfangDatenHauseigentuemer(ObjektNummer, HeNummer, False)
            End If
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in HauseigentuemerAuswahlHilfe"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' bKontenAuswahl picks the dialog mode: account mode when opened from the bank fields, plain
    ''' creditor mode from the name and number fields. A chosen creditor fills the recipient data,
    ''' then the record is saved and focus moves to the recipient IBAN.
    ''' </summary>
    Private Sub KreditorenAuswahlHilfe(bKontenAuswahl As Boolean)
        Try
            Dim KreditorNummer As Decimal = 0
            ' in Auswahlmaske darf kein Eintrag möglich sein
            If bKontenAuswahl = False Then
                KreditorAuswahl = New frmDebKred(frmDebKred.AufrufArt.Kreditor)
            Else
                KreditorAuswahl = New frmDebKred(frmDebKred.AufrufArt.KreditorKonten)
            End If

            KreditorAuswahl.init(Info, True, 0, 0)
            KreditorAuswahl.ShowDialog()
            KreditorNummer = KreditorAuswahl.ausgewählteNr
            KreditorAuswahl.Dispose()
            If KreditorNummer > 0 Then
                FillEmpfangDatenKreditor(KreditorNummer, False, True)
                DatenSpeichern()
                inpUeEmpfIBAN.Focus()
            End If

        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in KreditorenAuswahlHilfe"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub ObjektAuswahlHilfe()
        Try
            Dim ObjektNummer As Integer = 0
            ' in Auswahlmaske darf kein Eintrag möglich sein

            ObjAuswahl = New frmObjekte
            ObjAuswahl.init(Info, True, 0, 0)
            ObjAuswahl.ShowDialog()
            ObjektNummer = ObjAuswahl.ausgewählteNummer
            ObjAuswahl.Dispose()
            ' Object number 0 is accepted and written as "0"; ObjPrüfung then checks the entry.
            If ObjektNummer >= 0 Then
                inpUeObnr.Text = ObjektNummer.ToString
                ObjPrüfung()
            End If
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in ObjektAuswahlHilfe"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    Private Sub HausBankInputFeld_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles inpUeZpflIBAN.KeyDown, inpUeZpflBIC.KeyDown, inpUeZpflBankKonr.KeyDown, inpUeZpflBankltz.KeyDown
        ' F2 on any of the four house-bank fields opens the bank account lookup.
        If e.KeyCode = Keys.F2 Then
            BankKontenAuswahlHilfe()
        End If
    End Sub
    Private Sub EmpfangerKontoInputFeld_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles inpUeEmpfIBAN.KeyDown, inpUeEmpfBIC.KeyDown, inpUeEmpfBankkonr.KeyDown, inpUeEmpfBankltz.KeyDown
        If e.KeyCode = Keys.F2 Then
            ' Booking type index decides the dialog: 0 to 2 creditor, 3 tenant, 4 owner; no
            ' selection (-1) or a higher index opens nothing.
            Dim Selection As Integer = cmbUeBuchArt.SelectedIndex
            If Selection < 0 Then Exit Sub
            If Selection = 0 OrElse Selection = 1 OrElse Selection = 2 Then
                KreditorenAuswahlHilfe(True)
            ElseIf Selection = 3 Then
                BestandnehmerAuswahlHilfe()
            ElseIf Selection = 4 Then
                HauseigentuemerAuswahlHilfe()
            Else
                'kein Fenster öffnen
            End If

        End If
    End Sub
    Private Sub EmpfangerDatenInputFeld_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles inpUeEmpfName.KeyDown, inpUeEmpfKreditNr.KeyDown, inpUeEmpfObjNr.KeyDown, inpUeEmpfHeNr.KeyDown, inpUeEmpfBnNr.KeyDown, inpUeEmpfBeNr.KeyDown, inpUeKreditKtoNr.KeyDown
        If e.KeyCode = Keys.F2 Then
            Dim Selection As Integer = cmbUeBuchArt.SelectedIndex

            If Selection < 0 Then Exit Sub
            ' Same mapping as the bank-field handler, except the creditor dialog opens in plain
            ' creditor mode.
            If Selection = 0 OrElse Selection = 1 OrElse Selection = 2 Then
                KreditorenAuswahlHilfe(False)
            ElseIf Selection = 3 Then
                BestandnehmerAuswahlHilfe()
            ElseIf Selection = 4 Then
                HauseigentuemerAuswahlHilfe()
            Else
                'kein Fenster öffnen
            End If
        End If

    End Sub

    Private Sub SachkontenInputFeld_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles inpUeKtonr.KeyDown, inpUeGegKtonr.KeyDown, inpSkontoKontoNrKanzl.KeyDown, inpSkontoKontoNrObj.KeyDown
        If e.KeyCode = Keys.F2 Then
            ' sender is read late-bound for its Name, which SachKontenAuswahlHilfe uses to decide
            ' which field receives the account.
            SachKontenAuswahlHilfe(sender.name)
        End If

    End Sub
    Private Sub inpUeObnr_KeyDown(sender As Object, e As KeyEventArgs) Handles inpUeObnr.KeyDown
        If e.KeyCode = Keys.F2 Then
            ObjektAuswahlHilfe()
        End If
    End Sub

    ''' <summary>
    ''' Two modes: with bShowLabelsOnly only the description labels are filled from the caches;
    ''' otherwise the bank account row is found and all house-bank fields are written.
    ''' bNoTextChangedEvent is reset in Finally, so every early Exit Sub also clears it.
    ''' </summary>
    Private Sub FillHausBank(BankKntNr As Decimal, Optional bShowLabelsOnly As Boolean = False)
        Try
            'gibt es eine bevorzugte  Bank für die Objekt-Hausverwaltung/Bestandnehmer
            bNoTextChangedEvent = True
            If bShowLabelsOnly Then
                ' nur die Labels Anfüllen
                If IsNothing(BankKonten) Then Exit Sub
                ' Label mode stops when the cache is missing, empty or lacks the account, before
                ' any label is changed.
                If BankKonten.Count = 0 Then Exit Sub
                'Adresse aus dem Cache suchen
                If BankKonten.ContainsKey(BankKntNr) = False Then Exit Sub
                'wenn Objektnummer vorhanden, Bezeichnung füllen
                If Trim(inpUeObnr.Text) <> "" And inpUeObnr.Text <> "0" Then
                    If IsNothing(ObjAdressen) = False Then
                        'Adresse aus dem Cache suchen
                        If ObjAdressen.ContainsKey(CInt(inpUeObnr.Text)) Then
                            'Zeilen 1 bis 3
                            If FillObjDaten(inpUeObnr.Text, bShowLabelsOnly) = False Then Exit Sub
                        End If
                    End If
                End If
                ' The bank code label is filled only when the code is not empty or "0" and appears
                ' in the cache.
                If Trim(inpUeZpflBankltz.Text) <> "" And inpUeZpflBankltz.Text <> "0" Then
                    'wenn Bankleitzahl vorhanden, Bezeichnung füllen
                    If IsNothing(Bankleitzahlen) = False Then
                        'Adresse aus dem Cache suchen
                        If Bankleitzahlen.ContainsKey(CInt(inpUeZpflBankltz.Text)) Then
                            lblZpflBankltz.Text = Bankleitzahlen.Item(CInt(inpUeZpflBankltz.Text))
                        End If
                    End If
                End If
                'da BankKonten <> nothing
                lblZpflBankkonrBez.Text = BankKonten.Item(BankKntNr)
                ' An empty or "0" counter account ends label mode after the bank label; otherwise
                ' the label shows the cached name or the not-existent text for the booking year.
                If Trim(inpUeGegKtonr.Text) = "" Or inpUeGegKtonr.Text = "0" Then Exit Sub
                'wenn Sachkonto vorhanden, Bezeichnung füllen
                If Not IsNothing(SachKonten) Then
                    'Adresse aus dem Cache suchen
                    If SachKonten.ContainsKey(Trim(inpUeGegKtonr.Text)) Then
                        lblGegKtoNrBez.Text = SachKonten.Item(Trim(inpUeGegKtonr.Text))
                        Exit Sub
                    End If
                End If
                lblGegKtoNrBez.Text = "*** per " & Info.Buchungsjahr.ToString & " nicht existent ***"
            Else
                ' Find returns -1 when the account number is not in the view's key, and then
                ' nothing is filled.
                Dim HauptKtoIndex As Integer = BankKtoView.Find(New Object() {BankKntNr})
                If HauptKtoIndex < 0 Then
                    Exit Sub
                End If
                'Zeilen 1 bis 3
                If FillObjDaten(CInt(BankKntData.Rows(HauptKtoIndex).Item("BkObNr")), bShowLabelsOnly) = False Then Exit Sub
                inpUeZpflBankltz.Text = CStr(BankKntData.Rows(HauptKtoIndex).Item("BkBankBlz"))
                If IsNothing(Bankleitzahlen) = False Then
                    'Adresse aus dem Cache suchen
                    If Bankleitzahlen.ContainsKey(CInt(BankKntData.Rows(HauptKtoIndex).Item("BkBankBlz"))) Then
                        lblZpflBankltz.Text = Bankleitzahlen.Item(CInt(BankKntData.Rows(HauptKtoIndex).Item("BkBankBlz")))
                    End If
                End If
                If IsDBNull(BankKntData.Rows(HauptKtoIndex).Item("BkNr")) = False Then
                    inpUeZpflBankKonr.Text = CStr(BankKntData.Rows(HauptKtoIndex).Item("BkNr"))
                Else
                    inpUeZpflBankKonr.Text = ""
                End If
                'BIC
                If IsDBNull(BankKntData.Rows(HauptKtoIndex).Item("BkBIC")) = False Then
                    inpUeZpflBIC.Text = CStr(BankKntData.Rows(HauptKtoIndex).Item("BkBIC"))
                Else
                    'BLZ auswerten; Für vorhandene BLZ-BIC laden
                    If inpUeZpflBankltz.Text = "0" Or Trim(inpUeZpflBankltz.Text) = "" Then
                        inpUeZpflBIC.Text = ""
                    Else
                        If BICs.ContainsKey(CInt(inpUeZpflBankltz.Text)) Then
                            inpUeZpflBIC.Text = BICs.Item(CInt(inpUeZpflBankltz.Text))
                        Else
                            ' BLZ in BIC-Table nicht vorhanden
                            inpUeZpflBIC.Text = ""
                        End If
                    End If
                End If

                'IBAN
                If IsDBNull(BankKntData.Rows(HauptKtoIndex).Item("BkIBAN")) = False Then
                    inpUeZpflIBAN.Text = CStr(BankKntData.Rows(HauptKtoIndex).Item("BkIBAN"))
                Else
                    ' Without a stored IBAN one is computed from country code AT, bank code and
                    ' account number, but only when an account number is present.
                    If inpUeZpflBankKonr.Text = "0" Or Trim(inpUeZpflBankKonr.Text) = "" Then
                        inpUeZpflIBAN.Text = ""
                    Else 'alles ok
                        inpUeZpflIBAN.Text = IBANCalc("AT", inpUeZpflBankltz.Text, inpUeZpflBankKonr.Text, 5, 11)
                    End If
                End If

                If IsDBNull(BankKntData.Rows(HauptKtoIndex).Item("BkBezeich")) = False Then
                    lblZpflBankkonrBez.Text = CStr(BankKntData.Rows(HauptKtoIndex).Item("BkBezeich"))
                Else
                    lblZpflBankkonrBez.Text = ""
                End If

                'Ktonr
                If IsDBNull(BankKntData.Rows(HauptKtoIndex).Item("BkKonr")) = False Then
                    If SachKonten.ContainsKey(Trim(BankKntData.Rows(HauptKtoIndex).Item("BkKonr")).ToString) = False Then
                        lblGegKtoNrBez.Text = "*** per " & Info.Buchungsjahr.ToString & " nicht existent ***"
                        Exit Sub
                    Else
                        lblGegKtoNrBez.Text = CStr(SachKonten.Item(Trim(BankKntData.Rows(HauptKtoIndex).Item("BkKonr"))))
                    End If
                    inpUeGegKtonr.Text = BankKntData.Rows(HauptKtoIndex).Item("BkKonr").ToString
                End If
            End If

            ' Also reset in Finally, which runs on every path out of the Try.
            bNoTextChangedEvent = False
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in FillHausBank"
            err.VbStandardFehler(ex)
            bNoTextChangedEvent = False
        Finally
            bNoTextChangedEvent = False
        End Try
    End Sub

End Class
