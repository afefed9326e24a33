/*
 * Calibration planning request for a machine that adds a workspace, a face and a points-per-axis
 * count to the base keys; the base members are set first by the chained constructor.
 */
using System;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Interfaces.Settings;

namespace BlueFire.Communication.Messaging.Services.Planning
{
    [Serializable]
    public class MachineCalibrationPlanPathEvent : CalibrationPlanPathEvent
    {
        public MachineCalibrationPlanPathEvent(BfKey calibration, BfKey machine, BfKey sensor, BfKey tool, BfKey workspace, BfKey face, int pointsPerAxis, ICalibrationPlanningSettings settings)
            : base(calibration, machine, sensor, tool, settings)
        {
            WorkSpace = workspace;
            Face = face;
            PointsPerAxis = pointsPerAxis;
        }

        public BfKey WorkSpace { get; set; }

        public BfKey Face { get; set; }

        /// <summary>
        /// Stored as given with no range check.
        /// </summary>
        public int PointsPerAxis { get; set; }
    }
}
