/*
 * Builds the full path of a settings file from a scope folder and three name parts. The path is
 * computed again on each read, so changing Scope moves the file.
 */
using System;
using System.IO;
using System.Reflection;
using Cannoli.UniversalSettings.Interfaces;

namespace Cannoli.UniversalSettings
{
    /// <summary>
    /// Where a settings file lives: &lt;scope folder&gt;\path\providerFileName\file.
    /// </summary>
    public class LocalRepository
    {
        private readonly string _path;
        private readonly string _providerFileName;
        private readonly string _file;

        public LocalRepository(string path = null, string providerFileName = null, string file = "Settings.xml", Scope scope = Scope.User)
        {
            // Falls back to the entry assembly's name, or to "Cannoli" when there is no entry
            // assembly.
            _path = path ?? Assembly.GetEntryAssembly()?.GetName().Name ?? "Cannoli";
            // Path.Combine skips an empty part, so without providerFileName the file sits directly
            // under _path.
            _providerFileName = providerFileName ?? string.Empty;
            _file = file ?? "Settings.xml";
            Scope = scope;
        }

        public Scope Scope { get; set; }

        public string FilePath => Path.Combine(Environment.GetFolderPath(ScopeFolder(Scope)), _path, _providerFileName, _file);

        /// <summary>
        /// Machine, Global and LocalMachine share the common folder; Domain roams; User and any
        /// other value stay local.
        /// </summary>
        private static Environment.SpecialFolder ScopeFolder(Scope i_Scope)
        {
            switch (i_Scope)
            {
                case Scope.Machine:
                case Scope.Global:
                case Scope.LocalMachine:
                    return Environment.SpecialFolder.CommonApplicationData;
                case Scope.Domain:
                    return Environment.SpecialFolder.ApplicationData;
                default:
                    return Environment.SpecialFolder.LocalApplicationData;
            }
        }
    }
}
