/* Stand-in for Windows' psapi.dll: EmptyWorkingSet gives the memory that the process's allocator holds free
   back to the system, as trimming the working set does. Only the calling process can be trimmed here. */
#include <malloc.h>

int EmptyWorkingSet(int hProcess)
{
    (void)hProcess;
    malloc_trim(0);
    return 1;
}
