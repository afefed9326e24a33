namespace ExecutionTimeCalibrationTool.Properties {
    [global::System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "17.0.0.0")]
    [global::System.Diagnostics.DebuggerNonUserCodeAttribute()]
    public class Resources {
        
        private static global::System.Resources.ResourceManager resourceMan;
        
        private static global::System.Globalization.CultureInfo resourceCulture;
        
        internal Resources() {
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public static global::System.Resources.ResourceManager ResourceManager {
            get {
                if (object.ReferenceEquals(resourceMan, null)) {
                    global::System.Resources.ResourceManager temp = new global::System.Resources.ResourceManager("ExecutionTimeCalibrationTool.Properties.Resources", typeof(Resources).Assembly);
                    resourceMan = temp;
                }
                return resourceMan;
            }
        }
        
        [global::System.ComponentModel.EditorBrowsableAttribute(global::System.ComponentModel.EditorBrowsableState.Advanced)]
        public static global::System.Globalization.CultureInfo Culture {
            get {
                return resourceCulture;
            }
            set {
                resourceCulture = value;
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Add Fast Probe.
        /// </summary>
        public static string AddFastProbe {
            get {
                return ResourceManager.GetString("AddFastProbe", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Calibrate.
        /// </summary>
        public static string CalibrateButton {
            get {
                return ResourceManager.GetString("CalibrateButton", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Execution Time Calibration.
        /// </summary>
        public static string CaptionText {
            get {
                return ResourceManager.GetString("CaptionText", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Close.
        /// </summary>
        public static string CloseButton {
            get {
                return ResourceManager.GetString("CloseButton", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Closing part programs in PC-DMIS....
        /// </summary>
        public static string ClosePartPrograms {
            get {
                return ResourceManager.GetString("ClosePartPrograms", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Connecting to PC-DMIS....
        /// </summary>
        public static string ConnectPcdmis {
            get {
                return ResourceManager.GetString("ConnectPcdmis", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Calibrate probe routine created successfully!.
        /// </summary>
        public static string CreateCalibRoutineSuccessful {
            get {
                return ResourceManager.GetString("CreateCalibRoutineSuccessful", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Creating calibrate probe routine....
        /// </summary>
        public static string CreatingCalibrationRoutine {
            get {
                return ResourceManager.GetString("CreatingCalibrationRoutine", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Previous calibration routine found and being deleted....
        /// </summary>
        public static string DeleteExistingCalibRoutine {
            get {
                return ResourceManager.GetString("DeleteExistingCalibRoutine", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Duplicated with the probe on machine!.
        /// </summary>
        public static string ErrorDuplicatedWithProbeOnMachine {
            get {
                return ResourceManager.GetString("ErrorDuplicatedWithProbeOnMachine", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Duplicated with the probe on tool changer!.
        /// </summary>
        public static string ErrorDuplicatedWithProbeOnToolChanger {
            get {
                return ResourceManager.GetString("ErrorDuplicatedWithProbeOnToolChanger", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Required!.
        /// </summary>
        public static string ErrorEmptyName {
            get {
                return ResourceManager.GetString("ErrorEmptyName", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to File name cannot be longer than 250 characters!.
        /// </summary>
        public static string ErrorFileNameExceeds {
            get {
                return ResourceManager.GetString("ErrorFileNameExceeds", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to File name cannot have following characters \/:*?&quot;&gt;&lt;|!.
        /// </summary>
        public static string ErrorInvalidCharacter {
            get {
                return ResourceManager.GetString("ErrorInvalidCharacter", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Execution calibrate probe routine successfully!.
        /// </summary>
        public static string ExecuteCalibRoutineSuccessful {
            get {
                return ResourceManager.GetString("ExecuteCalibRoutineSuccessful", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Executing calibrate probe routine....
        /// </summary>
        public static string ExecutingCalibRoutine {
            get {
                return ResourceManager.GetString("ExecutingCalibRoutine", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Failed to execute calibrate probe routine!.
        /// </summary>
        public static string FailedToExecuteCalibRoutine {
            get {
                return ResourceManager.GetString("FailedToExecuteCalibRoutine", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Must include Fast probe in Fast Probe mode is enabled..
        /// </summary>
        public static string FastProbeTooltip {
            get {
                return ResourceManager.GetString("FastProbeTooltip", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Must have a fixed probe head.
        /// </summary>
        public static string HaveFixedProbeHead {
            get {
                return ResourceManager.GetString("HaveFixedProbeHead", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Must have a probe changer.
        /// </summary>
        public static string HaveProbeChanger {
            get {
                return ResourceManager.GetString("HaveProbeChanger", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Fast Probe mode is enabled and only one probe file found from the machine. Please create at least another probe file for fast probe..
        /// </summary>
        public static string SelectOneMoreProbeFile {
            get {
                return ResourceManager.GetString("SelectOneMoreProbeFile", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Select Probe File.
        /// </summary>
        public static string SelectProbeFile {
            get {
                return ResourceManager.GetString("SelectProbeFile", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Touch the top of the calibration sphere.
        /// </summary>
        public static string TakeTopHitSphere {
            get {
                return ResourceManager.GetString("TakeTopHitSphere", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Change one tip.
        /// </summary>
        public static string TimeChangeOneTip {
            get {
                return ResourceManager.GetString("TimeChangeOneTip", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Change one tool.
        /// </summary>
        public static string TimeChangeOneTool {
            get {
                return ResourceManager.GetString("TimeChangeOneTool", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Selected non-XYZ probe file does not have calibrated 0.0, 1.0, 0.0 tip which is needed for safety plane used in the calibration routine. 
        ///
        ///New XYZ vectors being used are:.
        /// </summary>
        public static string TipNotCalibratedMessage1 {
            get {
                return ResourceManager.GetString("TipNotCalibratedMessage1", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to x1, y1, z1
        ///x1, y2, z2
        ///x1, y3, z3
        ///x1, y4, z4
        ///x1, y5, z5
        ///.
        /// </summary>
        public static string TipNotCalibratedMessage2 {
            get {
                return ResourceManager.GetString("TipNotCalibratedMessage2", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Execution Time Calibration.
        /// </summary>
        public static string TitleBar {
            get {
                return ResourceManager.GetString("TitleBar", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Calibration Result File Name.
        /// </summary>
        public static string TypeCalibrationResultFile {
            get {
                return ResourceManager.GetString("TypeCalibrationResultFile", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Calibration Sphere Diameter (mm).
        /// </summary>
        public static string TypeCalibSphereDiam {
            get {
                return ResourceManager.GetString("TypeCalibSphereDiam", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Touch Speed1 (mm/sec).
        /// </summary>
        public static string TypeTouchSpeed1 {
            get {
                return ResourceManager.GetString("TypeTouchSpeed1", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Touch Speed2 (mm/sec).
        /// </summary>
        public static string TypeTouchSpeed2 {
            get {
                return ResourceManager.GetString("TypeTouchSpeed2", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Touch Speed3 (mm/sec).
        /// </summary>
        public static string TypeTouchSpeed3 {
            get {
                return ResourceManager.GetString("TypeTouchSpeed3", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to Touch Speed4 (mm/sec).
        /// </summary>
        public static string TypeTouchSpeed4 {
            get {
                return ResourceManager.GetString("TypeTouchSpeed4", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to This process is used to reduce the error in execution time calibration. Careful, do not use it incorrectly..
        /// </summary>
        public static string WarningText1 {
            get {
                return ResourceManager.GetString("WarningText1", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to before starting the calibration process. Please first touch the sphere at least one time or more to generate touch data using the generator PartProgramm in the folder.
        ///
        ///The 5 tip vectors used in the calibartion routine are: (0, -1, 0). (-1, 0, 0). (), (0, 1, 0) and (0, 0, 1).
        ///
        ///This tool will automatically delete existing routine with the same result file name .
        /// </summary>
        public static string WarningText2 {
            get {
                return ResourceManager.GetString("WarningText2", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to This tool assume the file resource directory and write directory are the same and only touch data files are in the central directory to read..
        /// </summary>
        public static string WarningText3 {
            get {
                return ResourceManager.GetString("WarningText3", resourceCulture);
            }
        }
        
        /// <summary>
        ///   Looks up a localized string similar to When Fast Probe is used (only supports analog probe). The calibration will create a list of FastProbe files only in each PartProgrammDriven PartProgram. Users need to speenfic where the touch data are saved and where the measmrntsall.mac and measmrts_PC-DMIS_vars are..
        /// </summary>
        public static string WarningText4 {
            get {
                return ResourceManager.GetString("WarningText4", resourceCulture);
            }
        }
    }
}
