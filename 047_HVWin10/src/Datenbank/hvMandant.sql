-- hvNN.mdb, one per client (hv01.mdb: client 1); written as hv00.sql. Version 51 is the state before lanvoVan's
-- update 52 (HVWin10's own tables), which the program's update runs from.
CREATE TABLE AllgMandDaten (MandNummer INT, MandName TEXT(50), MandVersionsNr INT, MandVersionsNrHVWin10 INT, CONSTRAINT PrimaerSchluessel PRIMARY KEY (MandNummer));
INSERT INTO AllgMandDaten VALUES (1, 'Mandant 1', 51, 51);
CREATE TABLE AllgEinstellungen (AllgEinstNr INT, AllgEinstWert TEXT(50), AllgEinstText TEXT(80), CONSTRAINT PrimaerSchluessel PRIMARY KEY (AllgEinstNr));
