/*
 * Profiles for IProbingMeasurementSettings.Profile, from Fast at 0 to TouchTrigger at 5.
 */
namespace LanreFen.BlueFire.Core.Data.Measurements
{
    public enum MeasurementProfile
    {
        Fast,
        Standard,
        Precise,
        ContinuousTime,
        ContinuousDistance,
        TouchTrigger,
    }
}
