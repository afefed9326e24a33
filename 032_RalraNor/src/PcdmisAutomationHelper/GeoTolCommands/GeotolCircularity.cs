/*
 * Describes a circularity tolerance with one segment, size settings, analysis options and a form
 * tolerance value. The base write or read runs first and ends the call with false on a command
 * type mismatch. The write also sets a deviation field, and the analysis option writes and reads
 * itself directly on segment 1.
 */
using PCDLRN;
using System;
using System.Linq.Expressions;

namespace PcdmisAutomationHelper.GeoTolCommands
{
    public class GeoTolCircularity : GeoTol
    {
        public double Segment1Tolerance { get; set; }
        public FeatureFittingMathType TolZoneMathType { get; set; }

        public GeoTolSize Size { get; set; } = new GeoTolSize();
        public AnalysisOption Segment1AnalysisOption { get; set; } = new AnalysisOption();
        public double FormTolerance1 { get; set; }
        public bool EnableDFOutput { get; set; }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            if (!base.toPcdmisCommand(ref cmd)) return false;
            // Puts "0.0" in the deviation field of segment 1 before the other fields are written.
            cmd.PutTextEx("0.0", ENUM_FIELD_TYPES.DIM_DEVIATION, 1, "SEG=1");
            this.SizeToCommand(() => Size)
                .SegmentTypeToCommand(SegmentType.Circularity, 1)
                .SegmentToleranceZoneMathTypeToCommand(TolZoneMathType, 1)
                .SegmentToleranceToCommand(Segment1Tolerance, 1);
            // The analysis option writes itself to the command for segment 1 instead of going
            // through the helper chain.
            Segment1AnalysisOption.ToCommand(cmd, 1);
            // Converted with ToString, which uses the current culture's number format.
            cmd.PutText(this.FormTolerance1.ToString(), ENUM_FIELD_TYPES.FORM_TOLERANCE, 1);
            // Stored as "1" or "0".
            cmd.PutText((this.EnableDFOutput ? "1" : "0"), ENUM_FIELD_TYPES.USE_SIZE, 1);
            return true;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            if (!base.fromPcdmisCommand(cmd)) return false;
            FormTolerance1 = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.FORM_TOLERANCE, 1));
            EnableDFOutput = cmd.GetText(ENUM_FIELD_TYPES.USE_SIZE, 1) == "1";

            this.SizeFromCommand(() => Size)
                .SegmentToleranceZoneMathTypeFromCommand(() => TolZoneMathType, 1).SegmentToleranceFromCommand(() => Segment1Tolerance, 1);

            Segment1AnalysisOption.FromCommand(cmd, 1);
            return true;
        }

        public override int CompareTo(object obj)
        {
            return base.CompareTo(obj);
        }

        public override object Clone()
        {
            return this.CloneExt<GeoTolCircularity>();
        }
    }
}
