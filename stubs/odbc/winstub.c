/*
 * Stand-in for the Windows DLLs ODBCCP32.DLL (ODBC installer) and advapi32 (registry), which
 * PublicModule's CreateSystemDSN (run when MDIWarehouse loads) and MakeDSN call through Declare.
 * There is no ODBC installer and no registry here: App.config's dllmap sends both DLL names to
 * this library (libwinstub.so, built next to App.exe by App.vbproj), whose functions report
 * failure the way the Windows ones do, so the callers take their "not done" paths.
 */

/* BOOL SQLConfigDataSource(HWND, WORD, LPCSTR, LPCSTR): FALSE, no data source was made. */
long SQLConfigDataSource(long hwndParent, long request, const char *driver, const char *attributes)
{
    return 0;
}

#define ERROR_FILE_NOT_FOUND 2

/* The registry key of the DSN does not exist. */
long RegOpenKeyExA(long hKey, const char *subKey, long options, long samDesired, long *result)
{
    return ERROR_FILE_NOT_FOUND;
}

long RegQueryValueExA(long hKey, const char *valueName, long reserved, long *type, char *data, long *dataLength)
{
    return ERROR_FILE_NOT_FOUND;
}

long RegCloseKey(long hKey)
{
    return 0;
}
