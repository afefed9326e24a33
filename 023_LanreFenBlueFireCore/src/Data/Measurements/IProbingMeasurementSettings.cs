/*
 * Measurement settings for probing: a profile and reflector type, continuous sampling by frequency
 * or by distance, a stability wait set by time and space, and a two-face flag.
 */
namespace LanreFen.BlueFire.Core.Data.Measurements
{
    public interface IProbingMeasurementSettings : IMeasurementSettings
    {
        MeasurementProfile Profile { get; set; }
        ReflectorType ReflectorType { get; set; }
        double ContinuousFrequency { get; set; }
        double ContinuousDistance { get; set; }
        bool Stable { get; set; }
        double StableTime { get; set; }
        double StableSpace { get; set; }
        bool UseTwoFace { get; set; }
    }
}
