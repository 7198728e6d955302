-- Die Datenbank des Internetportals (ein MySQL-Server, hier MariaDB), die der Internet-Export (hvwInternetExport) über
-- ODBC füllt: Benutzer, ihre Objekte und Bestandseinheiten (be "HE" für Hauseigentümer) und deren Buchungen.
CREATE TABLE IF NOT EXISTS internet_users (UID INT, username VARCHAR(10), pwd VARCHAR(32), bname VARCHAR(80), PRIMARY KEY (UID));
CREATE TABLE IF NOT EXISTS internet_userbestandseinheiten (username VARCHAR(10), o INT, be VARCHAR(4), bn INT, anschrift VARCHAR(255), PRIMARY KEY (username, o, be, bn));
CREATE TABLE IF NOT EXISTS internet_buchungen (BbObjNr INT, BbBeNr VARCHAR(4), BbBnNr INT, BbDatum DATETIME, BbBelegNr INT, BbNr INT, BbBetrag DECIMAL(19,4), BbSH VARCHAR(1), BbText1 VARCHAR(80), BbText2 VARCHAR(80), BbGegKontoNr VARCHAR(12), BbJournalNr INT, BbJournalPlazierungNr INT, BbSHVorzeichen INT, BbArt VARCHAR(4), BbHerkunft INT, BbAusgabeNr INT, BbKorrKz VARCHAR(1), PRIMARY KEY (BbObjNr, BbBeNr, BbBnNr, BbDatum, BbBelegNr, BbNr));
