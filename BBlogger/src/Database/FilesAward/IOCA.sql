-- FilesAward\IOCA.mdb: award reference tables (SQLite, opened through the OleDb stand-in in stubs/OleDb),
-- with the tables and columns that the programs' SQL reads; empty in this plain form.
CREATE TABLE IOCA (ID INTEGER PRIMARY KEY AUTOINCREMENT, IOCA Text(100), IOTA Text(100));
CREATE TABLE TABELLAABBAZIE (ID INTEGER PRIMARY KEY AUTOINCREMENT, CODE INT, COMUNE Text(100), DAIN Text(100), DCI Text(100), ID_DAI Text(100), IOCA Text(100), LOCALITA Text(100), MIA Text(100), NOME Text(100), PROVINCIA Text(100), REF_DDI Text(100), SECOLO Text(100), VFOA Text(100), WWL Text(100));
