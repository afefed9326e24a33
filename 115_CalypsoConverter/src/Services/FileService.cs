/*
 * Extracts the mapping data files embedded in the assembly into a MappingData folder under the
 * shared Common Documents directory, creating that folder first if it is absent. The file list and
 * the company, product and folder names are static members that are combined into the target path.
 * Each listed file is written out through the ExtractEmbeddedResourceToFile extension, with a log
 * line before each one.
 */
using CalypsoConverter.Extensions;
using CalypsoConverter.Services;
using System.Collections.Generic;
using System.IO;
using System.Reflection;

namespace CalypsoConverter.Services
{
    public static class FileService
    {
        /// <summary>
        /// A new list is built on every read, so a caller can change the returned list without
        /// affecting later reads.
        /// </summary>
        public static List<string> MappingDataFiles => new List<string>
            {
                "ClearensGroup.map",
                "CoordinateType.map",
                "CreationMethod.map",
                "cstype.map",
                "FdtKind_DimensionType.map",
                "Feature.map",
                "Global.map",
                "ProbingStrategy.map",
                "Strategy.map",
                "ToleranceZone.map"
            };

        /// <summary>
        /// Creates mapping data files that are visible in the CommonDocuments directory
        /// </summary>
        public static void CreateVisibleMappingDataFiles()
        {
            string commonDocumentsFolder = System.Environment.GetFolderPath(System.Environment.SpecialFolder.CommonDocuments);

            string path = System.IO.Path.Combine(commonDocumentsFolder, CompanyName, productName, "ConvertZCal", mappingDataFolderName);
            if (!Directory.Exists(path))
            {
                Directory.CreateDirectory(path);
            }

            foreach (string mappingFile in MappingDataFiles)
            {
                CalypsoConverterImportPlanService.Logger.WriteLog("Exacting Mapping Data File - Path.Combine(tgtPath, mappingFile)...", LogType.Info);
                // The resource name is the embedded namespace prefix plus the file name, so
                // Feature.map is read from
                // CalypsoConverter.EmbeddedResources.MappingData.Feature.map.
                Assembly.GetExecutingAssembly()
                    .ExtractEmbeddedResourceToFile($"CalypsoConverter.EmbeddedResources.MappingData.{mappingFile}", Path.Combine(path, mappingFile));
            }
        }
        public static string CompanyName = "Garrolor";
        private static string productName = "PC-DMIS";
        private static string mappingDataFolderName = "MappingData";
    }
}
