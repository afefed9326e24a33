/*
 * Describes a circular runout tolerance with one segment, two datums given by name, size settings
 * and analysis options. The base write or read runs first and ends the call with false on a
 * command type mismatch. Then a chain of helpers moves the segment 1 fields, and USE_SIZE carries
 * the EnableDFOutput flag.
 */
using PCDLRN;
using System;
using System.Linq.Expressions;

namespace PcdmisAutomationHelper.GeoTolCommands
{
    public class GeoTolCircularRunout : GeoTol
    {
        public double Segment1Tolerance { get; set; }
        public FeatureFittingMathType Segment1ToleranceZoneMathType { get; set; }

        public string PrimaryDatum { get; set; }
        public string SecondaryDatum { get; set; }
        public FeatureFittingMathType DatumMath { get; set; }
        public bool ReportDatumSize { get; set; }
        public GeoTolSize Size { get; set; } = new GeoTolSize();
        public AnalysisOption Segment1AnalysisOption { get; set; } = new AnalysisOption();
        public bool EnableDFOutput { get; set; }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (!base.toPcdmisCommand(ref cmd)) return false;
            // Size goes out as stored; unlike angularity, its lower tolerance gets no sign rewrite
            // from MinusShowNegative before this chain.
            this.SegmentTypeToCommand(SegmentType.CircularRunout, 1)
                .SizeToCommand(() => Size)
                .SegmentToleranceZoneMathTypeToCommand(Segment1ToleranceZoneMathType, 1)
                .SegmentToleranceToCommand(Segment1Tolerance, 1)
                .DatumToCommand(PrimaryDatum, 1, 1)
                .DatumToCommand(SecondaryDatum, 1, 2)
                .DatumMathToCommand(DatumMath)
                .AnalysisOptionToCommand(() => Segment1AnalysisOption, 1)
                .DatumSizeReportToCommand(ReportDatumSize);

            // EnableDFOutput is stored as "1" or "0" at USE_SIZE index 1.
            cmd.PutText((this.EnableDFOutput ? "1" : "0"), ENUM_FIELD_TYPES.USE_SIZE, 1);
            return true;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            if (!base.fromPcdmisCommand(cmd)) return false;
            this.SizeFromCommand(() => Size)
                .SegmentToleranceZoneMathTypeFromCommand(() => Segment1ToleranceZoneMathType, 1)
                .SegmentToleranceFromCommand(() => Segment1Tolerance, 1)
                .DatumFromCommand(() => PrimaryDatum, 1, 1)
                .DatumFromCommand(() => SecondaryDatum, 1, 2)
                .DatumSizeReportFromCommand(() => ReportDatumSize)
                .DatumMathFromCommand(() => DatumMath)
                .AnalysisOptionFromCommand(() => Segment1AnalysisOption, 1);
            // Only "1" gives true.
            EnableDFOutput = cmd.GetText(ENUM_FIELD_TYPES.USE_SIZE, 1) == "1";
            return true;
        }
    }
}
