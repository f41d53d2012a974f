/*
 * Stand-in for Windows' user32.dll and the MidRadio Player window, used only under Mono.
 * Built into libuser32.so; Mono finds it through LD_LIBRARY_PATH for DllImport("user32.dll").
 * There is no player here: FindWindow answers a fixed handle for its title, and every call
 * prints one line on stderr so that a run shows what the server did to the player.
 */
#include <stdio.h>
#include <string.h>

#define MIDRADIO_PLAYER_HWND 0x1234

int FindWindow(const char *lpClassName, const char *lpWindowName)
{
	int hwnd = (lpWindowName != NULL && strcmp(lpWindowName, "MidRadio Player") == 0) ? MIDRADIO_PLAYER_HWND : 0;
	fprintf(stderr, "user32: FindWindow(%s, %s) = 0x%x\n", lpClassName ? lpClassName : "NULL",
		lpWindowName ? lpWindowName : "NULL", hwnd);
	return hwnd;
}

int PostMessage(int hWnd, int Msg, int wParam, int lParam)
{
	fprintf(stderr, "user32: PostMessage(0x%x, msg=0x%x, key=0x%x, 0x%x)\n", hWnd, Msg, wParam, lParam);
	return hWnd != 0;
}

int SetWindowPos(void *hWnd, void *hWndInsertAfter, int X, int Y, int cx, int cy, int uFlags)
{
	fprintf(stderr, "user32: SetWindowPos(%p, %ld, %d, %d, %d, %d, flags=0x%x)\n", hWnd,
		(long)hWndInsertAfter, X, Y, cx, cy, uFlags);
	return hWnd != NULL;
}

int SetForegroundWindow(void *hWnd)
{
	fprintf(stderr, "user32: SetForegroundWindow(%p)\n", hWnd);
	return hWnd != NULL;
}
