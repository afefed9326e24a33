/*
 * Start offsets with the same X, Y, Z, unit and axis configuration fields as the offset alignment.
 * It adds an external alignment ID and file and a manual-alignment flag, all plain settable
 * properties.
 */
namespace Honeycomb.Sdk.v1_1.ExecutionOptions.DefaultImplementation
{
  public class ExecutionOptionStartOffsets : IExecutionOptionStartOffsets
  {
    #region IExecutionOptionOffsetAlignment

    public double X { get; set; }
    public double Y { get; set; }
    public double Z { get; set; }

    public MeasureUnitType UnitType { get; set; }
    public AxisConfigurations Configuration { get; set; }

    #endregion

    #region IExecutionOptionStartOffsets

    public string ExternalAlignmentID { get; set; }

    public string ExternalAlignmentFile { get; set; }

    public bool DoManualAlignment { get; set; }

    #endregion
  }
}
