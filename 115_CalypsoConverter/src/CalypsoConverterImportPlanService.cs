/*
 * Imports an inspection plan into a measurement part program, either straight from an XML file or
 * by first converting a file named "inspection" to XML. Import sets the culture, opens a log
 * beside the input file and starts the status display, then chooses a path from the file name. For
 * an "inspection" file it starts the ZCal conversion as a background task plus a one-second timer,
 * and timerTick polls the converter's status, moves the progress bar and, once a final state
 * arrives, saves the XML and converts it. Results reach the caller through endConversion, which
 * reports 1 or 0 through the callback given to Import. The settings, callback, converter, timer
 * and first-tick flag are static, so they are shared by all of these methods for the whole import.
 */
using CalypsoConverter.Converters;
using CalypsoConverter.Extensions;
using CalypsoConverter.Helpers;
using CalypsoConverter.Models;
using CalypsoConverter.Services;
using Microsoft.Win32;
using PCDLRN;
using System;
using System.Globalization;
using System.IO;
using System.Linq;
using System.Text;
using System.Threading;
using System.Threading.Tasks;
using System.Windows;
using System.Windows.Forms;
using ZCal = CalibrationLibrary.Calibrator;

namespace CalypsoConverter
{
    /// <summary>
    /// Options for one import, filled in by Import; XmlFile is set only after the input type is
    /// known and is the file ConvertXmlFileToPartProgram reads.
    /// </summary>
    public class ConverterSettings
    {
        public string XmlFile { get; set; }
        public bool ManualAlnOnly { get; set; }
        public bool UseLegacyDimensions { get; set; }
        public int GdtStandard { get; set; }
    }

    public static class CalypsoConverterImportPlanService
    {
        /// <summary>
        /// A Windows Forms timer raises Tick through the message loop of the thread that runs it,
        /// not on a pool thread; Tag carries the converter being polled.
        /// </summary>
        private static System.Windows.Forms.Timer timer = new System.Windows.Forms.Timer();
        private static readonly string logFileName = "Import.log";
        /// <summary>
        /// Converter for the current inspection plan, built by createXml.
        /// </summary>
        private static ZCal CalConverter;
        private static ConverterSettings converterSettings;
        /// <summary>
        /// Set by Import; the first tick that sees feature or characteristic counts clears it and
        /// only moves the progress bar, so the reading message first appears on the next tick.
        /// </summary>
        private static bool prepareReadingInpection = false;

        /// <summary>
        /// Global used log manager
        /// </summary>
        public static LogManager Logger;

        /// <summary>
        /// Stored by Import and invoked by endConversion with 1 for success and 0 for failure or
        /// cancel.
        /// </summary>
        private static Action<int> onSuccess;

        [STAThread]
        public static void Import(string inFile, bool manAlnOnly, bool useLegacyDimensions, int gdtStandard, Action<int> inOnSuccess)
        {
            try
            {
                onSuccess = inOnSuccess;

                // Switches to the host's culture so the LanguageManager lookups below return text
                // in that language.
                string pcdmisCulture = LanguageManager.Instance.GetPcdmisCulture();
                LanguageManager.Instance.ChangeLanguage(new CultureInfo(pcdmisCulture));

                // The log goes next to the input file as Import.log; createLogManager replaces an
                // old one or falls back to the temp folder.
                Logger = createLogManager(Path.GetDirectoryName(inFile), logFileName);
                Logger.WriteLog($"Import Calypso File - {inFile}, manAlnOnly={manAlnOnly}, useLegacyDimensions={useLegacyDimensions}, gdtStandard={gdtStandard}", LogType.Info);

                StatusMessageHelper.StartImportingThread();

                converterSettings = new ConverterSettings()
                {
                    ManualAlnOnly = manAlnOnly,
                    UseLegacyDimensions = useLegacyDimensions,
                    GdtStandard = gdtStandard
                };

                StatusMessageHelper.SetSingleStepProcessMsg(LanguageManager.Instance["PreparingToConvert"]);
                StatusMessageHelper.SetProgressValue(0, ProgressBarValue.halfDone);
                // Makes the first status tick only fill the progress bar.
                prepareReadingInpection = true;

                // The connection opened here is closed again in endConversion.
                CommandsCreator.connectToPcdmis();
                // Compares the text after the last backslash, ignoring case:
                // C:\Plans\Part1\inspection gives "inspection" and selects the converter path.
                if (string.Compare(inFile.Substring(inFile.LastIndexOf(@"\") + 1), "inspection", StringComparison.OrdinalIgnoreCase) == 0)
                {
                    // Any existing XML at the target path is deleted before the converter writes a
                    // new one.
                    string xmlFile = getXmlFileFullPath(inFile);
                    if (File.Exists(xmlFile))
                    {
                        File.Delete(xmlFile);
                    }
                    converterSettings.XmlFile = xmlFile;

                    // Returns as soon as the conversion task is started; timerTick, not this
                    // method, ends the import.
                    createXml(inFile);
                }
                else if (string.Compare(inFile.Substring(inFile.Length - 4), ".xml", StringComparison.OrdinalIgnoreCase) == 0)
                {
                    // Reached for a path ending in ".xml" in any case; the XML is converted here
                    // on the calling thread. A path shorter than four characters makes Substring
                    // throw, and the catch turns that into result 0.
                    converterSettings.XmlFile = inFile;
                    endConversion(ConvertXmlFileToPartProgram() ? 1 : 0);
                }
                else
                {
                    // Any other input ends at once with 0.
                    endConversion(0);
                }
            }
            catch (Exception outException)
            {
                // Any exception during setup ends the import with 0 and is not logged.
                endConversion(0);
            }
        }

        /// <summary>
        /// Ends the status thread and disconnects before reporting, so the callback runs only after
        /// cleanup; onSuccess must already have been set by Import.
        /// </summary>
        private static void endConversion(int result)
        {
            StatusMessageHelper.EndImportingThread();
            CommandsCreator.disconnectToPcdmis();
            onSuccess.Invoke(result);
        }

        /// <summary>
        /// Create log manager
        /// </summary>
        /// <param name="location">The log location.</param>
        /// <param name="logFileName">The log file name.</param>
        /// <returns></returns>
        public static LogManager createLogManager(string location, string logFileName)
        {
            string logFileLocation = Path.Combine(location, logFileName);
            try
            {
                // Deleting the old log gives each import an empty file.
                if (File.Exists(logFileLocation))
                {
                    File.Delete(logFileLocation);
                }

                var tempLogManager = new LogManager(typeof(CalypsoConverterImportPlanService), logFileLocation);
                tempLogManager.WriteLog("Initializing LogManager...", LogType.Info);
                return tempLogManager;
            }
            catch (Exception)
            {
                // If the chosen folder cannot be used, the log moves to the temp folder under a
                // name built from the current date and time fields, written without zero padding.
                location = Path.GetTempPath();
                logFileName = $"CalypsoConverter_{DateTime.Now.Year}{DateTime.Now.Month}{DateTime.Now.Day}{DateTime.Now.Hour}{DateTime.Now.Minute}{DateTime.Now.Second}.log";

                logFileLocation = Path.Combine(location, logFileName);
                var tempLogManager = new LogManager(typeof(CalypsoConverterImportPlanService), logFileLocation);
                tempLogManager.WriteLog("Initializing LogManager...", LogType.Info);
                return tempLogManager;
            }
        }

        /// <summary>
        /// Convert Xml to part program.
        /// </summary>
        public static bool ConvertXmlFileToPartProgram()
        {
            try
            {
                Logger.WriteLog($"Converting xml file to PC-DMIS part program - {converterSettings.XmlFile}...", LogType.Info);

                StatusMessageHelper.SetSingleStepProcessMsg(LanguageManager.Instance["ReadingXmlFile"]);

                //Read xml file
                Logger.WriteLog($"Reading xml file - {converterSettings.XmlFile}...", LogType.Info);
                // Parses the XML, maps it to a measure routine and adds properties that depend on
                // the dimension style and GD&T standard chosen in Import.
                MeasureRoutine measureRoutine = Util.FromXml(converterSettings.XmlFile)
                                                    .ToMeasureRoutine()
                                                    .PopulateAdditionalProperties(converterSettings.UseLegacyDimensions, converterSettings.GdtStandard);

                Logger.WriteLog($"Creating commands in PC-DMIS Measurement Routine ...", LogType.Info);

                // If the commands cannot be created, the status helper's cancel wait runs before
                // false is returned.
                if (!CommandsCreator.createPartprogram(measureRoutine, converterSettings.ManualAlnOnly))
                {
                    StatusMessageHelper.WaitForCancellingThread();
                    return false;
                }

                Logger.WriteLog($"Finish to convert xml file to PC-DMIS part program - {converterSettings.XmlFile}", LogType.Info);

                return true;
            }
            catch (Exception ex)
            {
                // Exceptions are logged and reported as false, which the callers turn into result
                // 0.
                Logger.WriteLog($"Failed to convert xml file to PC-DMIS part program - {ex.Message}", LogType.Error);
                return false;
            }
        }

        /// <summary>
        /// Names the XML after the folder that holds the plan file: C:\Plans\Part1\inspection gives
        /// C:\Plans\Part1\Part1_KOMP.xml.
        /// </summary>
        private static string getXmlFileFullPath(string insFileFullPath)
        {
            string fileDirName = insFileFullPath.Substring(0, insFileFullPath.LastIndexOf('\\'));
            string xmlFileName = fileDirName.Substring(fileDirName.LastIndexOf('\\') + 1);

            string xmlFile = fileDirName + '\\' + xmlFileName + "_KOMP.xml";

            return xmlFile;
        }

        /// <summary>
        /// Chooses the encoding the converter reads with from the host's current language: Chinese
        /// and Korean have their own encodings, and every other language uses the converter's
        /// default.
        /// </summary>
        private static Encoding getLanguageEncoding(ZCal zcal)
        {
            Enum_Language_Type enumLanguage = CommandsCreator.getCurrentLanguageType();

            Encoding fileEncoding = zcal.FileEncoding_Default;
            switch (enumLanguage)
            {
                case Enum_Language_Type.Chn:
                    fileEncoding = zcal.FileEncoding_Chinese;
                    break;
                case Enum_Language_Type.Kor:
                    fileEncoding = zcal.FileEncoding_Korean;
                    break;
                default:
                    break;
            }

            return fileEncoding;
        }

        /// <summary>
        /// Builds a converter set to English, with its user and program data folders under the
        /// visible and hidden system data paths, and points it at the folder of the plan file.
        /// </summary>
        private static ZCal createCalConverter(string fileName)
        {
            string programDataPath = WindowsPathService.GetSystemHiddenDataPath();
            string systemDataPath = WindowsPathService.GetSystemVisibleDataPath();

            var convertCalReader = new ZCal();
            convertCalReader.SetLanguageString("eng");
            // The encoding is read from this same converter instance, so it must be created first.
            convertCalReader.FileEncoding = getLanguageEncoding(convertCalReader);

            convertCalReader.UserDataPath = Path.Combine(systemDataPath, "Garrolor", "PC-DMIS", "ConvertZCal");
            convertCalReader.ProgramDataPath = Path.Combine(programDataPath, "Garrolor", "PC-DMIS", "ConvertZCal");

            convertCalReader.SinglePointBasis = "basissystem";
            convertCalReader.SaveXMLFiletoTestplanDirectory = "true";
            convertCalReader.ActualsPathEqualTestplanPath = "true";
            convertCalReader.ControlFileWrite = "false";
            convertCalReader.CalypsoActuals_Path = "";
            convertCalReader.Inspection_FilePath = Path.GetDirectoryName(fileName);

            return convertCalReader;
        }

        private static void createXml(string fileName)
        {
            Logger.WriteLog("Converting Inspection Plan to XML...", LogType.Info);

            // Mapping data files are created before the converter is built.
            FileService.CreateVisibleMappingDataFiles();

            CalConverter = createCalConverter(fileName);
            // The timer starts before the task, so polling covers the whole conversion.
            setupTimer(CalConverter);
            timer.Start();

            CancellationTokenSource _CancellationTokenSource = new CancellationTokenSource();
            // The task is not awaited; its progress is seen only through the converter's Status,
            // which timerTick polls.
            var task = Task.Run(async () => { await CalConverter.ConvertCalypsoTestplan(_CancellationTokenSource.Token); });
        }

        private static void setupTimer(ZCal Conversion)
        {
            // Tag lets timerTick read the converter back from the timer rather than from the
            // static field.
            timer.Tick += new EventHandler(timerTick);
            timer.Tag = Conversion;
            // Polls once per second.
            timer.Interval = 1000;
            timer.Enabled = true;
        }

        private static void timerTick(object sender, EventArgs e)
        {
            // A tick that was already queued when the timer was disabled returns here.
            if (!timer.Enabled)
            {
                return;
            }

            // Records whether endConversion has already run in this tick, so the catch does not
            // call it a second time.
            bool ended = false;
            try
            {
                //If cancelled by user, return 0
                if (StatusMessageHelper.IsCancellationRequested())
                {
                    timer.Enabled = false;
                    StatusMessageHelper.SetSingleStepProcessMsg(LanguageManager.Instance["ReadingInspectionFileCancelled"]);
                    ended = true;
                    endConversion(0);
                    return;
                }

                var Conversion = timer.Tag as ZCal;
                if (Conversion == null)
                {
                    return;
                }

                ZCal.Status_DEF status = Conversion.Status;

                // Once the converter reports counts, the first such tick only fills the preparing
                // bar; later ticks show the two counts.
                if (status.MaxFeatures > 0 || status.MaxCharateristics > 0)
                {
                    if (prepareReadingInpection)
                    {
                        StatusMessageHelper.SetProgressValue(0, ProgressBarValue.hundredPercent);
                        prepareReadingInpection = false; //Use a flag to let this progress bar run only once
                        return;
                    }

                    string readingInspectionMsg = LanguageManager.Instance["ReadInspectionFile"];
                    string requiredProgress = LanguageManager.Instance["NumbersOfFeatsAndDimsInInspection"];

                    // The two localized texts are joined with a space and take the feature count
                    // and the characteristic count as format arguments, in that order.
                    StatusMessageHelper.SetSingleStepProcessMsg(String.Format(readingInspectionMsg + " " + requiredProgress, status.MaxFeatures, status.MaxCharateristics));
                }

                if (status.MaxSteps > 0)
                {
                    // Integer percent of steps done. For example, AktStep 45 of MaxSteps 100 gives
                    // 45, which is above 30 but not above 60, so the one-third segment is used.
                    // The single-step bar is never set below 2.5.
                    int percent = status.AktStep * 100 / status.MaxSteps;
                    double segment = ProgressBarValue.preparingToConvertDone;
                    if (percent > 60)
                    {
                        segment = ProgressBarValue.readingInspectionTwoThirds;
                    }
                    else if (percent > 30)
                    {
                        segment = ProgressBarValue.readingInspectionOneThird;
                    }

                    StatusMessageHelper.SetProgressValue(segment, Math.Max(percent, 2.5));
                }

                string statusMsg = string.Empty;
                int ret = 0;
                // States 2 to 5 stop polling. State 2 is a cancel, 3 and 4 both save and convert
                // (4 is logged as a warning), 5 is logged as an error, and 1 or any other value
                // keeps polling.
                switch (status.Task)
                {
                    case 2:
                        timer.Enabled = false;
                        Logger.WriteLog(LanguageManager.Instance["ReadingInspectionFileCancelled"], LogType.Error);
                        statusMsg = LanguageManager.Instance["ReadingInspectionFileCancelled"];
                        break;
                    case 3:
                    case 4:
                        timer.Enabled = false;// Conversion not running any more
                        Logger.WriteLog(LanguageManager.Instance["ReadingInspectionFileDone"], status.Task == 3 ? LogType.Info : LogType.Warn);
                        statusMsg = LanguageManager.Instance["ReadingInspectionFileDone"];

                        StatusMessageHelper.SetProgressValue(ProgressBarValue.readingInspectionDone, 100);
                        // The save runs on a pool thread but is waited on, so the XML exists
                        // before it is converted; the tick blocks until both steps finish.
                        Task.Run(() => Conversion.Save_XML_Document()).Wait();
                        ret = ConvertXmlFileToPartProgram() ? 1 : 0;
                        break;
                    case 5:
                        timer.Enabled = false;
                        Logger.WriteLog(LanguageManager.Instance["ReadingInspectionFileDone"], LogType.Error);
                        break;
                    case 1:
                        break;
                }

                if (!String.IsNullOrEmpty(statusMsg))
                {
                    StatusMessageHelper.SetSingleStepProcessMsg(statusMsg);
                }

                // Any state from 2 to 5 ends the import; ret stays 0 unless a conversion in state
                // 3 or 4 succeeded.
                if (status.Task > 1 && status.Task <= 5)
                {
                    ended = true;
                    endConversion(ret);
                }
            }
            catch (Exception exception)
            {
                // Exceptions are logged; while the timer is still running a later tick can
                // still finish or cancel, otherwise the conversion ends here if it has not already.
                Logger.WriteLog(LanguageManager.Instance["ReadingInspectionFileDone"] + exception.Message, LogType.Error);
                if (!timer.Enabled && !ended)
                {
                    endConversion(0);
                }
            }
        }
    }
}
