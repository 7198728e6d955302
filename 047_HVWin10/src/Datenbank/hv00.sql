-- hv00.mdb, the shared database. Jet DDL in the spelling that SQLite reads alike, so that start.sh and the tests
-- make the file with plain `sqlite3 hv00.mdb < hv00.sql`: INT for Jet's LONG (its synonym), dates as
-- 'yyyy-MM-dd HH:mm:ss', Yes as -1. The tables of lanvoVan's updates (from 52 on: UserDaten with the first users,
-- UserPermissions, …) are made by the program itself.
CREATE TABLE AllgFirmenDaten (FiUpdateVersion TEXT(20));
INSERT INTO AllgFirmenDaten VALUES ('');
