using System;
using BlueFire.Core.Data.Primitives;
using ProtoBuf;

namespace BlueFire.Core.Data.Measurements
{
    [Serializable]
    [ProtoContract]
    public class PointCloud : Measurement
    {
        /// <summary>
        ///     Number of points in tile.
        /// </summary>
        [ProtoMember(1)]
        public int PointCount { get; set; }
    }
}
