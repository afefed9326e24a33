/*
 * Builds the folder layout under a root data folder and resolves paths inside it: Templates,
 * Results and Settings folders plus LastXmlOutput.xml sit directly under the root, and an Images
 * folder is made separately. CreateVisibleFileStructure fills Templates and Settings by extracting
 * the files named in DefaultTemplates and DefaultSettingFiles from the assembly's embedded
 * resources. CreateHiddenFileStructure passes the Images folder to CharacteristicTypeManager. Each
 * template workbook pairs with a layout XML whose name GetLayoutFileName derives, and
 * TemplateDesigner reads and writes that layout. GetFiles lists extension-less file names in a
 * folder, filtered by one or more extensions, and the class keeps no state.
 */
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Reflection;
using ExcelFormReport.Models;
using Telerik.Windows.Documents.Spreadsheet.Model;

namespace ExcelFormReport.Services
{
    public static class FileService
    {
        /// <summary>
        /// Twenty names in workbook/layout pairs: each workbook (one .xlsm, the rest .xlsx) is
        /// followed by the .layout.xml name that GetLayoutFileName gives for it. They also end the
        /// embedded resource names extracted in CreateVisibleFileStructure, so they must match the
        /// bundled resources exactly.
        /// </summary>
        public static List<string> DefaultTemplates
        {
            get
            {
                // A new list is built on every read, as in the other list properties, so a caller
                // that changes the returned list does not affect later callers.
                return new List<string>
                {
                        "AS9102.xlsx",
                        "AS9102.layout.xml",
                        "Five Part Study.xlsx",
                        "Five Part Study.layout.xml",
                        "Form Column Wise.xlsx",
                        "Form Column Wise.layout.xml",
                        "Form Row Wise.xlsx",
                        "Form Row Wise.layout.xml",
                        "Extended Five Part Study.xlsx",
                        "Extended Five Part Study.layout.xml",
                        "Ten Part Study Column Wise.xlsx",
                        "Ten Part Study Column Wise.layout.xml",
                        "Twenty-five part study color Macro.xlsm",
                        "Twenty-five part study color Macro.layout.xml",
                        "AS9102C_Form.xlsx",
                        "AS9102C_Form.layout.xml",
                        "Time Data Calibration.xlsx",
                        "Time Data Calibration.layout.xml",
                        "Time Data Calibration with Fastprobe.xlsx",
                        "Time Data Calibration with Fastprobe.layout.xml"
                };
            }
        }

        /// <summary>
        /// Twenty-one .png image file names, returned as a fresh list on each read.
        /// </summary>
        public static List<string> CharacteristicTypeImages
        {
            get
            {
                return new List<string>
                {
                        "AngleDim.png",
                        "AngularityDim.png",
                        "CircularityDim.png",
                        "CircularRunOutDim.png",
                        "CoaxialityDim.png",
                        "ConcentricityDim.png",
                        "CylindricityDim.png",
                        "DistanceDim.png",
                        "FlatnessDim.png",
                        "LocationDim.png",
                        "ParallelismDim.png",
                        "PerpendicularityDim.png",
                        "PositionDim.png",
                        "ProfileLineDim.png",
                        "ProfileSurfaceDim.png",
                        "SimmetryDim.png",
                        "SizeDim.png",
                        "StraigthnessDim.png",
                        "TotalRunOutDim.png",
                        "KeyIn.png",
                        "ReadTemperature.png"
                };
            }
        }

        /// <summary>
        /// The only entry has the same name GetCustomFieldXmlFileName builds, which is why
        /// CreateVisibleFileStructure tests that one file before extracting this list.
        /// </summary>
        public static List<string> DefaultSettingFiles
        {
            get
            {
                return new List<string>
                {
                        "CustomFieldsSettings.xml"
                };
            }
        }

        /// <summary>
        /// The folder getters only combine paths and touch nothing on disk, e.g. root "Data" gives
        /// "Data\Templates", "Data\Results" and "Data\Settings".
        /// </summary>
        public static string GetTemplateFolder(string rootDataFolder) { return Path.Combine(rootDataFolder, "Templates"); }

        public static string GetResultFolder(string rootDataFolder) { return Path.Combine(rootDataFolder, "Results"); }

        public static string GetSettingsFolder(string rootDataFolder) { return Path.Combine(rootDataFolder, "Settings"); }

        /// <summary>
        /// The statistics XML lies directly in the root folder, not in Results.
        /// </summary>
        public static string GetStatisticXmlFile(string rootDataFolder)
        {
            return Path.Combine(rootDataFolder, "LastXmlOutput.xml");
        }

        /// <summary>
        /// Built on GetSettingsFolder, so it always lands in root\Settings;
        /// CreateVisibleFileStructure checks this path to decide whether settings files are
        /// extracted.
        /// </summary>
        public static string GetCustomFieldXmlFileName(string rootDataFolder)
        {
            return Path.Combine(GetSettingsFolder(rootDataFolder), "CustomFieldsSettings.xml");
        }

        /// <summary>
        /// Takes the workbook file name, not the layout file name; locating and reading the layout
        /// is left to the TemplateDesigner constructor.
        /// </summary>
        public static TemplateDesigner ReadTemplateLayoutFile(string excelTemplateFileName)
        {
            return new TemplateDesigner(excelTemplateFileName);
        }

        /// <summary>
        /// Bundles the cell mappings and the named range dictionaries (multi-run areas, data areas,
        /// data-area ignore lists, footer tables) into a TemplateDesigner for the given workbook
        /// and has it write the layout XML.
        /// </summary>
        public static void CreateTemplateLayoutFile(
                string excelTemplateFileName,
                CellMappings mappings,
                Dictionary<string, List<CellRange>> multiRunAreaRange,
                Dictionary<string, CellRange>       dataAreaRange,
                Dictionary<string, List<int>>       dataAreaIgnoreList,
                Dictionary<string, CellRange>       footerTableAreaRange)
        {
            var designer = new TemplateDesigner()
            {
                    ExcelTemplateFile     = excelTemplateFileName,
                    MultiRunCellRanges    = multiRunAreaRange,
                    DataCellRanges        = dataAreaRange,
                    DataAreaIgnoreList    = dataAreaIgnoreList,
                    FooterTableCellRanges = footerTableAreaRange,
                    ItemMappings          = mappings
            };

            designer.WriteLayoutXmlFile();
        }

        /// <summary>
        /// Swaps the workbook's extension for .layout.xml in the same folder, e.g.
        /// "Templates\AS9102.xlsx" gives "Templates\AS9102.layout.xml".
        /// </summary>
        public static string GetLayoutFileName(string excelFileName)
        {
            // GetDirectoryName returns null for a root path or null input; the empty-string
            // fallback keeps Path.Combine from throwing, and it then returns just the layout name.
            var path = Path.GetDirectoryName(excelFileName) ?? "";
            var name = $"{Path.GetFileNameWithoutExtension(excelFileName)}.layout.xml";
            return Path.Combine(path, name);
        }

        /// <summary>
        /// Ensures root\Images exists before handing that folder to
        /// CharacteristicTypeManager.CreateImageFiles.
        /// </summary>
        public static void CreateHiddenFileStructure(string rootDataFolder)
        {
            var imgFolder = Path.Combine(rootDataFolder, "Images");
            if (!Directory.Exists(imgFolder))
            {
                Directory.CreateDirectory(imgFolder);
            }

            CharacteristicTypeManager.CreateImageFiles(imgFolder);
        }

        /// <summary>
        /// Each step creates only what is missing, so calling it again on an existing tree leaves
        /// the existing folders and files in place.
        /// </summary>
        public static void CreateVisibleFileStructure(string rootDataFolder)
        {
            if (!Directory.Exists(rootDataFolder))
            {
                Directory.CreateDirectory(rootDataFolder);
            }

            // Templates are extracted only when the Templates folder is new; if the folder already
            // exists, missing template files are not restored.
            if (!Directory.Exists(GetTemplateFolder(rootDataFolder)))
            {
                Directory.CreateDirectory(GetTemplateFolder(rootDataFolder));

                foreach (var file in DefaultTemplates)
                {
                    // Resource name is the fixed prefix plus the file name, e.g.
                    // ExcelFormReport.EmbeddedResources.Templates.AS9102.xlsx, written to the same
                    // file name inside Templates.
                    Assembly.GetExecutingAssembly()
                            .ExtractEmbeddedResourceToFile($"ExcelFormReport.EmbeddedResources.Templates.{file}",
                                                           Path.Combine(GetTemplateFolder(rootDataFolder), file));
                }
            }

            if (!Directory.Exists(GetResultFolder(rootDataFolder)))
            {
                Directory.CreateDirectory(GetResultFolder(rootDataFolder));
            }

            if (!Directory.Exists(GetSettingsFolder(rootDataFolder)))
            {
                Directory.CreateDirectory(GetSettingsFolder(rootDataFolder));
            }

            // Gated on the custom-field settings file rather than the folder, so deleting that
            // file brings the bundled settings back on the next call.
            if (!File.Exists(GetCustomFieldXmlFileName(rootDataFolder)))
            {
                foreach (var file in DefaultSettingFiles)
                {
                    Assembly.GetExecutingAssembly()
                            .ExtractEmbeddedResourceToFile($"ExcelFormReport.EmbeddedResources.Settings.{file}",
                                                           Path.Combine(GetSettingsFolder(rootDataFolder), file));
                }
            }
        }

        /// <summary>
        /// Returns bare names, with no folder or extension, from the top level of directoryName
        /// only; a missing folder gives an empty list.
        /// </summary>
        public static List<string> GetFiles(string directoryName, string extensionName = "*")
        {
            var files = new List<string>();

            if (Directory.Exists(directoryName))
            {
                var vecotorFiles = Directory.GetFiles(directoryName);
                // "*", an empty string or null selects every file.
                if (extensionName == "*" || string.IsNullOrEmpty(extensionName))
                {
                    files.AddRange(vecotorFiles.Select(Path.GetFileNameWithoutExtension));
                }
                else if (extensionName.Contains("|"))
                {
                    // An argument such as "xlsx | xlsm" is split on '|', and each part is trimmed
                    // and matched case-insensitively against the end of the file name, so "A.XLSX"
                    // matches "xlsx".
                    var extensions = extensionName.Split('|');
                    foreach (var ext in extensions)
                    {
                        var tempFiles = vecotorFiles
                                       .Where(file => file.ToUpper().EndsWith("." + ext.Trim().ToUpper()))
                                       .Select(Path.GetFileNameWithoutExtension);
                        foreach (var tempFile in tempFiles)
                        {
                            // Files that differ only in extension give the same name, e.g. A.xlsx
                            // and A.xlsm both give "A"; this check keeps one copy, ordered by the
                            // first extension that matched.
                            if (!files.Contains(tempFile))
                            {
                                files.Add(tempFile);
                            }
                        }
                    }
                }
                else
                {
                    // A single extension is matched the same case-insensitive way; it is given
                    // without its dot, since "." is prefixed here.
                    var selectedFiles = from file in vecotorFiles
                                        where file.ToUpper()
                                                  .EndsWith("." + extensionName.Trim().ToUpper())
                                        select file;
                    files.AddRange(selectedFiles.Select(Path.GetFileNameWithoutExtension));
                }
            }

            return files;
        }
    }
}
