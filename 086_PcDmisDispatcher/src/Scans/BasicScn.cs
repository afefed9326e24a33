/*
 * Converts one basic scan command from the PCDLRN automation library to and from a plain object.
 * FromPcdmisCommand reads text, toggle and vector fields from a Command into the inherited and
 * local properties, then rebuilds the scan point list from the hit count. ToPcdmisCommand writes
 * the same fields back, then each point, then copies hit data to the path. CreateCommand adds a
 * new command to a part program and fills it, so a scan read from one program can be rebuilt in
 * another. The copy constructor deep-copies geometry and points for Clone, updateWithOffset moves
 * every stored coordinate, and CompareTo only tests for equality.
 */
using System;
using System.Collections.Generic;
using System.Globalization;
using PcDmisDispatcher.Enum;
using PcDmisDispatcher.Features;
using PcDmisDispatcher.Interfaces;
using PcDmisDispatcher.Scan;
using PcDmisDispatcher.Utilities;
using PCDLRN;

namespace PcDmisDispatcher.Scans
{
    /// <summary>
    /// Basic scan settings layered on the common scan data of BaseScan; any value that the command
    /// does not supply, or that fails to parse, keeps the field default below.
    /// </summary>
    public class BasicScn : BaseScan
    {
        /// <summary>
        /// Distance is also the fallback of both filter converters, so an unknown filter text ends
        /// up here.
        /// </summary>
        private BasicScnFilterTypeEnum filterType = BasicScnFilterTypeEnum.Distance;
        /// <summary>
        /// Filled from the ENUM_NORM_X/Y/Z fields rather than the THEO fields; moved by
        /// updateWithOffset and, in CompareTo, compared only when set on this instance.
        /// </summary>
        private IPoint theoretical;
        private int controlPoints;
        private int crossingTotal;
        private double depth;
        private bool useHSSDAT;
        private bool useStartEndDelay;
        /// <summary>
        /// Starts as an empty list so the copy constructor can Add and FromPcdmisCommand can Clear
        /// without a null check.
        /// </summary>
        private List<IScanPoint> pointList = new List<IScanPoint>();
        private double scanDensity = 2.5;
        private FindNomsTypeEnum basicScnNomsMode = FindNomsTypeEnum.FIND_NOMS;
        private BasicScnHitTypeEnum basicScnHitType = BasicScnHitTypeEnum.Vector;
        private BasicScnBoundaryTypeEnum boundaryType;
        /// <summary>
        /// Line is kept only until FromPcdmisCommand reads the scan mode text, which always assigns
        /// this field.
        /// </summary>
        private BasicScnMethodTypeEnum basicScnMethodType = BasicScnMethodTypeEnum.Line;
        private IVector boundaryPlaneVector;
        private IVector boundaryEndVector;
        private BasicScnLearnModeEnum basicScnLearnMode = BasicScnLearnModeEnum.NORMAL;
        /// <summary>
        /// The 0 and 360 defaults survive a read in which the start or end angle text does not
        /// parse.
        /// </summary>
        private double startAngle = 0;
        private double endAngle = 360;
        private bool cce = false;
        private BasicScnInOutTypeEnum inOutType;
        /// <summary>
        /// Written to the command even when it was never read from it, so a new scan is created
        /// with a diameter of 0.1.
        /// </summary>
        private double theoreticalDiameter = 0.1;
        private double theoreticalAngle = 360;
        private double pitch = 0;
        /// <summary>
        /// Set by the caller, never read from a command; when true, ToPcdmisCommand leaves the
        /// command name and the find-noms and learn modes untouched.
        /// </summary>
        private bool isInsideDccScan = false;

        public IPoint Theoretical { get => theoretical; set => theoretical = value; }
        public int ControlPoints { get => controlPoints; set => controlPoints = value; }
        public BasicScnFilterTypeEnum FilterType { get => filterType; set => filterType = value; }
        public int CrossingTotal { get => crossingTotal; set => crossingTotal = value; }
        public List<IScanPoint> PointList { get => pointList; set => pointList = value; }
        public double Depth { get => depth; set => depth = value; }
        public bool UseHSSDAT { get => useHSSDAT; set => useHSSDAT = value; }
        public bool UseStartEndDelay { get => useStartEndDelay; set => useStartEndDelay = value; }
        public double ScanDensity { get => scanDensity; set => scanDensity = value; }
        public FindNomsTypeEnum BasicScnNomsMode { get => basicScnNomsMode; set => basicScnNomsMode = value; }
        public BasicScnHitTypeEnum BasicScnHitType { get => basicScnHitType; set => basicScnHitType = value; }
        public BasicScnBoundaryTypeEnum BoundaryType { get => boundaryType; set => boundaryType = value; }
        public BasicScnMethodTypeEnum BasicScnMethodType { get => basicScnMethodType; set => basicScnMethodType = value; }
        public IVector BoundaryPlaneVector { get => boundaryPlaneVector; set => boundaryPlaneVector = value; }
        public IVector BoundaryEndVector { get => boundaryEndVector; set => boundaryEndVector = value; }
        public BasicScnLearnModeEnum BasicScnLearnMode { get => basicScnLearnMode; set => basicScnLearnMode = value; }
        public double StartAngle { get => startAngle; set => startAngle = value; }
        public double EndAngle { get => endAngle; set => endAngle = value; }
        public bool CCE { get => cce; set => cce = value; }
        public BasicScnInOutTypeEnum InOutType { get => inOutType; set => inOutType = value; }
        public double TheoreticalDiameter { get => theoreticalDiameter; set => theoreticalDiameter = value; }
        public double TheoreticalAngle { get => theoreticalAngle; set => theoreticalAngle = value; }
        public double Pitch { get => pitch; set => pitch = value; }
        public bool IsInsideDccScan { get => isInsideDccScan; set => isInsideDccScan = value; }

        /// <summary>
        /// Builds a new one-element list on each get; the single type matches the type check at the
        /// top of FromPcdmisCommand and ToPcdmisCommand.
        /// </summary>
        public override List<OBTYPE> SupportedCommandTypes
        {
            get
            {
                return new List<OBTYPE> { OBTYPE.OBTYPE_BASIC_SCN_COMMAND };
            }
        }

        public BasicScn()
        {
        }

        /// <summary>
        /// If cmd is null or of another type, FromPcdmisCommand returns false, the result is
        /// dropped, and the object keeps its defaults.
        /// </summary>
        public BasicScn(Command cmd)
        {
            FromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Copy constructor
        /// </summary>
        /// <param name="scan"></param>
        public BasicScn(BasicScn scan)
            : base(scan)
        {
            // Nested objects are cast to Point, Vector and ScanPoint before cloning, so the source
            // must hold those concrete types; null members stay null in the copy.
            if (scan.Theoretical != null)
            {
                Theoretical = ((Point)scan.Theoretical).Clone() as Point;
            }
            ControlPoints = scan.ControlPoints;
            FilterType = scan.FilterType;
            CrossingTotal = scan.CrossingTotal;
            Depth = scan.Depth;
            UseHSSDAT = scan.UseHSSDAT;
            UseStartEndDelay = scan.UseStartEndDelay;
            // Appends to this instance's own empty list, so the copy and the source share no point
            // objects.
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
            IsInsideDccScan = scan.IsInsideDccScan;
        }

        /// <summary>
        /// The base offset runs first, then every point owned here is moved by the same amount; for
        /// example, an offset of (1, 0, -2) moves (10, 5, 3) to (11, 5, 1).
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

            // Theoretical and measured hits move together, so their difference stays the same;
            // each point needs non-null TheoHit and MeasHit with a Point.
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
        /// Matching is exact and case-sensitive, and "Body Axis" differs in case and spacing from
        /// the other texts; null or any other text gives Distance.
        /// </summary>
        protected BasicScnFilterTypeEnum convertBasicScnFilterType(string type)
        {
            var result = BasicScnFilterTypeEnum.Distance;
            switch (type)
            {
                case "Body Axis":
                    result = BasicScnFilterTypeEnum.BodyAxis;
                    break;
                case "DISTANCE":
                    result = BasicScnFilterTypeEnum.Distance;
                    break;
                case "VARIABLE":
                    result = BasicScnFilterTypeEnum.Variable;
                    break;
                case "NULLFILTER":
                    result = BasicScnFilterTypeEnum.NullFilter;
                    break;
                default:
                    break;
            }
            return result;
        }

        /// <summary>
        /// Inverse of the string overload, so every enum member listed here round-trips; any other
        /// value is written as "DISTANCE".
        /// </summary>
        protected string convertBasicScnFilterType(BasicScnFilterTypeEnum type)
        {
            var result = "DISTANCE";
            switch (type)
            {
                case BasicScnFilterTypeEnum.BodyAxis:
                    result = "Body Axis";
                    break;
                case BasicScnFilterTypeEnum.Distance:
                    result = "DISTANCE";
                    break;
                case BasicScnFilterTypeEnum.Variable:
                    result = "VARIABLE";
                    break;
                case BasicScnFilterTypeEnum.NullFilter:
                    result = "NULLFILTER";
                    break;
                default:
                    break;
            }
            return result;
        }

        /// <summary>
        /// A deep copy: the copy constructor clones the point, vectors and every scan point.
        /// </summary>
        public override object Clone()
        {
            return new BasicScn(this);
        }

        /// <summary>
        /// Returns only 0 (equal) or -1 (different), never 1, so this is an equality test and
        /// cannot be used to sort scans.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is BasicScn)
            {
                // Any difference in the inherited scan data already makes the scans unequal.
                if (base.CompareTo(obj) != 0)
                {
                    return -1;
                }
                var scan = obj as BasicScn;
                // Doubles match within the inherited epsilon. Vectors and Theoretical are compared
                // only when set on this instance, so a null here against a set value on the other
                // scan counts as a match, while the reverse depends on the Vector or Point
                // CompareTo.
                if (scan.ControlPoints != ControlPoints ||
                    scan.FilterType != FilterType ||
                    scan.CrossingTotal != CrossingTotal ||
                    Math.Abs(scan.Depth - Depth) > epsilon ||
                    scan.UseHSSDAT != UseHSSDAT ||
                    scan.UseStartEndDelay != UseStartEndDelay ||
                    scan.BasicScnHitType != BasicScnHitType ||
                    scan.BoundaryType != BoundaryType ||
                    scan.BasicScnMethodType != BasicScnMethodType ||
                    (BoundaryPlaneVector != null && ((PcDmisDispatcher.Features.Vector)BoundaryPlaneVector).CompareTo(scan.BoundaryPlaneVector) != 0) ||
                    (BoundaryEndVector != null && ((PcDmisDispatcher.Features.Vector)BoundaryEndVector).CompareTo(scan.BoundaryEndVector) != 0) ||
                    (Theoretical != null && ((PcDmisDispatcher.Features.Point)Theoretical).CompareTo(scan.Theoretical) != 0) ||
                    Math.Abs(scan.StartAngle - StartAngle) > epsilon ||
                    Math.Abs(scan.EndAngle - EndAngle) > epsilon ||
                    scan.InOutType != InOutType ||
                    Math.Abs(scan.TheoreticalDiameter - TheoreticalDiameter) > epsilon ||
                    scan.CCE != CCE ||
                    Math.Abs(scan.TheoreticalAngle - TheoreticalAngle) > epsilon ||
                    Math.Abs(scan.Pitch - Pitch) > epsilon)
                {
                    return -1;
                }
                // The find-noms and learn modes are checked separately in compareModesTo.
                if (compareModesTo(obj) == -1)
                {
                    return -1;
                }
                // Point lists must match in length and element by element in order; the same
                // points in a different order are unequal.
                if (PointList.Count != scan.PointList.Count)
                {
                    return -1;
                }
                for (int i = 0; i < PointList.Count; ++i)
                {
                    if (((ScanPoint)PointList[i]).CompareTo(scan.PointList[i]) != 0)
                    {
                        return -1;
                    }
                }
                return 0;
            }
            return -1;
        }

        /// <summary>
        /// Returns false without changing anything for a null or wrong-type command. Otherwise
        /// every field below is overwritten only when its text parses, with a few exceptions noted
        /// below, and the point list is rebuilt.
        /// </summary>
        public override bool FromPcdmisCommand(Command cmd)
        {
            if (cmd is null || cmd.Type != OBTYPE.OBTYPE_BASIC_SCN_COMMAND)
            {
                return false;
            }
            var x = 0.0;
            var y = 0.0;
            var z = 0.0;
            var value = 0;

            // Toggle value 2 is read as on and any other value as off; ToPcdmisCommand writes back
            // 2 or 1.
            ID = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_NAME, 0);
            ShowDetails = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.ENUM_DETAILS, 0) == 2;
            DisplayHits = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.ENUM_DISPLAY, 0) == 2;
            // "Grid Scan" needs its own case because the text cannot parse as an enum name; any
            // other mode text is matched to a member name, ignoring case.
            var scanMode = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_SCAN_MODE_TEXT, 1000001);
            if (string.Compare(scanMode, "Grid Scan", true) == 0)
            {
                basicScnMethodType = BasicScnMethodTypeEnum.Grid;
            }
            else
            {
                // When the text matches no member, Enum.TryParse sets the field to the enum's zero
                // value rather than keeping its previous value.
                System.Enum.TryParse(scanMode, true, out basicScnMethodType);
            }
            // A triple is applied only when all three coordinates parse, using invariant culture
            // to match the invariant formatting used for writing. The THEO_X/Y/Z fields go to
            // TheoreticalStart.
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_THEO_X, 1000001), NumberStyles.Any, CultureInfo.InvariantCulture, out x)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_THEO_Y, 1000001), NumberStyles.Any, CultureInfo.InvariantCulture, out y)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_THEO_Z, 1000001), NumberStyles.Any, CultureInfo.InvariantCulture, out z))
            {
                TheoreticalStart = new Point(x, y, z);
            }
            // The THEO_START_X/Y/Z fields go to TheoreticalEnd; ToPcdmisCommand writes them back
            // the same way, so a read and write keep each value in its field.
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_THEO_START_X, 1000001), NumberStyles.Any, CultureInfo.InvariantCulture, out x)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_THEO_START_Y, 1000001), NumberStyles.Any, CultureInfo.InvariantCulture, out y)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_THEO_START_Z, 1000001), NumberStyles.Any, CultureInfo.InvariantCulture, out z))
            {
                TheoreticalEnd = new Point(x, y, z);
            }
            // NumberHits sets how many ScanPoints are rebuilt at the end, so it must be read
            // before that loop.
            if (int.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_TOTAL_POINTS, 0), out value))
            {
                NumberHits = value;
            }
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_MAXIMUM_THICKNESS, 1000001), NumberStyles.Any, CultureInfo.InvariantCulture, out x))
            {
                Thickness = x;
            }
            // Reads the learn and find-noms modes through their converters.
            modesFromPcdmis(cmd);
            // The raw toggle index is cast straight to the enum, so the enum's numeric values must
            // equal the toggle indices; ToPcdmisCommand casts back to int the same way.
            BasicScnHitType = (BasicScnHitTypeEnum)cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.ENUM_TOUCH_POINT_STRATEGY, 1000005);
            // The touch point depth field feeds the inherited Increment, not the local Depth.
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_TOUCH_POINT_DEPTH, 1000002), NumberStyles.Any, CultureInfo.InvariantCulture, out x))
            {
                Increment = x;
            }
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_HSSDAT_TOLERANCE_VALUE, 1000006), NumberStyles.Any, CultureInfo.InvariantCulture, out x))
            {
                Tolerance = x;
            }
            AutoMove = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.ENUM_OPEN_CLEARANCE_USE, 1000001) == 2;
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_OPEN_CLEARANCE_DISTANCE, 1000001), NumberStyles.Any, CultureInfo.InvariantCulture, out x))
            {
                AutoMoveDistance = x;
            }
            ProbeCompensation = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.ENUM_PROBE_COMPENSATION_USE, 1000001) == 2;
            BoundaryType = (BasicScnBoundaryTypeEnum)cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.ENUM_BOUNDARY_TYPE, 1000004);
            // These five scan vectors use one second argument; the plane and exit field types are
            // read again further down with a different one.
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_MOVE_VECTOR_I, 1000001), NumberStyles.Any, CultureInfo.InvariantCulture, out x)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_MOVE_VECTOR_J, 1000001), NumberStyles.Any, CultureInfo.InvariantCulture, out y)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_MOVE_VECTOR_K, 1000001), NumberStyles.Any, CultureInfo.InvariantCulture, out z))
            {
                ScanCutVector = new Vector(x, y, z);
            }
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_APPROACH_VECTOR_I, 1000001), NumberStyles.Any, CultureInfo.InvariantCulture, out x)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_APPROACH_VECTOR_J, 1000001), NumberStyles.Any, CultureInfo.InvariantCulture, out y)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_APPROACH_VECTOR_K, 1000001), NumberStyles.Any, CultureInfo.InvariantCulture, out z))
            {
                ScanInitialVector = new Vector(x, y, z);
            }
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_PLANE_VECTOR_I, 1000001), NumberStyles.Any, CultureInfo.InvariantCulture, out x)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_PLANE_VECTOR_J, 1000001), NumberStyles.Any, CultureInfo.InvariantCulture, out y)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_PLANE_VECTOR_K, 1000001), NumberStyles.Any, CultureInfo.InvariantCulture, out z))
            {
                ScanPlaneVector = new Vector(x, y, z);
            }
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_EXIT_VECTOR_I, 1000001), NumberStyles.Any, CultureInfo.InvariantCulture, out x)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_EXIT_VECTOR_J, 1000001), NumberStyles.Any, CultureInfo.InvariantCulture, out y)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_EXIT_VECTOR_K, 1000001), NumberStyles.Any, CultureInfo.InvariantCulture, out z))
            {
                ScanEndVector = new Vector(x, y, z);
            }
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_DIRECTION_VECTOR_I, 1000001), NumberStyles.Any, CultureInfo.InvariantCulture, out x)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_DIRECTION_VECTOR_J, 1000001), NumberStyles.Any, CultureInfo.InvariantCulture, out y)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_DIRECTION_VECTOR_K, 1000001), NumberStyles.Any, CultureInfo.InvariantCulture, out z))
            {
                ScanDirectionVector = new Vector(x, y, z);
            }
            // A normal vector field pair becomes the Theoretical point; it is written back to the
            // same fields.
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_NORM_X, 1000001), NumberStyles.Any, CultureInfo.InvariantCulture, out x)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_NORM_Y, 1000001), NumberStyles.Any, CultureInfo.InvariantCulture, out y)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_NORM_Z, 1000001), NumberStyles.Any, CultureInfo.InvariantCulture, out z))
            {
                Theoretical = new Point(x, y, z);
            }
            // Same plane and exit field types as above with another second argument, kept as the
            // boundary vectors, which are separate from ScanPlaneVector and ScanEndVector.
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_PLANE_VECTOR_I, 1000004), NumberStyles.Any, CultureInfo.InvariantCulture, out x)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_PLANE_VECTOR_J, 1000004), NumberStyles.Any, CultureInfo.InvariantCulture, out y)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_PLANE_VECTOR_K, 1000004), NumberStyles.Any, CultureInfo.InvariantCulture, out z))
            {
                BoundaryPlaneVector = new Vector(x, y, z);
            }
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_EXIT_VECTOR_I, 1000004), NumberStyles.Any, CultureInfo.InvariantCulture, out x)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_EXIT_VECTOR_J, 1000004), NumberStyles.Any, CultureInfo.InvariantCulture, out y)
                && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_EXIT_VECTOR_K, 1000004), NumberStyles.Any, CultureInfo.InvariantCulture, out z))
            {
                BoundaryEndVector = new Vector(x, y, z);
            }
            // Parsed straight into the backing fields, so unlike the guarded fields above, text
            // that does not parse resets controlPoints or crossingTotal to 0.
            int.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_CONTROL_POINTS, 0), out controlPoints);
            // Text that is not one of the four known filter texts gives Distance.
            FilterType = convertBasicScnFilterType(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_FILTER_AVERAGING_METHOD, 1000002));
            int.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_CROSSING_TOTAL, 1000004), out crossingTotal);
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_START_ANGLE, 1000001), NumberStyles.Any, CultureInfo.InvariantCulture, out x))
            {
                StartAngle = x;
            }
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_END_ANGLE, 1000001), NumberStyles.Any, CultureInfo.InvariantCulture, out x))
            {
                EndAngle = x;
            }
            // CCE is taken from the degree toggle at this index, with 2 as on.
            CCE = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.ENUM_DEGREE, 1000003) == 2;
            InOutType = (BasicScnInOutTypeEnum)cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.ENUM_TO_FROM_CENTER, 1000001);
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_THEORETICAL_DIAMETER_VALUE, 1000001), NumberStyles.Any, CultureInfo.InvariantCulture, out x))
            {
                TheoreticalDiameter = x;
            }
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_THEORETICAL_ANGLE_VALUE, 1000001), NumberStyles.Any, CultureInfo.InvariantCulture, out x))
            {
                TheoreticalAngle = x;
            }
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_PITCH_VALUE, 1000001), NumberStyles.Any, CultureInfo.InvariantCulture, out x))
            {
                Pitch = x;
            }

            // Clearing first stops a repeated read from adding to points loaded earlier; a
            // NumberHits of 0 or below leaves the list empty.
            PointList.Clear();
            for (int i = 0; i < NumberHits; ++i)
            {
                var point = new ScanPoint();
                // The 1-based index is set before reading, since the point uses it to pick its hit
                // from the command; NumberHits 3 gives indexes 1, 2 and 3.
                point.PointIndex = i + 1;
                point.FromPcdmisCommand(cmd);
                PointList.Add(point);
            }

            return true;
        }

        /// <summary>
        /// Returns false for a null or wrong-type command; otherwise it writes every field, then
        /// the points, then copies hit data to the path, and returns true.
        /// </summary>
        public override bool ToPcdmisCommand(ref Command cmd)
        {
            if (cmd is null || cmd.Type != OBTYPE.OBTYPE_BASIC_SCN_COMMAND)
            {
                return false;
            }
            if (!IsInsideDccScan)
            {
                // A null, empty or whitespace ID is not written; the name the command already has
                // is copied into ID instead.
                if (!string.IsNullOrEmpty(ID) && !string.IsNullOrWhiteSpace(ID))
                {
                    cmd.PutText(ID, PCDLRN.ENUM_FIELD_TYPES.ENUM_NAME, 0);
                }
                else
                {
                    ID = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ENUM_NAME, 0);
                }
            }
            // The method enum name is written in upper case, for example Line as "LINE"; the
            // case-insensitive parse in FromPcdmisCommand reads that back.
            cmd.PutText(BasicScnMethodType.ToString().ToUpper(), PCDLRN.ENUM_FIELD_TYPES.ENUM_SCAN_MODE_TEXT, 1000001);
            if (!IsInsideDccScan)
            {
                modesToPcdmis(ref cmd);
            }
            if (TheoreticalStart != null)
            {
                cmd.PutText(TheoreticalStart.X.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_THEO_X, 1000001);
                cmd.PutText(TheoreticalStart.Y.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_THEO_Y, 1000001);
                cmd.PutText(TheoreticalStart.Z.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_THEO_Z, 1000001);
            }
            if (TheoreticalEnd != null)
            {
                cmd.PutText(TheoreticalEnd.X.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_THEO_START_X, 1000001);
                cmd.PutText(TheoreticalEnd.Y.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_THEO_START_Y, 1000001);
                cmd.PutText(TheoreticalEnd.Z.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_THEO_START_Z, 1000001);
            }
            // Unlike the nullable points and vectors, scalar values are written every time,
            // defaults included.
            cmd.PutText(Thickness.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_MAXIMUM_THICKNESS, 1000001);
            cmd.SetToggleString(ShowDetails ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.ENUM_DETAILS, 0);
            cmd.SetToggleString(DisplayHits ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.ENUM_DISPLAY, 0);
            cmd.PutText(ControlPoints.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_CONTROL_POINTS, 0);
            if (ScanPlaneVector != null)
            {
                cmd.PutText(ScanPlaneVector.I.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_PLANE_VECTOR_I, 1000001);
                cmd.PutText(ScanPlaneVector.J.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_PLANE_VECTOR_J, 1000001);
                cmd.PutText(ScanPlaneVector.K.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_PLANE_VECTOR_K, 1000001);
            }
            if (ScanDirectionVector != null)
            {
                cmd.PutText(ScanDirectionVector.I.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_DIRECTION_VECTOR_I, 1000001);
                cmd.PutText(ScanDirectionVector.J.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_DIRECTION_VECTOR_J, 1000001);
                cmd.PutText(ScanDirectionVector.K.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_DIRECTION_VECTOR_K, 1000001);
            }
            if (ScanInitialVector != null)
            {
                cmd.PutText(ScanInitialVector.I.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_APPROACH_VECTOR_I, 1000001);
                cmd.PutText(ScanInitialVector.J.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_APPROACH_VECTOR_J, 1000001);
                cmd.PutText(ScanInitialVector.K.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_APPROACH_VECTOR_K, 1000001);
            }
            if (ScanEndVector != null)
            {
                cmd.PutText(ScanEndVector.I.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_EXIT_VECTOR_I, 1000001);
                cmd.PutText(ScanEndVector.J.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_EXIT_VECTOR_J, 1000001);
                cmd.PutText(ScanEndVector.K.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_EXIT_VECTOR_K, 1000001);
            }
            if (ScanCutVector != null)
            {
                cmd.PutText(ScanCutVector.I.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_MOVE_VECTOR_I, 1000001);
                cmd.PutText(ScanCutVector.J.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_MOVE_VECTOR_J, 1000001);
                cmd.PutText(ScanCutVector.K.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_MOVE_VECTOR_K, 1000001);
            }
            cmd.SetToggleString((int)BasicScnHitType, PCDLRN.ENUM_FIELD_TYPES.ENUM_TOUCH_POINT_STRATEGY, 1000005);
            cmd.PutText(convertBasicScnFilterType(FilterType), PCDLRN.ENUM_FIELD_TYPES.ENUM_FILTER_AVERAGING_METHOD, 1000002);
            cmd.SetToggleString((int)BoundaryType, PCDLRN.ENUM_FIELD_TYPES.ENUM_BOUNDARY_TYPE, 1000004);
            if (Theoretical != null)
            {
                cmd.PutText(Theoretical.X.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_NORM_X, 1000001);
                cmd.PutText(Theoretical.Y.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_NORM_Y, 1000001);
                cmd.PutText(Theoretical.Z.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_NORM_Z, 1000001);
            }
            // The boundary vectors share field types with the scan plane and exit vectors and are
            // set apart only by the second argument.
            if (BoundaryPlaneVector != null)
            {
                cmd.PutText(BoundaryPlaneVector.I.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_PLANE_VECTOR_I, 1000004);
                cmd.PutText(BoundaryPlaneVector.J.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_PLANE_VECTOR_J, 1000004);
                cmd.PutText(BoundaryPlaneVector.K.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_PLANE_VECTOR_K, 1000004);
            }
            if (BoundaryEndVector != null)
            {
                cmd.PutText(BoundaryEndVector.I.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_EXIT_VECTOR_I, 1000004);
                cmd.PutText(BoundaryEndVector.J.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_EXIT_VECTOR_J, 1000004);
                cmd.PutText(BoundaryEndVector.K.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_EXIT_VECTOR_K, 1000004);
            }
            cmd.PutText(CrossingTotal.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_CROSSING_TOTAL, 1000004);
            cmd.PutText(Tolerance.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_HSSDAT_TOLERANCE_VALUE, 1000006);
            cmd.SetToggleString(AutoMove ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.ENUM_OPEN_CLEARANCE_USE, 1000001);
            cmd.PutText(AutoMoveDistance.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_OPEN_CLEARANCE_DISTANCE, 1000001);
            cmd.SetToggleString(ProbeCompensation ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.ENUM_PROBE_COMPENSATION_USE, 1000001);
            cmd.PutText(StartAngle.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_START_ANGLE, 1000001);
            cmd.PutText(EndAngle.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_END_ANGLE, 1000001);
            cmd.SetToggleString(CCE ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.ENUM_DEGREE, 1000003);
            cmd.SetToggleString((int)InOutType, PCDLRN.ENUM_FIELD_TYPES.ENUM_TO_FROM_CENTER, 1000001);
            cmd.PutText(TheoreticalDiameter.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_THEORETICAL_DIAMETER_VALUE, 1000001);
            cmd.PutText(Increment.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_TOUCH_POINT_DEPTH, 1000002);
            cmd.PutText(TheoreticalAngle.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_THEORETICAL_ANGLE_VALUE, 1000001);
            cmd.PutText(Pitch.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_PITCH_VALUE, 1000001);
            // The hit count comes from NumberHits, not from the number of points in pointList
            // written below.
            cmd.PutText(NumberHits.ToString(CultureInfo.InvariantCulture), PCDLRN.ENUM_FIELD_TYPES.ENUM_TOTAL_POINTS, 0);
            // This comes after modesToPcdmis, so anything that call set on this learn-mode field
            // and index is replaced with 1.
            cmd.SetToggleString(1, PCDLRN.ENUM_FIELD_TYPES.ENUM_LEARN_MODE, 1000003); // Disabled
            // Each entry must be a ScanPoint; its PointIndex is reset to its list position plus
            // one, so the stored points are renumbered as they are written.
            for (int i = 0; i < pointList.Count; ++i)
            {
                var point = pointList[i] as ScanPoint;
                point.PointIndex = i + 1;
                point.ToPcdmisCommand(ref cmd);
            }
            // Runs after all hits are written so that the copy includes them.
            cmd.BasicScanCommand.CopyHitDataToPath();
            return true;
        }

        /// <summary>
        /// Keeps the part program on the object, adds a new basic scan command and fills it; the
        /// result of ToPcdmisCommand is not checked, so the new command is returned either way.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            PartProgram = partProgram;
            var cmd = partProgram.Commands.Add(OBTYPE.OBTYPE_BASIC_SCN_COMMAND, true);
            ToPcdmisCommand(ref cmd);
            return cmd;
        }

        /// <summary>
        /// Stores the given map on the object before delegating, so it is in place while the
        /// command is built.
        /// </summary>
        public override Command CreateCommand(PartProgram _partProgram, Dictionary<string, Command> _pcDmisToCruiserIdsMap)
        {
            PcDmisToCruiserIdsMap = _pcDmisToCruiserIdsMap;
            return CreateCommand(_partProgram);
        }

        /// <summary>
        /// Writes the find-noms toggle index, then lets the learn mode converter write the learn
        /// mode to the same command.
        /// </summary>
        private void modesToPcdmis(ref Command cmd)
        {
            var nomsConverter = new BasicScnFindNomsConverter(this);
            cmd.SetToggleString(nomsConverter.toPcdmisToggleIndex(), PCDLRN.ENUM_FIELD_TYPES.ENUM_FIND_NOMS, 1000006);
            var learneConverter = new BasicScnLearnModeConverter(this, cmd);
            learneConverter.modeToPcdmis();
        }

        /// <summary>
        /// Reads the learn mode first and the find-noms mode second, each as a raw toggle value
        /// turned into an enum by its converter.
        /// </summary>
        private void modesFromPcdmis(Command cmd)
        {
            var learnConverter = new BasicScnLearnModeConverter(this, cmd);
            int val = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.ENUM_LEARN_MODE, 1000003);
            BasicScnLearnMode = learnConverter.fromPcdmisIndex(val);
            var nomsConverter = new BasicScnFindNomsConverter(this);
            val = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.ENUM_FIND_NOMS, 1000006);
            BasicScnNomsMode = nomsConverter.fromPcdmisIndex(val);
        }

        /// <summary>
        /// Only the find-noms and learn modes are compared; like CompareTo, it returns 0 or -1, and
        /// -1 for any object that is not a BasicScn.
        /// </summary>
        private int compareModesTo(object obj)
        {
            if (obj is BasicScn)
            {
                var scan = obj as BasicScn;
                if (scan.BasicScnNomsMode != BasicScnNomsMode
                    || scan.BasicScnLearnMode != BasicScnLearnMode)
                {
                    return -1;
                }
                return 0;
            }
            return -1;
        }

    }
}
