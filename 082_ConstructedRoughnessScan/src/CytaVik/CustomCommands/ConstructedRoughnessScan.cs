/*
 * Builds a part-program command that collects points from a scan or a data file, checks them
 * against the evaluation length and point spacing, and stores the resulting list of measured
 * values. Every setting lives in the command's keyed data store, read and written through the Key
 * constants, with defaults set in InitializeData. DoExecute loads points through
 * RoughnessScanPathManager into scanPoints and inputFileType. DoAfterExecute then verifies them,
 * for scan sources and vector-point files only, and calls updateMeasuredValues, which also writes
 * a text dump. Draw reads the same scanPoints, so it shows a line only once a run has loaded
 * points.
 */
using System;
using System.IO;
using System.Collections.Generic;
using System.Linq;
using CytaVik.Toolkit;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.Optional;
using CytaVik.Toolkit.Editors;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Command.Alignments;
using CytaVik.Toolkit.PartProgram;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.Features;
using CytaVik.Toolkit.Editors.Templates;
using CytaVik.PCDMIS;
using CytaVik.Toolkit.Managers;
using CytaVik.Toolkit.Execution;
using RoughnessClassLibrary;
using RoughnessClassLibrary.Models;
using System.Windows;
using Drawing = System.Drawing;
using ConstructedRoughnessScan.Models;
using ConstructedRoughnessScan.Views.MainView;


namespace CytaVik.CustomCommands {

    public class ConstructedRoughnessScan : Command, IRoughness, IDraw, IUpdateAlignments, IExecute, IToolkitCommand, ICommandTemplate, IWPFDialog, ICommandDialogUsesCannoli, IPCDMISSchemaSupported, IProbeTypeSupport, IUseAsGlobalFeature, INotCompress, IDimInfoNotSupported, IEmptyRuleInReporting {
        #region Fields
        /// <summary>
        /// Created once in the constructor around a view model bound to this command, and handed
        /// out unchanged by Dialog.
        /// </summary>
        private WPFToolkitForm m_Dialog;
        /// <summary>
        /// Filled lazily by CADToPartTransform on first read and then reused until the setter
        /// replaces it.
        /// </summary>
        private ITransform cad2PartTransform;
        private ITransform machine2PartTransform;
        /// <summary>
        /// Shared by every instance; the factory compares a request's creation GUID against it to
        /// decide whether to build this command.
        /// </summary>
        private static Guid m_StaticCreationGUID = new Guid("218a4604-4dcc-4f6c-bf09-70a6e075f7b8");
        /// <summary>
        /// Set by DoExecute and read afterwards to decide whether file points are used directly as
        /// values or passed through the path manager's calculation.
        /// </summary>
        private InputFileTypeEnum inputFileType;
        /// <summary>
        /// Result slot for the findScanByID callback; findScanByIDBack resets it to null before
        /// each search.
        /// </summary>
        private IDCCScan refScanCommand;
        private RoughnessScanPathManager scanPathManager;

        /// <summary>
        /// Reused by findScansBack, which clears it on each call and returns this same instance, so
        /// a caller's list is emptied by the next call.
        /// </summary>
        private readonly List<IToolkitCommand> scansAhead = new List<IToolkitCommand>();

        /// <summary>
        /// Points of the latest run; DoExecute replaces it with an empty list on failure.
        /// </summary>
        private List<VectorPoint> scanPoints = new List<VectorPoint>();

        /// <summary>
        /// Target ID compared by findScanByID; set by findScanByIDBack just before the search
        /// starts.
        /// </summary>
        private string refScanID = string.Empty;

        #endregion

        #region Keys
        /// <summary>
        /// Each key names an entry in the command's data store, read and written by the property of
        /// the same name.
        /// </summary>
        public const string LambdaCKey = "LambdaC";
        public const string LambdaSKey = "LambdaS";
        public const string LnKey = "Ln";
        public const string LtKey = "Lt";
        public const string PointDistanceKey = "PointDistance";
        public const string NumberOfSectionsKey = "NumberOfSections";
        public const string PreTravelKey = "PreTravel";
        public const string PostTravelKey = "PostTravel";
        public const string SelectedIndexOfStandardKey = "SelectedIndexOfStandard";
        public const string UseCustomRoughnessSettingKey = "UseCustomRoughnessSetting";
        public const string MeasuredValuesKey = "MeasuredValues";
        public const string DataSourceKey = "DataSource";
        public const string DataSourceInfoKey = "DataSourceInfo";
        #endregion

        #region Constructor
        /// <summary>
        /// The data paths are set only when current settings exist; otherwise they stay null.
        /// </summary>
        public ConstructedRoughnessScan(Guid instanceGuid, ICommandManager manager, string id)
            : base(m_StaticCreationGUID, instanceGuid, manager, id) {
            if (((IToolkitManager)manager).PartProgramManager.CurrentSettings != null) {
                ProductVisibleDataPath = Path.Combine(((IToolkitManager)manager).PartProgramManager.CurrentSettings.SystemVisibleDataPath, "ConstructedRoughnessScan");
                ProductHiddenDataPath = Path.Combine(((IToolkitManager)manager).PartProgramManager.CurrentSettings.SystemHiddenDataPath, "ConstructedRoughnessScan");
            }

            // The dialog and the path manager both hold this command, so they read and change its
            // settings directly.
            m_Dialog = new MainView(new MainViewModel(this));
            scanPathManager = new RoughnessScanPathManager(this);
        }

        #endregion

        public override void DoBeforeSerialization() {
            base.DoBeforeSerialization();
        }

        /// <summary>
        /// Restores the type description only when it was loaded as an empty string; a null value
        /// is left as it is.
        /// </summary>
        public override void DoAfterDeserialization() {
            base.DoAfterDeserialization();

            string typeDescriptionStr = Get("TypeDescription") as string;
            if (typeDescriptionStr != null && typeDescriptionStr.Length == 0) {
                Set("TypeDescription", "ConstructedRoughnessScanCommand");
            }
        }

        /// <summary>
        /// The properties unbox these values with direct casts, so each default must keep its type:
        /// 4.0 rather than 4 for the double entries, and 5 rather than 5.0 for the int entries.
        /// </summary>
        protected override void InitializeData() {
            base.InitializeData();
            Set("TypeDescription", "ConstructedRoughnessScanCommand");
            
            Add(0.8, ToolkitFactory.GetInstance().CreateIMetaData(LambdaCKey));
            Add(2.5, ToolkitFactory.GetInstance().CreateIMetaData(LambdaSKey));

            Add(4.0, ToolkitFactory.GetInstance().CreateIMetaData(LnKey));
            Add(4.8, ToolkitFactory.GetInstance().CreateIMetaData(LtKey));
            Add(0.0005, ToolkitFactory.GetInstance().CreateIMetaData(PointDistanceKey));

            Add(5, ToolkitFactory.GetInstance().CreateIMetaData(NumberOfSectionsKey));
            Add(1, ToolkitFactory.GetInstance().CreateIMetaData(PreTravelKey));
            Add(1, ToolkitFactory.GetInstance().CreateIMetaData(PostTravelKey));
            Add(2, ToolkitFactory.GetInstance().CreateIMetaData(SelectedIndexOfStandardKey));
            Add(false, ToolkitFactory.GetInstance().CreateIMetaData(UseCustomRoughnessSettingKey));

            Add(new SerializableList<double>(), ToolkitFactory.GetInstance().CreateIMetaData(MeasuredValuesKey, false, true));
            // Starts as a resource string; DataSourceType treats any value other than the scan
            // resource as a data file.
            Add(global::ConstructedRoughnessScan.Properties.Resources.DataSourceScanItem, ToolkitFactory.GetInstance().CreateIMetaData(DataSourceKey));
            Add("", ToolkitFactory.GetInstance().CreateIMetaData(DataSourceInfoKey, false, true));
        }

        public static Guid StaticCreationGUID {
            get { return m_StaticCreationGUID; }
        }

        /// <summary>
        /// Same help context number that the factory registers for this command.
        /// </summary>
        public override uint HelpContext {
            get { return 91040u; }
        }

        public static string TypeDescriptionStr {
            get { return global::ConstructedRoughnessScan.Properties.Resources.ConstructedRoughnessScanCommandDescription; }
        }

        public static string MenuName {
            get { return global::ConstructedRoughnessScan.Properties.Resources.ConstructedRoughnessScanCommandMenuName; }
        }

        public string ProductVisibleDataPath {
            get; set;
        }

        public string ProductHiddenDataPath {
            get; set;
        }

        public int SelectedIndexOfStandard {
            get => (int)Get(SelectedIndexOfStandardKey);
            set => Set(SelectedIndexOfStandardKey, value);
        }

        public bool UseCustomRoughnessSetting {
            get => (bool)Get(UseCustomRoughnessSettingKey);
            set => Set(UseCustomRoughnessSettingKey, value);
        }

        public string DataSource {
            get => (string)Get(DataSourceKey);
            set => Set(DataSourceKey, value);
        }

        public string DataSourceInfo {
            get => (string)Get(DataSourceInfoKey);
            set => Set(DataSourceInfoKey, value);
        }

        public DataSourceTypeEnum DataSourceType {
            // Case-insensitive comparison, so differing letter case still selects Scan; every
            // other value, including an empty one, selects DataFile.
            get => (string.Compare(DataSource, global::ConstructedRoughnessScan.Properties.Resources.DataSourceScan, true) == 0) ? DataSourceTypeEnum.Scan : DataSourceTypeEnum.DataFile;
        }

        public double LambdaC {
            get => (double)Get(LambdaCKey);
            set => Set(LambdaCKey, value);
        }

        public double LambdaS {
            get => (double)Get(LambdaSKey);
            set => Set(LambdaSKey, value);
        }

        public double Ln {
            get => (double)Get(LnKey);
            set => Set(LnKey, value);
        }

        public double Lt {
            get => (double)Get(LtKey);
            set => Set(LtKey, value);
        }

        public double PointDistance {
            get => (double)Get(PointDistanceKey);
            set => Set(PointDistanceKey, value);
        }

        public int NumberOfSections {
            get => (int)Get(NumberOfSectionsKey);
            set => Set(NumberOfSectionsKey, value);
        }

        public int PreTravel {
            get => (int)Get(PreTravelKey);
            set => Set(PreTravelKey, value);
        }

        public int PostTravel {
            get => (int)Get(PostTravelKey);
            set => Set(PostTravelKey, value);
        }

        public SerializableList<double> MeasuredValues {
            get => (SerializableList<double>)Get(MeasuredValuesKey);
            set => Set(MeasuredValuesKey, value);
        }

        #region IExecute
        public void DoBeforeExecute() {
        }

        /// <summary>
        /// Errors while loading the points are only sent as a debug message, and scanPoints is
        /// emptied so DoAfterExecute does not reuse the points of a previous run.
        /// </summary>
        public void DoExecute(IExecutionManager executionManager) {
            try {
                // The hits counter is reset to zero both before loading and after it succeeds.
                updatePcdmisStatusBarHitsMessage(0);

                // The source must be updated before doExecution so the run reads the current
                // DataSourceInfo and type.
                scanPathManager.updateSource(DataSourceInfo, DataSourceType);
                (scanPoints, inputFileType) = scanPathManager.doExecution();

                updatePcdmisStatusBarHitsMessage(0);
            } catch (Exception ex) {
                scanPoints = new List<VectorPoint>();
                sendDebugMessage("ConstructedRoughnessScan: ERROR - " + ex.Message);
            }
        }

        public void DoAfterExecute() {
            try {
                sendDebugMessage("ConstructedRoughnessScan: Updating Scan Results...");

                // The cast truncates the quotient; for example, Lt 4 with PointDistance 0.5
                // expects 8 points.
                int expectedPointCount = (int)(Lt / PointDistance);

                // Only scan data or vector-point files are verified; other file types go straight
                // to updateMeasuredValues.
                if (DataSourceType == DataSourceTypeEnum.Scan || (inputFileType == InputFileTypeEnum.VectorPointValues)) {
                    bool ret = verifyScanData(scanPoints, Lt, expectedPointCount);
                    // If the user declines to continue, the method returns early and
                    // MeasuredValues keeps the values from the previous run.
                    if (!ret) {
                        sendDebugMessage("ConstructedRoughnessScan: Scan Results is cancled.");
                        return;
                    }
                }

                updateMeasuredValues(scanPoints, Lt, PointDistance);

                sendDebugMessage("ConstructedRoughnessScan: Scan Results is updated.");
            } catch (Exception ex) {
                // Any failure while updating is shown to the user in a message box rather than
                // rethrown.
                MessageBox.Show(ex.Message, global::ConstructedRoughnessScan.Properties.Resources.ConstructedRoughnessScanCommandDescription);
            }
        }

        #endregion


        #region IWPFDialog
        public WPFToolkitForm Dialog {
            get { return m_Dialog; }
        }

        #endregion

        public string Template {
            get => "ConstructedRoughnessScan.xml";
        }

        #region IUpdateAlignments
        /// <summary>
        /// Built from the current alignment on first read; with no alignment it falls back to a
        /// default-constructed Transform. Later alignment changes are not picked up until the
        /// setter assigns a new value.
        /// </summary>
        public ITransform CADToPartTransform {
            get {
                if (cad2PartTransform == null) {
                    ITransform trans = new Transform();
                    IAlignment alignment = ((IToolkitManager)CommandManager)?.PartProgramManager?.GetAlignment(null);
                    if (alignment != null) {
                        trans = new Transform(alignment.CADToPart.Data);
                    }
                    cad2PartTransform = trans;
                }
                return cad2PartTransform;
            }
            set => cad2PartTransform = value;
        }

        /// <summary>
        /// Same lazy caching as CADToPartTransform, but taken from the alignment's machine-to-part
        /// data.
        /// </summary>
        public ITransform MachineToPartTransform {
            get {
                if (machine2PartTransform == null) {
                    ITransform trans = new Transform();
                    IAlignment alignment = ((IToolkitManager)CommandManager)?.PartProgramManager?.GetAlignment(null);
                    if (alignment != null) {
                        trans = new Transform(alignment.MachineToPart.Data);
                    }
                    machine2PartTransform = trans;
                }
                return machine2PartTransform;
            }
            set => machine2PartTransform = value;
        }
        #endregion

        public int SupportedProbeTypes => PCDMISProbeTypes.PT_ALL;

        /// <summary>
        /// Accepts schema 6600 and any later schema.
        /// </summary>
        public bool IsSchemaSupported(long schema) {
            return schema >= 6600L;
        }

        /// <summary>
        /// Clears earlier graphics first, then draws a single line from the first point to the last
        /// point, and only for a scan source that has points.
        /// </summary>
        public void Draw() {
            DrawManager drawManager = new DrawManager(this);
            drawManager.clearDraw();

            if (DataSourceType == DataSourceTypeEnum.Scan) {
                int count = scanPoints != null ? scanPoints.Count : 0;
                if (count > 0) {
                    drawManager.drawScanLine(scanPoints[0].getPoint(), scanPoints[count - 1].getPoint(), Drawing.Color.Black, this.ID, true);
                }
            }
        }

        /// <summary>
        /// Collects every DCC scan visited by FindCommandBack through findScanType, then reverses
        /// the list so that it runs opposite to the visiting order.
        /// </summary>
        public List<IToolkitCommand> findScansBack(IToolkitCommand cmd) {
            scansAhead.Clear();
            ((IToolkitManager)CommandManager).PartProgramManager.FindCommandBack(findScanType, cmd, true);
            scansAhead.Reverse(0, scansAhead.Count);
            return scansAhead;
        }

        private bool findScanType(IToolkitCommand cmd) {
            // Always returns true, unlike findScanByID, which returns false once it finds a match.
            if (cmd is IDCCScan) {
                scansAhead.Add(cmd);
            }
            return true;
        }

        /// <summary>
        /// Returns null when no DCC scan with a matching ID is visited.
        /// </summary>
        public IDCCScan findScanByIDBack(string scanID, IToolkitCommand cmd) {
            refScanCommand = null;
            refScanID = scanID;
            ((IToolkitManager)CommandManager).PartProgramManager.FindCommandBack(findScanByID, cmd, true);
            return refScanCommand;
        }

        private bool findScanByID(IToolkitCommand cmd) {
            // IDs are compared case-insensitively.
            if ((cmd is IDCCScan) && (string.Compare(cmd.ID, refScanID, true) == 0)) {
                refScanCommand = cmd as IDCCScan;
                return false;
            }
            return true;
        }

        /// <summary>
        /// Clears earlier values first. Points from data files other than vector-point files supply
        /// their Z values directly, while scan data and vector-point files are converted by the
        /// path manager. The dump is written in both cases.
        /// </summary>
        public void updateMeasuredValues(List<VectorPoint> inScanPoints, double lt, double pointDistance) {
            MeasuredValues.Clear();

            if ((DataSourceType == DataSourceTypeEnum.DataFile) && (inputFileType != InputFileTypeEnum.VectorPointValues)) {
                updateMeasuredValuesFromVectorPoints(inScanPoints);
            } else {
                List<double> mv = scanPathManager.calculateMeasuredValues(scanPoints, lt, pointDistance);
                updateMeasuredValuesFromDeviations(mv);
            }

            writeDumpResultFile(inScanPoints);
        }

        /// <summary>
        /// Each point contributes its Z coordinate, in list order, so the value count equals the
        /// point count.
        /// </summary>
        public void updateMeasuredValuesFromVectorPoints(List<VectorPoint> inScanPoints) {
            MeasuredValues.Clear();

            foreach (VectorPoint vp in inScanPoints) {
                MeasuredValues.Add(vp.Z);
            }
        }

        public void updateMeasuredValuesFromDeviations(List<double> deviations) {
            MeasuredValues.Clear();
            MeasuredValues.AddRange(deviations);
        }

        /// <summary>
        /// Overwrites the same file in the temp folder's RoughnessScan directory on every call; the
        /// directory is created if it is missing.
        /// </summary>
        private void writeDumpResultFile(List<VectorPoint> inScanPoints) {
            String rfpath = Path.Combine(Path.GetTempPath(), "RoughnessScan");
            if (!Directory.Exists(rfpath)) { Directory.CreateDirectory(rfpath); }
            String fn = Path.Combine(rfpath, "ConstructedScanResult.txt");

            using (StreamWriter sw = new StreamWriter(fn)) {
                // The writer is already open here, so null input still leaves an empty file.
                if (inScanPoints == null) {
                    return;
                }

                foreach (VectorPoint vp in inScanPoints) {
                    String strvp = String.Empty;
                    // Each line holds components 0 to 5 of a point, each followed by a space.
                    for (int i = 0; i < 6; ++i) {
                        strvp += vp[i].ToString() + " ";
                    }
                    sw.WriteLine(strvp);
                }
            }
        }

        public void unselectAllCadElements() {
            ((IToolkitManager)CommandManager).PartProgramManager.CADManager.CADElemsUnSelectAll(true);
        }

        /// <summary>
        /// Reports false, meaning millimetres, when no current settings are available.
        /// </summary>
        public bool isPartProgramInUnitInch() {
            bool isInch = false;
            if (((IToolkitManager)CommandManager)?.PartProgramManager?.CurrentSettings != null) {
                isInch = (((IToolkitManager)CommandManager).PartProgramManager.CurrentSettings.Units == MEASUREMENT_UNITS.INCH);
            }
            return isInch;
        }

        /// <summary>
        /// Returns true as soon as the search reports any command before this one, because the
        /// callback stops at its first call.
        /// </summary>
        public bool isInEditMode() {
            bool isEdit = false;
            ((IToolkitManager)CommandManager).PartProgramManager.FindCommandBefore(delegate (IToolkitCommand cmd) {
                isEdit = true;
                return false;
            }, this);

            return isEdit;
        }

        public void sendDebugMessage(String message) {
            // Without current settings the message is silently dropped; the two status-bar helpers
            // below follow the same rule.
            if (((IToolkitManager)CommandManager)?.PartProgramManager?.CurrentSettings == null) {
                return;
            }
            ((IToolkitManager)CommandManager).PartProgramManager.CurrentSettings.DebugMessage = message;
        }

        public void updatePcdmisStatusBarMessage(String message) {
            if (((IToolkitManager)CommandManager)?.PartProgramManager?.CurrentSettings == null) {
                return;
            }
            ((IToolkitManager)CommandManager).PartProgramManager.CurrentSettings.StatusMessage = message;
        }

        private void updatePcdmisStatusBarHitsMessage(uint hits) {
            if (((IToolkitManager)CommandManager)?.PartProgramManager?.CurrentSettings == null) {
                return;
            }
            ((IToolkitManager)CommandManager).PartProgramManager.CurrentSettings.StatusHitsMessage = hits;
        }

        /// <summary>
        /// The point count is checked first, and the length is checked only when the count passes.
        /// The length is measured from the first point to the last point and shown with two
        /// decimals in the program's unit. Only a No answer returns false; when there is no
        /// warning, the method returns true without asking.
        /// </summary>
        public bool verifyScanData(List<VectorPoint> points, double lt, int expectedPointCount) {

            String message = string.Empty;

            Tuple<bool,int> vpc = RoughnessMath.verifyPointCount (points.Count, expectedPointCount);
            if (!vpc.Item1) {
                message = string.Format(global::ConstructedRoughnessScan.Properties.Resources.FewPointsWarning, expectedPointCount, points.Count);
            } else {
                Tuple<bool, double> vsl = RoughnessMath.verifyScanLength(points[0].getPoint(), points[points.Count - 1].getPoint(), lt);
                if (!vsl.Item1) {
                    String unit = isPartProgramInUnitInch() ? global::ConstructedRoughnessScan.Properties.Resources.UnitInch : global::ConstructedRoughnessScan.Properties.Resources.UnitMm;
                    message = $"{vsl.Item2.ToString("0.00")}{unit} {(global::ConstructedRoughnessScan.Properties.Resources.ShortLineWarning)} ({lt}{unit}).";
                }
            }

            if ((!string.IsNullOrEmpty(message)) && MessageBox.Show(message + "\r\n\n" + global::ConstructedRoughnessScan.Properties.Resources.ContinueCreationQuestion, global::ConstructedRoughnessScan.Properties.Resources.ConstructedRoughnessScanCommandDescription, MessageBoxButton.YesNo, MessageBoxImage.Warning) == MessageBoxResult.No) {
                return false;
            }

            return true;
        }
    }
}
