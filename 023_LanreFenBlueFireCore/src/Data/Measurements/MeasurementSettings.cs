/*
 * Base class for measurement settings. Clone returns a shallow MemberwiseClone, so any
 * reference-type members are shared between the original and the copy.
 */
using System;

namespace LanreFen.BlueFire.Core.Data.Measurements
{
    [Serializable]
    public abstract  class MeasurementSettings: IMeasurementSettings
    {
        public object Clone()
        {
            return MemberwiseClone();
        }
    }
}
