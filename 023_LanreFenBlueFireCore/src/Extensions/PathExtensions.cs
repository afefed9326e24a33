using System;
using System.IO;
using System.Linq;

namespace LanreFen.BlueFire.Core.Extensions
{
    /// <summary>
    /// Well-known folders of the machine and the application, and folder creation that reports
    /// instead of throwing.
    /// </summary>
    public static class PathExtensions
    {
        private static readonly Lazy<bool> _isTest = new Lazy<bool>(() =>
            AppDomain.CurrentDomain.GetAssemblies().Any(a =>
            {
                var name = a.GetName().Name;
                return name.StartsWith("xunit", StringComparison.OrdinalIgnoreCase) ||
                       name.StartsWith("nunit", StringComparison.OrdinalIgnoreCase) ||
                       name.StartsWith("Microsoft.VisualStudio.TestPlatform", StringComparison.OrdinalIgnoreCase);
            }));

        /// <summary>
        /// True when the process runs under a unit-test framework: settings files then stay beside
        /// the tests instead of the machine-wide data folder.
        /// </summary>
        public static bool IsTest => _isTest.Value;

        public static string PathApplicationData => Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData);

        public static string PathCommonApplicationData => Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData);

        /// <summary>
        /// The folder the application was started from.
        /// </summary>
        public static string ApplicationLocation => AppDomain.CurrentDomain.BaseDirectory;

        /// <summary>
        /// True when the folder exists afterwards (it was there or could be made).
        /// </summary>
        public static bool CreateDirectory(string path)
        {
            try
            {
                Directory.CreateDirectory(path);
                return true;
            }
            catch (Exception)
            {
                return false;
            }
        }

        /// <summary>
        /// The root itself for a null directory, else root/directory, created if missing.
        /// </summary>
        public static string GetOrCreateFolderPath(string root, string directory)
        {
            if (directory == null)
                return root;
            var path = Path.Combine(root, directory);
            CreateDirectory(path);
            return path;
        }
    }
}
