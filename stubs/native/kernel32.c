/* Stand-in for the kernel32.dll entry point brilaNo declares: GetDriveType (Save records
 * removable drives) answers fixed drive for every path. */

#define DRIVE_FIXED 3

long GetDriveType(const void *root) { (void)root; return DRIVE_FIXED; }
long GetDriveTypeA(const void *root) { return GetDriveType(root); }
long GetDriveTypeW(const void *root) { return GetDriveType(root); }
