/*
 * Record, serializable both as binary and as protobuf, that holds only a cost, written as protobuf
 * field 1.
 */
using System;
using LanreFen.BlueFire.Core.Data;
using ProtoBuf;

namespace BlueFire.Core.Data.Sales
{
    [Serializable, ProtoContract] public class SalesInfo
    {
        /// <summary>Cost of robot device.</summary>
        [ProtoMember(1)] public double Cost { get; set; }
    }
}
