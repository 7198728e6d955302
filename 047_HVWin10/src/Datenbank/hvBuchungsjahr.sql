-- The booking year of a new client database, run after hvMandant.sql with @Jahr and @Monat replaced by the current year
-- and month (start.sh; the tests' Datenordner likewise): the client books in the current year, its month status is the
-- current month, and the year has the booking table that "Neues Buchungsjahr erstellen" (hvwJahrÜb) makes for a year
-- (its SubObjKanzleiBuchungen comes from lanvoVan's update 108).
UPDATE AllgMandDaten SET MandBuchJahr = @Jahr, MandMonStatusDatum = '@Jahr-@Monat-01 00:00:00';
CREATE TABLE ObjKanzleiBuchungen@Jahr (BuObjNr INT, BuKontoNr TEXT(10), BuDatum DATE, BuBelegNr INT, BuNr INT, BuBetrag CURRENCY, BuSH TEXT(1), BuUstBetrag CURRENCY, BuText1 TEXT(80), BuText2 TEXT(80), BuGegKontoNr TEXT(10), BuJournalNr INT, BuJournalPlazierungNr INT, BuSHVorzeichen INT, BuArt TEXT(4), BuHerkunft INT, BuAusgabeNr INT, BuBetr1 CURRENCY, BuKorrKz TEXT(1), BuKreisNr INT, BuLoeschPos INT, Zeitstempel DATE, CONSTRAINT PrimaerSchluessel PRIMARY KEY (BuObjNr, BuKontoNr, BuDatum, BuBelegNr, BuNr));
CREATE INDEX [ObjKanzleiBuchungen@Jahr.SekundaerSchluessel] ON ObjKanzleiBuchungen@Jahr (BuJournalNr, BuObjNr);
