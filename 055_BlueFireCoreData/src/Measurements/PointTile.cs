/*
 * A measurement subtype with a point count; unlike PointCloud it carries no protobuf attributes.
 */
using System;

namespace BlueFire.Core.Data.Measurements
{
    [Serializable]
    public class PointTile : Measurement
    {
        public int PointCount { get; set; }
    }
}
