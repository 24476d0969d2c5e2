using System;
using System.Runtime.InteropServices;

namespace TransferStudio
{
	internal static class Win32
	{
		[DllImport("User32.dll")]
		public static extern bool ShowWindow(IntPtr hWnd, int nCmdShow);
	}
}
