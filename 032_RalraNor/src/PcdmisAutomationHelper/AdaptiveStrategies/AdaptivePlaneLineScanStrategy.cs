/*
 * Holds the settings of an adaptive plane line scan and moves them to and from a PC-DMIS command.
 * Reading lets the base class load its part first, then pulls six values from toolkit data.
 * Writing stamps the strategy name into the command, lets the base class write its part, then
 * stores the same six values under the same keys. Both directions return false instead of
 * throwing.
 */
using Newtonsoft.Json.Serialization;
using PcdmisAutomationHelper.AdaptiveStrategies;
using PcdmisAutomationHelper.Strategies;
using System;
using WAIToolkit.MathTools;

namespace PcdmisAutomationHelper.AdaptiveStrategies
{
    public class AdaptivePlaneLineScanStrategy : AdaptiveScanStrategy
    {
        #region Properties

        /// <summary>
        /// Stored under the key SelectedStrategy.ToleranceForForm, not the property name, and both
        /// methods must keep that key.
        /// </summary>
        public bool UseFormTolerance { get; set; }
        
        public double FormTolerance { get; set; }

        public SurfaceTypes SurfaceType { get; set; }

        public double StdDevOutlierMultiple { get; set; }

        public FilterTypeEnum FilterType { get; set; }

        public double WaveLength { get; set; }
        #endregion

        #region Public Methods
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            // Properties assigned before a failing read keep their new values, so a false result
            // can leave the object partly updated.
            try
            {
                base.fromPcdmisCommand(cmd);

                this.UseFormTolerance = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.ToleranceForForm"));
                this.FormTolerance = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.FormTolerance"));

                // This cast unboxes the stored object, so a missing value or one stored as another
                // type throws and ends in false; the Convert calls instead turn null into false or
                // 0.
                this.SurfaceType = (SurfaceTypes)cmd.GetToolkitData("SelectedStrategy.SurfaceType");

                this.StdDevOutlierMultiple = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.StdDevOutlierMultiple"));
                this.FilterType = (FilterTypeEnum)cmd.GetToolkitData("SelectedStrategy.FilterType"); ;
                this.WaveLength = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.CutoffWavelength"));
            }
            catch (Exception)
            {
                return false;
            }

            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            try
            {
                // Add the defining part of the scan strategy to the command
                cmd.PutText(

                   "ADAPTIVE_PLANE_LINE_SCAN",
                   PCDLRN.ENUM_FIELD_TYPES.MEASUREMENT_STRATEGY, 0);

                base.toPcdmisCommand(ref cmd);

                // Save the variables to toolkit data
                cmd.PutToolkitData(this.UseFormTolerance, "SelectedStrategy.ToleranceForForm");
                cmd.PutToolkitData(this.FormTolerance, "SelectedStrategy.FormTolerance");
                cmd.PutToolkitData(this.SurfaceType, "SelectedStrategy.SurfaceType");
                cmd.PutToolkitData(this.StdDevOutlierMultiple, "SelectedStrategy.StdDevOutlierMultiple");
                cmd.PutToolkitData(this.FilterType, "SelectedStrategy.FilterType");
                cmd.PutToolkitData(this.WaveLength, "SelectedStrategy.CutoffWavelength");
            }
            catch (Exception)
            {
                return false;
            }

            return true;
        }
        #endregion
    }
}
