/* Stand-in for coredll.dll, the Windows CE system library: there is no HHTaskBar window here. */
int FindWindow(const char *className, const char *windowName) { return 0; }
int ShowWindow(int hWnd, int nCmdShow) { return 0; }
int EnableWindow(int hWnd, int bEnable) { return 0; }
