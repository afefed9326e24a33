/*
 * Holds the settings of an adaptive cylinder spiral scan and copies them between this object and a
 * PC-DMIS command's toolkit data. fromPcdmisCommand lets the base class read its shared fields
 * first, then reads each setting under a "SelectedStrategy." key. toPcdmisCommand writes the
 * strategy name, then the base fields, then the same keys, so values it writes can be read back by
 * fromPcdmisCommand. Both methods turn any exception into a false result instead of throwing.
 */
using Newtonsoft.Json;
using PCDLRN;
using PcdmisAutomationHelper.ConfigurationLogic;
using PcdmisAutomationHelper.Strategies;
using System;
using System.Windows.Forms;
using WAIToolkit.MathTools;

namespace PcdmisAutomationHelper.AdaptiveStrategies
{
    public class AdaptiveCylindeSpiralScanStrategy : AdaptiveScanStrategy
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

        /// <summary>
        /// The base call's result is ignored, so only an exception makes this return false.
        /// Properties assigned before a failing read keep their new values, while later ones keep
        /// their previous values.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            try
            {
                base.fromPcdmisCommand(cmd);

                UseSizeTolerance = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.ToleranceForSize"));
                UsePositionTolerance = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.ToleranceForPosition"));
                UseFormTolerance = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.ToleranceForForm"));
                SizeTolerance = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.SizeTolerance"));
                PositionTolerance = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.PositionTolerance"));
                FormTolerance = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.FormTolerance"));
                // A plain cast is used here instead of Convert, so the stored object must unbox to
                // the enum's type. A value boxed as another type throws, and the method returns
                // false.
                SurfaceType = (SurfaceTypes)cmd.GetToolkitData("SelectedStrategy.SurfaceType");
                Scanning4D = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.Scanning4D"));
                StdDevOutlierMultiple = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.StdDevOutlierMultiple"));
                FilterType = (FilterTypeEnum)cmd.GetToolkitData("SelectedStrategy.FilterType");
                UPR = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.UPR"));
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// As with reading, the base call's result is ignored. If a write throws, the values
        /// already written stay on the command and the method returns false.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            try
            {
                // Writes the strategy's name into the command's measurement strategy field at
                // index 0.
                cmd.PutText("ADAPTIVE_CYLINDER_SPIRAL_SCAN", ENUM_FIELD_TYPES.MEASUREMENT_STRATEGY, 0);
                base.toPcdmisCommand(ref cmd);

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
            catch (Exception)
            {
                return false;
            }
            return true;
        }
    }
}
