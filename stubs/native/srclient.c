/* Stand-in for Windows' Srclient.dll: SRRemoveRestorePoint removes a point from the store of restore points that
   stubs/Wmi lists and stubs/System.Management adds to: "<sequence number>.point" in the folder "SystemRestore"
   under the user's local application data ($XDG_DATA_HOME, else $HOME/.local/share). */
#include <stdio.h>
#include <stdlib.h>
#include <unistd.h>

int SRRemoveRestorePoint(int index)
{
    char path[4096];
    const char *data = getenv("XDG_DATA_HOME");
    const char *home = getenv("HOME");
    if (data && *data)
        snprintf(path, sizeof path, "%s/SystemRestore/%d.point", data, index);
    else
        snprintf(path, sizeof path, "%s/.local/share/SystemRestore/%d.point", home ? home : "", index);
    return unlink(path) == 0 ? 0 : 2; /* ERROR_SUCCESS, else ERROR_FILE_NOT_FOUND */
}
