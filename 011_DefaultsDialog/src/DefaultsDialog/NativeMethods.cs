/*
 * Declares the Win32 PostMessage import, which the help launcher uses to queue a help message for
 * another window without waiting.
 */
using System.Runtime.CompilerServices;
using System;
using System.Runtime.InteropServices;
using System.CodeDom.Compiler;

namespace DefaultsDialog
{
    static class NativeMethods
    {
        [DllImport("User32.dll")]
        internal static extern bool PostMessage(IntPtr hWnd, int Msg, IntPtr wParam, IntPtr lParam);
    }
}
