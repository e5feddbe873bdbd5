-- FilesAward\DCI.mdb: award reference tables (SQLite, opened through the OleDb stand-in in stubs/OleDb),
-- with the tables and columns that the programs' SQL reads; empty in this plain form.
CREATE TABLE DCI (ID INTEGER PRIMARY KEY AUTOINCREMENT, CASTELLO Text(100), CODE INT, IDCA Text(100), IOTA Text(100), REF Text(100), WCA Text(100), WWL Text(100));
CREATE TABLE IDCA (ID INTEGER PRIMARY KEY AUTOINCREMENT, CODE INT, DESCRIZIONE Text(100), IDCA Text(100));
