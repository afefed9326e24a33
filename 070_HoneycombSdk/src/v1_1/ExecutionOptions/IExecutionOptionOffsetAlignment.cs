/*
 * Execution option carrying X, Y and Z offsets as doubles, the unit they are measured in, and an
 * axis configuration.
 */
namespace Honeycomb.Sdk.v1_1.ExecutionOptions
{
    public interface IExecutionOptionOffsetAlignment : IExecutionOption
    {
        #region Properties

        double X { get; set; }

        double Y { get; set; }

        double Z { get; set; }

        MeasureUnitType UnitType { get; set; }

        AxisConfigurations Configuration { get; set; }
        #endregion
    }
}
