/*
 * Holds the settings of a PCDLRN scan command as plain values so they can be compared, copied and
 * written back. FromPcdmisCommand reads each field's text or toggle from a Command and parses
 * numbers with the invariant culture. It rebuilds a vector or theoretical point only when all
 * three of its components parse. ToPcdmisCommand writes the same values back after the base
 * Element has written its part. The protected converters translate the enums to and from the
 * strings or toggle indexes used on the command, and the learn-mode pair depends on MethodType, so
 * MethodType must be set before they run. Clone and the copy constructor copy the vectors and
 * points through their own Clone, and CompareTo acts as an equality test over the settings other
 * than ID.
 */
using PcDmisDispatcher.Features;
using PcDmisDispatcher.Enum;
using PcDmisDispatcher.Interfaces;
using PCDLRN;
using System;
using System.Collections.Generic;
using System.Globalization;

namespace PcDmisDispatcher.Scans
{
    /// <summary>
    /// Each setting field below is read by FromPcdmisCommand, written by ToPcdmisCommand and copied
    /// by the copy constructor, and all but ID are compared by CompareTo; a new field has to be
    /// added to all four places, or round trips and comparisons will disagree.
    /// </summary>
    public class BaseScan : Element
    {
        #region Fields

        /// <summary>
        /// Starts empty; ToPcdmisCommand skips writing an empty or whitespace ID, so the command
        /// keeps its own ID until one is set here.
        /// </summary>
        private String id = String.Empty;
        private ScanMethodTypeEnum methodType;
        private double thickness;
        private LearnModeEnum learnMode = LearnModeEnum.NORMAL;
        /// <summary>
        /// FIND_NOMS is also the fallback of convertNomsMode, so an unrecognised text gives the
        /// same value as a fresh scan.
        /// </summary>
        private FindNomsTypeEnum nomsMode = FindNomsTypeEnum.FIND_NOMS;
        /// <summary>
        /// The default 0.1 only lasts until FromPcdmisCommand runs: if the tolerance text fails to
        /// parse, Double.TryParse sets this field to 0, not back to 0.1.
        /// </summary>
        private double tolerance = 0.1;
        /// <summary>
        /// Both display toggles default to enabled; FromPcdmisCommand replaces them with false
        /// unless the command's toggle equals CC_STATUS_ENABLED.
        /// </summary>
        private bool showDetails = true;
        private bool displayHits = true;
        private int numberHits;
        private ScanHitTypeEnum hitType;
        /// <summary>
        /// Like tolerance, this default of 1 becomes 0 after FromPcdmisCommand if the increment
        /// text does not parse.
        /// </summary>
        private double increment = 1;
        private bool probeCompensation;
        private bool autoMove;
        private double autoMoveDistance;

        // probe data
        private IVector scanCutVector;
        /// <summary>
        /// The five vectors and two points stay null until a command supplies all three parsed
        /// components; null ones are skipped when writing, copying and comparing.
        /// </summary>
        private IVector scanInitialVector;
        private IVector scanPlaneVector;
        private IVector scanEndVector;
        private IVector scanDirectionVector;

        // Theoretical start and end position
        private IPoint theoreticalStart;
        /// <summary>
        /// Start and end positions are read and written at the DIMMTXT_THEOBASIC_INDEX entry of
        /// their fields, while the vectors are read at index 0.
        /// </summary>
        private IPoint theoreticalEnd;



        #endregion

        #region Properties

        public override String ID
        {
            get
            {
                return id;
            }

            set
            {
                id = value;
            }
        }
        /// <summary>
        /// Also decides how learn-mode indexes are mapped and which toggle slot ToPcdmisCommand
        /// uses, so it has to be set before LearnMode is converted.
        /// </summary>
        public ScanMethodTypeEnum MethodType
        {
            get
            {
                return methodType;
            }

            set
            {
                methodType = value;
            }
        }
        /// <summary>
        /// Read from and written to index 1 of the FLD_BALLSIZE field.
        /// </summary>
        public double Thickness
        {
            get
            {
                return thickness;
            }

            set
            {
                thickness = value;
            }
        }
        public LearnModeEnum LearnMode
        {
            get
            {
                return learnMode;
            }

            set
            {
                learnMode = value;
            }
        }
        public FindNomsTypeEnum NomsMode
        {
            get
            {
                return nomsMode;
            }

            set
            {
                nomsMode = value;
            }
        }
        public double Tolerance
        {
            get
            {
                return tolerance;
            }

            set
            {
                tolerance = value;
            }
        }
        public bool ShowDetails
        {
            get
            {
                return showDetails;
            }

            set
            {
                showDetails = value;
            }
        }
        public bool DisplayHits
        {
            get
            {
                return displayHits;
            }

            set
            {
                displayHits = value;
            }
        }
        /// <summary>
        /// Parsed from the FLD_NOMINAL text as a plain integer, so a text such as "5.0" fails and
        /// leaves the count at 0.
        /// </summary>
        public int NumberHits
        {
            get
            {
                return numberHits;
            }

            set
            {
                numberHits = value;
            }
        }
        /// <summary>
        /// Parsed case-insensitively and written upper-cased, so the enum name's casing does not
        /// have to match the command text.
        /// </summary>
        public ScanHitTypeEnum HitType
        {
            get
            {
                return hitType;
            }

            set
            {
                hitType = value;
            }
        }
        /// <summary>
        /// Stored under a field type given only as the raw number 82, at index 1, in both
        /// directions.
        /// </summary>
        public double Increment
        {
            get
            {
                return increment;
            }

            set
            {
                increment = value;
            }
        }
        public bool AutoMove
        {
            get
            {
                return autoMove;
            }

            set
            {
                autoMove = value;
            }
        }
        public double AutoMoveDistance
        {
            get
            {
                return autoMoveDistance;
            }

            set
            {
                autoMoveDistance = value;
            }
        }
        public bool ProbeCompensation
        {
            get
            {
                return probeCompensation;
            }

            set
            {
                probeCompensation = value;
            }
        }
        /// <summary>
        /// Must hold a Vector or null: the copy constructor and CompareTo cast it to Vector, which
        /// throws InvalidCastException for any other IVector type; the same holds for the other
        /// four vectors.
        /// </summary>
        public IVector ScanCutVector
        {
            get
            {
                return scanCutVector;
            }

            set
            {
                scanCutVector = value;
            }
        }
        public IVector ScanInitialVector
        {
            get
            {
                return scanInitialVector;
            }

            set
            {
                scanInitialVector = value;
            }
        }
        public IVector ScanPlaneVector
        {
            get
            {
                return scanPlaneVector;
            }

            set
            {
                scanPlaneVector = value;
            }
        }
        public IVector ScanEndVector
        {
            get
            {
                return scanEndVector;
            }

            set
            {
                scanEndVector = value;
            }
        }
        public IVector ScanDirectionVector
        {
            get
            {
                return scanDirectionVector;
            }

            set
            {
                scanDirectionVector = value;
            }
        }
        /// <summary>
        /// Must hold a Point or null, since the copy constructor and CompareTo cast it to Point;
        /// the same holds for TheoreticalEnd.
        /// </summary>
        public IPoint TheoreticalStart
        {
            get
            {
                return theoreticalStart;
            }

            set
            {
                theoreticalStart = value;
            }
        }
        public IPoint TheoreticalEnd
        {
            get
            {
                return theoreticalEnd;
            }

            set
            {
                theoreticalEnd = value;
            }
        }



        #endregion

        #region Constructors

        public BaseScan() : base()
        {
        }

        /// <summary>
        /// Runs FromPcdmisCommand after the defaults are in place; its false result for a null
        /// command is ignored, which leaves a default scan.
        /// </summary>
        public BaseScan(Command cmd) : this()
        {
            FromPcdmisCommand(cmd);
        }

        /// <summary>
        /// scan must not be null. Scalars are copied directly; each non-null vector and point is
        /// replaced by its Clone() result rather than shared by reference, and null ones stay null.
        /// </summary>
        public BaseScan(BaseScan scan) : this()
        {
            ID = scan.ID;
            MethodType = scan.MethodType;
            Thickness = scan.Thickness;
            LearnMode = scan.LearnMode;
            NomsMode = scan.NomsMode;
            Tolerance = scan.Tolerance;
            ShowDetails = scan.ShowDetails;
            DisplayHits = scan.DisplayHits;
            NumberHits = scan.NumberHits;
            HitType = scan.HitType;
            Increment = scan.Increment;
            ProbeCompensation = scan.ProbeCompensation;
            AutoMove = scan.AutoMove;
            AutoMoveDistance = scan.AutoMoveDistance;

            if (scan.ScanCutVector != null)
                ScanCutVector = (Vector)((Vector)scan.ScanCutVector).Clone();

            if (scan.ScanInitialVector != null)
                ScanInitialVector = (Vector)((Vector)scan.ScanInitialVector).Clone();

            if (scan.ScanPlaneVector != null)
                ScanPlaneVector = (Vector)((Vector)scan.ScanPlaneVector).Clone();

            if (scan.ScanEndVector != null)
                ScanEndVector = (Vector)((Vector)scan.ScanEndVector).Clone();

            if (scan.ScanDirectionVector != null)
                ScanDirectionVector = (Vector)((Vector)scan.ScanDirectionVector).Clone();

            if (scan.TheoreticalStart != null)
                TheoreticalStart = (Point)((Point)scan.TheoreticalStart).Clone();

            if (scan.TheoreticalEnd != null)
                TheoreticalEnd = (Point)((Point)scan.TheoreticalEnd).Clone();
        }

        #endregion

        #region Methods

        /// <summary>
        /// Does nothing in this class; being virtual, it can be overridden by derived scans.
        /// </summary>
        public virtual void updateWithOffset(double x, double y, double z)
        {
        }

        /// <summary>
        /// Maps the exact, case-sensitive command texts to the enum; any other text, null or empty
        /// included, matches no case and yields FIND_NOMS. Example: "MASTER" gives MASTER, but
        /// "master" gives FIND_NOMS.
        /// </summary>
        protected FindNomsTypeEnum convertNomsMode(String type)
        {
            FindNomsTypeEnum nomModeType = FindNomsTypeEnum.FIND_NOMS;

            switch (type)
            {
                case ("FIND NOMS"):
                    {
                        nomModeType = FindNomsTypeEnum.FIND_NOMS;
                    }
                    break;
                case ("MASTER"):
                    {
                        nomModeType = FindNomsTypeEnum.MASTER;
                    }
                    break;
                case ("NOMINALS"):
                    {
                        nomModeType = FindNomsTypeEnum.NOMINALS;
                    }
                    break;
            }

            return nomModeType;
        }

        /// <summary>
        /// Produces the toggle index passed to SetToggleString for FLD_BALLALIGN: MASTER is 1,
        /// FIND_NOMS 2 and NOMINALS 3, and any other enum value keeps the starting 2.
        /// </summary>
        protected Int32 convertNomsModeToIndex(FindNomsTypeEnum type)
        {
            Int32 nomModeType = 2;

            switch (type)
            {
                case FindNomsTypeEnum.FIND_NOMS:
                    {
                        nomModeType = 2;
                    }
                    break;
                case FindNomsTypeEnum.MASTER:
                    {
                        nomModeType = 1;
                    }
                    break;
                case FindNomsTypeEnum.NOMINALS:
                    {
                        nomModeType = 3;
                    }
                    break;
            }

            return nomModeType;
        }

        /// <summary>
        /// Inverse of the string overload above; any enum value not listed returns "FIND NOMS". The
        /// two overloads differ only by parameter type.
        /// </summary>
        protected String convertNomsMode(FindNomsTypeEnum type)
        {
            String nomModeType = "FIND NOMS";

            switch (type)
            {
                case FindNomsTypeEnum.FIND_NOMS:
                    {
                        nomModeType = "FIND NOMS";
                    }
                    break;
                case FindNomsTypeEnum.MASTER:
                    {
                        nomModeType = "MASTER";
                    }
                    break;
                case FindNomsTypeEnum.NOMINALS:
                    {
                        nomModeType = "NOMINALS";
                    }
                    break;
            }

            return nomModeType;
        }

        /// <summary>
        /// For Perimeter and FreeForm the raw toggle index is folded into two modes: 1 becomes
        /// NORMAL and 2 or more becomes DEFINED, so 3 gives DEFINED, while 0 or a negative keeps
        /// the direct cast. For every other method the index is cast straight to LearnModeEnum,
        /// which is why FromPcdmisCommand parses MethodType first.
        /// </summary>
        protected LearnModeEnum convertToLearnMode(Int32 index)
        {
            LearnModeEnum learnMode = (LearnModeEnum)index;

            if (MethodType == ScanMethodTypeEnum.Perimeter || MethodType == ScanMethodTypeEnum.FreeForm)
            {
                if (index == 1)
                {
                    learnMode = LearnModeEnum.NORMAL;
                }
                else if (index >= 2)
                {
                    learnMode = LearnModeEnum.DEFINED;
                }
            }


            return learnMode;
        }

        /// <summary>
        /// For Perimeter and FreeForm, NORMAL maps to 1 and DEFINED to 2, mirroring
        /// convertToLearnMode; in every other case the result is (Int32)LearnMode, the property's
        /// value, which is also what ToPcdmisCommand passes in.
        /// </summary>
        protected Int32 convertLearnModeToIndex(LearnModeEnum inputLearnMode)
        {
            Int32 learnMode = (Int32)LearnMode;

            if (MethodType == ScanMethodTypeEnum.Perimeter || MethodType == ScanMethodTypeEnum.FreeForm)
            {
                if (inputLearnMode == LearnModeEnum.NORMAL)
                {
                    learnMode = 1;
                }
                else if (inputLearnMode == LearnModeEnum.DEFINED)
                {
                    learnMode = 2;
                }
            }

            return learnMode;
        }

        /// <summary>
        /// Builds the copy through the copy constructor, so a derived instance comes back as a
        /// plain BaseScan unless the derived type overrides Clone.
        /// </summary>
        public override Object Clone()
        {
            return new BaseScan(this);
        }

        /// <summary>
        /// Any BaseScan gives 0; any other object, null included, throws NotSupportedException.
        /// </summary>
        public Int32 CompareWithPatternTo(Object obj, Double x, Double y, Double z)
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
        /// Acts as an equality test, not an ordering: the result is 0 when every compared setting
        /// matches and -1 otherwise, never 1. Doubles match within the inherited epsilon and ID is
        /// not compared. A vector or point is compared through Vector or Point CompareTo only when
        /// this instance's own value is non-null.
        /// </summary>
        public override Int32 CompareTo(Object obj)
        {
            if (obj is BaseScan)
            {
                BaseScan scan = (obj as BaseScan);

                if (scan.MethodType != MethodType ||
                        Math.Abs(scan.Thickness - Thickness) > epsilon ||
                        scan.LearnMode != LearnMode ||
                        scan.NomsMode != NomsMode ||
                        Math.Abs(scan.Tolerance - Tolerance) > epsilon ||
                        scan.ShowDetails != ShowDetails ||
                        scan.DisplayHits != DisplayHits ||
                        scan.NumberHits != NumberHits ||
                        scan.HitType != HitType ||
                        Math.Abs(scan.Increment - Increment) > epsilon ||
                        scan.AutoMove != AutoMove ||
                        Math.Abs(scan.AutoMoveDistance - AutoMoveDistance) > epsilon ||
                        scan.ProbeCompensation != ProbeCompensation ||
                        (ScanCutVector != null && ((Vector)ScanCutVector).CompareTo(scan.ScanCutVector) != 0) ||
                        (ScanInitialVector != null && ((Vector)ScanInitialVector).CompareTo(scan.ScanInitialVector) != 0) ||
                        (ScanPlaneVector != null && ((Vector)ScanPlaneVector).CompareTo(scan.ScanPlaneVector) != 0) ||
                        (ScanEndVector != null && ((Vector)ScanEndVector).CompareTo(scan.ScanEndVector) != 0) ||
                        (ScanDirectionVector != null && ((Vector)ScanDirectionVector).CompareTo(scan.ScanDirectionVector) != 0) ||
                        (TheoreticalStart != null && ((Point)TheoreticalStart).CompareTo(scan.TheoreticalStart) != 0) ||
                        (TheoreticalEnd != null && ((Point)TheoreticalEnd).CompareTo(scan.TheoreticalEnd) != 0)
                    )
                {
                    return -1;
                }

                return 0;
            }

            // Objects that are not a BaseScan, null included, compare as -1.
            return -1;
        }

        /// <summary>
        /// Returns false only for a null command; otherwise every field is attempted and the result
        /// is true even when some texts fail to parse.
        /// </summary>
        public override Boolean FromPcdmisCommand(Command cmd)
        {
            if (cmd is null)
            {
                return false;
            }

            // no need to keep the underlye PCDLRN command: we decompose it to all possible parameters for SDC processing
            ID = cmd.GetText(ENUM_FIELD_TYPES.FLD_ID, 0);

            // Enum.TryParse ignores case here; on failure it sets methodType to the enum's default
            // value rather than keeping the earlier one. The discards show that the bool results
            // are not used.
            _ = System.Enum.TryParse<ScanMethodTypeEnum>(cmd.GetText(ENUM_FIELD_TYPES.FLD_CONTSCANMETH, 0), true, out methodType);
            // Thickness comes from index 1 of FLD_BALLSIZE, the same index ToPcdmisCommand writes.
            _ = Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FLD_BALLSIZE, 1), NumberStyles.Any, CultureInfo.InvariantCulture, out thickness);
            // Must follow the MethodType parse, because convertToLearnMode reads MethodType to
            // choose how to map the toggle index.
            LearnMode = convertToLearnMode(cmd.get_GetToggleValue(ENUM_FIELD_TYPES.FLD_BALLCOMPMATH, 0));
            // Reads the text form, while ToPcdmisCommand writes a toggle index through
            // convertNomsModeToIndex.
            NomsMode = convertNomsMode(cmd.GetText(ENUM_FIELD_TYPES.FLD_BALLALIGN, 0));
            _ = Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FLD_BALLFORM, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out tolerance);
            // Any toggle value other than CC_STATUS_ENABLED, disabled or unknown, gives false; the
            // other toggles below follow the same rule.
            ShowDetails = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.FLD_USEROPTS3, 0) == (Int32)STATUS_VALUES.CC_STATUS_ENABLED;
            DisplayHits = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.FLD_BALLGRAPHICON, 0) == (Int32)STATUS_VALUES.CC_STATUS_ENABLED;
            // Uses the current-culture integer parse, unlike the invariant-culture double parses
            // around it.
            _ = Int32.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FLD_NOMINAL, 0), out numberHits);
            _ = System.Enum.TryParse<ScanHitTypeEnum>(cmd.GetText(ENUM_FIELD_TYPES.FLD_CONTSCANTYP, 0), true, out hitType);
            // Reads the same raw field number and index 1 that ToPcdmisCommand writes for
            // Increment.
            _ = Double.TryParse(cmd.GetText((ENUM_FIELD_TYPES)82, 1), NumberStyles.Any, CultureInfo.InvariantCulture, out increment);
            AutoMove = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.FLD_AUTOMOVE, 0) == (Int32)STATUS_VALUES.CC_STATUS_ENABLED;
            _ = Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FLD_AUTOMOVEDIST, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out autoMoveDistance);
            ProbeCompensation = cmd.get_GetToggleValue(ENUM_FIELD_TYPES.FLD_ADJUSTPROBE, 0) == (Int32)STATUS_VALUES.CC_STATUS_ENABLED;

            // Scratch components shared by all seven groups below; each TryParse overwrites them,
            // but a group builds its vector or point only when all three of its own parses
            // succeed, so values left by a previous group are never used.
            Double x = 0.0;
            Double y = 0.0;
            Double z = 0.0;

            // The && chain stops at the first failed component, and the vector keeps its previous
            // value (null on a fresh object) unless I, J and K all parse. Example: texts "0", "0",
            // "1" give a cut vector of (0, 0, 1).
            if (Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FLD_SCANCUTVECTORI, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out x) &&
                Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FLD_SCANCUTVECTORJ, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out y) &&
                Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FLD_SCANCUTVECTORK, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out z))
            {
                ScanCutVector = new Vector(x, y, z);
            }

            // The normal-vector fields feed ScanInitialVector, and ToPcdmisCommand writes it back
            // to the same fields.
            if (Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FLD_SCANNORMVECTORI, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out x) &&
                Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FLD_SCANNORMVECTORJ, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out y) &&
                Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FLD_SCANNORMVECTORK, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out z))
            {
                ScanInitialVector = new Vector(x, y, z);
            }

            if (Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FLD_SCANPLANEVECTORI, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out x) &&
                Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FLD_SCANPLANEVECTORJ, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out y) &&
                Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FLD_SCANPLANEVECTORK, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out z))
            {
                ScanPlaneVector = new Vector(x, y, z);
            }

            if (Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FLD_SCANENDVECTORI, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out x) &&
                Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FLD_SCANENDVECTORJ, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out y) &&
                Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FLD_SCANENDVECTORK, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out z))
            {
                ScanEndVector = new Vector(x, y, z);
            }

            if (Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FLD_SCANDIRVECTORI, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out x) &&
                Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FLD_SCANDIRVECTORJ, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out y) &&
                Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FLD_SCANDIRVECTORK, 0), NumberStyles.Any, CultureInfo.InvariantCulture, out z))
            {
                ScanDirectionVector = new Vector(x, y, z);
            }

            // Positions come from the DIMMTXT_THEOBASIC_INDEX entry of each field, the same index
            // used when writing.
            if (Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FLD_SCANSTARTPOSX, (Int32)PCDLRN.DIMMTXT_INDEX_ENUM.DIMMTXT_THEOBASIC_INDEX), NumberStyles.Any, CultureInfo.InvariantCulture, out x) &&
                Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FLD_SCANSTARTPOSY, (Int32)PCDLRN.DIMMTXT_INDEX_ENUM.DIMMTXT_THEOBASIC_INDEX), NumberStyles.Any, CultureInfo.InvariantCulture, out y) &&
                Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FLD_SCANSTARTPOSZ, (Int32)PCDLRN.DIMMTXT_INDEX_ENUM.DIMMTXT_THEOBASIC_INDEX), NumberStyles.Any, CultureInfo.InvariantCulture, out z))
            {
                TheoreticalStart = new Point(x, y, z);
            }

            if (Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FLD_SCANENDPOSX, (Int32)PCDLRN.DIMMTXT_INDEX_ENUM.DIMMTXT_THEOBASIC_INDEX), NumberStyles.Any, CultureInfo.InvariantCulture, out x) &&
                Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FLD_SCANENDPOSY, (Int32)PCDLRN.DIMMTXT_INDEX_ENUM.DIMMTXT_THEOBASIC_INDEX), NumberStyles.Any, CultureInfo.InvariantCulture, out y) &&
                Double.TryParse(cmd.GetText(ENUM_FIELD_TYPES.FLD_SCANENDPOSZ, (Int32)PCDLRN.DIMMTXT_INDEX_ENUM.DIMMTXT_THEOBASIC_INDEX), NumberStyles.Any, CultureInfo.InvariantCulture, out z))
            {
                TheoreticalEnd = new Point(x, y, z);
            }

            return true;
        }

        /// <summary>
        /// Returns the raw BSCANMETH_ENUM number for each method; any value not listed falls to
        /// default and gets the same number as LinearOpen.
        /// </summary>
        private PCDLRN.BSCANMETH_ENUM convertScanMethodTypeEnumToIndex(ScanMethodTypeEnum methodType)
        {
            switch (methodType)
            {
                case ScanMethodTypeEnum.LinearOpen:
                    return (PCDLRN.BSCANMETH_ENUM)100500;
                case ScanMethodTypeEnum.LinearClose:
                    return (PCDLRN.BSCANMETH_ENUM)100510;
                case ScanMethodTypeEnum.Grid:
                    return (PCDLRN.BSCANMETH_ENUM)100560;
                case ScanMethodTypeEnum.Patch:
                    return (PCDLRN.BSCANMETH_ENUM)100520;
                case ScanMethodTypeEnum.Perimeter:
                    return (PCDLRN.BSCANMETH_ENUM)100100;
                case ScanMethodTypeEnum.UV:
                    return (PCDLRN.BSCANMETH_ENUM)100530;
                case ScanMethodTypeEnum.Rotary:
                    return (PCDLRN.BSCANMETH_ENUM)100545;
                case ScanMethodTypeEnum.FreeForm:
                    return (PCDLRN.BSCANMETH_ENUM)100555;
                default:
                    return (PCDLRN.BSCANMETH_ENUM)100500;
            }
        }

        /// <summary>
        /// Returns false only for a null command; otherwise it writes the base part, then the scan
        /// settings, and returns true.
        /// </summary>
        public override Boolean ToPcdmisCommand(ref Command cmd)
        {
            if (cmd is null)
                return false;

            // Writes the fields owned by Element before the scan-specific ones.
            base.ToPcdmisCommand(ref cmd);

            // IsNullOrWhiteSpace already covers null and empty, so a blank ID leaves the command's
            // existing ID untouched.
            if ((! String.IsNullOrEmpty(ID)) && (! String.IsNullOrWhiteSpace(ID)))
            {
                cmd.PutText(ID, ENUM_FIELD_TYPES.FLD_ID);
            }

            // The method is set through ScanCommand.Method rather than as field text, and before
            // the toggles that follow.
            cmd.ScanCommand.Method = convertScanMethodTypeEnumToIndex(MethodType);

            // FreeForm puts the learn-mode toggle in slot 1; every other method uses slot 0.
            Int32 valueIndex = 0;
            if (MethodType == ScanMethodTypeEnum.FreeForm)
            {
                valueIndex = 1;
            }

            cmd.SetToggleString(convertLearnModeToIndex(LearnMode), ENUM_FIELD_TYPES.FLD_BALLCOMPMATH, valueIndex);

            cmd.SetToggleString(convertNomsModeToIndex(NomsMode), ENUM_FIELD_TYPES.FLD_BALLALIGN);

            // Points are written only when present, at the same DIMMTXT_THEOBASIC_INDEX used for
            // reading.
            if (TheoreticalStart != null)
            {
                cmd.PutText(TheoreticalStart.X.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FLD_SCANSTARTPOSX, (Int32)PCDLRN.DIMMTXT_INDEX_ENUM.DIMMTXT_THEOBASIC_INDEX);
                cmd.PutText(TheoreticalStart.Y.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FLD_SCANSTARTPOSY, (Int32)PCDLRN.DIMMTXT_INDEX_ENUM.DIMMTXT_THEOBASIC_INDEX);
                cmd.PutText(TheoreticalStart.Z.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FLD_SCANSTARTPOSZ, (Int32)PCDLRN.DIMMTXT_INDEX_ENUM.DIMMTXT_THEOBASIC_INDEX);
            }

            if (TheoreticalEnd != null)
            {
                cmd.PutText(TheoreticalEnd.X.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FLD_SCANENDPOSX, (Int32)PCDLRN.DIMMTXT_INDEX_ENUM.DIMMTXT_THEOBASIC_INDEX);
                cmd.PutText(TheoreticalEnd.Y.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FLD_SCANENDPOSY, (Int32)PCDLRN.DIMMTXT_INDEX_ENUM.DIMMTXT_THEOBASIC_INDEX);
                cmd.PutText(TheoreticalEnd.Z.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FLD_SCANENDPOSZ, (Int32)PCDLRN.DIMMTXT_INDEX_ENUM.DIMMTXT_THEOBASIC_INDEX);
            }

            // Numbers are formatted with the invariant culture, so the decimal separator is '.',
            // which matches the invariant parse in FromPcdmisCommand.
            cmd.PutText(Thickness.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FLD_BALLSIZE, 1);
            cmd.PutText(Tolerance.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FLD_BALLFORM);
            cmd.SetToggleString(ShowDetails ? (Int32)STATUS_VALUES.CC_STATUS_ENABLED : (Int32)STATUS_VALUES.CC_STATUS_DISABLED, ENUM_FIELD_TYPES.FLD_USEROPTS3);
            cmd.SetToggleString(DisplayHits ? (Int32)STATUS_VALUES.CC_STATUS_ENABLED : (Int32)STATUS_VALUES.CC_STATUS_DISABLED, ENUM_FIELD_TYPES.FLD_BALLGRAPHICON);
            cmd.PutText(NumberHits.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FLD_NOMINAL);

            if (ScanDirectionVector != null)
            {
                cmd.PutText(ScanDirectionVector.I.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FLD_SCANDIRVECTORI);
                cmd.PutText(ScanDirectionVector.J.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FLD_SCANDIRVECTORJ);
                cmd.PutText(ScanDirectionVector.K.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FLD_SCANDIRVECTORK);
            }

            if (ScanInitialVector != null)
            {
                cmd.PutText(ScanInitialVector.I.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FLD_SCANNORMVECTORI);
                cmd.PutText(ScanInitialVector.J.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FLD_SCANNORMVECTORJ);
                cmd.PutText(ScanInitialVector.K.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FLD_SCANNORMVECTORK);
            }

            // The upper-cased enum name is parsed back case-insensitively by FromPcdmisCommand.
            cmd.PutText(HitType.ToString().ToUpper(), ENUM_FIELD_TYPES.FLD_CONTSCANTYP);
            cmd.PutText(Increment.ToString(CultureInfo.InvariantCulture), (ENUM_FIELD_TYPES)82, 1);
            cmd.SetToggleString(AutoMove ? (Int32)STATUS_VALUES.CC_STATUS_ENABLED : (Int32)STATUS_VALUES.CC_STATUS_DISABLED, ENUM_FIELD_TYPES.FLD_AUTOMOVE);
            cmd.PutText(AutoMoveDistance.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FLD_AUTOMOVEDIST);
            cmd.SetToggleString(ProbeCompensation ? (Int32)STATUS_VALUES.CC_STATUS_ENABLED : (Int32)STATUS_VALUES.CC_STATUS_DISABLED, ENUM_FIELD_TYPES.FLD_ADJUSTPROBE);

            // A null vector is skipped, which leaves whatever the command already holds in those
            // fields.
            if (ScanCutVector != null)
            {
                cmd.PutText(ScanCutVector.I.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FLD_SCANCUTVECTORI);
                cmd.PutText(ScanCutVector.J.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FLD_SCANCUTVECTORJ);
                cmd.PutText(ScanCutVector.K.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FLD_SCANCUTVECTORK);
            }

            if (ScanPlaneVector != null)
            {
                cmd.PutText(ScanPlaneVector.I.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FLD_SCANPLANEVECTORI);
                cmd.PutText(ScanPlaneVector.J.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FLD_SCANPLANEVECTORJ);
                cmd.PutText(ScanPlaneVector.K.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FLD_SCANPLANEVECTORK);
            }

            if (ScanEndVector != null)
            {
                cmd.PutText(ScanEndVector.I.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FLD_SCANENDVECTORI);
                cmd.PutText(ScanEndVector.J.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FLD_SCANENDVECTORJ);
                cmd.PutText(ScanEndVector.K.ToString(CultureInfo.InvariantCulture), ENUM_FIELD_TYPES.FLD_SCANENDVECTORK);
            }

            return true;
        }
        #endregion

        /// <summary>
        /// Stores the ID map in the inherited PcDmisToCruiserIdsMap before delegating to the
        /// one-argument CreateCommand, so the map is already set when that overload runs.
        /// </summary>
        public override Command CreateCommand(PartProgram _partProgram, Dictionary<string, Command> _pcDmisToCruiserIdsMap)
        {
            PcDmisToCruiserIdsMap = _pcDmisToCruiserIdsMap;
            return CreateCommand(_partProgram);
        }
    }
}
