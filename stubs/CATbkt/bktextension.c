/* Stand-in for the BKT CAT extension DLLs of the ICOM radios (bktextension.dll for the IC-706,
 * bktextension7k.dll, bktextension71k.dll, bktextension73k.dll, CatBktExtension.dll): the same
 * exports, answering as a machine with no radio attached. ExtInit reports no radio (false); the
 * frequency reads 0 and the mode 0 (stand-by); settings sent to the radio go nowhere. The
 * versions are the ones the DLL's callers document (DLL 105, program 39). */
#include <stdbool.h>

bool ExtInit(void) { return false; }
int ExtGetVersionDLL(void) { return 105; }
int ExtGetVersionPrg(void) { return 39; }
int ExtGetFrequency(void) { return 0; }
void ExtSetFrequency(int fr) { (void)fr; }
void ExtExit(int n) { (void)n; }
int ExtGetMode(void) { return 0; }
void ExtSetMode(int mode) { (void)mode; }
void ExtSetHwnd(int h) { (void)h; }
