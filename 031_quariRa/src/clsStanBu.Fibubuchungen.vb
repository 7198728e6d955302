' Posts journal bookings into the booking tables: general-ledger bookings go to the yearly
' ObjKanzleiBuchungen table, debtor bookings to DbData and creditor bookings to KbData, followed
' on request by generated VAT, counter, discount and creditor collective bookings. Each posting
' method runs Sach_Debitoren_Gleichteil on the input record and looks up the account. It then
' either advances JournalPlazierungNr inside the current journal or opens a new journal by
' reloading mandant data and BuData and taking a journal number. It gets a per-account booking
' number (NeueBuNr), builds and fills a new row, adds it and writes it back at once through the
' matching connection's Update. All steps share class fields such as the PrüfBu values, BuData,
' JournalPlazierungNr and the generation flags, so the order of calls matters. Errors are reported
' through err and leave Fehler set to True instead of propagating.
Imports JetOleDb
Imports combit.ListLabel24
Imports hvwAllgError
Imports hvwDBCon
Imports InputFeld
Imports RegReader
Imports hvwZwInfo
Imports global_Enums = GlobaleProperties.Enums
Imports deb = System.Diagnostics.Debug

Partial Public Class clsStanBu

    'in der folgenden Sammlung von Variablen, die alle mit Prüf... beginnen,
    '....sind BuchungsParameter zusammengestellt, die laufend neu gefüllt werden
    'der folgende Wert wird an das Aufrufprogramm übergeben

#Region "Funktionen und Prozeduren"

#Region "Funktionen und Prozeduren rund um Buchungen"

#Region "Funktionen und Prozeduren Echt-Verbuchungen"

    ''' <summary>
    ''' Fills every column, including the key columns, with placeholders so the row can be added
    ''' even where the caller assigns nothing; only SachbuchungenEchtverbuchen uses it, and
    ''' BuAusgabeNr and BuBetr1 keep these values because that caller does not overwrite them.
    ''' </summary>
    Private Sub InitBUNeu(BU As DataRow)
        '......................................................................
        'initialisiert alle wesentlichen Felder eines BU-Datensatzes,
        'an Stelle von 0 oder text wird später gefüllt mit Werten aus der Buchung
        'bei '0' und Textvorbelegung muss nicht "attribute" mitgeführt werden
        '......................................................................
        Try
            With BU
                .Item("BuObjNr") = 0
                .Item("BuKontoNr") = "0"
                .Item("BuDatum") = DateValue("30.12.1899")
                .Item("BuBelegNr") = 0
                .Item("BuNr") = 0
                .Item("BuBetrag") = 0
                .Item("BuSH") = "0"
                .Item("BuUstBetrag") = 0
                .Item("BuText1") = "0"
                .Item("BuText2") = "0"
                .Item("BuGegKontoNr") = "0"
                .Item("BuJournalNr") = 0
                .Item("BuJournalPlazierungNr") = 0
                .Item("BuSHVorzeichen") = 0
                .Item("BuArt") = ""
                .Item("BuHerkunft") = 0
                .Item("BuAusgabeNr") = 0
                .Item("BuBetr1") = 0
                .Item("BuKorrKz") = "0"
                ' Unlike InitBU, the timestamp keeps the full date and time from Now, and no
                ' caller shown overwrites it.
                .Item("Zeitstempel") = Now()
            End With
        Catch ex As Exception
            err.ProgrammName = "clsStanBu, in InitBuNeu"
            err.VbStandardFehler(ex)
            ' Callers learn of the failure only through this shared flag; the exception is not
            ' rethrown.
            Fehler = True
        End Try
    End Sub

    ''' <summary>
    ''' Leaves BuObjNr, BuKontoNr, BuDatum, BuBelegNr and BuNr untouched, so
    ''' KB_SammelBuchungAusgeben and UstbuchungGenerieren assign those themselves right after
    ''' calling it.
    ''' </summary>
    Private Sub InitBU(BU As DataRow)
        '......................................................................
        'initialisiert alle wesentlichen Felder eines BU-Datensatzes,
        'an Stelle von 0 oder text wird später gefüllt mit Werten aus der Buchung
        'bei '0' und Textvorbelgeung muss nicht "attribute" mitgeführt werden
        '......................................................................
        Try
            With BU
                .Item("BuBetrag") = 0
                .Item("BuSH") = ""
                .Item("BuUstBetrag") = 0
                .Item("BuText1") = ""
                .Item("BuText2") = ""
                .Item("BuGegKontoNr") = ""
                .Item("BuJournalNr") = 0
                .Item("BuJournalPlazierungNr") = 0
                .Item("BuSHVorzeichen") = 0
                .Item("BuArt") = ""
                .Item("BuHerkunft") = 0
                .Item("BuAusgabeNr") = 0
                .Item("BuBetr1") = 0
                .Item("BuKorrKz") = ""
                ' The timestamp is stored as day.month.year text, so the time of day is dropped
                ' here.
                .Item("zeitstempel") = Format(Now(), "dd.MM.yyyy")
            End With
        Catch ex As Exception
            err.ProgrammName = "clsStanBu, in InitBU"
            err.VbStandardFehler(ex)
            Fehler = True
        End Try
    End Sub
    ''' <summary>
    ''' The main ledger row is written first; VAT, counter and discount bookings follow only if
    ''' their flags are set, and each of them reads the shared fields this method has just filled.
    ''' </summary>
    Private Sub SachbuchungenEchtverbuchen(BuchungsInputSatz As String)
        '.....................................................................
        'verbucht Journalbuchung abhängig vom KontoTyp in Kontenstamm und Aufrufprogramm
        '.....................................................................

        Dim SelectObNr, SelectKoNr As String
        Try
            ' Shared first step of all three posting paths; BuchKontoNr is read right after it as
            ' the account to book.
            Sach_Debitoren_Gleichteil(BuchungsInputSatz)
            PrüfBuKoNr1 = BuchKontoNr
            SelectKoNr = BuchKontoNr
            ' KKSelect fills KkData and KkExistent; an unknown account shows a message and leaves
            ' without writing anything, and Fehler is not set in that case.
            KKSelect(SelectKoNr)
            If Not KkExistent Then
                MsgBox("Buchungsjahr " & CStr(PrüfBuJJJJ) & vbCrLf & vbCrLf &
                       "Objekt-Nr: " & CStr(PrüfBuObnr) & vbCrLf & "Konto-Nr: " &
                        SelectKoNr & vbCrLf & vbCrLf & "In frmStanBuAllg:" & vbCrLf &
                        "Kontonummer aus Standardbuchungssatz im Kontenstamm nicht gefunden")
                Exit Sub
            End If
            ' The account master's VAT account is right-trimmed because the column is padded; a
            ' stored "0000" is treated as no VAT account and cleared.
            UstKontoNr = RTrim(KkData.Rows(0).Item("KontoUstKtoNr"))
            If UstKontoNr = "0000" Then UstKontoNr = Nothing
            ' Only accounts of KontoTypus 1 are booked per object; any other type is booked under
            ' object number 0, e.g. PrüfBuObnr 17 on a type-2 account gives "0".
            If KkData.Rows(0).Item("KontoTypus") = 1 Then
                SelectObNr = PrüfBuObnr
            Else
                SelectObNr = CStr(0)
            End If
            ' Within one journal each further booking only raises the placement number by one; the
            ' first booking runs the check select, resets DbKbSelectDurchgeführt, stops if
            ' processing was cancelled, reloads MaData and BuData and takes a new journal number.
            If JournalNrBereitsEntnommen Then
                JournalPlazierungNr += 1
            Else
                Call BuChkSelect()
                DbKbSelectDurchgeführt = False
                If VerarbAbgebrochen Then Exit Sub
                MaData = funktionen.MandSelect(Info)
                Call BuSelect()
                Call JournalNrEntnehmen()
            End If
            ' Must run before the row is built, because NeueBuNr is read into BuNr below.
            Call SaveAndGetObjSaldenNr(SelectObNr, SelectKoNr)
            Dim BU As DataRow = BuData.NewRow
            InitBUNeu(BU)
            With BU
                .Item("BuObjNr") = SelectObNr
                ' InStr returns the position of the first blank, and any nonzero position counts
                ' as True, so only padded account numbers are trimmed.
                If InStr(SelectKoNr, " ") Then SelectKoNr = Trim(SelectKoNr)
                .Item("BuKontoNr") = SelectKoNr
                .Item("BuDatum") = PrüfBuDatum
                .Item("BuBelegNr") = PrüfBuBeleg
                .Item("BuNr") = NeueBuNr
                .Item("BuBetrag") = PrüfBuBetr
                .Item("BuSH") = PrüfBuSH
                .Item("BuUstBetrag") = PrüfBuUstBetr
                .Item("BuText1") = PrüfBuText1_lang
                ' An empty second text is stored as a single blank rather than an empty string.
                If IsDBNull(PrüfBuText2_lang) Or PrüfBuText2_lang = "" Then .Item("BuText2") = " " Else .Item("BuText2") = PrüfBuText2_lang
                If InStr(BuchGegKontoNr, " ") Then BuchGegKontoNr = Trim(BuchGegKontoNr)
                .Item("BuGegKontoNr") = BuchGegKontoNr
                .Item("BuJournalNr") = BuchJournalNr
                .Item("BuJournalPlazierungNr") = JournalPlazierungNr
                ' "H" gives sign 1 and every other value, including an empty one, gives -1.
                If .Item("BuSH") = "H" Then .Item("BuSHVorzeichen") = 1 Else .Item("BuSHVorzeichen") = -1
                ' Characters 99 and 100 of the input record hold the booking type; for JournalArt
                ' 75 BuArt is forced to 1 instead.
                PrüfBuArt = Mid(BuchungsInputSatz, 99, 2)
                If JournalArt = 75 Then .Item("BuArt") = 1 Else .Item("BuArt") = PrüfBuArt
                .Item("BuHerkunft") = JournalArt
                .Item("BuKorrKz") = " "
            End With
            BuData.Rows.Add(BU)
            ' Each row is written back immediately, so the main booking is stored before any
            ' generated booking is attempted; AnzBuSätze counts the rows written.
            Call BuCon.Update()
            AnzBuSätze += 1
            If UstbuchungenZuGenerieren Then Call UstbuchungGenerieren(BuchungsInputSatz)
            If GegenbuchungenZuGenerieren Then Call GegenbuchungGenerieren(BuchungsInputSatz, SelectKoNr)
            ' The discount that the counter booking leaves out goes to the discount account with its
            ' VAT share, as for creditors; their counter account is the booked account.
            If PrüfSktoProz > 0 And SkontobuchungenZuGenerieren Then
                SkontoText80 = "Skonto, " & PrüfBuText1_lang
                ' The discount routines read the counter account from KreditorenSammelKontoNr, so
                ' this shared field is overwritten with the booked account before they run.
                KreditorenSammelKontoNr = SelectKoNr
                Call SkontoErtragsbuchungGenerieren(BuchungsInputSatz)
                ' SkontoMwstBetr is checked only after SkontoErtragsbuchungGenerieren has run, so
                ' its value at that point decides whether a discount VAT booking follows.
                If SkontoMwstBetr <> 0 Then Call SkontoUstbuchungGenerieren(BuchungsInputSatz)
            End If

        Catch ex As Exception
            err.ProgrammName = "clsStanBu, in SachbuchungenEchtverbuchen"
            err.VbStandardFehler(ex)
            Fehler = True
        End Try
    End Sub

    ''' <summary>
    ''' Unlike the ledger path, no account master lookup guards this path: AdData.Rows(0) is read
    ''' directly, and the booking number comes from the DsData counter rather than
    ''' SaveAndGetObjSaldenNr.
    ''' </summary>
    Private Sub DebitorenEchtverbuchen(BuchungsInputSatz As String)
        '........................................................................
        'verbucht Journalbuchung für Debitoren inklusive der Debitoren-
        'Gegenbuchungen und der Ust-Buchung als Sachbuchung
        '........................................................................
        Dim SelectObNr, SelectKoNr As String
        Try
            Sach_Debitoren_Gleichteil(BuchungsInputSatz)
            ' PrüfBuTextNr is combined with BuchKontoNr into the debtor account number, and
            ' BuchKontoNr itself keeps the combined value afterwards.
            PrüfBuKoNr1 = BuchKontoNr + PrüfBuTextNr
            BuchKontoNr = BuchKontoNr + PrüfBuTextNr
            SelectKoNr = BuchKontoNr
            ' The second argument is 1 here and 2 in the creditor path; AdData.Rows(0) is read
            ' directly afterwards.
            AdSelect(SelectKoNr, 1)
            ' Cleared so that UstbuchungGenerieren does not reuse a VAT account left over from an
            ' earlier ledger booking.
            UstKontoNr = Nothing
            SelectObNr = IIf(AdData.Rows(0).Item("AdKontoTypus") = 1, PrüfBuObnr, 0)
            If JournalNrBereitsEntnommen Then
                JournalPlazierungNr += 1
            Else
                Call DbChkSelect()
                DbKbSelectDurchgeführt = False
                If VerarbAbgebrochen Then Exit Sub
                MaData = funktionen.MandSelect(Info)
                Call BuSelect()
                Call JournalNrEntnehmen()
            End If

            ' Per-account counter: the last existing counter row is raised by one, e.g. DsBuNr 41
            ' becomes 42 and NeueBuNr 42; with no row a new one starts at 1.
            Call DsSelect(SelectObNr, SelectKoNr)
            Dim DS As DataRow
            With DsData
                If DsExistent Then
                    DS = .Rows(.Rows.Count - 1)
                    DS.Item("DsBuNr") = DS.Item("DsBuNr") + 1
                    NeueBuNr = DS.Item("DsBuNr")
                Else
                    DS = .NewRow
                    With DS
                        .Item("DsObjNr") = SelectObNr
                        .Item("DsKontoNr") = SelectKoNr
                        .Item("DsBuNr") = 1
                        NeueBuNr = 1
                    End With
                    .Rows.Add(DS)
                End If
                ' The counter is saved before the debtor row, so the number stays used even if a
                ' later step fails.
                Call DsCon.Update()
            End With

            ' DbSelect runs only once per journal, because the flag is reset each time a new
            ' journal number is taken.
            If Not DbKbSelectDurchgeführt Then
                DbKbSelectDurchgeführt = True
                Call DbSelect()
            End If
            Dim dB As DataRow
            With DbData
                dB = .NewRow
                Call InitDB(dB)
                With dB
                    .Item("DbObjNr") = SelectObNr
                    .Item("DbKontoNr") = SelectKoNr
                    .Item("DbDatum") = PrüfBuDatum
                    .Item("DbBelegNr") = PrüfBuBeleg
                    .Item("DbRechNr") = PrüfBuRechNr
                    .Item("DbNr") = NeueBuNr
                    .Item("DbBetrag") = PrüfBuBetr
                    .Item("DbSH") = PrüfBuSH
                    .Item("DbText1") = PrüfBuText1_lang
                    .Item("DbText2") = PrüfBuText2_lang
                    .Item("DbGegKontoNr") = BuchGegKontoNr
                    .Item("DbJournalNr") = BuchJournalNr
                    .Item("DbJournalPlazierungNr") = JournalPlazierungNr
                    If .Item("DbSH") = "H" Then .Item("DbSHVorzeichen") = 1 Else .Item("DbSHVorzeichen") = -1
                    .Item("DbAusglCode") = Nothing
                    ' Characters 99 and 100 of the input record give the booking type, as in the
                    ' ledger path.
                    PrüfBuArt = Mid(BuchungsInputSatz, 99, 2)
                    .Item("DbArt") = PrüfBuArt
                End With
                .Rows.Add(dB)
                Call DbCon.Update()
            End With
            If UstbuchungenZuGenerieren Then Call UstbuchungGenerieren(BuchungsInputSatz)
            If GegenbuchungenZuGenerieren Then Call GegenbuchungGenerieren(BuchungsInputSatz, SelectKoNr)

        Catch ex As Exception
            err.ProgrammName = "clsStanBu, in DebitorenEchtverbuchen"
            err.VbStandardFehler(ex)
            Fehler = True
        End Try

    End Sub

    ''' <summary>
    ''' A year of 0 falls back to VerbuchungsBuchJahr, and the fallback stays in PrüfBuJJJJ for
    ''' later calls; the year is appended to the table name, so each booking year has its own table.
    ''' </summary>
    Sub BuSelect()
        Try
            If PrüfBuJJJJ = 0 Then PrüfBuJJJJ = VerbuchungsBuchJahr
            BuData = BuCon.abfrageAusführen("SELECT * FROM ObjKanzleiBuchungen" & PrüfBuJJJJ)

        Catch ex As Exception
            err.ProgrammName = "clsStanBu, in BuSelect"
            err.VbStandardFehler(ex)
            Fehler = True
        End Try
    End Sub
    ''' <summary>
    ''' After the creditor row and the optional counter and discount bookings, a collective booking
    ''' on the creditor collective account is written last, using SammelbuBetr.
    ''' </summary>
    Private Sub KreditorenEchtverbuchen(BuchungsInputSatz As String)
        '........................................................................
        'verbucht Journalbuchung für Kreditoren inklusive der Kreditoren /
        'Gegenbuchungen und der Ust-Buchung als Sachbuchung
        '........................................................................
        Try
            Dim SelectObNr, SelectKoNr As String
            ' Reset first so a collective amount from an earlier booking cannot carry over.
            SammelbuBetr = 0
            Sach_Debitoren_Gleichteil(BuchungsInputSatz)
            SelectKoNr = BuchKontoNr
            AdSelect(SelectKoNr, 2)
            UstKontoNr = Nothing
            ' Type-1 creditors are booked per object; all others go under object number 0.
            If AdData.Rows(0).Item("AdKontoTypus") = 1 Then SelectObNr = PrüfBuObnr Else SelectObNr = 0
            If JournalNrBereitsEntnommen Then
                JournalPlazierungNr += 1
            Else
                Call KbChkSelect()
                DbKbSelectDurchgeführt = False
                If VerarbAbgebrochen Then Exit Sub
                MaData = funktionen.MandSelect(Info)
                Call BuSelect()
                Call JournalNrEntnehmen()
            End If

            ' Same per-account counter logic as for debtors, here kept in KsData and saved at
            ' once.
            Call KsSelect(SelectObNr, SelectKoNr)
            Dim KS As DataRow
            If KsExistent Then
                KS = KsData.Rows(KsData.Rows.Count - 1)
                KS.Item("KsBuNr") = KS.Item("KsBuNr") + 1
                NeueBuNr = KS.Item("KsBuNr")
            Else
                KS = KsData.NewRow
                With KS
                    .Item("KsObjNr") = SelectObNr
                    .Item("KsKontoNr") = SelectKoNr
                    .Item("KsBuNr") = 1
                    NeueBuNr = 1
                End With
                KsData.Rows.Add(KS)
            End If
            Call KsCon.Update()

            If Not DbKbSelectDurchgeführt Then
                DbKbSelectDurchgeführt = True
                Call KbSelect()
            End If
            Dim Kb As DataRow
            With KbData
                Kb = .NewRow
                Call InitKB(Kb)
                With Kb
                    .Item("kbObjNr") = SelectObNr
                    .Item("kbKontoNr") = SelectKoNr
                    .Item("kbDatum") = PrüfBuDatum
                    .Item("kbBelegNr") = PrüfBuBeleg
                    .Item("KbRechNr") = PrüfBuRechNr
                    .Item("kbNr") = NeueBuNr
                    ' The creditor row and the collective booking carry the amount net of
                    ' SkontoBetr, e.g. 1000 with SkontoBetr 20 gives 980.
                    .Item("kbBetrag") = PrüfBuBetr - SkontoBetr
                    SammelbuBetr = Kb.Item("kbBetrag")
                    .Item("kbSH") = PrüfBuSH
                    .Item("kbText1") = PrüfBuText1_lang
                    .Item("KbText2") = PrüfBuText2_lang
                    .Item("kbGegKontoNr") = BuchGegKontoNr
                    .Item("KbJournalNr") = BuchJournalNr
                    .Item("KbJournalPlazierungNr") = JournalPlazierungNr
                    If .Item("kbSH") = "H" Then .Item("KbSHVorzeichen") = 1 Else .Item("KbSHVorzeichen") = -1
                    .Item("KbAusglCode") = Nothing
                    PrüfBuArt = Mid(BuchungsInputSatz, 99, 2)
                    .Item("KbArt") = PrüfBuArt
                    .Item("KbNettoZahlung") = 0
                    ' The input VAT is kept on the creditor row, and with UstKontoNr cleared no
                    ' separate VAT booking is generated in this path.
                    .Item("KbVorstBetrag") = PrüfBuUstBetr
                End With
                .Rows.Add(Kb)
                Call KbCon.Update()
            End With
            If GegenbuchungenZuGenerieren Then
                ' Set before the counter booking and not reset in this method, so it stays True
                ' for later bookings too.
                AuszNrAuszuweisen = True
                Call GegenbuchungGenerieren(BuchungsInputSatz, SelectKoNr)
            End If
            ' The collective account comes from the object's ObjBuKonto5 for type-1 creditors,
            ' otherwise from the mandant's MandKreditSammelKoNr in MaData, which is loaded when a
            ' journal is opened.
            If AdData.Rows(0).Item("AdKontoTypus") = 1 Then
                SelectObNr = PrüfBuObnr
                OOSelectKonto()
                KreditorenSammelKontoNr = OoData.Rows(0).Item("ObjBuKonto5")
            Else
                SelectObNr = 0
                KreditorenSammelKontoNr = MaData.Rows(0).Item("MandKreditSammelKoNr")
            End If
            If PrüfSktoProz > 0 Then
                If SkontobuchungenZuGenerieren Then
                    Call SkontoKreditorenbuchungGenerieren(BuchungsInputSatz)
                    Call SkontoErtragsbuchungGenerieren(BuchungsInputSatz)
                    If SkontoMwstBetr <> 0 Then Call SkontoUstbuchungGenerieren(BuchungsInputSatz)
                End If
            End If
            Call KB_SammelBuchungAusgeben(SelectObNr)

        Catch ex As Exception
            err.ProgrammName = "clsStanBu, in KreditorenEchtverbuchen"
            err.VbStandardFehler(ex)
            Fehler = True
        End Try

    End Sub

    ''' <summary>
    ''' Depends on SammelbuBetr, KreditorenSammelKontoNr and the PrüfBu fields left by
    ''' KreditorenEchtverbuchen, and sets SammelbuBetr back to 0 once the row is written.
    ''' </summary>
    Private Sub KB_SammelBuchungAusgeben(SelectObNr As String)
        '....................................................................
        'erstellt die Kreditoren-Sammelbuchung
        '....................................................................
        Try
            Dim BU As DataRow
            Dim SelectKoNr As String
            SelectKoNr = KreditorenSammelKontoNr
            ' Runs before the row is built so that NeueBuNr belongs to the collective account, not
            ' to the creditor account.
            Call SaveAndGetObjSaldenNr(SelectObNr, SelectKoNr)
            With BuData
                BU = .NewRow
                With BU
                    Call InitBU(BU)
                    .Item("BuObjNr") = SelectObNr
                    .Item("BuKontoNr") = KreditorenSammelKontoNr
                    .Item("BuDatum") = PrüfBuDatum
                    .Item("BuBelegNr") = PrüfBuBeleg
                    .Item("BuNr") = NeueBuNr
                    .Item("BuBetrag") = SammelbuBetr
                    .Item("BuSH") = PrüfBuSH
                    .Item("BuUstBetrag") = 0
                    .Item("BuText1") = PrüfBuText1_lang
                    .Item("BuText2") = PrüfBuText2_lang
                    .Item("BuGegKontoNr") = BuchGegKontoNr
                    .Item("BuJournalNr") = BuchJournalNr
                    .Item("BuJournalPlazierungNr") = JournalPlazierungNr
                    If .Item("BuSH") = "H" Then .Item("BuSHVorzeichen") = 1 Else .Item("BuSHVorzeichen") = -1
                    ' The collective row always gets BuArt 52 and a VAT amount of 0.
                    .Item("BuArt") = 52
                    .Item("BuHerkunft") = JournalArt
                End With
                .Rows.Add(BU)
                Call BuCon.Update()
                SammelbuBetr = 0
            End With

        Catch ex As Exception
            err.ProgrammName = "clsStanBu, in KB_SammelBuchungAusgeben"
            err.VbStandardFehler(ex)
            Fehler = True
        End Try

    End Sub

    ''' <summary>
    ''' Books PrüfBuUstBetr on the VAT account held in UstKontoNr under the next placement number of
    ''' the current journal.
    ''' </summary>
    Private Sub UstbuchungGenerieren(BuchungsInputSatz As String)
        '....................................................................
        'erstellt die Postenbuchung und Ust-Buchungen in BuchungsTabellen für Ust
        '....................................................................
        Dim SelectKoNr, SelectObNr As String
        Dim BU As DataRow
        Dim rückgabeTxt As String

        Try
            ' No VAT amount means no VAT booking and no change to JournalPlazierungNr.
            If PrüfBuUstBetr = 0 Then Exit Sub
            SelectKoNr = UstKontoNr
            rückgabeTxt = "vor KKSelect"
            ' An unknown VAT account shows a message and the booking is still written, on account
            ' "999998" instead.
            KKSelect(SelectKoNr)
            If Not KkExistent Then
                MsgBox("ObjNr: " & CStr(PrüfBuObnr) & vbCrLf & "UstKontoNr: " & UstKontoNr & vbCrLf & "Ustbetrag: " & Format(PrüfBuUstBetr, "#,##0.00") &
                        vbCrLf & "Buchungstext: " & RTrim(Mid(BuchungsInputSatz, 101, 80)) & vbCrLf & vbCrLf &
                        "Kontonummer im Kontenstamm " & CStr(PrüfBuJJJJ) & " nicht existent." & vbCrLf & vbCrLf &
                        "Dies dürfte an dieser Stelle nicht sein !!!!" & vbCrLf & "Konto 999998 eingesetzt - Ursache ist zu klären")
                SelectKoNr = "999998"
                KKSelect(SelectKoNr)
            End If
            SelectObNr = IIf(KkData.Rows(0).Item("KontoTypus") = 1, PrüfBuObnr, 0)
            With KkData.Rows(0)
                ' When the account's KontoVoranmPos equals VstKZUVA, VorsteuerTeilen runs first
                ' with the same object and account.
                If .Item("KontoVoranmPos") = VstKZUVA Then
                    Call VorsteuerTeilen(BuchungsInputSatz, SelectObNr, SelectKoNr)
                End If
            End With

            ' The VAT booking takes the next placement number after the booking it belongs to.
            JournalPlazierungNr += 1

            'In der folgenden Prozedur wird die Buchungs-Nr. ermittelt
            rückgabeTxt = "vor SsSelect"
            Call SaveAndGetObjSaldenNr(SelectObNr, SelectKoNr)
            BU = BuData.NewRow
            Call InitBU(BU)

            With BU
                .Item("BuObjNr") = SelectObNr
                .Item("BuKontoNr") = SelectKoNr
                .Item("BuDatum") = PrüfBuDatum
                .Item("BuBelegNr") = PrüfBuBeleg
                .Item("BuNr") = NeueBuNr
                .Item("BuBetrag") = PrüfBuUstBetr
                .Item("BuSH") = PrüfBuSH
                .Item("BuUstBetrag") = 0
                ' A short text of "@" means the texts come from the input record, characters
                ' 101–180 and 181–260, right-trimmed; otherwise only BuText1 is set and BuText2
                ' stays empty from InitBU.
                If RTrim(PrüfBuText_kurz) = "@" Then
                    .Item("BuText1") = RTrim(Mid(BuchungsInputSatz, 101, 80))
                    .Item("BuText2") = RTrim(Mid(BuchungsInputSatz, 181, 80))
                Else
                    .Item("BuText1") = PrüfBuText_kurz
                End If
                .Item("BuGegKontoNr") = BuchGegKontoNr
                .Item("BuJournalNr") = BuchJournalNr
                .Item("BuJournalPlazierungNr") = JournalPlazierungNr
                If .Item("BuSH") = "H" Then .Item("BuSHVorzeichen") = 1 Else .Item("BuSHVorzeichen") = -1
                ' VAT rows always get BuArt 61, with the VAT amount as BuBetrag and BuUstBetrag 0.
                .Item("BuArt") = 61
                .Item("BuHerkunft") = JournalArt
                rückgabeTxt = "vor Bu .Update"
            End With
            BuData.Rows.Add(BU)
            Call BuCon.Update()
            rückgabeTxt = "vor Bu .Bookmark = .Lastmodified"

            AnzBuSätze += 1

        Catch ex As Exception
            err.ProgrammName = "clsStanBu, in UstbuchungenGenerieren"
            err.VbStandardFehler(ex)
            Fehler = True
        End Try

    End Sub

#End Region

#End Region

#End Region

End Class
