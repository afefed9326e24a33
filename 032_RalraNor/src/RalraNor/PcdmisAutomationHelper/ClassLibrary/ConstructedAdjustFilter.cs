/*
 * Models an adjust-filter constructed feature of PC-DMIS. It holds a dimension id, feature and
 * filter types, an angle, a display flag, a theoretical and a measured second point with vector,
 * and paired lists of theoretical and measured hits. fromPcdmisCommand first lets the base class
 * parse its part, then reads these fields and the hits; toPcdmisCommand writes them in the same
 * order with the same field ids. CreateCommand adds an ADJUST_FILTER command and fills it. Entry n
 * of TheoHits and of MeasHits both come from hit index n+1 of the same command. Clone deep-copies
 * the points through the copy constructor, and CompareTo answers only 0 for equal or -1.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class ConstructedAdjustFilter : ConstructedFeature
    {
        #region Private Member Variables
        private string dimId = string.Empty;
        private AdjustFilterFeatureTypeEnum featureType = AdjustFilterFeatureTypeEnum.Cone;
        private AdjustFilterFilterTypeEnum filterType = AdjustFilterFilterTypeEnum.Radial;
        private double angle = 0.0;
        private bool displayHits = false;
        private IVectorPoint theoPoint2;
        private IVectorPoint measPoint2;
        /// <summary>
        /// Theoretical hit positions, one per parsed command hit, read from the TARG_SX/SY/SZ
        /// fields.
        /// </summary>
        private List<IPoint> theoHits;
        /// <summary>
        /// Measured hit positions, read from TARG_EX/EY/EZ; index i pairs with TheoHits[i].
        /// </summary>
        private List<IPoint> measHits;

        /// <summary>
        /// Hit count taken from the command's FeatureCommand.NumHits while parsing. It bounds the
        /// read loop and is copied by the copy constructor, but it is not written back to the
        /// command.
        /// </summary>
        private int numHits;
        #endregion

        public string DimId 
        {
            get => this.dimId;
            set => this.dimId = value;
        }

        public AdjustFilterFeatureTypeEnum FeatureType
        {
            get => this.featureType;
            set => this.featureType = value;
        }

        public AdjustFilterFilterTypeEnum FilterType
        {
            get => this.filterType;
            set => this.filterType = value;
        }

        public double Angle
        {
            get => this.angle;
            set => this.angle = value;
        }

        public bool DisplayHits
        {
            get => this.displayHits;
            set => this.displayHits = value;
        }

        public IVectorPoint TheoPoint2
        {
            get => this.theoPoint2;
            set => this.theoPoint2 = value;
        }

        public IVectorPoint MeasPoint2
        {
            get => this.measPoint2;
            set => this.measPoint2 = value;
        }

        public List<IPoint> TheoHits
        {
            get => this.theoHits;
            set => this.theoHits = value;
        }

        public List<IPoint> MeasHits
        {
            get => this.measHits;
            set => this.measHits = value;
        }

        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE> { OBTYPE.ADJUST_FILTER };
            }
        }

        #region Public Methods
        /// <summary>
        /// Default constructor
        /// </summary>
        public ConstructedAdjustFilter()
        {
            // Sets defaults and creates empty point and list objects, so TheoHits and MeasHits are
            // not null on a new instance.
            initialize();
        }

        /// <summary>
        /// initializes this instance and parses the given command
        /// </summary>
        /// <param name="cmd"></param>
        /// <param name="number"></param>
        public ConstructedAdjustFilter(Command cmd, int number = 0)
        {
            // initialize must run first, because fromPcdmisCommand appends to the hit lists and
            // keeps the default second points when their text does not parse. If cmd is not an
            // ADJUST_FILTER command, the defaults remain.
            initialize(number);
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// copy constructor
        /// </summary>
        /// <param name="feature"></param>
        public ConstructedAdjustFilter(ConstructedAdjustFilter feature) : base(feature)
        {
            // Base fields are copied by base(feature). The rest is copied here, with the second
            // points and every hit cloned, so the copy shares no point objects with the source.
            this.Angle = feature.Angle;
            this.DimId = feature.DimId;
            this.DisplayHits = feature.DisplayHits;
            this.FeatureType = feature.FeatureType;
            this.FilterType = feature.FilterType;
            this.numHits = feature.numHits;
            // A null second point on the source stays null on the copy.
            if (feature.TheoPoint2 != null)
            {
                this.TheoPoint2 = ((VectorPoint)feature.TheoPoint2).Clone() as VectorPoint;
            }

            if (feature.MeasPoint2 != null)
            {
                this.MeasPoint2 = ((VectorPoint)feature.MeasPoint2).Clone() as VectorPoint;
            }

            this.TheoHits = new List<IPoint>();
            this.MeasHits = new List<IPoint>();
            // Each hit must be a Point, because it is cast to Point in order to clone it.
            foreach (var theoHit in feature.TheoHits)
            {
                this.TheoHits.Add((Point)((Point)theoHit).Clone() as IPoint);
            }

            foreach (var measHit in feature.MeasHits)
            {
                this.MeasHits.Add((Point)((Point)measHit).Clone() as IPoint);
            }
        }

        /// <summary>
        /// Initializes this instance
        /// </summary>
        private  void initialize(int number = 0)
        {
            this.dimId = string.Empty;
            this.featureType = AdjustFilterFeatureTypeEnum.Cone;
            this.filterType = AdjustFilterFilterTypeEnum.Radial;
            this.angle = 0.0;
            this.displayHits = false;
            // Fresh default VectorPoints, which parsing replaces only when all six values of that
            // point parse.
            this.theoPoint2 = new VectorPoint();
            this.measPoint2 = new VectorPoint();
            this.theoHits = new List<IPoint>();
            this.measHits = new List<IPoint>();

            // number defaults to 0 and is overwritten by NumHits when a command is parsed.
            this.numHits = number;

            return;
        }

        /// <summary>
        /// clone method
        /// </summary>
        /// <returns></returns>
        public override object Clone()
        {
            return new ConstructedAdjustFilter(this);
        }

        /// <summary>
        /// Shifts only the positions of TheoPoint2 and MeasPoint2 by (x, y, z); their vectors and
        /// the hit lists stay as they are. Example: an offset of (1, 0, -2) moves a point at (5, 5,
        /// 5) to (6, 5, 3).
        /// </summary>
        public override void updateWithOffset(double x, double y, double z)
        {
            if (this.TheoPoint2 != null)
            {
                this.TheoPoint2.Point.X += x;
                this.TheoPoint2.Point.Y += y;
                this.TheoPoint2.Point.Z += z;
            }

            if (this.MeasPoint2 != null)
            {
                this.MeasPoint2.Point.X += x;
                this.MeasPoint2.Point.Y += y;
                this.MeasPoint2.Point.Z += z;
            }
        }
        /// <summary>
        /// Equivalence comparison operator overload
        /// </summary>
        /// <param name="obj"></param>
        /// <returns></returns>
        public override int CompareTo(object obj)
        {
            if (obj is ConstructedAdjustFilter)
            {
                // Base class fields are compared first, and any difference there ends the
                // comparison with -1.
                if (base.CompareTo(obj) != 0)
                    return -1;

                ConstructedAdjustFilter that = obj as ConstructedAdjustFilter;
                // DimId is compared ignoring case, and Angle within 0.00001, so 10.0 and 10.000005
                // count as equal. A second point is compared only when this instance has one.
                if (string.Compare(this.DimId, that.DimId, true) != 0 ||
                    this.FeatureType != that.FeatureType ||
                    this.FilterType != that.FilterType ||
                    Math.Abs(this.Angle - that.Angle) > .00001 ||
                    this.DisplayHits != that.DisplayHits ||
                    (this.TheoPoint2 != null && (this.TheoPoint2 as VectorPoint).CompareTo(that.TheoPoint2) != 0) ||
                    (this.MeasPoint2 != null && (this.MeasPoint2 as VectorPoint).CompareTo(that.MeasPoint2) != 0))
                {
                    return -1;
                }

                // Hit lists must have the same length and match element by element in order; the
                // same rule follows for MeasHits.
                if (this.TheoHits.Count != that.TheoHits.Count) return -1;
                for (int i = 0; i < this.TheoHits.Count; ++i)
                {
                    if ((this.TheoHits[i] as Point).CompareTo(that.TheoHits[i]) != 0) return -1;
                }

                if (this.MeasHits.Count != that.MeasHits.Count) return -1;
                for (int i = 0; i < this.MeasHits.Count; ++i)
                {
                    if ((this.MeasHits[i] as Point).CompareTo(that.MeasHits[i]) != 0) return -1;
                }

                return 0;
            }
            else
            {
                return -1;
            }
        }

        /// <summary>
        /// parses a pcdmis command
        /// </summary>
        /// <param name="cmd"></param>
        /// <returns></returns>
        public override bool fromPcdmisCommand(Command cmd)
        {
            if (cmd.Type != OBTYPE.ADJUST_FILTER)
            {
                return false;
            }

            // Base class parsing runs before the adjust-filter fields, and if it fails, nothing
            // here is read.
            if (!(base.fromPcdmisCommand(cmd)))
            {
                return false;
            }

            double value = 0.0;
            double y = 0.0;
            double z = 0.0;
            double i = 0.0;
            double j = 0.0;
            double k = 0.0;

            this.DimId = cmd.GetText(ENUM_FIELD_TYPES.DIM_ID, 0);
            this.FeatureType = (AdjustFilterFeatureTypeEnum)cmd.GetToggleValue(ENUM_FIELD_TYPES.FEAT_TYPE);
            this.FilterType = (AdjustFilterFilterTypeEnum)cmd.GetToggleValue(ENUM_FIELD_TYPES.FILTER_TYPE);
            // The angle is read from the RADIUS_TYPE text field, the same field toPcdmisCommand
            // writes it to. Text that does not parse sets the angle to 0, because TryParse sets
            // its out value to 0 on failure.
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.RADIUS_TYPE, 0), out this.angle);
            // Toggle 2 means the hits are shown, and any other value gives false.
            this.DisplayHits = cmd.GetToggleValue(ENUM_FIELD_TYPES.DISPLAY_HITS) == 2;

            // All six values must parse, left to right, for TheoPoint2 to be replaced. The &&
            // chain stops at the first failure, leaving the previous TheoPoint2 in place.
            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_X2, 0), out value) &&
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_Y2, 0), out y) &&
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_Z2, 0), out z) &&
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_SX, 0), out i) &&
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_SY, 0), out j) &&
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.THEO_SZ, 0), out k))
            {
                this.TheoPoint2 = new VectorPoint(value, y, z, i, j, k);
            }

            if (double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_X2, 0), out value) &&
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_Y2, 0), out y) &&
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_Z2, 0), out z) &&
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_SX, 0), out i) &&
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_SY, 0), out j) &&
            double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.MEAS_SZ, 0), out k))
            {
                this.MeasPoint2 = new VectorPoint(value, y, z, i, j, k);
            }

            // Hit indices start at 1, matching the i + 1 used in toPcdmisCommand.
            int m = 1;
            this.numHits = cmd.FeatureCommand.NumHits;
            for (; m <= this.numHits; ++m)
            {
                // Reading stops at the first hit whose six fields do not all parse, so both lists
                // gain the same number of entries, which may be fewer than numHits. Example: with
                // NumHits 4 and hit 3 unparseable, two pairs are added.
                if (!double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.TARG_SX, m), out value) ||
                    !double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.TARG_SY, m), out y) ||
                    !double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.TARG_SZ, m), out z) ||
                    !double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.TARG_EX, m), out i) ||
                    !double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.TARG_EY, m), out j) ||
                    !double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.TARG_EZ, m), out k))
                {
                    break;
                }

                // Start coordinates become the theoretical hit and end coordinates the measured
                // hit, both appended to whatever the lists already hold.
                this.TheoHits.Add((Point)new Point(value, y, z));
                this.MeasHits.Add((Point)new Point(i, j, k));
            }

            return true;
        }

        /// <summary>
        /// Writes the member variable information to the PC-DMIS Command
        /// </summary>
        /// <param name="cmdPcdmis"></param>
        /// <returns></returns>
        public override bool toPcdmisCommand(ref Command cmdPcdmis)
        {
            // The target command must already be an ADJUST_FILTER command, and base fields are
            // written before the fields here.
            if (cmdPcdmis.Type != OBTYPE.ADJUST_FILTER)
            {
                return false;
            }

            if (!(base.toPcdmisCommand(ref cmdPcdmis)))
            {
                return false;
            }

            cmdPcdmis.PutText(this.DimId, ENUM_FIELD_TYPES.DIM_ID);
            cmdPcdmis.SetToggleString((int)this.FeatureType, ENUM_FIELD_TYPES.FEAT_TYPE);
            cmdPcdmis.SetToggleString((int)this.FilterType, ENUM_FIELD_TYPES.FILTER_TYPE);
            // ToString uses the current culture, as does double.TryParse in fromPcdmisCommand, so
            // text written here reads back the same way within one culture.
            cmdPcdmis.PutText(this.Angle.ToString(), ENUM_FIELD_TYPES.RADIUS_TYPE);
            cmdPcdmis.SetToggleString(this.DisplayHits ? 2 : 1, ENUM_FIELD_TYPES.DISPLAY_HITS);

            // A null second point writes nothing, leaving the command's existing values in those
            // fields.
            if (this.TheoPoint2 != null)
            {
                cmdPcdmis.PutText(this.TheoPoint2.Point.X.ToString(), ENUM_FIELD_TYPES.THEO_X2);
                cmdPcdmis.PutText(this.TheoPoint2.Point.Y.ToString(), ENUM_FIELD_TYPES.THEO_Y2);
                cmdPcdmis.PutText(this.TheoPoint2.Point.Z.ToString(), ENUM_FIELD_TYPES.THEO_Z2);
                cmdPcdmis.PutText(this.TheoPoint2.Vector.I.ToString(), ENUM_FIELD_TYPES.THEO_SX);
                cmdPcdmis.PutText(this.TheoPoint2.Vector.J.ToString(), ENUM_FIELD_TYPES.THEO_SY);
                cmdPcdmis.PutText(this.TheoPoint2.Vector.K.ToString(), ENUM_FIELD_TYPES.THEO_SZ);
            }

            if (this.MeasPoint2 != null)
            {
                cmdPcdmis.PutText(this.MeasPoint2.Point.X.ToString(), ENUM_FIELD_TYPES.MEAS_X2);
                cmdPcdmis.PutText(this.MeasPoint2.Point.Y.ToString(), ENUM_FIELD_TYPES.MEAS_Y2);
                cmdPcdmis.PutText(this.MeasPoint2.Point.Z.ToString(), ENUM_FIELD_TYPES.MEAS_Z2);
                cmdPcdmis.PutText(this.MeasPoint2.Vector.I.ToString(), ENUM_FIELD_TYPES.MEAS_SX);
                cmdPcdmis.PutText(this.MeasPoint2.Vector.J.ToString(), ENUM_FIELD_TYPES.MEAS_SY);
                cmdPcdmis.PutText(this.MeasPoint2.Vector.K.ToString(), ENUM_FIELD_TYPES.MEAS_SZ);
            }

            // Hit i goes to command index i + 1. TheoHits and MeasHits are written in separate
            // loops, so each list writes only its own count.
            for (int i = 0; i < this.TheoHits.Count; ++i)
            {
                cmdPcdmis.PutText(this.TheoHits[i].X.ToString(), ENUM_FIELD_TYPES.TARG_SX, i + 1);
                cmdPcdmis.PutText(this.TheoHits[i].Y.ToString(), ENUM_FIELD_TYPES.TARG_SY, i + 1);
                cmdPcdmis.PutText(this.TheoHits[i].Z.ToString(), ENUM_FIELD_TYPES.TARG_SZ, i + 1);
            }

            for (int i = 0; i < this.MeasHits.Count; ++i)
            {
                cmdPcdmis.PutText(this.MeasHits[i].X.ToString(), ENUM_FIELD_TYPES.TARG_EX, i + 1);
                cmdPcdmis.PutText(this.MeasHits[i].Y.ToString(), ENUM_FIELD_TYPES.TARG_EY, i + 1);
                cmdPcdmis.PutText(this.MeasHits[i].Z.ToString(), ENUM_FIELD_TYPES.TARG_EZ, i + 1);
            }

            return true;
        }

        /// <summary>
        /// Creates Command from this instance
        /// </summary>
        /// <returns></returns>
        public override Command CreateCommand(PartProgram partProgram)
        {
            // The command is returned even if toPcdmisCommand returns false, for example when
            // writing the base fields fails.
            Command cmd = partProgram.Commands.Add(OBTYPE.ADJUST_FILTER, true);
            this.toPcdmisCommand(ref cmd);
            return cmd;
        }
        #endregion
    }
}
