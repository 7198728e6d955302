Partial Public Class frmÜberweis
    Inherits quariRa.hvwStandardForm

    ' Buchungsart 0 bucht auf ein Sachkonto (mit Vorsteuer), 1 und 2 auf das Kreditorenkonto; beide Felder
    ' liegen an derselben Stelle.
    Private Sub ChangeControlView(ByVal BuArt As Integer)
        ' Booking types 1 and 2 count as creditor bookings; any other index, 0 included, shows the
        ' G/L account fields. The VAT fields appear only for non-creditor bookings whose VAT
        ' account label is filled, so type 0 with an empty VAT account hides them.
        Dim Kreditor As Boolean = BuArt = 1 Or BuArt = 2
        inpUeKtonr.Visible = Not Kreditor
        lblKtoNrBezeich.Visible = Not Kreditor
        inpUeKreditKtoNr.Visible = Kreditor
        lblKreditKtoNrBezeich.Visible = Kreditor
        lblKtoNrTxt.Text = If(Kreditor, "KreditorenKtoNr.:", "SachkontoNr.:")
        UstFelderSichtbar(Not Kreditor And lblUeUstKonr.Text <> "")
    End Sub

    Private Sub UstFelderSichtbar(ByVal bSichtbar As Boolean)
        ' All seven VAT inputs and labels are switched on or off together.
        For Each Feld As Control In New Control() {inpUeUstProz, inpUeUstBetrag, lblUeUstKonr, lblUeUstKonrBez, lblUstVorstProzentText, lblUstVorstBetragText, lblUstVorstKontoNrText}
            Feld.Visible = bSichtbar
        Next
    End Sub

    ' Zeigt zur angezeigten Überweisung die Felder ihrer Buchungsart und die Bezeichnungen von Objekt
    ' (0 = Kanzlei), Gegenkonto und Kreditorenkonto.
    Private Sub ObjKanzleiKreditBuAnzeige()
        ' The combo box's SelectedIndex is used as the booking type, so its entries must be
        ' ordered to match codes 0, 1 and 2. The object address is set only when ParseInteger
        ' accepts the object number.
        ChangeControlView(cmbUeBuchArt.SelectedIndex)
        If ParseInteger(inpUeObnr.Text) Then SetObjAnschrift(CInt(inpUeObnr.Text))
        lblGegKtoNrBez.Text = SachKontoBezeichnung(inpUeGegKtonr.Text)
        KreditKontoAnzeigen()
    End Sub

    Private Function SachKontoBezeichnung(ByVal KontoNr As String) As String
        ' An empty or "0" account gives an empty description. A number that is not in SachKonten
        ' gives a marker naming Info.Buchungsjahr.
        If Trim(KontoNr) = "" Or KontoNr = "0" Then Return ""
        If SachKonten.ContainsKey(Trim(KontoNr)) Then Return SachKonten(Trim(KontoNr)).ToString
        Return "*** per " & Info.Buchungsjahr.ToString & " nicht existent ***"
    End Function

    Private Sub KreditKontoAnzeigen()
        ' When ParseDecimal rejects the text, the creditor number is 0. The number and its name
        ' are kept in tmpKreditKtoNr and tmpKreditKtoBez; a number not found in AdressNamen gives
        ' an empty name.
        tmpKreditKtoNr = If(ParseDecimal(inpUeKreditKtoNr.Text), CDec(inpUeKreditKtoNr.Text), 0)
        tmpKreditKtoBez = If(AdressNamen.ContainsKey(tmpKreditKtoNr), AdressNamen(tmpKreditKtoNr).ToString, "")
        lblKreditKtoNrBezeich.Text = tmpKreditKtoBez
    End Sub

    Private Sub FillLabelsNeu(ByVal BkRow As DataRow)
        FillHausBank(CDec(BkRow("BkNr")), True)
    End Sub

    ' Vorsteuer-Prozentsatz des angezeigten Sachkontos.
    Private Function ReturnUstProzent() As Decimal
        ' Find returns an index into SachKtoView, and that index is used directly as a row index
        ' into KkData, so the view's order must match KkData's rows. A missing account (index -1)
        ' or a null rate returns 0.
        Dim i As Integer = SachKtoView.Find(tmpSachKtoNr)
        If i < 0 OrElse IsDBNull(KkData.Rows(i)("KontoUstProz")) Then Return 0
        Return CDec(KkData.Rows(i)("KontoUstProz"))
    End Function

    ' Übernimmt bei "Felder übernehmen" Zahlungspflichtigen, Gegenkonto und Objekt der Überweisung DuplUeNr.
    Private Sub DupliziereLetzteUe(ByVal UeNewRow As DataRow)
        ' If UeData holds no transfer with number DuplUeNr, the new row stays unchanged; otherwise
        ' the six fields are copied from the first match.
        Dim Vorlage() As DataRow = UeData.Select("UeNr = " & DuplUeNr)
        If Vorlage.Length = 0 Then Exit Sub
        For Each Feld In {"UeZpflBankltz", "UeZpflBankkonr", "UeZpflBIC", "UeZpflIBAN", "UeGegKtonr", "UeObnr"}
            UeNewRow(Feld) = Vorlage(0)(Feld)
        Next
    End Sub

    ' IBAN aus Bankleitzahl und Kontonummer, beide links mit Nullen auf ihre Stellen gefüllt; die Prüfziffern
    ' sind 98 minus dem Rest von BBAN & Land & "00" (Buchstaben A = 10 … Z = 35) modulo 97.
    Private Function IBANCalc(ByVal Land As String, ByVal Blz As String, ByVal KontoNr As String, ByVal BlzStellen As Integer, ByVal KontoStellen As Integer) As String
        ' PadLeft only adds zeros and never truncates: bank code "1234" with 5 places becomes
        ' "01234", while a longer entry keeps its full length.
        Dim BBAN As String = Trim(Blz).PadLeft(BlzStellen, "0"c) & Trim(KontoNr).PadLeft(KontoStellen, "0"c)
        Dim Rest As Integer = 0
        For Each Zeichen As Char In BBAN & UCase(Land) & "00"
            For Each Ziffer As Char In If(Char.IsLetter(Zeichen), (AscW(Zeichen) - 55).ToString, Zeichen.ToString)
                ' Working digit by digit keeps Rest below 97, so the long digit string never has
                ' to fit into an Integer. Each letter becomes two digits: "A" (code 65) becomes
                ' "10" and "T" becomes "29".
                Rest = (Rest * 10 + AscW(Ziffer) - 48) Mod 97
            Next
        Next
        ' The check digits are formatted with two places, so a result of 5 is written as "05".
        Return UCase(Land) & (98 - Rest).ToString("00") & BBAN
    End Function

    Private Sub cmbUeBuchArt_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cmbUeBuchArt.SelectedIndexChanged
        ' Index -1 (no selection) is ignored. The form counts as changed only after loading and
        ' only when the new type differs from AltBuArt.
        If cmbUeBuchArt.SelectedIndex < 0 Then Exit Sub
        ChangeControlView(cmbUeBuchArt.SelectedIndex)
        If FormGeladen And cmbUeBuchArt.SelectedIndex <> AltBuArt Then bDataHasChanged = True
    End Sub

    ' Eingaben durch den Benutzer; das Befüllen durch den Code setzt bNoTextChangedEvent.
    Private Sub Eingabe_TextChanged(sender As Object, e As EventArgs) Handles inpUeEmpfBIC.TextChanged, inpUeEmpfBankltz.TextChanged, inpUeEmpfBeNr.TextChanged, inpUeEmpfBnNr.TextChanged, inpUeEmpfHeNr.TextChanged, inpUeEmpfKreditNr.TextChanged, inpUeEmpfName.TextChanged, inpUeEmpfObjNr.TextChanged, inpUeZpflBIC.TextChanged, inpUeZpflBankKonr.TextChanged, inpUeZpflBankltz.TextChanged, inpUeZpflIBAN.TextChanged
        If Not FormGeladen Or bNoTextChangedEvent Then Exit Sub
        bDataHasChanged = True
        ' Mirrors the recipient name into lblEmpfName while it is typed.
        If sender Is inpUeEmpfName Then lblEmpfName.Text = inpUeEmpfName.Text
    End Sub

    Private Sub Eingabe_Leave(sender As Object, e As EventArgs) Handles inpUeBelegNr.Leave, inpUeBuText1.Leave, inpUeBuText2.Leave, inpUeKundendaten.Leave, inpUeKurzText.Leave, inpUeEmpfBankKonrBez.Leave, inpUeEmpfName.Leave, inpUeEmpfIBAN.Leave, inpUeZpflIBAN.Leave, inpUeUstBetrag.Leave, inpUeUstProz.Leave, inpUeObnr.Leave, inpUeKtonr.Leave, inpUeGegKtonr.Leave, inpUeKreditKtoNr.Leave, inpUeZpflBankKonr.Leave, inpUeZpflBankltz.Leave, inpUeZpflBIC.Leave, inpUeEmpfBankltz.Leave, inpUeEmpfBIC.Leave, inpUeEmpfBankkonr.Leave, inpUeDurchfMerkmal.Leave
        ' Leaving any listed field sets the change flag, even if its text is unchanged; nothing
        ' happens while UeData has no rows.
        If Not FormGeladen OrElse UeData.Rows.Count = 0 Then Exit Sub
        bDataHasChanged = True
        Select Case True
            Case sender Is inpUeZpflBankKonr
                If ParseDecimal(inpUeZpflBankKonr.Text) Then FillHausBank(CDec(inpUeZpflBankKonr.Text))
            Case sender Is inpUeZpflBankltz, sender Is inpUeZpflBIC
                BankAnzeigen(inpUeZpflBankltz, inpUeZpflBIC, lblZpflBankltz)
            Case sender Is inpUeEmpfBankltz, sender Is inpUeEmpfBIC
                BankAnzeigen(inpUeEmpfBankltz, inpUeEmpfBIC, lblEmpfBankltz)
            Case sender Is inpUeEmpfBankkonr
                ' An IBAN is generated only if the field is empty and the account is a non-zero
                ' number, using country "AT" with a 5-place bank code and an 11-place account, so
                ' an IBAN entered by the user is never overwritten.
                If Trim(inpUeEmpfIBAN.Text) = "" AndAlso ParseDecimal(inpUeEmpfBankkonr.Text) AndAlso CDec(inpUeEmpfBankkonr.Text) <> 0 Then
                    inpUeEmpfIBAN.Text = IBANCalc("AT", inpUeEmpfBankltz.Text, inpUeEmpfBankkonr.Text, 5, 11)
                End If
            Case sender Is inpUeKtonr, sender Is inpUeUstProz
                ' Leaving the rate field recalculates the VAT amount; leaving the account field
                ' reloads the G/L account only when it differs from tmpSachKtoNr. In both cases
                ' the amount is written into the row at DataPositionUe, and an amount ParseDecimal
                ' rejects is stored as 0.
                If sender Is inpUeUstProz Then inpUeUstBetrag.Text = MwstNeuRechnen().ToString
                If sender Is inpUeKtonr And Trim(inpUeKtonr.Text) <> tmpSachKtoNr Then FillSachkonto(Trim(inpUeKtonr.Text), True)
                UeData.Rows(DataPositionUe)("UeUstBetrag") = If(ParseDecimal(inpUeUstBetrag.Text), CDec(inpUeUstBetrag.Text), 0)
            Case sender Is inpUeGegKtonr
                lblGegKtoNrBez.Text = SachKontoBezeichnung(inpUeGegKtonr.Text)
            Case sender Is inpUeKreditKtoNr
                KreditKontoAnzeigen()
            Case sender Is inpUeObnr
                ObjPrüfung()
            Case sender Is inpUeDurchfMerkmal
                ' Vorratspakete werden in Großschrift abgerufen.
                inpUeDurchfMerkmal.Text = UCase(Trim(inpUeDurchfMerkmal.Text))
        End Select
    End Sub

    ' Bankbezeichnung zur Bankleitzahl; fehlt die Bankleitzahl, kommt sie vom BIC, fehlt der BIC, von der Bankleitzahl.
    Private Sub BankAnzeigen(ByVal Blz As TextBox, ByVal Bic As TextBox, ByVal lblBank As Label)
        ' A bank code that is missing, non-integer or 0 is taken from BICtoBlz when the BIC is
        ' known. An unknown bank code clears the label and leaves the BIC unchanged.
        If Not ParseInteger(Blz.Text) OrElse CInt(Blz.Text) = 0 Then
            If BICtoBlz.ContainsKey(Trim(Bic.Text)) Then Blz.Text = BICtoBlz(Trim(Bic.Text)).ToString
        End If
        If ParseInteger(Blz.Text) AndAlso Bankleitzahlen.ContainsKey(CInt(Blz.Text)) Then
            lblBank.Text = Bankleitzahlen(CInt(Blz.Text)).ToString
            If Trim(Bic.Text) = "" Then Bic.Text = BICs(CInt(Blz.Text)).ToString
        Else
            lblBank.Text = ""
        End If
    End Sub

    Private Sub inpUeDurchfMerkmal_Enter(sender As Object, e As EventArgs) Handles inpUeDurchfMerkmal.Enter
        AltesDurchfMerkMal = inpUeDurchfMerkmal.Text
    End Sub

    Private Sub inpUeDurchfMerkmal_KeyDown(sender As Object, e As KeyEventArgs) Handles inpUeDurchfMerkmal.KeyDown
        ' F2 opens UeNrAuswahlHilfe from the execution-mark field.
        If e.KeyCode = Keys.F2 Then UeNrAuswahlHilfe()
    End Sub

End Class
