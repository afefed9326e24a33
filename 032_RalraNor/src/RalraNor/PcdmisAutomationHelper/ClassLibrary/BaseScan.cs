/*
 * Holds the settings of a scan as plain properties and moves them to and from a PCDLRN Command:
 * fromPcdmisCommand reads each field from the command's text and toggle values, and
 * toPcdmisCommand writes them back. The constructor taking a command fills the object at creation.
 * The copy constructor and Clone build a copy whose vectors and points come from their own Clone
 * methods. CompareTo checks the settings field by field, with a 1e-05 tolerance on doubles. The
 * protected helpers translate between command strings and toggle indices and the FindNomsTypeEnum
 * and LearnModeEnum values, and the learn mode translation depends on MethodType, so MethodType
 * has to be set before either learn mode helper runs.
 */
using System;
using RalraNor.PcdmisAutomationHelper.Interfaces;

namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Geometry is held behind the IVector and IPoint interfaces, but the copy constructor and
    /// CompareTo cast these fields to the concrete Vector and Point classes, so only those types
    /// should be stored in them.
    /// </summary>
    public class BaseScan : Element
    {
        #region Properties

        /// <summary>
        /// Starts empty, so a scan made with the parameterless constructor has an empty ID until it
        /// is set or read from a command; CompareTo does not look at it.
        /// </summary>
        private string id = String.Empty;

        public override string ID
        {
            get { return this.id; }
            set { this.id = value; }
        }

        /// <summary>
        /// Left at the enum's default value until assigned. Its value decides how learn mode
        /// indices are translated in both directions, and FreeForm also changes the last argument
        /// used when the learn mode is written.
        /// </summary>
        private ScanMethodTypeEnum methodType;

        public ScanMethodTypeEnum MethodType
        {
            get { return this.methodType; }
            set { this.methodType = value; }
        }

        /// <summary>
        /// Doubles such as this one are compared with a 1e-05 tolerance in CompareTo and are filled
        /// by double.TryParse in fromPcdmisCommand, which writes 0 into them when the text does not
        /// parse.
        /// </summary>
        private double thickness = 0.0;

        public double Thickness
        {
            get { return this.thickness; }
            set { this.thickness = value; }
        }

        private LearnModeEnum learnMode = LearnModeEnum.NORMAL;

        public LearnModeEnum LearnMode
        {
            get { return this.learnMode; }
            set { this.learnMode = value; }
        }

        private FindNomsTypeEnum nomsMode = FindNomsTypeEnum.FIND_NOMS;

        public FindNomsTypeEnum NomsMode
        {
            get { return this.nomsMode; }
            set { this.nomsMode = value; }
        }

        /// <summary>
        /// Defaults to 0.1, but a command whose tolerance text does not parse resets it to 0,
        /// because TryParse writes straight into this field.
        /// </summary>
        private double tolerance = 0.1;

        public double Tolerance
        {
            get { return this.tolerance; }
            set { this.tolerance = value; }
        }

        /// <summary>
        /// Stored as a bool but held by the command as a toggle index: 2 reads as true and any
        /// other value as false, and writing sends 2 or 1.
        /// </summary>
        private bool showDetails = true;

        public bool ShowDetails
        {
            get { return this.showDetails; }
            set { this.showDetails = value; }
        }

        private bool displayHits = true;

        public bool DisplayHits
        {
            get { return this.displayHits; }
            set { this.displayHits = value; }
        }

        private int numberHits = 0;

        public int NumberHits
        {
            get { return this.numberHits; }
            set { this.numberHits = value; }
        }

        private ScanHitTypeEnum hitType;

        public ScanHitTypeEnum HitType
        {
            get { return this.hitType; }
            set { this.hitType = value; }
        }

        private double increment = 1.0;

        public double Increment
        {
            get { return this.increment; }
            set { this.increment = value; }
        }

        private bool autoMove = false;

        public bool AutoMove
        {
            get { return this.autoMove; }
            set { this.autoMove = value; }
        }

        private double autoMoveDistance = 0.0;

        public double AutoMoveDistance
        {
            get { return this.autoMoveDistance; }
            set { this.autoMoveDistance = value; }
        }

        private bool probeCompensation = false;
        public bool ProbeCompensation
        {
            get { return this.probeCompensation; }
            set { this.probeCompensation = value; }
        }

        /// <summary>
        /// Null means the vector was never read or set; the copy constructor and toPcdmisCommand
        /// skip null vectors and points, and CompareTo does not check a field that is null on this
        /// object.
        /// </summary>
        private IVector scanCutVector = null;

        public IVector ScanCutVector
        {
            get { return this.scanCutVector; }
            set { this.scanCutVector = value; }
        }

        private IVector scanInitialVector = null;

        public IVector ScanInitialVector
        {
            get { return this.scanInitialVector; }
            set { this.scanInitialVector = value; }
        }

        private IVector scanPlaneVector = null;

        public IVector ScanPlaneVector
        {
            get { return this.scanPlaneVector; }
            set { this.scanPlaneVector = value; }
        }

        private IVector scanEndVector = null;

        public IVector ScanEndVector
        {
            get { return this.scanEndVector; }
            set { this.scanEndVector = value; }
        }

        private IVector scanDirectionVector = null;

        public IVector ScanDirectionVector
        {
            get { return this.scanDirectionVector; }
            set { this.scanDirectionVector = value; }
        }

        /// <summary>
        /// Theoretical start and end are read and written with 1000001 as the last argument to
        /// GetText and PutText, unlike the 0 or 1 used for the other fields.
        /// </summary>
        private IPoint theoreticalStart = null;

        public IPoint TheoreticalStart
        {
            get { return this.theoreticalStart; }
            set { this.theoreticalStart = value; }
        }

        private IPoint theoreticalEnd = null;

        public IPoint TheoreticalEnd
        {
            get { return this.theoreticalEnd; }
            set { this.theoreticalEnd = value; }
        }

        #endregion
        #region Constructors and Destructor

        /// <summary>
        /// Leaves every field at its initializer: vectors and points null, tolerance 0.1, increment
        /// 1.0, learn mode NORMAL and noms mode FIND_NOMS.
        /// </summary>
        public BaseScan() : base() { }

        /// <summary>
        /// Fills the object by calling fromPcdmisCommand; because that method is virtual, a
        /// subclass override runs here, before the subclass constructor body. With a null command
        /// the object keeps the defaults of the parameterless constructor.
        /// </summary>
        public BaseScan(PCDLRN.Command cmd) : base()
        {
            fromPcdmisCommand(cmd);
        }

        /// <summary>
        /// Copies every value field of the source, ID included, then replaces each non-null vector
        /// and point with the result of its Clone call. A null geometry field on the source stays
        /// null on the copy.
        /// </summary>
        public BaseScan(BaseScan scan) : base()
        {
            this.ID = scan.ID;
            this.MethodType = scan.MethodType;
            this.Thickness = scan.Thickness;
            this.LearnMode = scan.LearnMode;
            this.NomsMode = scan.NomsMode;
            this.Tolerance = scan.Tolerance;
            this.ShowDetails = scan.ShowDetails;
            this.DisplayHits = scan.DisplayHits;
            this.NumberHits = scan.NumberHits;
            this.HitType = scan.HitType;
            this.Increment = scan.Increment;
            this.ProbeCompensation = scan.ProbeCompensation;
            this.AutoMove = scan.AutoMove;
            this.AutoMoveDistance = scan.AutoMoveDistance;

            // Each geometry field is taken from Clone instead of being assigned directly, so the
            // copy refers to the object Clone returns rather than to the source's instance.
            if (scan.ScanCutVector != null)
            {
                this.ScanCutVector = (Vector)((Vector)scan.ScanCutVector).Clone();
            }

            if (scan.ScanInitialVector != null)
            {
                this.ScanInitialVector = (Vector)((Vector)scan.ScanInitialVector).Clone();
            }

            if (scan.ScanPlaneVector != null)
            {
                this.ScanPlaneVector = (Vector)((Vector)scan.ScanPlaneVector).Clone();
            }

            if (scan.ScanEndVector != null)
            {
                this.ScanEndVector = (Vector)((Vector)scan.ScanEndVector).Clone();
            }

            if (scan.ScanDirectionVector != null)
            {
                this.ScanDirectionVector = (Vector)((Vector)scan.ScanDirectionVector).Clone();
            }

            if (scan.TheoreticalStart != null)
            {
                this.TheoreticalStart = (Point)((Point)scan.TheoreticalStart).Clone();
            }

            if (scan.TheoreticalEnd != null)
            {
                this.TheoreticalEnd = (Point)((Point)scan.TheoreticalEnd).Clone();
            }
        }
        #endregion
        #region Methods

        /// <summary>
        /// Translates the scan by the specified offset
        /// </summary>
        /// <param name="x">The x-axis offset</param>
        /// <param name="y">The y-axis offset</param>
        /// <param name="z">The z-axis offset</param>
        public virtual void updateWithOffset(double x, double y, double z)
        {

        }
        #endregion
        #region Helper Functions

        /// <summary>
        /// Converts the found noms string to the correct found noms option enum.
        /// </summary>
        /// <param name="type">The found noms string.</param>
        /// <returns>The found noms option.</returns>
        protected FindNomsTypeEnum convertNomsMode(string type)
        {
            // Matching is exact and case-sensitive: any string other than the three listed, such
            // as "master" in lower case, falls back to FIND_NOMS, the same result as "FIND NOMS".
            FindNomsTypeEnum nomsMode = FindNomsTypeEnum.FIND_NOMS;
            switch (type)
            {
                case "FIND NOMS":
                    nomsMode = FindNomsTypeEnum.FIND_NOMS;
                    break;
                case "MASTER":
                    nomsMode = FindNomsTypeEnum.MASTER;
                    break;
                case "NOMINALS":
                    nomsMode = FindNomsTypeEnum.NOMINALS;
                    break;
                default:
                    break;
            }
            return nomsMode;
        }

        /// <summary>
        /// Converts the found noms option to the proper, corrisponding string.
        /// </summary>
        /// <param name="type">The found noms option.</param>
        /// <returns>The found noms string.</returns>
        protected string convertNomsMode(FindNomsTypeEnum type)
        {
            // Inverse of the string overload: each of the three enum values maps to the text that
            // overload accepts, so a value written by toPcdmisCommand reads back unchanged. Any
            // other enum value yields "FIND NOMS".
            string retStr = "FIND NOMS";
            switch (type)
            {
                case FindNomsTypeEnum.FIND_NOMS:
                    retStr = "FIND NOMS";
                    break;
                case FindNomsTypeEnum.MASTER:
                    retStr = "MASTER";
                    break;
                case FindNomsTypeEnum.NOMINALS:
                    retStr = "NOMINALS";
                    break;
                default:
                    break;
            }
            return retStr;
        }

        /// <summary>
        /// Converts the learn mode index from the (old) radiobutton index and scan type to the actual learn mode index
        /// </summary>
        /// <param name="index">The old learn mode index.</param>
        /// <returns>The correct learn mode index.</returns>
        protected LearnModeEnum convertToLearnMode(int index)
        {
            // For method types other than Perimeter and FreeForm the toggle index is cast straight
            // to the enum. For those two, index 1 becomes NORMAL and any index of 2 or more
            // becomes DEFINED, e.g. a FreeForm scan with index 3 gets DEFINED; indices below 1
            // still use the plain cast.
            LearnModeEnum mode = (LearnModeEnum)index;
            if (this.MethodType == ScanMethodTypeEnum.Perimeter || this.MethodType == ScanMethodTypeEnum.FreeForm)
            {
                if (index == 1)
                {
                    mode = LearnModeEnum.NORMAL;
                }
                else if (index >= 2)
                {
                    mode = LearnModeEnum.DEFINED;
                }
            }
            return mode;
        }

        /// <summary>
        /// Converts the learn mode to its index.
        /// </summary>
        /// <param name="inputLearnMode">The input learn mode.</param>
        /// <returns>The index of the learn mode.</returns>
        protected int convertLearnModeToIndex(LearnModeEnum inputLearnMode)
        {
            // Mirror of convertToLearnMode for Perimeter and FreeForm: NORMAL gives 1 and DEFINED
            // gives 2. In every other case the result is the integer value of the LearnMode
            // property rather than of the argument; toPcdmisCommand passes LearnMode itself, so
            // there the two agree.
            int retInt = (int)this.LearnMode;
            if (this.MethodType == ScanMethodTypeEnum.Perimeter || this.MethodType == ScanMethodTypeEnum.FreeForm)
            {
                if (inputLearnMode == LearnModeEnum.NORMAL)
                {
                    retInt = 1;
                }
                else if (inputLearnMode == LearnModeEnum.DEFINED)
                {
                    retInt = 2;
                }
            }
            return retInt;
        }
        #endregion

        #region Virtual Methods
        /// <summary>
        /// Creates a clone of this scan.
        /// </summary>
        /// <returns>A new scan object with values identical to this scan object.</returns>
        public override object Clone()
        {
            // Goes through the copy constructor, so the result is a BaseScan; a subclass that does
            // not override Clone gets a BaseScan back, not an object of its own type.
            return new BaseScan(this);
        }

        /// <summary>
        /// Returns 0 for any BaseScan, subclasses included, and throws NotSupportedException for
        /// anything else, including null.
        /// </summary>
        public int CompareWithPatternTo(object obj, double x, double y, double z)
        {
            if (obj is BaseScan)
            {
                return 0;
            }
            else
            {
                throw new NotSupportedException();
            }
        }

        /// <summary>
        /// Determines if this scan object is equivalent to the input object.
        /// </summary>
        /// <param name="obj">The input object.</param>
        /// <returns>0 if the two objects are equal, -1 otherwise.</returns>
        public override int CompareTo(object obj)
        {
            // A null or non-BaseScan argument falls through to -1. The result is only ever 0 or
            // -1, so it expresses equality rather than order.
            if (obj is BaseScan)
            {
                BaseScan scan = obj as BaseScan;
                // Doubles count as equal within 1e-05: a thickness of 1.0 matches 1.000005 but not
                // 1.00002. Each geometry field is compared only when it is non-null on this
                // object, passing the other scan's value, which may be null, to Vector.CompareTo
                // or Point.CompareTo.
                if (scan.MethodType != this.MethodType ||
                    Math.Abs(scan.Thickness - this.Thickness) > 1e-05 ||
                    scan.LearnMode != this.LearnMode ||
                    scan.NomsMode != this.NomsMode ||
                    Math.Abs(scan.Tolerance - this.Tolerance) > 1e-05 ||
                    scan.ShowDetails != this.ShowDetails ||
                    scan.DisplayHits != this.DisplayHits ||
                    scan.NumberHits != this.NumberHits ||
                    scan.HitType != this.HitType ||
                    Math.Abs(scan.Increment - this.Increment) > 1e-05 ||
                    scan.AutoMove != this.AutoMove ||
                    Math.Abs(scan.AutoMoveDistance - this.AutoMoveDistance) > 1e-05 ||
                    scan.ProbeCompensation != this.ProbeCompensation ||
                    (this.ScanCutVector != null && ((Vector)this.ScanCutVector).CompareTo(scan.ScanCutVector) != 0) ||
                    (this.ScanInitialVector != null && ((Vector)this.ScanInitialVector).CompareTo(scan.ScanInitialVector) != 0) ||
                    (this.ScanPlaneVector != null && ((Vector)this.ScanPlaneVector).CompareTo(scan.ScanPlaneVector) != 0) ||
                    (this.ScanEndVector != null && ((Vector)this.ScanEndVector).CompareTo(scan.ScanEndVector) != 0) ||
                    (this.ScanDirectionVector != null && ((Vector)this.ScanDirectionVector).CompareTo(scan.ScanDirectionVector) != 0) ||
                    (this.TheoreticalStart != null && ((Point)this.TheoreticalStart).CompareTo(scan.TheoreticalStart) != 0) ||
                    (this.TheoreticalEnd != null && ((Point)this.TheoreticalEnd).CompareTo(scan.TheoreticalEnd) != 0))
                {
                    return -1;
                }
                return 0;
            }
            return -1;
        }

        /// <summary>
        /// Reads the necessary information from the PCDMIS command to create an object of this type.
        /// </summary>
        /// <param name="cmd">the pcdmis command to read information from</param>
        /// <returns>true if successful, false otherwise</returns>
        public override bool fromPcdmisCommand(PCDLRN.Command cmd)
        {
            // A null command leaves the object untouched and reports failure; any non-null command
            // returns true, even when individual fields fail to parse.
            if (cmd == null)
            {
                return false;
            }

            // values are a combination of parsing by reference and values returned by the function
            this.ID = cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.ID, 0);
            // MethodType is parsed before the learn mode because convertToLearnMode reads it. The
            // parse ignores case, so "FREEFORM" written by toPcdmisCommand reads back as FreeForm;
            // on failure the field takes the enum's default value. These out arguments write the
            // backing fields directly, bypassing the property setters.
            Enum.TryParse<ScanMethodTypeEnum>(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.METHOD_TYPE, 0), true, out this.methodType);
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_THICKNESS, 1), out this.thickness);
            this.LearnMode = this.convertToLearnMode(cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.NORM_RELEARN, 0));
            this.NomsMode = this.convertNomsMode(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.FIND_NOMS_TYPE, 0));
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_TOLERANCE, 0), out this.tolerance);
            // Toggle value 2 means on, and any other value, 1 included, reads as false;
            // toPcdmisCommand writes 2 or 1, so the pair round-trips.
            this.ShowDetails = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.SHOW_DETAILS, 0) == 2;
            this.DisplayHits = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.DISPLAY_HITS, 0) == 2;
            // A hit count text that is not an integer sets the count to 0.
            int.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.N_HITS, 0), out this.numberHits);
            Enum.TryParse<ScanHitTypeEnum>(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.HIT_TYPE, 0), true, out this.hitType);
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_INCREMENT, 1), out this.increment);
            this.AutoMove = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.MOVE_TYPE, 0) == 2;
            double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.F_AUTOMOVE, 0), out this.autoMoveDistance);
            this.ProbeCompensation = cmd.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.PROBE_COMP, 0) == 2;
            // x, y and z are reused for every vector and point. Each group of three parses with
            // &&, which stops at the first failed component, and the field is assigned only when
            // all three parse, so leftovers from an earlier group never reach a new vector.
            double x = 0.0;
            double y = 0.0;
            double z = 0.0;
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_CUTPLANEVEC_I, 0), out x) && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_CUTPLANEVEC_J, 0), out y) && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_CUTPLANEVEC_K, 0), out z))
            {
                // When any component fails to parse, the field keeps its previous value, null for
                // a freshly built scan, rather than becoming a zero vector.
                this.ScanCutVector = new Vector(x, y, z);
            }
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_INITVEC_I, 0), out x) && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_INITVEC_J, 0), out y) && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_INITVEC_K, 0), out z))
            {
                this.ScanInitialVector = new Vector(x, y, z);
            }
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_AXISVEC_I, 0), out x) && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_AXISVEC_J, 0), out y) && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_AXISVEC_K, 0), out z))
            {
                this.ScanPlaneVector = new Vector(x, y, z);
            }
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_ENDVEC_I, 0), out x) && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_ENDVEC_J, 0), out y) && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_ENDVEC_K, 0), out z))
            {
                this.ScanEndVector = new Vector(x, y, z);
            }
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_INITDIR_I, 0), out x) && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_INITDIR_J, 0), out y) && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.SCAN_INITDIR_K, 0), out z))
            {
                this.ScanDirectionVector = new Vector(x, y, z);
            }

            // Theoretical points follow the same all-three-or-nothing rule and use 1000001 as the
            // index argument, the same value toPcdmisCommand writes them with.
            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_SX, 1000001), out x) && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_SY, 1000001), out y) && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_SZ, 1000001), out z))
            {
                this.TheoreticalStart = new Point(x, y, z);
            }

            if (double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_EX, 1000001), out x) && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_EY, 1000001), out y) && double.TryParse(cmd.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_EZ, 1000001), out z))
            {
                this.TheoreticalEnd = new Point(x, y, z);
            }

            return true;
        }

        /// <summary>
        /// Makes the PCDMIS Command Object read its values from this object.
        /// </summary>
        /// <param name="cmd">the pcdmis command object to modify</param>
        /// <returns>true if successful, false otherwise</returns>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmd)
        {
            // A null command returns false without writing anything; otherwise the method returns
            // true after its writes.
            if (cmd == null)
            {
                return false;
            }

            // Enum names are upper-cased for the command, e.g. FreeForm is written as "FREEFORM",
            // which fromPcdmisCommand reads back through its case-insensitive parse.
            cmd.PutText(this.MethodType.ToString().ToUpper(), PCDLRN.ENUM_FIELD_TYPES.METHOD_TYPE, 0);
            cmd.PutText(this.ID, PCDLRN.ENUM_FIELD_TYPES.ID, 0);
            cmd.PutText(this.convertNomsMode(this.NomsMode), PCDLRN.ENUM_FIELD_TYPES.FIND_NOMS_TYPE, 0);
            // FreeForm scans write the learn mode toggle with 1 as the last argument and all other
            // method types use 0, while fromPcdmisCommand always reads it with 0.
            int scanAdd = 0;
            if (this.MethodType == ScanMethodTypeEnum.FreeForm)
            {
                scanAdd = 1;
            }
            // Example: a Perimeter scan in DEFINED mode writes toggle 2, and in NORMAL mode writes
            // 1.
            cmd.SetToggleString(this.convertLearnModeToIndex(this.LearnMode), PCDLRN.ENUM_FIELD_TYPES.NORM_RELEARN, scanAdd);
            // Null points and vectors are skipped, so the command keeps whatever values it already
            // holds for those fields.
            if (this.TheoreticalStart != null)
            {
                cmd.PutText(this.TheoreticalStart.X.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_SX, 1000001);
                cmd.PutText(this.TheoreticalStart.Y.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_SY, 1000001);
                cmd.PutText(this.TheoreticalStart.Z.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_SZ, 1000001);
            }
            if (this.TheoreticalEnd != null)
            {
                cmd.PutText(this.TheoreticalEnd.X.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_EX, 1000001);
                cmd.PutText(this.TheoreticalEnd.Y.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_EY, 1000001);
                cmd.PutText(this.TheoreticalEnd.Z.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_EZ, 1000001);
            }
            // Numbers are written with ToString() and read back with double.TryParse, both of
            // which use the current culture, so the text follows that culture's number format.
            cmd.PutText(this.Thickness.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_THICKNESS, 1);
            cmd.PutText(this.Tolerance.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_TOLERANCE, 0);
            // true maps to toggle 2 and false to 1, matching the == 2 test in fromPcdmisCommand.
            cmd.SetToggleString(this.ShowDetails ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.SHOW_DETAILS, 0);
            cmd.SetToggleString(this.DisplayHits ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.DISPLAY_HITS, 0);
            cmd.PutText(this.NumberHits.ToString(), PCDLRN.ENUM_FIELD_TYPES.N_HITS, 0);
            if (this.ScanDirectionVector != null)
            {
                cmd.PutText(this.ScanDirectionVector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_INITDIR_I, 0);
                cmd.PutText(this.ScanDirectionVector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_INITDIR_J, 0);
                cmd.PutText(this.ScanDirectionVector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_INITDIR_K, 0);
            }
            if (this.ScanInitialVector != null)
            {
                cmd.PutText(this.ScanInitialVector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_INITVEC_I, 0);
                cmd.PutText(this.ScanInitialVector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_INITVEC_J, 0);
                cmd.PutText(this.ScanInitialVector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_INITVEC_K, 0);
            }
            // Upper-cased like the method type, and read back case-insensitively by Enum.TryParse.
            cmd.PutText(this.HitType.ToString().ToUpper(), PCDLRN.ENUM_FIELD_TYPES.HIT_TYPE, 0);
            cmd.PutText(this.Increment.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_INCREMENT, 1);
            cmd.SetToggleString(this.AutoMove ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.MOVE_TYPE, 0);
            cmd.PutText(this.AutoMoveDistance.ToString(), PCDLRN.ENUM_FIELD_TYPES.F_AUTOMOVE, 0);
            cmd.SetToggleString(this.ProbeCompensation ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.PROBE_COMP, 0);
            // The cut-plane, axis and end vectors are written only when set, and each one goes to
            // the same I, J and K fields that fromPcdmisCommand reads it from.
            if (this.ScanCutVector != null)
            {
                cmd.PutText(this.ScanCutVector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_CUTPLANEVEC_I, 0);
                cmd.PutText(this.ScanCutVector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_CUTPLANEVEC_J, 0);
                cmd.PutText(this.ScanCutVector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_CUTPLANEVEC_K, 0);
            }
            if (this.ScanPlaneVector != null)
            {
                cmd.PutText(this.ScanPlaneVector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_AXISVEC_I, 0);
                cmd.PutText(this.ScanPlaneVector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_AXISVEC_J, 0);
                cmd.PutText(this.ScanPlaneVector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_AXISVEC_K, 0);
            }
            if (this.ScanEndVector != null)
            {
                cmd.PutText(this.ScanEndVector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_ENDVEC_I, 0);
                cmd.PutText(this.ScanEndVector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_ENDVEC_J, 0);
                cmd.PutText(this.ScanEndVector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.SCAN_ENDVEC_K, 0);
            }

            return true;
        }
        #endregion
    }
}
