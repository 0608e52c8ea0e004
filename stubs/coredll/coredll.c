/* Stand-in for coredll.dll, the Pocket PC's own system library (not rebuilt here).
   PostMessage records each message it is given as one line "hWnd msg wParam lParam"
   (decimal) in the file named by COREDLL_LOG, default coredll.log in the working folder,
   and returns success. */
#include <stdio.h>
#include <stdlib.h>
#include <stdint.h>

int PostMessage(intptr_t hWnd, int msg, int wParam, int lParam)
{
    const char *path = getenv("COREDLL_LOG");
    FILE *log = fopen(path ? path : "coredll.log", "a");
    if (log == NULL) return 0;
    fprintf(log, "%ld %d %d %d\n", (long)hWnd, msg, wParam, lParam);
    fclose(log);
    return 1;
}
