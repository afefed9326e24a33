/*
 * Describes a cylindricity tolerance with one segment, size settings and analysis options, and no
 * datums. The base write or read runs first and ends the call with false on a command type
 * mismatch. Then the segment 1 fields and the USE_SIZE flag are moved. Clone makes a copy typed as
 * this class through CloneExt.
 */
using PCDLRN;
using System;
using System.Linq.Expressions;

namespace PcdmisAutomationHelper.GeoTolCommands
{
    public class GeoTolCylindricity : GeoTol
    {
        public double Segment1Tolerance { get; set; }
        public FeatureFittingMathType Segment1ToleranceZoneMathType { get; set; }

        public GeoTolSize Size { get; set; } = new GeoTolSize();
        public AnalysisOption Segment1AnalysisOption { get; set; } = new AnalysisOption();
        public bool EnableDFOutput { get; set; }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (!base.toPcdmisCommand(ref cmd)) return false;
            // Changes Size in place: a lower tolerance of 0.02 becomes -0.02 when
            // MinusShowNegative is true, and -0.02 becomes 0.02 when it is false.
            Size.SizeLowerTolerance = MinusShowNegative ? -1 * Math.Abs(Size.SizeLowerTolerance) : Math.Abs(Size.SizeLowerTolerance);
            this.SegmentTypeToCommand(SegmentType.Cylindricity, 1)
                .SizeToCommand(() => Size)
                .SegmentToleranceZoneMathTypeToCommand(Segment1ToleranceZoneMathType, 1)
                .SegmentToleranceToCommand(Segment1Tolerance, 1)
                .AnalysisOptionToCommand(() => Segment1AnalysisOption, 1);
            // USE_SIZE index 1 gets "1" or "0".
            cmd.PutText((this.EnableDFOutput ? "1" : "0"), ENUM_FIELD_TYPES.USE_SIZE, 1);
            return true;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            if (!base.fromPcdmisCommand(cmd)) return false;
            Size.FromCommand(cmd);
            this.SizeFromCommand(() => Size)
                .SegmentToleranceZoneMathTypeFromCommand(() => Segment1ToleranceZoneMathType, 1)
                .SegmentToleranceFromCommand(() => Segment1Tolerance, 1)
                .AnalysisOptionFromCommand(() => Segment1AnalysisOption, 1);
            // Only "1" reads as true.
            EnableDFOutput = cmd.GetText(ENUM_FIELD_TYPES.USE_SIZE, 1) == "1";
            return true;
        }

        public override int CompareTo(object obj)
        {
            // Ordering comes entirely from the base class.
            return base.CompareTo(obj);
        }

        public override object Clone()
        {
            return this.CloneExt<GeoTolCylindricity>();
        }
    }
}
