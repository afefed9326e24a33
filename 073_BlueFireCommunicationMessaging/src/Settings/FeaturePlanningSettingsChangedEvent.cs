/*
 * Feature planning settings event, and also the base class of
 * CalibrationPlanningSettingsChangedEvent. Scalars have initializer defaults, while the three
 * lists start as null from the parameterless constructor, which Json.NET uses through
 * JsonConstructor.
 */
using System.Collections.Generic;
using LanreFen.BlueFire.Core.Interfaces.Settings;
using LanreFen.BlueFire.Core.Math;
using Newtonsoft.Json;

namespace BlueFire.Communication.Messaging.Settings
{
    [System.Serializable]
    public class FeaturePlanningSettingsChangedEvent : SettingsChangedEvent, IFeaturePlanningSettings
    {
        public double MinScanPatchOverlap { get; set; } = 2;

        public double ScanMargin { get; set; } = 5;

        /// <summary>
        /// The default is BfMath.D2R(1); the scan overlap and margin default to 2 and 5.
        /// </summary>
        public double MachineUnderPartJointResolution { get; set; } = BfMath.D2R(1);

        public bool FixMachineUnderPartPosition { get; set; }
        public bool ComputeTrajectoryProgram { get; set; }
        public bool ComputePatchTrajectoryProgram { get; set; }

        /// <summary>
        /// Null unless set or copied; it is paired with UsePartHolderPositions.
        /// </summary>
        public List<double> PartHolderPositions { get; set; }

        public bool UsePartHolderPositions { get; set; }

        public List<double> TrackerSliderLinearResolutions { get; set; }

        public List<List<double>> TrackerSliderPositions { get; set; }

        public bool UseTrackerSliderPositions { get; set; }

        [JsonConstructor]
        public FeaturePlanningSettingsChangedEvent()
        {
            
        }

        /// <summary>
        /// The list properties are assigned by reference, so this event and the source settings
        /// share the same list objects, and a change to one list shows in both.
        /// </summary>
        public FeaturePlanningSettingsChangedEvent(IFeaturePlanningSettings settings)
        {
            MinScanPatchOverlap = settings.MinScanPatchOverlap;
            ScanMargin = settings.ScanMargin;
            MachineUnderPartJointResolution = settings.MachineUnderPartJointResolution;
            UsePartHolderPositions = settings.UsePartHolderPositions;
            PartHolderPositions = settings.PartHolderPositions;
            TrackerSliderLinearResolutions = settings.TrackerSliderLinearResolutions;
            UseTrackerSliderPositions = settings.UseTrackerSliderPositions;
            TrackerSliderPositions = settings.TrackerSliderPositions;
            FixMachineUnderPartPosition = settings.FixMachineUnderPartPosition;
            ComputeTrajectoryProgram = settings.ComputeTrajectoryProgram;
            ComputePatchTrajectoryProgram = settings.ComputePatchTrajectoryProgram;
        }
    }
}
