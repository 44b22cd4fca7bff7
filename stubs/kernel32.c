/* Stand-in for Windows' kernel32.dll: only GetWindowsDirectoryA, which the program declares to
   find where its trial file lives. The Windows directory is one fixed folder of this machine, made
   with its system32\drivers on the first call. */
#include <string.h>
#include <sys/stat.h>

#define WINDOWS_DIR "/var/lib/lyrical/Windows"

long long GetWindowsDirectoryA(char *buffer, long long size)
{
    long long length = (long long)strlen(WINDOWS_DIR);
    mkdir("/var/lib/lyrical", 0755);
    mkdir(WINDOWS_DIR, 0755);
    mkdir(WINDOWS_DIR "/system32", 0755);
    mkdir(WINDOWS_DIR "/system32/drivers", 0755);
    if (buffer == NULL || size <= length)
        return length + 1;
    memcpy(buffer, WINDOWS_DIR, (size_t)length + 1);
    return length;
}
