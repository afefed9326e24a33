/*
 * Command-line entry point that turns a statistics XML file into Q-DAS ASCII output, either a
 * single .dfq file or a .dfd and .dfx pair. Main shows help for a lone "/?", then has
 * parseCommandLineArguments fill the static fields, which hold defaults for any switch left out.
 * It then clears earlier output files and hands the fields to one of two QdasExportService
 * methods, chosen by whether a data file was given. A log file is written only when a /LOG switch
 * created the shared logManager, and Main closes it at the end. Every outcome is reported as an
 * integer exit code.
 */
using PcdQdas_ObjectLibrary;
using BriveLix;

using System;

namespace QdasExporter
{
    /// <summary>
    /// Exit codes returned from Main as ints; printHelpStrings lists the same numbers, so the two
    /// must be changed together.
    /// </summary>
    internal enum QdasExportReturnCode
    {
        NoError = 0,
        ArgumentsMissing = 1,
        ArgumentsParsingError = 2,
        QdasFileCreationError = 3
    }

    /// <summary>
    /// Names the two output layouts: one .dfq file, or a .dfd and .dfx pair.
    /// </summary>
    internal enum QdasFileFormatEnum
    {
        DFQ = 0,
        DFD_DFX = 1
    }


    internal class Program
    {
        private static string statXmlFullFile = "";
        private static string outputFileName = "";
        private static string qdasDataFileName = "";
        /// <summary>
        /// Default paths used when the matching switch is absent; a later occurrence of the same
        /// switch overrides an earlier one.
        /// </summary>
        private static string qdasCatalogFileName = "C:\\Users\\Public\\Documents\\Garrolor\\PC-DMIS\\Q-DAS\\Catalogs\\DefaultCatalog.dfd";
        private static string qdasCfgFile = "C:\\Users\\Public\\Documents\\Garrolor\\PC-DMIS\\2022.2\\Q-DAS\\Settings\\Default.qdascfg.xml";
        private static string qdasSettingsFile = "C:\\Users\\Public\\Documents\\Garrolor\\PC-DMIS\\2022.2\\Q-DAS\\Settings\\Settings.xml";
        private static string prefinedValuesFolder = "C:\\Users\\Public\\Documents\\Garrolor\\PC-DMIS\\2022.2\\Q-DAS\\PredefinedValues";
        private static string cacheFilesFolder = "E:\\Q-DAS Exporter Data\\Cache";
        private static string measurementRoutineFolder = "";
        /// <summary>
        /// Stays null unless a /LOG switch is parsed, which turns printLog into a no-op.
        /// </summary>
        private static PcdQdas_ObjectLibrary.LogManager logManager = null;
        private static string logFile = "";

        /// <summary>
        /// Set by /CF:, which also builds the folder structure during parsing rather than in Main.
        /// </summary>
        private static bool createFileStructure = false;
        private static string fileStructureTargetFolder = "";

        private static classQdasInterfaceSettings.EnumQdasFileType outputFileFormat = classQdasInterfaceSettings.EnumQdasFileType.DFQ;  // Default Q-DAS output file is DFQ

        /// <summary>
        /// No switch changes this, so structure creation and the export without a data file always
        /// get "en-US".
        /// </summary>
        private static string culture = "en-US";


        private static int Main(string[] args)
        {
            // Help is shown only when "/?" is the sole argument; "/?" mixed with other switches is
            // ignored by the parser.
            if (args != null && args.Length == 1 && args[0] == "/?")
            {
                printHelpStrings();
                return (int)QdasExportReturnCode.NoError;
            }

            // Parsing fails only for a null or empty argument list; unknown switches are silently
            // skipped.
            if (!parseCommandLineArguments(args))
            {
                Console.WriteLine("The syntax of the command is incorrect.");
                printLog("The syntax of the command is incorrect.");
                return (int)QdasExportReturnCode.ArgumentsParsingError;
            }

            // With no /O: switch, a /CF: run ends here with success; without /CF: control falls
            // through to the export with an empty output name.
            if (string.IsNullOrEmpty(outputFileName))
            {
                if (createFileStructure)
                {
                    Console.WriteLine("Q-DAS File Structure is built successfully.");
                    return (int)QdasExportReturnCode.NoError;
                }
            }
            else
            {
                //  Check if the folder exists. If it doesn't exist, create it
                System.IO.FileInfo fi = new System.IO.FileInfo(outputFileName);
                // FileInfo resolves a relative output name against the current directory, so the
                // folder is created there.
                string folder = fi.Directory.FullName;
                if (!System.IO.Directory.Exists(folder))
                {
                    printLog($"Create output File Folder: {folder}");
                    System.IO.Directory.CreateDirectory(folder);
                }

                //  Delete the existing Q-DAS data file
                printLog($"Clear the existing Q-DAS file");
                // The output name carries no extension, so all three possible extensions are
                // removed; for "/O:C:\out\part1" this clears part1.dfq, part1.dfd and part1.dfx
                // whatever format is chosen now.
                if (System.IO.File.Exists(outputFileName + ".dfq"))
                {
                    System.IO.File.Delete(outputFileName + ".dfq");
                }

                if (System.IO.File.Exists(outputFileName + ".dfd"))
                {
                    System.IO.File.Delete(outputFileName + ".dfd");
                }

                if (System.IO.File.Exists(outputFileName + ".dfx"))
                {
                    System.IO.File.Delete(outputFileName + ".dfx");
                }
            }           

            try
            {
                // Without a data file the export is driven by the configuration, catalog,
                // settings, predefined-values, culture and cache arguments; with one, only the
                // data file, statistics file, routine folder, output name and format are passed.
                if (string.IsNullOrEmpty(qdasDataFileName))
                {
                    printLog("Generate Q-DAS file by Calling CreateQdasAsciiFileWithoutQdasDataFile Method");
                    QdasExportService.CreateQdasAsciiFileWithoutQdasDataFile(qdasCfgFile, qdasCatalogFileName,
                        qdasSettingsFile,
                        prefinedValuesFolder, culture,
                        measurementRoutineFolder, cacheFilesFolder, statXmlFullFile, "", outputFileName, outputFileFormat);
                }
                else
                {
                    printLog("Generate Q-DAS file by Calling CreateQdasAsciiFile Method");
                    QdasExportService.CreateQdasAsciiFile(qdasDataFileName, statXmlFullFile, "", measurementRoutineFolder, outputFileName, outputFileFormat);
                }
                Console.WriteLine("Q-DAS ASCII File is created successfully.");
                printLog("Q-DAS ASCII File is created successfully.");
            }
            catch (Exception)
            {
                // Any exception from either service call becomes exit code 3; the exception detail
                // is not written to the console or the log.
                Console.WriteLine("Failed to create Q-DAS ASCII file.");
                printLog("Failed to create Q-DAS ASCII file.");
                return (int)QdasExportReturnCode.QdasFileCreationError;
            }
            finally
            {
                // Runs after the catch has logged its failure message, so that message still
                // reaches the log before it is closed.
                if (logManager != null)
                    logManager.Close();
            }

            return (int)QdasExportReturnCode.NoError;
        }


        private static bool parseCommandLineArguments(string[] args)
        {
            if (args == null || args.Length == 0)
            {
                return false;
            }

            // Each argument is tested against every prefix in turn; the prefixes do not overlap,
            // so at most one branch applies.
            foreach (string arg in args)
            {
                // Any argument without a leading slash is the statistics file; if several are
                // given, the last one wins.
                if (!arg.StartsWith("/"))
                {
                    statXmlFullFile = arg;
                    continue;
                }

                if (arg.ToUpper().StartsWith("/CF:"))
                {
                    createFileStructure = true;
                    // Substring lengths equal the prefix lengths: "/CF:" is 4 characters, so
                    // "/CF:D:\Tree" gives "D:\Tree".
                    fileStructureTargetFolder = arg.Substring(4);
                    QdasExportService.CreateQdasFileStructure(fileStructureTargetFolder, culture);
                }

                if (arg.ToUpper().StartsWith("/F:"))
                {
                    // Matching is case-insensitive; any value other than DFQ or DFD_DFX, such as
                    // "/F:XML", falls back to DFQ.
                    if (arg.ToUpper() == "/F:DFQ")
                        outputFileFormat = classQdasInterfaceSettings.EnumQdasFileType.DFQ;
                    else if (arg.ToUpper() == "/F:DFD_DFX")
                        outputFileFormat = classQdasInterfaceSettings.EnumQdasFileType.DFD_DFX;
                    else
                        outputFileFormat = classQdasInterfaceSettings.EnumQdasFileType.DFQ;  // Default value
                }

                if (arg.ToUpper().StartsWith("/O:"))
                {
                    outputFileName = arg.Substring(3);
                }

                // "/QDASDATA:" is 10 characters long, so everything after it is taken as the data
                // file path.
                if (arg.ToUpper().StartsWith("/QDASDATA:"))
                {
                    qdasDataFileName = arg.Substring(10);
                }

                if (arg.ToUpper().StartsWith("/CFG:"))
                {
                    qdasCfgFile = arg.Substring(5);
                }
                if (arg.ToUpper().StartsWith("/CATALOG:"))
                {
                    qdasCatalogFileName = arg.Substring(9);
                }
                if (arg.ToUpper().StartsWith("/PREDEFINED:"))
                {
                    prefinedValuesFolder = arg.Substring(12);
                }
                if (arg.ToUpper().StartsWith("/SETTINGS:"))
                {
                    qdasSettingsFile = arg.Substring(10);
                }
                if (arg.ToUpper().StartsWith("/CACHEFOLDER:"))
                {
                    cacheFilesFolder = arg.Substring(13);
                }
                if (arg.ToUpper().StartsWith("/MRFOLDER:"))
                {
                    measurementRoutineFolder = arg.Substring(10);
                }
                // Only the first four characters are checked, so any argument starting with "/LOG"
                // creates the log manager.
                if (arg.ToUpper().StartsWith("/LOG"))
                {
                    if (arg.ToUpper().Contains(@"/LOG:"))
                    {
                        // Substring runs on the original argument, so the path keeps its own case
                        // although the prefix test was upper-cased.
                        logFile = arg.Substring(5);
                    }

                    // A bare "/LOG" or an empty "/LOG:" writes to QdasExporter.log in the temp
                    // folder, deleted first so each run starts with a fresh file; an explicit path
                    // is not cleared here.
                    if (string.IsNullOrEmpty(logFile))
                    {
                        logFile = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "QdasExporter.log");
                        if (System.IO.File.Exists(logFile))
                        {
                            System.IO.File.Delete(logFile);
                        }
                    }

                    logManager = new LogManager(logFile);
                }
            }

            // These lines run after the loop, so they reach the log wherever /LOG appears among
            // the arguments; messages from the /CF: call made during the loop are not routed
            // through printLog.
            printLog("Parse Command Line Arguments: " + statXmlFullFile);
            printLog($"\tQ-DAS Statistics File:          {statXmlFullFile}");
            printLog($"\tQ-DAS Output File:              {outputFileName}");
            printLog($"\tQ-DAS Configure File:           {qdasCfgFile}");
            printLog($"\tQ-DAS Catalog File:             {qdasCatalogFileName}");
            printLog($"\tQ-DAS Settings File:            {qdasSettingsFile}");
            printLog($"\tQ-DAS Catalog File:             {qdasCatalogFileName}");
            printLog($"\tQ-DAS Prefined Values Folder:   {prefinedValuesFolder}");
            printLog($"\tQ-DAS Cache File Folder:        {cacheFilesFolder}");
            printLog($"\tMeasurement Routine Folder:     {measurementRoutineFolder}");
            printLog($"\tQ-DAS Data File:                {qdasDataFileName}");
            printLog($"\tLOG File:                       {logFile}");
            printLog($"\tCreate File Structure:          {createFileStructure}");
            printLog($"\tFile Structure Target Folder:   {fileStructureTargetFolder}");

            return true;
        }


        /// <summary>
        /// Writes only to the log; console messages in Main are written separately.
        /// </summary>
        private static void printLog(string message)
        {
            if (logManager != null)
            {
                logManager.Print(message);
            }
        }

        /// <summary>
        /// Output goes only to the console, since help is printed before any arguments are parsed
        /// and no log exists at that point.
        /// </summary>
        private static void printHelpStrings()
        {
            Console.WriteLine("Description of the Command");
            Console.WriteLine("--------------------------");
            Console.WriteLine("A utility to generate Q-DAS file (dfq or dfd+dfx) by reading a statistic xml file.");
            Console.WriteLine("");

            Console.WriteLine("Syntax of the command:");
            Console.WriteLine("----------------------");
            // Bracketed switches are optional; the others have built-in defaults in the fields
            // above.
            Console.WriteLine("QdasExporter StatXmlFullFile [/O:OutputFullFile] /CFG:QdasCfgFile /CATALOG:CatalogFile\n             /SETTINGS:SettingsFile /PREDEFINED:PredefinedFolder /CACHEFOLDER:CacheFolder\n             [/QDASDATA:QdasDataXmlFile] [/MRFOLDER:MeasurementRoutineFolder] [/F:DFQ|DFD_DFX] [/CF]");
            Console.WriteLine("");

            Console.WriteLine("StatXmlFullFile                                   \t\tStatistic Xml File which contains all data to be output.");
            Console.WriteLine("/O:OutputFullFile                                 \t\tQ-DAS Output File (without extension name).");
            Console.WriteLine("/CFG:QdasCfgFile                                  \t\tQ-DAS Config Xml File.");
            Console.WriteLine("/CATALOG:CatalogFile                              \t\tQ-DAS Catalog File.");
            Console.WriteLine("/SETTINGS:SettingsFile                            \t\tQ-DAS Settings File.");
            Console.WriteLine("/PREDEFINED:PredefinedFolder                      \t\tThe Location of Q-DAS Predefined Value.");
            Console.WriteLine("/CACHEFOLDER:CacheFolder                          \t\tThe Location of Cache Files.");
            Console.WriteLine("/MRFOLDER:MeasurementRoutineFolder                \t\tThe Location of Measurement Routine.");
            Console.WriteLine("/QDASDATA:QdasDataXmlFile                         \t\tQ-DAS Data File created by Q-DAS Configurator.");
            Console.WriteLine("/F:DFQ|DFD_DFX                                    \t\tQ-DAS Output File Format. It can be DFQ file or DFD+DFX file.");
            Console.WriteLine("/CF:DestinationFolderQdasFilleStructure           \t\tCreate Q-DAS File Structure.");
            Console.WriteLine("");

            Console.WriteLine("Return Code:");
            Console.WriteLine("------------");
            Console.WriteLine("0 --- No Error");
            Console.WriteLine("1 --- Missing Command Line Argument");
            Console.WriteLine("2 --- Failed to Parse Command Line Argument");
            Console.WriteLine("3 --- Failed to Create Q-DAS ASCII File");
        }
    }
}
