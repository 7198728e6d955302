' Handles creating, deleting and validating transfer records on the transfer form, and saving the
' form's settings. A new transfer is written to the database as a blank or copied row before it is
' shown, so the form must later either validate it or delete it. Closing the form offers to delete
' a new transfer that was left completely empty. PflichtFelderFehler is the gate: creating another
' transfer runs it on the current record first, and deleting one runs it on the record shown
' afterwards. Shared flags such as bNoValidateEvent, bNoTextChangedEvent and bInReposition are
' raised while fields, bindings or positions change in code and lowered afterwards, so the order
' of setting and resetting them matters.
Imports System.Data
Imports JetOleDb
Imports System.Security.Permissions
Imports quariRa.allgDB
Imports quariRa

Imports hvwDBCon.DBCon
Imports combit.ListLabel24
Imports hvwZwInfo

Partial Public Class frmÜberweis

    Inherits hvwStandardForm

#Region "Deklarationen"

#Region "Formularweite Variablen"

    ''' <summary>
    ''' Copies the settings panel into the general-settings rows numbered 84 to 88 and mirrors each
    ''' value into the form's own fields, so later code uses it without reading the table again. If
    ''' a row is missing, both its stored value and its field are left alone. All changes are
    ''' written back with the one AeCon.update at the end.
    ''' </summary>
    Private Sub AeSpeichern()
        Try
            'Be is er Anlage einer Rechnung abjefragt, ob Sachkonten erfasst werden sollen, oder nur
            'reine Debitoren--/Kreditorensachen (z.Z. nicht erforderlich!)
            Dim AeRow() As DataRow = AeData.Select("AllgEinstNr  = 84")
            If AeRow.Length > 0 Then
                If optSettingsBuErfass.Checked = True Then
                    AeRow(0).Item("AllgEinstWert") = 1
                Else
                    AeRow(0).Item("AllgEinstWert") = 0
                End If
                bBuErfass = optSettingsBuErfass.Checked
            End If
            AeRow = AeData.Select("AllgEinstNr  = 85")
            If AeRow.Length > 0 Then
                ' For setting 85, no selection stores 0. Indexes 0 and 1 are stored unchanged, and
                ' from index 2 upward one is added, so the stored value 2 never arises: index 2
                ' stores 3 and index 3 stores 4. BuchArt then takes the stored value, not the
                ' index.
                If cmbSettingsBuchArt.SelectedIndex < 0 Then
                    AeRow(0).Item("AllgEinstWert") = 0
                    BuchArt = 0
                Else
                    If cmbSettingsBuchArt.SelectedIndex > 1 Then
                        AeRow(0).Item("AllgEinstWert") = cmbSettingsBuchArt.SelectedIndex + 1
                    Else
                        AeRow(0).Item("AllgEinstWert") = cmbSettingsBuchArt.SelectedIndex
                    End If
                    BuchArt = AeRow(0).Item("AllgEinstWert")
                End If
            End If
            AeRow = AeData.Select("AllgEinstNr  = 86")
            If AeRow.Length > 0 Then
                AeRow(0).Item("AllgEinstWert") = inpSkontoKontoNrKanzl.Text
                AeSkontoKontoNrKanzl = inpSkontoKontoNrKanzl.Text
            End If
            AeRow = AeData.Select("AllgEinstNr  = 87")
            If AeRow.Length > 0 Then
                AeRow(0).Item("AllgEinstWert") = inpSkontoKontoNrObj.Text
                AeSkontoKontonrObj = inpSkontoKontoNrObj.Text
            End If
            AeRow = AeData.Select("AllgEinstNr  = 88")
            If AeRow.Length > 0 Then
                If optSettingsFelderÜbern.Checked = True Then
                    AeRow(0).Item("AllgEinstWert") = 1
                Else
                    AeRow(0).Item("AllgEinstWert") = 0
                End If
                bFelderÜbernehmen = optSettingsFelderÜbern.Checked
            End If
            AeCon.update()
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in AeSpeichern"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Every branch ends the same way: CancelClose is cleared, every connection is closed and
    ''' FormGeladen is reset. The only difference is that a current transfer which AlleFelderLeer
    ''' finds empty is deleted first when the user answers Yes.
    ''' </summary>
    Private Sub frmÜberweis_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Try
            If UeData.Rows.Count > 0 Then
                If AlleFelderLeer() = True Then
                    If MsgBox("Die soeben neu erstellte Überweisung ist noch komplett leer." & vbCrLf &
                      "Wollen Sie diesen LEERen Überweisungssatz löschen und das Formular schließen, " & vbCrLf &
                      "dann bestätigen Sie diese Meldung mit JA." & vbCrLf &
                      "Um mit der Eingabe der Überweisungsdaten fortzufahren wählen Sie NEIN.", MsgBoxStyle.Question + MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "Leere Überweisung löschen und schließen?") = MsgBoxResult.Yes Then
                        ' Passing False skips LoescheUeberweisung's own confirmation, since the
                        ' user has just confirmed here.
                        LoescheUeberweisung(False)
                        CancelClose = False
                        DatenbankDisconnect()
                        FormGeladen = False
                    Else
                        CancelClose = False
                        DatenbankDisconnect()
                        FormGeladen = False
                    End If
                Else
                    CancelClose = False
                    DatenbankDisconnect()
                    FormGeladen = False
                End If
            Else
                CancelClose = False
                DatenbankDisconnect()
                FormGeladen = False
            End If
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in frmÜberweis_FormClosing"
            err.VbStandardFehler(ex)
        End Try
    End Sub
    ''' <summary>
    ''' Closes each data connection the form uses; in this code it is called only while the form is
    ''' closing.
    ''' </summary>
    Private Sub DatenbankDisconnect()
        BankltzCon.schließen()
        BankKntCon.schließen()
        KredCon.schließen()
        KkCon.schließen()
        UeCon.schließen()
        UeTxtCon.schließen()
        OoCon.schließen()
        AeCon.schließen()
        GetAdressCon.schließen()
        UeAutoCon.schließen()
        BnCon.schließen()
        HeCon.schließen()
        OoKontenCon.schließen()
    End Sub
    ''' <summary>
    ''' A field counts as empty when its text is "" or "0", matching the "0" that
    ''' AlleInpfelderLeeren writes into cleared numeric fields. Returns True only when all eleven
    ''' payer and recipient fields are empty; amounts and texts are not looked at, so a transfer
    ''' with only an amount entered still counts as empty.
    ''' </summary>
    Private Function AlleFelderLeer() As Boolean
        'Stimmung es, daß die soeben neu erzeugte Überweisung immer noch komplett leer aussieht? (Dann evtl.
        'Löschen ja/nein?) Theoretisch genügt bei den Feldern zu überprüfen, die sonst Pflichtfelder sind,
        'denn die überprüft man ja eh ein zweites Mal
        If (inpUeZpflIBAN.Text = "" Or inpUeZpflIBAN.Text = "0") And (inpUeZpflBIC.Text = "" Or inpUeZpflBIC.Text = "0") _
        And (inpUeZpflBankKonr.Text = "" Or inpUeZpflBankKonr.Text = "0") And (inpUeZpflBankltz.Text = "" Or inpUeZpflBankltz.Text = "0") _
        And (inpUeEmpfIBAN.Text = "" Or inpUeEmpfIBAN.Text = "0") And (inpUeEmpfBIC.Text = "" Or inpUeEmpfBIC.Text = "0") _
        And (inpUeEmpfName.Text = "" Or inpUeEmpfName.Text = "0") And (inpUeEmpfBankKonrBez.Text = "" Or inpUeEmpfBankKonrBez.Text = "0") _
        And (inpUeEmpfBankkonr.Text = "" Or inpUeEmpfBankkonr.Text = "0") And (inpUeEmpfKreditNr.Text = "" Or inpUeEmpfKreditNr.Text = "0") And
        (inpUeEmpfBankltz.Text = "" Or inpUeEmpfBankltz.Text = "0") Then

            Return True
        Else
            Return False
        End If
    End Function
#End Region

#Region "Überweisung"

    ''' <summary>
    ''' LoescheUeberweisung asks for confirmation itself, and the rest of this method runs whether
    ''' or not it deleted anything. When the last record is gone, the form is cleared and unbound so
    ''' that no control points at a missing row. Otherwise the record now shown goes through the
    ''' mandatory-field check, which may also save it.
    ''' </summary>
    Public Overrides Sub tscmdLoeschen_Click(sender As Object, e As EventArgs)

        LoescheUeberweisung()

        If UeData.Rows.Count = 0 Then
            DisableControls(False)

            AlleLabelsLeeren()

            DataBindingEntfernen()

            AlleInpfelderLeeren()
        Else
            PflichtFelderFehler()
        End If
    End Sub


    Private Sub AlleLabelsLeeren()
        lblZpflBankltz.Text = ""
        lblZpflBankkonrBez.Text = ""
        lblEmpfName.Text = ""
        lblEmpfBankltz.Text = ""
        lblObjAnschr.Text = ""
        lblHausObjAnschr.Text = ""
        lblKtoNrBezeich.Text = ""
        lblGegKtoNrBez.Text = ""
        lblUeVorratPaket.Text = ""
        lblUstVorstBetragText.Text = ""
        lblUstVorstKontoNrText.Text = ""
        lblUeUstKonr.Text = ""
        lblUeUstKonrBez.Text = ""
        lblUstVorstProzentText.Text = ""

    End Sub

    ''' <summary>
    ''' Both suppression flags are raised before the first assignment and lowered only after the
    ''' last one, so no write in between is treated as user input. Numeric fields get "0" or "0,00";
    ''' text fields get an empty string.
    ''' </summary>
    Private Sub AlleInpfelderLeeren()

        bNoValidateEvent = True
        bNoTextChangedEvent = True
        inpUeRechnugsBetr.Text = "0,00"
        inpUeSktoProz.Text = "0,00"
        inpUeBetrag.Text = "0,00"
        inpUeZpflBankltz.Text = "0"
        inpUeZpflBankKonr.Text = "0"
        inpUeZpflBIC.Text = ""
        inpUeZpflIBAN.Text = ""
        inpUeKreditKtoNr.Text = "0"
        inpUeEmpfBankkonr.Text = "0"
        inpUeEmpfBankKonrBez.Text = ""
        inpUeEmpfBankltz.Text = "0"
        inpUeEmpfBIC.Text = ""
        inpUeEmpfIBAN.Text = ""
        inpUeKurzText.Text = ""
        inpUeKundendaten.Text = "0"
        inpUeBuText1.Text = ""
        inpUeBuText2.Text = ""

        SelÜberwNr.Text = ""

        cmbUeBuchArt.SelectedIndex = 0

        bNoTextChangedEvent = False
        bNoValidateEvent = False

    End Sub

#Region "Neue Überweisung erzeugen"


    ''' <summary>
    ''' With no records yet, DisableControls(True) is called before creation. Coral on the number
    ''' selector marks a transfer that has not been validated; PflichtFelderFehler switches it to
    ''' YellowGreen on success.
    ''' </summary>
    Public Overrides Sub tscmdNeu_Click(sender As Object, e As EventArgs)

        lblHinweisAbweichendeKtodaten.Visible = False

        If UeData.Rows.Count = 0 Then
            DisableControls(True)
        End If

        NeueUeberweisung()
        lblHinweisAbweichendeKtodaten.Visible = False

        SelÜberwNr.ForeColor = System.Drawing.Color.Coral

    End Sub
    ''' <summary>
    ''' When fields are carried over from the previous transfer, the counter-account, payer and
    ''' object labels are left as they are. Only when nothing is carried over are they cleared and
    ''' the tax fields hidden.
    ''' </summary>
    Private Sub AnzeigeNeueUeberweisung()
        lblEmpfBankltz.Text = ""
        lblKreditKtoNrBezeich.Text = ""
        lblKtoNrBezeich.Text = ""

        If bFelderÜbernehmen = False Then
            lblGegKtoNrBez.Text = ""
            lblZpflBankltz.Text = ""
            lblZpflBankkonrBez.Text = ""
            lblObjAnschr.Text = ""
            UstFelderSichtbar(False)
        End If

        bNoValidateEvent = True
        inpUeRechnugsBetr.Text = "0,00"
        inpUeSktoProz.Text = "0,00"
        bNoValidateEvent = False
        ' The booking type combo gets BuchArt, the stored value of setting 85, used directly as
        ' the index.
        cmbUeBuchArt.SelectedIndex = BuchArt

    End Sub

    ''' <summary>
    ''' If records exist, the current one must pass PflichtFelderFehler first, and a failing record
    ''' blocks creation. This stops an invalid transfer from being left behind by moving to a new
    ''' one.
    ''' </summary>
    Private Sub NeueUeberweisung()
        Try
            If UeData.Rows.Count > 0 Then
                If PflichtFelderFehler() = True Then
                    Exit Sub
                End If
            End If

            bInReposition = True
            bNeuAnlage = True

            ' Remembered before the new row exists, so that NeueUeNrLeerAnlegen can copy the
            ' execution mark into a new stock transfer when fields are carried over.
            AltesDurchfMerkMal = inpUeDurchfMerkmal.Text

            NeueUeNr = ReturnNextUeNummer()

            ' The row is added and saved here, before UeSelect reloads and GoToUeNummer looks for
            ' NeueUeNr.
            NeueUeNrLeerAnlegen()

            lblAnzÜberweisungen.Text = UeData.Rows.Count.ToString

            bDataHasChanged = True

            'Alle Ueberweisungsnummern sammeln in List of String
            If bVorrÜberw = False Then
                ' Stock transfers (bVorrÜberw) are not added to the autocomplete list of
                ' SelÜberwNr.
                listUeNummern.Add(NeueUeNr.ToString)
                SetCompleteList(SelÜberwNr, listUeNummern)
            End If

            UeSelect()

            DataBindingSetzen()

            bBeginnMitNeuer = False
            bInReposition = False
            GoToUeNummer(NeueUeNr, True)
            AnzeigeNeueUeberweisung()

            ' Forces PflichtFelderFehler to run its checks even if the user changes nothing,
            ' because its early exit needs both bDataHasChanged and this flag to be False.
            bNeueÜberweisungNotFullyValidated = True
            SelÜberwNr.ForeColor = System.Drawing.Color.Coral

            'Focus auf erstes Eingabefeld
            Application.DoEvents()
            ' Pending UI messages are processed first, so focus is set after binding and
            ' navigation have settled.
            inpUeZpflBankltz.Focus()
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in NeueÜberweisung"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Builds the row with a neutral value in every column: zeros for numbers, empty strings for
    ''' texts, BuchArt as booking type, and UeIstValid 0 so the row counts as not validated.
    ''' </summary>
    Private Sub NeueUeNrLeerAnlegen()
        Try
            Dim UeNewRow As DataRow = UeData.NewRow

            With UeNewRow
                .Item("UeNr") = NeueUeNr
                .Item("UeAktivKz") = 0
                If bVorrÜberw = True And bFelderÜbernehmen = True Then
                    .Item("UeDurchfMerkmal") = AltesDurchfMerkMal
                Else
                    .Item("UeDurchfMerkmal") = ""
                End If
                .Item("UeZpflBankltz") = 0
                .Item("UeZpflBankkonr") = 0
                .Item("UeZpflBIC") = ""
                .Item("UeZpflIBAN") = ""
                ' Stock transfers get the fixed date 30.12.1899, and others get today's date
                ' without a time; the due date always gets the fixed date. CDate on these strings
                ' follows the current culture's date format.
                If bVorrÜberw = True Then
                    .Item("UeDatum") = CDate("30.12.1899")
                Else
                    .Item("UeDatum") = CDate(Now.ToShortDateString)
                End If
                .Item("UeFälligDatum") = CDate("30.12.1899")
                .Item("UeEmpfKreditNr") = 0
                .Item("UeEmpfBankltz") = 0
                .Item("UeEmpfBankkonr") = 0
                .Item("UeEmpfName") = ""
                .Item("UeEmpfBankkonrBez") = ""
                .Item("UeEmpfBIC") = ""
                .Item("UeEmpfIBAN") = ""
                .Item("UeBetrag") = 0

                .Item("UeKurztext") = ""
                .Item("UeKundendaten") = ""
                .Item("UeByteanzahl") = 0
                .Item("UeButext1") = ""
                .Item("UeButext2") = ""
                .Item("UeVorratPerKz") = 0
                .Item("UeVorratPaket") = ""
                .Item("UeReNr") = ""
                .Item("UeVorratNr") = 0
                .Item("UeBuchArt") = BuchArt
                .Item("UeJournalNr") = 0

                .Item("UeGegKtonr") = ""
                .Item("UeKtonr") = ""
                .Item("UeKreditKtoNr") = ""
                .Item("UeSktoKonr") = ""
                .Item("UeUstKonr") = ""
                .Item("UeObnr") = 0
                .Item("UeUstproz") = 0
                .Item("UeUstBetrag") = 0
                .Item("UeSktoproz") = 0
                .Item("UeUstDirektEingabeKz") = 0
                .Item("UeSktoBetrag") = 0
                .Item("UeUmlEmpfKonr") = ""
                .Item("UeUmlEmpfUstKonr") = ""
                .Item("UeUmlEmpfUstKonrUstproz") = 0
                .Item("UeUmlGemeinsProz") = 0

                .Item("UeBelegNr") = 0
                .Item("UeSktoKz") = 0
                .Item("UeIstValid") = 0
            End With

            ' With fields carried over, the source is the row before the current position, or row
            ' 0 when the position is 0; at position 3, for example, row 2's UeNr is used.
            ' DupliziereLetzteUe fills the new row before it is added, and DuplUeNr is then set to
            ' the new number.
            If bFelderÜbernehmen = True And UeData.Rows.Count > 0 Then
                If DataPositionUe > 0 Then
                    DuplUeNr = UeData.Rows(DataPositionUe - 1).Item("UeNr")
                ElseIf DataPositionUe = 0 Then
                    DuplUeNr = UeData.Rows(0).Item("UeNr")
                End If
                DupliziereLetzteUe(UeNewRow)
                DuplUeNr = NeueUeNr
            End If


            UeData.Rows.Add(UeNewRow)

            ' Saves at once, so even an untouched new transfer exists in the database; this is why
            ' closing offers to delete an empty one.
            UeCon.update()

        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in NeueUeNrLeerAnlegen"
            err.VbStandardFehler(ex)
        End Try
    End Sub

#End Region

    ''' <summary>
    ''' With bSicherheitsFrage True, the user must confirm, and the number comes from the stock
    ''' label or from the selector; CDec throws on non-numeric text and the catch reports it.
    ''' Without the prompt, UeNrL stays 0, and that is the value passed to LoescheUeTexte.
    ''' </summary>
    Private Sub LoescheUeberweisung(Optional bSicherheitsFrage As Boolean = True)
        Try
            Dim UeNrL As Decimal = 0
            If bSicherheitsFrage = True Then
                If bVorrÜberw = True Then
                    If MsgBox("Wollen Sie die angezeigte Überweisung mit der Nummer " & lblVorratsÜberwNr.Text & " wirklich löschen?", vbYesNo + vbQuestion, "Überweisung löschen?") = vbNo Then
                        Exit Sub
                    End If
                    UeNrL = CDec(lblVorratsÜberwNr.Text)
                Else
                    If MsgBox("Wollen Sie die angezeigte Überweisung mit der Nummer " & SelÜberwNr.Text & " wirklich löschen?", vbYesNo + vbQuestion, "Überweisung löschen?") = vbNo Then
                        Exit Sub
                    End If
                    UeNrL = CDec(SelÜberwNr.Text)
                End If
            End If
            bNoTextChangedEvent = True
            bInReposition = True
            bNoPosChangeEvent = True
            ' Pending edits in the bound controls are committed before the row is deleted, so they
            ' do not land on another row once positions shift.
            BindingContext(UeData).EndCurrentEdit()
            UeData.Rows(DataPositionUe).Delete()
            ' The position moves back by one, except at 0, and UeNr keeps this index, not a
            ' transfer number. Deleting at position 2 continues with index 1; at position 0 the
            ' index stays 0.
            If DataPositionUe > 0 Then DataPositionUe -= 1
            Dim UeNr As Integer = DataPositionUe
            UeCon.update()
            bNoPosChangeEvent = False
            LoescheUeTexte(UeNrL)

            Application.DoEvents()

            ' UeSelect and DataBindingSetzen reload and rebind before navigating, and the kept
            ' index is looked up in the reloaded rows; with no rows left, navigation is skipped.
            UeSelect()

            DataBindingSetzen()


            If UeData.Rows.Count > 0 Then
                GoToUeNummer(UeData.Rows(UeNr).Item("UeNr"), True)
            End If

            bNoLeaveEvent = False

            bNeuAnlage = False
            bInReposition = False
            bNoTextChangedEvent = False
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in LoescheUeberweisung"
            err.VbStandardFehler(ex)
        End Try
    End Sub

#Region "Eingabe Prüfungen und Speichern"

    ''' <summary>
    ''' Returns True when the current transfer has an error. Checks run in a fixed order and the
    ''' first failure returns at once, after the check has put focus on the offending field. The
    ''' booking checks from ObjPrüfung onward run only when bBuErfass is set. On success the record
    ''' is saved through DatenSpeichern unless bSilentMode is set.
    ''' </summary>
    Private Function PflichtFelderFehler() As Boolean

        Try

            lblHinweisAbweichendeKtodaten.Visible = False

            bFehlerEingetreten = False

            bNoLeaveEvent = True
            bNoValidateEvent = True

            ' Skips all checks when nothing changed and the record is not a new, unvalidated one.
            ' The Finally block still runs, treats this as success and may mark the row valid and
            ' save it.
            If bDataHasChanged = False And bNeueÜberweisungNotFullyValidated = False Then
                Return False
            End If

            ' The date check is left out for stock transfers, which carry the fixed date set at
            ' creation.
            If Not bVorrÜberw Then
                If Not UeDatumPrüf() Then
                    bFehlerEingetreten = True
                    Return bFehlerEingetreten
                End If
            End If

            If BankltzBicPrüfen(0) = False Then
                bFehlerEingetreten = True
                Return bFehlerEingetreten
            End If

            If ZpflBankKonrIbanPrüf() = False Then
                bFehlerEingetreten = True
                Return bFehlerEingetreten
            End If

            If EmpfNummerPrüf() = False Then
                bFehlerEingetreten = True
                Return bFehlerEingetreten
            End If

            If BankltzBicPrüfen(1) = False Then
                bFehlerEingetreten = True
                Return bFehlerEingetreten
            End If

            If EmpfBankkonrPrüf() = False Then
                bFehlerEingetreten = True
                Return bFehlerEingetreten
            End If

            If EmpfBankKonrBezPrüf() = False Then
                bFehlerEingetreten = True
                Return bFehlerEingetreten
            End If

            If UeBetragsPrüf() = False Then
                bFehlerEingetreten = True
                Return bFehlerEingetreten
            End If

            If SkontoKontoPrüf() = False Then
                bFehlerEingetreten = True
                Return bFehlerEingetreten
            End If

            If UeKurzTextLeerPrüf() = False Then
                bFehlerEingetreten = True
                Return bFehlerEingetreten
            End If

            ' Without booking entry, the check ends as passed here, before UeIstValid is set and
            ' DatenSpeichern runs. The Finally block then sets UeIstValid to 1 and saves, but only
            ' if the flag was 0.
            If bBuErfass = False Then
                bFehlerEingetreten = False
                Return bFehlerEingetreten
            End If

            If ObjPrüfung() = False Then
                bFehlerEingetreten = True 'Kein Objekt gefunden
                Return bFehlerEingetreten
            End If
            If UeGegKtoNrPrüf() = False Then
                bFehlerEingetreten = True 'Keine gültige Gegenkontonummer gefunden
                Return bFehlerEingetreten
            End If

            If UeKtoNrPrüf() = False Then
                bFehlerEingetreten = True 'keine gültige Kontonummer eingegeben
                Return bFehlerEingetreten
            End If

            If UstProzPrüf() = False Then
                bFehlerEingetreten = True 'keine gültige Ust-Prozentzahl eingegeben
                Return bFehlerEingetreten
            End If

            If UeButextLeerPrüf() = False Then
                bFehlerEingetreten = True
                Return bFehlerEingetreten
            End If

            If bFehlerEingetreten = False Then
                UeData.Rows(DataPositionUe)("UeIstValid") = 1
            Else
                UeData.Rows(DataPositionUe)("UeIstValid") = 0
            End If


            ' In silent mode the result is returned without saving and without clearing
            ' bNeueÜberweisungNotFullyValidated; the Finally block may still save a changed
            ' validity flag.
            If bSilentMode = True Then
                Return False
            End If


            DatenSpeichern()


            bFehlerEingetreten = False
            bNeueÜberweisungNotFullyValidated = False

            Return bFehlerEingetreten

        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in PflichtFelderFehler"
            err.VbStandardFehler(ex)
            ' Any exception counts as an error, so callers such as NeueUeberweisung stop.
            bFehlerEingetreten = True
            Return True
        Finally
            ' On success, the change and suppression flags are cleared and the selector turns
            ' YellowGreen. On error, bNoLeaveEvent and bNoValidateEvent stay raised and the
            ' selector is Coral.
            If bFehlerEingetreten = False Then
                bDataHasChanged = False
                bNoLeaveEvent = False
                bNeuAnlage = False
                bNoValidateEvent = False
                SelÜberwNr.ForeColor = System.Drawing.Color.YellowGreen
            Else
                SelÜberwNr.ForeColor = System.Drawing.Color.Coral
            End If

            ' Brings UeIstValid in line with the outcome and saves only when the flag actually
            ' flips, so repeating a check with the same outcome writes nothing. A NULL flag counts
            ' as 0.
            Dim bNewIstValid As Byte = 0

            If UeData.Rows.Count > 0 Then
                If Not UeData.Rows(DataPositionUe).IsNull("UeIstValid") Then
                    bNewIstValid = UeData.Rows(DataPositionUe)("UeIstValid")
                End If

                If bFehlerEingetreten = False And bNewIstValid = 0 Then
                    UeData.Rows(DataPositionUe)("UeIstValid") = 1
                    DatenSpeichern()
                ElseIf bFehlerEingetreten = True And bNewIstValid = 1 Then
                    UeData.Rows(DataPositionUe)("UeIstValid") = 0
                    DatenSpeichern()
                End If
            End If
        End Try

    End Function
    ''' <summary>
    ''' ZpflEmpfKz 0 checks the payer and any other value checks the recipient. For transfer dates
    ''' after 31.12.2014 a BIC is required; the string is converted implicitly to a date for the
    ''' comparison. The bank code must then be found in BankLtzView, whose Find returns -1 when the
    ''' key is missing.
    ''' </summary>
    Private Function BankltzBicPrüfen(ZpflEmpfKz As Integer) As Boolean
        Try

            If inpUeDatum.Value > "31.12.2014" Then
                If ZpflEmpfKz = 0 Then
                    If Trim(inpUeZpflBIC.Text) = "" Then
                        FehlerInfoAusgeben("Es wurde kein gültiger BIC beim Zahlungspflichtigen eingegeben!")
                        inpUeZpflBIC.Focus()
                        Return False
                    End If

                Else
                    If Trim(inpUeEmpfBIC.Text) = "" Then
                        FehlerInfoAusgeben("Es wurde kein gültiger BIC beim Empfänger eingegeben!")
                        inpUeEmpfBIC.Focus()
                        Return False
                    End If
                End If
            End If

            Dim ZeilenNr As Integer = -1
            If ZpflEmpfKz = 0 Then
                ' CInt throws on non-numeric text, and the catch turns that into False.
                ZeilenNr = BankLtzView.Find(New Object() {CInt(inpUeZpflBankltz.Text)})
            Else
                ZeilenNr = BankLtzView.Find(New Object() {CInt(inpUeEmpfBankltz.Text)})
            End If

            If ZeilenNr < 0 Then
                If ZpflEmpfKz = 0 Then
                    FehlerInfoAusgeben("Es wurde ein ungültige BLZ beim Zahlungspflichtigen eingegeben!")
                    inpUeZpflBankltz.Focus()
                ElseIf ZpflEmpfKz = 1 Then
                    FehlerInfoAusgeben("Es wurde ein ungültige BLZ beim Empfänger eingegeben!")
                    inpUeEmpfBankltz.Focus()
                End If
                Return False
            End If
            Return True
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in BankltzBicPrüfen"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Applies the same date rule to require the payer IBAN. The payer's account number must then
    ''' be found in BankKtoView; a CDec failure on non-numeric text is reported by the catch and
    ''' returned as False.
    ''' </summary>
    Private Function ZpflBankKonrIbanPrüf() As Boolean
        Try

            If inpUeDatum.Value > "31.12.2014" Then
                If Trim(inpUeZpflIBAN.Text) = "" Then
                    FehlerInfoAusgeben("Es wurde kein gültiger IBAN beim Zahlungspflichtigen eingegeben!")
                    inpUeZpflIBAN.Focus()
                    Return False
                End If
            End If
            Dim konr As Decimal = CDec(inpUeZpflBankKonr.Text)
            Dim ZeilenNr As Integer = BankKtoView.Find(New Object() {konr})

            If ZeilenNr < 0 Then
                FehlerInfoAusgeben("Es wurde eine ungültige Kontonummer beim Zahlungspflichtigen eingegeben!")
                inpUeZpflBankKonr.Focus()
                Return False
            End If

            If IsDBNull(BankKntData.Rows(ZeilenNr).Item("BkIBAN")) Then
            End If

            Return True
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in ZpflBankKonrIbanPrüf"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

#End Region

#End Region

#End Region

End Class
