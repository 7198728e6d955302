-- hv00.mdb, the shared database. Jet DDL in the spelling that SQLite reads alike, so that start.sh and the tests
-- make the file with plain `sqlite3 hv00.mdb < hv00.sql`: INT for Jet's LONG (its synonym), dates as
-- 'yyyy-MM-dd HH:mm:ss', Yes as -1. The tables of lanvoVan's updates (from 52 on: UserDaten with the first users,
-- UserPermissions, …) are made by the program itself.
CREATE TABLE AllgFirmenDaten (FiUpdateVersion TEXT(20));
INSERT INTO AllgFirmenDaten VALUES ('');
-- hvwBaStamm: Bankleitzahlen- und Finanzämterstamm.
CREATE TABLE AllgBankDaten (BaBankleitz INT, BaDateiKz TEXT(10), BaKurzBezeich TEXT(30), BaBezeich TEXT(80), BaBIC TEXT(11), CONSTRAINT PrimaerSchluessel PRIMARY KEY (BaBankleitz));
CREATE TABLE AllgFaDaten (FaNummer INT, FaNummerAlt INT, FaName TEXT(50), FaAnschrift TEXT(50), FaPlz INT, FaOrt TEXT(50), CONSTRAINT PrimaerSchluessel PRIMARY KEY (FaNummer));
-- pelsaBex (Wertsicherung): Indexwerte je Monat (Spalte AllgIndexN ist die Indexart N), Kategoriesätze und Richtwerte.
CREATE TABLE AllgIndexTabelle (AllgIndDatum DATE, AllgIndex1 CURRENCY, AllgIndex2 CURRENCY, AllgIndex3 CURRENCY, AllgIndex4 CURRENCY, AllgIndex5 CURRENCY, AllgIndex6 CURRENCY, AllgIndex7 CURRENCY, AllgIndex8 CURRENCY, AllgIndex9 CURRENCY, AllgIndex10 CURRENCY, AllgIndex11 CURRENCY, AllgIndex12 CURRENCY, AllgIndex13 CURRENCY, AllgIndex14 CURRENCY, AllgIndex15 CURRENCY, AllgIndex16 CURRENCY, AllgIndex17 CURRENCY, AllgIndex18 CURRENCY, AllgIndex19 CURRENCY, AllgIndex20 CURRENCY, CONSTRAINT PrimaerSchluessel PRIMARY KEY (AllgIndDatum));
CREATE TABLE KatSaetze (KatDatum DATE, KatASatz CURRENCY, KatASatz_150 CURRENCY, KatASatz_2_3 CURRENCY, KatBSatz CURRENCY, KatBSatz_150 CURRENCY, KatBSatz_2_3 CURRENCY, KatCSatz CURRENCY, KatCSatz_150 CURRENCY, KatCSatz_2_3 CURRENCY, KatDSatz CURRENCY, KatDSatz_150 CURRENCY, KatDSatz_2_3 CURRENCY, KatNSatz CURRENCY, KatNSatz_150 CURRENCY, KatNSatz_2_3 CURRENCY, CONSTRAINT PrimaerSchluessel PRIMARY KEY (KatDatum));
CREATE TABLE Richtwerte (RichtwDatum DATE, RichtwProzent CURRENCY, RichtwProzentWien CURRENCY, RichtwBetragWien CURRENCY, RichtwProzentNOe CURRENCY, RichtwBetragNOe CURRENCY, RichtwProzentOOe CURRENCY, RichtwBetragOOe CURRENCY, RichtwProzentBgl CURRENCY, RichtwBetragBgl CURRENCY, RichtwProzentStmk CURRENCY, RichtwBetragStmk CURRENCY, RichtwProzentKtn CURRENCY, RichtwBetragKtn CURRENCY, RichtwProzentSbg CURRENCY, RichtwBetragSbg CURRENCY, RichtwProzentTirol CURRENCY, RichtwBetragTirol CURRENCY, RichtwProzentVbg CURRENCY, RichtwBetragVbg CURRENCY, CONSTRAINT PrimaerSchluessel PRIMARY KEY (RichtwDatum));
