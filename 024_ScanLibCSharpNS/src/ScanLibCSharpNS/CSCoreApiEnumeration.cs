namespace ScanLibCSharpNS
{
	/// <summary>
	/// The CSCaptureMode specifies the mode in which the scanner is running.
	/// </summary>
	public enum CSCaptureMode
	{
		/// <summary>
		/// Members carry no explicit values, so Preview is 0 and Capture is 1; inserting a member
		/// before Capture shifts every later value.
		/// </summary>
		Preview,
		Capture
	};
	
	/// <summary>
	/// Exposure Mode Control
	/// </summary>
	public enum CSExposureMode
	{
		/// <summary>
		/// Values are explicit, so the integer of each mode stays fixed when members are added or
		/// reordered in source.
		/// </summary>
		Linear = 0,
		Hdr = 1,
		HdrDark = 2,
		HdrQualification = 3,
		Hdrx2 = 4,
		Hdrx2_Dark = 5,
		Hdrx3 = 6,
		Hdrx3_Dark = 7,
		Hdrx6 = 8,
		Hdrx6_Dark = 9,
		Auto = 10,
		UserDefined = 11
	};

	/// <summary>
	/// The fan type
	/// </summary>
	public enum CSFanType
	{
		Off = 0,
		MC = 1,
		MF = 2
	};

	/// <summary>
	/// Filter Step Names
	/// </summary>
	public enum CSFilterStep
	{
		Pcf
	};

	/// <summary>
	/// FilterStep Mode
	/// </summary>
	public enum CSFilterStepStatus
	{
		Ignore,
		Off,
		On,
		OnCapture
	};

	/// <summary>
	/// The Frame Validity Codes
	/// </summary>
	public enum CSFrameValidity
	{
		Normal = 0,
		ReceiverTimedOut = 1,
		DecimatedInRingBuffer = 2,
		EnvPosTimedOut = 3,
		EnvPosNotAvailable = 4,
		EnvPosNoMovement = 5,
		NotCaptured = 6
	};

	/// <summary>
	/// Function return value to validate functional correctness of the FW
	/// </summary>
	public enum CSFwCompatibility
	{
		Ok = 0,
        TypeMismatch = 1,
        VersionConflict = 2,
        FormatError = 3,
	};

	/// <summary>
	/// Image Decimation Modes
	/// </summary>
	public enum CSImageDecimationMode
	{
		Dec_Off = 0,
		Dec_2to1 = 1,
		Dec_4to1 = 2		
	};

	/// <summary>
	/// Image File Format
	/// </summary>
	public enum CSImageFileFormat 
	{ 
		/// <summary>
		/// PGM is listed first and so gets value 0, which is what default(CSImageFileFormat)
		/// yields.
		/// </summary>
		PGM, /*DEFAULT*/
		PNG
	};
	
    /// <summary>
    /// The image sensor gain constants
    /// </summary>
    public enum CSImagerGain
    {
        /// <summary>
        /// x_1d0 is value 0, so an unset or default-initialised gain field reads as this member.
        /// </summary>
        x_1d0 = 0, /*Default*/
        x_1d2 = 1,
        x_1d4 = 2,
        x_1d6 = 3,
        x_2d0 = 4,
        x_2d4 = 5,
        x_2d8 = 6,
        x_3d2 = 7
    };

    /// <summary>
    /// Lan Type
    /// </summary>
    public enum CSLanType
    {
        Wireless,
        Wired
    };

    /// <summary>
    /// The Logging Levels
    /// </summary>
	public enum CSLoggingLevel
	{
		/// <summary>
		/// Off is set to -1, so Trace starts at 0 and each later level counts up by one from there,
		/// with Fatal ending at 5.
		/// </summary>
		Off = -1,
		Trace,
		Debug,
		Info,
		Warning,
		Error,
		Fatal
	};

	/// <summary>
	/// The Status of the M-Sensor Head
	/// </summary>
	public enum CSMSensorStatus
	{
		Unknown = 0,
		BypassMode = 1,
		Connected = 2,
		DetachedError = 3,
		Updating = 4
	};

    /// <summary>
    /// The Miu Event Kind
    /// </summary>
    public enum CSMiuEventKind
    {
        /// <summary>
        /// Values are implicit and run from 0 in listed order, so Unknown is 21; new kinds must go
        /// before Unknown or at the end, or existing values shift.
        /// </summary>
        ConnectSensor,
        DisconnectSensor,
        SensorDetached,
        SwitchOnWarmingStation,
        SwitchOffWarmingStation,
        LanConnected,
        LanDisconnected,
        ResetDevice,
        ResetSensor,
        ResetIpAddress,
        WarmingStateReached,
        WarmingStatePower,
        KernelSpaceError,
        SensorUpdateTriggered,
        TemperatureOutOfRange,
        MiuConnected,
        MiuDisconnected,
        SensorNotAvailable,
        MiuConnectFailed,
        SensorConnectFailed,
        SensorConnectSuccessful,
        Unknown,
        Disconnected,
        Error
    };

    /// <summary>
    /// The Miu Event Interactor
    /// </summary>
    public enum CSMiuEventType
    {
        Button,
        SoftwareRequest,
        MissUse,
        Other
    };

	/// <summary>
    /// The Miu Health Check Execution
    /// </summary>
    public enum CSMiuHealthCheckExecution
	{
        /// <summary>
        /// Implicit values make unknown 0, so a default-initialised field reads as unknown.
        /// </summary>
        unknown,
        skipped,
        failure,
        executed
    };

	/// <summary>
    /// The Miu Health Check Selection
    /// </summary>
	public enum CSMiuHealthCheckSelection
	{
		full,
		quick,
		none
	};

	/// <summary>
    /// The Miu Health Event Type
    /// </summary>
	public enum CSMiuHealthEventType
	{
		newSensorAttached,
		progressUpdate,
		temperatureUpdate
	};

	/// <summary>
    /// The Miu Health State
    /// </summary>
    public enum CSMiuHealthState
	{
        /// <summary>
        /// none is 0 and the colours follow as 1 to 3; code comparing states numerically depends on
        /// this order.
        /// </summary>
        none,
        red,
        yellow,
        green
    };

	/// <summary>
	/// The Picture Format
	/// </summary>
	public enum CSPictureFormat
	{
		Gray,
		ARGB
	};

	/// <summary>
    /// Filter Selector
    /// </summary>
    public enum CSPointFilter
	{
		Aoi,
		Multiframe,
		None
	};

    /// <summary>
    /// The Probe Type
    /// </summary>
    public enum CSProbeType
    {
        Unknown,
        Incompatible,
        Laserscanner,
        Mercury,
        MercuryMaestro,
        /// <summary>
        /// This member is spelled MerucrySE, and its value is 5 by position; renaming it changes
        /// the source name but not the value.
        /// </summary>
        MerucrySE,
        MercuryMaestroSE
    };

    /// <summary>
    /// Recording Mode possible values
    /// </summary>
    public enum CSRecordingMode
    {
        Off,
        Record,
        Preview
    };

    /// <summary>
    /// The Function Return Codes
    /// </summary>
    public enum CSReturnCode
    {
        /// <summary>
        /// Success is 0 and every other code is non-zero, so a check against 0 separates success
        /// from all failures.
        /// </summary>
        Success = 0,
        Failed = 1,
        Unknown = 2,
        NotImplemented = 3,
        InvalidState = 4,
        InvalidParam = 5,
        NoScannerFound = 6,
        AsyncOperation = 7,
        VersionConflict = 8,
        FWUpgradeFailed = 9,
        AlreadyConnected = 10,
        NetworkError = 11,
        BadDatasetFormat = 12,
        DatasetUndefined = 13,
        OperationInomplete = 14,
		ParameterInvalid = 15,
		ScannerConfigFailed = 16,
		NotSupported = 17,
		AcquisitionFailure = 18,
		ConfigOutOfOrder = 19,
		Deprecated = 20,
		Upgrading = 21
    };

	/// <summary>
	/// Callback function return value
	/// </summary>
	public enum CSCallbackRC
	{
		Success = 0,
		NotReady = 1,
		Failure = 2,
		NotAvailable = 3
	};

	/// <summary>
    /// Status of the library
    /// </summary>
    public enum CSScanLibStatus
    {
        /// <summary>
        /// Values are implicit, so NotInitialised is 0 and Preconnected is 16; reordering members
        /// changes the value seen by any caller that stores or compares the integer.
        /// </summary>
        NotInitialised,
        Initialised,
        Terminated,
        Connected,
        Streaming,
        Disconnected,
        Released,
        OperationInProgress,
        StreamHalted,
        SensorDisconnected,
        RingBufferKeepAll,
        RingBufferKeep3Of4,
        RingBufferKeep2Of3,
        RingBufferKeep1Of2,
        RingBufferKeep1Of3,
        RingBufferKeep1Of4,
        Preconnected
    };

	/// <summary>
	/// STL library type used by C# wrapper - values equal C++ enumerator!
	/// </summary>
	public enum CSScanLibType
	{
		/// <summary>
		/// There is no member with value 0, so default(CSScanLibType) matches none of the named
		/// members.
		/// </summary>
		DummyP = 1,		//!< Emulator, implemented by template pattern-based class hierarchy
		DummyS = 2,		//!< - same as above but implemented by strategy pattern-based class hierarchy
		ScanLibP = 3,	//!< The scan library, implemented by template pattern-based class hierarchy
		ScanLibS = 4,	//!< - same as above but implemented by strategy pattern-based class hierarchy
		Miu = 5	//!< - a sensor behind a sensor controller (MIU)
	};

	/// <summary>
	/// Step names are numbered 1 to 4 while their values run 0 to 3.
	/// </summary>
	public enum CSScannerImageSensorCalibration
	{
		Step1_Offset1 = 0,
		Step2_VRampX = 1,
		Step3_AdcGain = 2,
		Step4_Offset2 = 3
	};

	/// <summary>
	/// The Status of the Sensor
	/// </summary>
	public enum CSSensorStatus
	{
		Undefined = 0,
		WarmedUp = 1,
		Connected = 2,
		Disconnected = 3,
		TemperatureOutOfRange = 4,
		ErasingFlash = 5,
		ProgressUpdate = 6,
		AsyncComplete = 7,
		AsyncError = 8,
		FlashNotAccessible = 9,
		Complete = 10,
		DataSetUndefined = 11,
		FanRpmOutOfRange = 12,
		AsyncFwProgramVerify = 13,
		AsyncFwFail = 14,
		DeviceFailure = 15,
		HeartbeatMissing = 16,
		LLOutOfRange = 17,
		ScanningFpsLimit = 18,
		EmergencyDisconnect = 19,
		AcquisitionCompleted = 20
	};

	/// <summary>
	/// Sensor type
	/// </summary>
	public enum CSSensorType
	{
		RS6,
		AS1,
		HPL,
		AS1XL,
		AS1_1,
		AS1_1_XL,
		HPL_Maestro,
		HPL_Lite,
		HPL_MLite,
		DSL100,
		HPL_10_10T,
		HPL_10_10T_Lite,
		/// <summary>
		/// The members before Unknown take 0 to 11 by position, and Unknown is pinned to 0xA7 (167),
		/// well clear of that range.
		/// </summary>
		Unknown = 0xA7
	};

	/// <summary>
    /// The event type of the event
    /// </summary>
    public enum CSSensorEventType
    {
        BadPowerDown,
        Schock,
        HotSwap,
        Error
    };

    /// <summary>
    /// The switch to control sensor/warming status on and off
    /// </summary>
    public enum CSSwitch
    {
        /// <summary>
        /// On is 0 and Off is 1, so a zero or default value means On.
        /// </summary>
        On,
        Off
    };

    /// <summary>
    /// Sync types 
    /// </summary>
    public enum CSSynchronisationMode
    {
        Master,
        SlaveAsync,
        SlaveSync,
        SilentMaster 
    };

	/// <summary>
    /// Enumeration for possible directory names
    /// </summary>
    public enum CSDataPathItem
    {
        Root,
        Simulation,
        Ovc,
        Playback
    }
}
