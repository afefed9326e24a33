/*
 * Supplies fixed naming strings and builds the per-machine data folder from them. The version part
 * comes from a native call made while the working directory is moved three levels up. If that
 * fails for any reason, a fixed fallback string is used instead. The static constructor computes
 * EnvironmentDirectory once, on first use of the class. DatabaseDirectory stays a relative path,
 * so it resolves against whatever the current directory is when it is used.
 */
using System.Runtime.InteropServices;
using System;
using System.IO;

namespace EnvironmentConfigurator.Models
{
    public static class AppSettings
    {
        [DllImport("PCDUTILITIES.dll", CharSet = CharSet.Unicode, CallingConvention = CallingConvention.Cdecl)]
        private static extern IntPtr GetProductVersion();

        public static string CompanyName
        {
            get
            {
                return "Contoso";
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
                return "Environment Configurator";
            }
        }

        public static string VersionString
        {
            get
            {
                // The old directory is restored in finally on success and on failure alike.
                // DatabaseDirectory and any other relative path resolve against it, so skipping
                // the restore would move them.
                string oldCurrentDirectory = Directory.GetCurrentDirectory();
                try
                {
                    // The relative part is joined with a separator, whatever the form of the
                    // current directory.
                    Directory.SetCurrentDirectory(Path.Combine(oldCurrentDirectory, @"..\..\..\"));
                    return Marshal.PtrToStringAnsi(GetProductVersion()); ;
                }
                catch
                {
                    return "2024.1";
                }
                finally
                {
                    Directory.SetCurrentDirectory(oldCurrentDirectory);
                }
            }
        }

        /// <summary>
        /// The result is the expanded ProgramData folder with the company, product, version and
        /// module names nested below it. Each call reads VersionString again, so it repeats the
        /// directory change and the native call.
        /// </summary>
        public static string GetSystemHiddenDataPath()
        {
            var rootPathStr = Environment.ExpandEnvironmentVariables("%PROGRAMDATA%");

            return Path.Combine(rootPathStr.ToString(), CompanyName, ProductName, VersionString, ModuleName);
        }


        static AppSettings()
        {
            EnvironmentDirectory = AppSettings.GetSystemHiddenDataPath();
            DatabaseDirectory = @"..\EnvironmentConfigurator\Database";
        }
        public static string EnvironmentDirectory { get; set; }
        public static string DatabaseDirectory { get; set; }
    }
}
