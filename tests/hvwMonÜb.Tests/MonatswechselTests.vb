Imports System.Globalization
Imports System.Threading
Imports hvwDBCon
Imports hvwMonÜb
Imports Xunit

' Monatswechsel buchen as the main window opens it, on a data folder made from the schema: object 1 in month 03.2024 with
' unit 3, tenant Huber and the rent item (10 % VAT) to revenue account 4000.
Public Class MonatswechselTests
    Implements IDisposable
    ''' <summary>
    ''' Each test instance gets its own data folder from Datenordner.Anlegen, so the seed rows and
    ''' bookings of one test never reach another; every database path below is built from it.
    ''' </summary>
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    ''' <summary>
    ''' Buchungsjahr matches the year suffix of the booking table created in the constructor, and
    ''' Monatsstatus matches the status date seeded into AllgMandDaten and ObjDaten.
    ''' </summary>
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .HvDbPfadDoc = ordner & "\hvwdok.mdb",
        .HvDbPfadTemp = ordner & "\", .HvDbPfadTemplate = Datenordner.Vorlagen(), .UserNr = 1001, .MandantNummer = 1, .Buchungsjahr = 2024, .Monatsstatus = #3/1/2024#, .AblaufDatum = #12/31/2099#, .NotifyService = New NotifyIcon}
    ''' <summary>
    ''' Connection to the client database that seeds the data, adds accounts and reads the results
    ''' back; the form under test gets only Info.
    ''' </summary>
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    ''' <summary>
    ''' Starten adds a TabControl to this window and shows it, because FormÖffnen places the form
    ''' into a tab.
    ''' </summary>
    Private ReadOnly host As New Form

    Public Sub New()
        ' Zeilen turns values into text in the current culture, so the day.month.year dates and
        ' comma decimals in the assertions match only under de-AT.
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
        ' The print engine's preview temporary files go into the test's own folder.
        Info.ListLabel.Core.LlPreviewSetTempPath(ordner)
        ' This is the only seed row that goes into the general database rather than the client
        ' database. A throwaway connection is enough because nothing is read back from it.
        Call New hvwDBConNET With {.pfad = Info.HvDbPfadAllg}.abfrageAusführen("INSERT INTO KatSaetze (KatDatum, KatASatz) VALUES (#1/1/2020#, 4.47)")
        ' The year's booking table as "Neues Buchungsjahr erstellen" (hvwJahrÜb) creates it (the sub-administration's comes with update 108).
        For Each t In {"ObjKanzleiBuchungen2024 ("}
            ' The statement is built by concatenating the loop's prefix. The five-column primary
            ' key means each booking the run writes needs its own BuNr within object, account,
            ' date and document number, or the insert fails.
            mand.abfrageAusführen("CREATE TABLE " & t & "BuObjNr long, BuKontoNr  text(10), BuDatum Date, BuBelegNr long, BuNr long, BuBetrag currency, BuSH text(1), BuUstBetrag currency," &
                " BuText1 text(80), BuText2 text(80), BuGegKontoNr text(10), BuJournalNr long, BuJournalPlazierungNr long, BuSHVorzeichen integer," &
                " BuArt text(4), BuHerkunft integer, BuAusgabeNr long, BuBetr1 currency, BuKorrKz text(1), BuKreisNr long, BuLoeschPos long, Zeitstempel Date, " &
                "CONSTRAINT PrimaerSchluessel  PRIMARY KEY (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr));")
        Next
        ' Seeds one rented unit: tenant 1 of unit 3 with address 7, item 1 placed on object 1, and
        ' a prescription of 500 at 10 % with no end in sight. ObjBuKonto1 2300 is the account the
        ' assertions expect as the collective counter account.
        For Each befehl In {"INSERT INTO AdressStamm (ADRNummer, ADRName) VALUES (7, 'Huber')",
                         "UPDATE AllgMandDaten SET MandMonStatusDatum = #3/1/2024#",
                         "INSERT INTO ObjDaten (ObjNummer, ObjBezeichnung, ObjHvStatusDatum, ObjMonÜbKz, ObjAuslSperr, ObjTypus, ObjBuKonto1) VALUES (1, 'Hauptstraße 1', #3/1/2024#, 0, 0, 0, '2300')",
                         "INSERT INTO BestandseinheitsDaten (BeObjNr, BeBeNr, BeArt, BeTypus, BeRestguth, BeAktuellBnNr) VALUES (1, 3, 0, 0, 0, 1)",
                         "INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, BnName2, BnMwstProzent, BnBezugsDatum, BnAuszugsDatum, AdrNr) VALUES (1, 3, 1, 'Huber', '', 10, #1/1/2020#, #12/30/1899#, 7)",
                         "INSERT INTO AllgPostenDaten (PoNr, PoKurzBezeich, PoMwstProz, PoVarKz, PoVorschreibKennz, PoÜbEmpfKonto10) VALUES (1, 'Miete', 99, 0, '0', '4000')",
                         "INSERT INTO ObjEntgPoDaten (ObjPoObjNr, ObjPoNr, ObjPoAbDatum, ObjPoBisDatum, ObjPoPlazierungNr) VALUES (1, 1, #1/1/2020#, #12/31/2099#, 1)",
                         "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum, VoPoBnNr) VALUES (1, 3, 1, 500, 10, #1/1/2024#, #12/31/2099#, 0)"}
            ' Each command runs on its own. A failing statement throws here, in the constructor,
            ' and fails the test before it starts.
            mand.abfrageAusführen(befehl)
        Next
        ' Revenue account 4000 names 10 % VAT to 3510, which is why the run splits 550 gross into
        ' 500 revenue and 50 VAT. Accounts 3510 and 2300 are created without tax.
        Konto("4000", "Mieterlöse", 10, "3510")
        Konto("3510", "Umsatzsteuer 10 %")
        Konto("2300", "Bestandnehmer-Sammelkonto")
    End Sub

    ''' <summary>
    ''' Disposing the host window also takes down the TabControls that Starten added to it; the
    ''' NotifyIcon is the one Info holds.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
        Info.NotifyService.Dispose()
    End Sub

    ''' <summary>
    ''' Adds one chart-of-accounts row for the year 2024. The table is read whole so that the new
    ''' row has its schema. Every column first gets a default for its type (empty text, a fixed
    ''' date, False, 0) so that none stays null, and then the named fields are set. KontoTypus is
    ''' always 1.
    ''' </summary>
    Private Sub Konto(nr As String, bezeichnung As String, Optional ustProz As Integer = 0, Optional ustKto As String = "")
        Dim t = mand.abfrageAusführen("SELECT * FROM ObjKanzleiKontenstamm")
        Dim r = t.NewRow
        For Each c As DataColumn In t.Columns
            r(c) = If(c.DataType Is GetType(String), "", If(c.DataType Is GetType(Date), #12/30/1899#, If(c.DataType Is GetType(Boolean), CObj(False), 0)))
        Next
        r("KontoJJ") = 2024 : r("KontoNr") = nr : r("KontoBezeichnung") = bezeichnung : r("KontoUstProz") = ustProz : r("KontoUstKtoNr") = ustKto : r("KontoTypus") = 1
        t.Rows.Add(r)
        ' update() takes no table, so it stays directly after the SELECT whose table the row was
        ' added to, with no other query on mand in between.
        mand.update()
    End Sub

    Private Function Zeilen(sql As String) As String()
        ' Each row becomes one string of its values joined by "|", in column order and
        ' culture-formatted. The assertions compare whole arrays, so both row order and column
        ' order matter.
        Return mand.abfrageAusführen(sql).Rows.Cast(Of DataRow).Select(Function(r) String.Join("|", r.ItemArray)).ToArray()
    End Function

    ''' <summary>
    ''' Opens the form as the main window does and clicks cmdStarten. The results are asserted right
    ''' after the click returns, so the dialog answer must be registered with Dialoge.Beantworten
    ''' before this call.
    ''' </summary>
    Private Function Starten() As frmMonÜb
        Dim frm As New frmMonÜb, tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, "Monatswechsel buchen")
        CType(frm.Controls.Find("cmdStarten", True)(0), Button).PerformClick()
        Return frm
    End Function

    ''' <summary>
    ''' Joins the object's status date and the client's status date with "|". After a successful
    ''' run, both read one month later than the seeded status.
    ''' </summary>
    Private Function Monatsstatus() As String
        Return Zeilen("SELECT ObjHvStatusDatum FROM ObjDaten")(0) & "|" & Zeilen("SELECT MandMonStatusDatum FROM AllgMandDaten")(0)
    End Function

    <Fact>
    Public Sub Monatswechsel_BuchtVorschreibungErlöseUndSammelbuchung_UndRücktDenMonatsstatusWeiter()
        ' The run asks for confirmation, and Yes lets it book.
        Dialoge.Beantworten("MessageBoxForm", "Yes")
        Starten()
        ' Tenant 1 of unit 3 is debited the gross prescription, 500 + 10 % = 550, against
        ' collective account 2300.
        Assert.Equal({"1|3|1|550|S|*Vorschreibung 03.24|2300"}, Zeilen("SELECT BbObjNr, BbBeNr, BbBnNr, BbBetrag, BbSH, BbText1, BbGegKontoNr FROM BestandnehmerBuchungen"))
        ' In BuNr order: 500 revenue credited on 4000, then 50 VAT credited on 3510 with 4000 as
        ' its counter account, then 550 debited on 2300. The debit therefore equals the two
        ' credits.
        Assert.Equal({"4000|500|H|2300|1", "3510|50|H|4000|61", "2300|550|S|DIVKTN|51"},
                     Zeilen("SELECT BuKontoNr, BuBetrag, BuSH, BuGegKontoNr, BuArt FROM ObjKanzleiBuchungen2024 ORDER BY BuNr"))
        ' The run leaves exactly one journal header row.
        Assert.Equal({"10|Monatswechsel 03.2024"}, Zeilen("SELECT BhJournalArt, BhJournalÜbSpezifikation FROM BhJahresDaten"))
        ' Both status dates have moved on by one month.
        Assert.Equal("01.04.2024 00:00:00|01.04.2024 00:00:00", Monatsstatus())
    End Sub

    ' An account missing from the year's chart stops the check run: nothing is booked and the month stays.
    <Fact>
    Public Sub Monatswechsel_FehlendesErlöskonto_BuchtNichts()
        ' Deleting revenue account 4000 after the constructor leaves item 1 pointing at an account
        ' that the year's chart no longer holds.
        mand.abfrageAusführen("DELETE FROM ObjKanzleiKontenstamm WHERE KontoNr = '4000'")
        ' The message that reports the failed check is answered with Cancel.
        Dialoge.Beantworten("MessageBoxForm", "Cancel")
        Starten()
        Assert.Empty(Zeilen("SELECT * FROM ObjKanzleiBuchungen2024"))
        Assert.Empty(Zeilen("SELECT * FROM BestandnehmerBuchungen"))
        ' Neither status date has moved.
        Assert.Equal("01.03.2024 00:00:00|01.03.2024 00:00:00", Monatsstatus())
    End Sub

    ' A vacant unit (tenant without address) books the rent's loss in debit to the item's vacancy account.
    <Fact>
    Public Sub Monatswechsel_Leerstehung_BuchtAufDasLeerstehungskonto()
        ' Setting address 0 turns tenant 1 into the vacancy case.
        mand.abfrageAusführen("UPDATE BestandnehmerDaten SET AdrNr = 0")
        ' Item 1 gets vacancy account 4900, which also carries 10 % VAT to 3510.
        mand.abfrageAusführen("UPDATE AllgPostenDaten SET PoÜbLeerstKonto10 = '4900'")
        Konto("4900", "Leerstehung", 10, "3510")
        Dialoge.Beantworten("MessageBoxForm", "Yes")
        Starten()
        ' Revenue and VAT are booked as usual, and then the same 500 and 50 are booked again in
        ' debit on 4900 and 3510, cancelling the rent. The query leaves out rows of the BuArt that
        ' the collective line carries in the first test.
        Assert.Equal({"4000|500|H", "3510|50|H", "4900|500|S", "3510|50|S"},
                     Zeilen("SELECT BuKontoNr, BuBetrag, BuSH FROM ObjKanzleiBuchungen2024 WHERE BuArt <> 51 ORDER BY BuNr"))
    End Sub

    ' A sub-tenant's prescription is booked to him, gross, and in the sub-administration of the main tenant's address (collective
    ' account from the address master) as revenue, VAT and collective booking.
    <Fact>
    Public Sub Monatswechsel_BuchtDieVorschreibungDesSubBestandnehmers()
        ' Address 7, the main tenant's, gets sub-tenant collective account 2310. Sub-tenant 1 of
        ' unit 3, with address 8, is charged 300 at 10 %.
        For Each befehl In {"UPDATE AdressStamm SET AdrSubBnSammelkonto = '2310' WHERE ADRNummer = 7",
                            "INSERT INTO SubBestandnehmerDaten (SubBnObjNr, SubBnBeNr, SubBnSubBnNr, SubBnName, SubBnName2, SubBnBezugsDatum, SubBnAuszugsDatum, SubBnMwstProzent, SubAdrNr) VALUES (1, 3, 1, 'Klein', '', #1/1/2020#, #12/30/1899#, 10, 8)",
                            "INSERT INTO SubVorschreibungen (SubVoPoObjNr, SubVoPoBeNr, SubVoPoNr, SubVoPoBetrag, SubVoPoMwstProzent, SubVoPoAbDatum, SubVoPoBisDatum) VALUES (1, 3, 1, 300, 10, #1/1/2024#, #12/31/2099#)"}
            mand.abfrageAusführen(befehl)
        Next
        Konto("2310", "Sub-Bestandnehmer-Sammelkonto")
        Dialoge.Beantworten("MessageBoxForm", "Yes")
        Starten()
        ' The sub-tenant is debited 300 + 30 = 330 against 2310.
        Assert.Equal({"1|3|1|330|S|2310"}, Zeilen("SELECT SubBbObjNr, SubBbBeNr, SubBbSubBnNr, SubBbBetrag, SubBbSH, SubBbGegKontoNr FROM SubBestandnehmerBuchungen"))
        ' The sub-administration's rows carry BuObjNr 7, the main tenant's address number, not
        ' object 1. They are 300 revenue and 30 VAT in credit and 330 on 2310 in debit, in
        ' placement order.
        Assert.Equal({"7|4000|300|H", "7|3510|30|H", "7|2310|330|S"}, Zeilen("SELECT BuObjNr, BuKontoNr, BuBetrag, BuSH FROM SubObjKanzleiBuchungen2024 ORDER BY BuJournalPlazierungNr"))
    End Sub

    ' An item without a prescription flag goes into the single booking of tenant and sub-tenant, beside the flagged item
    ' booked on its own after it.
    <Fact>
    Public Sub Monatswechsel_PostenOhneVorschreibKennz_GehtInDieEinzelbuchung()
        ' The flag '1' reaches every item that exists at that moment, which is only item 1. Item 2
        ' (Lift) is inserted without the flag and placed first, and item 1 moves to second place.
        ' The tenant pays Lift 100; the sub-tenant pays Miete 300 and Lift 50.
        For Each befehl In {"UPDATE AllgPostenDaten SET PoVorschreibKennz = '1'",
                            "INSERT INTO AllgPostenDaten (PoNr, PoKurzBezeich, PoMwstProz, PoVarKz, PoÜbEmpfKonto10) VALUES (2, 'Lift', 99, 0, '4000')",
                            "UPDATE ObjEntgPoDaten SET ObjPoPlazierungNr = 2",
                            "INSERT INTO ObjEntgPoDaten (ObjPoObjNr, ObjPoNr, ObjPoAbDatum, ObjPoBisDatum, ObjPoPlazierungNr) VALUES (1, 2, #1/1/2020#, #12/31/2099#, 1)",
                            "INSERT INTO Vorschreibungen (VoPoObjNr, VoPoBeNr, VoPoNr, VoPoBetrag, VoPoMwstProzent, VoPoAbDatum, VoPoBisDatum, VoPoBnNr) VALUES (1, 3, 2, 100, 10, #1/1/2024#, #12/31/2099#, 0)",
                            "UPDATE AdressStamm SET AdrSubBnSammelkonto = '2310' WHERE ADRNummer = 7",
                            "INSERT INTO SubBestandnehmerDaten (SubBnObjNr, SubBnBeNr, SubBnSubBnNr, SubBnName, SubBnName2, SubBnBezugsDatum, SubBnAuszugsDatum, SubBnMwstProzent, SubAdrNr) VALUES (1, 3, 1, 'Klein', '', #1/1/2020#, #12/30/1899#, 10, 8)",
                            "INSERT INTO SubVorschreibungen (SubVoPoObjNr, SubVoPoBeNr, SubVoPoNr, SubVoPoBetrag, SubVoPoMwstProzent, SubVoPoAbDatum, SubVoPoBisDatum) VALUES (1, 3, 1, 300, 10, #1/1/2024#, #12/31/2099#), (1, 3, 2, 50, 10, #1/1/2024#, #12/31/2099#)"}
            mand.abfrageAusführen(befehl)
        Next
        Konto("2310", "Sub-Bestandnehmer-Sammelkonto")
        Dialoge.Beantworten("MessageBoxForm", "Yes")
        Starten()
        ' Lift, 100 + 10 % = 110, goes into the single booking under the generic text. The flagged
        ' Miete, 550, is booked alone under its short name.
        Assert.Equal({"110|*Vorschreibung 03.24", "550|*Miete"}, Zeilen("SELECT BbBetrag, BbText1 FROM BestandnehmerBuchungen ORDER BY BbBetrag"))
        ' The sub-tenant gets the same split: Lift, 50 → 55, goes into the single booking, and
        ' Miete, 300 → 330, is booked alone.
        Assert.Equal({"55|*Vorschreibung 03.24", "330|*Miete"}, Zeilen("SELECT SubBbBetrag, SubBbText1 FROM SubBestandnehmerBuchungen ORDER BY SubBbBetrag"))
    End Sub

    ' A vacant sub-unit (sub-tenant without address) gets no bookings, and its items no revenue in the sub-administration.
    <Fact>
    Public Sub Monatswechsel_SubLeerstehung_BuchtKeineErlöse()
        ' Here sub-tenant 1 has address 0, which is the sub-vacancy case.
        For Each befehl In {"UPDATE AdressStamm SET AdrSubBnSammelkonto = '2310' WHERE ADRNummer = 7",
                            "INSERT INTO SubBestandnehmerDaten (SubBnObjNr, SubBnBeNr, SubBnSubBnNr, SubBnName, SubBnName2, SubBnBezugsDatum, SubBnAuszugsDatum, SubBnMwstProzent, SubAdrNr) VALUES (1, 3, 1, 'Klein', '', #1/1/2020#, #12/30/1899#, 10, 0)",
                            "INSERT INTO SubVorschreibungen (SubVoPoObjNr, SubVoPoBeNr, SubVoPoNr, SubVoPoBetrag, SubVoPoMwstProzent, SubVoPoAbDatum, SubVoPoBisDatum) VALUES (1, 3, 1, 300, 10, #1/1/2024#, #12/31/2099#)"}
            mand.abfrageAusführen(befehl)
        Next
        Konto("2310", "Sub-Bestandnehmer-Sammelkonto")
        Dialoge.Beantworten("MessageBoxForm", "Yes")
        Starten()
        ' No sub-tenant booking is written at all.
        Assert.Empty(Zeilen("SELECT * FROM SubBestandnehmerBuchungen"))
        ' The filter allows zero-amount rows in the sub-administration table; what is checked is
        ' that no nonzero amount was booked there.
        Assert.Empty(Zeilen("SELECT BuKontoNr FROM SubObjKanzleiBuchungen2024 WHERE BuBetrag <> 0"))
    End Sub
End Class
