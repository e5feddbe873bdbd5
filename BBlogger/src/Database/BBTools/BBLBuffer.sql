-- BBTools\BBLBuffer.mdb: the buffer of the Fast QSO window (FormQSOFast), whose QSOs wait here until its
-- send thread writes them into the log (SQLite, opened through the OleDb stand-in in stubs/OleDb).
-- The columns in the order FormQSOFast.CreaTabella names them: ElaboraQSO reads SELECT * by position.
CREATE TABLE FastQSOBuffer (ID INTEGER PRIMARY KEY AUTOINCREMENT, MYCALL Text(20), LOGNAME Text(255), DATAORA datetime,
  CALLSIGN Text(255), RSTs Text(10), RSTr Text(10), MODO Text(20), BANDA Text(10), FREQ Text(20), NAMEOM Text(255),
  QTH Text(255), COMMENT Text(255), QSL_MANAGER Text(20), LOCATOR Text(10), DATAUTCOFF datetime, PROP Text(25),
  SATNAME Text(40), SATMODE Text(5), PWR Text(10), MYLOCATOR Text(10), LOGONLINE bit, RISULTATO Text(255), OPERATOR Text(20));
