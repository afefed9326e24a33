/*
 * Mirrors a PC-DMIS constructed curve command (OB_CALC_CTL_CURVE) as a plain object.
 * FromPcdmisCommand reads the curve type, the thinning settings, the hit and control-point counts
 * and the theoretical and measured lengths from the command's fields, and ToPcdmisCommand writes
 * the same fields back. CreateCommand adds a new curve command to a part program and fills it
 * through ToPcdmisCommand. The field lists of the reader and the writer must therefore stay in
 * step for a read-then-write round trip to keep every value.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using System.Linq;
using PCDLRN;
using PcDmisDispatcher.Enum;

namespace PcDmisDispatcher.ConstructedFeatures
{
    public class ConstructedCurve : ConstructedFeature
    {
        CurveTypeEnum curveType = CurveTypeEnum.Dependent;
        public CurveTypeEnum CurveType
        {
            get { return curveType; }
            set { curveType = value; }
        }

        double thinningTolerance;
        public double ThinningTolerance
        {
            get { return thinningTolerance; }
            set { thinningTolerance = value; }
        }

        ThinningTypeEnum thinningType = ThinningTypeEnum.Tolerance;
        public ThinningTypeEnum ThinningType
        {
            get { return thinningType; }
            set { thinningType = value; }
        }

        int numberHits;
        public int NumberHits
        {
            get { return numberHits; }
            set { numberHits = value; }
        }

        int numberControlPoints;

        public int NumberControlPoints
        {
            get { return numberControlPoints; }
            set { numberControlPoints = value; }
        }

        double theoLength;
        public double TheoLength
        {
            get { return theoLength; }
            set { theoLength = value; }
        }

        double measLength;
        public double MeasLength
        {
            get { return measLength; }
            set { measLength = value; }
        }

        /// <summary>
        /// A new one-element list is built on each access, so callers that change it do not affect
        /// the class.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes => new List<OBTYPE> { OBTYPE.OB_CALC_CTL_CURVE };


        public ConstructedCurve() { initialize(); }

        /// <summary>
        /// The fields are reset to defaults first, so if the command is of another type, and
        /// FromPcdmisCommand returns false, the object keeps those defaults instead of failing.
        /// </summary>
        public ConstructedCurve(Command cmd)
        {
            initialize();
            FromPcdmisCommand(cmd);
        }


        /// <summary>
        /// Copies every curve field on top of what the base copy constructor copies, and skips
        /// initialize, so the clone matches the source field for field.
        /// </summary>
        public ConstructedCurve(ConstructedCurve feature) : base(feature)
        {
            this.CurveType = feature.CurveType;
            this.MeasLength = feature.MeasLength;
            this.NumberControlPoints = feature.NumberControlPoints;
            this.NumberHits = feature.NumberHits;
            this.TheoLength = feature.TheoLength;
            this.ThinningTolerance = feature.ThinningTolerance;
            this.ThinningType = feature.ThinningType;
        }
        private void initialize()
        {
            curveType = CurveTypeEnum.Dependent;
            thinningTolerance = 0;
            thinningType = ThinningTypeEnum.Tolerance;
            this.numberHits = 0;
            this.numberControlPoints = 0;
            this.theoLength = 0;
            this.measLength = 0;
        }
        public override object Clone()
        {
            return new ConstructedCurve(this);
        }
        /// <summary>
        /// Acts as an equality test, not an ordering: it returns 0 only when the base fields and
        /// all seven curve fields match, and -1 otherwise, including for null or a different type.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is ConstructedCurve)
            {
                if (base.CompareTo(obj) != 0)
                {
                    return -1;
                }
                ConstructedCurve feature = (ConstructedCurve)obj;
                // Doubles count as equal within the base epsilon, and integers and enums must
                // match exactly; for example, lengths 10.0 and 10.0000001 match if epsilon is
                // larger than 1e-7.
                if (this.CurveType != feature.CurveType ||
                    Math.Abs(this.ThinningTolerance - feature.ThinningTolerance) > epsilon ||
                    this.ThinningType != feature.ThinningType ||
                    this.NumberHits != feature.NumberHits ||
                    this.NumberControlPoints != feature.NumberControlPoints ||
                    Math.Abs(this.TheoLength - feature.TheoLength) > epsilon ||
                    Math.Abs(this.MeasLength - feature.MeasLength) > epsilon)
                {
                    return -1;
                }
                return 0;
            }
            return -1;
        }

        public override bool FromPcdmisCommand(Command cmd)
        {
            // The type is checked before the base reads the command, so a foreign command is
            // rejected without changing any field.
            if (cmd.Type != OBTYPE.OB_CALC_CTL_CURVE) { return false; }
            if (!base.FromPcdmisCommand(cmd)) { return false; }
            // Relies on the toggle's integer index having the same numeric value as the enum
            // member, and ToPcdmisCommand casts it back the same way.
            CurveType = (CurveTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.FTYPE_OB_CURVE_TOL_TYPE, 0);
            // A failed parse makes TryParse store 0 in the field, so an empty or non-numeric text
            // reads as zero. The invariant culture keeps "." as the decimal separator whatever the
            // machine locale is.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FTYPE_OB_CURVE_TOL, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out thinningTolerance);
            ThinningType = (ThinningTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.FTYPE_OB_CURVE_THINNING_TYPE, 0);
            int.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FTYPE_OB_CURVE_THINNING_HITS, 0), out numberHits);
            int.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FTYPE_OB_CURVE_THINNING_EVEN, 0), out numberControlPoints);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FTYPE_OB_CURVE_TLENGTH, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out theoLength);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FTYPE_OB_CURVE_MLENGTH, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out measLength);
            return true;
        }
        public override bool ToPcdmisCommand(ref Command cmdPcdmis)
        {
            if (cmdPcdmis.Type != OBTYPE.OB_CALC_CTL_CURVE) { return false; }
            if (!base.ToPcdmisCommand(ref cmdPcdmis)) { return false; }

            cmdPcdmis.SetToggleString((int)CurveType, ENUM_FIELD_TYPES.FTYPE_OB_CURVE_TOL_TYPE, 0);
            // Invariant formatting writes 0.05 as "0.05" on every locale, matching the invariant
            // parsing in FromPcdmisCommand.
            cmdPcdmis.PutText(this.ThinningTolerance.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FTYPE_OB_CURVE_TOL, 0);
            cmdPcdmis.SetToggleString((int)this.ThinningType, ENUM_FIELD_TYPES.FTYPE_OB_CURVE_THINNING_TYPE, 0);
            cmdPcdmis.PutText(this.NumberHits.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FTYPE_OB_CURVE_THINNING_HITS, 0);
            cmdPcdmis.PutText(this.NumberControlPoints.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FTYPE_OB_CURVE_THINNING_EVEN, 0);
            cmdPcdmis.PutText(this.TheoLength.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FTYPE_OB_CURVE_TLENGTH, 0);
            cmdPcdmis.PutText(this.MeasLength.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FTYPE_OB_CURVE_MLENGTH, 0);
            // This toggle is set to 2 when UserDefinedTheos is true and to 1 otherwise;
            // FromPcdmisCommand here does not read it back.
            cmdPcdmis.SetToggleString(this.UserDefinedTheos ? 2 : 1, ENUM_FIELD_TYPES.FTYPE_OB_EXT_NOMINALS, 0);

            return true;

        }

        /// <summary>
        /// Stores the part program on the feature before filling the new command, so that later
        /// steps, including the base writer, can use it.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            this.PartProgram = partProgram;
            var cmd = partProgram.Commands.Add(OBTYPE.OB_CALC_CTL_CURVE, true);
            this.ToPcdmisCommand(ref cmd);

            return cmd;
        }
        /// <summary>
        /// Stores the id map for use while the command is filled, then delegates to the
        /// single-argument overload.
        /// </summary>
        public override Command CreateCommand(PartProgram _partProgram, Dictionary<string, Command> _pcDmisToCruiserIdsMap)
        {
            PcDmisToCruiserIdsMap = _pcDmisToCruiserIdsMap;
            return CreateCommand(_partProgram);
        }
    }
}
