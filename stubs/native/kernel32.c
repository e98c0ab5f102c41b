/* Stand-in for the kernel32.dll entry points brilaNo declares: GetDriveType (Save records
 * removable drives) answers fixed drive for every path; Sleep (WebShare) waits. */
#include <unistd.h>

#define DRIVE_FIXED 3

long GetDriveType(const void *root) { (void)root; return DRIVE_FIXED; }
long GetDriveTypeA(const void *root) { return GetDriveType(root); }
long GetDriveTypeW(const void *root) { return GetDriveType(root); }

void Sleep(long long milliseconds)
{
    if (milliseconds > 0)
        usleep((useconds_t)(milliseconds * 1000));
}
