/*
 * Holds one PC-DMIS feature as an ID, a unique ID, a coordinate type, and a theoretical and a
 * measured point with vector, and moves it to and from a PC-DMIS command. fromPcdmisCommand fills
 * these from the command's centroid and vector in the measured and theoretical data sets.
 * toPcdmisCommand writes them back as text fields, using the X/Y/Z or R/A/H field set chosen by
 * CoordinateType. Every constructor runs initialize first, so both points start as new VectorPoint
 * objects. Clone and the copy constructor deep-copy the points through VectorPoint.Clone, and
 * CompareTo and CompareWithPatternTo test equality, not order.
 */
using PCDLRN;
using System;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class Feature : Element, IFeature
    {

        /// <summary>
        /// Every constructor overwrites both ID fields through initialize, with "NONAME" and "", so
        /// these initialisers never show.
        /// </summary>
        string id = string.Empty;
        string uid = string.Empty;
        /// <summary>
        /// CARTESIAN unless a command read finds the text POLAR; it decides which field set
        /// toPcdmisCommand writes.
        /// </summary>
        CoordinateTypeEnum coordinateType = CoordinateTypeEnum.CARTESIAN;
        /// <summary>
        /// Non-null after construction, but the setters accept null; CompareTo and toPcdmisCommand
        /// check TheoPoint for null.
        /// </summary>
        IVectorPoint theoPoint;
        IVectorPoint measPoint;
        # region Properties
        public override string ID
        {
            get => id;
            set => id = value;
        }

        public override string UID
        {
            get => uid;
            set => uid = value;
        }

        public CoordinateTypeEnum CoordinateType
        {
            get => coordinateType;
            set => coordinateType = value;
        }

        public IVectorPoint TheoPoint
        {
            get => theoPoint;
            set => theoPoint = value;
        }

        public IVectorPoint MeasPoint
        {
            get => measPoint;
            set => measPoint = value;
        }
        #endregion

        #region Constructor and initialize
        public Feature():base()
        {
            initialize();
        }

        public Feature(string id) : base()
        {
            initialize();
            // ID is set after initialize because initialize would otherwise replace it with
            // "NONAME".
            this.id = id;
        }

        /// <summary>
        /// A point that is null in the source is left as the fresh VectorPoint from initialize, so
        /// the copy never holds a null point. The as casts expect VectorPoint instances; any other
        /// IVectorPoint type gives null and a NullReferenceException on Clone.
        /// </summary>
        public Feature(Feature feature) : base()
        {
            initialize();
            this.ID = feature.ID;
            this.UID = feature.UID;
            this.CoordinateType = feature.CoordinateType;
            if(feature.TheoPoint != null)
            {
                this.theoPoint = (feature.TheoPoint as VectorPoint).Clone() as VectorPoint;
            }
            if(feature.MeasPoint != null)
            {
                this.measPoint = (feature.MeasPoint as VectorPoint).Clone() as VectorPoint;
            }
        }

        /// <summary>
        /// Sets the defaults for all constructors; it runs before any copied or passed-in values,
        /// so those values win.
        /// </summary>
        void initialize()
        {
            this.id = "NONAME";
            this.uid = "";
            this.theoPoint = new VectorPoint();
            this.measPoint = new VectorPoint();
        }
        #endregion
        #region methods
        /// <summary>
        /// Builds a new Feature through the default constructor and replaces its fresh points with
        /// clones of this object's points, so the copy shares no point object with the original.
        /// </summary>
        public override object Clone()
        {
            Feature feature = new Feature()
            {
                ID = id,
                UID = uid,
                CoordinateType = coordinateType,
                MeasPoint = (this.measPoint as VectorPoint).Clone() as VectorPoint,
                TheoPoint = (this.theoPoint as VectorPoint).Clone() as VectorPoint,
            };

            return feature;
        }

        /// <summary>
        /// Tests equality only and never returns a positive value. It gives 0 when the IDs match
        /// ignoring case, the coordinate types match and each non-null point of this object
        /// compares equal to the other's. Any difference, or a non-Feature argument, gives -1.
        /// Example: IDs "pnt1" and "PNT1" with equal types and points give 0. UID is not compared.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if(obj is Feature)
            {
                Feature feature = obj as Feature;
                if ((string.Compare(id, feature.ID, true) != 0) ||
                     (this.coordinateType != feature.coordinateType) ||
                     (   (this.theoPoint != null) &&
                    ((this.theoPoint as VectorPoint).CompareTo(feature.TheoPoint) != 0)) ||
                     (   (this.measPoint != null) &&
                    ((this.measPoint as VectorPoint).CompareTo(feature.MeasPoint) != 0)))
                    return -1;
                else
                    return 0;
            }
            else
                return -1;
        }

        /// <summary>
        /// Returns 0 when the other feature's theoretical point equals this one's shifted by the
        /// offsets, within 0.00001 on each axis, and -1 otherwise. Example: this at (10, 5, 0),
        /// offsets (2, 0, 0) and other at (12.000005, 5, 0) differ by 0.000005, 0 and 0, so the
        /// result is 0. Vectors, IDs and measured points are ignored. A non-Feature argument throws
        /// NotSupportedException.
        /// </summary>
        public virtual int CompareWithPatternTo(object obj, double offsetX, double offsetY, double offsetZ)
        {
            if (obj is Feature)
            {
                Feature feature = obj as Feature;
                if((Math.Abs(feature.TheoPoint.Point.X - this.TheoPoint.Point.X - offsetX) > 0.00001) ||
                    (Math.Abs(feature.TheoPoint.Point.Y - this.TheoPoint.Point.Y - offsetY) > 0.00001) ||
                    (Math.Abs(feature.TheoPoint.Point.Z - this.TheoPoint.Point.Z - offsetZ) > 0.00001))
                    return -1;
                else
                    return 0;
            }
            else
                throw new NotSupportedException();
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            try
            {
                // FeatureCommand is cast with as, so a command without a feature yields null and
                // the first GetPoint call throws; the catch turns that into false.
                PCDLRN.FeatCmd featCmd = cmd.FeatureCommand as PCDLRN.FeatCmd;
                this.ID = cmd.ID;
                int major = 0;
                int minor = 0;
                cmd.GetUniqueID(ref major, ref minor); //I don't know what these mean...I just take their value and concatenate them
                // The two numbers are joined as digits with no separator, e.g. major 12 and minor
                // 3 give "123".
                this.UID = major.ToString() + minor.ToString();
                string coordType = cmd.GetText(ENUM_FIELD_TYPES.COORD_TYPE, 0);
                // Only the exact, case-sensitive text "POLAR" selects POLAR; any other text gives
                // CARTESIAN.
                this.CoordinateType = (coordType.Equals("POLAR")) ? CoordinateTypeEnum.POLAR : CoordinateTypeEnum.CARTESIAN;

                // The same six variables serve the measured read and then the theoretical read.
                double x = 0;
                double y = 0;
                double z = 0;
                double i = 0;
                double j = 0;
                double k = 0;

                //Measured
                if (featCmd.GetPoint(PCDLRN.FPOINT_TYPES.FPOINT_CENTROID, PCDLRN.FDATA_DATASET.FDATA_MEAS, ref x, ref y, ref z) &&
                    featCmd.GetVector(PCDLRN.FVECTOR_TYPES.FVECTOR_VECTOR, PCDLRN.FDATA_DATASET.FDATA_MEAS, ref i, ref j, ref k))
                {
                    // Measured is read before theoretical, so when the theoretical read fails
                    // MeasPoint is already replaced while the method returns false.
                    this.MeasPoint = new VectorPoint(x, y, z, i, j, k);
                }
                else
                    throw new Exception("Failed to read PC-DMIS command");

                //Theoretical
                if(featCmd.GetPoint(PCDLRN.FPOINT_TYPES.FPOINT_CENTROID, PCDLRN.FDATA_DATASET.FDATA_THEO, ref x, ref y, ref z) &&
                    featCmd.GetVector(PCDLRN.FVECTOR_TYPES.FVECTOR_VECTOR, PCDLRN.FDATA_DATASET.FDATA_THEO, ref i, ref j, ref k))
                {
                    this.TheoPoint = new VectorPoint(x, y, z, i, j, k);
                }
                else
                    throw new Exception("Failed to read PC-DMIS command");
            }
            catch(Exception)
            {
                // Any failure, including the read errors thrown above, keeps the fields set before
                // it and only reports false.
                return false;
            }

            return true;
        }

        /// <summary>
        /// Writes the ID, sets SHOW_DETAILS to "NO" and writes the CoordinateType name as
        /// COORD_TYPE, then the point data. With a null TheoPoint it stops after those three fields
        /// and returns true. Numbers are written with ToString in the current culture.
        /// </summary>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            try
            {
                cmd.ID = this.ID;
                cmd.PutText("NO", ENUM_FIELD_TYPES.SHOW_DETAILS, 1);
                cmd.PutText(CoordinateType.ToString(), ENUM_FIELD_TYPES.COORD_TYPE);
                if (TheoPoint == null)
                    return true;
                else if (CoordinateType == CoordinateTypeEnum.CARTESIAN)
                {
                    // Cartesian mode writes the point's X, Y and Z to the X/Y/Z fields for both
                    // the theoretical and the measured data.
                    cmd.PutText(TheoPoint.Vector.I.ToString(), ENUM_FIELD_TYPES.THEO_I);
                    cmd.PutText(TheoPoint.Vector.J.ToString(), ENUM_FIELD_TYPES.THEO_J);
                    cmd.PutText(TheoPoint.Vector.K.ToString(), ENUM_FIELD_TYPES.THEO_K);
                    cmd.PutText(TheoPoint.Point.X.ToString(), ENUM_FIELD_TYPES.THEO_X);
                    cmd.PutText(TheoPoint.Point.Y.ToString(), ENUM_FIELD_TYPES.THEO_Y);
                    cmd.PutText(TheoPoint.Point.Z.ToString(), ENUM_FIELD_TYPES.THEO_Z);

                    // MeasPoint is not null-checked. If it is null, the exception is caught and
                    // false is returned after the theoretical fields are already written.
                    cmd.PutText(MeasPoint.Vector.I.ToString(), ENUM_FIELD_TYPES.MEAS_I);
                    cmd.PutText(MeasPoint.Vector.J.ToString(), ENUM_FIELD_TYPES.MEAS_J);
                    cmd.PutText(MeasPoint.Vector.K.ToString(), ENUM_FIELD_TYPES.MEAS_K);
                    cmd.PutText(MeasPoint.Point.X.ToString(), ENUM_FIELD_TYPES.MEAS_X);
                    cmd.PutText(MeasPoint.Point.Y.ToString(), ENUM_FIELD_TYPES.MEAS_Y);
                    cmd.PutText(MeasPoint.Point.Z.ToString(), ENUM_FIELD_TYPES.MEAS_Z);
                }
                else //Polar
                {
                    // The vectors use the same I/J/K fields in both modes.
                    cmd.PutText(TheoPoint.Vector.I.ToString(), ENUM_FIELD_TYPES.THEO_I);
                    cmd.PutText(TheoPoint.Vector.J.ToString(), ENUM_FIELD_TYPES.THEO_J);
                    cmd.PutText(TheoPoint.Vector.K.ToString(), ENUM_FIELD_TYPES.THEO_K);
                    // In polar mode the point's X, Y and Z are written to the R, A and H fields.
                    cmd.PutText(TheoPoint.Point.X.ToString(), ENUM_FIELD_TYPES.THEO_R);
                    cmd.PutText(TheoPoint.Point.Y.ToString(), ENUM_FIELD_TYPES.THEO_A);
                    cmd.PutText(TheoPoint.Point.Z.ToString(), ENUM_FIELD_TYPES.THEO_H);

                    cmd.PutText(MeasPoint.Vector.I.ToString(), ENUM_FIELD_TYPES.MEAS_I);
                    cmd.PutText(MeasPoint.Vector.J.ToString(), ENUM_FIELD_TYPES.MEAS_J);
                    cmd.PutText(MeasPoint.Vector.K.ToString(), ENUM_FIELD_TYPES.MEAS_K);
                    cmd.PutText(MeasPoint.Point.X.ToString(), ENUM_FIELD_TYPES.MEAS_R);
                    cmd.PutText(MeasPoint.Point.Y.ToString(), ENUM_FIELD_TYPES.MEAS_A);
                    cmd.PutText(MeasPoint.Point.Z.ToString(), ENUM_FIELD_TYPES.MEAS_H);
                }
            }
            catch(Exception)
            {
                return false;
            }
            return true;
        }
        #endregion
    }
}
