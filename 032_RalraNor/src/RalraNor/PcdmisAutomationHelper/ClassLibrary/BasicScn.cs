/*
 * Holds the settings of a basic scan and moves them between this object and a PCDLRN command of
 * type BASIC_SCAN_OBJECT. fromPcdmisCommand reads each inherited and own field from the command by
 * field type and slot number, parsing text into numbers and toggle values into booleans or enums,
 * then rebuilds PointList with one ScanPoint per hit; toPcdmisCommand writes the same fields back
 * and lets each ScanPoint write its own data. CreateCommand appends a new scan command to a part
 * program, fills it through toPcdmisCommand and closes it with an end-of-feature command. The copy
 * constructor and Clone make deep copies of the points and vectors, updateWithOffset translates
 * every stored position in place, and CompareTo returns 0 only when all compared settings, modes
 * and points match.
 */
using System;
using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Adds to BaseScan the settings of a basic scan; inherited members such as ID, NumberHits,
    /// TheoreticalStart and the scan vectors are read and written by the same two conversion
    /// methods as the fields below.
    /// </summary>
    public class BasicScn : BaseScan
    {
        #region Fields
        /// <summary>
        /// fromPcdmisCommand assigns the double fields only inside an if around TryParse, so
        /// EndAngle (360), TheoreticalDiameter (0.1), TheoreticalAngle (360) and Pitch (0) keep
        /// their current value when the command text does not parse.
        /// </summary>
        private BasicScnFilterTypeEnum filterType = BasicScnFilterTypeEnum.Distance;
        private IPoint theoretical;
        /// <summary>
        /// fromPcdmisCommand parses straight into this field through out, so unparsable command
        /// text sets it to 0 rather than keeping the old count; crossingTotal is handled the same
        /// way.
        /// </summary>
        private int controlPoints;
        private int crossingTotal;
        /// <summary>
        /// Per-hit scan points owned by this scan; starts empty so the copy constructor can append
        /// to it directly. fromPcdmisCommand clears and refills it, and CompareTo matches it
        /// position by position.
        /// </summary>
        private List<IScanPoint> pointList = new List<IScanPoint>();
        private double _depth;
        private bool _useHSSDAT;
        private bool _useStartEndDelay;
        private double _scanDensity = 2.5;
        private FindNomsTypeEnum basicScnNomsMode = FindNomsTypeEnum.FIND_NOMS;
        private BasicScnHitTypeEnum basicScnHitType = BasicScnHitTypeEnum.Vector;
        private BasicScnBoundaryTypeEnum _boundaryType;
        /// <summary>
        /// Written to the command as its upper-cased enum name and read back through a
        /// case-insensitive enum parse, with the text "Grid Scan" mapped to Grid.
        /// </summary>
        private BasicScnMethodTypeEnum _basicScnMethodType = BasicScnMethodTypeEnum.Line;
        private IVector boundaryPlaneVector;
        private IVector boundaryEndVector;
        private BasicScnLearnModeEnum basicScnLearnMode = BasicScnLearnModeEnum.NORMAL;
        private double startAngle;
        private double endAngle = 360;
        private bool cce = false;
        private BasicScnInOutTypeEnum inOutType;
        private double theoreticalDiameter = 0.1;
        private double theoreticalAngle = 360;
        private double pitch = 0;
        #endregion

        #region Properties
        public IPoint Theoretical
        {
            get { return theoretical; }
            set { theoretical = value; }
        }

        public int ControlPoints
        {
            get { return controlPoints; }
            set { controlPoints = value; }
        }

        public BasicScnFilterTypeEnum FilterType
        {
            get { return filterType; }
            set { filterType = value; }
        }

        public int CrossingTotal
        {
            get { return crossingTotal; }
            set { crossingTotal = value; }
        }

        public List<IScanPoint> PointList
        {
            get { return pointList; }
            set { pointList = value; }
        }

        public double Depth
        {
            get { return _depth; }
            set { _depth = value; }
        }

        public bool UseHSSDAT
        {
            get { return _useHSSDAT; }
            set { _useHSSDAT = value; }
        }

        public bool UseStartEndDelay
        {
            get { return _useStartEndDelay; }
            set { _useStartEndDelay = value; }
        }

        public double ScanDensity
        {
            get { return _scanDensity; }
            set { _scanDensity = value; }
        }

        public FindNomsTypeEnum BasicScnNomsMode
        {
            get { return basicScnNomsMode; }
            set { basicScnNomsMode = value; }
        }

        public BasicScnHitTypeEnum BasicScnHitType
        {
            get { return basicScnHitType; }
            set { basicScnHitType = value; }
        }

        public BasicScnBoundaryTypeEnum BoundaryType
        {
            get { return _boundaryType; }
            set { _boundaryType = value; }
        }

        public BasicScnMethodTypeEnum BasicScnMethodType
        {
            get { return _basicScnMethodType; }
            set { _basicScnMethodType = value; }
        }

        public IVector BoundaryPlaneVector
        {
            get { return boundaryPlaneVector; }
            set { boundaryPlaneVector = value; }
        }

        public IVector BoundaryEndVector
        {
            get { return boundaryEndVector; }
            set { boundaryEndVector = value; }
        }

        public BasicScnLearnModeEnum BasicScnLearnMode
        {
            get { return basicScnLearnMode; }
            set { basicScnLearnMode = value; }
        }

        public double StartAngle
        {
            get { return startAngle; }
            set { startAngle = value; }
        }

        public double EndAngle
        {
            get { return endAngle; }
            set { endAngle = value; }
        }

        public bool CCE
        {
            get { return cce; }
            set { cce = value; }
        }

        public BasicScnInOutTypeEnum InOutType
        {
            get { return inOutType; }
            set { inOutType = value; }
        }

        public double TheoreticalDiameter
        {
            get { return theoreticalDiameter; }
            set { theoreticalDiameter = value; }
        }

        public double TheoreticalAngle
        {
            get { return theoreticalAngle; }
            set { theoreticalAngle = value; }
        }

        public double Pitch
        {
            get { return pitch; }
            set { pitch = value; }
        }

        /// <summary>
        /// Builds a new one-element list on every call; BASIC_SCAN_OBJECT is also the only command
        /// type fromPcdmisCommand and toPcdmisCommand accept.
        /// </summary>
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get { return new List<PCDLRN.OBTYPE>() { PCDLRN.OBTYPE.BASIC_SCAN_OBJECT }; }
        }
        #endregion

        #region Constructors

        /// <summary>
        /// Leaves every field of this class at its initializer value, so PointList is empty and
        /// Theoretical and both boundary vectors are null.
        /// </summary>
        public BasicScn()
        {
        }

        /// <summary>
        /// The bool result of fromPcdmisCommand is discarded, so a null command or one of another
        /// type leaves the object with the same defaults as the parameterless constructor, with no
        /// error raised.
        /// </summary>
        public BasicScn(PCDLRN.Command cmd)
        {
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Deep copy: Theoretical, each scan point and both boundary vectors are cloned, so
        /// offsetting or editing the copy leaves the source unchanged. The casts require the source
        /// to hold the concrete Point, ScanPoint and Vector types; any other implementation of the
        /// interfaces throws InvalidCastException.
        /// </summary>
        public BasicScn(BasicScn scan) : base(scan)
        {
            if (scan.Theoretical != null)
            {
                Theoretical = (Point)((Point)scan.Theoretical).Clone();
            }

            ControlPoints = scan.ControlPoints;
            FilterType = scan.FilterType;
            CrossingTotal = scan.CrossingTotal;
            Depth = scan.Depth;
            UseHSSDAT = scan.UseHSSDAT;
            UseStartEndDelay = scan.UseStartEndDelay;
            // Appends to this instance's own list, created empty by its field initializer, so
            // order and count match the source.
            foreach (IScanPoint point in scan.PointList)
            {
                PointList.Add(((ScanPoint)point).Clone() as ScanPoint);
            }

            ScanDensity = scan.ScanDensity;
            BasicScnNomsMode = scan.BasicScnNomsMode;
            BasicScnHitType = scan.BasicScnHitType;
            BoundaryType = scan.BoundaryType;
            BasicScnMethodType = scan.BasicScnMethodType;
            if (scan.BoundaryPlaneVector != null)
            {
                BoundaryPlaneVector = ((Vector)scan.BoundaryPlaneVector).Clone() as Vector;
            }
            if (scan.BoundaryEndVector != null)
            {
                BoundaryEndVector = ((Vector)scan.BoundaryEndVector).Clone() as Vector;
            }
            BasicScnLearnMode = scan.BasicScnLearnMode;
            StartAngle = scan.StartAngle;
            EndAngle = scan.EndAngle;
            CCE = scan.CCE;
            InOutType = scan.InOutType;
            TheoreticalDiameter = scan.TheoreticalDiameter;
            TheoreticalAngle = scan.TheoreticalAngle;
            Pitch = scan.Pitch;
        }

        #endregion

        #region Methods
        /// <summary>
        /// Translates positions only, after the base class's own update: TheoreticalStart,
        /// TheoreticalEnd, Theoretical and both the theoretical and measured hit of every scan
        /// point are moved in place, and no vector property is changed here. For example an offset
        /// of (1, 0, -2) moves a Theoretical of (10, 5, 3) to (11, 5, 1).
        /// </summary>
        public override void updateWithOffset(double x, double y, double z)
        {
            base.updateWithOffset(x, y, z);

            if (TheoreticalStart != null)
            {
                TheoreticalStart.X += x;
                TheoreticalStart.Y += y;
                TheoreticalStart.Z += z;
            }

            if (TheoreticalEnd != null)
            {
                TheoreticalEnd.X += x;
                TheoreticalEnd.Y += y;
                TheoreticalEnd.Z += z;
            }

            if (Theoretical != null)
            {
                Theoretical.X += x;
                Theoretical.Y += y;
                Theoretical.Z += z;
            }

            // Every point needs a non-null TheoHit and MeasHit with a non-null Point, since they
            // are dereferenced without a check.
            foreach (IScanPoint point in PointList)
            {
                point.TheoHit.Point.X += x;
                point.TheoHit.Point.Y += y;
                point.TheoHit.Point.Z += z;
                point.MeasHit.Point.X += x;
                point.MeasHit.Point.Y += y;
                point.MeasHit.Point.Z += z;
            }
        }

        /// <summary>
        /// Maps command text to a filter type by exact, case-sensitive match; null, unknown text or
        /// a different casing all yield Distance.
        /// </summary>
        protected BasicScnFilterTypeEnum convertBasicScnFilterType(string type)
        {
            BasicScnFilterTypeEnum retVal = BasicScnFilterTypeEnum.Distance;

            switch (type)
            {
                case "Body Axis":
                    retVal = BasicScnFilterTypeEnum.BodyAxis;
                    break;
                case "DISTANCE":
                    retVal = BasicScnFilterTypeEnum.Distance;
                    break;
                case "VARIABLE":
                    retVal = BasicScnFilterTypeEnum.Variable;
                    break;
                case "NULLFILTER":
                    retVal = BasicScnFilterTypeEnum.NullFilter;
                    break;
                default:
                    break;
            }

            return retVal;
        }

        /// <summary>
        /// Inverse of the string overload, so each of the four known types round-trips through the
        /// command text; an undefined enum value gives "DISTANCE".
        /// </summary>
        protected string convertBasicScnFilterType(BasicScnFilterTypeEnum type)
        {
            string retVal = "DISTANCE";

            switch (type)
            {
                case BasicScnFilterTypeEnum.BodyAxis:
                    retVal = "Body Axis";
                    break;
                case BasicScnFilterTypeEnum.Distance:
                    retVal = "DISTANCE";
                    break;
                case BasicScnFilterTypeEnum.Variable:
                    retVal = "VARIABLE";
                    break;
                case BasicScnFilterTypeEnum.NullFilter:
                    retVal = "NULLFILTER";
                    break;
                default:
                    break;
            }

            return retVal;
        }

        /// <summary>
        /// Returns a deep copy built by the copy constructor.
        /// </summary>
        public override object Clone()
        {
            return new BasicScn(this) as BasicScn;
        }

        /// <summary>
        /// Works as an equality test rather than an ordering: it returns 0 when the base
        /// comparison, every listed setting, both modes and all points match, and -1 in every other
        /// case, including when obj is not a BasicScn; it never returns 1.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is BasicScn)
            {
                if (base.CompareTo(obj) != 0)
                {
                    return -1;
                }
                BasicScn other = obj as BasicScn;
                // Doubles count as equal within 0.00001: a Depth of 1.000004 against 1.000012
                // differs by 0.000008 and passes, while 1.0 against 1.00002 fails. A boundary
                // vector or Theoretical is only compared when this object's value is non-null, so
                // a null here matches anything the other holds.
                if (other.ControlPoints != ControlPoints || other.FilterType != FilterType || other.CrossingTotal != CrossingTotal
                    || Math.Abs(other.Depth - Depth) > 0.00001 || other.UseHSSDAT != UseHSSDAT || other.UseStartEndDelay != UseStartEndDelay
                    || other.BasicScnHitType != BasicScnHitType || other.BoundaryType != BoundaryType || (BoundaryPlaneVector != null && ((Vector)BoundaryPlaneVector).CompareTo(other.BoundaryPlaneVector) != 0)
                    || (BoundaryEndVector != null && ((Vector)BoundaryEndVector).CompareTo(other.BoundaryEndVector) != 0)
                    || (Theoretical != null && ((Point)Theoretical).CompareTo(other.Theoretical) != 0)
                    || Math.Abs(other.StartAngle - StartAngle) > 0.00001 || Math.Abs(other.EndAngle - EndAngle) > 0.00001 || other.InOutType != InOutType
                    || Math.Abs(other.TheoreticalDiameter - TheoreticalDiameter) > 0.00001 || other.CCE != CCE || Math.Abs(other.TheoreticalAngle - TheoreticalAngle) > 0.00001
                    || Math.Abs(other.Pitch - Pitch) > 0.00001 || other.BasicScnMethodType != BasicScnMethodType)
                {
                    return -1;
                }
                if (compareModesTo(obj) == -1)
                {
                    return -1;
                }
                // Points are compared in list order, so the same points in a different order make
                // the scans unequal.
                if (PointList.Count != other.PointList.Count)
                {
                    return -1;
                }
                for (int i = 0; i < PointList.Count; i++)
                {
                    if (((ScanPoint)PointList[i]).CompareTo(other.PointList[i]) != 0)
                    {
                        return -1;
                    }
                }

                return 0;
            }
            return -1;
        }

        /// <summary>
        /// Returns false and changes nothing for a null command or one of another type. Otherwise
        /// reads the inherited and own fields from the command; numeric fields are assigned only
        /// when their text parses, and each coordinate or vector triple only when all three parts
        /// parse, since the &amp;&amp; stops at the first failure.
        /// </summary>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            if (cmd == null || cmd.Type != PCDLRN.OBTYPE.BASIC_SCAN_OBJECT)
            {
                return false;
            }

            double x;
            double y;
            double z;
            int n;

            ID = (cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ID, 0));
            // A toggle value of 2 reads as true and any other value as false, matching the 2 or 1
            // that toPcdmisCommand writes.
            ShowDetails = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.SHOW_DETAILS, 0) == 2;
            DisplayHits = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.DISPLAY_HITS, 0) == 2;

            string method = (cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.BSMETHOD_TYPE, 1000001));
            // Grid scans are matched by their text, case-insensitively; any other text is parsed
            // as an enum name. When that parse fails, Enum.TryParse sets the field to the enum's
            // zero value, not the earlier method type.
            if (string.Compare(method, "Grid Scan", true) == 0)
            {
                _basicScnMethodType = BasicScnMethodTypeEnum.Grid;
            }
            else
            {
                Enum.TryParse<BasicScnMethodTypeEnum>(method, true, out _basicScnMethodType);
            }

            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_SX, 1000001), out x)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_SY, 1000001), out y)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_SZ, 1000001), out z))
            {
                TheoreticalStart = new Point(x, y, z);
            }

            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_EX, 1000001), out x)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_EY, 1000001), out y)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_EZ, 1000001), out z))
            {
                TheoreticalEnd = new Point(x, y, z);
            }

            // NumberHits must be read before the point loop at the end, which builds one ScanPoint
            // per hit; if this text fails to parse, the loop uses the NumberHits the object
            // already had.
            if (int.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.N_HITS, 0), out n))
            {
                NumberHits = n;
            }

            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_THICKNESS, 1000001), out x))
            {
                Thickness = x;
            }

            // Reads learn mode and find-noms mode through their converters before the remaining
            // settings.
            modesFromPcdmis(cmd);

            // Toggle values are cast straight to the enum without checking that they name a
            // defined member; BoundaryType and InOutType are read the same way.
            BasicScnHitType = (BasicScnHitTypeEnum)cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.HIT_TYPE, 1000005);

            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_INCREMENT, 1000002), out x))
            {
                Increment = x;
            }

            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_TOLERANCE, 1000006), out x))
            {
                Tolerance = x;
            }

            AutoMove = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.MOVE_TYPE, 1000001) == 2;
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_AUTOMOVE, 1000001), out x))
            {
                AutoMoveDistance = x;
            }
            ProbeCompensation = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.PROBE_COMP, 1000001) == 2;

            BoundaryType = (BasicScnBoundaryTypeEnum)cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.SCAN_BNDRY_TYPE, 1000004);

            // These scan vectors use slot 1000001; the same SCAN_AXISVEC and SCAN_ENDVEC field
            // types are read again with slot 1000004 further down, so the two sets of vectors are
            // stored separately.
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_CUTPLANEVEC_I, 1000001), out x)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_CUTPLANEVEC_J, 1000001), out y)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_CUTPLANEVEC_K, 1000001), out z))
            {
                ScanCutVector = new Vector(x, y, z);
            }

            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_INITVEC_I, 1000001), out x)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_INITVEC_J, 1000001), out y)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_INITVEC_K, 1000001), out z))
            {
                ScanInitialVector = new Vector(x, y, z);
            }

            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_AXISVEC_I, 1000001), out x)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_AXISVEC_J, 1000001), out y)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_AXISVEC_K, 1000001), out z))
            {
                ScanPlaneVector = new Vector(x, y, z);
            }

            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_ENDVEC_I, 1000001), out x)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_ENDVEC_J, 1000001), out y)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_ENDVEC_K, 1000001), out z))
            {
                ScanEndVector = new Vector(x, y, z);
            }

            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_INITDIR_I, 1000001), out x)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_INITDIR_J, 1000001), out y)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_INITDIR_K, 1000001), out z))
            {
                ScanDirectionVector = new Vector(x, y, z);
            }

            // Theoretical is read from slot 1000004, the same slot toPcdmisCommand writes it to,
            // so a round trip reads back the value that was written.
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_X, 1000004), out x)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_Y, 1000004), out y)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_Z, 1000004), out z))
            {
                Theoretical = new Point(x, y, z);
            }

            // Same field types as ScanPlaneVector, but slot 1000004, which toPcdmisCommand also
            // uses when writing BoundaryPlaneVector and BoundaryEndVector.
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_AXISVEC_I, 1000004), out x)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_AXISVEC_J, 1000004), out y)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_AXISVEC_K, 1000004), out z))
            {
                BoundaryPlaneVector = new Vector(x, y, z);
            }

            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_ENDVEC_I, 1000004), out x)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_ENDVEC_J, 1000004), out y)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_ENDVEC_K, 1000004), out z))
            {
                BoundaryEndVector = new Vector(x, y, z);
            }

            // These two int parses write into the backing fields through out, so a failed parse
            // leaves 0 there. The filter text goes through convertBasicScnFilterType, so unknown
            // text gives Distance.
            int.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.N_CONTROLPOINTS, 0), out controlPoints);
            FilterType = convertBasicScnFilterType(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FILTER_TYPE, 1000002));
            int.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_CROSS_TOTAL, 1000004), out crossingTotal);

            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.START_ANG, 1000001), out x))
            {
                StartAngle = x;
            }

            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.END_ANG, 1000001), out x))
            {
                EndAngle = x;
            }

            // CCE follows the same rule as the other toggles: only the value 2 reads as true.
            CCE = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.CONICAL_CONTROL_ELEMENT, 1000003) == 2;

            InOutType = (BasicScnInOutTypeEnum)cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.INOUT_TYPE, 1000001);

            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_DIAM, 1000001), out x))
            {
                TheoreticalDiameter = x;
            }

            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_ANGLE, 1000001), out x))
            {
                TheoreticalAngle = x;
            }

            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_PITCH, 1000001), out x))
            {
                Pitch = x;
            }

            // Rebuilds the points from scratch: each ScanPoint gets its 1-based index before it
            // reads its own data from the command, so a NumberHits of 3 yields points indexed 1, 2
            // and 3.
            PointList.Clear();
            for (int i = 0; i < NumberHits; i++)
            {
                ScanPoint point = new ScanPoint();
                point.PointIndex = i + 1;
                point.fromPcdmisCommand(cmd);
                PointList.Add(point);
            }

            return true;
        }

        /// <summary>
        /// Mirror of fromPcdmisCommand: returns false and writes nothing for a null command or one
        /// of another type; otherwise writes the method type, modes, each non-null point and
        /// vector, the scalar settings and then the points. Booleans go out as toggle 2 for true
        /// and 1 for false. Numbers go out through ToString, which like the TryParse calls on the
        /// reading side uses the current culture.
        /// </summary>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            if (cmd == null || cmd.Type != PCDLRN.OBTYPE.BASIC_SCAN_OBJECT)
            {
                return false;
            }
            cmd.PutText(BasicScnMethodType.ToString().ToUpper(), PCDLRN.ENUM_FIELD_TYPES.BSMETHOD_TYPE, 1000001);

            modesToPcdmis(ref cmd);

            // Null points and vectors are skipped, so the command keeps whatever values those
            // fields already held.
            if (TheoreticalStart != null)
            {
                cmd.PutText(TheoreticalStart.X.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_SX, 1000001);
                cmd.PutText(TheoreticalStart.Y.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_SY, 1000001);
                cmd.PutText(TheoreticalStart.Z.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_SZ, 1000001);
            }

            if (TheoreticalEnd != null)
            {
                cmd.PutText(TheoreticalEnd.X.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_EX, 1000001);
                cmd.PutText(TheoreticalEnd.Y.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_EY, 1000001);
                cmd.PutText(TheoreticalEnd.Z.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_EZ, 1000001);
            }

            cmd.PutText(Thickness.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_THICKNESS, 1000001);
            cmd.SetToggleString(ShowDetails ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.SHOW_DETAILS, 0);
            cmd.SetToggleString(DisplayHits ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.DISPLAY_HITS, 0);
            cmd.PutText(ControlPoints.ToString(), PCDLRN.ENUM_FIELD_TYPES.N_CONTROLPOINTS, 0);

            if (ScanPlaneVector != null)
            {
                cmd.PutText(ScanPlaneVector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_AXISVEC_I, 1000001);
                cmd.PutText(ScanPlaneVector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_AXISVEC_J, 1000001);
                cmd.PutText(ScanPlaneVector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_AXISVEC_K, 1000001);
            }

            if (ScanDirectionVector != null)
            {
                cmd.PutText(ScanDirectionVector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_INITDIR_I, 1000001);
                cmd.PutText(ScanDirectionVector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_INITDIR_J, 1000001);
                cmd.PutText(ScanDirectionVector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_INITDIR_K, 1000001);
            }

            if (ScanInitialVector != null)
            {
                cmd.PutText(ScanInitialVector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_INITVEC_I, 1000001);
                cmd.PutText(ScanInitialVector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_INITVEC_J, 1000001);
                cmd.PutText(ScanInitialVector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_INITVEC_K, 1000001);
            }

            if (ScanEndVector != null)
            {
                cmd.PutText(ScanEndVector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_ENDVEC_I, 1000001);
                cmd.PutText(ScanEndVector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_ENDVEC_J, 1000001);
                cmd.PutText(ScanEndVector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_ENDVEC_K, 1000001);
            }

            if (ScanCutVector != null)
            {
                cmd.PutText(ScanCutVector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_CUTPLANEVEC_I, 1000001);
                cmd.PutText(ScanCutVector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_CUTPLANEVEC_J, 1000001);
                cmd.PutText(ScanCutVector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_CUTPLANEVEC_K, 1000001);
            }

            cmd.SetToggleString((int)BasicScnHitType, PCDLRN.ENUM_FIELD_TYPES.HIT_TYPE, 1000005);

            // Filter type is written as text through the enum-to-string overload, the form the
            // string overload reads back.
            cmd.PutText(convertBasicScnFilterType(FilterType), PCDLRN.ENUM_FIELD_TYPES.FILTER_TYPE, 1000002);
            cmd.SetToggleString((int)BoundaryType, PCDLRN.ENUM_FIELD_TYPES.SCAN_BNDRY_TYPE, 1000004);

            if (Theoretical != null)
            {
                cmd.PutText(Theoretical.X.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_X, 1000004);
                cmd.PutText(Theoretical.Y.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_Y, 1000004);
                cmd.PutText(Theoretical.Z.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_Z, 1000004);
            }

            if (BoundaryPlaneVector != null)
            {
                cmd.PutText(BoundaryPlaneVector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_AXISVEC_I, 1000004);
                cmd.PutText(BoundaryPlaneVector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_AXISVEC_J, 1000004);
                cmd.PutText(BoundaryPlaneVector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_AXISVEC_K, 1000004);
            }

            if (BoundaryEndVector != null)
            {
                cmd.PutText(BoundaryEndVector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_ENDVEC_I, 1000004);
                cmd.PutText(BoundaryEndVector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_ENDVEC_J, 1000004);
                cmd.PutText(BoundaryEndVector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_ENDVEC_K, 1000004);
            }
            cmd.PutText(CrossingTotal.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_CROSS_TOTAL, 1000004);
            cmd.PutText(ID, PCDLRN.ENUM_FIELD_TYPES.ID, 0);
            cmd.PutText(Tolerance.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_TOLERANCE, 1000006);
            cmd.SetToggleString(AutoMove ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.MOVE_TYPE, 1000001);
            cmd.PutText(AutoMoveDistance.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_AUTOMOVE, 1000001);
            cmd.SetToggleString(ProbeCompensation ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.PROBE_COMP, 1000001);

            cmd.PutText(StartAngle.ToString(), PCDLRN.ENUM_FIELD_TYPES.START_ANG, 1000001);
            cmd.PutText(EndAngle.ToString(), PCDLRN.ENUM_FIELD_TYPES.END_ANG, 1000001);
            cmd.SetToggleString(CCE ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.CONICAL_CONTROL_ELEMENT, 1000003);
            cmd.SetToggleString((int)InOutType, PCDLRN.ENUM_FIELD_TYPES.INOUT_TYPE, 1000001);
            cmd.PutText(TheoreticalDiameter.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_DIAM, 1000001);
            cmd.PutText(Increment.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_INCREMENT, 1000002);
            cmd.PutText(TheoreticalAngle.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_ANGLE, 1000001);
            cmd.PutText(Pitch.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_PITCH, 1000001);

            // N_HITS comes from the inherited NumberHits, while the loop below writes one entry
            // per item in pointList.
            cmd.PutText(NumberHits.ToString(), PCDLRN.ENUM_FIELD_TYPES.N_HITS, 0);

            // Each point's PointIndex is reset to its 1-based list position before it writes
            // itself, so indices follow the current list order even after points were added or
            // removed.
            for (int i = 0; i < pointList.Count; i++)
            {
                ScanPoint temp = pointList[i] as ScanPoint;
                temp.PointIndex = i + 1;
                temp.toPcdmisCommand(ref cmd);
            }

            return true;
        }

        /// <summary>
        /// Appends a new basic scan command to the part program, fills it from this object, then
        /// appends an END_MEASURED_FEATURE command after it. The returned command is the scan, not
        /// the end marker; a null partProgram throws NullReferenceException.
        /// </summary>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            PCDLRN.Command cmd = partProgram.Commands.Add(PCDLRN.OBTYPE.BASIC_SCAN_OBJECT, true);
            toPcdmisCommand(ref cmd);
            partProgram.Commands.Add(PCDLRN.OBTYPE.END_MEASURED_FEATURE, true);

            return cmd;
        }

        /// <summary>
        /// Writes the find-noms mode as a toggle index chosen by a converter built from this scan,
        /// then hands the command to the learn-mode converter, which does its own writing.
        /// </summary>
        private void modesToPcdmis(ref PCDLRN.Command cmd)
        {
            BasicScnFindNomsConverter findNomsConverter = new BasicScnFindNomsConverter(this);
            cmd.SetToggleString(findNomsConverter.toPcdmisToggleIndex(), PCDLRN.ENUM_FIELD_TYPES.FIND_NOMS_TYPE, 1000006);

            BasicScnLearnModeConverter learnModeConverter = new BasicScnLearnModeConverter(this, cmd);
            learnModeConverter.modeToPcdmis();
        }

        /// <summary>
        /// Reads the learn mode from the NORM_RELEARN toggle and the find-noms mode from the
        /// FIND_NOMS_TYPE toggle, each index translated by its converter; FIND_NOMS_TYPE uses slot
        /// 1000006, the same slot modesToPcdmis writes.
        /// </summary>
        private void modesFromPcdmis(PCDLRN.Command cmd)
        {
            BasicScnLearnModeConverter learnModeConverter = new BasicScnLearnModeConverter(this, cmd);
            int index = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.NORM_RELEARN, 1000003);
            BasicScnLearnMode = learnModeConverter.fromPcdmisIndex(index);

            BasicScnFindNomsConverter findNomsConverter = new BasicScnFindNomsConverter(this);
            index = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.FIND_NOMS_TYPE, 1000006);
            BasicScnNomsMode = findNomsConverter.fromPcdmisIndex(index);
        }

        /// <summary>
        /// Checks only the two mode settings that CompareTo's main expression leaves out: 0 when
        /// both match, -1 when either differs or obj is not a BasicScn.
        /// </summary>
        private int compareModesTo(object obj)
        {
            if (obj is BasicScn)
            {
                BasicScn other = obj as BasicScn;
                if (other.BasicScnNomsMode != BasicScnNomsMode || other.BasicScnLearnMode != BasicScnLearnMode)
                {
                    return -1;
                }

                return 0;
            }

            return -1;
        }
        #endregion
    }
}
