-- FilesAward\IOTA.mdb: award reference tables (SQLite, opened through the OleDb stand-in in stubs/OleDb),
-- with the tables and columns that the programs' SQL reads; empty in this plain form.
CREATE TABLE IOTA (ID INTEGER PRIMARY KEY AUTOINCREMENT, CODE INT, COUNTRY Text(100), IOTA Text(100), IOTA_REF Text(100), ISLAND_ID Text(100), ISLAND_NAME Text(100), NAME_ISLAND Text(100));
CREATE TABLE TOPAGE (ID INTEGER PRIMARY KEY AUTOINCREMENT, IOTA_REF Text(100), PAGE INT);
