-- FilesDataBase\MANAGER.mdb (as the updater names it): QSL managers (SQLite, opened through the OleDb stand-in in stubs/OleDb).
CREATE TABLE managers (ID INTEGER PRIMARY KEY AUTOINCREMENT, CALL Text(20), MANAG Text(20), ANNO Text(5), INFO Text(50), INFO2 Text(50));
CREATE INDEX managers_call ON managers (CALL);
