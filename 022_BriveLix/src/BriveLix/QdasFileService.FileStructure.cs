using System.IO;
using PcdQdas_ObjectLibrary;

namespace BriveLix {
    public static partial class QdasFileService {
        //Methods---------------------

        //creates the file structure for the QDASSettings
        public static void CreateQdasSettingsFileStructure(string folder, string culture) {
            string settingsFolder = Path.Combine(folder, "Settings");
            if (!Directory.Exists(settingsFolder)) {
                Directory.CreateDirectory(settingsFolder);
            }

            // Create the default configuration file (Standard transfer)
            string defaultConfigFile = Path.Combine(settingsFolder, "Default.qdascfg.xml");
            // Each file is only created when it is missing, so calling this again never overwrites
            // existing settings. Culture only affects files created for the first time.
            if (!File.Exists(defaultConfigFile)) {
                CreateQdasConfigurationFile(defaultConfigFile, culture);
            }

            // Create the dynamic inspection configuration file (Inspection plan transfer)
            string dynamicInspectionConfigFile = Path.Combine(settingsFolder, "DynamicInspection.qdascfg.xml");
            if (!File.Exists(dynamicInspectionConfigFile)) {
                CreateQdasDynamicInspectionConfigurationFile(dynamicInspectionConfigFile, culture);
            }

            // Create the default interface settings file
            string settingsFile = Path.Combine(settingsFolder, "Settings.xml");
            if (!File.Exists(settingsFile)) {
                CreateDefaultInterfaceSettingsFile(settingsFile);
            }
        }

        //creates the file structure for the predefined values to translate codes
        public static void CreateQdasPredefinedValuesFileStructure(string folder) {
            string predefinedValuesFolder = Path.Combine(folder, "PredefinedValues");
            if (!Directory.Exists(predefinedValuesFolder)) {
                Directory.CreateDirectory(predefinedValuesFolder);
            }

            // One file is made per key and culture pair, so the count is keys times cultures. For
            // example, 3 keys and 2 cultures give 6 files. Files that already exist are left as
            // they are, so edits made by users survive.
            foreach (string key in QdasExportService.SupportedPredefinedKeyList) {
                foreach (string culture in QdasExportService.SupportedCultureList) {
                    // Create separate XML file for each key and culture combination
                    string xmlFilePath = Path.Combine(predefinedValuesFolder, key + "." + culture + ".xml");
                    if (!File.Exists(xmlFilePath)) {
                        CreateDefaultPredefinedValuesXmlFile(xmlFilePath, key, culture);
                    }
                }
            }
        }

        //creates the file structure for QDAS Catalogs
        public static void CreateQdasCatalogsFileStructure() {
            string SysVisibleDataPath = FileManager.GetSystemVisibleDataPath(false);
            string qdasCatalogsPath = Path.Combine(SysVisibleDataPath, "Catalogs");

            if (!Directory.Exists(qdasCatalogsPath)) {
                Directory.CreateDirectory(qdasCatalogsPath);
            }

            string dfdFile = Path.Combine(qdasCatalogsPath, "DefaultCatalog.dfd");
            // The item XML files are only exported when the .dfd file is first created. If the
            // .dfd exists but its DefaultCatalog folder was deleted, the folder is not rebuilt.
            if (!File.Exists(dfdFile)) {
                //create default catalogValues
                CreateDefaultCatalogFile(dfdFile);

                //read in the catalog via the QdasCatalogParser
                QdasCatalogFileParser catalogParser = new QdasCatalogFileParser();
                // If ReadFile returns false, the new .dfd stays on disk and no XML items are
                // written. Later runs then skip this block because the file exists.
                if (catalogParser.ReadFile(dfdFile)) {
                    string xmlFolderPath = Path.Combine(qdasCatalogsPath, "DefaultCatalog");
                    catalogParser.ExportAllItemsToXmlFiles(xmlFolderPath);
                }
            }
        }

        //creates the data folder structure
        public static void CreateDefaultQdasDataFolder(string folder) {
            string resultsFolder = Path.Combine(folder, "Results");
            if (!Directory.Exists(resultsFolder)) {
                Directory.CreateDirectory(resultsFolder);
            }
        }

        //create QDAS file structure
        public static void CreateQdasFileStructure(string folder, string culture) {
            // CreateDirectory also makes missing parent folders, and it does not fail when the
            // folder already exists.
            if (!Directory.Exists(folder)) {
                Directory.CreateDirectory(folder);
            }
            CreateQdasSettingsFileStructure(folder, culture);
            CreateQdasPredefinedValuesFileStructure(folder);
            // Catalogs go under the system-visible data path rather than under folder, so this
            // ignores the folder argument and is shared by every caller.
            // CreateDefaultQdasDataFolder is not called here, so no Results folder is created by
            // this method.
            CreateQdasCatalogsFileStructure();
        }
    }
}
