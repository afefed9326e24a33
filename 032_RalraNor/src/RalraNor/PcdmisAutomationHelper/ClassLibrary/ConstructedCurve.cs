/*
 * Maps a curve feature between a PC-DMIS CURVE_FEATURE command and a plain object holding its
 * curve type, thinning tolerance and thinning type, hit and control-point counts, and theoretical
 * and measured length. Both directions first test the command type and defer to the base class
 * before handling these fields. CreateCommand appends a curve command to a part program and fills
 * it the same way. Clone copies the fields, and CompareTo treats them as an equality test with a
 * 1e-05 tolerance on the doubles.
 */
using PCDLRN;
using System;
using System.Collections.Generic;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class ConstructedCurve : ConstructedFeature
    {
        // Curve Specifics
        private CurveTypeEnum curveType = CurveTypeEnum.Dependent;
        private double thinningTolerance;
        private ThinningTypeEnum thinningType = ThinningTypeEnum.Tolerance;
        private int numberHits;
        private int numberControlPoints;

        // Theos
        private double theoLength;

        // Meas
        private double measLength;

        // Properties
        public CurveTypeEnum CurveType { get { return curveType; } set { curveType = value; } }
        public double ThinningTolerance { get { return thinningTolerance; } set { thinningTolerance = value; } }
        public ThinningTypeEnum ThinningType { get { return thinningType; } set { thinningType = value; } }
        public int NumberHits { get { return numberHits; } set { numberHits = value; } }
        public int NumberControlPoints { get { return numberControlPoints; } set { numberControlPoints = value; } }
        public double TheoLength { get { return theoLength; } set { theoLength = value; } }
        public double MeasLength { get { return measLength; } set { measLength = value; } }

        /// <summary>
        /// Holds only CURVE_FEATURE; the read and write methods compare against that type directly
        /// instead of using this list.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes
        {
            get 
            { 
                return new List<OBTYPE>
                {
                    OBTYPE.CURVE_FEATURE
                };
            }
        }

        public ConstructedCurve()
        {
            initialize();
        }

        /// <summary>
        /// The bool from fromPcdmisCommand is dropped, so a non-curve command leaves the defaults
        /// set by initialize.
        /// </summary>
        public ConstructedCurve(Command cmd)
        {
            initialize();
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Copies every curve field after the base copy constructor, so initialize is not needed
        /// here.
        /// </summary>
        public ConstructedCurve(ConstructedCurve feature)
            : base(feature)
        {
            CurveType = feature.CurveType;
            MeasLength = feature.MeasLength;
            NumberControlPoints = feature.NumberControlPoints;
            NumberHits = feature.NumberHits;
            TheoLength = feature.TheoLength;
            ThinningTolerance = feature.ThinningTolerance;
            ThinningType = feature.ThinningType;
        }

        private void initialize()
        {
            curveType = CurveTypeEnum.Dependent;
            thinningTolerance = 0;
            thinningType = ThinningTypeEnum.Tolerance;
            numberHits = 0;
            numberControlPoints = 0;

            theoLength = 0;
            measLength = 0;
        }

        public override object Clone()
        {
            return new ConstructedCurve(this);
        }

        /// <summary>
        /// Gives 0 only when the base comparison is 0, the enums and counts are equal and the three
        /// doubles differ by at most 1e-05. Anything else, including null or another type, gives
        /// -1, never 1.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is ConstructedCurve)
            {
                if (base.CompareTo(obj) != 0)
                    return -1;

                ConstructedCurve a = this;
                ConstructedCurve b = obj as ConstructedCurve;

                if ((a.CurveType != b.CurveType) ||
                    (Math.Abs(a.ThinningTolerance - b.ThinningTolerance) > 1e-05) ||
                    (a.ThinningType != b.ThinningType) || 
                    (a.NumberHits != b.NumberHits) || 
                    (a.NumberControlPoints != b.NumberControlPoints) || 
                    (Math.Abs(a.TheoLength - b.TheoLength) > 1e-05) ||
                    (Math.Abs(a.MeasLength - b.MeasLength) > 1e-05))
                {
                    return -1;
                }

                return 0;
            }

            return -1;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.CURVE_FEATURE)
                return false;

            if (!base.fromPcdmisCommand(cmd))
                return false;

            // Toggle values are cast straight to the enums, so their numeric values must match the
            // toggle positions; the thinning type is kept in the MODE_TYPE field.
            CurveType = (CurveTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.CURVE_TYPE, 0);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THINNING_TOL, 0), out thinningTolerance);
            ThinningType = (ThinningTypeEnum)cmd.get_GetToggleValue(ENUM_FIELD_TYPES.MODE_TYPE, 0);

            // int.TryParse stores 0 when the text is empty or not an integer, so a missing count
            // reads as 0 hits or 0 control points instead of failing the call.
            int.TryParse(cmd.GetText(ENUM_FIELD_TYPES.N_HITS, 0), out numberHits);
            int.TryParse(cmd.GetText(ENUM_FIELD_TYPES.NUM_CONTROL_POINTS, 0), out numberControlPoints);

            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_LENGTH, 0), out theoLength);
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_LENGTH, 0), out measLength);

            return true;
        }

        public override bool toPcdmisCommand(ref Command cmdPcdmis)
        {
            if (cmdPcdmis.Type != OBTYPE.CURVE_FEATURE)
                return false;

            if (!base.toPcdmisCommand(ref cmdPcdmis))
                return false;

            // Each field is written to the same field type and index it is read from in
            // fromPcdmisCommand, so within one culture a read followed by a write carries these
            // values over unchanged.
            cmdPcdmis.SetToggleString((int)CurveType, ENUM_FIELD_TYPES.CURVE_TYPE, 0);
            cmdPcdmis.PutText(ThinningTolerance.ToString(), ENUM_FIELD_TYPES.THINNING_TOL, 0);
            cmdPcdmis.SetToggleString((int)ThinningType, ENUM_FIELD_TYPES.MODE_TYPE, 0);
            cmdPcdmis.PutText(NumberHits.ToString(), ENUM_FIELD_TYPES.N_HITS, 0);
            cmdPcdmis.PutText(NumberControlPoints.ToString(), ENUM_FIELD_TYPES.NUM_CONTROL_POINTS, 0);
            cmdPcdmis.PutText(TheoLength.ToString(), ENUM_FIELD_TYPES.THEO_LENGTH, 0);
            cmdPcdmis.PutText(MeasLength.ToString(), ENUM_FIELD_TYPES.MEAS_LENGTH, 0);

            return true;
        }

        /// <summary>
        /// Always appends a curve command, with no null guard, and ignores whether toPcdmisCommand
        /// succeeded.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmdFeature = partProgram.Commands.Add(OBTYPE.CURVE_FEATURE, true);
            toPcdmisCommand(ref cmdFeature);
            return cmdFeature;
        }
    }
}
