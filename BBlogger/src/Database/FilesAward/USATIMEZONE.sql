-- FilesAward\USATIMEZONE.mdb: award reference tables (SQLite, opened through the OleDb stand-in in stubs/OleDb),
-- with the tables and columns that the programs' SQL reads; empty in this plain form.
CREATE TABLE USATZ (ID INTEGER PRIMARY KEY AUTOINCREMENT, CODE INT, LEGAL_H Text(100), OFFSET Text(100), STATE Text(100));
