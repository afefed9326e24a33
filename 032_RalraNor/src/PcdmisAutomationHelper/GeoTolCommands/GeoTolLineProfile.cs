/*
 * Maps geometric-tolerance and ISO size settings onto PC-DMIS commands and reads them back. Each
 * GeoTol subclass overrides toPcdmisCommand and fromPcdmisCommand. Each override first lets the
 * base class handle the command and returns false if that fails, then writes or reads its own
 * fields. Most of that work goes through chained extension methods on this, which address
 * segment-indexed fields. Segment lists are written at 1-based indexes, and on reading they are
 * rebuilt from GetSegmentCount. IsoSize works apart from these: it derives from Element, checks
 * the command type itself, and stores its enum values as toggles offset by one.
 */
using System;
using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;

namespace PcdmisAutomationHelper.GeoTolCommands
{
    /// <summary>
    /// Profile of a line, held either as a list of segments or as a per-unit pair. The per-unit
    /// pair applies when the first segment has no primary datum: segment 1 comes from Segments[0]
    /// and segment 2 from the fields below.
    /// </summary>
    public class GeoTolLineProfile : GeoTol
    {
        public AlignmentType DisplayType { get; set; }

        public FeatureFittingMathType DatumMath { get; set; }

        public bool ReportDatumSize { get; set; }

        public List<GeoTolProfileSegment> Segments { get; set; }

        // 2 segment overrides
        public bool IsPerunit => Segments.Count > 0 && Segments[0].PrimaryDatum == null;

        /// <summary>
        /// FormTolerance2, PerUnitLength and Segment2AnalysisOption are written and read only when
        /// IsPerunit is true, and always at segment index 2.
        /// </summary>
        public double FormTolerance2 { get; set; }

        public double PerUnitLength { get; set; }

        public AnalysisOption Segment2AnalysisOption { get; set; } = new AnalysisOption();

        public GeoTolLineProfile()
        {
            Segments = new List<GeoTolProfileSegment>();
        }

        /// <summary>
        /// In per-unit mode only Segments[0] is written, so any further list entries are not sent.
        /// Otherwise every segment goes out at its 1-based position.
        /// </summary>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (!base.toPcdmisCommand(ref cmd)) { return false; }

            // Datum math, datum size report and display type are written only on this branch,
            // while fromPcdmisCommand reads them in both modes.
            if (IsPerunit)
            {
                Segments[0].ToCommand(this, SegmentType.ProfileOfALine, 1);
                this
                    .DatumMathToCommand(DatumMath)
                    .DatumSizeReportToCommand(ReportDatumSize)
                    .DisplayTypeToCommand(DisplayType);
                // Both segment-type fields of segment 2 are set to profile of a line before its
                // tolerance, length and deviation are filled.
                cmd.SetToggleString(SegmentType.ProfileOfALine.ToIntPlusOne(), PCDLRN.ENUM_FIELD_TYPES.SEGMENT_TYPE_TOGGLE, 2);
                cmd.SetToggleString(SegmentType.ProfileOfALine.ToIntPlusOne(), PCDLRN.ENUM_FIELD_TYPES.SEGMENT_TYPE, 2);
                cmd.PutText(FormTolerance2.ToString(), PCDLRN.ENUM_FIELD_TYPES.FORM_TOLERANCE, 2);
                cmd.PutText(PerUnitLength.ToString(), PCDLRN.ENUM_FIELD_TYPES.PERUNIT_LENGTH, 2);
                // The deviation of segment 2 starts at 0.0.
                cmd.PutTextEx("0.0", PCDLRN.ENUM_FIELD_TYPES.DIM_DEVIATION, 2, "SEG=2");
                Segment2AnalysisOption.ToCommand(cmd, 2);
            }
            else
            {
                // List entry i goes to field index i + 1, so Segments[2] becomes segment 3.
                for (int i = 0; i < Segments.Count; i++)
                {
                    this.Segments[i].ToCommand(this, SegmentType.ProfileOfALine, i + 1);
                }
            }

            return true;
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (!base.fromPcdmisCommand(cmd)) { return false; }

            this
                .DatumMathFromCommand(() => DatumMath)
                .DatumSizeReportFromCommand(() => ReportDatumSize)
                .DisplayTypeFromCommand(() => DisplayType);

            // Segment 1 is read and added before the IsPerunit check, because that property looks
            // at Segments[0]. The as cast yields null if FromCommand returns another segment type.
            // The entry is appended to whatever the list already holds.
            Segments.Add(new GeoTolProfileSegment().FromCommand(this, 1) as GeoTolProfileSegment);

            if (IsPerunit)
            {
                FormTolerance2 = Convert.ToDouble(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FORM_TOLERANCE, 2));
                PerUnitLength = Convert.ToDouble(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.PERUNIT_LENGTH, 2));
                Segment2AnalysisOption.FromCommand(cmd, 2);
            }
            else
            {
                // The count is taken first, then the list is cleared, including the entry added
                // above, and rebuilt from index 1. Segment 1 is therefore read twice on this path.
                int availableSegments = this.GetSegmentCount();
                Segments.Clear();
                for (int i = 0; i < availableSegments; i++)
                {
                    this.Segments.Add(new GeoTolProfileSegment().FromCommand(this, i + 1) as GeoTolProfileSegment);
                }
            }

            return true;
        }
    }
    /// <summary>
    /// Parallelism with one segment, a size block, tolerance zone math, boundary, tangent plane
    /// modifier, projected zone and two datums.
    /// </summary>
    public class GeoTolParallelism : GeoTol
    {
        public GeoTolSize Size { get; set; } = new GeoTolSize();

        public double Segment1Tolerance { get; set; }

        public FeatureFittingMathType Segment1ToleranceZoneMathType { get; set; }

        public BoundarySymbolType Segment1Boundary { get; set; }

        public AnalysisOption Segment1AnalysisOption { get; set; } = new AnalysisOption();

        public bool IsTangentPlane { get; set; }

        public bool IsProjectedZoneUsed { get; set; }

        public double ProjectedZone { get; set; }

        public string PrimaryDatum { get; set; }

        public string SecondaryDatum { get; set; }

        public FeatureFittingMathType DatumMath { get; set; }

        public bool ReportDatumSize { get; set; }

        public bool EnableDFOutput { get; set; }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (!base.toPcdmisCommand(ref cmd)) { return false; }

            // Sets the sign of the size lower tolerance from MinusShowNegative before writing. For
            // example, -0.02 becomes 0.02 when the flag is false and stays -0.02 when it is true.
            // The change remains on the Size object after this call.
            Size.SizeLowerTolerance = MinusShowNegative ? -1 * Math.Abs(Size.SizeLowerTolerance) : Math.Abs(Size.SizeLowerTolerance);

            // Segment 1 is marked as parallelism before any of its other fields are written.
            this
                .SegmentTypeToCommand(SegmentType.Parallelism, 1)
                .SizeToCommand(() => Size)
                .SegmentToleranceZoneMathTypeToCommand(Segment1ToleranceZoneMathType, 1)
                .SegmentToleranceToCommand(Segment1Tolerance)
                .SegmentBoundaryToCommand(Segment1Boundary)
                .TangentPlaneModifierToCommand(IsTangentPlane)
                .DatumToCommand(PrimaryDatum, 1, 1)
                .DatumToCommand(SecondaryDatum, 1, 2)
                .DatumMathToCommand(DatumMath)
                .AnalysisOptionToCommand(() => Segment1AnalysisOption)
                .IsProjectedZoneUsedToCommand(IsProjectedZoneUsed)
                .ProejctZoneToCommand(ProjectedZone)
                .DatumSizeReportToCommand(ReportDatumSize);
            // USE_SIZE is stored as the text "1" or "0" at index 1, and reading treats only an
            // exact "1" as enabled.
            cmd.PutText(EnableDFOutput ? "1" : "0", PCDLRN.ENUM_FIELD_TYPES.USE_SIZE, 1);

            return true;
        }

        /// <summary>
        /// Reads back every field that toPcdmisCommand writes except the segment type, and reads
        /// them in a different order from the write.
        /// </summary>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (!base.fromPcdmisCommand(cmd)) { return false; }

            this
                .SizeFromCommand(() => Size)
                .SegmentToleranceZoneMathTypeFromCommand(() => Segment1ToleranceZoneMathType, 1)
                .SegmentToleranceFromCommand(() => Segment1Tolerance)
                .SegmentBoundaryFromCommand(() => Segment1Boundary, 1)
                .TangentPlaneModifierFromCommand(() => IsTangentPlane)
                .DatumFromCommand(() => PrimaryDatum, 1, 1)
                .DatumFromCommand(() => SecondaryDatum, 1, 2)
                .IsProjectedZoneUsedFromCommand(() => IsProjectedZoneUsed)
                .ProjectedZoneFromCommand(() => ProjectedZone)
                .DatumSizeReportFromCommand(() => ReportDatumSize)
                .DatumMathFromCommand(() => DatumMath)
                .AnalysisOptionFromCommand(() => Segment1AnalysisOption);
            EnableDFOutput = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.USE_SIZE, 1) == "1";

            return true;
        }
    }

    /// <summary>
    /// Position tolerance with any number of segments, an optional size block and a list of datum
    /// tolerances.
    /// </summary>
    public class GeoTolPosition : GeoTol
    {
        public GeoTolPosition()
        {
            // The 5 here is only the starting capacity, and the list can grow past it.
            Segments = new List<GeoTolSegment>(5);
            DatumTolerances = new List<DatumTolerance>();
        }

        public FeatureFittingMathType DatumMath { get; set; }

        public bool ReportDatumSize { get; set; }

        public List<GeoTolSegment> Segments { get; set; }

        /// <summary>
        /// Has no initializer, so it stays null until set. toPcdmisCommand skips the size block
        /// while it is null, and fromPcdmisCommand never fills it.
        /// </summary>
        public GeoTolSize Size { get; set; }

        public bool EnableDFOutput { get; set; }

        public List<DatumTolerance> DatumTolerances { get; set; }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (!base.toPcdmisCommand(ref cmd)) { return false; }

            // Segments are written through GeoTolSegment.ToCommand but are read back as
            // GeoTolPositionSegment instances.
            for (int i = 0; i < Segments.Count; i++)
            {
                Segments[i].ToCommand(this, SegmentType.Position, i + 1);
            }
            this
                .DatumMathToCommand(DatumMath)
                .DatumSizeReportToCommand(ReportDatumSize);

            if (Size != null)
            {
                this.SizeToCommand(() => Size);
            }
            cmd.PutText(EnableDFOutput ? "1" : "0", PCDLRN.ENUM_FIELD_TYPES.USE_SIZE, 1);

            // Each DatumTolerance writes itself to the command without an index, so where each one
            // lands is decided inside DatumTolerance.
            if (DatumTolerances != null)
            {
                foreach (DatumTolerance dtol in DatumTolerances)
                {
                    dtol.ToCommand(cmd);
                }
            }

            return true;
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (!base.fromPcdmisCommand(cmd)) { return false; }

            // The list is cleared and rebuilt from GetSegmentCount, so entries held before the
            // call are discarded.
            int availableSegments = this.GetSegmentCount();
            Segments.Clear();
            for (int i = 0; i < availableSegments; i++)
            {
                Segments.Add(new GeoTolPositionSegment().FromCommand(this, i + 1));
            }
            this
                .DatumMathFromCommand(() => DatumMath)
                .DatumSizeReportFromCommand(() => ReportDatumSize);

            EnableDFOutput = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.USE_SIZE, 1) == "1";

            // Reads up to three datum tolerances. Any exception ends the loop silently and keeps
            // the entries added before it, so an empty list means the first read threw.
            DatumTolerances.Clear();
            try
            {
                for (int j = 0; j < 3; j++)
                {
                    DatumTolerance dt = new DatumTolerance();
                    dt.FromCommand(cmd);
                    DatumTolerances.Add(dt);
                }
            }
            catch (Exception) { }

            return true;
        }
    }

    public class GeoTolSurfaceProfile : GeoTol
    {
        public GeoTolSurfaceProfile()
        {
            Segments = new List<GeoTolProfileSegment>(5);
        }

        public AlignmentType DisplayType { get; set; }

        public FeatureFittingMathType DatumMath { get; set; }

        public bool ReportDatumSize { get; set; }

        public List<GeoTolProfileSegment> Segments { get; set; }

        public bool IterateAndRePierceCAD { get; set; }

        /// <summary>
        /// Writes segments first, then the repierce toggle, then the datum and display settings.
        /// </summary>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (!base.toPcdmisCommand(ref cmd)) { return false; }

            for (int i = 0; i < Segments.Count; i++)
            {
                Segments[i].ToCommand(this, SegmentType.ProfileOfASurface, i + 1);
            }

            // The repierce toggle uses 2 for on and 1 for off at index 0. Reading treats only 2 as
            // on, so any other value gives false.
            cmd.SetToggleString(IterateAndRePierceCAD ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.REPIERCE_CAD, 0);

            this
                .DatumMathToCommand(DatumMath)
                .DatumSizeReportToCommand(ReportDatumSize)
                .DisplayTypeToCommand(DisplayType);

            return true;
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (!base.fromPcdmisCommand(cmd)) { return false; }

            // Segments are rebuilt from GetSegmentCount, which discards any entries held before
            // the call.
            int availableSegments = this.GetSegmentCount();
            Segments.Clear();
            for (int i = 0; i < availableSegments; i++)
            {
                Segments.Add(new GeoTolProfileSegment().FromCommand(this, i + 1) as GeoTolProfileSegment);
            }

            this.IterateAndRePierceCAD = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.REPIERCE_CAD, 0) == 2;
            this
                .DatumMathFromCommand(() => DatumMath)
                .DatumSizeReportFromCommand(() => ReportDatumSize)
                .DisplayTypeFromCommand(() => DisplayType);

            return true;
        }
    }

    /// <summary>
    /// Symmetry with one tolerance, two datums and a PositionSegment. Unlike Parallelism, it writes
    /// no size, zone math type or boundary.
    /// </summary>
    public class GeoTolSymmetry : GeoTol
    {
        public double Segment1Tolerance { get; set; }

        public AnalysisOption Segment1AnalysisOption { get; set; } = new AnalysisOption();

        public string PrimaryDatum { get; set; }

        public string SecondaryDatum { get; set; }

        public FeatureFittingMathType DatumMath { get; set; }

        public bool ReportDatumSize { get; set; }

        public PositionSegment PositionSegment { get; set; }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (!base.toPcdmisCommand(ref cmd)) { return false; }

            this
                .SegmentTypeToCommand(SegmentType.Symmetry, 1)
                .SegmentToleranceToCommand(Segment1Tolerance)
                .DatumToCommand(PrimaryDatum, 1, 1)
                .DatumToCommand(SecondaryDatum, 1, 2)
                .DatumMathToCommand(DatumMath)
                .PositionSegmentToCommand(this.PositionSegment)
                .AnalysisOptionToCommand(() => Segment1AnalysisOption)
                .DatumSizeReportToCommand(ReportDatumSize);

            return true;
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (!base.fromPcdmisCommand(cmd)) { return false; }

            this
                .SegmentToleranceFromCommand(() => Segment1Tolerance)
                .DatumFromCommand(() => PrimaryDatum, 1, 1)
                .DatumFromCommand(() => SecondaryDatum, 1, 2)
                .DatumMathFromCommand(() => DatumMath)
                .PositionSegmentFromCommand(() => this.PositionSegment)
                .DatumSizeReportFromCommand(() => ReportDatumSize)
                .AnalysisOptionFromCommand(() => Segment1AnalysisOption);

            return true;
        }
    }

    /// <summary>
    /// Total runout follows the Parallelism layout without boundary, tangent plane or projected
    /// zone. The size lower tolerance is written with its sign as given.
    /// </summary>
    public class GeoTolTotalRunout : GeoTol
    {
        public GeoTolSize Size { get; set; } = new GeoTolSize();

        public double Segment1Tolerance { get; set; }

        public FeatureFittingMathType Segment1ToleranceZoneMathType { get; set; }

        public AnalysisOption Segment1AnalysisOption { get; set; } = new AnalysisOption();

        public string PrimaryDatum { get; set; }

        public string SecondaryDatum { get; set; }

        public FeatureFittingMathType DatumMath { get; set; }

        public bool ReportDatumSize { get; set; }

        public bool EnableDFOutput { get; set; }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (!base.toPcdmisCommand(ref cmd)) { return false; }

            this
                .SegmentTypeToCommand(SegmentType.TotalRunout, 1)
                .SizeToCommand(() => Size)
                .SegmentToleranceZoneMathTypeToCommand(Segment1ToleranceZoneMathType, 1)
                .SegmentToleranceToCommand(Segment1Tolerance)
                .DatumToCommand(PrimaryDatum, 1, 1)
                .DatumToCommand(SecondaryDatum, 1, 2)
                .DatumMathToCommand(DatumMath)
                .AnalysisOptionToCommand(() => Segment1AnalysisOption)
                .DatumSizeReportToCommand(ReportDatumSize);
            // Uses the same "1"/"0" USE_SIZE convention as Parallelism, read back at the end of
            // fromPcdmisCommand.
            cmd.PutText(EnableDFOutput ? "1" : "0", PCDLRN.ENUM_FIELD_TYPES.USE_SIZE, 1);

            return true;
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (!base.fromPcdmisCommand(cmd)) { return false; }

            this
                .SizeFromCommand(() => Size)
                .SegmentToleranceZoneMathTypeFromCommand(() => Segment1ToleranceZoneMathType, 1)
                .SegmentToleranceFromCommand(() => Segment1Tolerance)
                .DatumFromCommand(() => PrimaryDatum, 1, 1)
                .DatumFromCommand(() => SecondaryDatum, 1, 2)
                .DatumSizeReportFromCommand(() => ReportDatumSize)
                .DatumMathFromCommand(() => DatumMath)
                .AnalysisOptionFromCommand(() => Segment1AnalysisOption);
            EnableDFOutput = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.USE_SIZE, 1) == "1";

            return true;
        }
    }

    /// <summary>
    /// ISO size command. Each enum field is stored as a toggle equal to the enum's integer value
    /// plus one, and read back by subtracting one.
    /// </summary>
    public class IsoSize : RalraNor.PcdmisAutomationHelper.ClassLibrary.Element
    {
        public override string ID { get; set; }

        public List<SizeSymbol> LowerModifiers { get; set; } = new List<SizeSymbol>();

        public List<SizeSymbol> UpperModifiers { get; set; } = new List<SizeSymbol>();

        public string RefID { get; set; }

        public PCDLRN.UNITTYPE Units { get; set; }

        public PCDLRN.ENUM_DIM_OUTPUTTYPE OutputType { get; set; }

        public ToleranceSpecificationMode SpecificationMode { get; set; }

        public string ToleranceCode { get; set; }

        public string Nominal { get; set; }

        public string UpperTolerance { get; set; }

        public string LowerTolerance { get; set; }

        public string RangeTolerance { get; set; }

        /// <summary>
        /// Adds a new ISO size command to the part program and fills it, ignoring the bool result
        /// of toPcdmisCommand.
        /// </summary>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmdNew = partProgram.Commands.Add(PCDLRN.OBTYPE.ISO_SIZE_COMMAND, true);
            toPcdmisCommand(ref cmdNew);

            return cmdNew;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            // Any other command type returns false before anything is written.
            if (cmd.Type != PCDLRN.OBTYPE.ISO_SIZE_COMMAND) { return false; }

            cmd.PutText(ID, PCDLRN.ENUM_FIELD_TYPES.ID, 0);
            cmd.PutText(RefID, PCDLRN.ENUM_FIELD_TYPES.REF_ID, 0);
            // Enum value 0 is written as toggle 1, and value 3 as toggle 4.
            cmd.SetToggleString((int)OutputType + 1, PCDLRN.ENUM_FIELD_TYPES.OUTPUT_TYPE, 0);
            cmd.SetToggleString((int)Units + 1, PCDLRN.ENUM_FIELD_TYPES.UNIT_TYPE, 0);
            cmd.PutText(ToleranceCode, PCDLRN.ENUM_FIELD_TYPES.TOLERANCE_CODE, 0);
            cmd.PutText(Nominal, PCDLRN.ENUM_FIELD_TYPES.NOMINAL, 0);
            cmd.PutText(RangeTolerance, PCDLRN.ENUM_FIELD_TYPES.RANGE, 0);
            cmd.PutText(UpperTolerance, PCDLRN.ENUM_FIELD_TYPES.UPPER_TOLERANCE, 0);
            cmd.PutText(LowerTolerance, PCDLRN.ENUM_FIELD_TYPES.LOWER_TOLERANCE, 0);
            cmd.SetToggleString((int)SpecificationMode + 1, PCDLRN.ENUM_FIELD_TYPES.MODE_TYPE, 0);

            // Modifiers are written at indexes 1, 2, 3 and so on, in list order. The upper and
            // lower lists each start again at 1.
            int modifierIdx = 1;
            foreach (var modifier in UpperModifiers)
            {
                cmd.SetToggleString((int)modifier + 1, PCDLRN.ENUM_FIELD_TYPES.UPPER_MODIFIER, modifierIdx++);
            }

            modifierIdx = 1;
            foreach (var modifier in LowerModifiers)
            {
                cmd.SetToggleString((int)modifier + 1, PCDLRN.ENUM_FIELD_TYPES.LOWER_MODIFIER, modifierIdx++);
            }

            return true;
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd.Type != PCDLRN.OBTYPE.ISO_SIZE_COMMAND) { return false; }

            ID = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ID, 0);
            RefID = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.REF_ID, 0);
            // Reverses the plus-one write, so toggle 1 gives enum value 0.
            Units = (PCDLRN.UNITTYPE)(cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.UNIT_TYPE, 0) - 1);
            OutputType = (PCDLRN.ENUM_DIM_OUTPUTTYPE)(cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.OUTPUT_TYPE, 0) - 1);
            SpecificationMode = (ToleranceSpecificationMode)(cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.MODE_TYPE, 0) - 1);
            ToleranceCode = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.TOLERANCE_CODE, 0);
            Nominal = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.NOMINAL, 0);
            RangeTolerance = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.RANGE, 0);
            UpperTolerance = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.UPPER_TOLERANCE, 0);
            LowerTolerance = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.LOWER_TOLERANCE, 0);

            // Scans lower modifiers from index 1 and stops at the first toggle of 1, which is
            // SizeSymbol value 0. That value therefore ends the list and can't be read as a
            // modifier. With N names in SizeSymbol, at most N - 1 indexes are read. For example,
            // toggles 3, 2, 1 add values 2 and 1. Results are appended to what the list already
            // holds.
            for (int i = 1; i < Enum.GetNames(typeof(SizeSymbol)).Length; i++)
            {
                int toggle = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.LOWER_MODIFIER, i);
                if (toggle == 1) { break; }
                LowerModifiers.Add((SizeSymbol)(toggle - 1));
            }

            // Runs the same scan and stop rule for the upper modifiers.
            for (int i = 1; i < Enum.GetNames(typeof(SizeSymbol)).Length; i++)
            {
                int toggle = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.UPPER_MODIFIER, i);
                if (toggle == 1) { break; }
                UpperModifiers.Add((SizeSymbol)(toggle - 1));
            }

            return true;
        }

        public override int CompareTo(object obj)
        {
            return base.CompareTo(obj);
        }

        public override object Clone()
        {
            return this.CloneExt();
        }
    }

    /// <summary>
    /// Straightness with segment 1 always written and a per-unit segment 2 that is optional.
    /// </summary>
    public class GeoTolStraightness : GeoTol
    {
        public GeoTolSize Size { get; set; } = new GeoTolSize();

        public double Segment1Tolerance { get; set; }

        public FeatureFittingMathType Segment1ToleranceZoneMathType { get; set; }

        public BoundarySymbolType Segment1Boundary { get; set; }

        public AnalysisOption Segment1AnalysisOption { get; set; } = new AnalysisOption();

        public bool IsPerunit { get; set; }

        public double PerunitLength { get; set; }

        public AnalysisOption Segment2AnalysisOption { get; set; } = new AnalysisOption();

        public double Segment2Tolerance { get; set; }

        public FeatureFittingMathType Segment2ToleranceZoneMathType { get; set; }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (!base.toPcdmisCommand(ref cmd)) { return false; }

            // Applies the same sign rule as GeoTolParallelism to this Size, and the change
            // persists on the object.
            Size.SizeLowerTolerance = MinusShowNegative ? -1 * Math.Abs(Size.SizeLowerTolerance) : Math.Abs(Size.SizeLowerTolerance);

            this
                .SegmentTypeToCommand(SegmentType.Straightness, 1)
                .SizeToCommand(() => Size)
                .SegmentToleranceZoneMathTypeToCommand(Segment1ToleranceZoneMathType, 1)
                .SegmentToleranceToCommand(Segment1Tolerance, 1)
                .SegmentBoundaryToCommand(Segment1Boundary);
            // Segment 1 analysis options are written directly to cmd using the default segment
            // index 1.
            Segment1AnalysisOption.ToCommand(cmd);

            // Segment 2 is written only when IsPerunit is set; otherwise nothing at index 2 is
            // touched.
            if (IsPerunit)
            {
                this
                    .SegmentTypeToCommand(SegmentType.Straightness, 2)
                    .SegmentToleranceZoneMathTypeToCommand(Segment2ToleranceZoneMathType, 2)
                    .SegmentToleranceToCommand(Segment2Tolerance, 2);
                cmd.PutText(PerunitLength.ToString(), PCDLRN.ENUM_FIELD_TYPES.PERUNIT_LENGTH, 2);
                this
                    .AnalysisOptionToCommand(() => Segment2AnalysisOption, 2);
            }

            return true;
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (!base.fromPcdmisCommand(cmd)) { return false; }

            this
                .SizeFromCommand(() => Size)
                .SegmentToleranceZoneMathTypeFromCommand(() => Segment1ToleranceZoneMathType, 1)
                .SegmentToleranceFromCommand(() => Segment1Tolerance)
                .SegmentBoundaryFromCommand(() => Segment1Boundary, 1)
                .AnalysisOptionFromCommand(() => Segment1AnalysisOption);

            // IsPerunit is derived rather than stored: any segment 2 type toggle above 0 counts as
            // per-unit, and the segment 2 fields are read only then.
            IsPerunit = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.SEGMENT_TYPE, 2) > 0;

            if (IsPerunit)
            {
                this
                    .SegmentToleranceZoneMathTypeFromCommand(() => Segment2ToleranceZoneMathType, 2)
                    .SegmentToleranceFromCommand(() => Segment2Tolerance, 2)
                    .AnalysisOptionFromCommand(() => Segment2AnalysisOption, 2);
                PerunitLength = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.PERUNIT_LENGTH, 2).ToDouble();
            }

            return true;
        }

        public override int CompareTo(object obj)
        {
            return base.CompareTo(obj);
        }

        public override object Clone()
        {
            return this.CloneExt();
        }
    }
}
