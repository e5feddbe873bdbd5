-- FilesAward\LIGHTHOUSES.mdb: award reference tables (SQLite, opened through the OleDb stand-in in stubs/OleDb),
-- with the tables and columns that the programs' SQL reads; empty in this plain form.
CREATE TABLE LH (ID INTEGER PRIMARY KEY AUTOINCREMENT, CODE INT, GRID Text(100), IOTA Text(100), LIGHTHOUSE Text(100), L_CODE Text(100), REF Text(100), STATE_OR_PROVINCE Text(100), WAIL Text(100), WLOTA Text(100));
CREATE TABLE WLOTA (ID INTEGER PRIMARY KEY AUTOINCREMENT, DESCRIZIONE Text(100), GRID Text(100), IOTA Text(100), REF_WLOTA Text(100));
