/*
 * Holds fixed identity strings and mutable process-wide settings as static members, and builds the
 * versioned common data path from them. The version comes from a native call made while the
 * current directory is temporarily moved, and a constant is used when that call fails.
 */
using System;
using System.IO;
using System.Runtime.InteropServices;

namespace CalFileCreator.Models
{
    public static class AppSettings
    {
        /// <summary>
        /// Resolved on first call, so a missing DLL surfaces as an exception that VersionString
        /// catches.
        /// </summary>
        [DllImport("PCDUTILITIES.dll", CallingConvention = CallingConvention.Cdecl, CharSet = CharSet.Unicode, EntryPoint = "GetProductVersion")]
        static private extern IntPtr GetProductVersion();
        
        /// <summary>
        /// Only the address and server path start as empty strings; UserName and Password stay null
        /// until assigned.
        /// </summary>
        static AppSettings()
        {
            TcpIPAddress = "";
            RenishawEquatorServerPath = "";
        }

        public static string CompanyName
        {
            get
            {
                return "Garrolor";
            }
        }

        public static string ProductName
        {
            get
            {
                return "PC-DMIS";
            }
        }

        public static string ModuleName
        {
            get
            {
                return "CalFileCreator";
            }
        }

        public static string VersionString
        {
            get
            {
                // Saved so the finally block can restore it; the current directory is
                // process-wide, so other code sees the change in the meantime.
                string currentDir = Directory.GetCurrentDirectory();
                try
                {
                    // The relative suffix is combined with the current directory path
                    // so a separator is placed between them.
                    Directory.SetCurrentDirectory(Path.Combine(currentDir, "..\\..\\..\\"));
                    return Marshal.PtrToStringAnsi(GetProductVersion());
                }
                catch
                {
                    // Any failure, including one from SetCurrentDirectory, yields this fixed
                    // string instead of an exception.
                    return "2024.1";
                }
                finally
                {
                    Directory.SetCurrentDirectory(currentDir);
                }
            }
        }
        static public string TcpIPAddress { get; set; }
        static public string RenishawEquatorServerPath { get; set; }
        static public string UserName { get; set; }
        static public string Password { get; set; }
        /// <summary>
        /// Gives %PROGRAMDATA%\Garrolor\PC-DMIS\&lt;version&gt;\CalFileCreator; the version comes
        /// from VersionString.
        /// </summary>
        public static string GetSystemHiddenDataPath()
        {
            string temp = Environment.ExpandEnvironmentVariables("%PROGRAMDATA%");
            return Path.Combine(temp.ToString(), AppSettings.CompanyName, AppSettings.ProductName, VersionString, ModuleName);
        }
    }
}
