/*
 * Adds a structure-tree command that, when executed, asks the execution manager which calibration
 * limit checks fail and reports any failures. DoExecute queries ICheckCalibrationLimits if the
 * manager implements it and packs the four results into a BitVector32 bit mask. If any bit is set
 * and the manager can show dialogs, it shows an error, sets needBranch and writes a status message
 * through showStatusMessage. needBranch is the state shared with CommandBranches, which reports
 * true only while execution is running.
 */
namespace CheckCalibrationLimits
{
  using System;
  using System.Collections.Specialized;
  using CytaVik.PCDMIS;
  using CytaVik.Toolkit;
  using CytaVik.Toolkit.Command;
  using CytaVik.Toolkit.Command.CommandData;
  using CytaVik.Toolkit.Command.Optional;
  using CytaVik.Toolkit.Editors;
  using CytaVik.Toolkit.Editors.Templates;
  using CytaVik.Toolkit.Execution;
  using CytaVik.Toolkit.Serialization;
  using CytaVik.Toolkit.Tree;
  using CytaVik.Toolkit.Matchers;

  /// <summary>
  /// Each value is a single-bit mask, so failures combine into one number; for example, an old
  /// calibration plus an oversized tip gives 0x01 | 0x08 = 9.
  /// </summary>
  public enum CalibrationOutsideLimitsErrorType
  {
    // Calibration is out of range
    TipCalibrationIsTooOld = 0x01,
    TipToTipCalibrationTimeDeltaIsTooLarge = 0x02,

    // Standard deviation is above the acceptable limit
    StandardDeviationExceedsWarningLimit = 0x04,

    // Tip diameter is oversized
    DiameterErrorExceedsWarningLimit= 0x08
  }

  /// <summary>
  /// Represents a Check Calibration Limits command in the structure tree.
  /// </summary>
  public sealed class CheckCalibrationLimits : Command, IExecute, ICommandTemplate, IViewerCommand, ISerializationListener, IPCDMISSchemaSupported
                                              , IProbeTypeSupport, ICommandBranches
  {
    public static Guid StaticCreationGUID { get { return m_StaticCreationGUID; } }
    /// <summary>
    /// Fixed type GUID; the factory compares creation infos against it to decide whether it builds
    /// this command.
    /// </summary>
    static Guid m_StaticCreationGUID = new Guid("d83b24f5-e2fe-4faf-a760-39d02933c843");

    #region Constructors  ==========================================================
    public CheckCalibrationLimits( Guid instanceGuid , ICommandManager commandManager, String id ) 
      : base( CheckCalibrationLimits.StaticCreationGUID, instanceGuid, commandManager, id )
    {
      // Worker is assigned once here and its setter is private, so it stays for the command's
      // lifetime.
      this.Worker = new ViewerCommandImplementation(this);
      this.ID                   = "";
    }
    #endregion

    #region Public methods and properties  =========================================
    public override String ID
    {
      // The ID is kept in the command's data store under the key "ID", not in a field.
      get { return (String)this.Get("ID"); }
      set { this.Set("ID"                     , value); }
    }

    public static string TypeDescriptionStr
    {
      get { return StringsTable.CheckCalibrationLimitsDescription; }
    }

    public static string IDPrefixStr
    {
      get { return ""; }
    }

    public static string MenuName
    {
      get { return StringsTable.CheckCalibrationLimitsMenuName; }
    }

    public override UInt32 HelpContext
    {
      get
      {
        return 91032U;
      }
    }

    #region IExecute Members

    public void DoAfterExecute()
    {
      // do nothing after execute
    }

    public void DoBeforeExecute()
    {
      // do nothing before execute
    }
    /// <summary>
    /// Written by DoExecute on each run and read by CommandBranches.
    /// </summary>
    private bool needBranch = false;
    public void DoExecute( IExecutionManager i_Mgr )
    { // if in line measure don't do any check
      // When path lines are being created, the method returns before any check or report, leaving
      // needBranch unchanged.
      if (i_Mgr.PartProgramManager.CurrentSettings.CreatePathLines)
        return;

      bool checkCalibrationValidity = false;
      bool checkCalibrationTimeDelta = false;
      bool checkCalibrationStdDev = false;
      bool checkCalibrationDiameter = false;

      // Cleared on each run so a failure from an earlier run does not make the command branch now.
      needBranch = false;

      // If the manager does not implement ICheckCalibrationLimits, all four flags stay false, the
      // mask is 0, and nothing is shown.
      if (i_Mgr is ICheckCalibrationLimits)
      {
        ((ICheckCalibrationLimits)i_Mgr).checkCalibrationLimitsForProgram(
          ref checkCalibrationValidity, ref checkCalibrationTimeDelta, 
          ref checkCalibrationStdDev, ref checkCalibrationDiameter);
      }


      // The BitVector32 int indexer treats its argument as a bit mask, so each enum value sets its
      // own bit and Data becomes the combined failure code.
      BitVector32 errorFlags = new BitVector32(0);
      errorFlags[(int)CalibrationOutsideLimitsErrorType.TipCalibrationIsTooOld] = checkCalibrationValidity;
      errorFlags[(int)CalibrationOutsideLimitsErrorType.TipToTipCalibrationTimeDeltaIsTooLarge] = checkCalibrationTimeDelta;  
      errorFlags[(int)CalibrationOutsideLimitsErrorType.StandardDeviationExceedsWarningLimit] = checkCalibrationStdDev;
      errorFlags[(int)CalibrationOutsideLimitsErrorType.DiameterErrorExceedsWarningLimit] = checkCalibrationDiameter;

      // message dialog.
      if ((errorFlags.Data != 0) && (i_Mgr is IExecuteDialog))
      {
        ((IExecuteDialog)i_Mgr).ShowError( string.Format(StringsTable.ErrorMessage, errorFlags.Data), 8, errorFlags.Data);

        // Branching and the status message happen only when the dialog was shown, which needs both
        // a nonzero mask and an IExecuteDialog manager.
        needBranch = true;
        showStatusMessage(errorFlags);
      }
    }
    #endregion

    public String Template
    {
      get { return "CheckCalibrationLimits.XML"; }
    }
    public ViewerCommandImplementation Worker
    {
      get;
      private set;
    }
    #region ISerializationListener Members
    void ISerializationListener.DoAfterDeserialization()
    {
      // Falls back to the literal name when the localized description is empty.
      String typeDescription = (CheckCalibrationLimits.TypeDescriptionStr != String.Empty) ? CheckCalibrationLimits.TypeDescriptionStr
                                                                    : "CheckCalibrationLimits";
      this.Set("TypeDescription", typeDescription );
    }
    #endregion

    public Int32 SupportedProbeTypes
    {
      get { return PCDMISProbeTypes.PT_ALL; }
    }

    public bool CommandBranches
    {
      get
      {
        // True only while the program is executing and the last DoExecute found at least one
        // failed check.
        return CommandManager.PartProgramManager.ExecutionManager.IsExecuting() && this.needBranch;
      }
    }
    #endregion

    #region Private/Protected properties/methods/data  =============================
    protected override void InitializeData( )
    {
      base.InitializeData();
    }
    public bool IsSchemaSupported(long schema)
    {
      // Accepts schema 6409 and every later schema.
      return (6409L <= schema);
    }

    private void showStatusMessage(BitVector32 checkResult)
    {
      // Builds a comma-separated list in enum order; for example, an old calibration plus a high
      // standard deviation gives the validity text, then ", ", then the standard deviation text.
      string errString = string.Empty;
      if (checkResult[(int)CalibrationOutsideLimitsErrorType.TipCalibrationIsTooOld])
      {
        errString = StringsTable.ErrorCalibrationValidity;
      }
      if (checkResult[(int)CalibrationOutsideLimitsErrorType.TipToTipCalibrationTimeDeltaIsTooLarge])
      {
        errString = errString + (String.IsNullOrEmpty(errString) ? "" : ", ") + StringsTable.ErrorCalibrationInterval;
      }
      if (checkResult[(int)CalibrationOutsideLimitsErrorType.StandardDeviationExceedsWarningLimit])
      {
        errString = errString + (String.IsNullOrEmpty(errString) ? "" : ", ") + StringsTable.ErrorStandardDeviation;
      }
      if (checkResult[(int)CalibrationOutsideLimitsErrorType.DiameterErrorExceedsWarningLimit])
      {
        errString = errString + (String.IsNullOrEmpty(errString) ? "" : ", ") + StringsTable.ErrorTipDiameter;
      }

      // The same ErrorMessage format is used here with the text list, while the dialog passes it
      // the numeric mask.
      CommandManager.PartProgramManager.CurrentSettings.StatusMessage = string.Format(StringsTable.ErrorMessage, errString);
    }

    #endregion
  }
}
