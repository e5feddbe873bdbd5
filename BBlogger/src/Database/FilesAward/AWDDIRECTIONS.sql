-- FilesAward\AWDDIRECTIONS.mdb: award reference tables (SQLite, opened through the OleDb stand-in in stubs/OleDb),
-- with the tables and columns that the programs' SQL reads; empty in this plain form.
CREATE TABLE AWDDIR (ID INTEGER PRIMARY KEY AUTOINCREMENT, ACTIVE_DXCC Text(100), AWARD Text(100), IOCA Text(100), QSO_VALID_FROM datetime,
  NATION Text(100), SPONSOR Text(255), MANAGER Text(100), ADDRESS Text(255), ZIP Text(20), TOWN Text(100), COUNTRY Text(100),
  WARC_FROM datetime, INFO Text(255), NOTE Memo);
CREATE TABLE IOCA (ID INTEGER PRIMARY KEY AUTOINCREMENT, IOCA Text(100), IOTA Text(100));
