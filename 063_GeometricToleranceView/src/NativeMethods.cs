using System;
using System.Runtime.InteropServices;

namespace GeometricToleranceView
{
    /// <summary>
    /// The Win32 call the help commands use: WM_HELP (869) with the help id, posted to the host's frame window.
    /// </summary>
    internal static class NativeMethods
    {
        [DllImport("user32.dll", CharSet = CharSet.Auto)]
        [return: MarshalAs(UnmanagedType.Bool)]
        internal static extern bool PostMessage(IntPtr hWnd, int msg, IntPtr wParam, IntPtr lParam);
    }
}
