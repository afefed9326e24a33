/*
 * Holds the parameter sets of several PC-DMIS construction methods, each a BaseMethod subclass
 * that moves its values between properties and fields of a PCDLRN.Command. fromPcdmisCommand reads
 * text fields with TryParse straight into the backing fields, and reads toggle fields as integers
 * cast to enums or compared with an on value. toPcdmisCommand writes the same values back with
 * PutText and SetToggleString, and every read and write method returns true. Clone goes through
 * each class's copy constructor, and CompareTo is an equality test that returns only 0 or -1,
 * comparing doubles with an absolute tolerance of 0.00001. Number text is produced by ToString and
 * parsed by TryParse, both under the current culture.
 */
using Newtonsoft.Json;
using System;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Start and end points come from the SCAN_INITVEC and SCAN_ENDVEC I/J/K fields, and the
    /// discard counts and tolerance from START_NUM, END_NUM and F_TOLERANCE; either point may stay
    /// null if it was never read or set.
    /// </summary>
    public class ScanSegmentMethod : BaseMethod
    {
        private Interfaces.IPoint startPoint;
        public Interfaces.IPoint StartPoint
        {
            get { return startPoint; }
            set { startPoint = value; }
        }

        private Interfaces.IPoint endPoint;
        public Interfaces.IPoint EndPoint
        {
            get { return endPoint; }
            set { endPoint = value; }
        }

        /// <summary>
        /// Whole numbers read from START_NUM and END_NUM; no range is enforced, so a negative value
        /// passes through both reading and writing unchanged.
        /// </summary>
        private int startDiscardNumber;
        public int StartDiscardNumber
        {
            get { return startDiscardNumber; }
            set { startDiscardNumber = value; }
        }

        private int endDiscardNumber;
        public int EndDiscardNumber
        {
            get { return endDiscardNumber; }
            set { endDiscardNumber = value; }
        }

        private double discardTolerance;
        public double DiscardTolerance
        {
            get { return discardTolerance; }
            set { discardTolerance = value; }
        }

        public ScanSegmentMethod() : base()
        {
        }
        /// <summary>
        /// The base is built with its default constructor, so only the fields below are carried
        /// over. Points are cast with as Point before Clone, so they must be Point instances; a
        /// null point stays null in the copy.
        /// </summary>
        public ScanSegmentMethod(ScanSegmentMethod method) : base()
        {
            if (method.StartPoint != null)
                StartPoint = (method.StartPoint as Point).Clone() as Point;
            if (method.EndPoint != null)
                EndPoint = (method.EndPoint as Point).Clone() as Point;
            StartDiscardNumber = method.StartDiscardNumber;
            EndDiscardNumber = method.EndDiscardNumber;
            DiscardTolerance = method.DiscardTolerance;
        }

        /// <summary>
        /// Each point is replaced only when all three of its components parse; if any one fails,
        /// the earlier point stays. The variables s, d and c are reused for the end point after the
        /// start point is built.
        /// </summary>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            double s, d, c;
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_INITVEC_I), out s)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_INITVEC_J), out d)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_INITVEC_K), out c))
            {
                StartPoint = new Point(s, d, c);
            }

            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_ENDVEC_I), out s)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_ENDVEC_J), out d)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_ENDVEC_K), out c))
            {
                EndPoint = new Point(s, d, c);
            }

            // TryParse writes its out value even on failure, so text that will not parse sets the
            // field to 0 rather than keeping the old value; a count of 3 becomes 0 if START_NUM
            // holds no number.
            int.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.START_NUM), out startDiscardNumber);
            int.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.END_NUM), out endDiscardNumber);
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_TOLERANCE), out discardTolerance);
            return true;
        }

        /// <summary>
        /// Null points are skipped, leaving those six command fields as they were, while the two
        /// counts and the tolerance are always written.
        /// </summary>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (StartPoint != null)
            {
                cmd.PutText(StartPoint.X.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_INITVEC_I);
                cmd.PutText(StartPoint.Y.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_INITVEC_J);
                cmd.PutText(StartPoint.Z.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_INITVEC_K);
            }

            if (EndPoint != null)
            {
                cmd.PutText(EndPoint.X.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_ENDVEC_I);
                cmd.PutText(EndPoint.Y.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_ENDVEC_J);
                cmd.PutText(EndPoint.Z.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_ENDVEC_K);
            }

            cmd.PutText(StartDiscardNumber.ToString(), PCDLRN.ENUM_FIELD_TYPES.START_NUM);
            cmd.PutText(EndDiscardNumber.ToString(), PCDLRN.ENUM_FIELD_TYPES.END_NUM);
            cmd.PutText(DiscardTolerance.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_TOLERANCE);

            return true;
        }

        public override object Clone()
        {
            return new ScanSegmentMethod(this);
        }

        /// <summary>
        /// Doubles compare within 0.00001: tolerances 0.1 and 0.100004 match, 0.1 and 0.10002 do
        /// not. Points are compared only when this object's point is non-null, so a null StartPoint
        /// here matches any StartPoint in obj.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is ScanSegmentMethod)
            {
                ScanSegmentMethod m = obj as ScanSegmentMethod;
                if (Math.Abs(DiscardTolerance - m.DiscardTolerance) > 0.00001
                    || StartDiscardNumber != m.StartDiscardNumber || EndDiscardNumber != m.EndDiscardNumber
                    || (StartPoint != null && (StartPoint as Point).CompareTo(m.StartPoint) != 0)
                    || (EndPoint != null && (EndPoint as Point).CompareTo(m.EndPoint) != 0))
                    return -1;
                return 0;
            }
            return -1;
        }
    }
    /// <summary>
    /// Offset type, offset distance and surface vector for a line offset construction;
    /// SurfaceVector starts as a new Vector so toPcdmisCommand has components to write even if none
    /// was ever read.
    /// </summary>
    public class LineOffsetMethod : BaseMethod
    {
        private ConstructedLineOffsetTypeEnum offsetType = ConstructedLineOffsetTypeEnum.MultiPoint;
        public ConstructedLineOffsetTypeEnum OffsetType
        {
            get { return offsetType; }
            set { offsetType = value; }
        }

        private double offset;
        public double Offset
        {
            get { return offset; }
            set { offset = value; }
        }

        private Interfaces.IVector surfaceVector = new Vector();
        public Interfaces.IVector SurfaceVector
        {
            get { return surfaceVector; }
            set { surfaceVector = value; }
        }

        public LineOffsetMethod() : base()
        {
        }

        /// <summary>
        /// SurfaceVector must be a Vector instance, since it is cast with as Vector before Clone;
        /// the base is built fresh rather than copied.
        /// </summary>
        public LineOffsetMethod(LineOffsetMethod method) : base()
        {
            OffsetType = method.OffsetType;
            Offset = method.Offset;
            SurfaceVector = (method.SurfaceVector as Vector).Clone() as Vector;
        }

        /// <summary>
        /// The toggle is read at index 0 and the offset at index 1 of F_OFFSET. An offset that does
        /// not parse becomes 0, but the vector is replaced only when all three SURFVEC components
        /// parse, so otherwise the current vector stays.
        /// </summary>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            OffsetType = (ConstructedLineOffsetTypeEnum)cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.OFFSET_LINE_METHOD, 0);
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_OFFSET, 1), out offset);

            double i, j, k;
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SURFVEC_I), out i)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SURFVEC_J), out j)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SURFVEC_K), out k))
            {
                SurfaceVector = new Vector(i, j, k);
            }
            return true;
        }

        /// <summary>
        /// Writes through the surfaceVector field rather than the property, so SurfaceVector must
        /// not have been set to null before this call.
        /// </summary>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            cmd.SetToggleString((int)OffsetType, PCDLRN.ENUM_FIELD_TYPES.OFFSET_LINE_METHOD);
            cmd.PutText(Offset.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_OFFSET, 1);

            cmd.PutText(surfaceVector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.SURFVEC_I);
            cmd.PutText(surfaceVector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.SURFVEC_J);
            cmd.PutText(surfaceVector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.SURFVEC_K);

            return true;
        }

        public override object Clone()
        {
            return new LineOffsetMethod(this);
        }

        /// <summary>
        /// Offset compares within 0.00001, so 1.5 and 1.500004 match. The vector check is left to
        /// Vector.CompareTo after casting, so both SurfaceVector values must be Vector instances.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is LineOffsetMethod)
            {
                LineOffsetMethod m = obj as LineOffsetMethod;
                if (OffsetType != m.OffsetType || Math.Abs(Offset - m.Offset) > 0.00001
                    || (SurfaceVector as Vector).CompareTo(m.SurfaceVector) != 0)
                    return -1;
                return 0;
            }
            return -1;
        }
    }
    /// <summary>
    /// Carries one toggle, CURVE_TYPE, as a CurveTypeEnum defaulting to Dependent; the enum's
    /// numbers must equal the toggle values, since they are cast directly in both directions.
    /// </summary>
    public class CastMethod : BaseMethod
    {
        private CurveTypeEnum curveType = CurveTypeEnum.Dependent;
        public CurveTypeEnum CurveType
        {
            get { return curveType; }
            set { curveType = value; }
        }

        public CastMethod() : base()
        {
        }
        public CastMethod(CastMethod method) : base()
        {
            CurveType = method.CurveType;
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            CurveType = (CurveTypeEnum)cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.CURVE_TYPE);
            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            cmd.SetToggleString((int)CurveType, PCDLRN.ENUM_FIELD_TYPES.CURVE_TYPE);
            return true;
        }

        public override object Clone()
        {
            return new CastMethod(this);
        }

        public override int CompareTo(object obj)
        {
            if (obj is CastMethod)
            {
                CastMethod m = obj as CastMethod;
                if (CurveType != m.CurveType)
                    return -1;
                return 0;
            }
            return -1;
        }
    }
    /// <summary>
    /// Holds the settings read from the SKIP_NUM, WEIGHT, USE_3DFILTER, F_TOLERANCE and
    /// TWO_D_THREE_D_TYPE fields; ConstructedPlane assigns a new one for both CONST_BFRE_PLANE and
    /// CONST_BF_PLANE commands.
    /// </summary>
    public class BestFitMethod : BaseMethod
    {
        /// <summary>
        /// Toggle values for the two on/off fields. Reading treats only 2 as true, so 1, 0 or any
        /// other value reads as false, and writing maps true to 2 and false to 1.
        /// </summary>
        private const int ToggleOn = 2;
        private const int ToggleOff = 1;

        private bool removeOutliers;
        public bool RemoveOutliers
        {
            get { return removeOutliers; }
            set { removeOutliers = value; }
        }

        private double outlierStdDevMultiplier;
        public double OutlierStdDevMultiplier
        {
            get { return outlierStdDevMultiplier; }
            set { outlierStdDevMultiplier = value; }
        }

        private bool useFilter;
        public bool UseFilter
        {
            get { return useFilter; }
            set { useFilter = value; }
        }

        private double cutoffWavelength;
        public double CutoffWavelength
        {
            get { return cutoffWavelength; }
            set { cutoffWavelength = value; }
        }

        private TwoDThreeDTypeEnum twoDThreeDType;
        public TwoDThreeDTypeEnum TwoDThreeDType
        {
            get { return twoDThreeDType; }
            set { twoDThreeDType = value; }
        }

        public BestFitMethod() : base()
        {
        }
        public BestFitMethod(BestFitMethod method) : base()
        {
            RemoveOutliers = method.RemoveOutliers;
            TwoDThreeDType = method.TwoDThreeDType;
            OutlierStdDevMultiplier = method.OutlierStdDevMultiplier;
            UseFilter = method.UseFilter;
            CutoffWavelength = method.CutoffWavelength;
        }

        /// <summary>
        /// The two doubles go straight into their backing fields through TryParse, so text that
        /// does not parse sets them to 0. TWO_D_THREE_D_TYPE is cast to the enum without a range
        /// check.
        /// </summary>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            RemoveOutliers = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.SKIP_NUM) == ToggleOn;
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.WEIGHT), out outlierStdDevMultiplier);
            UseFilter = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.USE_3DFILTER) == ToggleOn;
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_TOLERANCE), out cutoffWavelength);
            TwoDThreeDType = (TwoDThreeDTypeEnum)cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.TWO_D_THREE_D_TYPE);
            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            cmd.SetToggleString(RemoveOutliers ? ToggleOn : ToggleOff,
                PCDLRN.ENUM_FIELD_TYPES.SKIP_NUM);
            cmd.PutText(OutlierStdDevMultiplier.ToString(), PCDLRN.ENUM_FIELD_TYPES.WEIGHT);
            cmd.SetToggleString(UseFilter ? ToggleOn : ToggleOff,
                PCDLRN.ENUM_FIELD_TYPES.USE_3DFILTER);
            cmd.PutText(CutoffWavelength.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_TOLERANCE);
            cmd.SetToggleString((int)TwoDThreeDType, PCDLRN.ENUM_FIELD_TYPES.TWO_D_THREE_D_TYPE);

            return true;
        }

        public override object Clone()
        {
            return new BestFitMethod(this);
        }

        /// <summary>
        /// Example: multipliers 2.0 and 2.000005 match, but cutoff wavelengths 0.8 and 0.8001
        /// differ by 0.0001, which exceeds 0.00001, so -1 is returned. The bools and the enum must
        /// match exactly.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is BestFitMethod)
            {
                BestFitMethod m = obj as BestFitMethod;
                if (RemoveOutliers != m.RemoveOutliers
                    || Math.Abs(OutlierStdDevMultiplier - m.OutlierStdDevMultiplier) > 0.00001
                    || UseFilter != m.UseFilter
                    || Math.Abs(CutoffWavelength - m.CutoffWavelength) > 0.00001
                    || TwoDThreeDType != m.TwoDThreeDType)
                    return -1;
                return 0;
            }
            return -1;
        }
    }
    /// <summary>
    /// Keeps the AXIS toggle as an AlignmentMethodAxisTypeEnum, WORKPLANE until read;
    /// ConstructedPlane assigns a new one of these for alignment planes.
    /// </summary>
    public class AlignmentMethod : BaseMethod
    {
        private AlignmentMethodAxisTypeEnum axis = AlignmentMethodAxisTypeEnum.WORKPLANE;
        public AlignmentMethodAxisTypeEnum Axis
        {
            get { return axis; }
            set { axis = value; }
        }

        public AlignmentMethod() : base()
        {
        }
        public AlignmentMethod(AlignmentMethod method) : base()
        {
            Axis = method.Axis;
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            Axis = (AlignmentMethodAxisTypeEnum)cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.AXIS);
            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            cmd.SetToggleString((int)Axis, PCDLRN.ENUM_FIELD_TYPES.AXIS);
            return true;
        }

        public override object Clone()
        {
            return new AlignmentMethod(this);
        }

        public override int CompareTo(object obj)
        {
            if (obj is AlignmentMethod)
            {
                AlignmentMethod m = obj as AlignmentMethod;
                if (Axis != m.Axis)
                    return -1;
                return 0;
            }
            return -1;
        }
    }
    /// <summary>
    /// X, Y and Z offsets are the 1st, 2nd and 3rd entries of the indexed F_OFFSET field, and they
    /// are read and written at the same indices.
    /// </summary>
    public class PointOffsetMethod : BaseMethod
    {
        private double offsetX;
        public double OffsetX
        {
            get { return offsetX; }
            set { offsetX = value; }
        }

        private double offsetY;
        public double OffsetY
        {
            get { return offsetY; }
            set { offsetY = value; }
        }

        private double offsetZ;
        public double OffsetZ
        {
            get { return offsetZ; }
            set { offsetZ = value; }
        }

        public PointOffsetMethod() : base()
        {
        }

        public PointOffsetMethod(PointOffsetMethod method) : base()
        {
            OffsetX = method.OffsetX;
            OffsetY = method.OffsetY;
            OffsetZ = method.OffsetZ;
        }

        /// <summary>
        /// Each component is parsed on its own, so one whose text does not parse becomes 0 through
        /// TryParse while the others keep their parsed values.
        /// </summary>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_OFFSET, 1), out offsetX);
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_OFFSET, 2), out offsetY);
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_OFFSET, 3), out offsetZ);
            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            cmd.PutText(OffsetX.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_OFFSET, 1);
            cmd.PutText(OffsetY.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_OFFSET, 2);
            cmd.PutText(OffsetZ.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_OFFSET, 3);

            return true;
        }

        public override object Clone()
        {
            return new PointOffsetMethod(this);
        }

        /// <summary>
        /// Each component compares within 0.00001, so offsets (1, 2, 3) and (1, 2, 3.000009) match,
        /// while any single component off by more gives -1.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is PointOffsetMethod)
            {
                PointOffsetMethod m = obj as PointOffsetMethod;
                if (Math.Abs(OffsetX - m.OffsetX) > 0.00001
                    || Math.Abs(OffsetY - m.OffsetY) > 0.00001
                    || Math.Abs(OffsetZ - m.OffsetZ) > 0.00001)
                    return -1;
                return 0;
            }
            return -1;
        }
    }
    /// <summary>
    /// Holds one double from the DISTANCE field. Reading sets it to 0 if the text does not parse,
    /// and CompareTo treats values within 0.00001 as equal.
    /// </summary>
    public class PointVectorDistanceMethod : BaseMethod
    {
        private double distance;
        public double Distance
        {
            get { return distance; }
            set { distance = value; }
        }

        public PointVectorDistanceMethod() : base()
        {
        }

        public PointVectorDistanceMethod(PointVectorDistanceMethod method) : base()
        {
            Distance = method.Distance;
        }

        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.DISTANCE), out distance);
            return true;
        }

        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            cmd.PutText(Distance.ToString(), PCDLRN.ENUM_FIELD_TYPES.DISTANCE);
            return true;
        }

        public override object Clone()
        {
            return new PointVectorDistanceMethod(this);
        }

        public override int CompareTo(object obj)
        {
            if (obj is PointVectorDistanceMethod)
            {
                PointVectorDistanceMethod m = obj as PointVectorDistanceMethod;
                if (Math.Abs(Distance - m.Distance) > 0.00001)
                    return -1;
                return 0;
            }
            return -1;
        }
    }
}
