/*
 * Splits a command-line string into arguments by calling shell32's CommandLineToArgvW, then copies
 * each returned wide string into a managed array. The native block is released with LocalFree in a
 * finally, including when copying fails. Also declares a window-message handler delegate.
 */
using System;
using System.ComponentModel;
using System.Runtime.InteropServices;
using System.Security;

namespace Microsoft.Shell;

[SuppressUnmanagedCodeSecurity]
internal static class NativeMethods
{
    [DllImport("shell32.dll", EntryPoint = "CommandLineToArgvW", CharSet = CharSet.Unicode)]
    private static extern IntPtr _CommandLineToArgvW([MarshalAs(UnmanagedType.LPWStr)] string cmdLine, out int numArgs);

    [DllImport("kernel32.dll", EntryPoint = "LocalFree", SetLastError = true)]
    private static extern IntPtr _LocalFree(IntPtr hMem);

    /// <summary>
    /// Splits a command line into its arguments
    /// </summary>
    public static string[] CommandLineToArgvW(string cmdLine)
    {
        IntPtr argumentArray = IntPtr.Zero;
        try
        {
            int argumentCount = 0;

            argumentArray = _CommandLineToArgvW(cmdLine, out argumentCount);
            // A zero pointer means the native split failed, and it is reported as a
            // Win32Exception.
            if (argumentArray == IntPtr.Zero)
            {
                throw new Win32Exception();
            }

            var arguments = new string[argumentCount];
            for (int index = 0; index < argumentCount; index++)
            {
                // Each slot is one pointer wide, so on a 64-bit process index 2 is read at byte
                // offset 16.
                IntPtr argumentPointer = Marshal.ReadIntPtr(argumentArray, index * Marshal.SizeOf(typeof(IntPtr)));
                arguments[index] = Marshal.PtrToStringUni(argumentPointer);
            }

            return arguments;
        }
        finally
        {
            // If the call failed, argumentArray is still IntPtr.Zero here.
            _LocalFree(argumentArray);
        }
    }

    public delegate IntPtr MessageHandler(WM uMsg, IntPtr wParam, IntPtr lParam, out bool handled);
}
