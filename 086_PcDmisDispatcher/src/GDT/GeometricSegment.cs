/*
 * Holds one segment of a geometric tolerance and writes it, field by field, into a PCDLRN
 * tolerance command. The constructor sets defaults and a segment label built from the zero-based
 * index. Setting MainValue, UnequallyDisposedProfileValue or ProjectedToleranceZoneValue also
 * raises a matching flag, so only values actually assigned are written. ToPcdmisCommand wraps
 * createSegment and turns any exception into false. Index 0 writes the tolerance type name, while
 * any other index writes "ADD..." in that same field. Reading a segment back from a command is not
 * supported.
 */
using System;
using System.Collections.Generic;
using PCDLRN;
using System.Globalization;
using PcDmisDispatcher.Enum;
using PcDmisDispatcher.Interfaces;

namespace PcDmisDispatcher.GDT
{
    public class GeometricSegment : IPCDCommandConvertable
    {
        /// <summary>
        /// Segment label passed as the last argument of every PutTextEx and SetToggleStringEx call,
        /// so each write is addressed to this segment.
        /// </summary>
        private string content;

        /// <summary>
        /// Zero-based segment position. Per-segment fields are written at index + 1, and 0 selects
        /// between writing the type name and writing "ADD...".
        /// </summary>
        private int index;
        private UnitTypeEnum units;
        private ToleranceCommandSegmentType segmentType;
        /// <summary>
        /// Text written for each segment type. Undefined has no entry, because createSegment
        /// returns before looking it up.
        /// </summary>
        private SortedDictionary<ToleranceCommandSegmentType, string> segmentTypeTextDictionary;

        /// <summary>
        /// Each has-flag records that its value was assigned, so an explicitly assigned 0.0 is
        /// still written while an untouched default is not.
        /// </summary>
        private bool hasMainValue;
        private double mainValue;

        private string materialCondition;


        private bool hasUnequallyDisposedProfileValue;
        private double unequallyDisposedProfileValue;

        private bool hasProjectedToleranceZoneValue;
        private double projectedToleranceZoneValue;

        /// <summary>
        /// The two lists are paired by position: entry i of the material conditions belongs to
        /// datum i.
        /// </summary>
        private List<string> refDatumsIds = new List<string>();
        private List<string> refDatumsMaterialCondition = new List<string>();

        /// <summary>
        /// The only material condition texts accepted. Any other text makes the lookup in
        /// createSegment throw, and that exception is handled there by writing an empty value.
        /// </summary>
        private SortedDictionary<string, int> materialConditionTextDictionary;

        private ToleranceSegmentZoneShape zoneShape;

        /// <summary>
        /// Controls the per-unit fields. Rectangle and Undefined each write length and width; any
        /// other value writes nothing for them.
        /// </summary>
        private ToleranceSegmentFlatnessPerUnitShape flatnessPerUnitShape;
        private double perUnitLength;
        private double perUnitWidth;

        private const double epsilon = 0.01;


        public UnitTypeEnum Units
        {
            get { return units; }
            set { units = value; }
        }

        public ToleranceCommandSegmentType SegmentType
        {
            get { return segmentType; }
            set { segmentType = value; ; }
        }

        public double MainValue
        {
            get { return mainValue; }
            set { mainValue = value; hasMainValue = true; }
        }
        public List<string> RefDatumsIds { get { return refDatumsIds; } set { refDatumsIds = value; } }
        public List<string> RefDatumsMaterialCondition { get { return refDatumsMaterialCondition; } set { refDatumsMaterialCondition = value; } }

        public string MaterialCondition { get { return materialCondition; } set { materialCondition = value; } }
        public double UnequallyDisposedProfileValue { get { return unequallyDisposedProfileValue; } set { unequallyDisposedProfileValue = value; hasUnequallyDisposedProfileValue = true; } }
        public double ProjectedToleranceZoneValue { get { return projectedToleranceZoneValue; } set { projectedToleranceZoneValue = value; hasProjectedToleranceZoneValue = true; } }

        public ToleranceSegmentFlatnessPerUnitShape FlatnessPerUnitShape { get { return flatnessPerUnitShape; } set { flatnessPerUnitShape = value; } }

        public double PerUnitLength { get { return perUnitLength; } set { perUnitLength = value; } }

        public double PerUnitWidth { get { return perUnitWidth; } set { perUnitWidth = value; } }

        public ToleranceSegmentZoneShape ZoneShape { get { return zoneShape; } set { zoneShape = value; } }

        public GeometricSegment(int theIndex)
        {
            index = theIndex;

            // Example: index 0 gives "SEG=1" and index 2 gives "SEG=3".
            content = string.Format("SEG={0}", index + 1);

            // Defaults for a fresh segment: millimetres, undefined type and zone shape, empty
            // material condition, and every optional value flagged as absent.
            units = UnitTypeEnum.MM;
            segmentType = ToleranceCommandSegmentType.Undefined;

            mainValue = 0.0;
            hasMainValue = false;

            segmentTypeTextDictionary = new SortedDictionary<ToleranceCommandSegmentType, string>
            {
                { ToleranceCommandSegmentType.Cylindricity, "CYLINDRICITY"},
                { ToleranceCommandSegmentType.Circularity, "CIRCULARITY" },
                { ToleranceCommandSegmentType.Flatness, "FLATNESS" },
                { ToleranceCommandSegmentType.Straightness, "STRAIGHTNESS" },
                { ToleranceCommandSegmentType.Angularity, "ANGULARITY" },
                { ToleranceCommandSegmentType.Perpendicularity, "PERPENDICULARITY" },
                { ToleranceCommandSegmentType.Parallelism, "PARALLELISM"  },
                { ToleranceCommandSegmentType.CircularRunout, "CIRCULAR_RUNOUT" },
                { ToleranceCommandSegmentType.TotalRunout, "TOTAL_RUNOUT" },
                { ToleranceCommandSegmentType.Concentricity, "CONCENTRICITY" },
                { ToleranceCommandSegmentType.Symmetry, "SYMMETRY" },
                { ToleranceCommandSegmentType.Position, "POSITION" },
                { ToleranceCommandSegmentType.ProfileOfALine, "PROFILE_LINE" },
                { ToleranceCommandSegmentType.ProfileOfASurface, "PROFILE_SURFACE" },
            };

            materialCondition = "";
            materialConditionTextDictionary = new SortedDictionary<string, int> { { "", 0 }, { "MMC", 1 }, { "LMC", 2 } };

            unequallyDisposedProfileValue = 0.0;
            hasUnequallyDisposedProfileValue = false;

            projectedToleranceZoneValue = 0.0;
            hasProjectedToleranceZoneValue = false;

            perUnitLength = 0.0;
            perUnitWidth = 0.0;

            zoneShape = ToleranceSegmentZoneShape.Undefined;
            flatnessPerUnitShape = ToleranceSegmentFlatnessPerUnitShape.Undefined;
        }

        public bool FromPcdmisCommand(PCDLRN.Command cmd)
        {
            throw new NotSupportedException();
        }

        public bool ToPcdmisCommand(ref PCDLRN.Command cmd)
        {
            bool success = false;
            
            // Exceptions from the PCDLRN calls or the lookups inside createSegment are turned into
            // false. Fields written before the exception are not undone here.
            try
            {
                success = createSegment(ref cmd);
            }
            catch (Exception)
            {
                return success;
            }
            return success;
        }

        private bool createSegment(ref PCDLRN.Command cmd)
        {
            // A segment with no type writes nothing and reports failure.
            if (ToleranceCommandSegmentType.Undefined == segmentType)
            {
                return false;
            }
            // A type missing from the dictionary throws KeyNotFoundException here, which
            // ToPcdmisCommand converts to false.
            string segment = segmentTypeTextDictionary[segmentType];

            // first segment
            if (0 == index)
            {
                cmd.PutText(segment, ENUM_FIELD_TYPES.PCDLRN_FT_TOLSTDTXT, 0);
            }
            else
            {
                cmd.PutText("ADD...", ENUM_FIELD_TYPES.PCDLRN_FT_TOLSTDTXT, 0);
            }

            if (hasMainValue)
            {
                // Invariant culture keeps the decimal point independent of the system locale, so
                // 0.05 is written as "0.05".
                cmd.PutTextEx(mainValue.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.PCDLRN_FT_TOLVAL, index + 1, content);
            }

            // Undefined is replaced by Planar in the field itself, so the change persists and
            // later calls see Planar.
            if (ToleranceSegmentZoneShape.Undefined == zoneShape)
            {
                zoneShape = ToleranceSegmentZoneShape.Planar;
            }
            // The enum's integer value is passed directly as the toggle index.
            cmd.SetToggleStringEx((int)zoneShape, ENUM_FIELD_TYPES.PCDLRN_FT_TOLZONE, 0, content);

            if (hasUnequallyDisposedProfileValue)
            {
                // A "1" switches the option on before its value is written; the same pattern is
                // used for the projected zone below.
                cmd.PutTextEx("1", ENUM_FIELD_TYPES.PCDLRN_FT_TOLZONE_UDP_B, index + 1, content);

                cmd.PutTextEx(unequallyDisposedProfileValue.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.PCDLRN_FT_TOLZONE_OUTP_A, index + 1, content);
            }

            if (hasProjectedToleranceZoneValue)
            {
                cmd.PutTextEx("1", ENUM_FIELD_TYPES.PCDLRN_FT_TOLPROB, index + 1, content);

                cmd.PutTextEx(projectedToleranceZoneValue.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.PCDLRN_FT_TOLPROV, index + 1, content);
            }

            // A default segment has an Undefined per-unit shape, so it reaches the second branch.
            // That branch writes shape "1" together with the default length and width of 0.
            if (ToleranceSegmentFlatnessPerUnitShape.Rectangle == flatnessPerUnitShape)
            {
                string prsoShape = "0";
                cmd.PutTextEx(prsoShape, ENUM_FIELD_TYPES.PCDLRN_FT_TOLPRSO, index + 1, content);
                cmd.PutTextEx(perUnitLength.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.PCDLRN_FT_TOLPRSO_PER_UNIT_LENGTH, index + 1, content);
                cmd.PutTextEx(perUnitWidth.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.PCDLRN_FT_TOLPRSO_PER_UNIT_WIDTH, index + 1, content);
            }
            else if (ToleranceSegmentFlatnessPerUnitShape.Undefined == flatnessPerUnitShape)
            {
                string prsoShape = "1";
                cmd.PutTextEx(prsoShape, ENUM_FIELD_TYPES.PCDLRN_FT_TOLPRSO, index + 1, content);
                cmd.PutTextEx(perUnitLength.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.PCDLRN_FT_TOLPRSO_PER_UNIT_LENGTH, index + 1, content);
                cmd.PutTextEx(perUnitWidth.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.PCDLRN_FT_TOLPRSO_PER_UNIT_WIDTH, index + 1, content);
            }

            // A null or unknown material condition throws on lookup and lands in the catch. The
            // dictionary only holds 0, 1 and 2, so every key that is found passes the range check.
            try
            {
                // MMC, LMC or empty
                int materialConditionIndex = materialConditionTextDictionary[materialCondition];
                if (materialConditionIndex >= 0 && materialConditionIndex < 3)
                {
                    // This field is written at index 1, not at index + 1 like the other
                    // per-segment fields.
                    cmd.PutTextEx(materialCondition, ENUM_FIELD_TYPES.PCDLRN_FT_TOLMAT, 1, content);
                }
            }
            catch (Exception)
            {
                // Falls back to an empty material condition, which is the same text the "" entry
                // would write.
                cmd.PutTextEx("", ENUM_FIELD_TYPES.PCDLRN_FT_TOLMAT, 1, content);
            }

            // Every datum letter is written at field i + 1. Material conditions are written only
            // for the first three datums, to fields A, B and C at index 0. A fourth datum gets its
            // letter only.
            if (refDatumsIds != null)
            {
                for (int i = 0; i < refDatumsIds.Count; i++)
                {
                    cmd.PutTextEx(refDatumsIds[i], ENUM_FIELD_TYPES.PCDLRN_FT_REFLET, i + 1, content);

                    // Only the entry of refDatumsMaterialCondition at the current datum's own
                    // index is written to that datum's field.
                    if (i < refDatumsMaterialCondition.Count)
                    {
                        if (0 == i)
                        {
                            cmd.PutTextEx(refDatumsMaterialCondition[i], ENUM_FIELD_TYPES.PCDLRN_FT_TOLABM_A, 0, content);
                        }
                        else if (1 == i)
                        {
                            cmd.PutTextEx(refDatumsMaterialCondition[i], ENUM_FIELD_TYPES.PCDLRN_FT_TOLABM_B, 0, content);
                        }
                        else if (2 == i)
                        {
                            cmd.PutTextEx(refDatumsMaterialCondition[i], ENUM_FIELD_TYPES.PCDLRN_FT_TOLABM_C, 0, content);
                        }
                    }
                }
            }

            // Success means every write completed; none of the PCDLRN return values are checked.
            return true;
        }
    }
}
