/*
 * Settable offset-alignment values: X, Y and Z with their unit and axis configuration, stored as
 * given without checks or conversion.
 */
namespace Honeycomb.Sdk.v1_1.ExecutionOptions.DefaultImplementation
{
  public class ExecutionOptionOffsetAlignment : IExecutionOptionOffsetAlignment
  {
    #region IExecutionOptionOffsetAlignment

    public double X { get; set; }
    public double Y { get; set; }
    public double Z { get; set; }
    public MeasureUnitType UnitType { get; set; }
    public AxisConfigurations Configuration { get; set; }

    #endregion
  }
}
