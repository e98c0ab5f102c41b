/* Stand-in for mpr.dll WNetGetConnection (translateDriveLetter): no drive is a mapped network
 * drive here, so the answer is ERROR_NOT_CONNECTED and the caller keeps the path as it is. */
#define ERROR_NOT_CONNECTED 2250

long WNetGetConnection(const char *local, char *remote, int *length)
{ (void)local; (void)remote; (void)length; return ERROR_NOT_CONNECTED; }
long WNetGetConnectionA(const char *local, char *remote, int *length)
{ return WNetGetConnection(local, remote, length); }
