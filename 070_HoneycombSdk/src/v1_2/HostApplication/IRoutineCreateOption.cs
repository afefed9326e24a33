namespace Honeycomb.Sdk.v1_2.HostApplication
{
    /// <summary>
    /// One option for creating a routine; the IRoutineCreateOption* interfaces carry the value.
    /// </summary>
    public interface IRoutineCreateOption
    {
    }
}
