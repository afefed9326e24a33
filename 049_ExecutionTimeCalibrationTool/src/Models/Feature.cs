/*
 * Models one feature command as an ID, a unique ID, a coordinate type and a theoretical and a
 * measured point-with-vector, and converts it to and from a PC-DMIS Command object.
 * fromPcdmisCommand fills the model from a command's feature data, and toPcdmisCommand writes it
 * back into the command's text fields. The compare methods let callers check one feature against
 * an expected one. Every constructor first runs initialize, so both points exist unless a caller
 * later sets them to null. Clone and the copy constructor deep-copy the points through
 * VectorPoint.Clone.
 */
using ExecutionTimeCalibrationTool.Models.Interfaces;
using PCDLRN;
using System;

namespace ExecutionTimeCalibrationTool.Models
{
    public class Feature : Element, IFeature
    {
        private string id = string.Empty;
        private string uid = string.Empty;
        /// <summary>
        /// Default for features built in code; fromPcdmisCommand sets POLAR only when the command's
        /// COORD_TYPE text is exactly "POLAR".
        /// </summary>
        private CoordinateTypeEnum coordinateType = CoordinateTypeEnum.CARTESIAN;

        private IVectorPoint theoPoint;
        private IVectorPoint measPoint;

        #region __________________________________________________Properties__________________________________________________

        public override string ID { get => id; set => id = value; }
        public override string UID { get => uid; set => uid = value; }
        public CoordinateTypeEnum CoordinateType { get => coordinateType; set => coordinateType = value; }
        public IVectorPoint TheoPoint { get => theoPoint; set => theoPoint = value; }
        public IVectorPoint MeasPoint { get => measPoint; set => measPoint = value; }

        #endregion
        #region __________________________________________________Object Functions__________________________________________________
        public Feature()
        {
            initialize();
        }

        public Feature(string id)
        {
            initialize();

            this.id = id;
        }

        /// <summary>
        /// Copies the scalar fields and deep-clones each source point that is not null; a null
        /// source point leaves the fresh empty VectorPoint from initialize in place instead of
        /// copying the null.
        /// </summary>
        public Feature(Feature feature)
        {
            initialize();

            ID = feature.ID;
            UID = feature.UID;
            CoordinateType = feature.CoordinateType;

            if(feature.TheoPoint != null)
                theoPoint = (VectorPoint)(feature.TheoPoint as VectorPoint).Clone();
            if (feature.MeasPoint != null)
                measPoint = (VectorPoint)(feature.MeasPoint as VectorPoint).Clone();
        }

        /// <summary>
        /// Shared by the three constructors: sets the ID to "NONAME" and gives both points an empty
        /// VectorPoint, so both point references are non-null after construction.
        /// </summary>
        void initialize()
        {
            id = "NONAME";
            uid = "";
            theoPoint = new VectorPoint();
            measPoint = new VectorPoint();
        }

        #endregion
        #region __________________________________________________Copy Functions__________________________________________________
        /// <summary>
        /// Both points must be non-null VectorPoint instances here, since each is cast and cloned
        /// without a check.
        /// </summary>
        public override object Clone()
        {
            return new Feature()
            {
                ID = id,
                UID = uid,
                CoordinateType = coordinateType,
                MeasPoint = (VectorPoint)(measPoint as VectorPoint).Clone(),
                TheoPoint = (VectorPoint)(theoPoint as VectorPoint).Clone()
            };
        }
        #endregion
        #region __________________________________________________Equals and Compares__________________________________________________
        /// <summary>
        /// Works as an equality test rather than an ordering: it returns 0 only when the IDs match
        /// ignoring case, the coordinate types match and each of this feature's non-null points
        /// compares equal through VectorPoint.CompareTo. Any difference, or an argument that is not
        /// a Feature, gives -1 and never 1. UID is not part of the comparison.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is Feature)
            {
                Feature feature = obj as Feature;
                if (String.Compare(id, feature.ID, true) != 0 ||
                    coordinateType != feature.coordinateType ||
                    (theoPoint != null && (theoPoint as VectorPoint).CompareTo(feature.TheoPoint) != 0) ||
                    (measPoint != null && (measPoint as VectorPoint).CompareTo(feature.MeasPoint) != 0))
                    return -1;
                else
                    return 0;
            }
            else
                return -1;
        }

        /// <summary>
        /// Mimic the CompareTo method at legacy Pcdmis feature element
        /// </summary>
        public virtual int CompareWithPatternTo(object obj, double offsetX, double offsetY, double offsetZ)
        {
            // Unlike CompareTo, an argument that is not a Feature throws NotSupportedException
            // instead of returning -1.
            if (obj is Feature)
            {
                Feature feature = obj as Feature;
                // Passes when obj's theoretical point equals this one shifted by the offset,
                // within 0.00001 on each axis. For example, this X = 10, obj X = 15 and offsetX =
                // 5 give |15 - 10 - 5| = 0, a match, while offsetX = 4 gives 1 and returns -1.
                // Vectors, IDs and measured points are ignored.
                if ( Math.Abs(feature.TheoPoint.Point.X - TheoPoint.Point.X - offsetX) > 0.00001 ||
                     Math.Abs(feature.TheoPoint.Point.Y - TheoPoint.Point.Y - offsetY) > 0.00001 ||
                     Math.Abs(feature.TheoPoint.Point.Z - TheoPoint.Point.Z - offsetZ) > 0.00001)
                    return -1;
                else
                    return 0;
            }
            else
                throw new NotSupportedException();
        }
        #endregion
        #region __________________________________________________PCDMIS Function__________________________________________________
        public override bool fromPcdmisCommand(Command cmd)
        {
            try
            {
                FeatCmd dataPcdmis = cmd.FeatureCommand;
                // ID, UID and CoordinateType are assigned before the point reads, so if a later
                // read fails and the method returns false, these three already hold the command's
                // values.
                ID = cmd.ID;
                int id1 = 0, id2 = 0;
                cmd.GetUniqueID(ref id1, ref id2);
                // Joins the two integers as decimal text with no separator, e.g. 12 and 345 give
                // "12345".
                UID = id1.ToString() + id2.ToString();
                string strCoordType = cmd.GetText(ENUM_FIELD_TYPES.COORD_TYPE, 0);
                CoordinateType = strCoordType.Equals("POLAR")? CoordinateTypeEnum.POLAR:CoordinateTypeEnum.CARTESIAN;

                // The same six locals serve the measured read and then the theoretical read; each
                // successful GetPoint and GetVector pair overwrites all six before a VectorPoint
                // is built from them.
                double x = 0, y = 0, z = 0, i = 0, j = 0, k = 0;
                // Measured data are read first. If either the centroid or the vector read reports
                // failure, the thrown exception is caught below and the theoretical data are never
                // read.
                if (dataPcdmis.GetPoint(FPOINT_TYPES.FPOINT_CENTROID, FDATA_DATASET.FDATA_MEAS, ref x, ref y, ref z) &&
                    dataPcdmis.GetVector(FVECTOR_TYPES.FVECTOR_VECTOR, FDATA_DATASET.FDATA_MEAS, ref i, ref j, ref k))
                {
                    MeasPoint = new VectorPoint(x, y, z, i, j, k);
                }
                else
                    throw new Exception("Failed to read PC-DMIS command");

                // Analyze theoritical point and vector
                if (dataPcdmis.GetPoint(FPOINT_TYPES.FPOINT_CENTROID, FDATA_DATASET.FDATA_THEO, ref x, ref y, ref z) &&
                    dataPcdmis.GetVector(FVECTOR_TYPES.FVECTOR_VECTOR, FDATA_DATASET.FDATA_THEO, ref i, ref j, ref k))
                {
                    TheoPoint = new VectorPoint(x, y, z, i, j, k);
                }
                else
                    throw new Exception("Failed to read PC-DMIS command");
            }
            catch (Exception)
            {
                // Any exception, including those raised by the PCDLRN calls, becomes a false
                // result with no detail on which step failed.
                return false;
            }
            return true;
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            try
            {
                cmd.ID = ID;
                // SHOW_DETAILS is written as "NO" whatever the command held before.
                cmd.PutText("NO", ENUM_FIELD_TYPES.SHOW_DETAILS, 1);
                // The enum name is written, so POLAR round-trips through fromPcdmisCommand's
                // "POLAR" check.
                cmd.PutText(CoordinateType.ToString(), ENUM_FIELD_TYPES.COORD_TYPE, 0);

                // With no theoretical point, only the ID, the detail flag and the coordinate type
                // are written, and the call still reports success.
                if (TheoPoint == null)
                    return true;
                // Vectors go to the I, J and K fields in both branches. In the polar branch the X,
                // Y and Z of each point are written into the R, A and H fields, so a polar feature
                // keeps radius, angle and height in those three components.
                if (CoordinateType == CoordinateTypeEnum.CARTESIAN)
                {
                    cmd.PutText(this.TheoPoint.Vector.I.ToString(), ENUM_FIELD_TYPES.THEO_I, 0);
                    cmd.PutText(this.TheoPoint.Vector.J.ToString(), ENUM_FIELD_TYPES.THEO_J, 0);
                    cmd.PutText(this.TheoPoint.Vector.K.ToString(), ENUM_FIELD_TYPES.THEO_K, 0);
                    cmd.PutText(this.TheoPoint.Point.X.ToString(), ENUM_FIELD_TYPES.THEO_X, 0);
                    cmd.PutText(this.TheoPoint.Point.Y.ToString(), ENUM_FIELD_TYPES.THEO_Y, 0);
                    cmd.PutText(this.TheoPoint.Point.Z.ToString(), ENUM_FIELD_TYPES.THEO_Z, 0);
                    cmd.PutText(this.MeasPoint.Vector.I.ToString(), ENUM_FIELD_TYPES.MEAS_I, 0);
                    cmd.PutText(this.MeasPoint.Vector.J.ToString(), ENUM_FIELD_TYPES.MEAS_J, 0);
                    cmd.PutText(this.MeasPoint.Vector.K.ToString(), ENUM_FIELD_TYPES.MEAS_K, 0);
                    cmd.PutText(this.MeasPoint.Point.X.ToString(), ENUM_FIELD_TYPES.MEAS_X, 0);
                    cmd.PutText(this.MeasPoint.Point.Y.ToString(), ENUM_FIELD_TYPES.MEAS_Y, 0);
                    cmd.PutText(this.MeasPoint.Point.Z.ToString(), ENUM_FIELD_TYPES.MEAS_Z, 0);
                }
                else
                {
                    cmd.PutText(this.TheoPoint.Vector.I.ToString(), ENUM_FIELD_TYPES.THEO_I, 0);
                    cmd.PutText(this.TheoPoint.Vector.J.ToString(), ENUM_FIELD_TYPES.THEO_J, 0);
                    cmd.PutText(this.TheoPoint.Vector.K.ToString(), ENUM_FIELD_TYPES.THEO_K, 0);
                    cmd.PutText(this.TheoPoint.Point.X.ToString(), ENUM_FIELD_TYPES.THEO_R, 0);
                    cmd.PutText(this.TheoPoint.Point.Y.ToString(), ENUM_FIELD_TYPES.THEO_A, 0);
                    cmd.PutText(this.TheoPoint.Point.Z.ToString(), ENUM_FIELD_TYPES.THEO_H, 0);
                    cmd.PutText(this.MeasPoint.Vector.I.ToString(), ENUM_FIELD_TYPES.MEAS_I, 0);
                    cmd.PutText(this.MeasPoint.Vector.J.ToString(), ENUM_FIELD_TYPES.MEAS_J, 0);
                    cmd.PutText(this.MeasPoint.Vector.K.ToString(), ENUM_FIELD_TYPES.MEAS_K, 0);
                    cmd.PutText(this.MeasPoint.Point.X.ToString(), ENUM_FIELD_TYPES.MEAS_R, 0);
                    cmd.PutText(this.MeasPoint.Point.Y.ToString(), ENUM_FIELD_TYPES.MEAS_A, 0);
                    cmd.PutText(this.MeasPoint.Point.Z.ToString(), ENUM_FIELD_TYPES.MEAS_H, 0);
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
