Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports hvwDBCon
Imports Xunit

' hvwDBConNET on a data folder made from the schema, and the Jet SQL rules of the JetOleDb stand-in, each with a
' statement taken from the program.
Public Class hvwDBConTests
    ''' <summary>
    ''' The field initializer runs once per instance, and xUnit builds one instance per test, so
    ''' each test starts from a freshly made folder.
    ''' </summary>
    Private ReadOnly ordner As String = Datenordner.Anlegen()
    ' The SQL rules run on the document database, whose schema holds none of the tables they create.
    Private ReadOnly con As New hvwDBConNET With {.pfad = ordner & "\hvwdok.mdb"}
    ''' <summary>
    ''' The tests on mand read and change tables such as AllgMandDaten, AllgEinstellungen and
    ''' BestandnehmerDaten without creating them, so these tables come with the folder's hv01.mdb.
    ''' </summary>
    Private ReadOnly mand As New hvwDBConNET With {.pfad = ordner & "\hv01.mdb"}

    Public Sub New()
        Thread.CurrentThread.CurrentCulture = New CultureInfo("de-AT")
    End Sub

    ''' <summary>
    ''' Returns the first column of the first row, so it only suits queries that return at least one
    ''' row.
    ''' </summary>
    Private Function Wert(sql As String) As Object
        Return con.abfrageAusführen(sql).Rows(0)(0)
    End Function

    <Fact>
    Public Sub Mandant_LesenÄndernSpeichernUndWiederLesen()
        Dim daten = mand.abfrageAusführen("SELECT * FROM AllgMandDaten")
        daten.Rows(0)("MandName") = "Hausverwaltung Muster"
        Assert.True(mand.update())
        ' A second object on the same path reads the file anew, so the assertion proves the change
        ' reached the database and not just the DataTable in memory.
        Dim neu As New hvwDBConNET With {.pfad = ordner & "\hv01.mdb"}
        Assert.Equal("Hausverwaltung Muster", neu.abfrageAusführen("SELECT MandName FROM AllgMandDaten WHERE MandNummer = 1").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub FehlendeTabelle_GibtNothing_FremdeDatei_WirdAlsDefektGemeldet()
        ' A query on a table that does not exist yields Nothing rather than an exception.
        Assert.Null(con.abfrageAusführen("SELECT * FROM ObjKanzleiBuchungen2024 WHERE BuObjNr = 999999"))
        ' 2048 'x' characters are no database. The assertion below expects corruptDbFile in this
        ' forward-slash spelling, not the backslash form given in pfad.
        File.WriteAllText(ordner & "/hv02.mdb", New String("x"c, 2048))
        Dim defekt As New hvwDBConNET With {.pfad = ordner & "\hv02.mdb"}
        Assert.Null(defekt.abfrageAusführen("SELECT * FROM AllgMandDaten"))
        Assert.Equal(ordner & "/hv02.mdb", defekt.corruptDbFile)
    End Sub

    <Fact>
    Public Sub JetTypen_LongUndIntegerSind32Bit()
        ' Only the first six columns are checked. LONG and INTEGER both read back as 32-bit
        ' Integer, SINGLE as Single and Currency as Decimal.
        con.abfrageAusführen("Create table HeNachdrucke (HeNaObjNr LONG, HeNaHonKz integer, HeNaObjStatus date, HeNaHonArt integer, HeNaProz single, HeNaBetrag Currency, HeNaSumme currency, CONSTRAINT  PrimaerSchluessel primary key (HeNaObjNr, HeNaHonKz, HeNaObjStatus,HeNaHonArt))")
        Dim spalten = con.abfrageAusführen("SELECT * FROM HeNachdrucke").Columns
        Assert.Equal({GetType(Integer), GetType(Integer), GetType(Date), GetType(Integer), GetType(Single), GetType(Decimal)},
                     Enumerable.Range(0, 6).Select(Function(i) spalten(i).DataType))
    End Sub

    <Fact>
    Public Sub Datumsliterale_AuchDerNulltag()
        con.abfrageAusführen("CREATE TABLE HKFUmschluesselung (HKCID LONG, HKCFortlNr LONG, HKCGueltigAb DATE,  HKCAscii TEXT(5), HKCEbc TEXT(5), HKCBedeutung LONG, HKCVorzeichen LONG,  CONSTRAINT PrimaerSchluessel  PRIMARY KEY (HKCID, HKCFortlNr, HKCGueltigAb))")
        ' #…# literals are month/day/year regardless of the de-AT culture. The text '0' goes into
        ' the LONG column HKCBedeutung.
        con.abfrageAusführen("INSERT INTO HKFUmschluesselung VALUES(1, 1, #12/31/2016#, 'Ù', '?', '0', 1)")
        Assert.Equal(#12/31/2016#, Wert("SELECT HKCGueltigAb FROM HKFUmschluesselung"))
        ' A literal holding only a time carries day zero as its date, so reading it back gives the
        ' Jet base date the next assertion expects.
        con.abfrageAusführen("UPDATE HKFUmschluesselung SET HKCGueltigAb = #00:00:00# WHERE HKCID = 1")
        Assert.Equal(#12/30/1899#, Wert("SELECT HKCGueltigAb FROM HKFUmschluesselung"))
    End Sub

    <Fact>
    Public Sub Like_SternIstJedeZeichenfolge()
        con.abfrageAusführen("CREATE TABLE FeldDefinitionen (DefNr integer, DefBezeichnung text (50), DefUberschriften BIT, DefAusrichtung text (2), DefTrennzeichen text (80), DefFeldgr text (3), DefZeilenanfang text (50), DefZeilenende text (50), DefSumme BIT, Tabelle text (50), CONSTRAINT PrimaerSchluessel  PRIMARY KEY (DefNr));")
        con.abfrageAusführen("INSERT INTO FeldDefinitionen (DefNr, Tabelle) VALUES (1, 'ObjKanzleiBuchungen')")
        con.abfrageAusführen("INSERT INTO FeldDefinitionen (DefNr, Tabelle) VALUES (2, 'BestandnehmerBuchungen')")
        ' The table is named here with different letter case than in CREATE TABLE. 'ObjKanzlei*'
        ' matches any continuation, so only row 1 is returned.
        Assert.Equal(1, con.abfrageAusführen("SELECT * FROM Felddefinitionen WHERE Tabelle LIKE 'ObjKanzlei*'").Rows.Count)
    End Sub

    <Fact>
    Public Sub DeleteSternFrom()
        mand.abfrageAusführen("INSERT INTO AllgEinstellungen VALUES (690, '1', 'bleibt')")
        ' Jet's DELETE * FROM form deletes every row except 690, which leaves row 690 as the only
        ' row that Rows(0) can read.
        mand.abfrageAusführen("DELETE * FROM AllgEinstellungen WHERE AllgEinstNr <> 690")
        Assert.Equal(690, mand.abfrageAusführen("SELECT AllgEinstNr FROM AllgEinstellungen").Rows(0)(0))
    End Sub

    <Fact>
    Public Sub SelectIntoUndInsertInEineAndereDatei()
        Dim arbeit = ordner & "\hv00.mdb"
        con.abfrageAusführen("CREATE TABLE AbrErgebnisse (AbrObjNr LONG, AbrHeBeNr LONG, AbrBnBnNr LONG, AbrMwstProz LONG, AbrErgBetrag CURRENCY)")
        con.abfrageAusführen("INSERT INTO AbrErgebnisse VALUES (1, 2, 3, 910, 10.5)")
        con.abfrageAusführen("INSERT INTO AbrErgebnisse VALUES (1, 2, 3, 10, 4)")
        ' SELECT INTO with IN "file" creates TempAbrErg in hv00.mdb rather than in con's database.
        ' HAVING >= 900 takes only the 910 group, whose sum is 10.5.
        con.abfrageAusführen("SELECT E.AbrObjNr, E.AbrHeBeNr, E.AbrBnBnNr, E.AbrMwstProz,  SUM(E.AbrErgBetrag) as TeilSumAbrErgBetrag INTO TempAbrErg IN """ & arbeit & """ FROM AbrErgebnisse as E WHERE E.AbrObjNr = 1  GROUP BY E.AbrObjNr, E.AbrHeBeNr, E.AbrBnBnNr, E.AbrMwstProz  HAVING E.AbrMwstProz >= 900")
        ' INSERT INTO with IN appends the group below 900, worth 4, to the same table in the other
        ' file, so the sum read there is 10.5 + 4 = 14.5.
        con.abfrageAusführen("INSERT INTO TempAbrErg IN """ & arbeit & """ SELECT E.AbrObjNr, E.AbrHeBeNr, E.AbrBnBnNr,  E.AbrMwstProz, SUM(E.AbrErgBetrag) as TeilSumAbrErgBetrag FROM AbrErgebnisse as E WHERE E.AbrObjNr = 1  GROUP BY E.AbrObjNr, E.AbrHeBeNr, E.AbrBnBnNr, E.AbrMwstProz  HAVING E.AbrMwstProz < 900")
        Dim work As New hvwDBConNET With {.pfad = arbeit}
        ' CDbl makes the currency sum comparable with the Double 14.5.
        Assert.Equal(14.5, CDbl(work.abfrageAusführen("SELECT SUM(TeilSumAbrErgBetrag) as SumAbrErgBetrag FROM TempAbrErg GROUP BY AbrObjNr").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub InsertInEineAndereDatei_InKlammernMitPasswort()
        Dim arbeit As New hvwDBConNET With {.pfad = ordner & "\hv00.mdb"}
        ' The target table has to exist in both files, because the INSERT below only appends to
        ' it.
        For Each db In {con, arbeit}
            db.abfrageAusführen("CREATE TABLE BestandnehmerSalden (BsObjNr LONG, BsSaldo CURRENCY)")
        Next
        con.abfrageAusführen("INSERT INTO BestandnehmerSalden VALUES (1, 10)")
        ' Here the other file is named in brackets, with a PWD part, in front of the table name.
        ' The one row with BsObjNr 1 and a balance of 10 is copied across.
        con.abfrageAusführen(" INSERT INTO [" & ordner & "\hv00.mdb;PWD=DB_PASSWORD_PLACEHOLDER;].BestandnehmerSalden " & " SELECT * FROM BestandnehmerSalden WHERE BsObjNr = 1")
        Assert.Equal(10, CDbl(arbeit.abfrageAusführen("SELECT BsSaldo FROM BestandnehmerSalden").Rows(0)(0)))
    End Sub

    <Fact>
    Public Sub InsertSelect_OhneSpaltenliste_NachNamen()
        ' Only the key, name and two date columns are set, so the other columns of this row stay
        ' NULL.
        mand.abfrageAusführen("INSERT INTO BestandnehmerDaten (BnObjNr, BnBeNr, BnBnNr, BnName, BnBezugsDatum, BnAuszugsDatum) VALUES (1, 1, 1, 'Huber', #1/1/2020#, #3/31/2024#)")
        ' The INSERT has no column list, and the aliases (2 as BnBnNr, the DateValue results as
        ' BNBezugsDatum and BNAuszugsdatum) differ in letter case from the table's columns. The
        ' new key value 2 keeps the copy from clashing with row 1.
        mand.abfrageAusführen("INSERT INTO BestandnehmerDaten SELECT BnObjNr, BnBeNr, 2 as BnBnNr, BnName, BnName2, BnAnredeSymbol, BnGeschlKz, DateValue('31.03.2024') as BNBezugsDatum, datevalue('31.03.2024') as BNAuszugsdatum," &
            " BnBefristungsDatum, BnSaldo, BnMahnKz, BnMahngebKz, BnMahnstufe, BnMahnanzahl, BnLetztesMahnDatum, BnMahnStatus, BnLetzterMahnSaldo, BnStundbetr, BnStundDatum," &
            " BnVorschreibArtSymbol, BnVersandAdressZS, BnAnzMahnDru, BnKautionBetrag, BnKautionErlagKz, BnKautionDatum, BnMwstProzent, BnMwstAusweis, BnUID, PersNr, aktpas, BnBuergeName, BnFVBLZ, BnFVText," &
            " BnSteuerNr, BnReferat, BnFaNr, BnVoranmPeriode FROM BestandnehmerDaten WHERE BNObjNr=1 AND BNBeNr=1 AND BNBNNr=1")
        Dim neu = mand.abfrageAusführen("SELECT BnName, BnBezugsDatum, BnAuszugsDatum FROM BestandnehmerDaten WHERE BnBnNr = 2").Rows(0)
        ' Under de-AT, CStr formats both dates as day.month.year. Both come from DateValue, not
        ' from the original row.
        Assert.Equal({"Huber", "31.03.2024", "31.03.2024"}, neu.ItemArray.Select(Function(w) CStr(w)))
    End Sub

    ' ALTER COLUMN gives the column its new length, so that a longer value reads back into a DataTable as DbAccessor reads
    ' it; the table keeps its rows, default, index and key (the CommandBuilder writes by it).
    <Fact>
    Public Sub AlterColumn_Verbreitert_ZeilenSchluesselUndIndexBleiben()
        ' At 60 characters, the value is longer than the TEXT(50) the column is created with.
        Dim lang As New String("w"c, 60)
        con.abfrageAusführen("CREATE TABLE AllgEinstellungen (AllgEinstNr LONG, AllgEinstWert TEXT(50), AllgEinstText TEXT(80) DEFAULT 'Text', CONSTRAINT PrimaerSchluessel PRIMARY KEY (AllgEinstNr))")
        con.abfrageAusführen("CREATE INDEX Wert ON AllgEinstellungen (AllgEinstWert)")
        con.abfrageAusführen("INSERT INTO AllgEinstellungen (AllgEinstNr, AllgEinstWert) VALUES (385, 'kurz')")
        con.abfrageAusführen("ALTER TABLE AllgEinstellungen ALTER COLUMN AllgEinstWert Text(255)")
        ' The change goes to the DataTable that con keeps, and update() writes it back by the
        ' primary key.
        con.abfrageAusführen("SELECT * FROM AllgEinstellungen").Rows(0)("AllgEinstWert") = lang
        Assert.True(con.update())
        Dim gelesen As New DataTable
        ' A raw reader loaded into a fresh DataTable takes its column schema from the widened
        ' column, so the 60-character value has to fit there.
        gelesen.Load(New JetOleDb.OleDbCommand("SELECT * FROM AllgEinstellungen", con.OLEconnection).ExecuteReader())
        ' AllgEinstText was left out of the INSERT and holds its DEFAULT 'Text'. CStr turns the
        ' key into "385".
        Assert.Equal({"385", lang, "Text"}, gelesen.Rows(0).ItemArray.Select(Function(w) CStr(w)))
        ' The index is stored under the name table.index, and the widened column still has it.
        Assert.Equal(1L, Wert("SELECT count(*) FROM sqlite_master WHERE name = 'AllgEinstellungen.Wert'"))
    End Sub

    <Fact>
    Public Sub Ausrufezeichen_TrenntTabelleUndFeld()
        con.abfrageAusführen("CREATE TABLE BilanzPos (BilPosAktPass integer, BilPosABC text(3),  BilPosRöm text(3), BilPosArab text(3),  BilPosABCklein text(3), BilPosText text(200), CONSTRAINT PrimaerSchluessel  PRIMARY KEY (BilPosAktPass, BilPosABC, BilPosRöm, BilPosArab, BilPosABCklein));")
        con.abfrageAusführen("INSERT INTO BilanzPos VALUES (2, 'A', 'I', '1', 'a', 'Eigenkapital')")
        ' [Table]![Field] is Jet's bang form for a table-qualified field. With BilPosAktPass = 2,
        ' the nested IIf picks 'Passiva'.
        Assert.Equal("Passiva", Wert("SELECT  IIf([BilanzPos]![BilPosAktPass]=1,'Aktiva',IIf([BilanzPos]![BilPosAktPass]=2,'Passiva',IIf([BilanzPos]![BilPosAktPass]=3,'VuG','keine Def.'))) AS Ausdr1,  BilPosABC, BilPosRöm, BilPosArab, BilPosABCklein, BilPosText,BilPosAktPass  FROM BilanzPos ORDER BY BilPosAktPass, BilPosABC, BilPosRöm, BilPosArab, BilPosABCklein"))
    End Sub

    <Fact>
    Public Sub JetFunktionen_InstrUCaseLenMidInt()
        con.abfrageAusführen("CREATE TABLE BestandnehmerDaten (BnObjNr LONG, BnBeNr LONG, BnBnNr LONG, BNName text(80), BnText1 text(80), BnBetrag currency)")
        con.abfrageAusführen("INSERT INTO BestandnehmerDaten VALUES (1, 1, 1, 'Leerstand', '*Miete', 100.567)")
        con.abfrageAusführen("INSERT INTO BestandnehmerDaten VALUES (1, 2, 1, 'Huber', 'Miete', 50)")
        ' Only row 1 passes: Instr finds 'LEER' at position 1 of 'LEERSTAND', while 'HUBER' gives
        ' 0, and its text begins with '*'. Its amount is Int((100.567 + 0.0001) * 100) / 100 =
        ' Int(10056.71) / 100 = 100.56.
        Assert.Equal(100.56, CDbl(Wert("SELECT SUM(Int(((BnBetrag) + 0.0001) * 100) / 100) FROM BestandnehmerDaten WHERE Instr(1,UCase(BNName),'LEER') <> 0 AND Len(BNName) > 0 AND mid(BnText1,1,1) = '*'")))
    End Sub

    <Fact>
    Public Sub DateValueYearMonthUndDatePart()
        con.abfrageAusführen("CREATE TABLE JournalBuchungen (JBuObjNr LONG, JBuKontoNr text(10),  JBuDatum date)")
        con.abfrageAusführen("INSERT INTO JournalBuchungen VALUES (1, '2000', #3/15/2024#)")
        con.abfrageAusführen("INSERT INTO JournalBuchungen VALUES (2, '2000', #1/15/2023#)")
        ' datepart with 'yyyy' picks the year, so only the 2024 row matches. The next query finds
        ' the 2023 row by MONTH and YEAR.
        Assert.Equal(1, Wert("SELECT JBuObjNr FROM JournalBuchungen WHERE datepart('yyyy', JBuDatum) = 2024"))
        Assert.Equal(2, Wert("SELECT JBuObjNr FROM JournalBuchungen WHERE MONTH(JBuDatum) = 1 AND YEAR(JBuDatum) = 2023"))
        ' DateValue reads '01.02.2024' as day.month.year under de-AT, so only the March row is on
        ' or after it.
        Assert.Equal(1, Wert("SELECT JBuObjNr FROM JournalBuchungen WHERE JBuDatum >= DATEVALUE('01.02.2024')"))
    End Sub

    <Fact>
    Public Sub IsNull_AlsFunktion()
        con.abfrageAusführen("CREATE TABLE ObjDaten (ObjNummer LONG, ObjGueltigBisDatum date)")
        con.abfrageAusführen("INSERT INTO ObjDaten VALUES (1, NULL)")
        con.abfrageAusführen("INSERT INTO ObjDaten VALUES (2, #1/31/2024#)")
        ' ISNULL is used as a function. Row 1 matches by its NULL date, and row 2's date lies
        ' before the cutoff, so one row remains.
        Dim daten = con.abfrageAusführen("SELECT * FROM ObjDaten WHERE ObjNummer > 0 AND (ISNULL(ObjGueltigBisDatum) OR (ObjGueltigBisDatum >  DATEVALUE('01.02.2024')) OR (ObjGueltigBisDatum =  DATEVALUE('01.02.2024')))")
        Assert.Equal(1, daten.Rows.Count)
        Assert.Equal(1, daten.Rows(0)("ObjNummer"))
    End Sub

    <Fact>
    Public Sub Now_IstDieUhrzeitJetzt()
        con.abfrageAusführen("CREATE TABLE ObjLoeschung( LoeObjNr INTEGER, LoeBeNr INTEGER, LoeDatum DATE, UserName text(80), ComputerName text(80), LoeObjMonStatus text(20), LoeKz text(5), PRIMARY KEY( LoeDatum ))")
        ' Now() supplies the key column LoeDatum. LoeObjMonStatus is a text column here, so the
        ' date-like value stays text.
        con.abfrageAusführen("INSERT INTO ObjLoeschung  (LoeDatum, LoeObjNr, LoeBeNr, UserName, ComputerName, LoeObjMonStatus, LoeKz) VALUES(Now(), 7, 0, 'test', 'rechner', '30.12.1899', 'O')")
        ' One minute either side allows for the time between the insert and the check.
        Assert.InRange(CDate(Wert("SELECT LoeDatum FROM ObjLoeschung")), Now.AddMinutes(-1), Now.AddMinutes(1))
    End Sub

    <Fact>
    Public Sub JaNein_WirdAlsMinusEinsGespeichert()
        con.abfrageAusführen("CREATE TABLE BestandnehmerDaten (BnObjNr LONG, BnBeNr LONG, BnBnNr LONG, PersNr text(20), CONSTRAINT PrimaerSchluessel PRIMARY KEY (BnObjNr, BnBeNr, BnBnNr))")
        ' The yes/no column is added after the table exists, and the INSERT then fills it with 0.
        con.abfrageAusführen("ALTER TABLE BestandnehmerDaten ADD COLUMN aktpas yesNo")
        con.abfrageAusführen("INSERT INTO BestandnehmerDaten VALUES (1, 1, 1, '4711', 0)")
        con.abfrageAusführen("SELECT * FROM BestandnehmerDaten").Rows(0)("aktpas") = True
        ' The return value of update() is not checked here. The query below finds the row only if
        ' True was stored as -1.
        con.update()
        ' LIKE without a wildcard matches '4711' exactly.
        Assert.Equal(1, con.abfrageAusführen("SELECT * FROM BestandnehmerDaten  WHERE PersNr LIKE '4711' AND aktpas = -1 ").Rows.Count)
    End Sub
End Class
