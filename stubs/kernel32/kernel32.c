/* Stand-in for the one Windows kernel32 function commonSC calls (TestLicence.search_DD -> GetVolumeInformation,
 * declared there with DllImport("kernel32.dll")): under Mono there is no kernel32 and the call throws, so the
 * licence check of a registered serial always fails. This gives the volume serial of the file system that holds
 * the given path (a drive letter such as C:\ stands for /), from statvfs's f_fsid, and returns 0 when that fails,
 * as the Windows function does. Built by kernel32.csproj into libkernel32.so (gcc). */
#include <string.h>
#include <sys/statvfs.h>

int GetVolumeInformation(const char *rootPathName, char *volumeNameBuffer, unsigned int volumeNameSize,
                         unsigned int *volumeSerialNumber, unsigned int *maximumComponentLength,
                         unsigned int *fileSystemFlags, char *fileSystemNameBuffer, unsigned int fileSystemNameSize)
{
    struct statvfs st;
    const char *path = rootPathName;
    if (path == NULL || path[0] == '\0' || (path[1] == ':' && (path[2] == '\\' || path[2] == '/' || path[2] == '\0')))
        path = "/";
    if (statvfs(path, &st) != 0)
        return 0;
    if (volumeSerialNumber) *volumeSerialNumber = (unsigned int)(st.f_fsid ^ ((unsigned long long)st.f_fsid >> 32));
    if (maximumComponentLength) *maximumComponentLength = (unsigned int)st.f_namemax;
    if (fileSystemFlags) *fileSystemFlags = 0;
    if (volumeNameBuffer && volumeNameSize > 0) volumeNameBuffer[0] = '\0';
    if (fileSystemNameBuffer && fileSystemNameSize > 0) fileSystemNameBuffer[0] = '\0';
    return 1;
}
