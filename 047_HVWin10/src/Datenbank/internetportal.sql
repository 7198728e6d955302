-- Die Datenbank des Internetportals, die der Internet-Export (hvwInternetExport) über ODBC füllt: Benutzer, ihre Objekte
-- und Bestandseinheiten (be "HE" für Hauseigentümer) und deren Buchungen.
CREATE TABLE internet_users (UID INT, username TEXT(10), pwd TEXT(32), bname TEXT(80), PRIMARY KEY (UID));
CREATE TABLE internet_userbestandseinheiten (username TEXT(10), o INT, be TEXT(4), bn INT, anschrift TEXT(255), PRIMARY KEY (username, o, be, bn));
CREATE TABLE internet_buchungen (BbObjNr INT, BbBeNr TEXT(4), BbBnNr INT, BbDatum DATE, BbBelegNr INT, BbNr INT, BbBetrag CURRENCY, BbSH TEXT(1), BbText1 TEXT(80), BbText2 TEXT(80), BbGegKontoNr TEXT(12), BbJournalNr INT, BbJournalPlazierungNr INT, BbSHVorzeichen INT, BbArt TEXT(4), BbHerkunft INT, BbAusgabeNr INT, BbKorrKz TEXT(1), PRIMARY KEY (BbObjNr, BbBeNr, BbBnNr, BbDatum, BbBelegNr, BbNr));
