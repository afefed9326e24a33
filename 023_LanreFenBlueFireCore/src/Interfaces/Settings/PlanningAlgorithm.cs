/*
 * Chooses a planning routine: path, feature, pick-on-CAD, pose change, machine calibration or turn
 * table compensation, with Unknown last.
 */
namespace LanreFen.BlueFire.Core.Interfaces.Settings
{
    public enum PlanningAlgorithm
    {
        PlanPath,
        FeaturesPlanPath,
        PickOnCad,
        ChangeRobotPose,
        MachineCalibrationPlanPath,
        TurnTableCompensationPlanPath,
        Unknown
    }
}
