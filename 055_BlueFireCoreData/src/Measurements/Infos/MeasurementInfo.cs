/*
 * Protobuf-serializable metadata for one measurement: time, type, a 6D flag, tool and command
 * keys, and free text. TrackerMeasurementInfo is included as a subtype.
 */
using System;
using LanreFen.BlueFire.Core.Data;
using ProtoBuf;

namespace BlueFire.Core.Data.Measurements.Infos
{
    /// <summary>
    /// Subtype tag 20 sits apart from the member tags 1–6, since protobuf-net draws members and
    /// included subtypes from one field-number space.
    /// </summary>
    [ProtoInclude(20, typeof(TrackerMeasurementInfo))]
    [Serializable]
    [ProtoContract]
    public class MeasurementInfo
    {
        [ProtoMember(1)]
        public DateTime Time { get; set; }

        [ProtoMember(2)]
        public MeasurementType Type { get; set; }

        [ProtoMember(3)]
        public bool Is6D { get; set; }

        [ProtoMember(4)]
        public BfKey Tool { get; set; }

        [ProtoMember(5)]
        public BfKey MeasuringCommand { get; set; }

        [ProtoMember(6)]
        public string Info { get; set; }

    }
}
