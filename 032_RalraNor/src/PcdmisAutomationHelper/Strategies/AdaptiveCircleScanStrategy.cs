/*
 * Holds the settings of an adaptive circle scan and copies them to and from the toolkit data of a
 * PCDLRN command. fromPcdmisCommand lets the base class read its values first, then reads each
 * "SelectedStrategy." key into a property. toPcdmisCommand writes the strategy text and the base
 * data, then writes the same keys back, plus one constant key. Both methods use matching key
 * names, so values written by one can be read back by the other. The control element is stored as
 * a JSON string, not as a raw value.
 */
namespace PcdmisAutomationHelper.Strategies
{
    using System;
    using Newtonsoft.Json;
    using WAIToolkit.MathTools;
    using RalraNor.PcdmisAutomationHelper.Interfaces;
    using CytaVik.BaseToolkitStrategies.Strategies;

    public class AdaptiveCircleScanStrategy : AdaptiveScanStrategy, IPCDCommandConvertable
    {
        /// <summary>
        /// Each Use*Tolerance flag is stored under its own ToleranceFor* key, separate from the
        /// numeric tolerance it pairs with.
        /// </summary>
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

        public ControlElementTypeEnum ControlElementType { get; set; }

        public Point3Dto ControlElement { get; set; }

        public double ScanPathDensity { get; set; }

        public AdaptiveCircleScanStrategy()
        {
            // Key is set before any command is read, and it differs from the
            // "ADAPTIVE_CIRCLE_SCAN" text written in toPcdmisCommand.
            Key = "AdaptiveCircleScan";
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            // The base values are read first, and this method then sets only the properties
            // declared here.
            base.fromPcdmisCommand(cmd);

            // Convert turns a null toolkit value into false or 0, but a string that does not parse
            // throws FormatException.
            UseSizeTolerance = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.ToleranceForSize"));
            UsePositionTolerance = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.ToleranceForPosition"));
            UseFormTolerance = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.ToleranceForForm"));
            SizeTolerance = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.SizeTolerance"));
            PositionTolerance = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.PositionTolerance"));
            FormTolerance = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.FormTolerance"));
            // Enums are unboxed with a direct cast, so the stored object must be a boxed value of
            // that enum or of its underlying integer type, or the cast throws.
            SurfaceType = (SurfaceTypes)cmd.GetToolkitData("SelectedStrategy.SurfaceType");
            Scanning4D = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.Scanning4D"));
            StdDevOutlierMultiple = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.StdDevOutlierMultiple"));
            FilterType = (FilterTypeEnum)cmd.GetToolkitData("SelectedStrategy.FilterType");
            UPR = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.UPR"));
            UseGageScanFilter = Convert.ToBoolean(cmd.GetToolkitData("SelectedStrategy.UseGageScanFilter"));

            ControlElementType = (ControlElementTypeEnum)cmd.GetToolkitData("SelectedStrategy.ControlElementType");
            string controlElementStr = (string)cmd.GetToolkitData("SelectedStrategy.ControlElementJson");
            // A stored "null" deserializes to a null ControlElement.
            ControlElement = JsonConvert.DeserializeObject<Point3Dto>(controlElementStr);

            ScanPathDensity = Convert.ToDouble(cmd.GetToolkitData("SelectedStrategy.ScanPathDensity"));

            // This method has no path that returns false, so any failure reaches the caller as an
            // exception.
            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            // The strategy text goes into field index 0 before the base class writes its data.
            cmd.PutText("ADAPTIVE_CIRCLE_SCAN", PCDLRN.ENUM_FIELD_TYPES.MEASUREMENT_STRATEGY, 0);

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
            cmd.PutToolkitData(UseGageScanFilter, "SelectedStrategy.UseGageScanFilter");

            cmd.PutToolkitData(ControlElementType, "SelectedStrategy.ControlElementType");

            // A null ControlElement is written as the JSON text "null", which fromPcdmisCommand
            // turns back into null.
            var controlElementStr = JsonConvert.SerializeObject(ControlElement);
            cmd.PutToolkitData(controlElementStr, "SelectedStrategy.ControlElementJson");

            cmd.PutToolkitData(ScanPathDensity, "SelectedStrategy.ScanPathDensity");
            // CreateNominalPath is always written as 1, and fromPcdmisCommand never reads it.
            cmd.PutToolkitData(1, "SelectedStrategy.CreateNominalPath");

            return true;
        }
    }
}
