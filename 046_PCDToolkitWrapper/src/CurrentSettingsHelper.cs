/*
 * Registers a large set of named aliases in a part program's current-settings dictionary, each
 * backed by a getter delegate, a setter delegate or both on this helper. The constructor takes a
 * raw pointer to a measurement routine and gets the settings dictionary and command manager from
 * its part program manager. It then calls InitializeAliases, which sends every key through
 * addOrSet. addOrSet replaces the delegate pair of a key that already exists and adds new keys
 * with fresh metadata, so running InitializeAliases again rebinds keys instead of duplicating
 * them. PrepareForDeletion clears the stored pointer, after which GetTopSpeed would pass a null
 * pointer to Module1.bfw.
 */
using System;
using System.Runtime.InteropServices;
using CytaVik.Toolkit;
using CytaVik.Toolkit.PartProgram;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CommandData;
using Garrolor.PCDMIS;

internal partial class CurrentSettingsHelper : IDisposable
{
	/// <summary>
	/// Raw pointer handed in by the constructor and read by GetTopSpeed; this class never frees it,
	/// and PrepareForDeletion only sets it to null.
	/// </summary>
	private unsafe IMeasurementRoutine* m_pPartProgram;
	/// <summary>
	/// Comes from the same part program manager as currentSettings and is assigned once, in the
	/// constructor.
	/// </summary>
	private ICommandManager commandManager;
	/// <summary>
	/// The dictionary that every addOrSet call reads and writes; it must be assigned before
	/// InitializeAliases runs.
	/// </summary>
	private CurrentSettings currentSettings;
	private void SetSettingsActiveClearplane(object i_Clearplane)
	{
	}
	private void SetSettingsClearplane(object i_Clearplane)
	{
	}
	/// <summary>
	/// The path is plain string concatenation, so the base directory must already end in a
	/// separator: a base of "help\" gives "help\toolkitmodules.CHM". KeepAlive holds this object
	/// reachable until the string is built.
	/// </summary>
	private object GetHelpToolkitModules()
	{
		string text = null;
		text = "toolkitmodules.CHM";
		string result = GetBaseHelpFileDirectory() + text;
		GC.KeepAlive(this);
		return result;
	}
	private object GetHelpToolkitModulesBlade()
	{
		string text = null;
		text = "toolkitmodulesblade.CHM";
		string result = GetBaseHelpFileDirectory() + text;
		GC.KeepAlive(this);
		return result;
	}
	/// <summary>
	/// Returns the same file name as GetHelpToolkitModules, so both aliases resolve to the same
	/// path.
	/// </summary>
	private object GetHelpToolkitModulesVWMP()
	{
		string text = null;
		text = "toolkitmodules.CHM";
		string result = GetBaseHelpFileDirectory() + text;
		GC.KeepAlive(this);
		return result;
	}
	/// <summary>
	/// Passes false to getKeysFromTraceField; GetAllAboveKeysFromTraceField differs only by passing
	/// true.
	/// </summary>
	private object GetKeysFromTraceField()
	{
		object keysFromTraceField = getKeysFromTraceField(false);
		return keysFromTraceField;
	}
	private object GetAllAboveKeysFromTraceField()
	{
		object keysFromTraceField = getKeysFromTraceField(true);
		return keysFromTraceField;
	}
	/// <summary>
	/// Wraps the pair in one DictionaryAliasDelegate. Either delegate may be null: read-only
	/// aliases pass a null setter and write-only aliases pass a null getter.
	/// </summary>
	private void addOrSet(AliasDelegateGet i_get, AliasDelegateSet i_set, string key)
	{
		DictionaryAliasDelegate i_value = new DictionaryAliasDelegate(i_get, i_set);
		// Existing keys keep their metadata and only get the new delegate pair, so re-registering
		// never duplicates a key.
		if (currentSettings.Contains(key))
		{
			currentSettings.Set(key, i_value);
		}
		else
		{
			// The metadata is built only for keys that do not exist yet, with all three flags set
			// to false.
			IToolkitMetaData metaData = Module1.CreateToolkitMetaData(key, false, false, false);
			currentSettings.Add(i_value, metaData);
		}
		GC.KeepAlive(this);
	}
	/// <summary>
	/// Both orientation setters forward to SetAFOrientation and differ only in the index, 1 or 2.
	/// </summary>
	private void SetAFOrientation1(object afOrientation1)
	{
		SetAFOrientation(afOrientation1, 1);
	}
	private void SetAFOrientation2(object afOrientation2)
	{
		SetAFOrientation(afOrientation2, 2);
	}
	private unsafe object GetTopSpeed()
	{
		// Reads through the pointer returned by Module1.bfw and boxes the value as object for the
		// alias dictionary.
		object value = *Module1.bfw(m_pPartProgram);
		GC.KeepAlive(this);
		return value;
	}
	/// <summary>
	/// The fields must be assigned before InitializeAliases, because each of its addOrSet calls
	/// uses currentSettings.
	/// </summary>
	public unsafe CurrentSettingsHelper(IMeasurementRoutine* i_pPartProg)
	{
		m_pPartProgram = i_pPartProg;
		IPartProgramManager iPartProgramManager = Module1.GetIPartProgramManager(i_pPartProg);
		currentSettings = iPartProgramManager.CurrentSettings;
		commandManager = iPartProgramManager.CommandManager;
		InitializeAliases();
	}
	/// <summary>
	/// The result of ToolkitFactory.GetInstance is discarded. The get and set locals are reused
	/// across keys, but each call passes set or null explicitly, so a setter left over from an
	/// earlier key is never attached to a read-only key.
	/// </summary>
	public void InitializeAliases()
	{
		ToolkitFactory.GetInstance();
		AliasDelegateGet get = GetSettingsWorkplane;
		addOrSet(get, null, "Workplane");
		get = GetSettingsActiveClearplane;
		addOrSet(get, null, "ActiveClearancePlane");
		get = GetSettingsClearplane;
		addOrSet(get, null, "ClearancePlane");
		get = getSettingsIsClearPlaneOn;
		addOrSet(get, null, "IsClearancePlaneOn");
		get = GetSettingsPolarVectorComp;
		addOrSet(get, null, "PolarVectorCompensation");
		get = GetSettingsProbeComp;
		addOrSet(get, null, "ProbeCompensation");
		get = GetSettingsIgnoreMotionErrors;
		addOrSet(get, null, "IgnoreMotionError");
		get = GetSettingsTriggerTol;
		addOrSet(get, null, "TriggerTolerance");
		get = GetSettingsUseTriggerPlane;
		addOrSet(get, null, "TriggerPlane");
		get = GetSettingsAutoBeep;
		addOrSet(get, null, "AutoBeeping");
		get = GetSettingsAutoTrigger;
		addOrSet(get, null, "AutoTrigger");
		get = GetSettingsFlyMode;
		addOrSet(get, null, "FlyMode");
		get = GetSettingsPrehit;
		AliasDelegateSet set = SetSettingsPrehit;
		addOrSet(get, set, "PrehitDistance");
		get = GetSettingsRetract;
		set = SetSettingsRetract;
		addOrSet(get, set, "RetractDistance");
		get = GetSettingsCheck;
		set = SetSettingsCheck;
		addOrSet(get, set, "CheckDistance");
		get = GetSettingsCheckPercent;
		set = SetSettingsCheckPercent;
		addOrSet(get, set, "CheckPercent");
		get = GetSettingsManualRetract;
		addOrSet(get, null, "ManualRetract");
		get = GetSettingUsesAbsoluteSpeeds;
		set = SetSettingsUsesAbsoluteSpeeds;
		addOrSet(get, set, "AbsoluteSpeeds");
		get = GetSettingsTouchSpeed;
		addOrSet(get, null, "TouchSpeed");
		get = GetSettingsMoveSpeed;
		addOrSet(get, null, "MoveSpeed");
		get = GetSettingsScanSpeed;
		addOrSet(get, null, "ScanSpeed");
		get = GetSettingsDisplayPrecision;
		addOrSet(get, null, "DisplayPrecision");
		get = GetSettingsMinusTolsShowNegative;
		addOrSet(get, null, "MinusTolsShowNegative");
		get = GetSettingsTip;
		addOrSet(get, null, "Tip");
		get = GetActiveProbeComponent;
		addOrSet(get, null, "ActiveProbeComponent");
		get = GetParameterSet;
		set = SetParameterSet;
		addOrSet(get, set, "ParameterSet");
		get = GetSettingsRotaryTableAngleW;
		addOrSet(get, null, "RotaryTableAngleW");
		get = GetSettingsRotaryTableAxis;
		addOrSet(get, null, "RotaryTableAxis");
		get = GetSettingsRotaryTableClockwise;
		addOrSet(get, null, "RotaryTableClockwise");
		get = GetSettingsOnlineFlag;
		addOrSet(get, null, "Online");
		get = GetCompanyName;
		addOrSet(get, null, "CompanyName");
		get = GetProductName;
		addOrSet(get, null, "ProductName");
		get = GetProductVersionName;
		addOrSet(get, null, "ProductVersionName");
		get = GetPartProgramName;
		addOrSet(get, null, "PartProgramName");
		get = GetPartProgramUnits;
		addOrSet(get, null, "PartProgramUnits");
		get = GetSpecificCulture;
		addOrSet(get, null, "SpecificCulture");
		get = GetManualMode;
		addOrSet(get, null, "ManualMode");
		get = GetMainFrame_hWnd;
		addOrSet(get, null, "MainFrame_hWnd");
		get = GetToolkitForm_hWnd;
		set = SetToolkitForm_hWnd;
		addOrSet(get, set, "ToolkitForm_hWnd");
		get = GetUserHiddenDataPath;
		addOrSet(get, null, "UserHiddenDataPath");
		get = GetUserVisibleDataPath;
		addOrSet(get, null, "UserVisibleDataPath");
		get = GetSystemHiddenDataPath;
		addOrSet(get, null, "SystemHiddenDataPath");
		get = GetSystemVisibleDataPath;
		addOrSet(get, null, "SystemVisibleDataPath");
		get = GetSystemReportingPath;
		addOrSet(get, null, "SystemReportingPath");
		get = GetBladeScanDirectory;
		set = SetBladeScanDirectory;
		addOrSet(get, set, "BladeScanDirectory");
		get = GetProductRegistryKey;
		addOrSet(get, null, "ProductRegistryKey");
		get = GetMachineDriverVersion;
		addOrSet(get, null, "MachineDriverVersion");
		get = GetBaseHelpFileDirectory;
		addOrSet(get, null, "BaseHelpFileDirectory");
		get = GetHelpToolkitModules;
		addOrSet(get, null, "HelpToolkitModules");
		get = GetHelpToolkitModulesBlade;
		addOrSet(get, null, "HelpToolkitModulesBlade");
		get = GetHelpToolkitModulesVWMP;
		addOrSet(get, null, "HelpToolkitModulesVWMP");
		// Write-only alias: it has no getter, so reading StatusMessage has nothing to call.
		set = SetStatusMessage;
		addOrSet(null, set, "StatusMessage");
		get = GetKeysFromTraceField;
		addOrSet(get, null, "CurrentTraceFieldKeys");
		get = GetAllAboveKeysFromTraceField;
		addOrSet(get, null, "AllAboveTraceFieldKeys");
		set = SetDebugMessage;
		addOrSet(null, set, "DebugMessage");
		get = GetPointIDPrefix;
		addOrSet(get, null, "PointIDPrefix");
		get = GetPartProgramSchema;
		addOrSet(get, null, "PartProgramSchema");
		get = UseDMISPolarConvension;
		addOrSet(get, null, "UseDMISPolarConvension");
		get = GetCreatePathLines;
		addOrSet(get, null, "CreatePathLine");
		get = GetSimulateActive;
		addOrSet(get, null, "SimulateActive");
		get = GetCollisionDetect;
		addOrSet(get, null, "CollisionDetect");
		get = GetAFStartAngle;
		set = SetAFStartAngle;
		addOrSet(get, set, "AFStartAngle");
		get = GetAFEndAngle;
		set = SetAFEndAngle;
		addOrSet(get, set, "AFEndAngle");
		get = GetEnableAFStartAngle;
		set = SetEnableAFStartAngle;
		addOrSet(get, set, "EnableAFStartAngle");
		get = GetEnableAFEndAngle;
		set = SetEnableAFEndAngle;
		addOrSet(get, set, "EnableAFEndAngle");
		get = GetTestingAutoFeature;
		addOrSet(get, null, "TestingAutoFeature");
		get = GetReloadTipsIfFileIsNewer;
		addOrSet(get, null, "ReloadTipsIfFileIsNewer");
		get = GetProbeFileName;
		addOrSet(get, null, "ProbeFileName");
		// The key is spelled "FreeDirectionCCW" although the setter is SetFreezeDirectionCCW, so
		// callers must use the key exactly as written.
		set = SetFreezeDirectionCCW;
		addOrSet(null, set, "FreeDirectionCCW");
		get = GetEditingAutoFeature;
		addOrSet(get, null, "EditingAutoFeature");
		get = GetPointSymbolScanDrawPointSize;
		addOrSet(get, null, "PointSymbolScanDrawPointSize");
		// These three AF vector point keys and the two orientation keys below are write-only and
		// register only setters.
		set = SetAFVectorPointHandleCADPointDisabled;
		addOrSet(null, set, "AFVectorPointCADPointDisabled");
		set = SetAFVectorPointCenter;
		addOrSet(null, set, "AFVectorPointCenter");
		set = SetAFVectorPointNormal;
		addOrSet(null, set, "AFVectorPointNormal");
		get = GetMachineParameterSetList;
		addOrSet(get, null, "MachineParameterSetList");
		get = GetMachineParameterSetsAreCaseSensitive;
		addOrSet(get, null, "MachineParameterSetsAreCaseSensitive");
		get = GetPastePatternOffsetFlip;
		addOrSet(get, null, "PastePatternOffsetFlip");
		set = setStatusHitsMessage;
		addOrSet(null, set, "StatusHitsMessage");
		set = SetAFOrientation1;
		addOrSet(null, set, "Orientation1");
		set = SetAFOrientation2;
		addOrSet(null, set, "Orientation2");
		get = GetPartName;
		addOrSet(get, null, "PartName");
		get = GetSerialNumber;
		addOrSet(get, null, "SerialNumber");
		get = GetRevisionNumber;
		addOrSet(get, null, "RevisionNumber");
		get = GetStatsCount;
		addOrSet(get, null, "StatsCount");
		get = GetHasRotaryTable;
		addOrSet(get, null, "HasRotaryTable");
		get = GetTopSpeed;
		addOrSet(get, null, "TopSpeed");
		get = GetProbeType;
		addOrSet(get, null, "ProbeType");
		get = GetQIFMBDFile;
		addOrSet(get, null, "QIFMBDFile");
	}
	/// <summary>
	/// Only clears the pointer; aliases already in currentSettings stay registered and still point
	/// at this helper's methods.
	/// </summary>
	public unsafe void PrepareForDeletion()
	{
		m_pPartProgram = null;
	}
	/// <summary>
	/// The body is empty, so neither value of disposing releases anything here.
	/// </summary>
	protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
	{
	}
	/// <summary>
	/// Follows the standard dispose pattern. SuppressFinalize stops the runtime from running a
	/// finalizer after this explicit call, and KeepAlive keeps the object reachable until the
	/// method returns.
	/// </summary>
	public void Dispose()
	{
		Dispose(true);
		GC.SuppressFinalize(this);
		GC.KeepAlive(this);
	}
}
