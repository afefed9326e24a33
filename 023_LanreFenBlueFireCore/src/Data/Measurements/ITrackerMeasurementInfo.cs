/*
 * Measurement info that adds a plain offset and a radial offset.
 */
namespace LanreFen.BlueFire.Core.Data.Measurements
{
    public interface ITrackerMeasurementInfo : IMeasurementInfo
    {
        double Offset { get; set; }
        double RadialOffset { get; set; }
    }
}
