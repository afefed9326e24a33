/*
 * Asks the host window to open a help topic. It posts a window message to the main frame, whose
 * handle arrives on the command line as /MainWnd:<number>. When that argument is missing, the
 * request is dropped.
 */
using System;
using System.Runtime.InteropServices;


namespace LaunchHelpDialog
{
    public class HelpLauncher
    {
        public void LaunchHelp(int _helpID)
        {
            IntPtr mainWndHWND = this.GetPcdmisMainFrameID();
            if (mainWndHWND == new IntPtr(-1))
            {
                return;
            }
            // The help ID is added to a fixed offset; for example, ID 5 gives 0x00080005.
            IntPtr lParam = new IntPtr(0x00080000 + _helpID);
            IntPtr wParam = new IntPtr(0x00000000);
            // The offset help ID reaches the host as lParam and zero as wParam.
            NativeMethods.PostMessage(mainWndHWND, NativeMethods.OnHelpDialog, wParam, lParam);
        }

        IntPtr GetPcdmisMainFrameID()
        {
            var args = Environment.GetCommandLineArgs();
            foreach (var item in args)
            {
                if (item.StartsWith("/MainWnd:"))
                {
                    return this.GetIWinDFromArgument(item);
                }
            }

            // -1 is the not-found marker that LaunchHelp checks for.
            return new IntPtr(-1);
        }

        IntPtr GetIWinDFromArgument(string argument)
        {
            var split = argument.Split(':');
            // Exactly one colon is expected: /MainWnd:1234 yields 1234, and any other split
            // returns -1. A value that is not a number makes Convert.ToInt64 throw
            // FormatException.
            if (split.Length == 2)
            {
                return new IntPtr(Convert.ToInt64(split[1]));
            }

            return new IntPtr(-1);
        }
    }

    internal static class NativeMethods
    {
        public const uint OnHelpDialog = 869;

        [DllImport("user32")]
        public static extern IntPtr PostMessage(IntPtr p_hWnd, uint Msg, IntPtr wParam, IntPtr lParam);
    }
}
