/*
 * P/Invoke declarations for user32 and kernel32. Form1 finds the player window by its title with
 * FindWindow and posts each command to it as a key-down and key-up pair.
 */
using System;
using System.Runtime.InteropServices;

namespace MidRadioCtlServer
{
	//Windows API の宣言
	internal static class Win32API
	{
		public enum INSERTAFTER
		{
			/// <summary>
			/// Values passed as hWndInsertAfter to SetWindowPos; WINPOSFLAG values go in uFlags.
			/// </summary>
			HWND_TOPMOST = -1,
			HWND_NOTOPMOST = -2
		}

		public enum WINPOSFLAG
		{
			SWP_NOSIZE = 1,
			SWP_NOMOVE = 2
		}

		public const int WM_KEYDOWN = 0x100;
		public const int WM_KEYUP = 0x101;

		[DllImport("user32.dll")]
		public static extern bool SetWindowPos(IntPtr hWnd, IntPtr hWndInsertAfter, int X, int Y, int cx, int cy, int uFlags);

		[DllImport("user32.dll")]
		public static extern bool SetForegroundWindow(IntPtr hWnd);

		/// <summary>
		/// Returns the handle as an int, and 0 when no window has that class or title.
		/// </summary>
		[DllImport("user32.dll")]
		public static extern int FindWindow(string lpClassName, string lpWindowName);

		[DllImport("user32.dll")]
		public static extern bool PostMessage(int hWnd, int Msg, int wParam, int lParam);

		[DllImport("kernel32")] // not "kernel32.dll": Mono maps that name to its own library
		public static extern void OutputDebugString(string lpOutputString);

		//指定したウインドウを前面に出す
		public static void SetFocusWindow(IntPtr hWnd)
		{
			SetForegroundWindow(hWnd);
		}
	}
}
