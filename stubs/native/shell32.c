/* Stand-in for the shell32.dll functions the program declares (Mono has no shell32): a known
   folder is the user's home folder, and change notices have no shell to reach. */
#include <stdint.h>
#include <stdlib.h>
#include <string.h>

int SHGetKnownFolderPath(const void *folder_id, unsigned int flags, intptr_t token, uint16_t **path)
{
    const char *home = getenv("HOME");
    size_t n = home ? strlen(home) : 0, i;
    if (n == 0) return (int)0x80004005; /* E_FAIL */
    *path = malloc((n + 1) * sizeof(uint16_t));
    for (i = 0; i < n; i++) (*path)[i] = (unsigned char)home[i];
    (*path)[n] = 0;
    return 0;
}

void SHChangeNotify(int event_id, int flags, int item1, int item2) { }
