/*
 * A measurement subtype for one point that adds nothing beyond the base info and fit error.
 */
using System;
using LanreFen.BlueFire.Core.Math;

namespace BlueFire.Core.Data.Measurements
{
    [Serializable]
    public class PointSingle : Measurement
    {
    }
}
