/* Stand-in for the one Windows kernel32 function that Keycode calls, GetVolumeInformationA,
   built into libkernel32.so so that Mono finds it (on LD_LIBRARY_PATH). It fills the volume
   serial number with the id of the file system at the given root ("c:\" and any other drive
   stand for "/") and returns nonzero; it returns 0 when that file system can't be read. */
#include <ctype.h>
#include <sys/statvfs.h>

int GetVolumeInformationA(const char *lpRootPathName, char *lpVolumeNameBuffer, int nVolumeNameSize,
                          int *lpVolumeSerialNumber, int *lpMaximumComponentLength, int *lpFileSystemFlags,
                          char *lpFileSystemNameBuffer, int nFileSystemNameSize)
{
    struct statvfs fs;
    const char *root = lpRootPathName;
    if (root == 0 || (isalpha((unsigned char)root[0]) && root[1] == ':'))
        root = "/";
    if (statvfs(root, &fs) != 0)
        return 0;
    if (lpVolumeSerialNumber)
        *lpVolumeSerialNumber = (int)fs.f_fsid;
    return 1;
}
