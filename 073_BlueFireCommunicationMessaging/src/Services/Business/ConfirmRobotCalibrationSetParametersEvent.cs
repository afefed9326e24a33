/*
 * Confirms the parameters set for the robot calibration with the given key; it derives straight
 * from ServiceEvent, not BusinessEvent.
 */
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Data.Machines;
using LanreFen.BlueFire.Core.ServiceBase.Events;

namespace BlueFire.Communication.Messaging.Services.Business{
    public class ConfirmRobotCalibrationSetParametersEvent : ServiceEvent
    {
        /// <summary>
        /// Public readonly field, fixed once the constructor has run.
        /// </summary>
        public readonly BfKey CalibrationId;

        public ConfirmRobotCalibrationSetParametersEvent(BfKey calibrationId)
        {
            this.CalibrationId = calibrationId;
        }
    }
}
