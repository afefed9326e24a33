/*
 * A single-point measurement that also stores a tool key and a joint set alongside the base info
 * and fit error.
 */
using System;
using BlueFire.Core.Data.Fitting;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Math;

namespace BlueFire.Core.Data.Measurements
{
    [Serializable]
    public class PointCalibration : PointSingle
    {
        public BfKey Tool { get; set; }
        public JointSet JointSet { get; set; }
    }
}
