namespace RoughnessEvaluation
{
    using System;
    using System.Runtime.InteropServices;

    /// <summary>The user32 calls the window behaviours send to the host window that owns a dialog.</summary>
    internal static class NativeMethods
    {
        public const int WM_SETFOCUS = 0x0007;
        public const int WM_CLOSE = 0x0010;

        [DllImport("user32.dll", CharSet = CharSet.Auto)]
        public static extern IntPtr SendMessage(IntPtr hWnd, int Msg, IntPtr wParam, IntPtr lParam);

        [DllImport("user32.dll", CharSet = CharSet.Auto)]
        [return: MarshalAs(UnmanagedType.Bool)]
        public static extern bool PostMessage(IntPtr hWnd, int Msg, IntPtr wParam, IntPtr lParam);
    }
}
