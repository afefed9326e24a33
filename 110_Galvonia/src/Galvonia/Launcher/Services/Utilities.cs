/*
 * Extension helpers that identify, focus and compare the running target process, plus one that
 * derives a key from an exe path. The process arguments are the anonymous {Path, ID} objects
 * returned by ConfigurationModel.GetRunningProcess, recovered here with CastByExample. The focus
 * and foreground checks call user32 directly.
 */
using System;
using System.Diagnostics;
using System.Runtime.InteropServices;
using System.Text.RegularExpressions;

namespace Galvonia.Launcher.Services
{
    public static class Utilities
    {
        [DllImport("user32.dll")]
        public static extern void SwitchToThisWindow(IntPtr i_HWnd, bool i_FAltTab);

        [DllImport("user32.dll", ExactSpelling = true, CharSet = CharSet.Auto)]
        private static extern IntPtr GetForegroundWindow();

        [DllImport("user32.dll", CharSet = CharSet.Auto, SetLastError = true)]
        private static extern int GetWindowThreadProcessId(IntPtr handle, out int processId);

        /// <summary>
        /// Strips colons, spaces and all other non-word characters; for example C:\Apps\Tool.exe
        /// gives CAppsToolexe. Empty or null input returns i_DefaultKey.
        /// </summary>
        public static string GetApplicationKey(this string i_ExeFullPath, string i_DefaultKey)
        {
            if (String.IsNullOrEmpty(i_ExeFullPath))
                return i_DefaultKey;
            Regex regex = new Regex(@"[\: \W]");
            return regex.Replace(i_ExeFullPath, "");
        }

        /// <summary>
        /// The example is used only for its type, which lets callers name an anonymous type; the
        /// cast throws InvalidCastException if the object's type differs.
        /// </summary>
        public static T CastByExample<T>(object i_Input, T i_Example)
        {
            return (T)i_Input;
        }

        public static Process GetProcess(this object i_ProcessRunning)
        {
            try
            {
                // The uint ID is narrowed to int; a failed cast or a process that has already
                // exited ends in the catch and returns null.
                var processId = (int)CastByExample(i_ProcessRunning, new {Path = "", ID = (uint) 0}).ID;
                return Process.GetProcessById(processId);
            }
            catch (Exception e)
            {
                Console.WriteLine(e);
                return null;
            }
        }

        public static void FocusProcess(this object i_ProcessRunning)
        {
            var p = GetProcess(i_ProcessRunning);

            // GetProcess can return null, in which case there is no window to switch to.
            if (p == null)
                return;
            Utilities.SwitchToThisWindow(p.MainWindowHandle, true);
        }

        /// <summary>
        /// Compares the process that owns the foreground window with the target; when the target
        /// cannot be found, its null id never matches, so the result is false.
        /// </summary>
        public static bool ApplicationIsActivated(this object i_ProcessRunning)
        {
            var activatedHandle = GetForegroundWindow();
            if (activatedHandle == IntPtr.Zero)
            {
                return false; // No window is currently activated
            }

            int activeProcessId;
            GetWindowThreadProcessId(activatedHandle, out activeProcessId);

            int? processId = GetProcess(i_ProcessRunning)?.Id;
            return activeProcessId == processId;
        }

        /// <summary>
        /// Compares executable paths, not file versions: an exact, case-sensitive string match
        /// against the full path of the command-line exe.
        /// </summary>
        public static bool IsSameVersion(this object i_ProcessRunning)
        {
            var myExePath = Galvonia.Launcher.Utilities.CommandLine.GetExeFullPath();
            var exePath = CastByExample(i_ProcessRunning, new {Path = "", ID = (uint) 0}).Path;
            try
            {
                if (exePath == myExePath)
                    return true;
            }
            catch (Exception e)
            {
                Console.WriteLine(e);
            }

           return false;
        }
    }
}
