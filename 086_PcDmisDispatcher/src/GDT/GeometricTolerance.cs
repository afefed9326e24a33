// The GD&T elements of this library missing from the files shipped, written from their callers (AnalysisProcessor,
// MainDispatcher's reordering): an ASME geometric tolerance made of GeometricSegments (GDT/GeometricSegment writes each
// row), a simultaneous evaluation of tolerances, the location dimension block markers, the GDTDispatcher that builds
// them, and the analysis's simultaneous operation.
using System;
using System.Collections.Generic;
using System.Globalization;
using PCDLRN;
using PcDmisDispatcher.Enum;
using PcDmisDispatcher.Features;
using PcDmisDispatcher.GDT;

namespace PcDmisDispatcher.GDT
{
    /// <summary>An ASME tolerance command on features: one segment per row (two or more rows when Composite).</summary>
    public class GeometricTolerance : Element
    {
        public override string ID { get; set; } = string.Empty;
        public UnitTypeEnum Units { get; set; } = UnitTypeEnum.MM;
        public List<string> RefFeaturesIds { get; set; } = new List<string>();
        public List<GeometricSegment> Segments { get; } = new List<GeometricSegment>();

        public bool Composite { get; set; }

        /// <summary>Size values of the toleranced (or datum) feature, written when NominalSize is set.</summary>
        public double? NominalSize { get; set; }
        public double LowerTolerance { get; set; }
        public double UpperTolerance { get; set; }

        /// <summary>The datums the segments refer to, each once, in order of first use.</summary>
        public List<string> RefDatumsIds
        {
            get
            {
                var ids = new List<string>();
                foreach (var s in Segments)
                    foreach (var d in s.RefDatumsIds)
                        if (!ids.Contains(d)) ids.Add(d);
                return ids;
            }
        }

        public override List<OBTYPE> SupportedCommandTypes => new List<OBTYPE> { OBTYPE.ASME_TOLERANCE_COMMAND };

        readonly Dictionary<int, GeometricSegment> byIndex = new Dictionary<int, GeometricSegment>();

        /// <summary>Adds a segment under its row index (the one it was made with, else the next free one).</summary>
        public void AddSegment(GeometricSegment segment)
        {
            int index = segment is IndexedGeometricSegment indexed ? indexed.Index : Segments.Count;
            Segments.Add(segment);
            byIndex[index] = segment;
        }

        GeometricSegment segment(int index)
        {
            GeometricSegment s;
            return byIndex.TryGetValue(index, out s) ? s : null;
        }

        public void AddMaterialConditionToSegment(int index, string materialCondition)
        {
            var s = segment(index);
            if (s != null) s.MaterialCondition = materialCondition;
        }

        public void AddToleranceZoneShapeToSegment(int index, ToleranceSegmentZoneShape shape)
        {
            var s = segment(index);
            if (s != null) s.ZoneShape = shape;
        }

        /// <summary>Sets the unequally disposed profile value of a segment when one is given.</summary>
        public void AddUnequallyDisposedDistanceToSegment(int index, double? distance)
        {
            var s = segment(index);
            if (s != null && distance.HasValue) s.UnequallyDisposedProfileValue = distance.Value;
        }

        public void AddFlatnessPerUnitShapeToSegment(int index, ToleranceSegmentFlatnessPerUnitShape shape)
        {
            var s = segment(index);
            if (s != null) s.FlatnessPerUnitShape = shape;
        }

        public void AddFlatnessPerUnitWidthToSegment(int index, double? width)
        {
            var s = segment(index);
            if (s != null && width.HasValue) s.PerUnitWidth = width.Value;
        }

        public void AddFlatnessPerUnitLengthToSegment(int index, double? length)
        {
            var s = segment(index);
            if (s != null && length.HasValue) s.PerUnitLength = length.Value;
        }

        /// <summary>Appends datum names (and their material modifiers) to a segment's datum references.</summary>
        public void AppendDatumsListToSegment(int index, List<string> names, List<string> modifiers)
        {
            var s = segment(index);
            if (s == null) return;
            s.RefDatumsIds.AddRange(names);
            s.RefDatumsMaterialCondition.AddRange(modifiers);
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            if (Disabled && AddOnlyIfEnabled) return null;
            PartProgram = partProgram;
            Command cmd = partProgram.Commands.Add(OBTYPE.ASME_TOLERANCE_COMMAND, true);
            if (cmd != null) ToPcdmisCommand(ref cmd);
            return cmd;
        }

        public override bool FromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.ASME_TOLERANCE_COMMAND) return false;
            ID = cmd.GetText(ENUM_FIELD_TYPES.PCDLRN_FT_ID, 0);
            return true;
        }

        /// <summary>ID, units, the features (as command names, from slot 1), the size values and each segment.</summary>
        public override bool ToPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.ASME_TOLERANCE_COMMAND) return false;
            base.ToPcdmisCommand(ref cmd);
            if (!string.IsNullOrEmpty(ID)) cmd.PutText(ID, ENUM_FIELD_TYPES.PCDLRN_FT_ID, 0);
            // As Size: toggle 2 selects millimetres, every other unit writes toggle 1.
            cmd.SetToggleString(Units == UnitTypeEnum.MM ? 2 : 1, ENUM_FIELD_TYPES.PCDLRN_FT_DIMOUNT, 0);
            for (int i = 0; i < RefFeaturesIds.Count; i++)
                cmd.PutText(GetCommandNameByCommandId(RefFeaturesIds[i]), ENUM_FIELD_TYPES.PCDLRN_FT_DIMTXT, i + 1);
            if (NominalSize.HasValue)
            {
                cmd.PutText(NominalSize.Value.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.PCDLRN_FT_NOMVAL, 0);
                cmd.PutText(UpperTolerance.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.PCDLRN_FT_UTOL, 0);
                cmd.PutText(LowerTolerance.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.PCDLRN_FT_LTOL, 0);
            }
            bool done = true;
            foreach (var s in Segments)
                done &= s.ToPcdmisCommand(ref cmd);
            return done;
        }

        public override object Clone()
        {
            throw new NotSupportedException();
        }

        public override int CompareTo(object obj)
        {
            throw new NotSupportedException();
        }
    }

    /// <summary>A segment that keeps the row index it writes (GeometricSegment keeps it to itself).</summary>
    public class IndexedGeometricSegment : GeometricSegment
    {
        public IndexedGeometricSegment(int index) : base(index)
        {
            Index = index;
        }

        public int Index { get; }
    }

    /// <summary>A simultaneous evaluation of tolerance commands (named by their ids).</summary>
    public class SimultaneousTolerance : Element
    {
        public override string ID { get; set; } = string.Empty;
        public List<string> RefIds { get; set; } = new List<string>();

        public override List<OBTYPE> SupportedCommandTypes => new List<OBTYPE> { OBTYPE.SIMULTANEOUS_EVALUATION };

        public override Command CreateCommand(PartProgram partProgram)
        {
            if (Disabled && AddOnlyIfEnabled) return null;
            PartProgram = partProgram;
            Command cmd = partProgram.Commands.Add(OBTYPE.SIMULTANEOUS_EVALUATION, true);
            if (cmd != null) ToPcdmisCommand(ref cmd);
            return cmd;
        }

        public override bool ToPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.SIMULTANEOUS_EVALUATION) return false;
            base.ToPcdmisCommand(ref cmd);
            if (!string.IsNullOrEmpty(ID)) cmd.PutText(ID, ENUM_FIELD_TYPES.ID, 0);
            for (int i = 0; i < RefIds.Count; i++)
                cmd.PutText(GetCommandNameByCommandId(RefIds[i]), ENUM_FIELD_TYPES.REF_ID, i + 1);
            return true;
        }

        public override bool FromPcdmisCommand(Command cmd)
        {
            return cmd.Type == OBTYPE.SIMULTANEOUS_EVALUATION;
        }

        public override object Clone()
        {
            throw new NotSupportedException();
        }

        public override int CompareTo(object obj)
        {
            throw new NotSupportedException();
        }
    }
}

namespace PcDmisDispatcher.Dimensions
{
    /// <summary>Start of a location dimension block (its axes follow, up to EndLocationDimension) on features RefIds.</summary>
    public class StartLocationDimension : Element
    {
        public override string ID { get; set; } = string.Empty;
        public List<string> RefIds { get; set; } = new List<string>();

        public override List<OBTYPE> SupportedCommandTypes => new List<OBTYPE> { OBTYPE.DIMENSION_START_LOCATION };

        public override Command CreateCommand(PartProgram partProgram)
        {
            if (Disabled && AddOnlyIfEnabled) return null;
            PartProgram = partProgram;
            Command cmd = partProgram.Commands.Add(OBTYPE.DIMENSION_START_LOCATION, true);
            if (cmd != null) ToPcdmisCommand(ref cmd);
            return cmd;
        }

        public override bool ToPcdmisCommand(ref Command cmd)
        {
            if (cmd.Type != OBTYPE.DIMENSION_START_LOCATION) return false;
            base.ToPcdmisCommand(ref cmd);
            if (!string.IsNullOrEmpty(ID)) cmd.PutText(ID, ENUM_FIELD_TYPES.ID, 0);
            for (int i = 0; i < RefIds.Count; i++)
                cmd.PutText(GetCommandNameByCommandId(RefIds[i]), ENUM_FIELD_TYPES.REF_ID, i + 1);
            return true;
        }

        public override bool FromPcdmisCommand(Command cmd)
        {
            return cmd.Type == OBTYPE.DIMENSION_START_LOCATION;
        }
    }

    /// <summary>End of a location dimension block.</summary>
    public class EndLocationDimension : Element
    {
        public override List<OBTYPE> SupportedCommandTypes => new List<OBTYPE> { OBTYPE.DIMENSION_END_LOCATION };

        public override Command CreateCommand(PartProgram partProgram)
        {
            if (Disabled && AddOnlyIfEnabled) return null;
            PartProgram = partProgram;
            Command cmd = partProgram.Commands.Add(OBTYPE.DIMENSION_END_LOCATION, true);
            if (cmd != null) ToPcdmisCommand(ref cmd);
            return cmd;
        }

        public override bool FromPcdmisCommand(Command cmd)
        {
            return cmd.Type == OBTYPE.DIMENSION_END_LOCATION;
        }
    }
}

namespace PcDmisDispatcher
{
    /// <summary>Builds the GD&amp;T elements of an analysis (AnalysisProcessor).</summary>
    public static class GDTDispatcher
    {
        public static Element CreateDatum(string name, List<string> featuresIds)
        {
            return new Datum { DatumName = name, ID = name, RefIds = featuresIds ?? new List<string>() };
        }

        public static Element CreateASMEGeometricTolerance(string id, UnitTypeEnum units, List<string> featuresIds)
        {
            return new GeometricTolerance { ID = id, Units = units, RefFeaturesIds = featuresIds ?? new List<string>() };
        }

        /// <summary>A segment (row) of a tolerance; null for a symbol the host has no segment for.</summary>
        public static GeometricSegment CreateGeometricToleranceSegment(int index, UnitTypeEnum units, ToleranceCommandSegmentType type, double tolerance)
        {
            if (type == ToleranceCommandSegmentType.Undefined) return null;
            return new IndexedGeometricSegment(index) { Units = units, SegmentType = type, MainValue = tolerance };
        }

        public static void AddGeometricToleranceSegment(GeometricTolerance tolerance, GeometricSegment segment)
        {
            if (tolerance != null && segment != null) tolerance.AddSegment(segment);
        }

        public static Element CreateSimultaneousTolerance(string id, List<string> tolerancesIds)
        {
            return new SimultaneousTolerance { ID = id, RefIds = tolerancesIds ?? new List<string>() };
        }
    }
}

namespace Cruiser.Metrology.Models.Analysis.Operations
{
    /// <summary>An analysis operation that evaluates the tolerances it names (by their node ids) together.</summary>
    public class SimultaneousOperation : BelleZa.SdcSchema.lanrefen.metr.analysis.v1_0_0.ISdcBaseOperation
    {
        public const string SdcStaticJsonType = "lanrefen.metr.analysis:SimultaneousOperation-1.0.0";

        [Newtonsoft.Json.JsonProperty("id")]
        public string Id { get; set; } = "";

        [Newtonsoft.Json.JsonProperty("name")]
        public string Name { get; set; }

        [Newtonsoft.Json.JsonProperty("metDocReferenceIds")]
        public List<int> MetDocReferenceIds { get; set; } = new List<int>();

        [Newtonsoft.Json.JsonIgnore]
        public string SdcJsonType => SdcStaticJsonType;
    }
}
