/*
 * Copies a cylinder line-scan strategy's settings between this object and a PC-DMIS command's
 * toolkit data, under keys prefixed "SelectedStrategy.". Reading fills the shared adaptive-scan
 * fields through the base class first, then this class's seven settings. Writing first sets the
 * command's strategy text, then writes the base fields, then these settings. Both directions
 * report any exception as false rather than throwing.
 */
using System;
using PcdmisAutomationHelper.Strategies;
using WAIToolkit.MathTools;

namespace PcdmisAutomationHelper.AdaptiveStrategies
{
    public class AdaptiveCylinderLineScanStrategy : AdaptiveScanStrategy
    {
        public bool UseFormTolerance { get; set; }
        public double FormTolerance { get; set; }
        public SurfaceTypes SurfaceType { get; set; }
        public bool PreProbeCylinder { get; set; }
        public bool ThreadedHole { get; set; }
        public FilterTypeEnum FilterType { get; set; }
        public double WaveLength { get; set; }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            try {
                base.fromPcdmisCommand(cmd);
                
                // The stored key names differ from some property names: ToleranceForForm fills
                // UseFormTolerance, and CutoffWavelength fills WaveLength.
                UseFormTolerance = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.ToleranceForForm"));
                FormTolerance = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.FormTolerance"));
                // Unlike the Convert calls, this is a plain cast, so a stored value of an
                // incompatible type throws and the method returns false.
                SurfaceType = (SurfaceTypes)cmd.GetToolkitData("SelectedStrategy.SurfaceType");
                PreProbeCylinder = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.PreProbeCylinder"));
                ThreadedHole = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.ThreadedHole"));
                FilterType = (FilterTypeEnum)cmd.GetToolkitData("SelectedStrategy.FilterType");
                WaveLength = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.CutoffWavelength"));

            } catch (Exception) {
                // Properties assigned before the failing read keep their new values.
                return false;
            }
            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            try {
                // The strategy name is written before any data, so the command names this strategy
                // before its settings are stored.
                cmd.PutText("ADAPTIVE_CYLINDER_LINE_SCAN", PCDLRN.ENUM_FIELD_TYPES.MEASUREMENT_STRATEGY, 0);
                base.toPcdmisCommand(ref cmd);

                cmd.PutToolkitData(UseFormTolerance, "SelectedStrategy.ToleranceForForm");
                cmd.PutToolkitData(FormTolerance, "SelectedStrategy.FormTolerance");
                cmd.PutToolkitData(SurfaceType, "SelectedStrategy.SurfaceType");
                cmd.PutToolkitData(PreProbeCylinder, "SelectedStrategy.PreProbeCylinder");
                cmd.PutToolkitData(ThreadedHole, "SelectedStrategy.ThreadedHole");
                cmd.PutToolkitData(FilterType, "SelectedStrategy.FilterType");
                cmd.PutToolkitData(WaveLength, "SelectedStrategy.CutoffWavelength");

            } catch (Exception) {
                // Any toolkit data written before the failure remains on the command.
                return false;
            }
            return true;
        }
    }
}
