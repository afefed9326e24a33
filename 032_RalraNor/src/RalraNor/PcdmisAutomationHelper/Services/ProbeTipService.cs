/*
 * Lists the probe file names an application can use and reads the search settings behind that
 * list. GetProbeUserSearchSettings reads a search directory and a bit-flag search order from the
 * application's registry values. GetAvailableProbeNames uses those flags to collect lower-cased
 * .prb names from the active part program's folder and from the configured folder, without
 * duplicates.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;

using PCDLRN;

namespace RalraNor.PcdmisAutomationHelper.Services
{
    public static class ProbeTipService
    {
        /// <summary>
        /// Names from the part program's folder come before names from the configured folder, and a
        /// name found in both is kept once.
        /// </summary>
        public static List<string> GetAvailableProbeNames(Application app)
        {
            var availableProbeNames = new List<string>();

            var settings = GetProbeUserSearchSettings(app);

            if (settings.SearchCurrentDirectory == true)
            {
                // The Where runs lazily during the foreach, so each name is checked against the
                // list as it grows.
                var currentDirProbes = getFileName(app.ActivePartProgram.Path, "*.prb")
                    .Select((string fileName) => fileName.ToLower())
                    .Where((string fileNameInLowerCase) => !availableProbeNames.Contains(fileNameInLowerCase));

                foreach (var probeName in currentDirProbes)
                    availableProbeNames.Add(probeName);
            }

            if (settings.SearchSpecifiedDirectory == true)
            {
                var customDirProbes = getFileName(settings.LoadProbeUserSearchDirectory, "*.prb")
                    .Select((string fileName) => fileName.ToLower())
                    .Where((string fileNameInLowerCase) => !availableProbeNames.Contains(fileNameInLowerCase));

                foreach (var probeName in customDirProbes)
                    availableProbeNames.Add(probeName);
            }

            // no logic to check C:\PCDMIS\LrnDat

            return availableProbeNames;
        }

        public static ProbeUserSearchSettings GetProbeUserSearchSettings(Application app)
        {
            // The system documents path is the fallback when no search directory is stored.
            var systemDocuments = app.GetSystemDocuments(true);
            var loadProbeUserSearchDirectory = app.GetRegistryString("Option", "LoadProbeUserSearchDirectory", systemDocuments);

            // Falls back to 146 when no SearchOrder value is stored.
            var searchOrder = app.GetRegistryInt("Option", "SearchOrder", 146);
            bool searchCurrentDirectory, searchCurrentDirectoryFirst, searchSpecifiedDirectory;

            parseSearchOrder(searchOrder, out searchCurrentDirectory, out searchCurrentDirectoryFirst, out searchSpecifiedDirectory);

            return new ProbeUserSearchSettings()
            {
                SearchCurrentDirectory = searchCurrentDirectory,
                SearchCurrentDirectoryFirst = searchCurrentDirectoryFirst,
                SearchSpecifiedDirectory = searchSpecifiedDirectory,
                LoadProbeUserSearchDirectory = loadProbeUserSearchDirectory
            };
        }

        /// <summary>
        /// Reads bits 3, 4 and 5 of searchOrder. The fallback 146 is binary 10010010, where only
        /// bit 4 of these is set, so only the specified directory is searched.
        /// </summary>
        private static void parseSearchOrder(int searchOrder, out bool searchCurrentDirectory, out bool searchCurrentDirectoryFirst, out bool searchSpecifiedDirectory)
        {
            searchCurrentDirectory = ((searchOrder & 0b1000) >> 3) == 1;
            searchSpecifiedDirectory = ((searchOrder & 0b10000) >> 4) == 1;
            searchCurrentDirectoryFirst = ((searchOrder & 0b100000) >> 5) == 1;
        }

        private static IEnumerable<string> getFileName(string directory, string fileType)
        {
            // Directory.GetFiles throws if the directory does not exist. A pattern with a
            // three-character extension such as *.prb also matches longer extensions that begin
            // with prb. Only the lower-cased file name is kept.
            return Directory.GetFiles(directory, fileType, SearchOption.TopDirectoryOnly)
                .Select((string file) => new FileInfo(file).Name.ToLower())
                .ToList();
        }
    }

    /// <summary>
    /// Holds the parsed search flags and the search directory.
    /// </summary>
    public class ProbeUserSearchSettings
    {
        public bool SearchCurrentDirectory { get; set; }
        public bool SearchCurrentDirectoryFirst { get; set; }
        public bool SearchSpecifiedDirectory { get; set; }

        public string LoadProbeUserSearchDirectory { get; set; }
    }
}
