/*
 * Planning settings for features: the minimum scan patch overlap and the scan margin, part holder
 * and tracker slider positions each with its own Use flag, a fixed machine-under-part option with
 * its joint resolution, and two switches for computing trajectory programs.
 */
using System.Collections.Generic;

namespace LanreFen.BlueFire.Core.Interfaces.Settings
{
    public interface IFeaturePlanningSettings : IBaseSettings
    {
        double MinScanPatchOverlap { get; set; }
        double ScanMargin { get; set; }
        bool FixMachineUnderPartPosition { get; set; }
        double MachineUnderPartJointResolution { get; set; }
        List<double> PartHolderPositions { get; set; }
        bool UsePartHolderPositions { get; set; }
        List<double> TrackerSliderLinearResolutions { get; set; }
        /// <summary>
        /// Holds one inner list of doubles per outer entry, while TrackerSliderLinearResolutions is
        /// a flat list.
        /// </summary>
        List<List<double>> TrackerSliderPositions { get; set; }
        bool UseTrackerSliderPositions { get; set; }
        bool ComputeTrajectoryProgram { get; set; }
        bool ComputePatchTrajectoryProgram { get; set; }
    }
}
