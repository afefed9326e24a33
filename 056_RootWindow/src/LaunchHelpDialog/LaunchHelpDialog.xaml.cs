/*
 * Imports Win32 PostMessage from User32.dll, which queues a message for a window without waiting
 * and returns whether posting succeeded.
 */
using System.Runtime.InteropServices;

namespace LaunchHelpDialog
{
    internal static class NativeMethods
    {
        [DllImport("User32.dll", EntryPoint = "PostMessage")]
        internal static extern bool PostMessage(
            [In] System.IntPtr hWnd,
            [In] int Msg,
            [In] System.IntPtr wParam,
            [In] System.IntPtr lParam);
    }
}
