' Fills the recipient fields of the transfer form from one of three sources: a Bestandnehmer
' record joined with its bank link, a Hauseigentümer record, or a creditor row of the in-memory
' KredData table. Each Fill method either refreshes only the display labels from lookup
' dictionaries when bShowLabelsOnly is set, or loads the record and writes number, name, bank
' code, account, bank description, BIC and IBAN into the inputs, then sets the booking account. A
' stored BIC or IBAN is used as it is; when it is null or empty, the BIC comes from the BICs
' dictionary by bank code and the IBAN is computed with IBANCalc. The select helpers put their
' result into shared form fields (BnData, HeData, OoKontenData), which the Fill methods read right
' after the call, so the select must run first.
Imports JetOleDb
Imports hvwDBCon
Imports quariRa
Imports System.Math
Imports hvwAllgError
Imports combit.ListLabel24
Imports combit.ListLabel24.PreviewControl
Imports combit.ListLabel24.DesignControl

Partial Public Class frmÜberweis
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Loads the recipient for the Bestandnehmer given by ObjNr, BeNr and BnNr, or with
    ''' bShowLabelsOnly only refreshes lblEmpfName and lblEmpfBankltz from what the inputs already
    ''' hold.
    ''' </summary>
    Private Sub FillEmpfangDatenBestandnehmer(ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal BnNr As Integer, Optional ByVal bShowLabelsOnly As Boolean = False)
        Try

            ' Keeps the TextChanged handlers from reacting while fields are filled from code. It
            ' is reset on every way out: the early exit, the end of the Try and the Catch.
            bNoTextChangedEvent = True
            If bShowLabelsOnly Then
                ' The label-only branch reads no bank data; it resolves the address number through
                ' getAdrNr and leaves every input untouched.
                Dim AdrNr = funktionen.getAdrNr(Info.HvDbPfadMand, ObjNr, BeNr, BnNr, -1)
                lblEmpfName.Text = funktionen.getAdressName(AdrNr, Info, True, True, False)
                ' Blank and "0" are filtered out before CInt, so only a real bank code is looked
                ' up; text that is not numeric makes CInt throw and ends in the Catch.
                If Not Trim(inpUeEmpfBankltz.Text) = "" And Not inpUeEmpfBankltz.Text = "0" Then
                    If Not IsNothing(Bankleitzahlen) Then
                        If Bankleitzahlen.ContainsKey(CInt(inpUeEmpfBankltz.Text)) Then
                            lblEmpfBankltz.Text = Bankleitzahlen.Item(CInt(inpUeEmpfBankltz.Text))
                        End If
                    End If
                End If
            Else
                If Not BnBankSelect(ObjNr, BeNr, BnNr) Then
                    ' The keys are zero-padded in the message, e.g. 12, 3 and 1 are shown as
                    ' 00012/0003/01.
                    MsgBox("Bestandnehmer: " + ObjNr.ToString("D5") + "/" + BeNr.ToString("D4") + "/" + BnNr.ToString("D2") + " konnte nicht gefunden werden.", MsgBoxStyle.Exclamation, "BN nicht vorhanden")
                    bNoTextChangedEvent = False
                    Exit Sub
                End If
                ' BnBankSelect returned True, so row 0 exists; if the join yields several bank
                ' links, only the first is used.
                inpUeEmpfObjNr.Text = BnData.Rows(0)("BnObjNr")
                inpUeEmpfBeNr.Text = BnData.Rows(0)("BnBeNr")
                inpUeEmpfBnNr.Text = BnData.Rows(0)("BnBnNr")
                lblEmpfName.Text = funktionen.getAdressName(CInt(BnData.Rows(0)("AdrNr")), Info, True, True, False)

                'Überweisungsempfänger:
                inpUeEmpfBankltz.Text = BnData.Rows(0)("EzBankltz")
                inpUeEmpfBankkonr.Text = BnData.Rows(0)("EzBankKontoNr")
                If Not IsNothing(Bankleitzahlen) Then
                    ' This branch has no blank check before CInt, so the record must carry a
                    ' numeric bank code; otherwise the Catch reports the error and resets the
                    ' flag.
                    If Bankleitzahlen.ContainsKey(CInt(inpUeEmpfBankltz.Text)) Then
                        lblEmpfBankltz.Text = Bankleitzahlen.Item(CInt(inpUeEmpfBankltz.Text))
                    End If
                End If

                Dim Index As Integer = -1
                ' DataView.Find returns the matching row position or -1, and that position is then
                ' applied to BankltzData.Rows to read the short bank name.
                Index = BankLtzView.Find(CInt(inpUeEmpfBankltz.Text))

                If Index < 0 Then
                    inpUeEmpfBankKonrBez.Text = ""    'Keine gültige Bankleitzahl 
                Else
                    If Not IsDBNull(BankltzData.Rows(Index)("BaKurzBezeich")) Then
                        inpUeEmpfBankKonrBez.Text = BankltzData.Rows(Index)("BaKurzBezeich")
                    Else
                        inpUeEmpfBankKonrBez.Text = ""    'Bankleitzahl nicht gefunden
                    End If
                End If

                ' chk is set when the record has no BIC of its own (DBNull or empty); then the BIC
                ' is taken from BICs by bank code. For example, a null EzBIC with bank code 12345
                ' present in BICs shows that entry, and a code missing from BICs leaves the field
                ' empty.
                Dim chk As New Boolean
                chk = False
                If Not IsDBNull(BnData.Rows(0)("EzBIC")) Then
                    If BnData.Rows(0)("EzBIC").ToString = "" Then
                        chk = True
                    Else
                        inpUeEmpfBIC.Text = BnData.Rows(0)("EzBIC")
                    End If
                Else
                    chk = True
                End If
                If chk Then
                    If Not inpUeEmpfBankltz.Text = "0" And Not Trim(inpUeEmpfBankltz.Text) = "" Then
                        If BICs.ContainsKey(CInt(inpUeEmpfBankltz.Text)) Then
                            inpUeEmpfBIC.Text = BICs.Item(CInt(inpUeEmpfBankltz.Text))
                        Else
                            inpUeEmpfBIC.Text = ""  'Keine gültige Bankleitzahl 
                        End If
                    Else
                        inpUeEmpfBIC.Text = ""
                    End If
                End If

                ' ch works like chk, but for the IBAN: it marks that the record holds no IBAN, so
                ' one must be computed.
                Dim ch As New Boolean
                ch = False

                'Normal:
                If Not IsDBNull(BnData.Rows(0)("EzIBAN")) Then
                    If BnData.Rows(0)("EzIBAN").ToString = "" Then
                        ch = True
                    Else
                        inpUeEmpfIBAN.Text = BnData.Rows(0)("EzIBAN")
                    End If
                Else
                    ch = True
                End If
                If ch Then
                    If Not inpUeEmpfBankkonr.Text = "0" And Not Trim(inpUeEmpfBankkonr.Text) = "" Then
                        ' The IBAN is built by IBANCalc from bank code and account with the fixed
                        ' arguments "AT", 5 and 11; an account of "0" or blank gives an empty IBAN
                        ' instead.
                        Dim IBAN As String = IBANCalc("AT", inpUeEmpfBankltz.Text, inpUeEmpfBankkonr.Text, 5, 11)
                        inpUeEmpfIBAN.Text = IBAN
                    Else
                        inpUeEmpfIBAN.Text = ""
                    End If
                End If

                inpUeObnr.Text = ObjNr.ToString
                ' OOSelectKonto refreshes the shared OoKontenData; its Boolean result is not
                ' checked, and row 0 is read next, so an object without an ObjDaten row ends in
                ' the Catch.
                OOSelectKonto(ObjNr)

                ' For a Bestandnehmer, ObjBuKonto1 is taken as the booking account; a DBNull value
                ' leaves inpUeKtonr as it was.
                If Not IsDBNull(OoKontenData.Rows(0)("ObjBuKonto1")) Then
                    inpUeKtonr.Text = OoKontenData.Rows(0)("ObjBuKonto1").ToString
                    FillSachkonto(OoKontenData.Rows(0)("ObjBuKonto1"), False)
                End If
            End If

            bNoTextChangedEvent = False
        Catch ex As Exception
            ' ProgrammName is set before VbStandardFehler so that the error report names this
            ' method.
            err.ProgrammName = "frmÜberweis, in FillEmpfangDatenBestandnehmer"
            err.VbStandardFehler(ex)
            bNoTextChangedEvent = False
        End Try
    End Sub

    ''' <summary>
    ''' The inner join means a Bestandnehmer without a row in BnBankVerbind counts as not found. The
    ''' integer keys are concatenated into the WHERE clause, and the result replaces BnData for the
    ''' caller to read.
    ''' </summary>
    Private Function BnBankSelect(ByVal ObjNr As Integer, ByVal BeNr As Integer, ByVal BnNr As Integer) As Boolean
        BnData = BnCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten INNER JOIN BnBankVerbind " & _
                    " ON (BestandnehmerDaten.BnBnNr = BnBankVerbind.EzBnNr) " & _
                    " AND (BestandnehmerDaten.BnBeNr = BnBankVerbind.EzBeNr) " & _
                    " AND (BestandnehmerDaten.BnObjNr = BnBankVerbind.EzObjNr) " & _
                    " WHERE BnObjNr = " & ObjNr & " AND BnBeNr = " & BeNr & " AND BnBnNr = " & BnNr)
        If BnData.Rows.Count = 0 Then Return False Else Return True
    End Function

    ''' <summary>
    ''' Loads the four booking account columns of one object into OoKontenData. It returns False
    ''' when there is no row, or when any exception occurs; that error is not reported. If the query
    ''' throws, the assignment does not happen, so OoKontenData keeps its earlier contents.
    ''' </summary>
    Private Function OOSelectKonto(ByVal ObjNr As Integer) As Boolean
        Try
            OoKontenData = OoKontenCon.abfrageAusführen("SELECT ObjBuKonto1, ObjBuKonto3, ObjBuKonto4, ObjBuKonto5 " & _
            "FROM ObjDaten WHERE ObjNummer = " & ObjNr)
            If OoKontenData.Rows.Count = 0 Then
                'Kontendaten nicht vorhanden
                Return False
            Else
                Return True
            End If
        Catch ex As Exception
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Works the same way as the Bestandnehmer variant, but uses HeSelect, the He columns and
    ''' ObjBuKonto3. In the label-only branch, getAdrNr receives HeNr as the third argument and -1
    ''' for the rest.
    ''' </summary>
    Private Sub FillEmpfangDatenHauseigentuemer(ByVal ObjNr As Integer, ByVal HeNr As Integer, Optional ByVal bShowLabelsOnly As Boolean = False)
        Try

            bNoTextChangedEvent = True
            If bShowLabelsOnly Then
                Dim AdrNr = funktionen.getAdrNr(Info.HvDbPfadMand, ObjNr, HeNr, -1, -1)
                lblEmpfName.Text = funktionen.getAdressName(AdrNr, Info, True, True, False)
                If Not Trim(inpUeEmpfBankltz.Text) = "" And Not inpUeEmpfBankltz.Text = "0" Then
                    If Not IsNothing(Bankleitzahlen) Then
                        If Bankleitzahlen.ContainsKey(CInt(inpUeEmpfBankltz.Text)) Then
                            lblEmpfBankltz.Text = Bankleitzahlen.Item(CInt(inpUeEmpfBankltz.Text))
                        End If
                    End If
                End If
            Else
                If Not HeSelect(ObjNr, HeNr) Then
                    ' The keys are shown zero-padded, e.g. 12 and 3 as 00012/0003.
                    MsgBox("Hauseigentümer: " + ObjNr.ToString("D5") + "/" + HeNr.ToString("D4") + " konnte nicht gefunden werden.", MsgBoxStyle.Exclamation, "HE nicht vorhanden")
                    bNoTextChangedEvent = False
                    Exit Sub
                End If
                inpUeEmpfObjNr.Text = HeData.Rows(0)("HeObjNr")
                ' Only inpUeEmpfHeNr is filled here; inpUeEmpfBeNr and inpUeEmpfBnNr are left as
                ' they were.
                inpUeEmpfHeNr.Text = HeData.Rows(0)("HeHeNr")
                lblEmpfName.Text = funktionen.getAdressName(CInt(HeData.Rows(0)("AdrNr")), Info, True, True, False)

                'Überweisungsempfänger:
                inpUeEmpfBankltz.Text = HeData.Rows(0)("HeBankltz")
                inpUeEmpfBankkonr.Text = HeData.Rows(0)("HeBankKontoNr")
                If Not IsNothing(Bankleitzahlen) Then
                    If Bankleitzahlen.ContainsKey(CInt(inpUeEmpfBankltz.Text)) Then
                        lblEmpfBankltz.Text = Bankleitzahlen.Item(CInt(inpUeEmpfBankltz.Text))
                    End If
                End If

                Dim Index As Integer = -1
                ' The bank name is taken from BankLtzView/BankltzData, as for the Bestandnehmer,
                ' and not from the owner record.
                Index = BankLtzView.Find(CInt(inpUeEmpfBankltz.Text))

                If Index < 0 Then
                    inpUeEmpfBankKonrBez.Text = ""    'Keine gültige Bankleitzahl 
                Else
                    If Not IsDBNull(BankltzData.Rows(Index)("BaKurzBezeich")) Then
                        inpUeEmpfBankKonrBez.Text = BankltzData.Rows(Index)("BaKurzBezeich")
                    Else
                        inpUeEmpfBankKonrBez.Text = ""    'Bankleitzahl nicht gefunden
                    End If
                End If

                Dim chk As New Boolean
                chk = False
                ' The same BIC fallback as above: a null or empty HeBIC leads to the BICs lookup
                ' by bank code.
                If Not IsDBNull(HeData.Rows(0)("HeBIC")) Then
                    If HeData.Rows(0)("HeBIC").ToString = "" Then
                        chk = True
                    Else
                        inpUeEmpfBIC.Text = HeData.Rows(0)("HeBIC")
                    End If
                Else
                    chk = True
                End If
                If chk Then
                    If Not inpUeEmpfBankltz.Text = "0" And Not Trim(inpUeEmpfBankltz.Text) = "" Then
                        If BICs.ContainsKey(CInt(inpUeEmpfBankltz.Text)) Then
                            inpUeEmpfBIC.Text = BICs.Item(CInt(inpUeEmpfBankltz.Text))
                        Else
                            inpUeEmpfBIC.Text = ""  'Keine gültige Bankleitzahl 
                        End If
                    Else
                        inpUeEmpfBIC.Text = ""
                    End If
                End If

                Dim ch As New Boolean
                ch = False

                'Normal:
                If Not IsDBNull(HeData.Rows(0)("HeIBAN")) Then
                    If HeData.Rows(0)("HeIBAN").ToString = "" Then
                        ch = True
                    Else
                        inpUeEmpfIBAN.Text = HeData.Rows(0)("HeIBAN")
                    End If
                Else
                    ch = True
                End If
                If ch Then
                    If Not inpUeEmpfBankkonr.Text = "0" And Not Trim(inpUeEmpfBankkonr.Text) = "" Then
                        Dim IBAN As String = IBANCalc("AT", inpUeEmpfBankltz.Text, inpUeEmpfBankkonr.Text, 5, 11)
                        inpUeEmpfIBAN.Text = IBAN
                    Else
                        inpUeEmpfIBAN.Text = ""
                    End If
                End If

                inpUeObnr.Text = ObjNr.ToString
                OOSelectKonto(ObjNr)

                ' For a Hauseigentümer, ObjBuKonto3 is taken as the booking account instead of
                ' ObjBuKonto1.
                If Not IsDBNull(OoKontenData.Rows(0)("ObjBuKonto3")) Then
                    inpUeKtonr.Text = OoKontenData.Rows(0)("ObjBuKonto3").ToString
                    FillSachkonto(OoKontenData.Rows(0)("ObjBuKonto3"), False)
                End If

            End If
            bNoTextChangedEvent = False
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in FillEmpfangDatenHauseigentuemer"
            err.VbStandardFehler(ex)
            bNoTextChangedEvent = False
        End Try
    End Sub

    ''' <summary>
    ''' This is a plain select without a join, so an owner is found even without bank data. The
    ''' result replaces HeData.
    ''' </summary>
    Private Function HeSelect(ByVal ObjNr As Integer, ByVal HeNr As Integer) As Boolean
        HeData = HeCon.abfrageAusführen("SELECT * FROM HauseigentümerDaten " & _
                    "WHERE HeObjNr = " & ObjNr & " AND HeHeNr = " & HeNr)
        If HeData.Rows.Count = 0 Then Return False Else Return True
    End Function

    ''' <summary>
    ''' Fills the recipient from the creditor with KreditorNr. When setKreditorBankdetails is False,
    ''' bank code, account, description, BIC and IBAN keep what the inputs already hold, and only
    ''' the bank label and the deviation hint are updated. The flag is reset in Finally, which also
    ''' runs on each Exit Sub inside the Try.
    ''' </summary>
    Private Sub FillEmpfangDatenKreditor(ByVal KreditorNr As Decimal, Optional ByVal bShowLabelsOnly As Boolean = False, Optional setKreditorBankdetails As Boolean = True)
        Try

            bNoTextChangedEvent = True
            If bShowLabelsOnly Then
                ' The label-only branch reads the name from the AdressNamen dictionary keyed by
                ' creditor number, not from KredData.
                If Not IsNothing(AdressNamen) Then
                    If AdressNamen.ContainsKey(KreditorNr) Then
                        lblEmpfName.Text = AdressNamen.Item(KreditorNr)
                    End If
                End If
                If Not Trim(inpUeEmpfBankltz.Text) = "" And Not inpUeEmpfBankltz.Text = "0" Then
                    If Not IsNothing(Bankleitzahlen) Then
                        If Bankleitzahlen.ContainsKey(CInt(inpUeEmpfBankltz.Text)) Then
                            lblEmpfBankltz.Text = Bankleitzahlen.Item(CInt(inpUeEmpfBankltz.Text))
                        End If
                    End If
                Else
                    lblEmpfBankltz.Text = ""
                End If

                ' The booking type is read from the current transfer row
                ' UeData.Rows(DataPositionUe): 0 means a Sachkonto, and any other value shows the
                ' creditor name as the account label.
                If CInt(UeData.Rows(DataPositionUe)("UeBuchArt")) = 0 Then
                    'Sachkonto
                    If Trim(inpUeKtonr.Text) = "" Or inpUeKtonr.Text = "0" Then
                        Exit Sub
                    End If
                    If Not IsNothing(SachKonten) Then
                        If SachKonten.ContainsKey(Trim(inpUeKtonr.Text)) Then
                            lblKtoNrBezeich.Text = SachKonten.Item(Trim(inpUeKtonr.Text))
                            FillSachkonto(inpUeKtonr.Text, False)
                            Exit Sub
                        End If
                    End If
                    ' This line is reached when SachKonten is missing or does not contain the
                    ' account; the label then names the booking year from Info.
                    lblKtoNrBezeich.Text = "*** per " + Info.Buchungsjahr.ToString + " nicht existent ***"
                Else
                    If Not IsNothing(AdressNamen) Then
                        If AdressNamen.ContainsKey(KreditorNr) Then
                            lblKreditKtoNrBezeich.Text = AdressNamen.Item(KreditorNr)
                        End If
                    End If
                End If
            Else
                Dim chkIBAN = False
                Dim chkBIC = False
                ' A creditor that is not in the view ends the method with nothing changed, apart
                ' from the flag reset in Finally.
                Dim Index As Integer = KreditorView.Find(KreditorNr)
                If Index < 0 Then Exit Sub
                If AdressNamen.ContainsKey(KreditorNr) Then
                    lblEmpfName.Text = AdressNamen.Item(KreditorNr)
                End If
                inpUeEmpfKreditNr.Text = KredData.Rows(Index)("AdNr")

                'Überweisungsempfänger:
                If setKreditorBankdetails Then
                    ' The IsNull checks keep the previous input text when a bank column of the
                    ' creditor is null.
                    If Not KredData.Rows(Index).IsNull("AdBlz") Then inpUeEmpfBankltz.Text = CStr(KredData.Rows(Index)("AdBlz"))
                    If Not KredData.Rows(Index).IsNull("AdBankKto") Then inpUeEmpfBankkonr.Text = KredData.Rows(Index)("AdBankKto")
                End If

                If Not Trim(inpUeEmpfBankltz.Text) = "" And Not inpUeEmpfBankltz.Text = "0" Then
                    If Not IsNothing(Bankleitzahlen) Then
                        If Bankleitzahlen.ContainsKey(CInt(inpUeEmpfBankltz.Text)) Then
                            lblEmpfBankltz.Text = Bankleitzahlen.Item(CInt(inpUeEmpfBankltz.Text))
                        End If
                    End If
                Else
                    lblEmpfBankltz.Text = ""
                End If

                If setKreditorBankdetails Then
                    ' The creditor's bank description comes from its own row (AdBankKtoBezeich),
                    ' not from the bank code table.
                    If Not IsDBNull(KredData.Rows(Index)("AdBankKtoBezeich")) Then
                        inpUeEmpfBankKonrBez.Text = KredData.Rows(Index)("AdBankKtoBezeich")
                    Else
                        inpUeEmpfBankKonrBez.Text = ""    'Bankleitzahl nicht gefunden oder ignoriert
                    End If

                    If Not IsDBNull(KredData.Rows(Index)("AdBIC")) Then
                        If KredData.Rows(Index)("AdBIC").ToString = "" Then
                            chkBIC = True
                        Else
                            inpUeEmpfBIC.Text = KredData.Rows(Index)("AdBIC")
                        End If
                    Else
                        chkBIC = True
                    End If
                End If

                ' chkBIC and chkIBAN can only become True while setKreditorBankdetails is set, so
                ' with False the BIC and IBAN inputs are never overwritten.
                If chkBIC Then
                    If Not inpUeEmpfBankltz.Text = "0" And Not Trim(inpUeEmpfBankltz.Text) = "" Then
                        If BICs.ContainsKey(CInt(inpUeEmpfBankltz.Text)) Then
                            inpUeEmpfBIC.Text = BICs.Item(CInt(inpUeEmpfBankltz.Text))
                        Else
                            inpUeEmpfBIC.Text = ""    'Keine gültige Bankleitzahl
                        End If
                    Else
                        inpUeEmpfBIC.Text = ""
                    End If

                End If

                'Normal:
                If setKreditorBankdetails Then
                    If Not IsDBNull(KredData.Rows(Index)("AdIBAN")) Then
                        If KredData.Rows(Index)("AdIBAN").ToString = "" Then
                            chkIBAN = True
                        Else
                            inpUeEmpfIBAN.Text = KredData.Rows(Index)("AdIBAN")
                        End If
                    Else
                        chkIBAN = True
                    End If
                End If
                If chkIBAN Then
                    If Not inpUeEmpfBankkonr.Text = "0" And Not Trim(inpUeEmpfBankkonr.Text) = "" Then
                        Dim IBAN As String = IBANCalc("AT", inpUeEmpfBankltz.Text, inpUeEmpfBankkonr.Text, 5, 11)
                        inpUeEmpfIBAN.Text = IBAN
                    Else
                        inpUeEmpfIBAN.Text = ""
                    End If
                End If

                If Not bVorrÜberw Then
                    ' The hint is shown only outside bVorrÜberw, when the bank fields were not
                    ' taken from the creditor, and when SindBankdetailsAbweichend returns False,
                    ' that is, when the transfer's stored bank data differ from the creditor's or
                    ' the comparison failed.
                    lblHinweisAbweichendeKtodaten.Visible = (setKreditorBankdetails = False) And ((SindBankdetailsAbweichend(Index) = False))
                End If

                ' The choice here follows the combo box, while the label branch uses the UeBuchArt
                ' column. Index 0 books to the creditor's AdKontoNr; any other index puts the
                ' creditor number into inpUeKreditKtoNr.
                If cmbUeBuchArt.SelectedIndex = 0 Then
                    'Sachkonto
                    If Not IsDBNull(KredData.Rows(Index)("AdKontoNr")) Then
                        FillSachkonto(KredData.Rows(Index)("AdKontoNr").ToString, False)
                    End If
                Else
                    If Not IsNothing(AdressNamen) Then
                        If AdressNamen.ContainsKey(KreditorNr) Then
                            lblKreditKtoNrBezeich.Text = AdressNamen.Item(KreditorNr)
                            inpUeKreditKtoNr.Text = KreditorNr.ToString()
                        End If
                    End If
                End If

            End If
        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in FillEmpfangDatenKreditor"
            err.VbStandardFehler(ex)
        Finally
            bNoTextChangedEvent = False
        End Try

    End Sub

    ''' <summary>
    ''' Returns the creditor's position in KreditorView, or -1 both when the creditor is not found
    ''' and after a reported error.
    ''' </summary>
    Private Function GetKreditor(ByVal KreditorNr As Decimal) As Integer
        Try
            Dim Index As Integer = KreditorView.Find(KreditorNr)
            Return Index

        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in GetKreditor"
            err.VbStandardFehler(ex)
            Return -1
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when the current transfer row matches the creditor row in bank code,
    ''' account number and IBAN. Null creditor columns are compared as 0 or an empty string.
    ''' </summary>
    Private Function SindBankdetailsAbweichend(ByVal rowIndex As Integer) As Boolean
        Dim EmpfBankLtz As Integer = 0
        Dim EmpfBankKto As Decimal = 0
        Dim EmpfBankKtoBez As String = ""
        Dim EmpfBic As String = ""
        Dim EmpfIban As String = ""
        Try
            If Not KredData.Rows(rowIndex).IsNull("AdBlz") Then EmpfBankLtz = CInt(KredData.Rows(rowIndex)("AdBlz"))
            If Not KredData.Rows(rowIndex).IsNull("AdBankKto") Then EmpfBankKto = CDec(KredData.Rows(rowIndex)("AdBankKto"))
            If Not KredData.Rows(rowIndex).IsNull("AdBankKtoBezeich") Then EmpfBankKtoBez = CStr(KredData.Rows(rowIndex)("AdBankKtoBezeich"))
            If Not KredData.Rows(rowIndex).IsNull("AdBIC") Then EmpfBic = CStr(KredData.Rows(rowIndex)("AdBIC"))
            If Not KredData.Rows(rowIndex).IsNull("AdIBAN") Then EmpfIban = CStr(KredData.Rows(rowIndex)("AdIBAN"))

            ' The account text is compared with the creditor's account as numbers, so leading
            ' zeros do not matter: "0012345" equals 12345. An empty account text cannot be
            ' converted and falls into the Catch.
            Return UeData.Rows(DataPositionUe)("UeEmpfBankltz") = EmpfBankLtz And
                Trim(UeData.Rows(DataPositionUe)("UeEmpfBankkonr").ToString) = EmpfBankKto And
                Trim(UeData.Rows(DataPositionUe)("UeEmpfIBAN").ToString) = Trim(EmpfIban)

        Catch ex As Exception
            err.ProgrammName = "frmÜberweis, in SindBankdetailsAbweichend"
            err.VbStandardFehler(ex)
            Return False
        End Try

    End Function

End Class
