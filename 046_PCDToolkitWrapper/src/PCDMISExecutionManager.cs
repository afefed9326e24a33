/*
 * Wraps a native measurement-routine pointer behind a long list of toolkit execution interfaces,
 * keeping per-slot callback and queue state for step execution plus buffers for recorded hits. The
 * constructor stores the pointer, creates the path and hit lists, sets the scan rate to 10 and
 * builds the four execution slots through ResetStepExecution. Short overloads forward to fuller
 * ones, filling the omitted flags with false, zero or null, and DefinedRotaryTableScan turns
 * per-point angles into axis sets before running a multi-axis scan. Capability queries each pass a
 * fixed index to MachineSupportsCapability, and Dispose(true) clears the routine pointer.
 */
using System;
using System.Collections.Generic;
using System.Runtime.InteropServices;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Command.Optional;
using CytaVik.Toolkit.Execution;
using CytaVik.Toolkit.Features;
using CytaVik.Toolkit.Kinematics;
using CytaVik.Toolkit.Managers;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.Sensors;


internal unsafe partial class PCDMISExecutionManager : ToolkitManager, 


  
  IExecutionManager, IGoManualMode, IGoDCCMode, IMoveMachineAll, IMoveMachineCircular, IMoveMachine, IMoveMachineRotaryTable, IManualMeasurePoints, IDCCMeasurePoint, IReadMachinePosition, ICircleScan, IClosedLoopCircleScan, ISpecifiedAxesMultiAxisScan, IManualPathScan, IDefinedScan, IDefinedScanWithOffset, ILinearOpenScan, ILinearClosedScan, IDefinedRotaryTableScan, IExecuteCustomCommand, IExecuteCustomCommandWithParameters, ICreatePathLines, IRotaryScan, ILeitzScanparameters, ICenteringThreadScan, ISetActiveTip, IExecutePassthruToController, ISearchMove, IProbeStiffness, IProbeType, IExecuteDialog, IMessageBox, IRecordHits, IPointCloudOper_CrossSection, IGageScanFilter, ISelfCenterPoint, ICheckCalibrationLimits, IRoughnessScan, IProbeHold, IEndCallBack, ITopographyMeasure, ITopographyOperation, IDisposable
{
  /// <summary>
  /// Native routine pointer passed to Module1.bxa and Module1.bwz; ReleasePartProgram sets it to
  /// null, so the simulated-path helpers receive null once the object has been disposed.
  /// </summary>
  private Garrolor.PCDMIS.IMeasurementRoutine* m_pPartProgram;
  private bool m_bInExecuteAll = false;
  private bool m_bExecutionPaused = false;
  /// <summary>
  /// Four queues, rebuilt by ResetStepExecution; slot i here matches index i in the three lists
  /// declared below.
  /// </summary>
  private Queue<ReceiveQueueObject>[] m_ReceiveQueueArray;
  private SerializableList<Point3> m_PathPoints;
  private int m_ExecutionCount;
  private ISensor m_ActiveSensor;
  private IExecute m_IExecuteActive;
  private string m_DriverVersion;
  /// <summary>
  /// These three lists always hold four entries after ResetStepExecution (null, null and 0), one
  /// per queue slot, so code can index them directly instead of adding to them.
  /// </summary>
  private List<ExecutionCallbackDelegate> m_ExecutionCallbackDelegate;
  private List<object> m_ExecutionCallbackData;
  private List<ulong> m_ExecutionCommandUid;
  /// <summary>
  /// Starts as UNDEF.
  /// </summary>
  private MissedPart m_eMissedPart = MissedPart.UNDEF;
  private IToolkitCommand toolkitCommand;
  /// <summary>
  /// Hit buffers emptied by Record; m_list_current is not set by the constructor, so it starts at
  /// 0.
  /// </summary>
  private List<Point3> m_list_xyz;
  private List<Point3> m_list_ijk;
  private int m_list_current;
  /// <summary>
  /// Record sets this to true and m_bHitsRecall to false; the constructor starts both as false.
  /// </summary>
  private bool m_bHitsRecord;
  private bool m_bHitsRecall;
  /// <summary>
  /// Public field that is also read and written through ScanPointsPerSecond; the constructor sets
  /// it to 10.
  /// </summary>
  public int m_PointsPerSecond;

  /// <summary>
  /// Values are numbered explicitly, so each name keeps its number even if entries are reordered.
  /// </summary>
  internal enum ExecutionTypeEnum
  {
    EXECUTIONDONE = 0, GOMANUALMODE = 1, MOVEMACHINEALL = 2, MOVEMACHINECIRCULAR = 3, MOVEMACHINE = 4, MOVEMACHINEROTARYTABLE = 5, DCCMEASUREPOINT = 6, MANUALMEASUREPOINTS = 7, MANUALPATHSCAN = 8, READMACHINEPOSITION = 9, CIRCLESCAN = 10, CONESPIRALSCAN = 11, CYLINDERSPIRALSCAN = 12, DEFINEDMULTIAXISSCAN = 13, DEFINEDPATHSCAN = 14, LINEAROPENSCAN = 15, EXECUTECUSTOMCOMMAND = 16, SETACTIVETIP = 17, EXECUTEPASSTHRUTOCONTROLLER = 18, LINEARCLOSEDSCAN = 19, ROUGHNESS_SCAN = 20
  }

  /// <summary>
  /// Backed by int, with UNDEF = 0 meaning no result yet.
  /// </summary>
  private enum MissedPart : int
  {
    UNDEF = 0, NO = 1, YES = 2
  }

  /// <summary>
  /// One queued execution request: its type, the execution count at enqueue time, an object payload
  /// and callbacks that start as null until a caller sets them.
  /// </summary>
  internal class ReceiveQueueObject
  {

    private ExecutionTypeEnum m_ExecutionType;

    private List<object> m_Objects;
    private ExecutionAddIContactPointDelegate m_AddIContactPointDelegate;
    private ExecutionAddStringDelegate m_AddStringDelegate;
    private ExecutionDoneEvent m_ExecutionDoneDelegate;
    private IUpdateAlignments m_UpdateAlignmentsHere;
    private ExecutionCustomCommandReturnDelegate m_CustomCommandDelegate;
    private bool m_AlignmentsUpdated;
    private int m_ExecutionCount;
    /// <summary>
    /// Native command pointer, null until SetBaseCommand is called; nothing in the class reads it.
    /// </summary>
    private DataModel.ICommand* m_BaseCommand;

    public ReceiveQueueObject(ExecutionTypeEnum i_ExecutionType, int i_ExecutionCount, List<object> i_Objects)
    {
      m_ExecutionType = i_ExecutionType;
      m_ExecutionCount = i_ExecutionCount;
      m_Objects = i_Objects;
      m_AddIContactPointDelegate = null;
      m_AddStringDelegate = null;
      m_UpdateAlignmentsHere = null;
      m_AlignmentsUpdated = false;
      m_CustomCommandDelegate = null;
      m_BaseCommand = null;
    }

    public ExecutionTypeEnum ExecutionType
    {
      get { return m_ExecutionType; }
    }

    public List<object> Objects
    {
      get { return m_Objects; }
    }

    public ExecutionAddIContactPointDelegate CallbackIContactPoint
    {
      get { return m_AddIContactPointDelegate; }
      set { m_AddIContactPointDelegate = value; }
    }

    public ExecutionAddStringDelegate CallbackString
    {
      get { return m_AddStringDelegate; }
      set { m_AddStringDelegate = value; }
    }

    public ExecutionDoneEvent ExecutionDone
    {
      get { return m_ExecutionDoneDelegate; }
      set { m_ExecutionDoneDelegate = value; }
    }

    /// <summary>
    /// Write-only: the stored value cannot be read back through this class.
    /// </summary>
    public IUpdateAlignments UpdateAlignmentsHere
    {
      set { m_UpdateAlignmentsHere = value; }
    }

    public ExecutionCustomCommandReturnDelegate CallbackCustomCommand
    {
      get { return m_CustomCommandDelegate; }
      set { m_CustomCommandDelegate = value; }
    }

    public int ExecutionCount
    {
      get { return m_ExecutionCount; }
    }

    public void SetBaseCommand(DataModel.ICommand* i_BaseCommand)
    {
      m_BaseCommand = i_BaseCommand;
    }
  }

  /// <summary>
  /// Passes 0 for both extra arguments of the five-argument overload.
  /// </summary>
  private void AddContactPoint(CPoint3* i_xyz0, CPoint3* i_ijk0, ExecutionAddIContactPointDelegate i_AddIContactPoint)
  {
    AddContactPoint(i_xyz0, i_ijk0, 0, 0, i_AddIContactPoint);
  }

  /// <summary>
  /// Forwards with a null third argument; the next overload also passes null objects.
  /// </summary>
  private DataStore* Enqueue(ExecutionTypeEnum i_ExecutionType, List<object> i_Objects)
  {
    return Enqueue(i_ExecutionType, i_Objects, null);
  }

  private DataStore* Enqueue(ExecutionTypeEnum i_ExecutionType)
  {
    return Enqueue(i_ExecutionType, null, null);
  }

	private double GetCircleScanAngle(ICircle i_Circle)
	{
    // GC.KeepAlive keeps this instance reachable until the native call has returned.
    double returnValue = Module1.bxc(i_Circle);
GC.KeepAlive(this);
		return returnValue;
    }
	/// <summary>
	/// The three out pointers are handed to Module1.bxa unchanged; part_or_machine, pitch and
	/// density are passed through as given.
	/// </summary>
	private void GetSimulatedCircleScanPath(ICircle i_Circle, CPoint3** o_pPnts, CPoint3** o_pVecs, int* o_nPnts, double i_Pitch, double i_PointDensity, int part_or_machine)
	{
		Module1.bxa(m_pPartProgram, i_Circle, o_pPnts, o_pVecs, o_nPnts, i_Pitch, i_PointDensity, part_or_machine);
		GC.KeepAlive(this);
    }
	/// <summary>
	/// Same pattern as the circle helper, but takes a point path and has no pitch or density.
	/// </summary>
	private void GetSimulatedDefinedScanPath(SerializableList<IPoint> i_Path, CPoint3** o_pPnts, CPoint3** o_pVecs, int* o_nPnts, int part_or_machine)
	{
		Module1.bwz(m_pPartProgram, i_Path, o_pPnts, o_pVecs, o_nPnts, part_or_machine);
		GC.KeepAlive(this);
    }

  /// <summary>
  /// The pointer is stored as is, with no null check.
  /// </summary>
  public PCDMISExecutionManager(Garrolor.PCDMIS.IMeasurementRoutine* i_PartProg) : base()
  {
  m_pPartProgram = i_PartProg;
  Module1.GetIToolkitFactory();
  m_PathPoints = new SerializableList<Point3>();
  m_ExecutionCount = 0;
  m_PointsPerSecond = 10;
  // Called before any execution method so that the four callback, data, id and queue slots exist.
  ResetStepExecution();
  m_bHitsRecall = false;
  m_bHitsRecord = false;
  m_list_xyz = new List<Point3>();
  m_list_ijk = new List<Point3>();

  }

  private void ReleasePartProgram()
  {
    m_pPartProgram = null;
  }

  public void PrepareForDeletion()
	{
    }

	public virtual ISensor ActiveSensor
		{
			get { return m_ActiveSensor; }
		}



	/// <summary>
	/// Allocates new lists and queues rather than clearing the old ones, so anything still queued
	/// is dropped, while holders of the old instances keep them. After a reset each list has Count
	/// 4 and each queue is empty.
	/// </summary>
	public virtual void ResetStepExecution()
	{
		m_ExecutionCallbackDelegate = new List<ExecutionCallbackDelegate>();
		m_ExecutionCallbackData = new List<object>();
		m_ReceiveQueueArray = new Queue<ReceiveQueueObject>[4];
		m_ExecutionCommandUid = new List<ulong>();
		for (int i = 0; i < 4; i++)
		{
			m_ExecutionCallbackDelegate.Add(null);
			m_ExecutionCallbackData.Add(null);
			m_ExecutionCommandUid.Add(0);
			Queue<ReceiveQueueObject> q = new Queue<ReceiveQueueObject>();
			m_ReceiveQueueArray[i] = q;
		}
    }

	/// <summary>
	/// The setter replaces the list reference, so it can store null.
	/// </summary>
	public virtual SerializableList<Point3> PathPoints
		{
			get { return m_PathPoints; }
			set { m_PathPoints = value; }
		}

	/// <summary>
	/// Forwards with false as the third argument.
	/// </summary>
	public virtual void MoveMachine(Point3 i_MovePoint, double i_Speed)
	{
		MoveMachine(i_MovePoint, i_Speed, false);
    }
	/// <summary>
	/// Both trailing flags of the longer overload are passed as false.
	/// </summary>
	public virtual void DCCMeasurePoint(IPoint i_Target, double i_MoveSpeed, ExecutionAddIContactPointDelegate i_AddPoint, IUpdateAlignments i_UpdateAlignmentsHere)
	{
		DCCMeasurePoint(i_Target, i_MoveSpeed, i_AddPoint, i_UpdateAlignmentsHere, false, false);
    }
	/// <summary>
	/// Inserts false as the ninth argument, between i_Retract and i_AddPoint; the other arguments
	/// are passed in their original order.
	/// </summary>
	public virtual void CircleScan(ICircle i_Circle, double i_Pitch, [MarshalAs(UnmanagedType.U1)] bool i_UseHSSDAT, double i_MoveSpeed, double i_ScanSpeed, double i_PointDensity, double i_Prehit, double i_Retract, ExecutionAddIContactPointDelegate i_AddPoint, IUpdateAlignments i_UpdateAlignmentsHere, [MarshalAs(UnmanagedType.U1)] bool i_Scanning4D, [MarshalAs(UnmanagedType.U1)] bool i_NoVectors)
	{
		CircleScan(i_Circle, i_Pitch, i_UseHSSDAT, i_MoveSpeed, i_ScanSpeed, i_PointDensity, i_Prehit, i_Retract, false, i_AddPoint, i_UpdateAlignmentsHere, i_Scanning4D, i_NoVectors);
    }
	/// <summary>
	/// Builds one MachineAxes per path point and sets only WV[0] from the angle at the same index.
	/// It reads angles by path index, so it needs at least as many angles as points; extra angles
	/// are ignored. Example: three points with angles 0, 90 and 180 give three axis sets whose
	/// WV[0] values are 0, 90 and 180. An empty path passes an empty list.
	/// </summary>
	public virtual void DefinedRotaryTableScan(SerializableList<IPoint> i_Path, SerializableList<double> i_RotaryTableAngles, double i_MoveSpeed, double i_ScanSpeed, double i_PointDensity, ExecutionAddIContactPointDelegate i_AddPoint, IUpdateAlignments i_UpdateAlignmentsHere)
	{
    int Index = 0;
    IMachineAxes machineAxes = null;
    List<IMachineAxes> list = new List<IMachineAxes>();
		// Index <= Count - 1 covers the same range as Index < Count.
		for (Index = 0; Index <= i_Path.Count - 1; Index++)
		{
			machineAxes = new MachineAxes();
			machineAxes.WV[0] = i_RotaryTableAngles[Index];
			list.Add(machineAxes);
		}
		SpecifiedAxesMultiAxisScan(i_Path, list, i_MoveSpeed, i_ScanSpeed, i_PointDensity, i_AddPoint, i_UpdateAlignmentsHere);
    }

	/// <summary>
	/// Reads and writes the public m_PointsPerSecond field; no range check.
	/// </summary>
	public virtual int ScanPointsPerSecond
		{
			get { return m_PointsPerSecond; }
			set { m_PointsPerSecond = value; }
		}

	/// <summary>
	/// Starts a new recording: recall is turned off and both hit buffers are emptied, so earlier
	/// hits are lost.
	/// </summary>
	public virtual void Record()
	{
		m_bHitsRecord = true;
		m_bHitsRecall = false;
		m_list_xyz.Clear();
		m_list_ijk.Clear();
		GC.KeepAlive(this);
    }

	/// <summary>
	/// Each MachineSupports method passes a fixed index, starting here at 0. The indices used run 0
	/// through 31, then 33 to 41, 43, 50 and 56; results come back as object.
	/// </summary>
	public virtual object MachineSupportsHssScan()
	{
		return MachineSupportsCapability(0);
    }

	public virtual object MachineSupportsVhssScan()
	{
		return MachineSupportsCapability(1);
    }

	public virtual object MachineSupportsScanDelayPoints()
	{
		return MachineSupportsCapability(2);
    }

	public virtual object MachineSupportsBasicCircleScan()
	{
		return MachineSupportsCapability(3);
    }

	public virtual object MachineSupportsBasicCylinderScan()
	{
		return MachineSupportsCapability(4);
    }

	public virtual object MachineSupportsBasicAxisScan()
	{
		return MachineSupportsCapability(5);
    }

	public virtual object MachineSupportsBasicCenterScan()
	{
		return MachineSupportsCapability(6);
    }

	public virtual object MachineSupportsBasicLineScan()
	{
		return MachineSupportsCapability(7);
    }

	public virtual object MachineSupportsLinearOpenScan()
	{
		return MachineSupportsCapability(8);
    }

	public virtual object MachineSupportsLinearCloseScan()
	{
		return MachineSupportsCapability(9);
    }

	public virtual object MachineSupportsDefinedScan()
	{
		return MachineSupportsCapability(10);
    }

	public virtual object MachineSupportsUndefinedScan()
	{
		return MachineSupportsCapability(11);
    }

	public virtual object MachineSupportsRotaryScan()
	{
		return MachineSupportsCapability(12);
    }

	public virtual object MachineSupportsFreeformScan()
	{
		return MachineSupportsCapability(13);
    }

	public virtual object MachineSupportsCenterScanTypeAxis()
	{
		return MachineSupportsCapability(14);
    }

	public virtual object MachineSupportsCenterScanTypePlane()
	{
		return MachineSupportsCapability(15);
    }

	public virtual object MachineSupportsScanTypeAxis()
	{
		return MachineSupportsCapability(16);
    }

	public virtual object MachineSupportsScanTypePlane()
	{
		return MachineSupportsCapability(17);
    }

	public virtual object MachineSupportsScanBoundaryPlane()
	{
		return MachineSupportsCapability(18);
    }

	public virtual object MachineSupportsScanBoundaryCylinder()
	{
		return MachineSupportsCapability(19);
    }

	public virtual object MachineSupportsScanBoundaryCone()
	{
		return MachineSupportsCapability(20);
    }

	public virtual object MachineSupportsScanBoundarySphere()
	{
		return MachineSupportsCapability(21);
    }

	public virtual object MachineSupportsScanControlPointsPlane()
	{
		return MachineSupportsCapability(22);
    }

	public virtual object MachineSupportsScanControlPointsSphere()
	{
		return MachineSupportsCapability(23);
    }

	public virtual object MachineSupportsScanControlPointsCylinder()
	{
		return MachineSupportsCapability(24);
    }

	public virtual object MachineSupportsScanControlPointsCone()
	{
		return MachineSupportsCapability(25);
    }

	public virtual object MachineSupportsCmmAllAxisMove()
	{
		return MachineSupportsCapability(26);
    }

	public virtual object MachineSupportsCmmCircularMove()
	{
		return MachineSupportsCapability(27);
    }

	public virtual object MachineSupportsTempComp()
	{
		return MachineSupportsCapability(28);
    }

	public virtual object MachineSupportsTempCompReadTemp()
	{
		return MachineSupportsCapability(29);
    }

	public virtual object MachineSupportsTempCompAxesOnly()
	{
		return MachineSupportsCapability(30);
    }

	public virtual object MachineSupportsTempCompAxesAndPart()
	{
		return MachineSupportsCapability(31);
    }

	/// <summary>
	/// Index 32 is skipped; this one uses 33.
	/// </summary>
	public virtual object MachineSupportsNonPlanarCircleScan()
	{
		return MachineSupportsCapability(33);
    }

	public virtual object MachineSupportsTempCompAxesSlave()
	{
		return MachineSupportsCapability(34);
    }

	public virtual object MachineSupportsChangeWristSpeed()
	{
		return MachineSupportsCapability(35);
    }

	public virtual object MachineSupportsTempCompServstp()
	{
		return MachineSupportsCapability(36);
    }

	public virtual object MachineSupportsTempCompAxisDisplay()
	{
		return MachineSupportsCapability(37);
    }

	public virtual object MachineSupportsTakeHitsWhenMoving()
	{
		return MachineSupportsCapability(38);
    }

	public virtual object MachineSupportsScanControlElementPlane()
	{
		return MachineSupportsCapability(39);
    }

	public virtual object MachineSupportsScanControlElementCylinder()
	{
		return MachineSupportsCapability(40);
    }

	public virtual object MachineSupportsScanControlElementCone()
	{
		return MachineSupportsCapability(41);
    }

	/// <summary>
	/// Index 42 is skipped here.
	/// </summary>
	public virtual object MachineSupportsRontCalibration()
	{
		return MachineSupportsCapability(43);
    }

	/// <summary>
	/// Nothing between 43 and 50 is queried.
	/// </summary>
	public virtual object MachineSupportsScan4Axis()
	{
		return MachineSupportsCapability(50);
    }

	/// <summary>
	/// Highest index queried.
	/// </summary>
	public virtual object MachineSupportsChangeRotabSpeed()
	{
		return MachineSupportsCapability(56);
    }

  /// <summary>
  /// Only the disposing path releases the pointer; a call with false does nothing.
  /// </summary>
  protected virtual void Dispose([MarshalAs(UnmanagedType.U1)] bool disposing)
  {
    if (disposing) {
      ReleasePartProgram();
    }
  }

  /// <summary>
  /// Runs the disposing path, then suppresses finalization; calling it again only clears an
  /// already-null pointer.
  /// </summary>
  public void Dispose()
  {
    Dispose(true);
    GC.SuppressFinalize(this);
    GC.KeepAlive(this);
  }

  }
