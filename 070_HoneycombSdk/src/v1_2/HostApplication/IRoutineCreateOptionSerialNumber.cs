/*
 * Routine create option carrying a settable serial number string.
 */
namespace Honeycomb.Sdk.v1_2.HostApplication
{
    public interface IRoutineCreateOptionSerialNumber : IRoutineCreateOption
    {
        string RoutineCreateOptionSerialNumber { get; set; }
    }
}
