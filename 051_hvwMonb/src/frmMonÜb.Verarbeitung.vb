Imports JetOleDb
Imports prileVex

' Start, Objekt- und Postenbuchungen des Monatswechsels: Prüflauf (ohne Buchungen), dann Echtlauf je Objekt mit Bestandnehmer-Sollbuchungen,
' Erlös-/Umsatzsteuerbuchungen je Posten, Sammelbuchung auf das Bestandnehmer-Sammelkonto und den Honoraren; der Monatsstatus der
' Objekte rückt einen Monat weiter.
Partial Public Class frmMonÜb
    Inherits quariRa.hvwStandardForm

    ''' <summary>
    ''' Opens the client and general databases and loads the client master data, whose first row
    ''' later fills the print header. It then sets the protocol checkbox from setting 143 via
    ''' AESelect and fills the month labels. The transfer label holds the status date plus one month
    ''' as dd.MM.yyyy. It is parsed back with CDate when the run finishes and is stored as each
    ''' object's new status date, so its format must stay parseable as a date.
    ''' </summary>
    Private Sub frmMonÜb_Load(sender As Object, e As EventArgs) Handles Me.Load
        Try
            dbMandant = New hvwDbAccessor.DbAccessor(Info.HvDbPfadMand, False, err)
            dbAllg = New hvwDbAccessor.DbAccessor(Info.HvDbPfadAllg, False, err)
            MaData = dbMandant.GetDatenAsDataTable("SELECT * FROM AllgMandDaten")
            AESelect()
            lblAktuellMonStat.Text = Format(Info.Monatsstatus, "MM.yyyy")
            lblÜberleitMonstat.Text = Format(Info.Monatsstatus.AddMonths(1), "dd.MM.yyyy")
            inpAuswahlMonStat.Text = Format(Info.Monatsstatus, "MM.yyyy")
            inpVerbuchDatum.Text = Format(Info.Monatsstatus, "dd.MM.yyyy")
            ' The document number starts at 0. Every posting reads it with Val, so non-numeric
            ' input counts as 0 there.
            inpBelegNr.Text = 0
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in Form_Load"
            err.VbStandardFehler(ex)
        End Try
    End Sub

    ''' <summary>
    ''' The real run happens only after the check run succeeds and no account error has set
    ''' GesamtFehlerEingetreten. It also needs the user's confirmation. The error report prints
    ''' whether or not the real run took place.
    ''' </summary>
    Private Sub cmdStarten_Click(sender As Object, e As EventArgs) Handles cmdStarten.Click
        Try
            If MonÜbVerarbeitungWarErfolg() AndAlso Not GesamtFehlerEingetreten Then
                If chkMonÜbProtokollJN.Checked Then
                    ' The protocol table is bound before the print dialog opens, so the dialog
                    ' prints the check-run protocol.
                    Info.ListLabel.SetDataBinding(ÜbergabeTabelleProtokoll, "Tabelle")
                    Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\MonÜb Protokoll.lst"
                    hvwPrinter = New quariRa.hvwPrintDialog
                    hvwPrinter.init(Info, Nothing, "1", "1", "1", "1", "1", "1")
                    hvwPrinter.ShowDialog()
                End If
                If MsgBox("Die Prüfung des Monatswechsels " & Format(AuswMonStatus, "MM.yyyy") & " ist fehlerfrei verlaufen." & vbCrLf & "Soll der Monatswechsel jetzt durchgeführt werden?",
                          MsgBoxStyle.YesNo Or MsgBoxStyle.Question, "Monatswechsel durchführen") = MsgBoxResult.Yes Then
                    EchtverarbPhase()
                    If MonatswechselOkMeldung Then
                        ' The global month status moves forward only when the real run reports
                        ' success. After a cancelled run the old month stays current.
                        Info.Monatsstatus = CDate(lblÜberleitMonstat.Text)
                        lblProgress.Text = "Monatswechsel durchgeführt, erste Journal-Nr.: " & ErsteBuchJournalNr
                    End If
                End If
            End If
            PrintErrorReport()
        Catch ex As Exception
            err.ProgrammName = "frmMonÜb, in cmdStarten_Click"
            err.VbStandardFehler(ex)
        Finally
            ' The Finally block resets automatic mailing and re-enables the buttons, even when an
            ' exception ended the run.
            err.autoMail = False
            EnableButtons(True)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the six per-object totals before the object's postings accumulate into them.
    ''' </summary>
    Private Sub ObjTabelleInitialisieren(objRow As DataRow)
        ObjNttoSumme = 0
        ObjMwstSumme = 0
        ObjBttoSumme = 0
        ObjNttoSumme_Leerst = 0
        ObjMwstSumme_Leerst = 0
        ObjBttoSumme_Leerst = 0
        ' Appending "" turns a DBNull account into an empty string. This account is the counter
        ' account for the tenant debit postings and the revenue postings of the object.
        BnSammelKonto = objRow("ObjBuKonto1") & ""
    End Sub

    Private Sub VorschreibungenSelect(objNr As Integer, beNr As Integer, bnNr As Integer, retWert As Integer, monat As Date, subBn As Boolean)
        ' The prefix picks the table and its column names: "SubVo" reads SubVorschreibungen and
        ' "Vo" reads Vorschreibungen.
        Dim vo As String = If(subBn, "SubVo", "Vo")
        ' An entry counts when its validity overlaps the month. Its start must be on or before the
        ' date from dhLastDayinMonth, and its end on or after the month date. In the plain case
        ' only rows with VoPoBnNr = 0 are read. Rows come ordered by the posting's position in the
        ' object.
        OpData = frmBuJournalDruck.Abfrage(Info.HvDbPfadMand, "SELECT " & vo & "PoBetrag, " & vo & "PoFremdWBetrag, " & vo & "PoFremdWKz, " &
            "ObjPoNr, ObjPoPlazierungNr, PoKurzBezeich, PoMwstProz, PoVarKz, PoVorschreibKennz FROM (" & vo & "rschreibungen INNER JOIN ObjEntgPoDaten ON " & vo & "PoObjNr = ObjPoObjNr AND " &
            vo & "PoNr = ObjPoNr) INNER JOIN AllgPostenDaten ON ObjPoNr = PoNr WHERE " & vo & "PoObjNr = ? AND " & vo & "PoBeNr = ?" & If(subBn, "", " AND VoPoBnNr = 0") &
            " AND " & vo & "PoAbDatum <= ? AND " & vo & "PoBisDatum >= ? ORDER BY ObjPoPlazierungNr", {objNr, beNr, funktionen.dhLastDayinMonth(monat), monat})
        ' The columns are made writable so later steps can change values in the loaded rows.
        For Each c As DataColumn In OpData.Columns
            c.ReadOnly = False
        Next
    End Sub

    ' Ob zu der Bestandseinheit ab dem Bezug des neuen Bestandnehmers Vorschreibungen bestehen.
    Private Function VOcheck(objNr As Integer, beNr As Integer, bezugsDatum As Date) As Boolean
        ' Only entries starting on or after the move-in date count. An entry that began earlier
        ' and is still running does not make this True.
        Return frmBuJournalDruck.Abfrage(Info.HvDbPfadMand, "SELECT VoPoNr FROM Vorschreibungen WHERE VoPoObjNr = ? AND VoPoBeNr = ? AND VoPoAbDatum >= ?", objNr, beNr, bezugsDatum).Rows.Count > 0
    End Function

    Private Function AlleSummenSind0(summen As DataRow) As Boolean
        ' Each of the six columns must hold a value, because CDec of a DBNull throws.
        Return {"ObjNttoSumme", "ObjMwstSumme", "ObjBttoSumme", "ObjNttoSumme_Leerst", "ObjMwstSumme_Leerst", "ObjBttoSumme_Leerst"}.All(Function(s) CDec(summen(s)) = 0)
    End Function

    Private Sub BruttoVorschrBilden(mitNachdruck As Boolean)
        ' Adds the gross totals of every row of the current object across all positions, VAT rates
        ' and landlords. For example, rows of 119.00 and 50.00 give 169.00. An object with no rows
        ' gives 0.
        BruttoVorschr = ObjSummenData.Select("ObjektNummer = " & CInt(Pr_ObjNr)).Sum(Function(r) CDec(r("ObjBttoSumme")))
    End Sub

    ''' <summary>
    ''' Die Erlöse eines Postens: Netto auf das Übernahme-Empfängerkonto des Postens (je Mwst-Satz), die Umsatzsteuer auf dessen USt-Konto,
    ''' der Leerstehungsanteil im Soll auf das Leerstehungskonto. Der Prüflauf prüft nur die Konten.
    ''' </summary>
    Private Sub PostenbuchungAusgeben(echtVerarbeitung As Boolean, subBn As Boolean, postenPosition As Integer)
        Dim posten As DataTable = frmBuJournalDruck.Abfrage(Info.HvDbPfadMand, "SELECT AllgPostenDaten.* FROM ObjEntgPoDaten INNER JOIN AllgPostenDaten ON ObjPoNr = PoNr WHERE ObjPoObjNr = ? AND ObjPoPlazierungNr = ?", CInt(Pr_ObjNr), postenPosition)
        ' The object totals grow before any account check. A posting with a missing account still
        ' counts toward the object's sums.
        ObjNttoSumme += SummeNtto
        ObjMwstSumme += SummeMwst
        ObjBttoSumme += SummeBtto
        ObjNttoSumme_Leerst += SummeNtto_Leerst
        ObjMwstSumme_Leerst += SummeMwst_Leerst
        ObjBttoSumme_Leerst += SummeBtto_Leerst
        ' The column name is built from the two-digit VAT rate. At 20 % the code looks for
        ' "PoÜbEmpfKonto20". A rate without such a column is reported as a missing account.
        If posten.Rows.Count = 0 OrElse Not posten.Columns.Contains("PoÜbEmpfKonto" & StringFeld_MwstProz) Then
            KontoFehlerObjKontoFehlt("Posten " & postenPosition, "Postenbuchung " & StringFeld_MwstProz & " %")
            Exit Sub
        End If
        PostenBuchungstext = "*" & posten.Rows(0)("PoKurzBezeich") & " " & Format(AuswMonStatus, "MM.yy")
        PostenKonto = RTrim(posten.Rows(0)("PoÜbEmpfKonto" & StringFeld_MwstProz) & "")
        PostenKonto_Leerst = RTrim(posten.Rows(0)("PoÜbLeerstKonto" & StringFeld_MwstProz) & "")
        Dim erlös As DataRow = ErlösKonto(PostenKonto)
        ' The vacancy account is looked up only when there is a vacancy amount, so an empty
        ' vacancy account is no error otherwise.
        Dim leerst As DataRow = If(SummeBtto_Leerst = 0, Nothing, ErlösKonto(PostenKonto_Leerst))
        ' ErlösKonto has already reported any missing account. The check run always stops here, so
        ' only the real run writes postings.
        If erlös Is Nothing OrElse (SummeBtto_Leerst <> 0 And leerst Is Nothing) OrElse Not echtVerarbeitung Then Exit Sub
        ' The counter account for sub-tenants is their landlord's collective account, and for
        ' everyone else it is the object's collective account.
        Dim gegen As String = If(subBn, BnSammelkontoSub, BnSammelKonto)
        BuBuchen(subBn, erlös, PostenKonto, SummeNtto, SummeMwst, "H", PostenBuchungstext, gegen)
        If leerst IsNot Nothing Then BuBuchen(subBn, leerst, PostenKonto_Leerst, SummeNtto_Leerst, SummeMwst_Leerst, "S", PostenBuchungstext, gegen)
    End Sub

    ' Das Konto des Jahres mit seinem USt-Konto; fehlt eines, meldet es der Kontenfehler.
    Private Function ErlösKonto(kontoNr As String) As DataRow
        ' An inactive or unknown account yields Nothing. The called function reports it, with the
        ' posting text naming the entry.
        If IstKontoInaktivOderNichtVorhanden(kontoNr, PostenBuchungstext) Then Return Nothing
        Dim konto As DataRow = GetObjKanzleiKonto(kontoNr, PostenBuchungstext)
        ' An account with a VAT rate of 0, or an empty rate, needs no VAT account and is returned
        ' as it is.
        If konto Is Nothing OrElse Val(konto("KontoUstProz") & "") = 0 Then Return konto
        ' For a taxable account, its VAT account must also exist for the year, or the function
        ' returns Nothing.
        Return If(GetObjKanzleiKonto(kontoNr, PostenBuchungstext, konto("KontoUstKtoNr") & "") Is Nothing, Nothing, konto)
    End Function

    ''' <summary>
    ''' Netto auf das Konto, die Umsatzsteuer auf sein USt-Konto, je mit dem Objekt, wenn das Konto ein Objektkonto ist.
    ''' </summary>
    Private Sub BuBuchen(subBn As Boolean, konto As DataRow, kontoNr As String, netto As Decimal, ust As Decimal, sh As String, text As String, gegenKonto As String)
        ' Accounts of type 0 are booked without an object number. Other accounts carry the object,
        ' or in sub-tenant mode the landlord's address number.
        Dim objNr As Integer = If(Val(konto("KontoTypus") & "") = 0, 0, If(subBn, SubBnSammelkonto_AdrNr, CInt(Pr_ObjNr)))
        BuZeileAusgeben(subBn, objNr, kontoNr, netto, sh, text, gegenKonto, 1)
        ' The VAT line uses type 61, with the revenue account as its counter account. Net 100.00
        ' and VAT 20.00 give two lines on the same side, 100.00 and 20.00.
        If ust <> 0 Then BuZeileAusgeben(subBn, objNr, RTrim(konto("KontoUstKtoNr") & ""), ust, sh, text, kontoNr, 61)
    End Sub

    Private Sub BuZeileAusgeben(subBn As Boolean, objNr As Integer, kontoNr As String, betrag As Decimal, sh As String, text As String, gegenKonto As String, buArt As Integer)
        ' A zero amount writes nothing, so it uses no journal position and no balance number.
        If betrag = 0 Then Exit Sub
        Dim jahr As Integer = CDate(inpVerbuchDatum.Text).Year
        Dim bu As DataRow = GetNewBuRow(subBn)
        bu("BuObjNr") = objNr
        bu("BuKontoNr") = kontoNr
        bu("BuDatum") = CDate(inpVerbuchDatum.Text)
        bu("BuBelegNr") = Val(inpBelegNr.Text)
        ' The posting number comes from the balance routine for object, account and the booking
        ' date's year. The sub-tenant variant keeps separate balances.
        bu("BuNr") = If(subBn, SubBnObjSaldenSetzen(objNr, kontoNr, jahr), ObjSaldenSetzen(objNr, kontoNr, jahr))
        bu("BuBetrag") = betrag
        bu("BuSH") = sh
        ' Every side other than "H" gets sign -1.
        bu("BuSHVorzeichen") = If(sh = "H", 1, -1)
        bu("BuUstBetrag") = 0
        bu("BuText1") = text
        bu("BuText2") = ""
        bu("BuGegKontoNr") = gegenKonto
        bu("BuJournalNr") = BuchJournalNr
        ' The journal position counter is shared by all posting kinds of the run, so positions
        ' rise continuously across Bu, Bb and input-tax-cut lines.
        BuchJournalPlazierungNr += 1
        bu("BuJournalPlazierungNr") = BuchJournalPlazierungNr
        bu("BuArt") = buArt
        bu("BuHerkunft") = 10
        bu("BuAusgabeNr") = 0
        ' Sub-tenant postings also keep the real object number, because BuObjNr may hold the
        ' landlord's address.
        If subBn Then bu("BuSubObjNr") = CInt(Pr_ObjNr)
        AddNewBuRowAndUpdateDb(bu, subBn)
    End Sub

    Private Function GetNewBuRow(subBn As Boolean) As DataRow
        Return If(subBn, SubBnBuData, BuData).NewRow
    End Function

    Private Sub AddNewBuRowAndUpdateDb(bu As DataRow, subBn As Boolean)
        ' The row goes into the in-memory table and is inserted into the yearly table chosen by
        ' the transfer month's year.
        bu.Table.Rows.Add(bu)
        InsertIntoTest(If(subBn, "SubObjKanzleiBuchungen", "ObjKanzleiBuchungen") & AuswMonStatus.Year, ConvertObjBuFieldsIntoString(bu, subBn))
    End Sub

    Private Function ConvertObjBuFieldsIntoString(bu As DataRow, subObj As Boolean) As String
        Return ZeilenWerte(bu)
    End Function

    ' Die Werte einer Buchungszeile in der Spaltenfolge ihrer Tabelle; leere Felder als leerer Text, Null oder Datum 0.
    Private Function ZeilenWerte(zeile As DataRow) As String
        ' Columns that are neither date nor text, including integers, pass through CDec and the
        ' amount formatter. Values follow the table's column order.
        Return String.Join(", ", zeile.Table.Columns.Cast(Of DataColumn).Select(
            Function(c) If(c.DataType Is GetType(Date), If(zeile.IsNull(c), "#00:00:00#", FormatDatumForQueryString(zeile(c))),
                        If(c.DataType Is GetType(String), FormatTextForQueryString(zeile(c)), If(zeile.IsNull(c), "0", FormatBetragForQueryString(CDec(zeile(c))))))))
    End Function

    ' Die Sollbuchung des Monats auf das Bestandnehmerkonto, gegen das Bestandnehmer-Sammelkonto.
    Private Sub BsBbEinzelAusgeben(beRow As DataRow)
        ' Books the month's debit for one tenant from the amount and text prepared in
        ' BuchungsBetrag and Buchungstext.
        Dim bb As DataRow = BbData.NewRow
        bb("BbObjNr") = beRow("BeObjNr")
        bb("BbBeNr") = beRow("BeBeNr")
        bb("BbBnNr") = beRow("BnBnNr")
        bb("BbDatum") = CDate(inpVerbuchDatum.Text)
        bb("BbBelegNr") = Val(inpBelegNr.Text)
        bb("BbNr") = BnSaldenSetzen(beRow)
        ' Foreign-currency fields are set only for a nonzero foreign amount. The amount is then
        ' reset so it cannot carry over to the next tenant.
        If PoFremdBttoBetrag <> 0 Then
            bb("BbFremdWae") = Format(PoFremdBttoBetrag, "0.00")
            bb("BbFremdWaeKZ") = swcode
        End If
        PoFremdBttoBetrag = 0
        ' The amount is rounded to two places through Format. DruckBuNetto takes the rounded value
        ' back from the row.
        bb("BbBetrag") = Format(BuchungsBetrag, "0.00")
        DruckBuNetto = CDec(bb("BbBetrag"))
        bb("BbSH") = "S"
        bb("BbSHVorzeichen") = -1
        bb("BbText1") = Buchungstext
        bb("BbText2") = ""
        ' BnSammelKonto comes from ObjTabelleInitialisieren, so that must run for the object
        ' first.
        bb("BbGegKontoNr") = BnSammelKonto
        bb("BbJournalNr") = BuchJournalNr
        BuchJournalPlazierungNr += 1
        bb("BbJournalPlazierungNr") = BuchJournalPlazierungNr
        bb("BbArt") = 3
        bb("BbHerkunft") = 10
        bb("BbAusgabeNr") = 0
        BbData.Rows.Add(bb)
        InsertIntoTest("BestandnehmerBuchungen", ConvertBbFieldsIntoString(bb))
    End Sub

    ' Bei Einzelerlösen die Posten des Bestandnehmers (OpData) einzeln.
    Private Sub PosteneinzelbuchungDetail(subBn As Boolean, leerstand As Boolean, monat As Date)
        ' Works on the rows that the last VorschreibungenSelect loaded with the same subBn value.
        For Each po As DataRow In OpData.Rows
            Dim netto As Decimal = If(IsDBNull(po(If(subBn, "Sub", "") & "VoPoBetrag")), 0, po(If(subBn, "Sub", "") & "VoPoBetrag"))
            If netto = 0 Then Continue For
            ' VAT codes of 88 and above stand for the tenant's own rate BnMwstProz. Code 99 with a
            ' tenant rate of 20 becomes 20, while 10 stays 10.
            MwstProz_num = If(po("PoMwstProz") >= 88, BnMwstProz, po("PoMwstProz"))
            StringFeld_MwstProz = MwstProz_num.ToString("00")
            ' Net 123.45 at 20 % gives VAT 24.69.
            Dim mwst As Decimal = Math.Round(netto * MwstProz_num / 100, 2)
            SummeNtto = netto : SummeMwst = mwst : SummeBtto = netto + mwst
            ' For a vacant unit the same amounts are also set as vacancy amounts, so
            ' PostenbuchungAusgeben books both the revenue and the vacancy debit.
            SummeNtto_Leerst = If(leerstand, netto, 0) : SummeMwst_Leerst = If(leerstand, mwst, 0) : SummeBtto_Leerst = If(leerstand, netto + mwst, 0)
            PostenbuchungAusgeben(True, subBn, po("ObjPoPlazierungNr"))
        Next
    End Sub

    ''' <summary>
    ''' Ende eines Objekts: die Sammelbuchung seiner Vorschreibungen; im Echtlauf rückt der Monatsstatus des Objekts weiter.
    ''' </summary>
    Private Sub ObjektAbschluss(echtVerarbeitung As Boolean, objNr As Integer, verbuchungsDatum As Date, subBn As Boolean)
        ' Only the real run of an ordinary object stores the transfer date as the object's new
        ' status date. Sub-tenant passes never change it.
        If echtVerarbeitung And Not subBn Then dbMandant.ChangeDaten("UPDATE ObjDaten SET ObjHvStatusDatum = ? WHERE ObjNummer = ?", {New OleDbParameter("?", CDate(lblÜberleitMonstat.Text)), New OleDbParameter("?", objNr)})
        ' The collective posting is skipped in single-revenue mode, for objects without units, and
        ' after the user cancelled in KontoFehler.
        If AnzahlObjBe > 0 And Not chkErloeseeinzel And Not OO_FileEnde Then SammelbuchungenAusgeben(AuswMonStatus.Year, subBn, echtVerarbeitung)
    End Sub

    ''' <summary>
    ''' Die Sub-Bestandnehmer eines Vermieters (Adresse) aus den Objekten der Liste (Obj-Be-SubBn), je Objekt mit Erlös-/Umsatzsteuerbuchungen und Sammelbuchung auf sein Sammelkonto.
    ''' </summary>
    Private Sub SubBnObjVerarbeitung(echtVerarbeitung As Boolean, adrNr As Integer, objNummern As List(Of String), monat As Date, verbuchungsDatum As Date, journale As Dictionary(Of Integer, Integer))
        ' The landlord's address number is used as the object number on sub-tenant postings to
        ' object accounts.
        SubBnSammelkonto_AdrNr = adrNr
        AnzahlObjBe = 0
        ' Each entry has the form object-unit-subtenant. "12-3-1", "12-4-1" and "15-1-2" form two
        ' groups, object 12 with two entries and object 15 with one.
        For Each obj In objNummern.GroupBy(Function(nr) CInt(nr.Split("-"c)(0)))
            Pr_ObjNr = obj.Key.ToString
            ' The totals are reset per object, because ObjTabelleInitialisieren does not run on
            ' this path.
            ObjNttoSumme = 0 : ObjMwstSumme = 0 : ObjBttoSumme = 0 : ObjNttoSumme_Leerst = 0 : ObjMwstSumme_Leerst = 0 : ObjBttoSumme_Leerst = 0
            For Each nr In obj
                Dim teile = nr.Split("-"c)
                Dim subBn As DataTable = frmBuJournalDruck.Abfrage(Info.HvDbPfadMand, "SELECT * FROM SubBestandnehmerDaten INNER JOIN BestandseinheitsDaten ON SubBnObjNr = BeObjNr AND SubBnBeNr = BeBeNr " &
                                                                   "WHERE SubBnObjNr = ? AND SubBnBeNr = ? AND SubBnSubBnNr = ?", obj.Key, CInt(teile(1)), CInt(teile(2)))
                For Each zeile As DataRow In subBn.Rows
                    Leerstehung = False
                    BeSubBnVerarbeitung(echtVerarbeitung, zeile, monat, 30)
                Next
            Next
            ' Die Erlöse der Sub-Bestandnehmer des Vermieters im Objekt, je Posten und Mwst-Satz wie im Prüflauf summiert.
            If echtVerarbeitung And Not chkErloeseeinzel Then
                ' Only the rows of this object and landlord are used, in order of posting position
                ' and then VAT rate.
                For Each summe As DataRow In ObjSummenData.Select("ObjektNummer = " & obj.Key & " AND ObjAdrNrVermieter = " & adrNr, "ObjPostenPosition, ObjPostenMwst")
                    SummeNtto = summe("ObjNttoSumme") : SummeMwst = summe("ObjMwstSumme") : SummeBtto = summe("ObjBttoSumme")
                    SummeNtto_Leerst = summe("ObjNttoSumme_Leerst") : SummeMwst_Leerst = summe("ObjMwstSumme_Leerst") : SummeBtto_Leerst = summe("ObjBttoSumme_Leerst")
                    MwstProz_num = summe("ObjPostenMwst") : StringFeld_MwstProz = MwstProz_num.ToString("00")
                    PostenbuchungAusgeben(True, True, summe("ObjPostenPosition"))
                Next
            End If
            ' The subBn flag is True, so this closing never updates the object's status date.
            ObjektAbschluss(echtVerarbeitung, adrNr, verbuchungsDatum, True)
        Next
    End Sub

    Private Sub HonorareUndHbBuchungen(echtVerarbeitung As Boolean, objRow As DataRow)
        Dim honorar As DataRow = GetHonorarZeilProObjekt(objRow)
        ' The kind text is set before each group, so texts and messages during that group name the
        ' fee type.
        BuchungsArtText = "HE-Honorar"
        VerarbeiteHeHonorare(objRow, honorar, echtVerarbeitung)
        BuchungsArtText = "BK-Honorar"
        VerabreiteBkHonorare(objRow, honorar, echtVerarbeitung)
    End Sub

    ' Das Honorar: netto und USt als Erlös auf das Kanzleikonto, brutto als Aufwand auf das Objekt-Aufwandkonto.
    Private Sub HeHonorarBuchungenAusgeben(objRow As DataRow)
        ' HE fees use object accounts 18 for the firm and 19 for the expense. BK fees use accounts
        ' 20 and 21.
        HonorarBuchen(objRow("ObjBuKonto18") & "", objRow("ObjBuKonto19") & "", HeHonorarBetr, HeHonKanzl_KontoUstProz, HeHonKanzl_KontoUstKtoNr, HeHonKanzl_KontoTypus, "*HE-Honorar ")
    End Sub

    Private Sub BkHonorarBuchungenAusgeben(objRow As DataRow)
        HonorarBuchen(objRow("ObjBuKonto20") & "", objRow("ObjBuKonto21") & "", BkHonorarBetr, BkHonKanzl_KontoUstProz, BkHonKanzl_KontoUstKtoNr, BkHonKanzl_KontoTypus, "*BK-Honorar ")
    End Sub

    Private Sub HonorarBuchen(kanzleiKonto As String, aufwandKonto As String, netto As Decimal, ustProz As String, ustKonto As String, kontoTypus As String, text As String)
        ' Net 250.00 at 20 % gives 50.00 VAT. That produces a credit of 250.00, a credit of 50.00
        ' on the VAT account, and a debit of 300.00 on the expense account, so the three lines
        ' balance. An empty rate gives 0 VAT, and BuZeileAusgeben skips that line.
        Dim ust As Decimal = Math.Round(netto * Val(ustProz) / 100, 2)
        text &= Format(AuswMonStatus, "MM.yy")
        ' Firm accounts of type 0 are booked without an object. The expense line always carries
        ' the object.
        Dim kanzleiObj As Integer = If(Val(kontoTypus) = 0, 0, CInt(Pr_ObjNr))
        BuZeileAusgeben(False, kanzleiObj, RTrim(kanzleiKonto), netto, "H", text, RTrim(aufwandKonto), 1)
        BuZeileAusgeben(False, kanzleiObj, RTrim(ustKonto), ust, "H", text, RTrim(kanzleiKonto), 61)
        BuZeileAusgeben(False, CInt(Pr_ObjNr), RTrim(aufwandKonto), netto + ust, "S", text, RTrim(kanzleiKonto), 1)
    End Sub

    Private Sub ErstelleBuchungsJournal(titel As String)
        ' Builds the print table from the current journal number and the booking date's year.
        BuJournalDruck.init(Info)
        ÜbergabeTabelle = BuJournalDruck.ErstelleBuchungsJournalTable(New BuchungsJournal(BuchJournalNr, CDate(inpVerbuchDatum.Text).Year))
        ' Clears the variables of any earlier journal. SetLuLVariables adds more afterwards, so
        ' this must run first.
        Info.ListLabel.Variables.Clear()
        Info.ListLabel.Variables.Add("Journal", titel)
    End Sub

    Private Sub SetLuLVariables()
        Info.ListLabel.Variables.Add("Listendatum", Format(Today, "dd.MM.yyyy"))
        ' Relies on the client row that the load step read.
        Info.ListLabel.Variables.Add("MandantName1", MaData.Rows(0)("MandName") & "")
        Info.ListLabel.Variables.Add("MandantName2", MaData.Rows(0)("MandName2") & "")
        Info.ListLabel.Variables.Add("MandantName3", MaData.Rows(0)("MandName3") & "")
        Info.ListLabel.Variables.Add("MandantAnschrift", MaData.Rows(0)("MandAnschrift") & "")
        Info.ListLabel.SetDataBinding(ÜbergabeTabelle, "Tabelle")
        Info.ListLabel.AutoProjectFile = Info.HvDbPfadTemplate & "\Templates\BuJournal.lst"
        ' Without the print option the binding is set but nothing is printed.
        If optDruckUndPDF.Checked Then Info.ListLabel.Print()
    End Sub

    Private Sub KontoFehlerNichtExist(kontoNr As String, buchungsArt As String)
        KontoFehler(buchungsArt & ": die Kontonummer " & kontoNr & " ist im Kontenstamm des Buchungsjahres " & CDate(inpVerbuchDatum.Text).Year & " nicht existent.")
    End Sub

    Private Sub KontoFehlerUstKto(kontoNr As String, ustKontoNr As String, buchungsArt As String)
        KontoFehler(buchungsArt & ": das USt-Konto " & ustKontoNr & " des Kontos " & kontoNr & " ist im Kontenstamm des Buchungsjahres " & CDate(inpVerbuchDatum.Text).Year & " nicht existent.")
    End Sub

    Private Sub KontoFehlerObjKontoFehlt(kontoNr As String, buchungsArt As String)
        KontoFehler(buchungsArt & ": im Objekt- bzw. Postenstamm fehlt die Kontonummer (" & kontoNr & ").")
    End Sub

    ' Ein Kontenfehler verhindert die Echtverarbeitung; "Abbrechen" beendet auch den Prüflauf.
    Private Sub KontoFehler(text As String)
        ' Sets both flags. GesamtFehlerEingetreten alone keeps the start button from offering the
        ' real run.
        KontenDatenFehlerEingetreten = True
        GesamtFehlerEingetreten = True
        If MsgBox("ObjektNr: " & Pr_ObjNr & vbCrLf & text & vbCrLf & vbCrLf & "Klicken Sie auf ""OK"" um weiterzuprüfen oder auf ""Abbrechen"", um die Verarbeitung abzubrechen.",
                  MsgBoxStyle.OkCancel Or MsgBoxStyle.Critical, "Überleitungsfehler") = MsgBoxResult.Cancel Then
            ' A cancel also sets OO_FileEnde, which suppresses the collective postings of the
            ' remaining object closings.
            VerarbAbgebrochen = True
            OO_FileEnde = True
        End If
    End Sub

End Class
