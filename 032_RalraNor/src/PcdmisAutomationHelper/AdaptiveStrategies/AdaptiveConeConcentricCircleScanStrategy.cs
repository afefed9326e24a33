/*
 * Converts a cone concentric-circle adaptive scan strategy to and from a PC-DMIS command.
 * fromPcdmisCommand runs the base reader first, then reads each tolerance, surface, filter and
 * outlier setting from toolkit data under "SelectedStrategy." keys. toPcdmisCommand first writes
 * the strategy name into the measurement-strategy field, then the base settings, then the same
 * keys. Both methods catch any exception and return false instead of throwing.
 */
using Newtonsoft.Json;
using Newtonsoft.Json.Linq;
using PcdmisAutomationHelper.HelperModel;
using PcdmisAutomationHelper.Strategies;
using System;
using WAIToolkit.MathTools;

namespace PcdmisAutomationHelper.AdaptiveStrategies
{
    public class AdaptiveConeConcentricCircleScanStrategy : AdaptiveScanStrategy
    {
        //tolerances
        public bool UseSizeTolerance { get; set; }

        public bool UsePositionTolerance { get; set; }

        public bool UseFormTolerance { get; set; }

        public double SizeTolerance { get; set; }

        public double PositionTolerance { get; set; }

        public double FormTolerance { get; set; }

        //surface type options
        public SurfaceTypes SurfaceType { get; set; }

        public bool Scanning4D { get; set; }

        //query the outliers using the standard deviation formula common cut-off values for identifying outliers using standard deviation is 2, 2.5, or 3
        public double StdDevOutlierMultiple { get; set; }

        //an enumeration that specifies the type of filter to apply
        public FilterTypeEnum FilterType { get; set; }

        public double UPR { get; set; }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            try
            {
                base.fromPcdmisCommand(cmd);
                // Each Convert call throws if the stored value cannot become the target type,
                // which sends control to the catch; properties assigned before that point keep
                // their new values.
                UseSizeTolerance = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.ToleranceForSize"));
                UsePositionTolerance = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.ToleranceForPosition"));
                UseFormTolerance = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.ToleranceForForm"));
                SizeTolerance = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.SizeTolerance"));
                PositionTolerance = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.PositionTolerance"));
                FormTolerance = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.FormTolerance"));
                // The enum is cast directly from the stored value rather than converted.
                SurfaceType = (SurfaceTypes)cmd.GetToolkitData("SelectedStrategy.SurfaceType");
                Scanning4D = cmd.GetToolkitData("SelectedStrategy.Scanning4D");
                StdDevOutlierMultiple = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.StdDevOutlierMultiple"));
                FilterType = (FilterTypeEnum)cmd.GetToolkitData("SelectedStrategy.FilterType");
                UPR = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.UPR"));
            }

            catch (Exception e)
            {

                // The exception is swallowed, so callers learn of a failure only through this
                // false result.
                return false;
            }

            return true;

        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            try
            {
                // The name goes into the MEASUREMENT_STRATEGY field at index 0, before the base
                // data and the strategy keys are written.
                cmd.PutText("ADAPTIVE_CONE_CONCENTRIC_CIRCLE_SCAN", PCDLRN.ENUM_FIELD_TYPES.MEASUREMENT_STRATEGY, 0);
                base.toPcdmisCommand(ref cmd);
                // Every key below matches the one read in fromPcdmisCommand, so writing and then
                // reading a command gives back the same values; renaming a key on only one side
                // breaks that.
                cmd.PutToolkitData(UseSizeTolerance, "SelectedStrategy.ToleranceForSize");
                cmd.PutToolkitData(UsePositionTolerance, "SelectedStrategy.ToleranceForPosition");
                cmd.PutToolkitData(UseFormTolerance, "SelectedStrategy.ToleranceForForm");
                cmd.PutToolkitData(SizeTolerance, "SelectedStrategy.SizeTolerance");
                cmd.PutToolkitData(PositionTolerance, "SelectedStrategy.PositionTolerance");
                cmd.PutToolkitData(FormTolerance, "SelectedStrategy.FormTolerance");
                cmd.PutToolkitData(SurfaceType, "SelectedStrategy.SurfaceType");
                cmd.PutToolkitData(Scanning4D, "SelectedStrategy.Scanning4D");
                cmd.PutToolkitData(StdDevOutlierMultiple, "SelectedStrategy.StdDevOutlierMultiple");
                cmd.PutToolkitData(FilterType, "SelectedStrategy.FilterType");
                cmd.PutToolkitData(UPR, "SelectedStrategy.UPR");
            }
            catch (Exception e)
            {

                // Returning false here can leave the command partly written, with the name and any
                // earlier keys already stored.
                return false;
            }

            return true;

        }

    }
}
