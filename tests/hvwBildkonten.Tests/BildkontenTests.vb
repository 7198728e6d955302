Imports System.Globalization
Imports System.Threading
Imports hvwBildkonten
Imports hvwDBCon
Imports Xunit

' The account sheets as the main window and the master forms open them: New, the selection (AuswObjNr …), then FormÖffnen
' puts them into a tab of the main window (init(Info), Show).
Public Class BildkontenTests
    Implements IDisposable
    ''' <summary>
    ''' Datenordner.Anlegen runs once per test, because xUnit builds a new instance of the class for
    ''' every fact; both database paths in Info point into this folder.
    ''' </summary>
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    ''' <summary>
    ''' The booking year 2024 is what makes the ledger sheet read ObjKanzleiBuchungen2024 and label
    ''' itself "Buchungsjahr: 2024" in the Sachkonto test.
    ''' </summary>
    Private ReadOnly Info As New hvwZwInfo.hvwZwInfo With {.HvDbPfadAllg = ordner & "\hv00.mdb", .HvDbPfadMand = ordner & "\hv01.mdb", .UserNr = 1, .Buchungsjahr = 2024}
    ''' <summary>
    ''' mand writes into the client database (HvDbPfadMand), where every test inserts its rows
    ''' before a sheet is opened.
    ''' </summary>
    Private ReadOnly mand As New hvwDBConNET With {.pfad = Info.HvDbPfadMand}
    ''' <summary>
    ''' host holds the TabControls that Zeigen adds, and disposing it in Dispose disposes them along
    ''' with it.
    ''' </summary>
    Private ReadOnly host As New Form

    Public Sub New()
        ' The asserts expect de-AT formatting: a comma as decimal separator and dd.MM.yyyy dates,
        ' e.g. "120,50" and "01.03.2020".
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        host.Dispose()
    End Sub

    ''' <summary>
    ''' The statements run in the given order, so a table created by one statement can be filled by
    ''' the next, as in the Sachkonto test.
    ''' </summary>
    Private Sub Sql(ParamArray befehle() As String)
        For Each befehl In befehle
            mand.abfrageAusführen(befehl)
        Next
    End Sub

    ''' <summary>
    ''' A zero argument leaves its selection property untouched, so a selection already given to a
    ''' form's constructor (SubBestandnehmer test) stays in force. The selection is set before
    ''' FormÖffnen, and the grid returned is the one the sheet keeps, so a later change of selection
    ''' shows up in the same object.
    ''' </summary>
    Private Function Zeigen(frm As frmBildKonten, Optional objNr As Integer = 0, Optional ktoNr As Decimal = 0, Optional bnNr As Integer = 0) As DataGridView
        If objNr > 0 Then frm.AuswObjNr = objNr
        If ktoNr > 0 Then frm.AuswKtoNr = ktoNr
        If bnNr > 0 Then frm.AuswBnNr = bnNr
        ' Each call adds a fresh TabControl to the shared host, so several sheets can be open in
        ' one test; the DebitorUndKreditor test opens two.
        Dim tabForms As New TabControl
        host.Controls.Add(tabForms)
        host.Show()
        frm.funktionen.FormÖffnen(Info, tabForms, frm, frm.Text)
        ' Controls.Find with True also searches nested containers; indexing with (0) throws if no
        ' control has that name.
        Return CType(frm.Controls.Find("grdBuchungen", True)(0), DataGridView)
    End Function

    ''' <summary>
    ''' Gives the text of the first control with that name anywhere in the form; the tests use it to
    ''' read labels.
    ''' </summary>
    Private Shared Function Text(frm As Form, name As String) As String
        Return frm.Controls.Find(name, True)(0).Text
    End Function

    ''' <summary>
    ''' Returns one string per grid row in display order, so the asserts also check how the bookings
    ''' are sorted.
    ''' </summary>
    Private Shared Function Spalte(grd As DataGridView, name As String) As String()
        Return grd.Rows.Cast(Of DataGridViewRow).Select(Function(r) CStr(r.Cells(name).Value)).ToArray()
    End Function

    ' Bookings in date order with a running balance; a tenant's debit balance is arrears, shown in red.
    <Fact>
    Public Sub Bestandnehmer_LaufenderSaldo_RueckstandRot()
        ' The payment (05.02) is inserted before the charge (01.02), and a booking of tenant 2 on
        ' the same unit is added, so the sheet has to sort by date and filter by tenant number.
        ' The move-out date 1899-12-30 is the zero date and is expected to show as empty.
        Sql("INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, BnName2, BnBezugsDatum, BnAuszugsDatum, BnMahnstufe, BnLetztesMahnDatum, BnLetzterMahnSaldo) VALUES (12, 3, 1, 'Maier', 'Anna', '2020-03-01 00:00:00', '1899-12-30 00:00:00', 1, '2024-02-10 00:00:00', 120.5)",
            "INSERT INTO BestandnehmerBuchungen (BbObjNr, BbBeNr, BbBnNr, BbDatum, BbBelegNr, BbNr, BbBetrag, BbSH, BbText1, BbText2, BbGegKontoNr) VALUES (12, 3, 1, '2024-02-05 00:00:00', 2, 1, 300, 'H', 'Zahlung', '', '2800')",
            "INSERT INTO BestandnehmerBuchungen (BbObjNr, BbBeNr, BbBnNr, BbDatum, BbBelegNr, BbNr, BbBetrag, BbSH, BbText1, BbText2, BbGegKontoNr) VALUES (12, 3, 1, '2024-02-01 00:00:00', 1, 1, 500, 'S', 'Vorschreibung', '02/24', '4000')",
            "INSERT INTO BestandnehmerBuchungen (BbObjNr, BbBeNr, BbBnNr, BbDatum, BbBelegNr, BbNr, BbBetrag, BbSH, BbText1, BbText2, BbGegKontoNr) VALUES (12, 3, 2, '2024-02-01 00:00:00', 1, 2, 999, 'S', 'anderer Bn', '', '4000')")
        ' False opens the ordinary tenant sheet; the SubBestandnehmer test passes True together
        ' with a preselection and gets the sub-tenant variant.
        Using frm As New frmBnBildkonto_NEU(Info, False)
            Dim grd = Zeigen(frm, 12, 3, 1)
            ' BbText1 and BbText2 are joined with a space, and an empty second text adds nothing:
            ' "Vorschreibung 02/24" but "Zahlung".
            Assert.Equal({"Vorschreibung 02/24", "Zahlung"}, Spalte(grd, "colText"))
            ' The running balance is 500 S after the charge, then 500 − 300 = 200 S after the
            ' payment.
            Assert.Equal({"500,00 S", "200,00 S"}, Spalte(grd, "colSaldo"))
            Assert.Equal("Rückstand:", Text(frm, "lblSaldoText"))
            Assert.Equal("200,00", Text(frm, "lblSaldo"))
            ' A debit balance of 200,00 counts as arrears for a tenant, hence the caption
            ' "Rückstand:" and the red colour.
            Assert.Equal(Color.Red, frm.Controls.Find("lblSaldo", True)(0).ForeColor)
            Assert.Equal("Maier" & vbCrLf & "Anna", Text(frm, "lblAdressFeld"))
            Assert.Equal({"01.03.2020", "", "10.02.2024", "120,50", "1"},
                         {Text(frm, "lblBezugsDatum"), Text(frm, "lblAuszugsDatum"), Text(frm, "lblLtztMahnDatum"), Text(frm, "lblLtztMahnSaldo"), Text(frm, "lblMahnstufe")})
            ' an open sheet is reused: a new selection shows the other tenant at once
            frm.AuswBnNr = 2
            ' Once the selection changes, only tenant 2's 999 S booking is left, read from the
            ' grid fetched before the change.
            Assert.Equal({"999,00 S"}, Spalte(grd, "colSaldo"))
        End Using
    End Sub

    <Fact>
    Public Sub SubBestandnehmer_Guthaben()
        ' The main-tenant booking has the same object, unit and number as the sub-tenant, and it
        ' must not appear on the sub-tenant sheet.
        Sql("INSERT INTO SubBestandnehmerDaten (SubBnObjNr, SubBnBeNr, SubBnSubBnNr, SubBnName, SubBnName2, SubBnBezugsDatum, SubBnAuszugsDatum, SubBnMahnstufe, SubBnLetztesMahnDatum, SubBnLetzterMahnSaldo) VALUES (12, 3, 2, 'Huber', '', '2021-01-01 00:00:00', '1899-12-30 00:00:00', 0, '1899-12-30 00:00:00', 0)",
            "INSERT INTO SubBestandnehmerBuchungen (SubBbObjNr, SubBbBeNr, SubBbSubBnNr, SubBbDatum, SubBbBelegNr, SubBbNr, SubBbBetrag, SubBbSH, SubBbText1, SubBbText2, SubBbGegKontoNr) VALUES (12, 3, 2, '2024-03-01 00:00:00', 7, 1, 80, 'H', 'Zahlung', '', '2800')",
            "INSERT INTO BestandnehmerBuchungen (BbObjNr, BbBeNr, BbBnNr, BbDatum, BbBelegNr, BbNr, BbBetrag, BbSH, BbText1, BbText2, BbGegKontoNr) VALUES (12, 3, 2, '2024-03-01 00:00:00', 7, 1, 500, 'S', 'Hauptmieter', '', '4000')")
        ' True plus object 12, unit 3 and number 2 preselect the sub-tenant in the constructor, so
        ' Zeigen is called without selection arguments.
        Using frm As New frmBnBildkonto_NEU(Info, True, 12, 3D, 2)
            Dim grd = Zeigen(frm)
            Assert.Equal({"Zahlung"}, Spalte(grd, "colText"))
            ' An 80,00 credit on a tenant account is captioned "Guthaben:" and stays black.
            Assert.Equal("Guthaben:", Text(frm, "lblSaldoText"))
            Assert.Equal("80,00", Text(frm, "lblSaldo"))
            Assert.Equal(Color.Black, frm.Controls.Find("lblSaldo", True)(0).ForeColor)
            ' On the sub-tenant sheet the number caption changes to "SubBnNr".
            Assert.Equal("SubBnNr", Text(frm, "lblBnNr"))
        End Using
    End Sub

    <Fact>
    Public Sub Hauseigentuemer_ZeigtBeiblattKennzeichen()
        ' The owner booking carries HbBeiblKz "J", which the sheet shows in colBei, a column the
        ' owner sheet makes visible.
        Sql("INSERT INTO HauseigentümerDaten (HeObjNr, HeHeNr, HeName, HeName2) VALUES (12, 4, 'Gruber', 'Karl')",
            "INSERT INTO HeBuchungen (HbObjNr, HbHeNr, HbDatum, HbBelegNr, HbNr, HbBetrag, HbSH, HbText1, HbText2, HbGegKontoNr, HbBeiblKz) VALUES (12, 4, '2024-04-02 00:00:00', 3, 1, 250, 'S', 'Überweisung', '', '2800', 'J')")
        Using frm As New frmHeBildkonto_NEU(Info)
            Dim grd = Zeigen(frm, 12, 4)
            Assert.True(grd.Columns("colBei").Visible)
            Assert.Equal({"J"}, Spalte(grd, "colBei"))
            ' A 250 S balance on an owner account gets the caption "Sollsaldo (Überzahlung):".
            Assert.Equal("Sollsaldo (Überzahlung):", Text(frm, "lblSaldoText"))
            Assert.Equal("Gruber" & vbCrLf & "Karl", Text(frm, "lblAdressFeld"))
        End Using
    End Sub

    ' Debtors and creditors share numbers in AdDaten; each sheet reads its own bookings and colours its own way:
    ' a creditor's credit balance is red, a debtor's debit balance is red.
    <Fact>
    Public Sub DebitorUndKreditor_SelbeNummer_EigeneBuchungenUndFarben()
        ' Both addresses carry AdNr 4711 and differ only in AdArtCode. The asserts show the debtor
        ' sheet taking code 1 and the creditor sheet code 2.
        Sql("INSERT INTO AdDaten (AdNr, AdArtCode, AdrNr, AdName, AdName2, AdAnschrift, AdPlz, AdOrt) VALUES (4711, 1, 0, 'Kunde GmbH', '', 'Gasse 1', '1010', 'Wien')",
            "INSERT INTO AdDaten (AdNr, AdArtCode, AdrNr, AdName, AdName2, AdAnschrift, AdPlz, AdOrt) VALUES (4711, 2, 0, 'Lieferant KG', '', 'Weg 2', '4020', 'Linz')",
            "INSERT INTO DebitorenBuchungen (DbObjNr, DbKontoNr, DbDatum, DbBelegNr, DbNr, DbBetrag, DbSH, DbText1, DbText2, DbGegKontoNr) VALUES (12, 4711, '2024-05-01 00:00:00', 1, 1, 60, 'S', 'Rechnung', '', '4000')",
            "INSERT INTO KreditorenBuchungen (KbObjNr, KbKontoNr, KbDatum, KbBelegNr, KbNr, KbBetrag, KbSH, KbText1, KbText2, KbGegKontoNr) VALUES (12, 4711, '2024-05-01 00:00:00', 1, 1, 90, 'H', 'Eingangsrechnung', '', '5000')")
        ' True gives the debtor sheet and False the creditor sheet; both stay open at the same
        ' time in the shared host.
        Using deb As New frmDebKredBildkonto(Info, True), kred As New frmDebKredBildkonto(Info, False)
            ' Each sheet reads only its own table: 60 S from DebitorenBuchungen and 90 H from
            ' KreditorenBuchungen.
            Assert.Equal({"60,00 S"}, Spalte(Zeigen(deb, 12, 4711), "colSaldo"))
            Assert.Equal({"90,00 H"}, Spalte(Zeigen(kred, 12, 4711), "colSaldo"))
            ' The address block is name, street, then postcode and town joined by a space.
            Assert.Equal("Kunde GmbH" & vbCrLf & "Gasse 1" & vbCrLf & "1010 Wien", Text(deb, "lblAdressFeld"))
            Assert.Equal("Lieferant KG" & vbCrLf & "Weg 2" & vbCrLf & "4020 Linz", Text(kred, "lblAdressFeld"))
            ' Both balances are red although they lie on opposite sides: debit for the debtor,
            ' credit for the creditor.
            Assert.Equal(Color.Red, deb.Controls.Find("lblSaldo", True)(0).ForeColor)
            Assert.Equal(Color.Red, kred.Controls.Find("lblSaldo", True)(0).ForeColor)
        End Using
    End Sub

    ' Ledger bookings live in one table per booking year (made by the year-end run); the closing kind of the
    ' account gives the colours.
    <Fact>
    Public Sub Sachkonto_BuchungsjahrUndAbschlussArt()
        ' The test creates the year table itself. The INSERT without a column list relies on the
        ' column order given here, which puts 20 into BuUstBetrag as the eighth value.
        Sql("CREATE TABLE ObjKanzleiBuchungen2024 (BuObjNr long, BuKontoNr text(10), BuDatum Date, BuBelegNr long, BuNr long, BuBetrag currency, BuSH text(1), BuUstBetrag currency, BuText1 text(80), BuText2 text(80), BuGegKontoNr text(10))",
            "INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoAbschlArt) VALUES (2024, '2800', 'Bank', 2)",
            "INSERT INTO ObjKanzleiBuchungen2024 VALUES (12, '2800', '2024-01-10 00:00:00', 1, 1, 120, 'H', 20, 'Spesen', '', '7000')")
        Using frm As New frmSachkontenBildkonto_NEU(Info, frmBildKonten.BildkontenArt.HauptVerw)
            Dim grd = Zeigen(frm, 12)
            ' The account number is typed into SelKtoNr and the refresh handler is called
            ' directly, because Zeigen preselects only the object here.
            frm.Controls.Find("SelKtoNr", True)(0).Text = "2800"
            frm.tscmdRefresh_Click(Nothing, EventArgs.Empty)
            Assert.Equal({"20,00"}, Spalte(grd, "colUstBetrag"))
            Assert.Equal("Bank" & vbCrLf & "Bestandskonto", Text(frm, "lblAdressFeld"))
            Assert.Equal("Buchungsjahr: 2024", Text(frm, "lblBuchungsjahr"))
            ' Under this closing kind, the 120 H balance shows red.
            Assert.Equal(Color.Red, frm.Controls.Find("lblSaldo", True)(0).ForeColor)
        End Using
    End Sub

    ' In the sub-administration the object number is the address number of the sub-landlord.
    <Fact>
    Public Sub SubVerwaltung_AdressnummerAlsObjekt()
        ' The booking has BuObjNr 77, the sub-landlord's address number, and BuSubObjNr 12; the
        ' sheet is constructed for 77.
        Sql("INSERT INTO ObjKanzleiKontenstamm (KontoJJ, KontoNr, KontoBezeichnung, KontoAbschlArt) VALUES (2024, '4000', 'Mieterlöse', 1)",
            "INSERT INTO SubObjKanzleiBuchungen2024 (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr, BuBetrag, BuSH, BuUstBetrag, BuText1, BuText2, BuGegKontoNr, BuSubObjNr) VALUES (77, '4000', '2024-06-01 00:00:00', 5, 1, 400, 'H', 0, 'Sammelbuchung', '', '2000', 12)")
        Using frm As New frmSubSachkontenBildkonto(Info, 77)
            ' Only the account is preselected; the object comes from the 77 passed to the
            ' constructor.
            Dim grd = Zeigen(frm, ktoNr:=4000)
            Assert.Equal({"Sammelbuchung"}, Spalte(grd, "colText"))
            ' The 400 H booking gives the caption "Habensaldo:".
            Assert.Equal("Habensaldo:", Text(frm, "lblSaldoText"))
            ' In the sub-administration the object caption reads "AdrNr".
            Assert.Equal("AdrNr", Text(frm, "lblObjNr"))
        End Using
    End Sub

    ' Only a balance of at least one cent is coloured; which side is red depends on the kind of account.
    <Fact>
    Public Sub Saldofarbe_NachKontoart_UnterEinemCentSchwarz()
        ' Konto is used here without any form, so only the closing kind decides the colour.
        Dim kreditor As New Konto(AbschlussArt.Kreditoren), bestandnehmer As New Konto(AbschlussArt.Bestandnehmer), ohne As New Konto(AbschlussArt.keineDefinition)
        ' 0,009 is below one cent and stays black, while 0,01 is already coloured.
        Assert.Equal(Color.Black, kreditor.GetSaldoFontFarbe(0.009D))
        Assert.Equal(Color.Red, kreditor.GetSaldoFontFarbe(0.01D))
        ' For creditors only the positive side turns red, for tenants only the negative side, and
        ' with no definition nothing is coloured.
        Assert.Equal(Color.Black, kreditor.GetSaldoFontFarbe(-5D))
        Assert.Equal(Color.Red, bestandnehmer.GetSaldoFontFarbe(-5D))
        Assert.Equal(Color.Black, bestandnehmer.GetSaldoFontFarbe(5D))
        Assert.Equal(Color.Black, ohne.GetSaldoFontFarbe(-5D))
    End Sub
End Class
