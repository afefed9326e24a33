/*
 * Routine create option carrying a settable revision number string.
 */
#region using
#endregion

namespace Honeycomb.Sdk.v1_2.HostApplication
{
    public interface IRoutineCreateOptionRevisionNumber : IRoutineCreateOption
    {
        string RoutineCreateOptionRevisionNumber { get; set; }
    }
}
