using System;
using BlueFire.Core.Data.Sensors.Settings;

namespace BlueFire.Core.Data.Sensors.Tracker
{
    /// <summary>Base tracker settings class.</summary>
    [Serializable]
    public class TrackerSettings : ToolSettings
    {
        /// <summary>Warning tolerance for rms restart at measurements.</summary>
        public double MeasurementRmsWarningTolerance { get; set; } = 0.07;

        /// <summary>Error tolerance for rms restart at measurments.</summary>
        public double MeasurementRmsErrorTolerance { get; set; } = 0.1;

        /// <summary>Generic enable/disable state for powerlock flag.</summary>
        /// <see cref="LanreFen.HW.TrackerServer.ISensorOptionsAt93x.PowerlockEnabled" />
        public bool IsPowerlockEnabled { get; set; } = true;
    }
}
