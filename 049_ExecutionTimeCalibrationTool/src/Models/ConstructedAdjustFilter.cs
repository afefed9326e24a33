/*
 * Mirrors an ADJUST_FILTER command from the PCDLRN interface as a plain object. fromPcdmisCommand
 * reads the dimension id, the feature and filter toggles, the angle, the display flag, a second
 * theoretical and measured vector point, and a numbered list of hit pairs. toPcdmisCommand writes
 * the same fields back. CreateCommand adds a new ADJUST_FILTER command to a part program and fills
 * it through toPcdmisCommand. Both directions call the base class first and return false when the
 * command type or the base step fails. Clone and CompareTo give a deep copy and an equality test
 * over the same fields.
 */
using ExecutionTimeCalibrationTool.Models.Interfaces;
using PCDLRN;
using System;
using System.Collections.Generic;

namespace ExecutionTimeCalibrationTool.Models
{
    public class ConstructedAdjustFilter : ConstructedFeature
    {
        private string dimId = string.Empty;
        private AdjustFilterFeatureTypeEnum featureType = AdjustFilterFeatureTypeEnum.Cone;
        private AdjustFilterFilterTypeEnum filterType = AdjustFilterFilterTypeEnum.Radial;
        private double angle;
        private bool displayHits;
        /// <summary>
        /// These are the second vector points. initialize gives them empty, non-null objects. The
        /// copy constructor leaves them null when the source's are null. fromPcdmisCommand replaces
        /// them only when all six coordinates parse.
        /// </summary>
        private IVectorPoint theoPoint2;
        private IVectorPoint measPoint2;
        /// <summary>
        /// Theoretical and measured hits are kept as parallel lists: index i of each comes from the
        /// same numbered hit in fromPcdmisCommand.
        /// </summary>
        private List<IPoint> theoHits;
        private List<IPoint> measHits;
        /// <summary>
        /// Hit count read from the command or passed to the constructor. It is copied and stored,
        /// but toPcdmisCommand writes one entry per list element instead of using it.
        /// </summary>
        private int numHits;

        public string DimId { get => dimId; set => dimId = value; }

        public AdjustFilterFeatureTypeEnum FeatureType { get => featureType; set => featureType = value; }
        public AdjustFilterFilterTypeEnum FilterType { get => filterType; set => filterType = value; }
        public double Angle { get => angle; set => angle = value; }
        public bool DisplayHits { get => displayHits; set => displayHits = value; }
        public IVectorPoint TheoPoint2 { get => theoPoint2; set => theoPoint2 = value; }
        public IVectorPoint MeasPoint2 { get => measPoint2; set => measPoint2 = value; }
        public List<IPoint> TheoHits { get => theoHits; set => theoHits = value; }
        public List<IPoint> MeasHits { get => measHits; set => measHits = value; }

        /// <summary>
        /// A new list is built on each access, so changing the returned list does not affect later
        /// calls.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes => new List<OBTYPE>() { OBTYPE.ADJUST_FILTER };

        public ConstructedAdjustFilter() : base()
        {
            initialize(0);
        }

        /// <summary>
        /// Every field is reset first, so anything fromPcdmisCommand does not parse keeps its
        /// default. number stays in numHits only when the command is not an ADJUST_FILTER or the
        /// base read fails; otherwise the command's own hit count replaces it. The bool result of
        /// the read is discarded.
        /// </summary>
        public ConstructedAdjustFilter(Command cmd, int number = 0)
        {
            initialize(number);
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Deep copy: points are cloned, so later offsets or edits on the copy do not move the
        /// source. The casts require the second points to be VectorPoint instances and the hits
        /// Point instances, and the source's hit lists must not be null.
        /// </summary>
        public ConstructedAdjustFilter(ConstructedAdjustFilter feature) : base(feature)
        {
            Angle = feature.Angle;
            DimId = feature.DimId;
            DisplayHits = feature.DisplayHits;
            FeatureType = feature.FeatureType;
            FilterType = feature.FilterType;
            numHits = feature.numHits;

            // A null source point leaves this copy's point null, because this constructor does not
            // call initialize.
            if (feature.TheoPoint2 != null)
            {
                TheoPoint2 = (VectorPoint)(feature.TheoPoint2 as VectorPoint).Clone();
            }

            if (feature.MeasPoint2 != null)
            {
                MeasPoint2 = (VectorPoint)(feature.MeasPoint2 as VectorPoint).Clone();
            }

            TheoHits = new List<IPoint>();
            MeasHits = new List<IPoint>();

            foreach (IPoint hit in feature.TheoHits)
            {
                TheoHits.Add((IPoint)(hit as Point).Clone());
            }

            foreach (IPoint hit in feature.MeasHits)
            {
                MeasHits.Add((IPoint)(hit as Point).Clone());
            }
        }

        /// <summary>
        /// Shared by the non-copy constructors to reset every field to its default and to give the
        /// point fields empty objects rather than null.
        /// </summary>
        void initialize(int number = 0)
        {
            dimId = string.Empty;
            featureType = AdjustFilterFeatureTypeEnum.Cone;
            filterType = AdjustFilterFilterTypeEnum.Radial;
            angle = 0.0;
            displayHits = false;
            theoPoint2 = new VectorPoint();
            measPoint2 = new VectorPoint();
            theoHits = new List<IPoint>();
            measHits = new List<IPoint>();
            numHits = number;
        }

        public override object Clone()
        {
            return new ConstructedAdjustFilter(this);
        }

        /// <summary>
        /// Translates only the positions of the two second points by (x, y, z); for example, (1, 2,
        /// 3) plus an offset of (0.5, 0, -1) gives (1.5, 2, 2). Their vectors and both hit lists
        /// are left unchanged.
        /// </summary>
        public override void updateWithOffset(double x, double y, double z)
        {
            if (TheoPoint2 != null)
            {
                TheoPoint2.Point.X += x;
                TheoPoint2.Point.Y += y;
                TheoPoint2.Point.Z += z;
            }

            if (MeasPoint2 != null)
            {
                MeasPoint2.Point.X += x;
                MeasPoint2.Point.Y += y;
                MeasPoint2.Point.Z += z;
            }
        }

        /// <summary>
        /// Acts as an equality test rather than an ordering: it returns 0 when the base fields and
        /// every field here match, otherwise -1, and never 1.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is ConstructedAdjustFilter)
            {
                if (base.CompareTo(obj) != 0)
                {
                    return -1;
                }

                ConstructedAdjustFilter other = obj as ConstructedAdjustFilter;

                // DimId is compared ignoring case, and Angle within 0.00001, so 10.000004 and 10.0
                // count as equal. A second point is checked only when this object's point is
                // non-null, so a null here against a non-null point in other is not a difference.
                if (string.Compare(DimId, other.DimId, true) != 0
                    || FeatureType != other.FeatureType
                    || FilterType != other.FilterType
                    || Math.Abs(Angle - other.Angle) > 0.00001
                    || DisplayHits != other.DisplayHits
                    || (TheoPoint2 != null && ((VectorPoint)TheoPoint2).CompareTo(other.TheoPoint2) != 0)
                    || (MeasPoint2 != null && ((VectorPoint)MeasPoint2).CompareTo(other.MeasPoint2) != 0)
                    )
                {
                    return -1;
                }

                // Hits must match in count and then pairwise in the same order; the same hits in a
                // different order compare as different.
                if (TheoHits.Count != other.TheoHits.Count)
                {
                    return -1;
                }

                for (int i = 0; i < TheoHits.Count; ++i)
                {
                    if (((Point)TheoHits[i]).CompareTo(other.TheoHits[i]) != 0)
                    {
                        return -1;
                    }
                }

                if (MeasHits.Count != other.MeasHits.Count)
                {
                    return -1;
                }

                for (int i = 0; i < MeasHits.Count; ++i)
                {
                    if (((Point)MeasHits[i]).CompareTo(other.MeasHits[i]) != 0)
                    {
                        return -1;
                    }
                }

                return 0;
            }

            return -1;
        }

        /// <summary>
        /// Returns false without touching any field when the type is not ADJUST_FILTER. It also
        /// returns false, before reading the fields here, when the base read fails.
        /// </summary>
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.ADJUST_FILTER)
            {
                return false;
            }

            if (!base.fromPcdmisCommand(cmd))
            {
                return false;
            }

            double x, y, z, vx, vy, vz;

            DimId = cmd.GetText(ENUM_FIELD_TYPES.DIM_ID);
            FeatureType = (AdjustFilterFeatureTypeEnum)cmd[ENUM_FIELD_TYPES.FEAT_TYPE];
            FilterType = (AdjustFilterFilterTypeEnum)cmd[ENUM_FIELD_TYPES.FILTER_TYPE];
            // The angle comes from the RADIUS_TYPE field. Unparsable text sets angle to 0, because
            // TryParse writes its out value even on failure.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.RADIUS_TYPE), out angle);
            // Toggle value 2 means on and any other value reads as off, matching the 2 or 1
            // written back in toPcdmisCommand.
            DisplayHits = (cmd[ENUM_FIELD_TYPES.DISPLAY_HITS] == 2);

            // The short-circuit && means all six fields must parse before the point is replaced;
            // if any one fails, the previous TheoPoint2 stays.
            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_X2), out x) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_Y2), out y) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_Z2), out z) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_SX), out vx) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_SY), out vy) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_SZ), out vz))
            {
                TheoPoint2 = new VectorPoint(x, y, z, vx, vy, vz);
            }

            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_X2), out x) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_Y2), out y) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_Z2), out z) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_SX), out vx) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_SY), out vy) &&
                double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_SZ), out vz))
            {
                MeasPoint2 = new VectorPoint(x, y, z, vx, vy, vz);
            }

            // numHits keeps the command's count even when the loop below stops early.
            numHits = cmd.FeatureCommand.NumHits;

            // Hit fields are 1-based. The start fields fill TheoHits and the end fields fill
            // MeasHits. The first hit whose six values do not all parse ends the loop, so both
            // lists grow by the same number of entries. Entries are appended to whatever the lists
            // already hold, not replacing it.
            for (int i = 1; i <= numHits; i++)
            {
                if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.TARG_SX, i), out x) &&
                    double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.TARG_SY, i), out y) &&
                    double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.TARG_SZ, i), out z) &&
                    double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.TARG_EX, i), out vx) &&
                    double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.TARG_EY, i), out vy) &&
                    double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.TARG_EZ, i), out vz))
                {
                    TheoHits.Add(new Point(x, y, z));
                    MeasHits.Add(new Point(vx, vy, vz));
                }
                else
                {
                    break;
                }
            }

            return true;
        }

        public override bool toPcdmisCommand(ref Command cmdPcdmis)
        {
            if (cmdPcdmis.Type != OBTYPE.ADJUST_FILTER)
            {
                return false;
            }

            if (!base.toPcdmisCommand(ref cmdPcdmis))
            {
                return false;
            }

            cmdPcdmis.PutText(DimId, ENUM_FIELD_TYPES.DIM_ID);
            // The enum values are written as raw toggle indexes, the same integers
            // fromPcdmisCommand casts back.
            cmdPcdmis.SetToggleString((int)FeatureType, ENUM_FIELD_TYPES.FEAT_TYPE);
            cmdPcdmis.SetToggleString((int)FilterType, ENUM_FIELD_TYPES.FILTER_TYPE);
            cmdPcdmis.PutText(Angle.ToString(), ENUM_FIELD_TYPES.RADIUS_TYPE);
            cmdPcdmis.SetToggleString(DisplayHits ? 2 : 1, ENUM_FIELD_TYPES.DISPLAY_HITS);

            // A null point writes nothing, leaving the command's existing second-point fields as
            // they were.
            if (TheoPoint2 != null)
            {
                cmdPcdmis.PutText(TheoPoint2.Point.X.ToString(), ENUM_FIELD_TYPES.THEO_X2);
                cmdPcdmis.PutText(TheoPoint2.Point.Y.ToString(), ENUM_FIELD_TYPES.THEO_Y2);
                cmdPcdmis.PutText(TheoPoint2.Point.Z.ToString(), ENUM_FIELD_TYPES.THEO_Z2);
                cmdPcdmis.PutText(TheoPoint2.Vector.I.ToString(), ENUM_FIELD_TYPES.THEO_SX);
                cmdPcdmis.PutText(TheoPoint2.Vector.J.ToString(), ENUM_FIELD_TYPES.THEO_SY);
                cmdPcdmis.PutText(TheoPoint2.Vector.K.ToString(), ENUM_FIELD_TYPES.THEO_SZ);
            }

            if (MeasPoint2 != null)
            {
                cmdPcdmis.PutText(MeasPoint2.Point.X.ToString(), ENUM_FIELD_TYPES.MEAS_X2);
                cmdPcdmis.PutText(MeasPoint2.Point.Y.ToString(), ENUM_FIELD_TYPES.MEAS_Y2);
                cmdPcdmis.PutText(MeasPoint2.Point.Z.ToString(), ENUM_FIELD_TYPES.MEAS_Z2);
                cmdPcdmis.PutText(MeasPoint2.Vector.I.ToString(), ENUM_FIELD_TYPES.MEAS_SX);
                cmdPcdmis.PutText(MeasPoint2.Vector.J.ToString(), ENUM_FIELD_TYPES.MEAS_SY);
                cmdPcdmis.PutText(MeasPoint2.Vector.K.ToString(), ENUM_FIELD_TYPES.MEAS_SZ);
            }

            // Written with 1-based indexes to match the reader. Each list is written on its own,
            // so lists of different lengths fill a different number of start and end entries.
            for (int i = 0; i < TheoHits.Count; i++)
            {
                cmdPcdmis.PutText(TheoHits[i].X.ToString(), ENUM_FIELD_TYPES.TARG_SX, i + 1);
                cmdPcdmis.PutText(TheoHits[i].Y.ToString(), ENUM_FIELD_TYPES.TARG_SY, i + 1);
                cmdPcdmis.PutText(TheoHits[i].Z.ToString(), ENUM_FIELD_TYPES.TARG_SZ, i + 1);
            }

            for (int i = 0; i < MeasHits.Count; i++)
            {
                cmdPcdmis.PutText(MeasHits[i].X.ToString(), ENUM_FIELD_TYPES.TARG_EX, i + 1);
                cmdPcdmis.PutText(MeasHits[i].Y.ToString(), ENUM_FIELD_TYPES.TARG_EY, i + 1);
                cmdPcdmis.PutText(MeasHits[i].Z.ToString(), ENUM_FIELD_TYPES.TARG_EZ, i + 1);
            }

            return true;
        }

        public override Command CreateCommand(PartProgram partProgram)
        {
            // The command is added to the part program before it is filled. The result of
            // toPcdmisCommand is ignored, so the added command is returned even if filling
            // returned false.
            Command cmdAdjustFilter = partProgram.Commands.Add(OBTYPE.ADJUST_FILTER, true);
            toPcdmisCommand(ref cmdAdjustFilter);

            return cmdAdjustFilter;
        }
    }
}
