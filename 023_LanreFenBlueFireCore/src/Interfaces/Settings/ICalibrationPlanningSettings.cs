/*
 * Feature planning settings that add a count of poses to generate automatically and a backlash
 * avoidance switch with its offset.
 */
namespace LanreFen.BlueFire.Core.Interfaces.Settings
{
    public interface ICalibrationPlanningSettings : IFeaturePlanningSettings, IBaseSettings
    {
        int NumPosesToAutoGenerate { get; set; }
        bool UseBacklashAvoidance { get; set; }
        double BacklashAvoidanceOffset { get; set; }
    }
}
