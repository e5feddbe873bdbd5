-- FilesAward\OCEANIA.mdb: award reference tables (SQLite, opened through the OleDb stand-in in stubs/OleDb),
-- with the tables and columns that the programs' SQL reads; empty in this plain form.
CREATE TABLE AUSTRALIA (ID INTEGER PRIMARY KEY AUTOINCREMENT, CODE INT, COUNTY Text(100), COUNTY2 Text(100), COUNTY3 Text(100), CQ_ZONE Text(100), ID_PREF Text(100), ITU_ZONE Text(100), OBL_CODE Text(100), PREFIX Text(100), PRFX Text(100), STATE Text(100), SUBDIVISION Text(100), WAS Text(100), ZIP Text(100));
