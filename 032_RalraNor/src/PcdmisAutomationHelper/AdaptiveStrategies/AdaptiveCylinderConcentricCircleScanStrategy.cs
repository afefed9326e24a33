/*
 * Holds the settings of an adaptive cylinder scan made of concentric circles and moves them
 * between this object and a PC-DMIS command. fromPcdmisCommand first loads the base strategy data,
 * then reads each setting from a toolkit data key under SelectedStrategy. toPcdmisCommand sets the
 * strategy name, writes the base data, then writes the same keys back. Both methods catch any
 * exception and return false instead of throwing.
 */
using Newtonsoft.Json;
using PcdmisAutomationHelper.Strategies;
using System;
using WAIToolkit.MathTools;


namespace PcdmisAutomationHelper.AdaptiveStrategies
{
    public class AdaptiveCylinderConcentricCircleScanStrategy : AdaptiveScanStrategy
    {
        public bool UseSizeTolerance { get; set; }
        public bool UsePositionTolerance { get; set; }
        public bool UseFormTolerance { get; set; }
        public double SizeTolerance { get; set; }
        public double PositionTolerance { get; set; }
        public double FormTolerance { get; set; }
        public SurfaceTypes SurfaceType { get; set; }
        public bool Scanning4D { get; set; }
        public double StdDevOutlierMultiple { get; set; }
        public FilterTypeEnum FilterType { get; set; }
        public double UPR { get; set; }
        public bool UseGageScanFilter { get; set; }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {

            
            try
            {
                bool baseResult = base.fromPcdmisCommand(cmd);

                // The reads run in order and stop at the first exception. Properties set before
                // the failure keep their new values, later ones keep their old values, and the
                // method returns false.
                UseSizeTolerance = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.ToleranceForSize"));
                UsePositionTolerance = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.ToleranceForPosition"));
                UseFormTolerance = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.ToleranceForForm"));
                SizeTolerance = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.SizeTolerance"));
                PositionTolerance = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.PositionTolerance"));
                FormTolerance = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.FormTolerance"));
                // This is a direct unboxing cast, so the stored object must be a boxed
                // SurfaceTypes or its underlying integer type. Any other type throws
                // InvalidCastException, and the method returns false.
                SurfaceType = (SurfaceTypes)cmd.GetToolkitData("SelectedStrategy.SurfaceType");
                Scanning4D = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.Scanning4D"));
                StdDevOutlierMultiple = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.StdDevOutlierMultiple"));
                FilterType = (FilterTypeEnum)cmd.GetToolkitData("SelectedStrategy.FilterType");
                // UPR goes through Convert.ToInt32, so a stored fractional value becomes a whole
                // number before it is stored in the double property.
                UPR = Convert.ToInt32(cmd.GetToolkitData("SelectedStrategy.UPR"));
                UseGageScanFilter = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.UseGageScanFilter"));

                return true;
            }
            catch (Exception e)
            {
                return false;
            }
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            try
            {
                // The strategy name goes into the MEASUREMENT_STRATEGY field at index 0 before any
                // toolkit data is written.
                cmd.PutText("ADAPTIVE_CYLINDER_CONCENTRIC_CIRCLE_SCAN", PCDLRN.ENUM_FIELD_TYPES.MEASUREMENT_STRATEGY, 0);

                base.toPcdmisCommand(ref cmd);

                // These keys mirror the ones read in fromPcdmisCommand.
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
                cmd.PutToolkitData(UseGageScanFilter, "SelectedStrategy.UseGageScanFilter");
                // AutoGeneratePath is always written as 1, and fromPcdmisCommand does not read it
                // back.
                cmd.PutToolkitData(1, "SelectedStrategy.AutoGeneratePath");


                return true;
            }
            catch (Exception e)
            {
                // Any exception from the calls above, including the base call, returns false.
                // Writes already made to cmd are not undone.
                return false;
            }
        }

    }

}
