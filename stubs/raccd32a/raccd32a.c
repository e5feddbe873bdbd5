/* Stand-in for raccd32a.dll, the reader of the RAC callbook CD: the same exports, answering as a
 * machine with no CD. The version is 0; the database check and the call look-up fail with error
 * code 1 (no database at the drive given), and the info buffer is left as the caller gave it. */
void sGetVersionNr(int *version) { *version = 0; }
void sCheckDatabaseFormat(const char *drive, int *result, int *error) { (void)drive; *result = 0; *error = 1; }
void sGetCallInfo(const char *drive, const char *call, char *info, int *error) { (void)drive; (void)call; (void)info; *error = 1; }
