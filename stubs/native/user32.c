/* Stand-in for the Windows USER32 window call the program uses; Mono loads this as
   libuser32.so. Window stacking is left to the X window manager, so this only reports success. */
int BringWindowToTop(void *hwnd) { (void)hwnd; return 1; }
