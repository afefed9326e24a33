/*
 * Maps a measured-line command to and from an object holding the work plane, the bound type, the
 * theoretical and measured start and end points, the theoretical and measured surface vectors, the
 * lengths and the hits. Reading runs the type check, then the base class read, then this class's
 * fields, and finally the hits. Writing follows the same order. CreateCommand adds a line command
 * to a part program, fills it and closes it with an end marker. The copy constructor deep-copies
 * points, vectors and hits, and CompareTo compares each of them to decide equality.
 */
using System;
using System.Collections.Generic;
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    public class MeasuredLine : MeasuredFeature
    {
        /// <summary>
        /// ZPLUS is also the value fromPcdmisCommand falls back to for an unrecognised work plane.
        /// </summary>
        private WorkPlaneTypeEnum workPlane = WorkPlaneTypeEnum.ZPLUS;
        private BoundTypeEnum boundType = BoundTypeEnum.UNBOUNDED;
        private IPoint theoStartPoint;                  // Coordinates of the start point from CAD
        private IPoint theoEndPoint;                    // Coordinates of the end point from CAD
        private IPoint measStartPoint;                  // Coordinates of the measured start point
        private IPoint measEndPoint;                    // Coordinates of the measured end point
        private IVector theoSurfaceVector;                                            // Surface Vector from CAD (not Surface Normal)
        private IVector measSurfaceVector;                                            // Surface Vector from Meas Data (not Surface Normal)
        private double theoLength;
        private double measLength;

        /// <summary>
        /// The copy constructor clones this object rather than sharing it.
        /// </summary>
        private BasicHits hits;

        #region Properties
        public WorkPlaneTypeEnum WorkPlane
        {
            get { return workPlane; }
            set { workPlane = value; }
        }

        public BoundTypeEnum BoundType
        {
            get { return boundType; }
            set { boundType = value; }
        }
        /// <summary>
        /// The setters accept any IPoint, but the copy constructor and CompareTo cast these fields
        /// to Point. Values assigned here need to be Point instances for those two members to work.
        /// </summary>
        public IPoint TheoStartPoint
        {
            get { return theoStartPoint; }
            set { theoStartPoint = value; }
        }

        public IPoint TheoEndPoint
        {
            get { return theoEndPoint; }
            set { theoEndPoint = value; }
        }
        public IPoint MeasStartPoint
        {
            get { return measStartPoint; }
            set { measStartPoint = value; }
        }

        public IPoint MeasEndPoint
        {
            get { return measEndPoint; }
            set { measEndPoint = value; }
        }
        /// <summary>
        /// The same applies to both surface vectors, which are cast to Vector when copied or
        /// compared.
        /// </summary>
        public IVector TheoSurfaceVector
        {
            get { return theoSurfaceVector; }
            set { theoSurfaceVector = value; }
        }
        public IVector MeasSurfaceVector
        {
            get { return measSurfaceVector; }
            set { measSurfaceVector = value; }
        }
        public double TheoLength
        {
            get { return theoLength; }
            set { theoLength = value; }
        }
        public double MeasLength
        {
            get { return measLength; }
            set { measLength = value; }
        }

        /// <summary>
        /// A new list is built on every read, so callers can change it freely.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes => new List<OBTYPE> { OBTYPE.MEASURED_LINE };

        public BasicHits Hits { get => hits; set => hits = value; }
        #endregion

        /// <summary>
        /// Each reference field gets its own new object, so a default line can be written, cloned
        /// or compared without null checks.
        /// </summary>
        public MeasuredLine() : base()
        {
            workPlane = WorkPlaneTypeEnum.ZPLUS;
            boundType = BoundTypeEnum.UNBOUNDED;
            theoStartPoint = new Point();
            theoEndPoint = new Point();
            measStartPoint = new Point();
            measEndPoint = new Point();
            theoSurfaceVector = new Vector();
            measSurfaceVector = new Vector();
            theoLength = 0.0;
            measLength = 0.0;

            this.hits = new BasicHits();
        }

        /// <summary>
        /// Hits is created before the read because fromPcdmisCommand fills it in place. The point
        /// and vector fields keep their default values if the type check or the base read fails.
        /// </summary>
        public MeasuredLine(Command cmd) : this()
        {
            this.hits = new BasicHits();
            this.fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Each point and vector is cast to its concrete type and cloned, so the copy shares no
        /// mutable object with the source.
        /// </summary>
        public MeasuredLine(MeasuredLine input) : base(input)
        {
            this.workPlane = input.WorkPlane;
            this.boundType = input.BoundType;
            this.theoStartPoint = (input.TheoStartPoint as Point).Clone() as Point;
            this.theoEndPoint = (input.TheoEndPoint as Point).Clone() as Point;
            this.measStartPoint = (input.MeasStartPoint as Point).Clone() as Point;
            this.measEndPoint = (input.MeasEndPoint as Point).Clone() as Point;
            this.theoSurfaceVector = (input.TheoSurfaceVector as Vector).Clone() as Vector;
            this.measSurfaceVector = (input.MeasSurfaceVector as Vector).Clone() as Vector;
            this.theoLength = input.TheoLength;
            this.measLength = input.MeasLength;
            this.Hits = input.Hits.Clone() as BasicHits;
        }

        public override bool fromPcdmisCommand(Command cmd)
        {
            // Only MEASURED_LINE passes. Other types return false before any field is touched.
            if (cmd.Type != OBTYPE.MEASURED_LINE)
                return false;
            else
            {
                // A parse failure inside this block yields false, but fields assigned before the
                // failing line stay changed. For example, bad text in THEO_EY leaves a new
                // theoStartPoint and a new theoEndPoint with only X set.
                try
                {
                    if (base.fromPcdmisCommand(cmd) == true)
                    {
                        // Each point is replaced by a new object rather than updated in place, so
                        // objects handed out earlier through the properties keep their old
                        // coordinates.
                        theoStartPoint = new Point();
                        theoStartPoint.X = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_SX, 0));
                        theoStartPoint.Y = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_SY, 0));
                        theoStartPoint.Z = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_SZ, 0));
                        theoEndPoint = new Point();
                        theoEndPoint.X = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_EX, 0));
                        theoEndPoint.Y = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_EY, 0));
                        theoEndPoint.Z = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_EZ, 0));
                        measStartPoint = new Point();
                        measStartPoint.X = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.MEAS_SX, 0));
                        measStartPoint.Y = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.MEAS_SY, 0));
                        measStartPoint.Z = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.MEAS_SZ, 0));
                        measEndPoint = new Point();
                        measEndPoint.X = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.MEAS_EX, 0));
                        measEndPoint.Y = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.MEAS_EY, 0));
                        measEndPoint.Z = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.MEAS_EZ, 0));
                        // The theoretical vector comes from the SURFVEC fields and the measured
                        // one from the SURFVEC_MEAS fields.
                        theoSurfaceVector = new Vector();
                        theoSurfaceVector.I = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.SURFVEC_I, 0));
                        theoSurfaceVector.J = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.SURFVEC_J, 0));
                        theoSurfaceVector.K = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.SURFVEC_K, 0));
                        measSurfaceVector = new Vector();
                        measSurfaceVector.I = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.SURFVEC_MEAS_I, 0));
                        measSurfaceVector.J = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.SURFVEC_MEAS_J, 0));
                        measSurfaceVector.K = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.SURFVEC_MEAS_K, 0));
                        TheoLength = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.THEO_LENGTH, 0));
                        MeasLength = Convert.ToDouble(cmd.GetText(ENUM_FIELD_TYPES.MEAS_LENGTH, 0));
                        // Only the exact text UNBOUNDED keeps UNBOUNDED. The comparison is
                        // case-sensitive, so unbounded, an empty string or any other text gives
                        // BOUNDED.
                        boundType = BoundTypeEnum.UNBOUNDED;
                        if (cmd.GetText(ENUM_FIELD_TYPES.BOUND_TYPE, 0).CompareTo("UNBOUNDED") != 0)
                            boundType = BoundTypeEnum.BOUNDED;
                        // Work plane names are compared case-insensitively, so yminus gives
                        // YMINUS. ZPLUS is set first and stays for ZPLUS itself or for any
                        // unrecognised text.
                        String strWorkPlane = cmd.GetText(ENUM_FIELD_TYPES.MEASURED_2D3D_TYPE, 0);
                        workPlane = WorkPlaneTypeEnum.ZPLUS;
                        if (String.Compare(strWorkPlane, "XPLUS", true) == 0)
                            workPlane = WorkPlaneTypeEnum.XPLUS;
                        else if (String.Compare(strWorkPlane, "XMINUS", true) == 0)
                            workPlane = WorkPlaneTypeEnum.XMINUS;
                        else if (String.Compare(strWorkPlane, "YPLUS", true) == 0)
                            workPlane = WorkPlaneTypeEnum.YPLUS;
                        else if (String.Compare(strWorkPlane, "YMINUS", true) == 0)
                            workPlane = WorkPlaneTypeEnum.YMINUS;
                        else if (String.Compare(strWorkPlane, "ZMINUS", true) == 0)
                            workPlane = WorkPlaneTypeEnum.ZMINUS;

                        // Hits are read last, after every line-specific field.
                        this.Hits.fromPcdmisCommand(cmd);

                    }
                    else
                        return false;
                }
                catch (Exception)
                {
                    return false;
                }

                return true;
            }
        }

        public override bool toPcdmisCommand(ref Command cmd)
        {
            try
            {
                // The base write runs first. If it fails, nothing line-specific is written and
                // false is returned.
                if (base.toPcdmisCommand(ref cmd) == true)
                {
                    // The enum's numeric value selects the toggle entry, so the order of the enum
                    // members has to match the command's toggle choices.
                    cmd.SetToggleString((int)boundType, ENUM_FIELD_TYPES.BOUND_TYPE, 0);
                    cmd.SetToggleString((int)workPlane, ENUM_FIELD_TYPES.MEASURED_2D3D_TYPE, 0);
                    cmd.PutText(this.theoLength.ToString(), ENUM_FIELD_TYPES.THEO_LENGTH, 0);
                    cmd.PutText(this.measLength.ToString(), ENUM_FIELD_TYPES.MEAS_LENGTH, 0);

                    cmd.PutText(this.theoStartPoint.X.ToString(), ENUM_FIELD_TYPES.THEO_SX, 0);
                    cmd.PutText(this.theoStartPoint.Y.ToString(), ENUM_FIELD_TYPES.THEO_SY, 0);
                    cmd.PutText(this.theoStartPoint.Z.ToString(), ENUM_FIELD_TYPES.THEO_SZ, 0);

                    cmd.PutText(this.theoEndPoint.X.ToString(), ENUM_FIELD_TYPES.THEO_EX, 0);
                    cmd.PutText(this.theoEndPoint.Y.ToString(), ENUM_FIELD_TYPES.THEO_EY, 0);
                    cmd.PutText(this.theoEndPoint.Z.ToString(), ENUM_FIELD_TYPES.THEO_EZ, 0);

                    cmd.PutText(this.measStartPoint.X.ToString(), ENUM_FIELD_TYPES.MEAS_SX, 0);
                    cmd.PutText(this.measStartPoint.Y.ToString(), ENUM_FIELD_TYPES.MEAS_SY, 0);
                    cmd.PutText(this.measStartPoint.Z.ToString(), ENUM_FIELD_TYPES.MEAS_SZ, 0);

                    cmd.PutText(this.measEndPoint.X.ToString(), ENUM_FIELD_TYPES.MEAS_EX, 0);
                    cmd.PutText(this.measEndPoint.Y.ToString(), ENUM_FIELD_TYPES.MEAS_EY, 0);
                    cmd.PutText(this.measEndPoint.Z.ToString(), ENUM_FIELD_TYPES.MEAS_EZ, 0);

                    cmd.PutText(this.theoSurfaceVector.I.ToString(), ENUM_FIELD_TYPES.SURFVEC_I, 0);
                    cmd.PutText(this.theoSurfaceVector.J.ToString(), ENUM_FIELD_TYPES.SURFVEC_J, 0);
                    cmd.PutText(this.theoSurfaceVector.K.ToString(), ENUM_FIELD_TYPES.SURFVEC_K, 0);

                    cmd.PutText(this.measSurfaceVector.I.ToString(), ENUM_FIELD_TYPES.SURFVEC_MEAS_I, 0);
                    cmd.PutText(this.measSurfaceVector.J.ToString(), ENUM_FIELD_TYPES.SURFVEC_MEAS_J, 0);
                    cmd.PutText(this.measSurfaceVector.K.ToString(), ENUM_FIELD_TYPES.SURFVEC_MEAS_K, 0);

                    // Hits go out last, after all line fields.
                    this.Hits.toPcdmisCommand(ref cmd);
                }
                else
                    return false;
            }
            catch (Exception)
            {
                return false;
            }

            return true;
        }

        /// <summary>
        /// Adds the command, fills it, and appends END_MEASURED_FEATURE only when the fill
        /// succeeded. The command, or null if Add returned null, is returned in every case.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmdML = partProgram.Commands.Add(OBTYPE.MEASURED_LINE, true);
            if (cmdML != null)
            {
                if (this.toPcdmisCommand(ref cmdML))
                    partProgram.Commands.Add(OBTYPE.END_MEASURED_FEATURE, true);
            }

            return cmdML;
        }

        /// <summary>
        /// Returns only 0 or -1, so this is an equality test. Points and vectors delegate to their
        /// own CompareTo after this side's fields are cast to Point or Vector. Lengths use exact
        /// double equality, so 1.0 and 1.0000000001 count as different.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (!(obj is MeasuredLine))
                return -1;

            MeasuredLine ml = obj as MeasuredLine;

            if ((base.CompareTo(obj as MeasuredFeature) != 0)
                || this.workPlane != ml.WorkPlane
                || this.boundType != ml.boundType
                || (this.theoStartPoint as Point).CompareTo(ml.TheoStartPoint) != 0
                || (this.theoEndPoint as Point).CompareTo(ml.TheoEndPoint) != 0
                || (this.measStartPoint as Point).CompareTo(ml.MeasStartPoint) != 0
                || (this.measEndPoint as Point).CompareTo(ml.MeasEndPoint) != 0
                || (this.theoSurfaceVector as Vector).CompareTo(ml.TheoSurfaceVector) != 0
                || (this.measSurfaceVector as Vector).CompareTo(ml.MeasSurfaceVector) != 0
                || this.theoLength != ml.TheoLength
                || this.measLength != ml.MeasLength
                || this.Hits.CompareTo(ml.Hits) != 0)
            {
                return -1;
            }

            return 0;
        }

        public override object Clone()
        {
            // Delegates to the copy constructor for a deep copy of points, vectors and hits.
            return new MeasuredLine(this);
        }
    }
}
