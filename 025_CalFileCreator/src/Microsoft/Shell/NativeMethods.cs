using System;
using System.Runtime.InteropServices;
using System.ComponentModel;

namespace Microsoft.Shell
{
    /// <summary>
    /// WParam and LParam constants, HRESULTs,
    /// and other such information specific to unmanaged
    /// APIs that Microsoft.Shell needs to use.
    /// </summary>
    [System.Security.SuppressUnmanagedCodeSecurity]
    internal static class NativeMethods
    {

        public delegate IntPtr MessageHandler(WM uMsg, IntPtr wParam, IntPtr lParam, out bool handled);


        [DllImport("shell32.dll", EntryPoint = "CommandLineToArgvW", CharSet = CharSet.Unicode)]
        static extern IntPtr _CommandLineToArgvW([MarshalAs(UnmanagedType.LPWStr)] string cmdLine, out int numArgs);

        /// <summary>
        /// Frees the block that CommandLineToArgvW returns.
        /// </summary>
        [DllImport("kernel32.dll", EntryPoint = "LocalFree", SetLastError = true)]
        static extern IntPtr _LocalFree(IntPtr hMem);

        /// <summary>
        /// Takes a command line and does args parsing on it
        /// by marshalling to Win32 API CommandLineToArgvW.
        /// Throws Win32Exception if there's a failure to
        /// interop.
        /// </summary>
        public static string[] CommandLineToArgvW(string cmdLine)
        {
            // Starting at IntPtr.Zero lets the finally block run on every path, including after
            // the Win32Exception.
            IntPtr argv = IntPtr.Zero;
            try
            {
                int numArgs = 0;

                argv = _CommandLineToArgvW(cmdLine, out numArgs);
                if (argv == IntPtr.Zero)
                {
                    throw new Win32Exception();
                }

                var result = new string[numArgs];

                for (int i = 0; i < numArgs; ++i)
                {
                    // argv is an array of pointers, so element i sits i * pointer-size bytes in.
                    // That is 8 bytes apart in a 64-bit process and 4 in a 32-bit one.
                    IntPtr currArg = Marshal.ReadIntPtr(argv, i * Marshal.SizeOf(typeof(IntPtr)));
                    // Each string is copied into managed memory before the block is freed.
                    result[i] = Marshal.PtrToStringUni(currArg);
                }

                return result;
            }
            finally
            {
                _LocalFree(argv);
            }
        }
    }
}
