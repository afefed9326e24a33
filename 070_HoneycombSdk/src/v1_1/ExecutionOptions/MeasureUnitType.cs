/*
 * Length units for offsets, inches or millimetres; INCH is the zero default.
 */
namespace Honeycomb.Sdk.v1_1.ExecutionOptions
{
    public enum MeasureUnitType
    {
        INCH,
        MM
    }
}
