/*
 * Maps a gage scan calibration strategy onto a PC-DMIS command's toolkit data, adding software and
 * hardware compensation flags to the AdaptiveScanStrategy settings. Reading lets the base class
 * read first, then converts the two flags with Convert.ToBoolean. Writing puts the
 * MEASUREMENT_STRATEGY name text, then the base fields, then the flags, under the same keys the
 * read uses. Either method returns false as soon as a call throws, keeping any fields already set.
 */
using PcdmisAutomationHelper.Strategies;
using System;

namespace PcdmisAutomationHelper.AdaptiveStrategies
{
    public class GageScanCalibration : AdaptiveScanStrategy
    {
        public bool SoftwareCompensation { get; set; }
        public bool HardwareCompensation { get; set; }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            try
            {
                base.fromPcdmisCommand(cmd);

                SoftwareCompensation = Convert.ToBoolean(cmd.GetToolkitData($"SelectedStrategy.SoftwareCompensation"));
                HardwareCompensation = Convert.ToBoolean(cmd.GetToolkitData($"SelectedStrategy.HardwareCompensation"));
            }
            catch (Exception ex)
            {
                return false;
            }
            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            try
            {
                cmd.PutText("GAGE_SCAN_CALIBRATION", PCDLRN.ENUM_FIELD_TYPES.MEASUREMENT_STRATEGY);
                base.toPcdmisCommand(ref cmd);

                cmd.PutToolkitData(SoftwareCompensation, "SelectedStrategy.SoftwareCompensation");
                cmd.PutToolkitData(HardwareCompensation, "SelectedStrategy.HardwareCompensation");
            }
            catch (Exception ex)
            {
                return false;
            }

            return true;
        }
    }
}
