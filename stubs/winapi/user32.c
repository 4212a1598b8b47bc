/*
 * Stand-in for Windows' user32.dll, built into libuser32.so beside talriTec.exe off Windows, where
 * Mono finds it for the program's `Lib "user32"` declarations. It is a plain stand-in that lets the
 * code run: there is no Windows window manager here, so nothing is brought to the front, restored
 * or dragged; each call only answers as Windows does when it has nothing to do.
 */
#include <stdint.h>

/* No other window is in the foreground: ForceForegroundWindow then calls SetForegroundWindow. */
void *GetForegroundWindow(void) { return 0; }

int SetForegroundWindow(void *hWnd) { (void)hWnd; return 1; }

/* Every window belongs to the same (the only) thread, so no input is attached. */
int GetWindowThreadProcessId(void *hWnd, int lpdwProcessId) { (void)hWnd; (void)lpdwProcessId; return 1; }

int AttachThreadInput(int idAttach, int idAttachTo, int fAttach) { (void)idAttach; (void)idAttachTo; (void)fAttach; return 1; }

/* Declared As Long (64 bits) by the program. */
int64_t IsIconic(void *hWnd) { (void)hWnd; return 0; }

int ShowWindow(void *hWnd, int nCmdShow) { (void)hWnd; (void)nCmdShow; return 1; }

void ReleaseCapture(void) { }

/* WM_NCLBUTTONDOWN and every other message: nothing handles them here. */
int SendMessageA(int hWnd, int wMsg, int wParam, int lParam) { (void)hWnd; (void)wMsg; (void)wParam; (void)lParam; return 0; }
