using System;
using System.Runtime.InteropServices;

namespace ConfigServerBridge.Helpers
{
    /// <summary>
    /// The Win32 PostMessage that ClientApplicationHelper posts the host's import messages with (as DefaultsDialog and
    /// LaunchHelpDialog declare it for their own messages).
    /// </summary>
    internal static class NativeMethods
    {
        [DllImport("User32.dll")]
        internal static extern bool PostMessage(IntPtr hWnd, int Msg, IntPtr wParam, IntPtr lParam);
    }
}
