/*
 * Defines the ISO and ASME standard choices, with ISO as the zero default, and a routine create
 * option that holds one of them.
 */
namespace Honeycomb.Sdk.v1_2.HostApplication
{
    public enum GDTStandardType
    {
        ISO = 0,
        ASME = 1
    }

    public interface IRoutineCreateOptionGDTStandardType : IRoutineCreateOption
    {
        GDTStandardType RoutineCreateOptionGDTStandardType { get; set; }
    }
}
