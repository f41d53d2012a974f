/*
 * Stand-in for Windows' kernel32.dll, used only under Mono.
 * Built into libkernel32.so; Mono finds it through LD_LIBRARY_PATH for DllImport("kernel32").
 * OutputDebugString prints its text on stderr instead of a debugger.
 */
#include <stdio.h>

void OutputDebugString(const char *lpOutputString)
{
	fprintf(stderr, "kernel32: OutputDebugString(%s)\n", lpOutputString ? lpOutputString : "NULL");
}
