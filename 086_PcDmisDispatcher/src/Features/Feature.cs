/*
 * Holds one PC-DMIS feature's ID, unique id, coordinate type and a nominal and a measured
 * point-with-vector pair, and moves them between this object and a PCDLRN Command.
 * FromPcdmisCommand reads the IDs, the coordinate type and both point sets from the command.
 * ToPcdmisCommand first calls the base Element conversion, then writes the ID, coordinate type and
 * points back as invariant-culture text into fields chosen by the coordinate type. Clone and the
 * copy constructor deep-copy both points. CompareTo tests equality within a tolerance, and
 * CompareWithPatternTo tests whether another feature's nominal point sits at a given offset from
 * this one.
 */
using System;
using PCDLRN;
using System.Globalization;
using PcDmisDispatcher.Interfaces;
using PcDmisDispatcher.Enum;


namespace PcDmisDispatcher.Features
{
    public class Feature : Element, IFeature
    {
        #region Fields
        /// <summary>
        /// These field identifiers are cast from integers. ToPcdmisCommand uses them in place of
        /// FEAT_NOM_X/Y/Z and FEAT_ACT_X/Y/Z when CoordinateType is POLAR. FromPcdmisCommand does
        /// not read them.
        /// </summary>
        private const ENUM_FIELD_TYPES PolarTheoXField = (ENUM_FIELD_TYPES)565;
        private const ENUM_FIELD_TYPES PolarTheoYField = (ENUM_FIELD_TYPES)566;
        private const ENUM_FIELD_TYPES PolarTheoZField = (ENUM_FIELD_TYPES)567;
        private const ENUM_FIELD_TYPES PolarMeasXField = (ENUM_FIELD_TYPES)568;
        private const ENUM_FIELD_TYPES PolarMeasYField = (ENUM_FIELD_TYPES)569;
        private const ENUM_FIELD_TYPES PolarMeasZField = (ENUM_FIELD_TYPES)570;

        private string id = String.Empty;
        private string uid = String.Empty;
        /// <summary>
        /// initialize does not reset this field, so every constructor leaves a feature CARTESIAN
        /// unless the copy constructor copies another value.
        /// </summary>
        private CoordinateTypeEnum coordinateType = CoordinateTypeEnum.CARTESIAN;
        private IVectorPoint theoPoint;
        private IVectorPoint measPoint;
        #endregion


        #region Properties
        public override string ID
        {
            get { return id; }
            set { id = value; }
        }

        public override string UID
        {
            get { return uid; }
            set { uid = value; }
        }


        public CoordinateTypeEnum CoordinateType
        {
            get { return coordinateType; }
            set { coordinateType = value; }
        }

        public IVectorPoint TheoPoint
        {
            get
            {
                return theoPoint;
            }
            set
            {
                theoPoint = value;
            }
        }

        public IVectorPoint MeasPoint
        {
            get
            {
                return measPoint;
            }
            set
            {
                measPoint = value;
            }
        }
        #endregion


        #region Constructors
        public Feature()
        {
            initialize();
        }


        /// <summary>
        /// The id is set after initialize, because initialize would otherwise overwrite it with an
        /// empty string.
        /// </summary>
        public Feature(String id)
        {
            initialize();

            this.id = id;
        }

        /// <summary>
        /// this() runs first, so when the source's TheoPoint or MeasPoint is null, this copy keeps
        /// the default VectorPoint from initialize instead of null. Non-null points are cloned,
        /// never shared.
        /// </summary>
        public Feature(Feature feature) :
            this()
        {
            ID = feature.ID;
            UID = feature.UID;
            CoordinateType = feature.CoordinateType;
            if (feature.TheoPoint != null)
            {
                theoPoint = feature.TheoPoint as VectorPoint;
                theoPoint = (VectorPoint)((VectorPoint)theoPoint).Clone();
            }

            if (feature.MeasPoint != null)
            {
                measPoint = feature.MeasPoint as VectorPoint;
                measPoint = (VectorPoint)((VectorPoint)measPoint).Clone();
            }
        }

        /// <summary>
        /// Gives each new feature a nominal and a measured VectorPoint at the origin with vector
        /// (0,0,1), so both exist before any read or write.
        /// </summary>
        private void initialize()
        {
            id = "";
            uid = "";
            theoPoint = new VectorPoint();
            measPoint = new VectorPoint();
        }
        #endregion

        #region Methods
        /// <summary>
        /// Builds a new Feature from cloned points. The casts require both points to be VectorPoint
        /// instances.
        /// </summary>
        public override object Clone()
        {
            Feature feat = new Feature
            {
                ID = id,
                UID = uid,
                CoordinateType = coordinateType,
                MeasPoint = (VectorPoint)((VectorPoint)measPoint).Clone(),
                TheoPoint = (VectorPoint)((VectorPoint)theoPoint).Clone()
            };
            return feat;
        }

        /// <summary>
        /// Returns 0 only when the IDs match ignoring case (for example "Pnt1" and "PNT1"), the
        /// coordinate types match, and each non-null point on this side equals the other's within
        /// 0.01 per component. Otherwise it returns -1, never 1. UID is not compared.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is Feature)
            {
                Feature f = obj as Feature;

                if (((string.Compare(id, f.ID, true) != 0) || (coordinateType != f.coordinateType)) ||
                    (theoPoint != null && ((VectorPoint)theoPoint).CompareTo(f.TheoPoint) != 0) ||
                    (measPoint != null && ((VectorPoint)measPoint).CompareTo(f.MeasPoint) != 0))
                    return -1;

                return 0;
            }
            return -1;
        }

        /// <summary>
        /// Tests whether f's nominal point equals this one shifted by the offset, axis by axis
        /// within epsilon. For example, this X=10, f X=25 and offsetX=15 give |15-15|=0, a match on
        /// X. Only TheoPoint is used, and a non-Feature argument throws NotSupportedException.
        /// </summary>
        public virtual int CompareWithPatternTo(object obj, double offsetX, double offsetY, double offsetZ)
        {
            if (obj is Feature)
            {
                Feature f = obj as Feature;

                if (Math.Abs(((f.TheoPoint.Point.X - TheoPoint.Point.X) - offsetX)) > epsilon ||
                    Math.Abs(((f.TheoPoint.Point.Y - TheoPoint.Point.Y) - offsetY)) > epsilon ||
                    Math.Abs(((f.TheoPoint.Point.Z - TheoPoint.Point.Z) - offsetZ)) > epsilon)
                    return -1;

                return 0;
            }
            else throw new NotSupportedException();
        }

        /// <summary>
        /// Any failure inside the try, including a false return from GetPoint or GetVector, becomes
        /// a false result. Fields assigned before the failure keep their new values.
        /// </summary>
        public override bool FromPcdmisCommand(Command cmd)
        {
            try
            {
                FeatCmd cur_cmd = cmd.FeatureCommand;
                ID = cmd.ID;
                int id1 = 0, id2 = 0;
                cmd.GetUniqueID(ref id1, ref id2);
                // UID joins the decimal text of the two integers with no separator, so 12 and 345
                // give "12345".
                UID = id1.ToString() + id2.ToString();

                String info = cmd.GetText(ENUM_FIELD_TYPES.POLAR_CMD_TYPE, 0);
                // Any text other than exactly "POLAR", matched case-sensitively, maps to
                // CARTESIAN.
                CoordinateType = info.Equals("POLAR") ? CoordinateTypeEnum.POLAR : CoordinateTypeEnum.CARTESIAN;

                // The same x, y, z and i, j, k locals receive the measured data and then the
                // nominal data. Each VectorPoint is built before the next read overwrites them.
                double x = 0, y = 0, z = 0;
                double i = 0, j = 0, k = 0;
                // Both the point and the vector must be read before MeasPoint is replaced. If
                // either call returns false, the method returns false and TheoPoint is left
                // unchanged.
                if (cur_cmd.GetPoint(FPOINT_TYPES.FP_POINT, FDATA_DATASET.FDATA_MEAS, ref x, ref y, ref z) &&
                cur_cmd.GetVector(FVECTOR_TYPES.FP_FVEC, FDATA_DATASET.FDATA_MEAS, ref i, ref j, ref k))
                    MeasPoint = new VectorPoint(x, y, z, i, j, k);

                else throw new Exception("Failed to read PC-DMIS command");

                if (cur_cmd.GetPoint(FPOINT_TYPES.FP_POINT, FDATA_DATASET.FDATA_THEO, ref x, ref y, ref z) &&
                    cur_cmd.GetVector(FVECTOR_TYPES.FP_FVEC, FDATA_DATASET.FDATA_THEO, ref i, ref j, ref k))
                    TheoPoint = new VectorPoint(x, y, z, i, j, k);

                else throw new Exception("Failed to read PC-DMIS command");
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }

        /// <summary>
        /// Returns false if any write throws. Writes made to cmd before the exception stay in
        /// place.
        /// </summary>
        public override bool ToPcdmisCommand(ref Command cmd)
        {
            try
            {
                base.ToPcdmisCommand(ref cmd);

                // A blank or whitespace-only ID is filled from the command's own ID, so after this
                // step the feature and the command carry the same ID in either case.
                if (!string.IsNullOrEmpty(ID) && !string.IsNullOrWhiteSpace(ID))
                    cmd.ID = ID;
                else
                    ID = cmd.ID;

                cmd.PutText("NO", ENUM_FIELD_TYPES.FEAT_NOHIT_ALLOWED, 1);//1 indicate the text params
                // The coordinate type is written as the text "POLAR" or "CARTESIAN", the same text
                // FromPcdmisCommand reads.
                cmd.PutText(CoordinateType == CoordinateTypeEnum.POLAR ? "POLAR" : "CARTESIAN", ENUM_FIELD_TYPES.POLAR_CMD_TYPE, 0);


                // A null TheoPoint still returns true after the ID, no-hit and coordinate type
                // fields have been written, and the point fields in cmd stay as they were.
                if (TheoPoint == null)
                    return true;  //there was something wrong during read

                // Invariant culture keeps '.' as the decimal separator, so 1.5 is written as "1.5"
                // whatever the machine culture. MeasPoint is dereferenced without a check, so a
                // null there throws and the catch returns false.
                if (CoordinateType == CoordinateTypeEnum.CARTESIAN)
                {

                    //theo points
                    cmd.PutText(TheoPoint.Vector.I.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FEAT_NOM_IJK_I, 0);
                    cmd.PutText(TheoPoint.Vector.J.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FEAT_NOM_IJK_J, 0);
                    cmd.PutText(TheoPoint.Vector.K.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FEAT_NOM_IJK_K, 0);
                    cmd.PutText(TheoPoint.Point.X.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FEAT_NOM_X, 0);
                    cmd.PutText(TheoPoint.Point.Y.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FEAT_NOM_Y, 0);
                    cmd.PutText(TheoPoint.Point.Z.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FEAT_NOM_Z, 0);

                    //measurement points
                    cmd.PutText(MeasPoint.Vector.I.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FEAT_MEAS_IJK_I, 0);
                    cmd.PutText(MeasPoint.Vector.J.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FEAT_MEAS_IJK_J, 0);
                    cmd.PutText(MeasPoint.Vector.K.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FEAT_MEAS_IJK_K, 0);
                    cmd.PutText(MeasPoint.Point.X.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FEAT_ACT_X, 0);
                    cmd.PutText(MeasPoint.Point.Y.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FEAT_ACT_Y, 0);
                    cmd.PutText(MeasPoint.Point.Z.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FEAT_ACT_Z, 0);
                    //end of measurements
                }
                else
                {
                    //theo vector
                    cmd.PutText(TheoPoint.Vector.I.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FEAT_NOM_IJK_I, 0);
                    cmd.PutText(TheoPoint.Vector.J.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FEAT_NOM_IJK_J, 0);
                    cmd.PutText(TheoPoint.Vector.K.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FEAT_NOM_IJK_K, 0);

                    //measurement vector
                    cmd.PutText(MeasPoint.Vector.I.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FEAT_MEAS_IJK_I, 0);
                    cmd.PutText(MeasPoint.Vector.J.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FEAT_MEAS_IJK_J, 0);
                    cmd.PutText(MeasPoint.Vector.K.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FEAT_MEAS_IJK_K, 0);

                    //polar theo points
                    cmd.PutText(TheoPoint.Point.X.ToString(CultureInfo.InvariantCulture), PolarTheoXField, 0);
                    cmd.PutText(TheoPoint.Point.Y.ToString(CultureInfo.InvariantCulture), PolarTheoYField, 0);
                    cmd.PutText(TheoPoint.Point.Z.ToString(CultureInfo.InvariantCulture), PolarTheoZField, 0);

                    //polar measurement points
                    cmd.PutText(MeasPoint.Point.X.ToString(CultureInfo.InvariantCulture), PolarMeasXField, 0);
                    cmd.PutText(MeasPoint.Point.Y.ToString(CultureInfo.InvariantCulture), PolarMeasYField, 0);
                    cmd.PutText(MeasPoint.Point.Z.ToString(CultureInfo.InvariantCulture), PolarMeasZField, 0);
                }
            }
            catch (Exception)
            {
                return false;
            }
            return true;
        }
        #endregion
    }
}
