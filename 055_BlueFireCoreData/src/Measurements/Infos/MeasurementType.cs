/*
 * Origin of a measurement (measured, simulated or imported), protobuf-serializable.
 */
using LanreFen.BlueFire.Core.Math;
using ProtoBuf;

namespace BlueFire.Core.Data.Measurements.Infos
{
    [ProtoContract]
    public enum MeasurementType
    {
        Measured,
        Simulated,
        Imported
    }
}
