// Stand-in for the measuring host (its running instance): the state that every PCDLRN.Application object
// of this process shares, what GetActiveObject("PCDLRN.Application") reaches, and the start-up file.
using System;
using System.IO;

namespace PCDLRN
{
    /// <summary>
    /// The running host of the stand-in. It starts on first use; when the environment variable
    /// PCDLRN_PARTPROGRAM names part program files (separated by the path separator), it opens them, the
    /// last one being the active part program. When the process ends, each open part program that changed
    /// is written back to its file.
    /// </summary>
    public static partial class Host
    {
        public const string ProgId = "PCDLRN.Application";
        public const string StartFileVariable = "PCDLRN_PARTPROGRAM";

        static readonly object sync = new object();
        static bool started;

        internal static PartPrograms PartPrograms;
        internal static ApplicationObjectEvents Events;
        internal static bool Visible;

        internal static void EnsureStarted()
        {
            lock (sync)
            {
                if (started) return;
                started = true;
                Events = new ApplicationObjectEvents();
                PartPrograms = new PartPrograms();
                AppDomain.CurrentDomain.ProcessExit += (s, e) => SaveChanged();
                string files = Environment.GetEnvironmentVariable(StartFileVariable);
                if (!string.IsNullOrEmpty(files))
                {
                    foreach (string f in files.Split(Path.PathSeparator))
                        if (f.Length > 0) PartPrograms.Open(f, "");
                }
            }
        }

        /// <summary>What Marshal.GetActiveObject / GetObject give for a ProgId of the running host.</summary>
        public static object GetActiveObject(string progId)
        {
            if (!string.Equals(progId, ProgId, StringComparison.OrdinalIgnoreCase))
                throw new System.Runtime.InteropServices.COMException("Operation unavailable (" + progId + ")", unchecked((int)0x800401E3));
            return new Application();
        }

        /// <summary>Writes each open part program that changed since it was loaded or saved back to its file.</summary>
        public static void SaveChanged()
        {
            if (PartPrograms == null) return;
            foreach (PartProgram p in PartPrograms.List.ToArray())
                if (p.Changed && !string.IsNullOrEmpty(p.FullName)) p.Save();
        }
    }
}
