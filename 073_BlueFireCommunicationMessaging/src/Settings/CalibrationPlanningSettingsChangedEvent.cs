/*
 * Calibration planning settings event that extends the feature planning settings with pose
 * generation and backlash options.
 */
using LanreFen.BlueFire.Core.Interfaces.Settings;
using LanreFen.BlueFire.Core.Math;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Settings
{
    [System.Serializable]
    public class CalibrationPlanningSettingsChangedEvent : FeaturePlanningSettingsChangedEvent, ICalibrationPlanningSettings
    {
        public int NumPosesToAutoGenerate { get; set; } = 30;
        public bool UseBacklashAvoidance { get; set; }

        /// <summary>
        /// The default is BfMath.D2R(2), not a raw 2.
        /// </summary>
        public double BacklashAvoidanceOffset { get; set; } = BfMath.D2R(2);

        [JsonConstructor]
        public CalibrationPlanningSettingsChangedEvent()
        {
            
        }

        /// <summary>
        /// The base constructor copies the feature planning values first, and then the three
        /// calibration values are set.
        /// </summary>
        public CalibrationPlanningSettingsChangedEvent(ICalibrationPlanningSettings settings) : base(settings)
        {
            NumPosesToAutoGenerate = settings.NumPosesToAutoGenerate;
            UseBacklashAvoidance = settings.UseBacklashAvoidance;
            BacklashAvoidanceOffset = settings.BacklashAvoidanceOffset;
        }
    }
}
