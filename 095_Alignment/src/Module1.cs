/*
 * Brings an already running copy of this program to the front and ends the current one.
 * ActivatePrevInstance first looks for another process with the same name that has a main window,
 * restores and focuses it, then ends the app. Failing that, it finds a window by application title
 * under three class names and does the same with the window GetWindow returns for it.
 */
using System.Runtime.CompilerServices;
using System.Runtime.InteropServices;
using Microsoft.VisualBasic;
using Microsoft.VisualBasic.CompilerServices;
using Alignment.My;
using Alignment.My.Resources;

namespace Alignment
{
	[StandardModule]
	static class Module1
	{
		public const short GW_HWNDPREV = 3;
		[DllImport("user32", EntryPoint = "OpenIcon", CharSet = CharSet.Ansi, ExactSpelling = true, SetLastError = true)]
		public static extern int OpenIcon(int hwnd);
		[DllImport("user32", EntryPoint = "FindWindowA", CharSet = CharSet.Ansi, ExactSpelling = true, SetLastError = true)]
		public static extern int FindWindow([MarshalAs(UnmanagedType.VBByRefStr)] ref string lpClassName, [MarshalAs(UnmanagedType.VBByRefStr)] ref string lpWindowName);
		[DllImport("user32", EntryPoint = "GetWindow", CharSet = CharSet.Ansi, ExactSpelling = true, SetLastError = true)]
		public static extern int GetWindow(int hwnd, int wCmd);
		[DllImport("user32", EntryPoint = "SetForegroundWindow", CharSet = CharSet.Ansi, ExactSpelling = true, SetLastError = true)]
		public static extern int SetForegroundWindow(int hwnd);
		[MethodImpl(MethodImplOptions.NoInlining | MethodImplOptions.NoOptimization)]
		public static void ActivatePrevInstance()
		{
			string sTitle = My.MyProject.Application.Info.Title;
			System.Diagnostics.Process current = System.Diagnostics.Process.GetCurrentProcess();
			foreach (System.Diagnostics.Process p in System.Diagnostics.Process.GetProcessesByName(current.ProcessName))
			{
				// Skips the current process and any copy without a main window, which has nothing
				// to restore.
				if (p.Id == current.Id || p.MainWindowHandle == System.IntPtr.Zero) continue;
				int hMain = p.MainWindowHandle.ToInt32();
				OpenIcon(hMain);
				SetForegroundWindow(hMain);
				// EndApp ends the application, so the loop never reaches a second copy.
				ProjectData.EndApp();
			}
			string sClass = "ThunderRTMain";
			int hPrevInstance = FindWindow(ref sClass, ref sTitle);
			// Each class name is tried only when the previous lookup returned 0.
			if (hPrevInstance == 0) { sClass = "ThunderRT5Main"; hPrevInstance = FindWindow(ref sClass, ref sTitle); }
			if (hPrevInstance == 0) { sClass = "ThunderRT6Main"; hPrevInstance = FindWindow(ref sClass, ref sTitle); }
			// With no match the method returns normally and startup continues.
			if (hPrevInstance == 0) return;
			// GW_HWNDPREV (3) makes GetWindow return the window just above hPrevInstance in Z
			// order, and that window is the one restored.
			int hWnd = GetWindow(hPrevInstance, GW_HWNDPREV);
			int ret = OpenIcon(hWnd);
			ret = SetForegroundWindow(hWnd);
			ProjectData.EndApp();
		}
	}
}
