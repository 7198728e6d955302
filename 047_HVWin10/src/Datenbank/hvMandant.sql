-- hvNN.mdb, one per client (hv01.mdb: client 1); written as hv00.sql. Version 51 is the state before lanvoVan's
-- update 52 (HVWin10's own tables), which the program's update runs from.
CREATE TABLE AllgMandDaten (MandNummer INT, MandName TEXT(50), MandVersionsNr INT, MandVersionsNrHVWin10 INT, CONSTRAINT PrimaerSchluessel PRIMARY KEY (MandNummer));
INSERT INTO AllgMandDaten VALUES (1, 'Mandant 1', 51, 51);
CREATE TABLE AllgEinstellungen (AllgEinstNr INT, AllgEinstWert TEXT(50), AllgEinstText TEXT(80), CONSTRAINT PrimaerSchluessel PRIMARY KEY (AllgEinstNr));
CREATE TABLE ObjDaten (ObjNummer INT, ObjBezeichnung TEXT(50), ObjAnschrift TEXT(50), ObjPlz TEXT(10), ObjOrt TEXT(50), ObjHvStatusDatum DATE, CONSTRAINT PrimaerSchluessel PRIMARY KEY (ObjNummer));
CREATE TABLE BestandnehmerDaten (BnObjNr INT, BnBeNr INT, BnBnNr INT, BnName TEXT(80), BnName2 TEXT(80), BnBezugsDatum DATE, BnAuszugsDatum DATE, BnMahnstufe INT, BnLetztesMahnDatum DATE, BnLetzterMahnSaldo CURRENCY, CONSTRAINT PrimaerSchluessel PRIMARY KEY (BnObjNr, BnBeNr, BnBnNr));
CREATE TABLE BestandnehmerBuchungen (BbObjNr INT, BbBeNr INT, BbBnNr INT, BbDatum DATE, BbJournalNr INT, BbBelegNr INT, BbNr INT, BbBetrag CURRENCY, BbSH TEXT(1), BbText1 TEXT(80), BbText2 TEXT(80), BbGegKontoNr TEXT(10));
CREATE TABLE SubBestandnehmerDaten (SubBnObjNr INT, SubBnBeNr INT, SubBnSubBnNr INT, SubBnName TEXT(80), SubBnName2 TEXT(80), SubBnBezugsDatum DATE, SubBnAuszugsDatum DATE, SubBnMahnstufe INT, SubBnLetztesMahnDatum DATE, SubBnLetzterMahnSaldo CURRENCY, CONSTRAINT PrimaerSchluessel PRIMARY KEY (SubBnObjNr, SubBnBeNr, SubBnSubBnNr));
CREATE TABLE SubBestandnehmerBuchungen (SubBbObjNr INT, SubBbBeNr INT, SubBbSubBnNr INT, SubBbDatum DATE, SubBbBelegNr INT, SubBbNr INT, SubBbBetrag CURRENCY, SubBbSH TEXT(1), SubBbText1 TEXT(80), SubBbText2 TEXT(80), SubBbGegKontoNr TEXT(10));
CREATE TABLE HauseigentümerDaten (HeObjNr INT, HeHeNr INT, HeName TEXT(80), HeName2 TEXT(80), CONSTRAINT PrimaerSchluessel PRIMARY KEY (HeObjNr, HeHeNr));
CREATE TABLE HeBuchungen (HbObjNr INT, HbHeNr INT, HbDatum DATE, HbBelegNr INT, HbNr INT, HbBetrag CURRENCY, HbSH TEXT(1), HbText1 TEXT(80), HbText2 TEXT(80), HbGegKontoNr TEXT(10), HbBeiblKz TEXT(1));
CREATE TABLE AdDaten (AdNr INT, AdArtCode INT, AdrNr INT, AdName TEXT(80), AdName2 TEXT(80), AdAnschrift TEXT(80), AdPlz TEXT(10), AdOrt TEXT(40), CONSTRAINT PrimaerSchluessel PRIMARY KEY (AdArtCode, AdNr));
CREATE TABLE DebitorenBuchungen (DbObjNr INT, DbKontoNr INT, DbDatum DATE, DbBelegNr INT, DbNr INT, DbBetrag CURRENCY, DbSH TEXT(1), DbText1 TEXT(80), DbText2 TEXT(80), DbGegKontoNr TEXT(10));
CREATE TABLE KreditorenBuchungen (KbObjNr INT, KbKontoNr INT, KbDatum DATE, KbBelegNr INT, KbNr INT, KbBetrag CURRENCY, KbSH TEXT(1), KbText1 TEXT(80), KbText2 TEXT(80), KbGegKontoNr TEXT(10));
CREATE TABLE ObjKanzleiKontenstamm (KontoJJ INT, KontoNr TEXT(10), KontoBezeichnung TEXT(80), KontoAbschlArt INT, CONSTRAINT PrimaerSchluessel PRIMARY KEY (KontoJJ, KontoNr));
CREATE TABLE BestandseinheitsDaten (BeObjNr INT, BeBeNr INT, CONSTRAINT PrimaerSchluessel PRIMARY KEY (BeObjNr, BeBeNr));
ALTER TABLE BestandnehmerDaten ADD COLUMN AdrNr INT;
-- The selection dialogs (hvwAuswahlhilfen) list these columns too.
ALTER TABLE ObjKanzleiKontenstamm ADD COLUMN KontoTypus INT;
ALTER TABLE ObjKanzleiKontenstamm ADD COLUMN KontoUstProz DOUBLE;
ALTER TABLE ObjKanzleiKontenstamm ADD COLUMN KontoUstKtoNr TEXT(10);
ALTER TABLE AdDaten ADD COLUMN AdKontoTypus INT;
ALTER TABLE AdDaten ADD COLUMN AdBankKto TEXT(20);
ALTER TABLE AdDaten ADD COLUMN AdBankKtoBezeich TEXT(50);
ALTER TABLE AdDaten ADD COLUMN AdBlz TEXT(10);
ALTER TABLE BestandnehmerDaten ADD COLUMN BnBefristungsDatum DATE;
ALTER TABLE BestandseinheitsDaten ADD COLUMN BeStrasse TEXT(80);
ALTER TABLE BestandseinheitsDaten ADD COLUMN BeTuerNr TEXT(10);
ALTER TABLE BestandseinheitsDaten ADD COLUMN BePlz TEXT(10);
ALTER TABLE BestandseinheitsDaten ADD COLUMN BeOrt TEXT(40);
ALTER TABLE AdDaten ADD COLUMN AdIBAN TEXT(34);
ALTER TABLE AdDaten ADD COLUMN AdBIC TEXT(11);
ALTER TABLE BestandnehmerDaten ADD COLUMN PersNr TEXT(20);
-- quariRa: VoKalkDatum narrows a calculation to the dates in which object, unit and fee position are valid.
ALTER TABLE ObjDaten ADD COLUMN ObjGueltigAbDatum DATE;
ALTER TABLE ObjDaten ADD COLUMN ObjGueltigBisDatum DATE;
ALTER TABLE BestandseinheitsDaten ADD COLUMN BeArt INT;
ALTER TABLE BestandseinheitsDaten ADD COLUMN BeGueltigAbDatum DATE;
CREATE TABLE ObjEntgPoDaten (ObjPoObjNr INT, ObjPoNr INT, ObjPoAbDatum DATE, ObjPoBisDatum DATE);
