/*
 * Adds two offsets to MeasurementInfo for tracker measurements. Tags 1–2 belong to the subtype's
 * own message, apart from the base tags.
 */
using ProtoBuf;
using System;

namespace BlueFire.Core.Data.Measurements.Infos
{
    [Serializable]
    [ProtoContract]
    public class TrackerMeasurementInfo : MeasurementInfo
    {
        [ProtoMember(1)]
        public double Offset { get; set; }
        [ProtoMember(2)]
        public double RadialOffset { get; set; }
    }
}
