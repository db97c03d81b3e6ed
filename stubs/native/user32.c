/* Stand-in for the user32.dll functions the program declares (Mono has no user32): there is no
   Windows message queue, so messages and beeps go nowhere and report success. */
#include <stdint.h>

intptr_t SendMessage(intptr_t hwnd, int msg, int wparam, intptr_t *lparam) { return 0; }
int SendMessageW(intptr_t hwnd, int msg, int wparam, intptr_t *lparam) { return 0; }
int HideCaret(intptr_t hwnd) { return 1; }
int MessageBeep(unsigned int type) { return 1; }
