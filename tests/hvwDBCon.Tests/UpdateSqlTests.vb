Imports System.Globalization
Imports System.Threading
Imports hvwDBCon
Imports Xunit

' The Jet SQL rules of the JetOleDb stand-in that lanvoVan's database updates rest on, each with the update's statement.
Public Class UpdateSqlTests
    ''' <summary>
    ''' The field initializer runs once per instance, and xUnit builds a new instance for each test,
    ''' so every test gets its own data folder and the tables one test creates never reach another.
    ''' </summary>
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    Private ReadOnly con As New hvwDBConNET With {.pfad = ordner & "\hvwdok.mdb"}
    Private ReadOnly mand As New hvwDBConNET With {.pfad = ordner & "\hv01.mdb"}

    ''' <summary>
    ''' Under de-AT, text dates such as '31.12.2099' are read as day.month.year.
    ''' </summary>
    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
    End Sub

    <Fact>
    Public Sub DatumAlsText_WirdAlsDatumGespeichert()
        ' The DEFAULT of UserGueltigBis is written as text, and the test checks that both this
        ' default and the explicit text value in the next INSERT come back as Date values.
        con.abfrageAusführen("CREATE TABLE UserDaten( UserNr INTEGER, UserName text(80), UserPass text(255), UserMandanten text(255), UserGueltigBis DATE DEFAULT '31.12.2099', UserAnrede text(5), UserStrasse text(100), UserLand text(40), UserPLZ INTEGER, UserOrt text(40), UserTelefonNr text(25), UserMobilNr text(25), UserFaxNr text(25), UserEmail text(100), UserKZ text(4), UserAbteilung text(40), UserPersNr INTEGER, UserSprache text(40), PRIMARY KEY(UserNr))")
        con.abfrageAusführen("INSERT INTO UserDaten VALUES(1001, 'H', '0216', ',1,2,3,4,5,6,7,8,9,10,11,12,', '31.12.2099', '0', NULL, 'Österreich', NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, NULL, 'Deutsch')")
        ' Only two columns are named, so UserGueltigBis is filled from its DEFAULT.
        con.abfrageAusführen("INSERT INTO UserDaten (UserNr, UserName) VALUES(1002, 'M')")
        Dim daten = con.abfrageAusführen("SELECT UserGueltigBis FROM UserDaten ORDER BY UserNr")
        ' ORDER BY UserNr fixes the row order, so the expected array lines up with rows 1001 and
        ' then 1002.
        Assert.Equal({#12/31/2099#, #12/31/2099#}, daten.Rows.Cast(Of DataRow).Select(Function(r) r(0)))
    End Sub

    <Fact>
    Public Sub SelectSternInto_BehaeltDieTypen_UndDerNachgesetzteSchluesselMachtDieTabelleAenderbar()
        ' WHERE 1=2 matches no row, so the new table gets the source's columns and types but none
        ' of its rows.
        mand.abfrageAusführen("SELECT * INTO BestandnehmerBuchungen_NEU FROM BestandnehmerBuchungen WHERE 1=2")
        ' The second update below changes an existing row, and the row is found again by these key
        ' columns when it is written back.
        mand.abfrageAusführen("ALTER TABLE BestandnehmerBuchungen_NEU ADD PRIMARY KEY(BbObjNr, BbBeNr, BbBnNr, BbDatum, BbBelegNr, BbNr)")
        Dim neu = mand.abfrageAusführen("SELECT * FROM BestandnehmerBuchungen_NEU")
        Assert.Equal(GetType(Date), neu.Columns("BbDatum").DataType)
        Assert.Equal(GetType(Decimal), neu.Columns("BbBetrag").DataType)
        ' update() takes no table, so it writes the DataTable last returned by abfrageAusführen on
        ' the same hvwDBConNET object.
        Dim zeile = neu.NewRow()
        For Each feld In {"BbObjNr", "BbBeNr", "BbBnNr", "BbNr"}
            zeile(feld) = 1
        Next
        zeile("BbDatum") = #1/31/2024#
        zeile("BbBelegNr") = 7
        zeile("BbBetrag") = 12.5D
        neu.Rows.Add(zeile)
        Assert.True(mand.update())
        ' The table is read again so that the added row is no longer new, and the change below is
        ' written as an update rather than a second insert.
        neu = mand.abfrageAusführen("SELECT * FROM BestandnehmerBuchungen_NEU")
        neu.Rows(0)("BbBetrag") = 20D
        Assert.True(mand.update())
        Assert.Equal(20D, mand.abfrageAusführen("SELECT BbBetrag FROM BestandnehmerBuchungen_NEU WHERE BbBelegNr = 7").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub IndexNamen_GeltenJeTabelle()
        ' Both tables get an index of the same name, which Jet allows because index names are
        ' scoped to their table.
        For Each jahr In {"2023", "2024"}
            con.abfrageAusführen("CREATE TABLE SubObjKanzleiBuchungen" & jahr & "(BuObjNr long, BuKontoNr  text(10), BuDatum Date, BuBelegNr long, BuNr long, BuJournalNr long, CONSTRAINT PrimaerSchluessel  PRIMARY KEY (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr));")
            con.abfrageAusführen("CREATE INDEX  SekundaerSchluessel on SubObjKanzleiBuchungen" & jahr & "([BuJournalNr], [BuObjNr]);")
        Next
        ' The Jet wildcard * matches any prefix, so both stored index names are counted. count(*)
        ' comes back as a 64-bit value, hence 2L.
        Assert.Equal(2L, con.abfrageAusführen("SELECT count(*) FROM sqlite_master WHERE type = 'index' AND name LIKE '*SekundaerSchluessel'").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub DropTable_EinerFehlendenTabelle_IstNichtVorhanden()
        ' verbinden opens OLEconnection before the command is run on it directly. This bypasses
        ' abfrageAusführen, which returns Nothing for a missing table instead of throwing.
        mand.verbinden()
        Dim ex = Assert.Throws(Of JetOleDb.OleDbException)(Sub() Call New JetOleDb.OleDbCommand("DROP TABLE TerminDokumente", mand.OLEconnection).ExecuteNonQuery())
        Assert.Contains("nicht vorhanden", ex.Message)
    End Sub
End Class
