' Validation checks and display helpers for the transfer form, one Boolean function per group of
' input fields. Each check reads the form's controls and resolves account, creditor or object
' numbers through KreditorView, SachKtoView, ObjAdressen or the BnBankSelect and HeSelect helpers.
' On a failure it reports through FehlerInfoAusgeben, focuses the offending control and returns
' False; unexpected exceptions are passed to err.VbStandardFehler and also give False.
' cmbUeBuchArt.SelectedIndex picks the booking-type group that decides which checks apply: 0–2 for
' B, S and F, 3 for BN and 4 for HE. The subs below load a transfer position into the controls,
' save it back and choose which tables the form works on, depending on bVorrÜberw.
Imports hvwAuswahlhilfen.clsZuordnung
Imports hvwZwInfo.frmZwInfo
Imports System.Data.SqlClient
Imports combit.ListLabel24

Partial Public Class frmÜberweis
    Inherits quariRa.hvwStandardForm

#Region "Data Checks"

    ''' <summary>
    ''' Checks the recipient number for the selected booking-type group and confirms that it exists
    ''' in the matching master data. For groups 0–2, a recipient number of "0" is let through even
    ''' with an empty name and no creditor match. With "0" and no name, TryParse succeeds, the name
    ''' check is skipped by the "0" exception, and a failed Find is skipped the same way, so the
    ''' function returns True.
    ''' </summary>
    Private Function EmpfNummerPrüf() As Boolean

        Try
            'Datentyp der Kontonummer  = geändert Decimal ->=> char(16)
            'AeKonto.UeObnr ändern in => Int
            '... weil auch Dezimalteil eingetragen werden kann
            Dim Rec As Integer

            ' Any index other than 0–4 matches no Case and falls through to Return True without
            ' checks.
            Select Case cmbUeBuchArt.SelectedIndex
                Case 0, 1, 2 'Buchungsartgruppe B,S,F

                    Dim tmpEmpfKtoNr As String = inpUeEmpfKreditNr.Text
                    Dim isNumber As Decimal = 0
                    ' Text that does not parse as a Decimal stops here, before CDec below could
                    ' throw on it.
                    If Decimal.TryParse(tmpEmpfKtoNr, isNumber) = False Then
                        FehlerInfoAusgeben("Empfänger-Nummer leer ist ungültig")
                        inpUeEmpfKreditNr.Focus()
                        Return False
                    End If
                    If Trim(lblEmpfName.Text) = "" And inpUeEmpfKreditNr.Text <> "0" Then
                        FehlerInfoAusgeben("Empfänger-Nummer und Empfänger-Name leer ist ungültig")
                        inpUeEmpfKreditNr.Focus()
                        Return False
                    End If

                    'Kreditoren-Nummer Suche in Tabelle (Kredit)
                    Rec = KreditorView.Find(CDec(inpUeEmpfKreditNr.Text))
                    ' A negative Find result means no creditor row has this number.
                    If Rec < 0 And inpUeEmpfKreditNr.Text <> "0" Then
                        FehlerInfoAusgeben("Empfänger-Nummer ist nicht im Kreditoren-Stamm existent!")
                        inpUeEmpfKreditNr.Focus()
                        Return False
                    End If

                Case 3 'Buchungsartgruppe BN

                    Dim isNumber As Integer = 0
                    ' Or evaluates all three TryParse calls, and isNumber is only a scratch
                    ' target. All three parts must be integers, so object "12", unit "" and tenant
                    ' "3" fails on the empty unit number.
                    If Int32.TryParse(inpUeEmpfObjNr.Text, isNumber) = False Or Int32.TryParse(inpUeEmpfBeNr.Text, isNumber) = False Or
                       Int32.TryParse(inpUeEmpfBnNr.Text, isNumber) = False Then
                        FehlerInfoAusgeben("Empfänger-Nummer leer ist ungültig")
                        inpUeEmpfObjNr.Focus()
                        Return False
                    End If
                    If Trim(lblEmpfName.Text) = "" Then
                        FehlerInfoAusgeben("Empfänger-Nummer und Empfänger-Name leer ist ungültig")
                        inpUeEmpfObjNr.Focus()
                        Return False
                    End If
                    ' The CInt calls are safe from conversion errors here because the TryParse
                    ' checks above have already passed.
                    If BnBankSelect(CInt(inpUeEmpfObjNr.Text), CInt(inpUeEmpfBeNr.Text), CInt(inpUeEmpfBnNr.Text)) = False Then
                        FehlerInfoAusgeben("Empfänger-Nummer ist nicht im Bestandnehmer-Stamm existent!")
                        inpUeEmpfObjNr.Focus()
                        Return False
                    End If

                Case 4 'Buchungsartgruppe HE

                    Dim isNumber As Integer = 0
                    ' For the HE group, only the object number and the owner number are required;
                    ' the tenant fields are ignored.
                    If Int32.TryParse(inpUeEmpfObjNr.Text, isNumber) = False Or Int32.TryParse(inpUeEmpfHeNr.Text, isNumber) = False Then
                        FehlerInfoAusgeben("Empfänger-Nummer leer ist ungültig")
                        inpUeEmpfObjNr.Focus()
                        Return False
                    End If
                    If Trim(lblEmpfName.Text) = "" Then
                        FehlerInfoAusgeben("Empfänger-Nummer und Empfänger-Name leer ist ungültig")
                        inpUeEmpfObjNr.Focus()
                        Return False
                    End If
                    If HeSelect(CInt(inpUeEmpfObjNr.Text), CInt(inpUeEmpfHeNr.Text)) = False Then
                        FehlerInfoAusgeben("Empfänger-Nummer ist nicht im Hauseigentümer-Stamm existent!")
                        inpUeEmpfObjNr.Focus()
                        Return False
                    End If
            End Select

            Return True
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in EmpfKreditNrPrüf"
            err.VbStandardFehler(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Checks the recipient's bank data. It requires an IBAN for transfer dates after the cutoff in
    ''' the code and a nonzero account number. For groups 0–2 it compares the account with the
    ''' creditor master record, but a mismatch only shows a hint label and the function still
    ''' returns True. An empty or non-numeric account number makes CDec throw, which lands in the
    ''' Catch and returns False.
    ''' </summary>
    Private Function EmpfBankkonrPrüf() As Boolean
        Try
            '*********************************************************
            'Wenn Datum größer gültig NEUE IBANBankverbindung
            If inpUeDatum.Value > CDate("31.12.2014") Then
                If Trim(inpUeEmpfIBAN.Text) = "" Then
                    FehlerInfoAusgeben("Es wurde kein gültiger IBAN beim Empfänger eingegeben!")
                    inpUeEmpfIBAN.Focus()
                    Return False
                End If
            End If

            ' This check runs for every booking-type group, unlike the creditor comparison below.
            If CDec(inpUeEmpfBankkonr.Text) = 0 Then
                FehlerInfoAusgeben("Empfänger-Bankkontonummer darf nicht Null sein!")
                inpUeEmpfBankkonr.Focus()
                Return False
            End If

            'Kreditoren-Nummer Suche in Tabelle (KredData)
            Select Case cmbUeBuchArt.SelectedIndex
                Case 0, 1, 2 'Buchungsartgruppe B,S,F
                    Dim Rec As Integer = KreditorView.Find(CDec(inpUeEmpfKreditNr.Text))
                    ' An unknown creditor is not an error here; EmpfNummerPrüf is the check that
                    ' rejects unknown creditors.
                    If Rec < 0 Then Return True 'keine weitere Prüfung

                    ' A creditor row whose AdBankKto is DBNull has no stored account to compare
                    ' against, so nothing is checked.
                    If IsDBNull(KredData.Rows(Rec).Item("AdBankKto")) = False Then

                        'Prüfung auf übereinstimmung der Konto-Daten
                        If CDec(inpUeEmpfBankkonr.Text) <> CDec(KredData.Rows(Rec).Item("AdBankKto")) Then
                            '... übereinstimmung der Konto-Daten nicht gegeben
                            'Überweisung komme aus Vorrangigen Überweisungen => dann dort nicht fragen.
                            If bVorrÜberw = False Then
                                ' The hint is only ever made visible here and never hidden again
                                ' in this function.
                                lblHinweisAbweichendeKtodaten.Visible = True
                            End If
                        End If
                    End If

                ' The BN and HE groups need no creditor account comparison.
                Case 3 'Buchungsartgruppe BN

                Case 4 'Buchungsartgruppe HE

            End Select

            Return True
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in EmpfBankkonrPrüf"
            err.VbStandardFehler(ex)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Only blank or whitespace-only text fails, because Trim is applied before the comparison.
    ''' </summary>
    Private Function EmpfBankKonrBezPrüf() As Boolean
        If Trim(inpUeEmpfBankKonrBez.Text) = "" Then
            FehlerInfoAusgeben("Empfänger-BankKontoBezeichnung darf nicht leer sein!")
            inpUeEmpfBankKonrBez.Focus()
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Rejects dates at or before the lower bound in the code. A year that differs from
    ''' Info.Buchungsjahr only triggers an informational balloon, so it never makes the check fail.
    ''' </summary>
    Private Function UeDatumPrüf() As Boolean
        Try
            If inpUeDatum.Value <= CDate("30.12.1899") Then
                FehlerInfoAusgeben("Das Überweisungsdatum darf nicht kleiner dem 01.01.1900 sein!")
                inpUeDatum.Focus()
                Return False
            End If

            'Geschäfts-/Buchungsjahr checken
            If inpUeDatum.Value.Year <> Info.Buchungsjahr Then
                If Not bSilentMode Then
                    ' The first argument is the display time in milliseconds. The hint is
                    ' suppressed in silent mode, just like the error balloons.
                    Info.NotifyService.ShowBalloonTip(5000, "Hinweis", "Das Jahr in Überweisungsdatum ist nicht gleich dem Hv-Buchungsjahr.", ToolTipIcon.Info)
                End If
            End If
            Return True
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in UeDatumPrüf"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' When a discount percentage is entered, a discount account must be configured and must exist
    ''' in the chart of accounts. If that account names a tax account, the tax account must exist as
    ''' well. The percentage text is compared as a string, so only "0,00" or blank skips the check;
    ''' "0" goes through the full check.
    ''' </summary>
    Private Function SkontoKontoPrüf() As Boolean
        Try
            If inpUeSktoProz.Text = "0,00" Or Trim(inpUeSktoProz.Text) = "" Then Return True

            Dim tmpSkontoKonto As String
            Dim tmpKontoArt As String
            'Kanzlei??
            If Trim(inpUeObnr.Text) = "" OrElse inpUeObnr.Text = 0 Then
                'Kanzlei
                tmpSkontoKonto = AeSkontoKontoNrKanzl
                ' A blank or "0" object number selects the office-wide discount account. For
                ' example, object "17" uses AeSkontoKontonrObj instead. Non-numeric object text
                ' makes the comparison with 0 throw, which goes to the Catch.
                tmpKontoArt = "Kanzlei-SkontoKonto"
            Else
                tmpSkontoKonto = AeSkontoKontonrObj
                tmpKontoArt = "Objekt-SkontoKonto"
            End If

            ' A blank configured account rejects the percentage because no discount booking could
            ' be made without it.
            If Trim(tmpSkontoKonto) = "" Then      'sind nicht belegt
                'Hinweis NUR anzeigen, wenn Skontoproz. ausgefüllt, aber keine Kanzlei und Obj.-Kto-Nr. festgelegt wurden
                FehlerInfoAusgeben("Skontoprozent nicht zulässig, da " & tmpKontoArt & "nummer nicht definert!")
                inpUeSktoProz.Focus()
                Return False
            End If

            'Kanzlei/Objekts-Skontokonto-Suche in Tabelle  KontenKreis KkData:
            Dim tmpMessage As String
            Dim retVal As Integer
            ' The Find result is reused as a row index into KkData to read the tax account number
            ' below.
            retVal = SachKtoView.Find(tmpSkontoKonto)
            If retVal < 0 Then
                'Mitteilung  1. Skontoprozent eingabe fehlerhaft (muß 0,00 sein wenn kein Skontokonto existiert)
                '            2. Skontokonto nicht existent
                tmpMessage = "Die definierte " & tmpKontoArt & "nummer existiert nicht für das Buchungsjahr " & Info.Buchungsjahr.ToString
                FehlerInfoAusgeben(tmpMessage)
                inpUeSktoProz.Focus()
                Return False
            End If

            'SkontoKonto als UST-Konto missbraucht z.B. 8400 ( fehlerhaft )
            Dim tmpUstKontoNr As String = Trim(KkData.Rows(retVal).Item("KontoUstKtoNr"))
            ' These four all-zero spellings count as "no tax account", so nothing more is checked
            ' for them. Any other value must itself be found in SachKtoView.
            If tmpUstKontoNr = "0" Or tmpUstKontoNr = "0000" Or tmpUstKontoNr = "00000" Or tmpUstKontoNr = "000000" Then
            Else
                'Bei einer echten USt-KontoNr. ist ein Objekt-Ust-Konto sinnvoll.
                'Ust-Konto-Suche in Tabelle  KontenKreis KkData:
                retVal = SachKtoView.Find(tmpUstKontoNr)
                If retVal < 0 Then
                    'Ust-Konto zum Skontokonto nicht existent
                    tmpMessage = "Die definierte U S T -Kontonummer zu der " & tmpKontoArt & "nummer existiert nicht für das Buchungsjahr " & Info.Buchungsjahr.ToString
                    FehlerInfoAusgeben(tmpMessage)
                    ' This failure focuses no control, unlike the other failures in this function.
                    Return False
                End If
            End If

            Return True
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in SkontoKontoPrüf"
            err.VbStandardFehler(ex)
            Return False
        End Try

    End Function
    ''' <summary>
    ''' Rejects a short purpose text that is empty after trimming.
    ''' </summary>
    Private Function UeKurzTextLeerPrüf() As Boolean
        '****************************************
        If Trim(inpUeKurzText.Text) = "" Then
            FehlerInfoAusgeben("Kurzverwendungstext darf nicht leer sein")
            inpUeKurzText.Focus()
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' Rejects an amount that ParseDecimal does not accept, and an amount equal to zero. The CDec
    ''' on the ElseIf branch only runs after ParseDecimal has returned True.
    ''' </summary>
    Private Function UeBetragsPrüf() As Boolean
        If ParseDecimal(inpUeRechnugsBetr.Text) = False Then
            FehlerInfoAusgeben("Überweisungsbetrag darf nicht LEER sein!")
            inpUeRechnugsBetr.Focus()
            Return False
        ElseIf CDec(inpUeRechnugsBetr.Text) = 0 Then
            FehlerInfoAusgeben("Überweisungsbetrag darf nur größer Null sein!")
            inpUeRechnugsBetr.Focus()
            Return False
        End If
        Return True
    End Function

    ''' <summary>
    ''' With an object number, the check looks the number up in the ObjAdressen dictionary. On a
    ''' match it writes the address into lblObjAnschr as a side effect. A blank or "0" number means
    ''' no object and passes at once.
    ''' </summary>
    Private Function ObjPrüfung() As Boolean
        Try
            '****************************************
            If inpUeObnr.Text = "0" Or Trim(inpUeObnr.Text) = "" Then Return True

            If Not IsNothing(ObjAdressen) Then
                ' CInt throws on non-numeric text, which ends in the Catch and returns False.
                If ObjAdressen.ContainsKey(CInt(inpUeObnr.Text)) Then
                    lblObjAnschr.Text = ObjAdressen(CInt(inpUeObnr.Text))
                    Return True
                Else
                    FehlerInfoAusgeben("Objekt-Nummer " & inpUeObnr.Text & " nicht vorhanden!")
                    inpUeObnr.Focus()
                    Return False
                End If
            Else
                ' If ObjAdressen was never filled, every object number is rejected here.
                FehlerInfoAusgeben("Objekt-Adressen komplett leer!")
                Return False
            End If
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in ObjPrüfung"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' The counter bank account must be non-blank, not "0", and present in the chart of accounts.
    ''' An account with KontoTypus 1 is object-bound and needs an object number.
    ''' </summary>
    Private Function UeGegKtoNrPrüf() As Boolean
        Try

            If Trim(inpUeGegKtonr.Text) = "" Or inpUeGegKtonr.Text = "0" Then
                FehlerInfoAusgeben("Bank-Gegenkontonummer darf nicht leer sein!")
                inpUeGegKtonr.Focus()
                Return False
            End If

            '****************************************
            'Gegenkto-Nummer Suche in Tabelle (KkData)
            Dim retVal As Integer = SachKtoView.Find(Trim(inpUeGegKtonr.Text))
            If retVal < 0 Then
                FehlerInfoAusgeben("Bank-GegenKontonummer konnte im Kontenstamm nicht gefunden werden!")
                inpUeGegKtonr.Focus()
                Return False
            End If
            ' Only the literal text "0" in inpUeObnr triggers this rule.
            If KkData.Rows(retVal).Item("KontoTypus") = 1 And inpUeObnr.Text = "0" Then
                FehlerInfoAusgeben("Objektnummer fehlt, da Gegenkonto als Objektkonto definiert ist!")
                inpUeObnr.Focus()
                Return False
            End If
            Return True
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in UeGegKtoNrPrüf"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' For group 0, it checks the ledger account, its object binding and any linked tax account.
    ''' For groups 1 and 2 it checks the creditor account instead. BN and HE need neither.
    ''' </summary>
    Private Function UeKtoNrPrüf() As Boolean
        Try

            Select Case cmbUeBuchArt.SelectedIndex
                Case 0, 1, 2 'Buchungsartgruppe B,S,F
                    If cmbUeBuchArt.SelectedIndex = 0 Then
                        '===================================
                        If Trim(inpUeKtonr.Text) = "" Or inpUeKtonr.Text = "0" Then
                            FehlerInfoAusgeben("SachKontoNummer darf nicht leer sein!")
                            inpUeKtonr.Focus()
                            Return False
                        End If
                        '****************************************
                        'SachKonto-Nummer Suche in Tabelle (KkData)
                        Dim Rec As Integer  'As long
                        Rec = SachKtoView.Find(Trim(inpUeKtonr.Text))
                        If Rec < 0 Then
                            FehlerInfoAusgeben("SachKonto-Nummer konnte im Kontenstamm nicht gefunden werden!")
                            inpUeKtonr.Focus()
                            Return False
                        End If
                        '****************************************
                        'Objektnummer
                        If KkData.Rows(Rec).Item("KontoTypus") = 1 And inpUeObnr.Text = "0" Then
                            FehlerInfoAusgeben("Objektnummer fehlt, da Sachkonto als Objektkonto definiert ist!")
                            inpUeObnr.Focus()
                            Return False
                        End If
                        'Ust-KontoNummer nur suchen, wenn auch eine vorhanden ist!
                        If IsDBNull(KkData.Rows(Rec).Item("KontoUstKtoNr")) = True Then Return True
                        If Trim(KkData.Rows(Rec).Item("KontoUstKtoNr").ToString) = "" Then Return True

                        '****************************************
                        'UstKontoNr (siehe Krz-Textfeld bei Überweisung) muss auch existieren.

                        'Ust-KontoNummer Suche in Tabelle (KkData)
                        Dim UstKtoNr As String = KkData.Rows(Rec).Item("KontoUstKtoNr").ToString
                        ' Rec is reused here: from now on it points at the tax account's row, not
                        ' the ledger account's row.
                        Rec = SachKtoView.Find(UstKtoNr)
                        If Rec < 0 Then
                            FehlerInfoAusgeben("Zum Sachkonto:" & inpUeKtonr.Text & " fehlt die UstKontoNr:" & UstKtoNr & "!")
                            inpUeKtonr.Focus()
                            Return False
                        End If
                        ' The tax account's own KontoTypus is checked as well, so an object-bound
                        ' tax account also needs an object number.
                        If KkData.Rows(Rec).Item("KontoTypus") = 1 And inpUeObnr.Text = "0" Then
                            FehlerInfoAusgeben("Objektnummer fehlt, da Ustkonto " & UstKtoNr &
                                               " in Sachkonto " & inpUeKtonr.Text & " als Objektkonto definiert ist!")
                            inpUeObnr.Focus()
                            Return False
                        End If
                        '===================================
                    Else
                        '****************************************
                        'Kreditoren-Nummer
                        If Trim(inpUeKreditKtoNr.Text) = "" Or inpUeKreditKtoNr.Text = "0" Then
                            FehlerInfoAusgeben("Kreditoren-KontoNummer darf nicht leer sein!")
                            inpUeKreditKtoNr.Focus()
                            Return False
                        End If
                        '****************************************
                        'Kreditoren-KontoNummer Suche in Tabelle (KredData)
                        Dim Rec As Integer  'As long
                        ' The creditor path uses KredData's AdKontoTypus column, where the ledger
                        ' path uses KkData's KontoTypus column.
                        Rec = KreditorView.Find(CDec(inpUeKreditKtoNr.Text))
                        If Rec < 0 Then
                            FehlerInfoAusgeben("KreditorenKontonr konnte im KreditorenKontenstamm nicht gefunden werden!")
                            inpUeKreditKtoNr.Focus()
                            Return False
                        End If
                        '****************************************
                        'Objektnummer
                        If KredData.Rows(Rec).Item("AdKontoTypus") = 1 And inpUeObnr.Text = "0" Then
                            FehlerInfoAusgeben("Objektnummer fehlt, da Kreditorenkonto als Objektkonto definiert ist!")
                            inpUeObnr.Focus()
                            Return False
                        End If
                    End If

                Case 3 'Buchungsartgruppe BN
                    '...Sachkontonummer eintragen/ausfüllen not mandatory!!

                Case 4 'Buchungsartgruppe HE
                    '...Sachkontonummer eintragen/ausfüllen not mandatory!!

            End Select
            Return True
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in UeKtoNrPrüf"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Validates the tax percentage in relation to the discount percentage. It passes when both are
    ''' the literal "0" or when either does not parse. A tax rate of 13 fails whether the discount
    ''' is 0 or 2. A tax rate of 0 with a discount of 2 skips the rate list but fails the second
    ''' rule when the group index is 0.
    ''' </summary>
    Private Function UstProzPrüf() As Boolean
        Try

            'Nur prüfen, wenn Prozentsatzfelder vorhanden
            If inpUeSktoProz.Text = "0" And inpUeUstProz.Text = "0" Then
                Return True
            End If
            '... sind Eingabefelder ausgefüllt?!
            If ParseDecimal(inpUeUstProz.Text) = False Or ParseDecimal(inpUeSktoProz.Text) = False Then
                ' Unparseable input is not reported here. The function simply returns True,
                ' leaving such fields to other handling.
                Return True
            End If
            ' CDec keeps the fraction, so "10,4" matches no allowed rate.
            If CDec(inpUeUstProz.Text) > 0 Or CDec(inpUeSktoProz.Text) = 0 Then
                'Skonto-Mwst-Satz prüfen. Nur 0,10,20 Prozent sind erlaubt
                Select Case CDec(inpUeUstProz.Text)
                    ' The empty Case for 0, 10 and 20 means an allowed rate falls through with no
                    ' action.
                    Case 0, 10, 20
                    Case Else
                        FehlerInfoAusgeben("Ungültiger Ust%: Erlaubt sind 0,10,20 %")
                        inpUeUstProz.Focus()
                        Return False
                End Select
            End If

            ' A discount without a tax rate is only rejected for group 0, because there the
            ' automatic discount booking needs a rate. Groups 1–4 accept it.
            If CDec(inpUeUstProz.Text) = 0 And CDec(inpUeSktoProz.Text) > 0 And cmbUeBuchArt.SelectedIndex = 0 Then
                FehlerInfoAusgeben("Da ein SkontoProzentsatz eingegeben wurde, muß auch " &
                                   "ein UstProzentsatz (für die autom. Skontobuchung) definiert werden.")
                inpUeSktoProz.Focus()
                Return False
            End If

            Return True
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in UstProzPrüf"
            err.VbStandardFehler(ex)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' An empty booking text fails unless a short text exists and the user agrees to copy it
    ''' across. The Yes/No dialog is a MsgBox, so it appears even when bSilentMode is set.
    ''' </summary>
    Private Function UeButextLeerPrüf() As Boolean
        If Trim(inpUeBuText1.Text) = "" Then
            If Trim(inpUeKurzText.Text).Length > 0 Then
                If MsgBox("Buchungstext LEER ist unzulässig" & vbCrLf & _
                          "Möchten Sie den Inhalt aus Feld ""Kurz-Verwendungszweck:"" als Buchungstext übernehmen ?", _
                          MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Fehlender Buchungstext") = MsgBoxResult.Yes Then
                    ' After a Yes answer, the copied text makes the check pass without any further
                    ' validation of it.
                    inpUeBuText1.Text = inpUeKurzText.Text
                    Return True
                Else
                    FehlerInfoAusgeben("Buchungstext LEER ist unzulässig!")
                    inpUeBuText1.Focus()
                    Return False
                End If
            Else
                FehlerInfoAusgeben("Buchungstext LEER ist unzulässig!")
                inpUeBuText1.Focus()
                Return False
            End If
        End If
        Return True
    End Function


#End Region

#Region "Subs"

    ''' <summary>
    ''' Central error output for all checks. In silent mode nothing is shown, but callers still
    ''' focus their control and return False.
    ''' </summary>
    Private Sub FehlerInfoAusgeben(ByVal FehlerText As String)
        If Not bSilentMode Then
            Info.NotifyService.ShowBalloonTip(5000, "Fehler", FehlerText, ToolTipIcon.Error)
        End If
    End Sub

    ''' <summary>
    ''' Runs when the current transfer position moves. It clears the working account values, loads
    ''' the stored booking type into the combo box and refreshes the dependent display.
    ''' </summary>
    Private Sub Position_Changed(ByVal sender As Object, ByVal e As EventArgs)

        ' This is reset before the early exit, so moving position never leaves the form flagged as
        ' changed, even when the event is suppressed.
        bDataHasChanged = False  'weil durch Anzeigen einer Position auch CHANGED-Ereignis ausgelöst wird

        ' bNoPosChangeEvent lets callers move the position without reloading the controls.
        If bNoPosChangeEvent Then Exit Sub

        Try
            '***********************************************************
            'Position ist verändert worden: Eingabefelder leeren.
            tmpSachKtoNr = ""
            tmpUstSachKtoNr = ""
            tmpKreditKtoBez = ""
            tmpKreditKtoNr = 0

            ' The stored UeBuchArt is used directly as the combo index, so values outside 0–4
            ' would not match any booking-type group. AltBuArt keeps the loaded value so a later
            ' change can be compared with it.
            cmbUeBuchArt.SelectedIndex = UeData.Rows(DataPositionUe).Item("UeBuchArt")
            AltBuArt = cmbUeBuchArt.SelectedIndex
            '*****************************************
            ObjKanzleiKreditBuAnzeige()     'Objekt-Kanzlei-Bu-Kredit-Konstellation anzeigen
            AnzeigeBetragsFelder()
            UeTxtSelect()

            ' Priority transfers stop after the display refresh and never reach the
            ' bNoSelChangedEvent reset.
            If bVorrÜberw Then Exit Sub

            'Sichere Daten vorhanden?
            If IsDBNull(UeData.Rows(DataPositionUe).Item("UeZpflBankkonr")) Or IsDBNull(UeData.Rows(DataPositionUe).Item("UeObnr")) Then
                ' If either the payer bank number or the object number is DBNull,
                ' bNoSelChangedEvent keeps its current value.
                Exit Sub
            End If

            bNoSelChangedEvent = False
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in Position_Changed"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the current position. EndCurrentEdit first commits pending bound-control edits into
    ''' the current row. The booking-type index is then written into that row, and UeCon.Update
    ''' writes the table out.
    ''' </summary>
    Private Sub DatenSpeichern()
        BindingContext(UeData).EndCurrentEdit()                     'in mainArbeitsdaten.Rows(mainDatenPosition)
        UeData.Rows(DataPositionUe).Item("UeBuchArt") = cmbUeBuchArt.SelectedIndex  'Einzel-Überweisungsdaten speichern
        UeCon.Update()                                              'in TabelleUeberweisung (immer speichern)
    End Sub

    ''' <summary>
    ''' Fills the house-bank and recipient-creditor details for the transfer being edited. It then
    ''' refreshes the text selection and shows the tax fields only when lblUeUstKonr has text.
    ''' </summary>
    Private Sub AnzeigeBearbUeberweisung()
        Try

            ' A payer bank number of "0" or blank skips the house-bank lookup, so the lookup only
            ' runs for a real bank number.
            If inpUeZpflBankKonr.Text <> "0" And Trim(inpUeZpflBankKonr.Text).Length > 0 Then
                FillHausBank(CDec(inpUeZpflBankKonr.Text), True)
            End If

            If IsNumeric(inpUeEmpfKreditNr.Text) AndAlso Trim(inpUeEmpfKreditNr.Text).Length > 0 Then
                FillEmpfangDatenKreditor(CDec(inpUeEmpfKreditNr.Text), True, False)
            End If

            UeTxtSelect()

            If lblUeUstKonr.Text = "" Then
                ' The comparison is exact, so a label that holds only spaces still counts as
                ' filled and keeps the tax fields visible.
                UstFelderSichtbar(False)
            Else
                UstFelderSichtbar(True)
            End If

            '-----------------------------------------------
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in AnzeigeBearbUeberweisung"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Chooses between the priority-transfer tables and the normal transfer tables based on
    ''' bVorrÜberw. Priority transfers are sorted first by UeDurchfMerkmal and then by UeNr.
    ''' </summary>
    Private Sub SetTabellenVar()
        If bVorrÜberw Then
            UeTabellenName = "VorrÜberweisungen"
            UeTextTabellenName = "VorrÜberwTexte"
            UeTabelleSortierung = "UeDurchfMerkmal, UeNr ASC"
        Else
            UeTabellenName = "Überweisungen"
            UeTextTabellenName = "ÜberwTexte"
            UeTabelleSortierung = "UeNr ASC"
        End If
    End Sub

#End Region

End Class
