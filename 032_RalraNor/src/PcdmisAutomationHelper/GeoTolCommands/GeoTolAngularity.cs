/*
 * Describes an angularity tolerance with one segment, a primary and secondary datum given by name,
 * size settings and analysis options. toPcdmisCommand runs the base write first, which checks the
 * command type and stores the command, and stops with false if that fails. It then writes the
 * segment fields through a chain of helper calls that each target segment 1, and finally the
 * USE_SIZE flag. fromPcdmisCommand runs the base read and then reads the same segment fields back.
 */
using PCDLRN;
using System;
using System.Linq.Expressions;

namespace PcdmisAutomationHelper.GeoTolCommands
{
    public class GeoTolAngularity : GeoTol
    {
        public double Segment1Tolerance { get; set; }
        public FeatureFittingMathType Segment1ToleranceZoneMathType { get; set; }
        public BoundarySymbolType Segment1Boundary { get; set; }

        public bool IsTangentPlane { get; set; }
        public bool IsProjectedZoneUsed { get; set; }
        public double ProjectedZone { get; set; }
        public string PrimaryDatum { get; set; }
        public string SecondaryDatum { get; set; }
        public FeatureFittingMathType DatumMath { get; set; }
        public bool ReportDatumSize { get; set; }
        /// <summary>
        /// Size and Segment1AnalysisOption start as new objects, so they are not null when the
        /// helpers receive them.
        /// </summary>
        public GeoTolSize Size { get; set; } = new GeoTolSize();
        public AnalysisOption Segment1AnalysisOption { get; set; } = new AnalysisOption();
        public bool EnableDFOutput { get; set; }

        public ToleranceZoneType ToleranceZoneType { get; set; }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (!base.toPcdmisCommand(ref cmd)) return false;
            // Rewrites the lower tolerance inside Size itself before it is written. With
            // MinusShowNegative true, 0.05 becomes -0.05; with it false, -0.05 becomes 0.05. The
            // change stays in Size after the call.
            Size.SizeLowerTolerance = MinusShowNegative ? -1 * Math.Abs(Size.SizeLowerTolerance) : Math.Abs(Size.SizeLowerTolerance);
            // The datum names go to segment 1 at positions 1 and 2, matching the positions read
            // back in fromPcdmisCommand.
            this.SegmentTypeToCommand(SegmentType.Angularity, 1)
                .SizeToCommand(() => Size)
                .SegmentToleranceZoneMathTypeToCommand(Segment1ToleranceZoneMathType, 1)
                .SegmentToleranceToCommand(Segment1Tolerance, 1)
                .SegmentBoundaryToCommand(Segment1Boundary, 1)
                .TangentPlaneModifierToCommand(IsTangentPlane, 1)
                .DatumToCommand(PrimaryDatum, 1, 1)
                .DatumToCommand(SecondaryDatum, 1, 2)
                .DatumMathToCommand(DatumMath)
                .AnalysisOptionToCommand(() => Segment1AnalysisOption, 1)
                .IsProjectedZoneUsedToCommand(IsProjectedZoneUsed, 1)
                .ProejctZoneToCommand(ProjectedZone, 1)
                .DatumSizeReportToCommand(ReportDatumSize)
                .ToleranceZoneTypeToCommand(ToleranceZoneType, 1);
            // USE_SIZE at index 1 holds EnableDFOutput as "1" or "0".
            cmd.PutText((this.EnableDFOutput ? "1" : "0"), ENUM_FIELD_TYPES.USE_SIZE, 1);
            return true;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            if (!base.fromPcdmisCommand(cmd)) return false;
            this.SizeFromCommand(() => Size)
                .SegmentToleranceZoneMathTypeFromCommand(() => Segment1ToleranceZoneMathType, 1)
                .SegmentToleranceFromCommand(() => Segment1Tolerance, 1)
                .SegmentBoundaryFromCommand(() => Segment1Boundary, 1)
                .TangentPlaneModifierFromCommand(() => IsTangentPlane, 1)
                .DatumFromCommand(() => PrimaryDatum, 1, 1)
                .DatumFromCommand(() => SecondaryDatum, 1, 2)
                .IsProjectedZoneUsedFromCommand(() => IsProjectedZoneUsed, 1)
                .ProjectedZoneFromCommand(() => ProjectedZone, 1)
                .DatumSizeReportFromCommand(() => ReportDatumSize)
                .DatumMathFromCommand(() => DatumMath)
                .AnalysisOptionFromCommand(() => Segment1AnalysisOption, 1);
            // Only the exact text "1" reads as true; anything else, including empty, gives false.
            EnableDFOutput = cmd.GetText(ENUM_FIELD_TYPES.USE_SIZE, 1) == "1";
            return true;
        }
    }
}
