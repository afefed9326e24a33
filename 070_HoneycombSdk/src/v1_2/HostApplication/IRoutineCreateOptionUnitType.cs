/*
 * Routine create option carrying the version 1.1 MeasureUnitType to use for the new routine.
 */
#region using
using Honeycomb.Sdk.v1_1.ExecutionOptions;
#endregion

namespace Honeycomb.Sdk.v1_2.HostApplication
{
    public interface IRoutineCreateOptionUnitType : IRoutineCreateOption
    {
        MeasureUnitType RoutineCreateOptionUnitType { get; set; }
    }
}
