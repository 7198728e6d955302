' Posts the follow-up journal entries that a supplier booking can require. One routine splits the
' input tax of an object booking by the share of tenants flagged for input-tax reduction and posts
' that share to the object's own account. Three routines post a cash discount: the creditor-side
' line, the net discount revenue line and the discount VAT line. The creditor-side line must run
' first, because it sets NeueBuNr and SkontoText80, which the other two copy into their rows. A
' last routine turns one semicolon-separated payroll record into a fixed-width booking line, which
' is then either posted or checked and written to a file.
Partial Public Class clsStanBu

    ''' <summary>
    ''' Posts the non-deductible part of PrüfBuUstBetr as a separate BuData row and leaves only the
    ''' deductible remainder in PrüfBuUstBetr. It returns without posting when the VAT is zero, no
    ''' flagged tenant exists, the object has no target account, or no key total is found.
    ''' </summary>
    Private Sub VorsteuerTeilen(ByVal BuchungsInputSatz As String, ByVal SelectObNr As String, ByVal SelectKoNr As String)
        Try
            ' With no input tax there is nothing to split, so no queries run.
            If PrüfBuUstBetr = 0 Then
                Exit Sub
            End If

            Dim ZwVst As Decimal
            Dim ZwVstSum As Decimal
            Dim ZwNF As Decimal
            Dim ZwNFSum As Decimal
            Dim ZwBuchungsbetrag As Decimal
            Dim ZwUstAufteilungsBetr As Decimal
            Dim ZwSchlPos As Long
            Dim ZwDataTable As System.Data.DataTable
            Dim ZwDaRow As System.Data.DataRow
            Dim ZwCount As Long
            Dim ZwObjTypus As Long

            Using ZwCon As New hvwDBCon.hvwDBConNET
                ZwCon.pfad = Info.HvDbPfadMand
                ' Counts tenants of the object flagged for input-tax reduction whose tenancy
                ' covers the booking date. A BnAuszugsDatum of 0 counts as a tenancy that is still
                ' open, so only the move-in date is compared.
                ZwDataTable = ZwCon.abfrageAusführen("SELECT * FROM BestandnehmerDaten WHERE BnObjNr = " & CLng(SelectObNr) & " AND BnVorsteuerkuerzung = 1 AND ((Datevalue('" & PrüfBuDatum & "') BETWEEN BnBezugsDatum and BnAuszugsDatum)  OR (BnBezugsDatum <= Datevalue('" & PrüfBuDatum & "') AND BnAuszugsDatum = 0))")
                ZwCount = ZwDataTable.Rows.Count
            End Using

            If ZwCount > 0 Then

                ' OoData is loaded on demand, and only its first row is read below.
                If IsNothing(OoData) = True Then
                    OOSelectKonto()
                End If
                ' ObjBuKonto33 is the account that receives the non-deductible share. If it is
                ' null or blank, no split is made and PrüfBuUstBetr stays unchanged.
                If IsDBNull(OoData.Rows(0).Item("ObjBuKonto33")) = True Then
                    Exit Sub
                End If
                If Trim(OoData.Rows(0).Item("ObjBuKonto33")).Length = 0 Then
                    Exit Sub
                End If
                ' Object type 1 splits by the shares key. Every other type splits by the
                ' usable-area key.
                If OoData.Rows(0).Item("ObjTypus") = 1 Then
                    ZwSchlPos = OoData.Rows(0).Item("ObjAnteileSchlNr")
                Else
                    ZwSchlPos = OoData.Rows(0).Item("ObjNutzflSchlNr")

                End If
                ZwObjTypus = OoData.Rows(0).Item("ObjTypus")

                ' If the account is missing from the chart of accounts, the user is warned and
                ' 999998 is used, so KkData still has a row for the lookup below.
                KKSelect(SelectKoNr)
                If KkExistent = False Then
                    MsgBox("ObjNr: " & PrüfBuObnr & vbCrLf & "UstKontoNr: " & UstKontoNr & vbCrLf & "Ustbetrag: " & Format(PrüfBuUstBetr, "#,##0.00") & vbCrLf & "Buchungstext: " & RTrim(Mid(BuchungsInputSatz, 101, 80)) & vbCrLf & vbCrLf & "Kontonummer im Kontenstamm " & PrüfBuJJJJ & " nicht existent." & vbCrLf & vbCrLf & "Dies dürfte an dieser Stelle nicht sein !!!!" & vbCrLf & "Konto 999998 eingesetzt - Ursache ist zu klären")
                    SelectKoNr = "999998"
                    KKSelect(SelectKoNr)
                End If

                ' When the account's KontoVstKuerz passes both checks, it replaces the object's
                ' key position for both sum queries below.
                With KkData.Rows(0)
                    If Not .Item("KontoVstKuerz") Then
                        If .Item("KontoVstKuerz") = 0 Then
                        Else
                            ZwSchlPos = .Item("KontoVstKuerz")
                        End If
                    End If
                End With

                Dim ZwDataTableVK As System.Data.DataTable

                Using ZwCon As New hvwDBCon.hvwDBConNET
                    ZwCon.pfad = Info.HvDbPfadMand
                    ' ZwNFSum is the total of all key amounts for this object and key position
                    ' that are valid on the booking date. It stays 0 if the sum is null.
                    ZwDataTableVK = ZwCon.abfrageAusführen("Select SUM(BeSchlBetrag) as VKObjAnt FROM BeSchlDaten WHERE BeSchlObjNr = " & CLng(SelectObNr) & " AND BeSchlSchlPos = " & ZwSchlPos & " AND Datevalue('" & PrüfBuDatum & "') BETWEEN BeSchlAbDatum and BeSchlBisDatum")

                    ZwNFSum = 0
                    If ZwDataTableVK IsNot Nothing Then
                        If ZwDataTableVK.Rows.Count > 0 Then
                            If Not ZwDataTableVK.Rows(0).IsNull("VKObjAnt") Then
                                ZwNFSum = ZwDataTableVK.Rows(0).Item("VKObjAnt")
                            End If
                        End If
                    End If

                    ' ZwNF is the same sum, limited to key amounts of tenants flagged for
                    ' input-tax reduction.
                    ZwDataTableVK = ZwCon.abfrageAusführen("Select SUM(BeSchlBetrag) as VKBeAnt FROM BeSchlDaten  INNER JOIN BestandnehmerDaten ON BeSchlDaten.BeSchlBeNr = BestandnehmerDaten.BnBeNr WHERE BeSchlObjNr = " & CLng(SelectObNr) & " AND BeSchlSchlPos = " & ZwSchlPos & " AND BestandnehmerDaten.BnVorsteuerkuerzung = 1 AND Datevalue('" & PrüfBuDatum & "') BETWEEN BeSchlAbDatum and BeSchlBisDatum")

                    ZwNF = 0
                    If ZwDataTableVK IsNot Nothing Then
                        If ZwDataTableVK.Rows.Count > 0 Then
                            If Not ZwDataTableVK.Rows(0).IsNull("VKBeAnt") Then
                                ZwNF = ZwDataTableVK.Rows(0).Item("VKBeAnt")
                            End If
                        End If
                    End If
                End Using
                ' With no flagged key amount there is no basis for the split, so only a balloon
                ' warning is shown and PrüfBuUstBetr keeps its full value.
                If ZwNF = 0 Then
                    Info.NotifyService.ShowBalloonTip(5000, "Warnung", "Keinen Schlüssel für VST Aufteilung gefunden!!! (Nutzfläche oder Anteile)", System.Windows.Forms.ToolTipIcon.Warning)
                    Exit Sub
                End If
                ' Prorates the tax by key share. For example, VAT 100.00, total key 1000 and
                ' flagged key 250 give VKNichtVerstVST = 25.00 and a remaining deductible amount
                ' of 75.00. Both values pass through a two-decimal string format.
                VKNichtVerstVST = Format((PrüfBuUstBetr / ZwNFSum) * ZwNF, "#.00")
                ZwUstAufteilungsBetr = Format(PrüfBuUstBetr - VKNichtVerstVST, "#.00")

                ' The non-deductible share is booked to the object's ObjBuKonto33, not to the
                ' account of the input booking. The placement number is advanced before the
                ' balance number is fetched for that account.
                SelectKoNr = RTrim(OoData.Rows(0).Item("ObjBuKonto33"))
                JournalPlazierungNr = JournalPlazierungNr + 1
                SaveAndGetObjSaldenNr(CInt(SelectObNr), SelectKoNr)


                With BuData
                    ZwDaRow = .NewRow
                    InitBU(ZwDaRow)

                    With ZwDaRow
                        'Füllen der Row
                        .Item("BuObjNr") = SelectObNr
                        .Item("BuKontoNr") = SelectKoNr
                        .Item("BuDatum") = PrüfBuDatum
                        .Item("BuBelegNr") = PrüfBuBeleg
                        .Item("BuNr") = NeueBuNr
                        .Item("BuBetrag") = VKNichtVerstVST
                        .Item("BuSH") = PrüfBuSH
                        .Item("BuUstBetrag") = 0
                        ' "@" as the short text means the full texts are taken from fixed
                        ' positions 101–180 and 181–260 of the input record.
                        If RTrim(PrüfBuText_kurz) = "@" Then
                            .Item("BuText1") = RTrim(Mid(BuchungsInputSatz, 101, 80))
                            .Item("BuText2") = RTrim(Mid(BuchungsInputSatz, 181, 80))
                        Else
                            .Item("BuText1") = PrüfBuText_kurz
                        End If
                        .Item("BuGegKontoNr") = BuchGegKontoNr
                        .Item("BuJournalNr") = BuchJournalNr
                        .Item("BuJournalPlazierungNr") = JournalPlazierungNr
                        ' H rows carry sign +1 and all other rows carry -1. The same convention is
                        ' used in every posting routine here.
                        If .Item("BuSH") = "H" Then
                            .Item("BuSHVorzeichen") = 1
                        Else
                            .Item("BuSHVorzeichen") = -1
                        End If
                        ' BuArt 61 marks this row as an input-tax split posting.
                        .Item("BuArt") = 61
                        .Item("BuHerkunft") = JournalArt

                    End With
                    'Hinzufügen der Row
                    .Rows.Add(ZwDaRow)

                    'Dbupdate
                    BuCon.update()
                End With

                AnzBuSätze = AnzBuSätze + 1

                ' Every later use of PrüfBuUstBetr in this run sees only the deductible remainder,
                ' not the original VAT.
                PrüfBuUstBetr = ZwUstAufteilungsBetr

            End If
        Catch ex As Exception
            ' Errors are not rethrown. They are reported through err and signalled by setting
            ' Fehler.
            err.ProgrammName = "clsStanBu, in VorsteuerTeilen"
            err.VbStandardFehler(ex)
            Fehler = True
        End Try
    End Sub

    ''' <summary>
    ''' Posts the net discount to the discount account AeSkontoKontoNr, on the opposite side to the
    ''' input booking, with the discount VAT carried in BuUstBetrag. It relies on NeueBuNr and
    ''' SkontoText80 already being set by SkontoKreditorenbuchungGenerieren.
    ''' </summary>
    Private Sub SkontoErtragsbuchungGenerieren(ByVal BuchungsInputSatz As String)
        Try
            Dim ZwOb As String
            Dim ZwKo As String
            Dim ZwSHKz As String

            JournalPlazierungNr = JournalPlazierungNr + 1

            ZwKo = AeSkontoKontoNr

            ' The discount VAT account's type also decides here whether the revenue row is tied to
            ' the object (type 1) or stored under object 0.
            If SkontoKontoUstKtoTypus = 1 Then
                ZwOb = PrüfBuObnr
            Else
                ZwOb = 0
            End If

            SaveAndGetObjSaldenNr(ZwOb, ZwKo)

            Dim ZwDaRow As System.Data.DataRow

            With BuData
                ZwDaRow = .NewRow
                InitBU(ZwDaRow)

                With ZwDaRow
                    'Füllen der Row
                    .Item("BuObjNr") = ZwOb
                    .Item("BuKontoNr") = AeSkontoKontoNr
                    .Item("BuDatum") = PrüfBuDatum
                    .Item("BuBelegNr") = PrüfBuBeleg
                    .Item("BuNr") = NeueBuNr
                    ' The row amount is the discount minus its VAT. For example, a discount of
                    ' 12.00 with VAT of 2.00 is booked as 10.00.
                    .Item("BuBetrag") = SkontoBetr - SkontoMwstBetr
                    ' The side is reversed from PrüfBuSH, so that the discount offsets the
                    ' creditor line.
                    If PrüfBuSH = "H" Then
                        .Item("BuSH") = "S"
                    Else
                        .Item("BuSH") = "H"
                    End If
                    .Item("BuUstBetrag") = SkontoMwstBetr
                    .Item("BuText1") = SkontoText80
                    .Item("BuText2") = PrüfBuText2_lang
                    .Item("BuGegKontoNr") = KreditorenSammelKontoNr
                    .Item("BuJournalNr") = BuchJournalNr
                    .Item("BuJournalPlazierungNr") = JournalPlazierungNr
                    If .Item("BuSH") = "H" Then
                        .Item("BuSHVorzeichen") = 1
                    Else
                        .Item("BuSHVorzeichen") = -1
                    End If
                    ' PrüfBuArt is refreshed from positions 99–100 of the input record, while this
                    ' row's BuArt is set to 1.
                    PrüfBuArt = Mid(BuchungsInputSatz, 99, 2)
                    .Item("BuArt") = 1
                    .Item("BuHerkunft") = JournalArt
                End With
                'Hinzufügen der Row
                .Rows.Add(ZwDaRow)

                'Dbupdate
                BuCon.update()
            End With
            AnzBuSätze = AnzBuSätze + 1

        Catch ex As Exception
            err.ProgrammName = "clsStanBu, in SkontoErtragsbuchungGenerieren"
            err.VbStandardFehler(ex)
            Fehler = True
        End Try
    End Sub

    ''' <summary>
    ''' Posts the discount VAT (SkontoMwstBetr) to SkontoKontoUstKto on the side opposite the input
    ''' booking. It uses the same booking number, text and counter account (the creditor collective
    ''' account) as the revenue line.
    ''' </summary>
    Private Sub SkontoUstbuchungGenerieren(ByVal BuchungsInputSatz As String)
        Try
            Dim ZwOb As String
            Dim ZwKo As String
            Dim ZwSHKz As String

            JournalPlazierungNr = JournalPlazierungNr + 1


            ZwKo = SkontoKontoUstKto
            If SkontoKontoUstKtoTypus = 1 Then
                ZwOb = PrüfBuObnr
            Else
                ZwOb = 0
            End If

            SaveAndGetObjSaldenNr(ZwOb, ZwKo)

            Dim ZwDaRow As System.Data.DataRow

            With BuData
                ZwDaRow = .NewRow
                InitBU(ZwDaRow)

                With ZwDaRow
                    'Füllen der Row
                    .Item("BuObjNr") = ZwOb
                    .Item("BuKontoNr") = SkontoKontoUstKto
                    .Item("BuDatum") = PrüfBuDatum
                    .Item("BuBelegNr") = PrüfBuBeleg
                    .Item("BuNr") = NeueBuNr
                    ' The full VAT amount is the row amount, so BuUstBetrag is 0 to avoid counting
                    ' the tax twice.
                    .Item("BuBetrag") = SkontoMwstBetr
                    If PrüfBuSH = "H" Then
                        .Item("BuSH") = "S"
                    Else
                        .Item("BuSH") = "H"
                    End If
                    .Item("BuUstBetrag") = 0
                    .Item("BuText1") = SkontoText80
                    .Item("BuText2") = PrüfBuText2_lang
                    .Item("BuGegKontoNr") = KreditorenSammelKontoNr
                    .Item("BuJournalNr") = BuchJournalNr
                    .Item("BuJournalPlazierungNr") = JournalPlazierungNr

                    If .Item("BuSH") = "H" Then
                        .Item("BuSHVorzeichen") = 1
                    Else
                        .Item("BuSHVorzeichen") = -1
                    End If

                    PrüfBuArt = Mid(BuchungsInputSatz, 99, 2)
                    .Item("BuArt") = 1
                    .Item("BuHerkunft") = JournalArt
                End With
                'Hinzufügen der Row
                .Rows.Add(ZwDaRow)

                'Dbupdate
                BuCon.update()
            End With
            AnzBuSätze = AnzBuSätze + 1

        Catch ex As Exception
            err.ProgrammName = "clsStanBu, in SkontoUstbuchungGenerieren"
            err.VbStandardFehler(ex)
            Fehler = True
        End Try
    End Sub

    ''' <summary>
    ''' Books the discount on the creditor account into KbData and assigns the booking number that
    ''' the discount revenue and VAT lines then reuse. It also builds SkontoText80 and adds the
    ''' discount to the running totals.
    ''' </summary>
    Private Sub SkontoKreditorenbuchungGenerieren(ByVal BuchungsInputSatz As String)
        Try
            Dim ZwOb As String
            Dim ZwKo As String
            Dim ZwLfNr As Long
            Dim ZwSchlPos As Long
            Dim ZwSHKz As String

            ZwKo = BuchKontoNr
            AdSelect(ZwKo, 2)

            ' UstKontoNr is cleared before this posting.
            UstKontoNr = Nothing
            ' Creditor accounts of type 1 are kept per object. All others are kept under object 0.
            If AdData.Rows(0).Item("AdKontoTypus") = 1 Then
                ZwOb = PrüfBuObnr
            Else
                ZwOb = 0
            End If
            JournalPlazierungNr = JournalPlazierungNr + 1


            KsSelect(ZwOb, ZwKo)

            ' KsData holds the last booking number per object and account. An existing counter is
            ' raised by one; a missing one starts at 1. NeueBuNr takes the new value in both
            ' cases.
            With KsData
                Dim DaRow As System.Data.DataRow
                If KsExistent = True Then
                    DaRow = .Rows(.Rows.Count - 1)
                    DaRow.Item("KsBuNr") = DaRow.Item("KsBuNr") + 1
                    NeueBuNr = CLng(DaRow.Item("KsBuNr"))
                    DaRow = Nothing
                Else
                    DaRow = .NewRow
                    With DaRow
                        .Item("KsObjNr") = ZwOb
                        .Item("KsKontoNr") = ZwKo
                        .Item("KsBuNr") = 1
                    End With
                    NeueBuNr = 1
                    .Rows.Add(DaRow)
                End If
            End With

            ' The counter is saved before the KB row is written, so a repeated call draws the next
            ' number.
            KsCon.update()

            ' KbData is loaded only once per run. The flag prevents a later reload from replacing
            ' rows added earlier.
            If DbKbSelectDurchgeführt = False Then
                DbKbSelectDurchgeführt = True
                KbSelect()
            End If

            With KbData
                Dim DaRow As System.Data.DataRow
                DaRow = .NewRow
                InitKB(DaRow)
                With DaRow
                    .Item("kbObjNr") = ZwOb
                    .Item("kbKontoNr") = ZwKo
                    .Item("kbDatum") = PrüfBuDatum
                    .Item("kbBelegNr") = PrüfBuBeleg
                    .Item("KbRechNr") = PrüfBuRechNr
                    .Item("kbNr") = NeueBuNr
                    ' The discount is added to both GesamtSummeSkontoBetr and SammelbuBetr, so
                    ' each call adds to the totals once.
                    .Item("kbBetrag") = SkontoBetr
                    GesamtSummeSkontoBetr = GesamtSummeSkontoBetr + SkontoBetr
                    SammelbuBetr = SammelbuBetr + SkontoBetr
                    ' Unlike the revenue and VAT lines, the creditor line keeps the side of the
                    ' input booking.
                    .Item("kbSH") = PrüfBuSH

                    Dim ZwBuchText As String

                    ZwBuchText = "Skonto, " & PrüfBuText1_lang
                    ' SkontoText80 is stored for SkontoErtragsbuchungGenerieren and
                    ' SkontoUstbuchungGenerieren, which use it as BuText1.
                    SkontoText80 = "Skonto, " & PrüfBuText1_lang
                    .Item("kbText1") = ZwBuchText
                    .Item("KbText2") = PrüfBuText2_lang

                    .Item("kbGegKontoNr") = AeSkontoKontoNr
                    .Item("KbJournalNr") = BuchJournalNr
                    .Item("KbJournalPlazierungNr") = JournalPlazierungNr
                    If .Item("kbSH") = "H" Then
                        .Item("KbSHVorzeichen") = 1
                    Else
                        .Item("KbSHVorzeichen") = -1
                    End If
                    .Item("KbAusglCode") = Nothing
                    PrüfBuArt = Mid(BuchungsInputSatz, 99, 2)
                    .Item("KbArt") = PrüfBuArt

                    .Item("KbNettoZahlung") = 0
                    ' KbVorstBetrag takes the current PrüfBuUstBetr. If the input tax was split
                    ' earlier, this is only the remaining deductible part.
                    .Item("KbVorstBetrag") = PrüfBuUstBetr

                End With
                .Rows.Add(DaRow)
                KbCon.update()
            End With

        Catch ex As Exception
            err.ProgrammName = "clsStanBu, in SkontoKreditorenbuchungGenerieren"
            err.VbStandardFehler(ex)
            Fehler = True
        End Try
    End Sub


    ''' <summary>
    ''' Converts one semicolon-separated payroll record into a fixed-width line: object number,
    ''' account, date, amount with sign and side, constant fields, a "Lohn MM/YY" text, and type 61.
    ''' It returns True only when an exception is caught; otherwise it returns False. Check results
    ''' are reported through FehlerEingetreten.
    ''' </summary>
    Public Function ZerlegungBMDLOHN(ByVal BuchungsInputSatz As String, ByVal DateiNummerOutputfile1 As System.IO.StreamWriter) As Boolean
        Try

            Fehler = False

            Dim strOutPut As String
            Dim Sep As String
            Dim B As Integer
            Dim A As Integer
            Dim Zähler As Integer

            Dim ZwString As String
            Dim ZwErgo As String
            Dim ZwErgoLen As Long


            Sep = ";"
            strOutPut = ""
            strOutPut = strOutPut & Format(BMDObjNr, "00000")

            B = 1
            A = 1

            ' Each InStr finds the next separator after B, so A and B step one field at a time.
            ' The trailing comments name the field that ends at each separator.
            A = InStr(B + 1, BuchungsInputSatz, Sep)  'LohnArtNumber not relevant
            B = A
            A = InStr(B + 1, BuchungsInputSatz, Sep) 'Datum of the processing
            B = A
            A = InStr(B + 1, BuchungsInputSatz, Sep) 'Kontonummer for lohn
            B = A
            A = InStr(B + 1, BuchungsInputSatz, Sep) 'Kostentraegerkonto
            ' The account field is the text between the third and fourth separators. It is
            ' converted to Long, which drops leading zeros and spaces.
            ZwString = Mid(BuchungsInputSatz, B + 1, A - B - 1)
            ZwErgoLen = ZwString
            ' Str puts a leading space before a non-negative number, so Mid from position 2 drops
            ' that space and keeps at most six digits. For example, "0123" becomes "123".
            ZwString = Str(ZwErgoLen)
            strOutPut = strOutPut & Mid(ZwString, 2, 6)

            ZwErgoLen = Len(strOutPut)
            ZwErgo = Mid(ZwString, 1, 7)

            ' ZwErgo keeps the trimmed account number for the KKSelect lookup below.
            ZwErgo = Trim(ZwString)
            B = A
            A = InStr(B + 1, BuchungsInputSatz, Sep) 'old lohn konto typus (1 = BWG object !)
            B = A
            A = InStr(B + 1, BuchungsInputSatz, Sep) 'connected to BWG object
            B = A
            A = InStr(B + 1, BuchungsInputSatz, Sep) 'Betrag
            Dim Betrag As String
            Betrag = Mid(BuchungsInputSatz, B + 1, A - B - 1)
            Dim Text1 As String
            Text1 = Betrag
            B = A
            A = InStr(B + 1, BuchungsInputSatz, Sep) 'Soll/Haben
            Dim SH As String
            SH = Mid(BuchungsInputSatz, B + 1, A - B - 1)

            B = A
            A = InStr(B + 1, BuchungsInputSatz, Sep) 'Datum of lohn payment
            Dim TempDatum As String
            Dim Datum As String
            TempDatum = Mid(BuchungsInputSatz, B + 1, A - B - 1)
            ' Turns an eight-digit yyyymmdd payment date into yymmdd for the output record.
            Datum = Mid(TempDatum, 3, 2) & Mid(TempDatum, 5, 2) & Mid(TempDatum, 7, 2)

            strOutPut = strOutPut & Datum

            ZwErgoLen = Len(strOutPut)
            ' The first four characters of the payment date field are the year, stored in
            ' PrüfBuJJJJ.
            PrüfBuJJJJ = Mid(BuchungsInputSatz, B + 1, 4)

            strOutPut = strOutPut & "99999"

            If SH = "S" Then
                ' The comma is removed and at most two decimals are kept, so "1234,56" becomes
                ' "123456".
                If InStr(Betrag, ",") Then
                    Betrag = Mid(Betrag, 1, (InStr(Betrag, ",") - 1)) & Mid(Betrag, InStr(Betrag, ",") + 1, 2)
                End If
                ' The comparison converts the string to a number. Positive amounts get "+" before
                ' the side letter; zero and negative amounts get "-".
                If Betrag > 0 Then
                    strOutPut = strOutPut & "0" & Mid(Betrag, 2, 10) & "+S"

                Else
                    strOutPut = strOutPut & "0" & Mid(Betrag, 2, 10) & "-S"
                End If

            Else
                If InStr(Text1, ",") Then
                    Text1 = Mid(Text1, 1, (InStr(Text1, ",") - 1)) & Mid(Text1, InStr(Text1, ",") + 1, 2)
                End If
                If Text1 > 0 Then
                    strOutPut = strOutPut & "0" & Mid(Text1, 2, 10) & "+H"
                Else
                    strOutPut = strOutPut & "0" & Mid(Text1, 2, 10) & "-H"
                End If
            End If

            strOutPut = strOutPut & "00000000000"
            strOutPut = strOutPut & "+"

            strOutPut = strOutPut & "00"
            strOutPut = strOutPut & "000"

            ' Datum is yymmdd, so the text reads "Lohn MM/YY". It is padded with LeerString to 30
            ' characters.
            TextString = "Lohn " & Mid(Datum, 3, 2) & "/" & Mid(Datum, 1, 2)
            strOutPut = strOutPut & TextString & Mid(LeerString, 1, (30 - Len(TextString)))
            ZwString = "000000"
            If InStr(ZwString, "*") > 0 Then
                ZwString = Mid(ZwString, 1, (InStr(ZwString, "*") - 1))
            End If
            strOutPut = strOutPut & ZwString

            strOutPut = strOutPut & "00000"
            strOutPut = strOutPut & "61"

            KKSelect(ZwErgo)

            If KkExistent = True Then
                With KkData.Rows(0)
                    If .Item("KontoTypus") = False Or .Item("KontoTypus") = 0 Then
                        ' For accounts whose KontoTypus is 0 or False, the leading five-character
                        ' object number is replaced by "00000", and the next 104 characters are
                        ' kept.
                        strOutPut = "00000" & Mid(strOutPut, 6, 104)
                    End If
                End With
            End If

            BuchungsInputSatz = strOutPut

            ' In posting mode the line is booked directly. Otherwise it is checked with
            ' BuchungsGesamtPrüfungen and written to the output file even when a check fails.
            If BMDBuchen = True Then
                'In die Datei muss das vor Echtverbuchung Prüfen rein
                Echtverbuchen(strOutPut)

            Else

                FehlerEingetreten = Not BuchungsGesamtPrüfungen(strOutPut, 0)

                DateiNummerOutputfile1.WriteLine(strOutPut)
            End If

        Catch ex As Exception
            err.ProgrammName = "clsStanBu, in ZerlegungBMDLOHN"
            err.VbStandardFehler(ex)
            ' True is returned only here, so callers can tell an exception apart from a failed
            ' check.
            Return True

        End Try

    End Function


End Class
