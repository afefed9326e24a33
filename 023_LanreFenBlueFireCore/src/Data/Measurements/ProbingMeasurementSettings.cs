/*
 * Settings for probing measurements. Continuous frequency and distance default to 100, and stable
 * time and space default to 1. Cloning is the shallow copy inherited from the base class.
 */
using System;

namespace LanreFen.BlueFire.Core.Data.Measurements
{
    [Serializable]
    public class ProbingMeasurementSettings : MeasurementSettings, IProbingMeasurementSettings
    {
        public double ContinuousFrequency { get; set; } = 100;
        public double ContinuousDistance { get; set; } = 100;
        public double StableTime { get; set; } = 1;
        public double StableSpace { get; set; } = 1;
        public bool UseTwoFace { get; set; }
        public bool Stable { get; set; }
        public MeasurementProfile Profile { get; set; }
        public ReflectorType ReflectorType { get; set; }
    }
}
