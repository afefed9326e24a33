using ExcelFormReport.Models;
using QIFExport.Properties;
using QIFExport.Services;
using System;
using System.IO;
using System.Windows;
using System.Windows.Interactivity;
using CytaVik.PCDMIS;
using CytaVik.Toolkit;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Command.CreationInfo;
using CytaVik.Toolkit.Command.CreationInfo.PCDMIS;
using CytaVik.Toolkit.Command.Optional;
using CytaVik.Toolkit.Editors;
using CytaVik.Toolkit.Editors.Templates;
using CytaVik.Toolkit.Execution;
using CytaVik.Toolkit.Managers;
using static ExcelFormReport.Models.EnumFileName;
namespace CytaVik.CustomCommands
{
    /// <summary>
    /// This command exports the measurement results of the part program
    /// to a QIF file.
    /// </summary>
    public class QIFExport : Command,
                                IExecute,
                                IWPFDialog,
                                ICommandTemplate,
                                IViewerCommand,
                                ICommandDialogUsesCannoli,
                                IPCDMISSchemaSupported,
                                IProbeTypeSupport,
                                IDimInfoNotSupported,
                                INotCompress,
                                IEmptyRuleInReporting
    {
        /// <summary>
        /// The GUID that defines this command.
        /// </summary>
        public static Guid StaticCreationGUID { get; } = new Guid("a7ce2799-0c45-4225-ac1c-446b26f6a1c0");
        /// <summary>
        /// Key names under which the command stores its parameters; renaming one orphans the value
        /// saved under the old name in existing part programs.
        /// </summary>
        public const string OriginalMBDFullFileNameKey = "OriginalMBDFullFileName";
        public const string QIFOutputLocationKey = "QIFOutputLocation";
        public const string QIFFileFormatKey = "QIFFileFormat";
        public const string IncludeFeatureHitPointsKey = "IncludeFeatureHitPoints";
        public const string FileNamePart1Key = "FileNamePart1";
        public const string FileNamePart2Key = "FileNamePart2";
        public const string FileNamePart3Key = "FileNamePart3";
        public const string FileNamePart4Key = "FileNamePart4";
        public const string FileNamePart5Key = "FileNamePart5";
        /// <summary>
        /// The ...KeyContent entries hold display text for each file name slot, while the matching
        /// FileNamePartN entries hold the EnumFileName value actually used to build the name.
        /// </summary>
        public const string FileNamePart1KeyContentKey = "FileNamePart1KeyContent";
        public const string FileNamePart2KeyContentKey = "FileNamePart2KeyContent";
        public const string FileNamePart3KeyContentKey = "FileNamePart3KeyContent";
        public const string FileNamePart4KeyContentKey = "FileNamePart4KeyContent";
        public const string FileNamePart5KeyContentKey = "FileNamePart5KeyContent";
        /// <summary>
        /// Constructor. Creates the dialog and sets the default output location
        /// and MBD file from the current settings.
        /// </summary>
        public QIFExport(Guid instanceGuid, ICommandManager manager, string id) :
            base(StaticCreationGUID, instanceGuid, manager, id)
        {
            // The dialog is built here, before the defaults below are assigned, so its view model
            // receives this command while the output location and MBD file are still unset.
            Dialog = new global::QIFExport.Views.MainView.MainView(
                new global::QIFExport.Views.MainView.MainViewModel(this));

            // Default output folder is a QIFOutput subfolder of the system visible data path; the
            // constructor does not create this folder.
            QIFOutputLocation = Path.Combine(
                ((IToolkitManager)manager).PartProgramManager.CurrentSettings.SystemVisibleDataPath, 
                "QIFOutput");

            // Defaults the MBD source to the file the current settings report, which may be empty
            // when no CAD data is loaded.
            OriginalMBDFullFileName = ((IToolkitManager)manager).PartProgramManager.CurrentSettings.QIFMBDFile;
        }

        /// <summary>
        /// This function is overriden so that we can manually compensate for
        /// how this command's type description changed while it was in development.
        /// Normally this function wouldn't be needed by custom command developers.
        /// </summary>
        public override void DoAfterDeserialization()
        {
            // Base restore must run first so that Get below reads the deserialized value rather
            // than an uninitialized one.
            base.DoAfterDeserialization();

            //This is a workaround for the command toolbar browser
            string paramValue = Get("TypeDescription") as string;
            // Only an empty string is replaced; a null value or a non-empty description loaded
            // from the file is left as it is.
            if (paramValue is not null && paramValue.Length == 0)
            {
                Set("TypeDescription", "QIFExportCommand");
            }
        }

        /// <summary>
        /// This function gets called when we create a brand new instance of
        /// this custom comamnd. This is where we set up all of our parameters.
        /// </summary>
        protected override void InitializeData()
        {
            base.InitializeData();

            Set("TypeDescription", "QIFExportCommand");

            // The MBD file and output path start as empty strings and are hidden parameters, so
            // they are edited only through the dialog.
            Add("", ToolkitFactory.GetInstance().CreateIMetaData(
                OriginalMBDFullFileNameKey,
                readOnly: false,
                userVisible: true,
                distinctCopy: false,
                coordinateType: 0,
                dataType: 0,
                includeInReporting: false,
                hidden: true));

            Add("", ToolkitFactory.GetInstance().CreateIMetaData(
                QIFOutputLocationKey,
                readOnly: false,
                userVisible: true,
                distinctCopy: false,
                coordinateType: 0,
                dataType: 0,
                includeInReporting: false,
                hidden: true));

            // Default QIF format selector is 2; its meaning is defined by exportQIFResultFile.
            Add(2, ToolkitFactory.GetInstance().CreateIMetaData(
                QIFFileFormatKey,
                readOnly: false,
                userVisible: true,
                distinctCopy: false,
                coordinateType: 0,
                dataType: 0,
                includeInReporting: false,
                hidden: true));

            // Feature hit points are left out of the export unless the user turns them on.
            Add(false, ToolkitFactory.GetInstance().CreateIMetaData(
                IncludeFeatureHitPointsKey,
                readOnly: false,
                userVisible: true,
                distinctCopy: false,
                coordinateType: 0,
                dataType: 0,
                includeInReporting: false,
                hidden: true));

            // Default name layout: slots 1 to 4 hold EnumFileName values 1, 2, 4 and 5 and slot 5
            // holds 0. The getters cast these back to EnumFileName.
            Add(1, ToolkitFactory.GetInstance().CreateIMetaData(FileNamePart1Key));
            Add(2, ToolkitFactory.GetInstance().CreateIMetaData(FileNamePart2Key));
            Add(4, ToolkitFactory.GetInstance().CreateIMetaData(FileNamePart3Key));
            Add(5, ToolkitFactory.GetInstance().CreateIMetaData(FileNamePart4Key));
            Add(0, ToolkitFactory.GetInstance().CreateIMetaData(FileNamePart5Key));
            // Labels for the default slots, in the same order as the integer values above.
            Add((Resources.FileNamingPartName), ToolkitFactory.GetInstance().CreateIMetaData(FileNamePart1KeyContentKey));
            Add((Resources.FileNameingSerialNumber), ToolkitFactory.GetInstance().CreateIMetaData(FileNamePart2KeyContentKey));
            Add((Resources.FileNamingDate), ToolkitFactory.GetInstance().CreateIMetaData(FileNamePart3KeyContentKey));
            Add((Resources.FileNamingTime), ToolkitFactory.GetInstance().CreateIMetaData(FileNamePart4KeyContentKey));
            Add((FileNameSegment.EmptyFileName), ToolkitFactory.GetInstance().CreateIMetaData(FileNamePart5KeyContentKey));

        }

        /// <summary>
        /// A custom command needs to have a help context in order to cause
        /// the help file to be displayed. This is done using the Help menu,
        /// or by pressing F1 with the command selected.
        /// </summary>
        public override uint HelpContext
        {
            // Must match the help context passed to NewCommandCreationInfo in the factory (91054).
            get { return 91054; }
        }

        /// <summary>
        /// Type Description is parsed by PC-DMIS
        /// and placed in the Command Type column which appears as the first column in the command editor.
        /// </summary>
        public static string TypeDescriptionStr
        {
            get { return Resources.QIFExportCommandDescription; }
        }

        /// <summary>
        /// Menu Name
        /// </summary>
        public static string MenuName
        {
            get { return Resources.QIFExportCommandMenuName; }
        }

        /// <summary>
        /// OriginalMBDFullFileName
        /// </summary>
        public string OriginalMBDFullFileName
        {
            // The casts assume the parameters were added in InitializeData; reading a property
            // before that throws.
            get => (string)Get(OriginalMBDFullFileNameKey)!;
            set => Set(OriginalMBDFullFileNameKey, value);
        }

        public string QIFOutputLocation
        {
            get => (string)Get(QIFOutputLocationKey)!;
            set => Set(QIFOutputLocationKey, value);
        }

        public int QIFFileFormat
        {
            get => (int)Get(QIFFileFormatKey)!;
            set => Set(QIFFileFormatKey, value);
        }

        public bool IncludeFeatureHitPoints
        {
            get => (bool)Get(IncludeFeatureHitPointsKey)!;
            set => Set(IncludeFeatureHitPointsKey, value);
        }

        public int FileNamePart1
        {
            get => (int)Get(FileNamePart1Key)!;
            set => Set(FileNamePart1Key, value);
        }

        public string FileNamePart1KeyContent
        {
            get => (string)Get(FileNamePart1KeyContentKey)!;
            set => Set(FileNamePart1KeyContentKey, value);
        }

        public int FileNamePart2
        {
            get => (int)Get(FileNamePart2Key)!;
            set => Set(FileNamePart2Key, value);
        }

        public string FileNamePart2KeyContent
        {
            get => (string)Get(FileNamePart2KeyContentKey)!;
            set => Set(FileNamePart2KeyContentKey, value);
        }

        public int FileNamePart3
        {
            get => (int)Get(FileNamePart3Key)!;
            set => Set(FileNamePart3Key, value);
        }

        public string FileNamePart3KeyContent
        {
            get => (string)Get(FileNamePart3KeyContentKey)!;
            set => Set(FileNamePart3KeyContentKey, value);
        }

        public int FileNamePart4
        {
            get => (int)Get(FileNamePart4Key)!;
            set => Set(FileNamePart4Key, value);
        }

        public string FileNamePart4KeyContent
        {
            get => (string)Get(FileNamePart4KeyContentKey)!;
            set => Set(FileNamePart4KeyContentKey, value);
        }

        public int FileNamePart5
        {
            get => (int)Get(FileNamePart5Key)!;
            set => Set(FileNamePart5Key, value);
        }

        public string FileNamePart5KeyContent
        {
            get => (string)Get(FileNamePart5KeyContentKey)!;
            set => Set(FileNamePart5KeyContentKey, value);
        }

        /// <summary>
        /// This function is called when the command first executes
        /// </summary>
        public void DoBeforeExecute()
        {

        }

        /// <summary>
        /// Implements the execute behavior for this command 
        /// </summary>
        /// <param name="executionManager">Execution Manager for the current execution</param>
        public void DoExecute(IExecutionManager executionManager)
        {
            // Values are captured before waiting so every export argument comes from the command's
            // settings when it started executing.
            var originalMBDFullFileName = OriginalMBDFullFileName;

            // The name is built at execution time, so Date and Time segments reflect when the
            // export runs, not when the command was created.
            var out_file_name = Path.Combine(QIFOutputLocation, createOutputFileName());
            int qifFileFormat = QIFFileFormat;

            // Waits for all earlier objects to finish so the exported results include every
            // measurement that precedes this command.
            executionManager.WaitForAllObjectsToExecute();
             ((IToolkitManager)executionManager).PartProgramManager.exportQIFResultFile(out_file_name, originalMBDFullFileName, qifFileFormat, IncludeFeatureHitPoints);
        }

        /// <summary>
        /// This function is called when this command has successfully executed.
        /// </summary>
        public void DoAfterExecute()
        {
        }

        /// <summary>
        /// Since this is an IWPFDialog, an object which implements WPFToolkitForm
        /// must be returned here.
        /// </summary>
        public WPFToolkitForm Dialog { get; }

        /// <summary>
        /// This is an IWPFDialog and we can specify an XML followed to use for 
        /// panel parameter rendering to override the default panel parameter
        /// rendering
        /// </summary>
        public string Template { get { return "QIFExport.xml"; } }

        /// <summary>
        /// Returns true if and only if PC-DMIS's schema running in PC-DMIS is at least
        /// 7400
        /// </summary>
        /// <param name="schema">PC-DMIS's schema running in PC-DMIS</param>
        /// <returns>True if 7400 is less than or equal to schema; otherwise, false</returns>
        public bool IsSchemaSupported(long schema)
        {
            // Example: schema 7400 returns true and 7399 returns false.
            return 7400 <= schema;
        }


        /// <summary>
        /// PCDMISProbeTypes:: Flags to describe probe types supported by the custom command.
        /// PT_ALL - Supports both touch and scanning probes when queried.
        /// </summary>
        public int SupportedProbeTypes
        {
            get { return PCDMISProbeTypes.PT_ALL; }
        }


        public void sendDebugMessage(string message)
        {
            // Silently drops the message when the manager, part program manager or settings is
            // unavailable.
            if (((IToolkitManager)CommandManager)?.PartProgramManager?.CurrentSettings is null) return;
             ((IToolkitManager)CommandManager).PartProgramManager.CurrentSettings.DebugMessage = message;
        }

        /// <summary>
        /// Joins the non-empty segments in slot order with "_". Example: PartName "Bracket",
        /// SerialNumber "42", slot 3 Empty, Date "2024-01-05" gives "Bracket_42_2024-01-05.qif".
        /// </summary>
        public string createOutputFileName()
        {
            string oFile = string.Empty;

            var partName = ((IToolkitManager)CommandManager)?.PartProgramManager?.CurrentSettings.PartName;
            var serialNumber = ((IToolkitManager)CommandManager)?.PartProgramManager?.CurrentSettings.SerialNumber;
            var revisionNumber = ((IToolkitManager)CommandManager)?.PartProgramManager?.CurrentSettings.RevisionNumber;

            var p1 = getFileNameSegment((EnumFileName)FileNamePart1);
            var p2 = getFileNameSegment((EnumFileName)FileNamePart2);
            var p3 = getFileNameSegment((EnumFileName)FileNamePart3);
            var p4 = getFileNameSegment((EnumFileName)FileNamePart4);
            var p5 = getFileNameSegment((EnumFileName)FileNamePart5);


            // A separator is added only when something precedes the segment, so empty slots leave
            // no doubled or leading underscores.
            if (String.IsNullOrEmpty(p1) == false)
                oFile = oFile + p1;

            if (String.IsNullOrEmpty(p2) == false)
            {
                if (String.IsNullOrEmpty(oFile) == false)
                    oFile = oFile + "_";
                oFile = oFile + p2;
            }

            if (String.IsNullOrEmpty(p3) == false)
            {
                if (String.IsNullOrEmpty(oFile) == false)
                    oFile = oFile + "_";
                oFile = oFile + p3;
            }

            if (String.IsNullOrEmpty(p4) == false)
            {
                if (String.IsNullOrEmpty(oFile) == false)
                    oFile = oFile + "_";
                oFile = oFile + p4;
            }

            if (String.IsNullOrEmpty(p5) == false)
            {
                if (String.IsNullOrEmpty(oFile) == false)
                    oFile = oFile + "_";
                oFile = oFile + p5;
            }



            // If every segment is empty, or the name contains a character not allowed in file
            // names, a timestamped name replaces the whole name, for example
            // "Untitled_2024-01-05_13-07-42.qif".
            if (String.IsNullOrEmpty(oFile) || oFile.IndexOfAny(Path.GetInvalidFileNameChars()) != -1)
            {
                // Date and time come from two separate DateTime.Now reads, so across midnight they
                // can disagree.
                oFile = String.Format("Untitled{0}{1:yyyy-MM-dd}{2}{3:HH-mm-ss}",
                 "_", DateTime.Now.Date, "_", DateTime.Now);
            }

            return oFile + ".qif";
        }

        /// <summary>
        /// Returns one segment's text; part name, serial and revision can be null when the managers
        /// or settings are missing, and the caller treats null as empty.
        /// </summary>
        public string getFileNameSegment(EnumFileName enumFileNameSegment)
        {
            string fileNameSegment = "";

            var partName = ((IToolkitManager)CommandManager)?.PartProgramManager?.CurrentSettings.PartName;
            var serialNumber = ((IToolkitManager)CommandManager)?.PartProgramManager?.CurrentSettings.SerialNumber;
            var revisionNumber = ((IToolkitManager)CommandManager)?.PartProgramManager?.CurrentSettings.RevisionNumber;


            switch (enumFileNameSegment)
            {
                // Hyphens are used in dates and times because "/" and ":" are not allowed in file
                // names.
                case Date:
                    fileNameSegment = DateTime.Now.Date.ToString("yyyy-MM-dd");
                    break;
                case PartName:
                    fileNameSegment = partName;
                    break;
                case RevisionNumber:
                    fileNameSegment = revisionNumber;
                    break;
                case SerialNumber:
                    fileNameSegment = serialNumber;
                    break;
                case Time:
                    fileNameSegment = DateTime.Now.ToString("HH-mm-ss");
                    break;
                // An integer not defined in EnumFileName throws here and aborts execution of the
                // command.
                default:
                    throw new ArgumentOutOfRangeException(nameof(enumFileNameSegment), enumFileNameSegment, null);
                // Empty and TraceField add nothing to the name.
                case Empty:
                case TraceField:
                    return fileNameSegment;
            }

            return fileNameSegment;
        }


    } // End class

} // End namespace
