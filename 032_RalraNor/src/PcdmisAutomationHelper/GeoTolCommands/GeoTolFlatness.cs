/*
 * Models a flatness tolerance with a required first segment and an optional per-unit second
 * segment, switched by IsPerUnit. toPcdmisCommand runs the base conversion first, then writes
 * segment 1 and, only when IsPerUnit is set, segment 2 with its tolerance, area shape, ranges and
 * angle vector. fromPcdmisCommand reads the same fields after the base read and decides IsPerUnit
 * from segment 2's type toggle. Deviation1 and Deviation2 are filled only on read; the write puts
 * "0.0" in both deviation fields.
 */
using PCDLRN;
using System;
using System.Linq;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;

namespace PcdmisAutomationHelper.GeoTolCommands
{
    public class GeoTolFlatness: GeoTol
    {
        [Editable("Tolerance For Segment 1", true)]
        public double FormTolerance1 { get; set; }
        [Editable("Angle Vector", true)]
        public Vector AngleVector { get; set; }
        [Editable("", true)]
        public double Deviation1 { get; private set; }
        [Editable("", true)]
        public bool IsPerUnit { get; set; }
        [Editable("Per unit shape", true, "IsPerUnit")]
        public PerUnitShapeEnum PerUnitShape { get; set; }
        [Editable("Tolerance For Segment 2", true, "IsPerUnit")]
        public double FormTolerance2 { get; set; }
        [Editable("Y Range", true, "IsPerUnit")]
        public double PerUnitLength { get; set; }
        [Editable("X Range", true, "IsPerUnit")]
        public double PerUnitWidth { get; set; }
        [Editable("", true)]

        public double Deviation2 { get; private set; }
        [Editable("", true)]
        public AnalysisOption Segment1AnalysisOption { get; set; } = new AnalysisOption();
        [Editable("", true, "IsPerUnit")]

        public AnalysisOption Segment2AnalysisOption { get; set; } = new AnalysisOption();

        /// <summary>
        /// Starts as a single-segment flatness, with an AngleVector object ready for the per-unit
        /// write.
        /// </summary>
        public GeoTolFlatness()
        {
            IsPerUnit = false;
            AngleVector = new Vector();
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            // If the base conversion fails, false is returned before any flatness field is
            // written.
            if (!base.toPcdmisCommand(ref cmd))
            {
                return false;
            }

            SegmentType segmentType = SegmentType.Flatness;

            // Segment 1 gets the Flatness type in both type fields, with the segment as the field
            // index.
            cmd.SetToggleString(segmentType.ToIntPlusOne(), ENUM_FIELD_TYPES.SEGMENT_TYPE_TOGGLE, 1);
            cmd.SetToggleString(segmentType.ToIntPlusOne(), ENUM_FIELD_TYPES.SEGMENT_TYPE, 1);

            cmd.PutText(FormTolerance1.ToString(), ENUM_FIELD_TYPES.FORM_TOLERANCE, 1);
            cmd.PutTextEx("0.0", ENUM_FIELD_TYPES.DIM_DEVIATION, 1, "SEG=1");

            Segment1AnalysisOption.ToCommand(cmd, 1);

            if (IsPerUnit)
            {
                cmd.SetToggleString(segmentType.ToIntPlusOne(), ENUM_FIELD_TYPES.SEGMENT_TYPE_TOGGLE, 2);
                cmd.SetToggleString(segmentType.ToIntPlusOne(), ENUM_FIELD_TYPES.SEGMENT_TYPE, 2);
                cmd.PutText(FormTolerance2.ToString(), ENUM_FIELD_TYPES.FORM_TOLERANCE, 2);
                // A circle shape writes "<UA>", and any other shape writes "SQUARE AREA".
                var p = PerUnitShape == PerUnitShapeEnum.PerUnitShapeCircle ? "<UA>" : "SQUARE AREA";
                cmd.PutText(p, ENUM_FIELD_TYPES.UNIT_AREA_LINE3, 2);
                cmd.PutText(PerUnitLength.ToString(), ENUM_FIELD_TYPES.PERUNIT_LENGTH, 2);
                cmd.PutText(PerUnitWidth.ToString(), ENUM_FIELD_TYPES.PERUNIT_WIDTH, 2);
                cmd.PutTextEx("0.0", ENUM_FIELD_TYPES.DIM_DEVIATION, 2, "SEG=2");

                // The angle vector goes into segment 2 through index 1 and the SEG=2 qualifier.
                cmd.PutTextEx(AngleVector.I.ToString(), ENUM_FIELD_TYPES.ANGVEC_I, 1, "SEG=2");
                cmd.PutTextEx(AngleVector.J.ToString(), ENUM_FIELD_TYPES.ANGVEC_J, 1, "SEG=2");
                cmd.PutTextEx(AngleVector.K.ToString(), ENUM_FIELD_TYPES.ANGVEC_K, 1, "SEG=2");

                Segment2AnalysisOption.ToCommand(cmd, 2);
            }

            return true;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            if (!base.fromPcdmisCommand(cmd)) return false;
            // A segment-2 type toggle above 0 marks the per-unit form.
            IsPerUnit = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.SEGMENT_TYPE, 2) > 0;

            FormTolerance1 = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.FORM_TOLERANCE, 1));
            Deviation1 = Convert.ToDouble(cmd.GetTextEx(ENUM_FIELD_TYPES.DIM_DEVIATION, 1, "SEG=1"));
            Segment1AnalysisOption.FromCommand(cmd, 1);
            
            // Without a per-unit segment, the segment 2 properties and Deviation2 keep whatever
            // values they held before.
            if (IsPerUnit)
            {
                FormTolerance2 = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.FORM_TOLERANCE, 2));
                // The match ignores case and looks for "UA" in text that is not "SQUARE". Any other
                // text, such as "SQUARE AREA", becomes the square shape.
                var unitArea = cmd.GetText(ENUM_FIELD_TYPES.UNIT_AREA_LINE3, 2).ToUpper();
                PerUnitShape = unitArea.Contains("UA") && !unitArea.Contains("SQUARE")
                    ? PerUnitShapeEnum.PerUnitShapeCircle : PerUnitShapeEnum.PerUnitShapeSquare;
                PerUnitLength = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.PERUNIT_LENGTH, 2));
                PerUnitWidth = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.PERUNIT_WIDTH, 2));

                AngleVector = new Vector(
                    Convert.ToDouble(cmd.GetTextEx(ENUM_FIELD_TYPES.ANGVEC_I, 1, "SEG=2")),
                    Convert.ToDouble(cmd.GetTextEx(ENUM_FIELD_TYPES.ANGVEC_J, 1, "SEG=2")),
                    Convert.ToDouble(cmd.GetTextEx(ENUM_FIELD_TYPES.ANGVEC_K, 1, "SEG=2")));

                Segment2AnalysisOption.FromCommand(cmd, 2);
                // Deviation2 is read after the analysis option, from the same SEG=2 deviation
                // field that the write fills with "0.0".
                Deviation2 = Convert.ToDouble(cmd.GetTextEx(ENUM_FIELD_TYPES.DIM_DEVIATION, 2, "SEG=2"));
            }

            return true;
        }

        public override int CompareTo(object obj) => base.CompareTo(obj);

        public override object Clone() => this.CloneExt();
    }
}
