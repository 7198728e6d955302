-- hvwdok.mdb, the documents; written as hv00.sql (INTEGER PRIMARY KEY: SQLite numbers new rows, as Jet's COUNTER).
CREATE TABLE DateiInfo (Dateinummer INTEGER PRIMARY KEY, Dateipfad TEXT(255), DateiName TEXT(255));
-- ixteRix: Schlüsselwörter und ihre Zuordnung zu den Dateien.
CREATE TABLE Keyword (KeywordID INTEGER PRIMARY KEY, Keyword TEXT(255));
CREATE TABLE KeywordZwischentabelle (Dateinummer INT, KeywordID INT);
