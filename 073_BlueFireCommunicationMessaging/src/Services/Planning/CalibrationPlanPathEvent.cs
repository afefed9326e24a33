/*
 * Abstract base for calibration planning requests, holding calibration, machine, sensor and tool
 * keys and calibration planning settings. Subclasses such as MachineCalibrationPlanPathEvent add
 * their own targets and must pass these five values to the protected constructor.
 */
using System;
using LanreFen.BlueFire.Core.Data;
using LanreFen.BlueFire.Core.Interfaces.Settings;

namespace BlueFire.Communication.Messaging.Services.Planning
{
    [Serializable]
    public abstract class CalibrationPlanPathEvent : ServiceEvent, IPlanningEvent
    {
        protected CalibrationPlanPathEvent(BfKey calibration, BfKey machine, BfKey sensor, BfKey tool, ICalibrationPlanningSettings settings)
        {
            Calibration = calibration;
            Machine = machine;
            Sensor = sensor;
            Tool = tool;
            Settings = settings;
        }

        public BfKey Calibration { get; set; }

        public BfKey Machine { get; set; }

        public BfKey Sensor { get; set; }

        public BfKey Tool { get; set; }

        public ICalibrationPlanningSettings Settings { get; set; }
    }
}
