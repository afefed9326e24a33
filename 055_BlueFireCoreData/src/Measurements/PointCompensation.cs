/*
 * A single-point measurement subtype that adds no members, so only its type sets it apart.
 */
using System;
using BlueFire.Core.Data.Fitting;
using LanreFen.BlueFire.Core.Math;

namespace BlueFire.Core.Data.Measurements
{
    [Serializable]
    public class PointCompensation : PointSingle
    {
    }
}
