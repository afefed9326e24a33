/*
 * Converts an adaptive cone line-scan strategy to and from a PC-DMIS command. Reading first loads
 * the base strategy fields, then five values stored as toolkit data under "SelectedStrategy."
 * keys. Writing sets the strategy name field, then the base fields, then the same five keys. The
 * key strings must match between the two methods, so renaming one side breaks the round trip. Both
 * methods return false on failure instead of throwing.
 */
using System;
using PcdmisAutomationHelper.Strategies;
using PcdmisAutomationHelper.Interfaces;
using PcdmisAutomationHelper.Wrappers;
using RobotMath;
using PCDLRN;
using Newtonsoft.Json;
using WAI;
using WAIInterface;
using WAIToolkit;
using MeasurementType = WAIToolkit.MathTools.MeasurementType;
using FilterTypeEnum = WAIToolkit.MathTools.FilterTypeEnum;

namespace PcdmisAutomationHelper.AdaptiveStrategies
{
    public class AdaptiveConeLineScanStrategy : AdaptiveScanStrategy
    {
        public bool UseFormTolerance { get; set; }
        public double FormTolerance { get; set; }
        public SurfaceTypes SurfaceType { get; set; }
        public FilterTypeEnum FilterType { get; set; }
        public double WaveLength { get; set; }
        /// <summary>
        /// Any exception from the base read, a conversion or an enum cast makes this return false;
        /// properties assigned before the failing step keep their new values.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            try
            {
                base.fromPcdmisCommand(cmd);
                this.UseFormTolerance = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.ToleranceForForm"));
                this.FormTolerance = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.FormTolerance"));
                this.SurfaceType = (SurfaceTypes)cmd.GetToolkitData("SelectedStrategy.SurfaceType");
                this.FilterType = (FilterTypeEnum)cmd.GetToolkitData("SelectedStrategy.FilterType");
                this.WaveLength = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.CutoffWavelength"));
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Returns false if any write throws; writes made before that point stay on cmd.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmd)
        {
            try
            {
                cmd.PutText("ADAPTIVE_CONE_LINE_SCAN", PCDLRN.ENUM_FIELD_TYPES.MEASUREMENT_STRATEGY, 0);
                base.toPcdmisCommand(ref cmd);
                cmd.PutToolkitData(this.UseFormTolerance, "SelectedStrategy.ToleranceForForm");
                cmd.PutToolkitData(this.FormTolerance, "SelectedStrategy.FormTolerance");
                cmd.PutToolkitData(this.SurfaceType, "SelectedStrategy.SurfaceType");
                cmd.PutToolkitData(this.FilterType, "SelectedStrategy.FilterType");
                cmd.PutToolkitData(this.WaveLength, "SelectedStrategy.CutoffWavelength");
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }
    }
}
