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
-- hvwHeStamm: Finanzamt 0 ist "keine Definition" (der Finanzämterstamm zeigt nur Nummern über 0).
INSERT INTO AllgFaDaten (FaNummer, FaNummerAlt, FaName) VALUES (0, 0, 'keine Definition');
-- hvwFirmenStamm: Anschrift des Lizenznehmers in der einen Firmenzeile, FiKey 1 (ihr Schlüssel, den das Speichern braucht).
CREATE TABLE AllgFirmenDaten_neu (FiUpdateVersion TEXT(20), FiKey INT, FiName TEXT(40), FiName2 TEXT(40), FiName3 TEXT(40), FiAnschrift TEXT(40), FiPLZ INT, FiOrt TEXT(40), FiNation TEXT(5), CONSTRAINT PrimaerSchluessel PRIMARY KEY (FiKey));
INSERT INTO AllgFirmenDaten_neu (FiUpdateVersion, FiKey) SELECT FiUpdateVersion, 1 FROM AllgFirmenDaten;
DROP TABLE AllgFirmenDaten;
ALTER TABLE AllgFirmenDaten_neu RENAME TO AllgFirmenDaten;
-- hvwVerständigung: Länder der Fremdwährungen und die Texte des Formulars "Verständigung A4" (Felder Nummer, SubNr,
-- Bezeichnung, Text zu je vier Spalten; hier die Felder, die der Druck liest: Überschrift, vertreten durch, Spaltentitel,
-- für, UID).
CREATE TABLE AllgWaehrung (Waehrungscode TEXT(3), AenderDatum DATE, Laenderkennzeichen TEXT(50), CONSTRAINT PrimaerSchluessel PRIMARY KEY (Waehrungscode, AenderDatum));
CREATE TABLE Uebersetzungstabelle (TRFormular INT, TRFormularBezeichnung TEXT(50), TRSprache TEXT(3), TRFeld1Nummer INT, TRFeld1SubNr INT, TRFeld1Bezeichnung TEXT(50), TRFeld1Text TEXT(50), TRFeld3Nummer INT, TRFeld3SubNr INT, TRFeld3Bezeichnung TEXT(50), TRFeld3Text TEXT(50), TRFeld19Nummer INT, TRFeld19SubNr INT, TRFeld19Bezeichnung TEXT(50), TRFeld19Text TEXT(50), TRFeld20Nummer INT, TRFeld20SubNr INT, TRFeld20Bezeichnung TEXT(50), TRFeld20Text TEXT(50), TRFeld21Nummer INT, TRFeld21SubNr INT, TRFeld21Bezeichnung TEXT(50), TRFeld21Text TEXT(50), TRFeld22Nummer INT, TRFeld22SubNr INT, TRFeld22Bezeichnung TEXT(50), TRFeld22Text TEXT(50), TRFeld23Nummer INT, TRFeld23SubNr INT, TRFeld23Bezeichnung TEXT(50), TRFeld23Text TEXT(50), TRFeld25Nummer INT, TRFeld25SubNr INT, TRFeld25Bezeichnung TEXT(50), TRFeld25Text TEXT(50), TRFeld26Nummer INT, TRFeld26SubNr INT, TRFeld26Bezeichnung TEXT(50), TRFeld26Text TEXT(50), TRFeld46Nummer INT, TRFeld46SubNr INT, TRFeld46Bezeichnung TEXT(50), TRFeld46Text TEXT(50), TRFeld48Nummer INT, TRFeld48SubNr INT, TRFeld48Bezeichnung TEXT(50), TRFeld48Text TEXT(50), CONSTRAINT PrimaerSchluessel PRIMARY KEY (TRFormular));
INSERT INTO Uebersetzungstabelle VALUES (1, 'Verständigung A4', 'A', 1, 0, 'Vorschreibung-Verständigung', 'Vorschreibung-Verständigung', 2, 0, 'vertreten durch', 'vertreten durch', 12, 0, 'Entgelt', 'Entgelt', 13, 0, 'Netto', 'Netto', 14, 0, 'MWST%', 'MWST%', 15, 0, 'MWST-Betrag', 'MWST-Betrag', 16, 0, 'Brutto', 'Brutto', 18, 0, 'Schl.Bez.', 'Schl.Bez.', 19, 0, 'Schlüssel', 'Schlüssel', 39, 0, 'für', 'für', 41, 0, 'HE-UID', 'UID');
-- hvwEinzAusgabe: Absender- und Empfängerbezeichnung des Einzugsdatenträgers je Bank.
ALTER TABLE AllgBankDaten ADD COLUMN BaAbsenderKz TEXT(255);
ALTER TABLE AllgBankDaten ADD COLUMN BaEmpfaengerKz TEXT(255);
-- ixveRex: Exportsätze des BMD-Exports (Felddefinitionen; die Spalten zwischen DefBezeichnung und Tabelle legt der neue Satz leer an) und ihre Felder (Exportfelder).
CREATE TABLE Felddefinitionen (DefNr INT, DefBezeichnung TEXT(50), DefSatzLaenge INT, DefTrennzeichen TEXT(10), DefDateiName TEXT(255), DefDateiEndung TEXT(10), DefDatumsformat TEXT(20), DefDezimaltrennzeichen TEXT(1), DefMitUeberschriften INT, Tabelle TEXT(50), CONSTRAINT PrimaerSchluessel PRIMARY KEY (DefNr));
CREATE TABLE Exportfelder (DefNr INT, FNr INT, FZUeberschrift TEXT(50), FFeld TEXT(50), FTabelle TEXT(50), FTyp TEXT(1), FLen INT, FAusrichtung TEXT(2), FNachkomma INT, FVorzeichen TEXT(1), FKomma BIT, FAuffuell TEXT(1), FSumme BIT, FTausenderpunkt BIT, Dezimaltrennzeichen TEXT(1), FFreierText TEXT(255), CONSTRAINT PrimaerSchluessel PRIMARY KEY (DefNr, FNr));
-- hvwInternetExport: Zugang zum Internetportal (Datenbankserver über ODBC, FTP-Server für die Dokumente, Adresse der Seite); die Passwörter verschlüsselt wie die der Mail-Einstellungen.
CREATE TABLE InternetExportSettings (IESQLProvider TEXT(50), IESQLHost TEXT(100), IESQLPort TEXT(10), IESQLUser TEXT(50), IESQLPasswort TEXT(255), IESQLDatabase TEXT(255), IEHost TEXT(100), IEUser TEXT(50), IEPasswort TEXT(255), IEWebpage TEXT(255));
-- brariTo (Be/Bn-Stamm): BIC-Verzeichnis, wie Update 41 es anlegt.
CREATE TABLE AllgBICDaten (BICBankleitz INT, BICName TEXT(80), BICPlz INT, BICOrt TEXT(40), BICLand TEXT(5), BICCode TEXT(11), CONSTRAINT PrimaerSchluessel PRIMARY KEY (BICBankleitz));
