/*
 * Describes a concentricity tolerance with one segment, up to three datums held as GeoTolDatum
 * objects, and a list of datum tolerances. toPcdmisCommand runs the base write first and returns
 * false if the command type does not match. It then writes the segment 1 fields by a helper chain,
 * each datum that is set, each DatumTolerance, and the USE_SIZE flag. fromPcdmisCommand reads the
 * same segment fields and datums, and then reads up to three datum tolerances.
 */
using PCDLRN;
using System;
using System.Collections.Generic;
using System.Linq.Expressions;

namespace PcdmisAutomationHelper.GeoTolCommands
{
    public class GeoTolConcentricity : GeoTol
    {
        public double Segment1Tolerance { get; set; }
        public FeatureFittingMathType Segment1ToleranceZoneMathType { get; set; }
        public BoundarySymbolType Segment1Boundary { get; set; }
        public bool IsTangentPlane { get; set; }
        public bool IsProjectedZoneUsed { get; set; }
        public double ProjectedZone { get; set; }
        /// <summary>
        /// Datums here are objects that write themselves, not plain names as in the other tolerance
        /// kinds.
        /// </summary>
        public GeoTolDatum PrimaryDatum { get; set; }
        public GeoTolDatum SecondaryDatum { get; set; }
        public GeoTolDatum TertiaryDatum { get; set; }
        public FeatureFittingMathType DatumMath { get; set; }
        public bool ReportDatumSize { get; set; }
        public GeoTolSize Size { get; set; } = new GeoTolSize();
        public AnalysisOption Segment1AnalysisOption { get; set; } = new AnalysisOption();
        public bool EnableDFOutput { get; set; }
        /// <summary>
        /// Created empty by the constructor. fromPcdmisCommand clears and refills it, so entries
        /// added before a read are lost.
        /// </summary>
        public List<DatumTolerance> DatumTolerances { get; set; }

        public GeoTolConcentricity()
        {
            DatumTolerances = new List<DatumTolerance>();
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (!base.toPcdmisCommand(ref cmd)) return false;
            this.SegmentTypeToCommand(SegmentType.Concentricity, 1)
                .SizeToCommand(() => Size)
                .SegmentToleranceZoneMathTypeToCommand(Segment1ToleranceZoneMathType, 1)
                .SegmentToleranceToCommand(Segment1Tolerance, 1)
                .SegmentBoundaryToCommand(Segment1Boundary, 1)
                .TangentPlaneModifierToCommand(IsTangentPlane, 1)
                .AnalysisOptionToCommand(() => Segment1AnalysisOption, 1)
                .IsProjectedZoneUsedToCommand(IsProjectedZoneUsed, 1)
                .ProejctZoneToCommand(ProjectedZone, 1)
                .DatumSizeReportToCommand(ReportDatumSize);
            // A null datum is skipped, and its position in segment 1 is not written.
            PrimaryDatum?.ToCommand(this, 1, 1);
            SecondaryDatum?.ToCommand(this, 1, 2);
            TertiaryDatum?.ToCommand(this, 1, 3);
            // Each entry writes itself straight to the command in list order.
            foreach (DatumTolerance dt in DatumTolerances) dt.ToCommand(cmd);
            cmd.PutText((EnableDFOutput ? "1" : "0"), ENUM_FIELD_TYPES.USE_SIZE, 1);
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
                .DatumFromCommand(() => TertiaryDatum, 1, 3)
                .IsProjectedZoneUsedFromCommand(() => IsProjectedZoneUsed, 1)
                .ProjectedZoneFromCommand(() => ProjectedZone, 1)
                .DatumSizeReportFromCommand(() => ReportDatumSize);
            DatumTolerances.Clear();
            try
            {
                // Makes at most three attempts. Each new DatumTolerance reads from the same
                // command, and the object is added only if FromCommand returns without throwing.
                for (int c = 0; c < 3; c++)
                {
                    DatumTolerance dt = new DatumTolerance();
                    dt.FromCommand(cmd);
                    DatumTolerances.Add(dt);
                }
            }
            catch (Exception) { }
            EnableDFOutput = cmd.GetText(ENUM_FIELD_TYPES.USE_SIZE, 1) == "1";
            return true;
        }
    }
}
