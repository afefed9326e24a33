/*
 * Converts the settings of an adaptive linear scan strategy to and from a PC-DMIS command, storing
 * five values as toolkit data under "SelectedStrategy." keys alongside the settings the base
 * strategy handles. Reading runs the base first and then fills the local properties. Writing
 * stamps the strategy name, then the base settings, then the local entries. Any exception makes
 * either method return false.
 */
namespace PcdmisAutomationHelper.AdaptiveStrategies
{
    using PcdmisAutomationHelper.Strategies;
    using WAIToolkit.MathTools;
    using PCDLRN;
    using System;

    public class AdaptiveLinearScanStrategy : AdaptiveScanStrategy
    {
        /// <summary>
        /// If true, the form tolerance is used.
        /// </summary>
        public bool UseFormTolerance { get; set; }

        /// <summary>
        /// Form tolerance value.
        /// </summary>
        public double FormTolerance { get; set; }

        /// <summary>
        /// The type of surface being characterized.
        /// </summary>
        public SurfaceTypes SurfaceType { get; set; }

        /// <summary>
        /// The type of filter applied to separate form and dynamic profile.
        /// </summary>
        public FilterTypeEnum FilterType { get; set; }

        /// <summary>
        /// Wavelength for the profile filter.
        /// </summary>
        public double WaveLength { get; set; }

        public override bool fromPcdmisCommand(Command cmd)
        {
            try
            {
                // Inherited settings are read first; if this throws, none of the five local
                // properties are touched.
                base.fromPcdmisCommand(cmd);

                this.UseFormTolerance = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.ToleranceForForm"));
                this.FormTolerance = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.FormTolerance"));
                // These two entries are cast rather than converted, so a stored value of an
                // incompatible type throws and the method returns false.
                this.SurfaceType = (SurfaceTypes)cmd.GetToolkitData("SelectedStrategy.SurfaceType");
                this.FilterType = (FilterTypeEnum)cmd.GetToolkitData("SelectedStrategy.FilterType");
                this.WaveLength = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.CutoffWavelength"));
            }
            catch (Exception)
            {
                // Properties assigned before the failing read keep their new values.
                return false;
            }
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            try
            {
                // The measurement strategy name is written before the base and local settings.
                cmd.PutText("ADAPTIVE_LINEAR_SCAN", ENUM_FIELD_TYPES.MEASUREMENT_STRATEGY, 0);
                base.toPcdmisCommand(ref cmd);

                // The keys match those read in fromPcdmisCommand, so values written here can be
                // read back by it.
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
