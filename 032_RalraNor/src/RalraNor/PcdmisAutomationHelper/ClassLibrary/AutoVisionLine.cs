/*
 * Converts a vision line auto feature between a PCDLRN Command and plain .NET fields, in both
 * directions. fromPcdmisCommand reads several groups in turn: the theoretical, measured and target
 * start points, vectors and lengths; the option and attribute toggles; per-target settings at odd
 * field indexes; and edge-density settings at consecutive indexes. toPcdmisCommand writes the same
 * groups back, and CreateCommand adds a new VISION_LINE_FEATURE command to a part program and
 * fills it this way. The per-target lists run in parallel, so entry i of each belongs to target i.
 * The exceptions are surface range, surface duration and find-surface, which get entries only for
 * targets whose surface mode is FULL. Reading appends to the lists rather than replacing them, so
 * initialize has to create empty lists first; the copy constructor, Clone and CompareTo work over
 * these same fields.
 */
using System;
using System.Collections.Generic;
using PCDLRN;
using RalraNor.PcdmisAutomationHelper.Interfaces;


namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Each setting of the line is held as its own field. The start points and vectors are typed by
    /// interface, but the copy constructor and CompareTo cast them to the concrete VectorPoint and
    /// Vector. Any other implementation assigned through these setters makes those two members
    /// throw InvalidCastException.
    /// </summary>
    public class AutoVisionLine : AutoFeature
    {
        #region Properties_Fields

       
        //Length_GP Tab
        //Theo
        private IVectorPoint theoStartPoint;
        /// <summary>
        /// A point plus a direction. fromPcdmisCommand fills it from the six fields THEO_SX to
        /// THEO_K, and toPcdmisCommand writes Point.X/Y/Z and Vector.I/J/K back to the same six
        /// fields.
        /// </summary>
        public IVectorPoint TheoStartPoint
        {
            get { return theoStartPoint; }
            set { theoStartPoint = value; }
        }

        private IVector surfaceTheoVector;
        /// <summary>
        /// These map to SURFVEC_I..K and EDGEVEC_THEO_I..K. The meas and target groups below follow
        /// the same pattern, each with its own field names.
        /// </summary>
        public IVector SurfaceTheoVector
        {
            get { return surfaceTheoVector; }
            set { surfaceTheoVector = value; }
        }

        private IVector edgeTheoVector;
        public IVector EdgeTheoVector
        {
            get { return edgeTheoVector; }
            set { edgeTheoVector = value; }
        }

        private double theoLength;
        /// <summary>
        /// Read from THEO_LENGTH at index 0 and written back as ToString text; it stays 0.0 from
        /// initialize until a command is read.
        /// </summary>
        public double TheoLength
        {
            get { return theoLength; }
            set { theoLength = value; }
        }
        //Meas

        private IVectorPoint measStartPoint;
        public IVectorPoint MeasStartPoint
        {
            get { return measStartPoint; }
            set { measStartPoint = value; }
        }

        private IVector surfaceMeasVector;
        public IVector SurfaceMeasVector
        {
            get { return surfaceMeasVector; }
            set { surfaceMeasVector = value; }
        }

        private IVector edgeMeasVector;
        public IVector EdgeMeasVector
        {
            get { return edgeMeasVector; }
            set { edgeMeasVector = value; }
        }

        private double measLength;
        public double MeasLength
        {
            get { return measLength; }
            set { measLength = value; }
        }
        
        //Target
        private IVectorPoint targetStartPoint;
        public IVectorPoint TargetStartPoint
        {
            get { return targetStartPoint; }
            set { targetStartPoint = value; }
        }

        private IVector surfaceTargetVector;
        public IVector SurfaceTargetVector
        {
            get { return surfaceTargetVector; }
            set { surfaceTargetVector = value; }
        }

        private IVector edgeTargetVector;
        public IVector EdgeTargetVector
        {
            get { return edgeTargetVector; }
            set { edgeTargetVector = value; }
        }

        //Options Tab
        private bool isBounded;
        /// <summary>
        /// A toggle of 1 reads as false and any other value reads as true; on write, true goes out
        /// as 2 and false as 1.
        /// </summary>
        public bool IsBounded
        {
            get { return isBounded; }
            set { isBounded = value; }
        }

        private ThicknessTypeEnum thickNessTypeEdge;
        /// <summary>
        /// The raw toggle integer is cast straight to this enum. C# does not check such casts, so a
        /// toggle with no matching member is stored unchanged.
        /// </summary>
        public ThicknessTypeEnum ThicknessTypeEdge
        {
            get { return thickNessTypeEdge; }
            set { thickNessTypeEdge = value; }
        }
        
        //Attribute Tab
        private HitTargetAndNominalColor targetColor;
        /// <summary>
        /// Defaults are YELLOW for the target color and GREEN for the nominal color. Both colors
        /// are cast directly to and from toggle integers, so the enum's numeric values must equal
        /// the command's toggle values.
        /// </summary>
        public HitTargetAndNominalColor TargetColor
        {
            get { return targetColor; }
            set { targetColor = value; }
        }

        private HitTargetAndNominalColor nominalColor;
        public HitTargetAndNominalColor NominalColor
        {
            get { return nominalColor; }
            set { nominalColor = value; }
        }

        private HitTargetType targetType;
        /// <summary>
        /// Decides which optional fields are read and written. AUTOMATIC brings in coverage and the
        /// active-target count, and makes activeTargets the number of targets read. MANUAL brings
        /// in the second size and crosshair entries.
        /// </summary>
        public HitTargetType TargetType
        {
            get { return targetType; }
            set { targetType = value; }
        }

        //Target Fields 

        private double maginification;
        public double Magnification
        {
            get { return maginification; }
            set { maginification = value; }
        }

        private List<bool> targetFocus;
        /// <summary>
        /// Its Count sets how many targets toPcdmisCommand writes. Every other per-target list,
        /// except the FULL-only ones, is indexed alongside it and must be at least as long.
        /// </summary>
        public List<bool> TargetFocus
        {
            get { return targetFocus; }
            set { targetFocus = value; }
        }

        private List<bool> cleanFilter;
        /// <summary>
        /// True only when the command's toggle was exactly 2; written back as 2 for true and 1 for
        /// false.
        /// </summary>
        public List<bool> CleanFilter
        {
            get { return cleanFilter; }
            set { cleanFilter = value; }
        }

        private List<int> cleanFilterStrength;
        public List<int> CleanFilterStrength
        {
            get { return cleanFilterStrength; }
            set { cleanFilterStrength = value; }
        }

        private List<bool> outlierFilter;
        public List<bool> OutlierFilter
        {
            get { return outlierFilter; }
            set { outlierFilter = value; }
        }

        private List<bool> distanceThreshold;
        /// <summary>
        /// Read as true for any toggle other than 1, unlike cleanFilter and outlierFilter. A toggle
        /// of 0 therefore reads true here and false there.
        /// </summary>
        public List<bool> DistanceThreshold
        {
            get { return distanceThreshold; }
            set { distanceThreshold = value; }
        }

        private List<int> stdDevThreshold;
        public List<int> StdDevThreshold
        {
            get { return stdDevThreshold; }
            set { stdDevThreshold = value; }
        }

        private List<EdgeDensityEnum> edgeDensity;
        /// <summary>
        /// Indexed on its own, apart from the targets: entry i pairs with edgeStartVal[i] and
        /// edgeEndVal[i] and maps to field index i+1. When written, the other two lists must be at
        /// least as long as this one.
        /// </summary>
        public List<EdgeDensityEnum> EdgeDensity
        {
            get { return edgeDensity; }
            set { edgeDensity = value; }
        }


        private List<double> edgeStartVal;
        public List<double> EdgeStartVal
        {
            get { return edgeStartVal; }
            set { edgeStartVal = value; }
        }

        private List<double> edgeEndVal;
        public List<double> EdgeEndVal
        {
            get { return edgeEndVal; }
            set { edgeEndVal = value; }
        }

        private double scanTol;
        /// <summary>
        /// Read from and written to field index 1 of TARGET_EDGE_TOL, not index 0.
        /// </summary>
        public double ScanTol
        {
            get { return scanTol; }
            set { scanTol = value; }
        }

        
        private List<EdgeType> edgeSelect;
        public List<EdgeType> EdgeSelect
        {
            get { return edgeSelect; }
            set { edgeSelect = value; }
        }

        private List<int> edgeStreangth;
        /// <summary>
        /// Parsed with Convert.ToInt32 from a per-target text field, so text that is not an integer
        /// makes the whole read return false.
        /// </summary>
        public List<int> EdgeStreangth
        {
            get { return edgeStreangth; }
            set { edgeStreangth = value; }
        }

        private List<EdgePolarityEnum> edgePolarity;
        public List<EdgePolarityEnum> EdgePolarity
        {
            get { return edgePolarity; }
            set { edgePolarity = value; }
        }

        private List<int> rgbMixing_R;
        /// <summary>
        /// Holds one entry per target for each of red, green and blue mixing. Each is parsed as an
        /// integer at the same odd field index as the rest of that target.
        /// </summary>
        public List<int> RGBMixing_R
        {
            get { return rgbMixing_R; }
            set { rgbMixing_R = value; }
        }

        private List<int> rgbMixing_G;
        public List<int> RGBMixing_G
        {
            get { return rgbMixing_G; }
            set { rgbMixing_G = value; }
        }

        private List<int> rgbMixing_B;
        public List<int> RGBMixing_B
        {
            get { return rgbMixing_B; }
            set { rgbMixing_B = value; }
        }

        private string sensLight; 
        /// <summary>
        /// Raw text passed through unchanged, defaulting to "NO". CompareTo calls CompareTo on this
        /// instance's value, so it must not be null on the left side.
        /// </summary>
        public string SensLight
        {
            get { return sensLight; }
            set { sensLight = value; }
        }

        private int targetCoverage;
        /// <summary>
        /// Defaults to 1; read and written only when the target type is AUTOMATIC.
        /// </summary>
        public int TargetCoverage
        {
            get { return targetCoverage; }
            set { targetCoverage = value; }
        }

        private List<SurfaceModeEnum> surfaceMode;
        /// <summary>
        /// One entry per target; only a FULL entry adds an entry to surfaceRange, surfaceDuration
        /// and findSurface.
        /// </summary>
        public List<SurfaceModeEnum> SurfaceMode
        {
            get { return surfaceMode; }
            set { surfaceMode = value; }
        }

        private List<int> surfaceRange;
        /// <summary>
        /// Holds entries only for FULL targets, so it is usually shorter than surfaceMode. Example:
        /// modes [FULL, other, FULL] give two entries, which belong to targets 0 and 2.
        /// </summary>
        public List<int> SurfaceRange
        {
            get { return surfaceRange; }
            set { surfaceRange = value; }
        }

        private List<int> surfaceDuration;
        public List<int> SurfaceDuration
        {
            get { return surfaceDuration; }
            set { surfaceDuration = value; }
        }

        private List<bool> findSurface;
        /// <summary>
        /// Only FULL targets get an entry here, as with surfaceRange. Target i's entry sits at the
        /// running count of FULL targets before it, not at i.
        /// </summary>
        public List<bool> FindSurface
        {
            get { return findSurface; }
            set { findSurface = value; }
        }

        //GraphAnalsyis Tab 

        private int graphAnalysisPointSize;
        /// <summary>
        /// The three graph-analysis values are read and written only when the inherited
        /// GraphAanlysis flag is set; otherwise they keep whatever they held.
        /// </summary>
        public int GraphAnalysisPointSize
        {
            get { return graphAnalysisPointSize; }
            set { graphAnalysisPointSize = value; }
        }

        private double graphAnalysisPlusTol;
        public double GraphAnalysisPlusTol
        {
            get { return graphAnalysisPlusTol; }
            set { graphAnalysisPlusTol = value; }
        }

        private double graphAnalysisMinusTol;
        public double GraphAnalysisMinusTol
        {
            get { return graphAnalysisMinusTol; }
            set { graphAnalysisMinusTol = value; }
        }

        //On Hit Target 
        private double[] targetEdgeSize;
        /// <summary>
        /// Fixed at two entries by initialize and the copy constructor. Both entries are read only
        /// for MANUAL. On write, entry 0 goes to field index 1 for every type, while entry 1 goes
        /// to index 2 only for MANUAL.
        /// </summary>
        public double[] TargetEdgeSize
        {
            get { return targetEdgeSize; }
            set { targetEdgeSize = value; }
        }

        private int[] crosshairCenter;
        /// <summary>
        /// Same layout and MANUAL rule as TargetEdgeSize: two entries, at field indexes 1 and 2.
        /// </summary>
        public int[] CrosshairCenter
        {
            get { return crosshairCenter; }
            set { crosshairCenter = value; }
        }

        private bool[] fovCenter;
        /// <summary>
        /// Two entries, carried over by the copy constructor. Nothing here reads them from or
        /// writes them to a command, so they stay false unless set through this property.
        /// </summary>
        public bool [] FOVCenter
        {
            get { return fovCenter; }
            set { fovCenter = value; }
        }

        private int activeTargets;
        /// <summary>
        /// Defaults to 5. For AUTOMATIC, fromPcdmisCommand overwrites it from the command and then
        /// reads exactly that many targets.
        /// </summary>
        public int ActiveTargets
        {
            get { return activeTargets; }
            set { activeTargets = value; }
        }
        #endregion

        #region Constructors and Initialization
        /// <summary>
        /// Clears the inherited TheoPoint and TargetPoint, then initialize gives every field here
        /// its default.
        /// </summary>
        public AutoVisionLine()
            : base()
        {
            TheoPoint = null;
            TargetPoint = null;
            initialize();
        }
        /// <summary>
        /// initialize must come first because it creates the empty lists that fromPcdmisCommand
        /// appends to. The bool result of the read is not checked, so a wrong command type or a
        /// failed read leaves the defaults plus whatever was read before the failure. TheoPoint and
        /// TargetPoint end up null whatever the read did.
        /// </summary>
        public AutoVisionLine(PCDLRN.Command cmdPcdmis)
            : base()
        {
            initialize();
            this.fromPcdmisCommand(cmdPcdmis);

            TheoPoint = null;
            TargetPoint = null;
        }

        /// <summary>
        /// Copies another line field by field. The start points and vectors are passed through
        /// Clone via casts to VectorPoint and Vector, so inputLine's must be non-null instances of
        /// those types.
        /// </summary>
        public AutoVisionLine(AutoVisionLine inputLine)
            : base(inputLine)
        {
            TheoPoint = null;
            TargetPoint = null;

            this.theoStartPoint = ((VectorPoint)inputLine.TheoStartPoint).Clone() as VectorPoint;
            this.surfaceTheoVector = ((Vector)inputLine.SurfaceTheoVector).Clone() as Vector;
            this.edgeTheoVector = ((Vector)inputLine.EdgeTheoVector).Clone() as Vector;
            this.theoLength = inputLine.TheoLength;

            this.measStartPoint = ((VectorPoint)inputLine.MeasStartPoint).Clone() as VectorPoint;
            this.surfaceMeasVector = ((Vector)inputLine.SurfaceMeasVector).Clone() as Vector;
            this.edgeMeasVector = ((Vector)inputLine.EdgeMeasVector).Clone() as Vector;
            this.measLength = inputLine.MeasLength;

            this.targetStartPoint = ((VectorPoint)inputLine.TargetStartPoint).Clone() as VectorPoint;
            this.surfaceTargetVector = ((Vector)inputLine.SurfaceTargetVector).Clone() as Vector;
            this.edgeTargetVector = ((Vector)inputLine.EdgeTargetVector).Clone() as Vector;

            this.isBounded = inputLine.IsBounded;
            this.thickNessTypeEdge = inputLine.thickNessTypeEdge;

            this.targetColor = inputLine.targetColor;
            this.nominalColor = inputLine.nominalColor;
            this.targetType = inputLine.targetType;
            this.maginification = inputLine.maginification;

            this.scanTol = inputLine.scanTol;
            this.sensLight = inputLine.sensLight;
            this.targetCoverage = inputLine.targetCoverage;

            this.graphAnalysisPointSize = inputLine.graphAnalysisPointSize;
            this.graphAnalysisPlusTol = inputLine.graphAnalysisPlusTol;
            this.graphAnalysisMinusTol = inputLine.graphAnalysisMinusTol;

            this.activeTargets = inputLine.activeTargets;

            // New arrays and lists are built and then filled item by item. The copy therefore
            // shares no list or array object with inputLine, and later Add calls on either one do
            // not show in the other.
            this.targetEdgeSize = new double[2];
            this.crosshairCenter = new int[2];
            this.fovCenter = new bool[2];

            this.edgeDensity = new List<EdgeDensityEnum>();
            this.edgeStartVal = new List<double>();
            this.edgeEndVal = new List<double>();
            this.surfaceMode = new List<SurfaceModeEnum>();
            this.surfaceRange = new List<int>();
            this.surfaceDuration = new List<int>();
            this.findSurface = new List<bool>();
            this.targetFocus = new List<bool>();
            this.rgbMixing_R = new List<int>();
            this.rgbMixing_G = new List<int>();
            this.rgbMixing_B = new List<int>();
            this.cleanFilter = new List<bool>();
            this.cleanFilterStrength = new List<int>();
            this.outlierFilter = new List<bool>();
            this.distanceThreshold = new List<bool>();
            this.stdDevThreshold = new List<int>();
            this.edgeSelect = new List<EdgeType>();
            this.edgeStreangth = new List<int>();
            this.edgePolarity = new List<EdgePolarityEnum>();

            // Only two entries are copied, matching the two-entry size every instance gets.
            this.targetEdgeSize[0] = inputLine.targetEdgeSize[0];
            this.targetEdgeSize[1] = inputLine.targetEdgeSize[1];

            this.crosshairCenter[0] = inputLine.crosshairCenter[0];
            this.crosshairCenter[1] = inputLine.crosshairCenter[1];

            this.fovCenter[0] = inputLine.fovCenter[0];
            this.fovCenter[1] = inputLine.fovCenter[1];

            foreach (bool item in inputLine.cleanFilter)
            {
                this.cleanFilter.Add(item);
            }
            foreach (int item in inputLine.cleanFilterStrength)
            {
                this.cleanFilterStrength.Add(item);
            }
            foreach (bool item in inputLine.outlierFilter)
            {
                this.outlierFilter.Add(item);
            }
            foreach (bool item in inputLine.distanceThreshold)
            {
                this.distanceThreshold.Add(item);
            }
            foreach (int item in inputLine.stdDevThreshold)
            {
                this.stdDevThreshold.Add(item);
            }
            foreach (EdgeType item in inputLine.edgeSelect)
            {
                this.edgeSelect.Add(item);
            }
            foreach (int item in inputLine.edgeStreangth)
            {
                this.edgeStreangth.Add(item);
            }
            foreach (EdgePolarityEnum item in inputLine.edgePolarity)
            {
                this.edgePolarity.Add(item);
            }
            foreach (EdgeDensityEnum item in inputLine.edgeDensity)
            {
                this.edgeDensity.Add(item);
            }
            foreach (double item in inputLine.edgeStartVal)
            {
                this.edgeStartVal.Add(item);
            }
            foreach (double item in inputLine.edgeEndVal)
            {
                this.edgeEndVal.Add(item);
            }
            foreach (int item in inputLine.rgbMixing_R)
            {
                this.rgbMixing_R.Add(item);
            }
            foreach (int item in inputLine.rgbMixing_G)
            {
                this.rgbMixing_G.Add(item);
            }
            foreach (int item in inputLine.rgbMixing_B)
            {
                this.rgbMixing_B.Add(item);
            }
            foreach (SurfaceModeEnum item in inputLine.surfaceMode)
            {
                this.surfaceMode.Add(item);
            }
            // surfaceRange is the only list checked for null. Every other list on inputLine must
            // be non-null, or its foreach throws.
            if (inputLine.surfaceRange != null)
            {
                foreach (int item in inputLine.surfaceRange)
                {
                    this.surfaceRange.Add(item);
                }
            }
            foreach (int item in inputLine.surfaceDuration)
            {
                this.surfaceDuration.Add(item);
            }
            foreach (bool item in inputLine.findSurface)
            {
                this.findSurface.Add(item);
            }
            foreach (bool item in inputLine.targetFocus)
            {
                this.targetFocus.Add(item);
            }
        }

        /// <summary>
        /// Gives every field here a default: new empty point, vector and list objects, zero
        /// numbers, AUTOMATIC targeting with yellow target and green nominal colors, coverage 1 and
        /// five active targets. Both non-copy constructors call it, so none of these fields is left
        /// null.
        /// </summary>
        private void initialize()
        {
            //Length_GP Tab
            //Theo
            this.theoStartPoint = new VectorPoint();
            this.surfaceTheoVector = new Vector();
            this.edgeTheoVector = new Vector();
            this.theoLength = 0.0;

            //Meas
            this.measStartPoint = new VectorPoint();
            this.surfaceMeasVector = new Vector();
            this.edgeMeasVector = new Vector();
            this.measLength = 0.0;
            
            //Target
            this.targetStartPoint = new VectorPoint();
            this.surfaceTargetVector = new Vector();
            this.edgeTargetVector = new Vector();

            //Options Tab
            this.isBounded = false;
            this.thickNessTypeEdge = ThicknessTypeEnum.THICKNESS_NONE;
            
            //Attribute Tab
            this.targetColor = HitTargetAndNominalColor.YELLOW;
            this.nominalColor = HitTargetAndNominalColor.GREEN;
            this.targetType = HitTargetType.AUTOMATIC;

            //Target Fields 
            this.maginification = 0.0; 
            this.cleanFilter = new List<bool>();
            this.CleanFilterStrength = new List<int>();
            this.outlierFilter = new List<bool>();
            this.distanceThreshold = new List<bool>();
            this.stdDevThreshold = new List<int>();
            
            this.edgeDensity = new List<EdgeDensityEnum>();
            this.edgeStartVal = new List<double>();
            this.edgeEndVal = new List<double>();
            
            this.scanTol = 0.0;

            this.edgeSelect = new List<EdgeType>();
            this.edgeStreangth = new List<int>();
            this.edgePolarity = new List<EdgePolarityEnum>();
            
            //GraphAnalsyis Tab 
            this.graphAnalysisPointSize = 0;
            this.graphAnalysisPlusTol = 0.0;
            this.graphAnalysisMinusTol = 0.0;

            //On Hit Target 
            this.sensLight = "NO"; 
            this.targetCoverage = 1;
            this.rgbMixing_R = new List<int>();
            this.rgbMixing_G = new List<int>();
            this.rgbMixing_B = new List<int>();
            this.surfaceMode = new List<SurfaceModeEnum>();
            this.surfaceRange = new List<int>();
            this.surfaceDuration = new List<int>();
            this.findSurface = new List<bool>();
            this.targetFocus = new List<bool>();

            this.targetEdgeSize = new double[2];
            this.crosshairCenter = new int[2];
            this.fovCenter = new bool[2];

            this.activeTargets = 5;
        }

        #endregion

        #region Serialization/Deserialization
        public override bool fromPcdmisCommand(Command cmdPcdmis)
        {
            if (cmdPcdmis.Type != OBTYPE.VISION_LINE_FEATURE)
            {
                return false;
            }
            else
            {
                try
                {
                    if (base.fromPcdmisCommand(cmdPcdmis) == false)
                    {
                        return false;
                    }
                    // Each coordinate comes back from GetText at index 0 as separate text and is
                    // parsed on its own, using the current culture. The point takes X, Y and Z
                    // first, then I, J and K.
                    this.TheoStartPoint = new VectorPoint(Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.THEO_SX, 0))
                                                        , Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.THEO_SY, 0))
                                                        , Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.THEO_SZ, 0))
                                                        , Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.THEO_I, 0))
                                                        , Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.THEO_J, 0))
                                                        , Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.THEO_K, 0)));
                    this.SurfaceTheoVector = new Vector(Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SURFVEC_I, 0))
                                                        , Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SURFVEC_J, 0))
                                                        , Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SURFVEC_K, 0)));
                    this.EdgeTheoVector = new Vector(Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.EDGEVEC_THEO_I, 0))
                                                    , Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.EDGEVEC_THEO_J, 0))
                                                     , Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.EDGEVEC_THEO_K, 0)));
                    this.TheoLength = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.THEO_LENGTH, 0));
                    this.MeasStartPoint = new VectorPoint(Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.MEAS_SX, 0))
                                                        , Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.MEAS_SY, 0))
                                                        , Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.MEAS_SZ, 0))
                                                        , Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.MEAS_I, 0))
                                                        , Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.MEAS_J, 0))
                                                        , Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.MEAS_K, 0)));
                    this.SurfaceMeasVector = new Vector(Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SURFVEC_MEAS_I, 0))
                                                        , Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SURFVEC_MEAS_J, 0))
                                                        , Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SURFVEC_MEAS_K, 0)));
                    this.EdgeMeasVector = new Vector(Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.EDGEVEC_MEAS_I, 0))
                                                    , Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.EDGEVEC_MEAS_J, 0))
                                                     , Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.EDGEVEC_MEAS_K, 0)));
                    this.MeasLength = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.MEAS_LENGTH, 0));
                    this.TargetStartPoint = new VectorPoint(Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARG_SX, 0))
                                                        , Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARG_SY, 0))
                                                        , Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARG_SZ, 0))
                                                        , Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARG_I, 0))
                                                        , Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARG_J, 0))
                                                        , Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARG_K, 0)));
                    this.SurfaceTargetVector = new Vector(Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SURFVEC_TARG_I, 0))
                                                        , Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SURFVEC_TARG_J, 0))
                                                        , Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.SURFVEC_TARG_K, 0)));
                    this.EdgeTargetVector = new Vector(Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.EDGEVEC_TARG_I, 0))
                                                    , Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.EDGEVEC_TARG_J, 0))
                                                     , Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.EDGEVEC_TARG_K, 0)));

                    // Toggle 1 means unbounded and any other value means bounded; toPcdmisCommand
                    // writes 2 for bounded.
                    this.IsBounded = ( cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.BOUND_TYPE, 0) == 1 ? false : true);
                    this.ThicknessTypeEdge = (ThicknessTypeEnum) cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.THICKNESS_TYPE_EDGE, 0);

                    // Type and colors are read before the target loop because targetType decides
                    // below how many targets are read.
                    this.targetType = (HitTargetType) cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.TARGET_TYPE, 0);
                    this.targetColor = (HitTargetAndNominalColor) cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.TARGET_COLOR, 0);
                    this.nominalColor = (HitTargetAndNominalColor) cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.NOMINAL_COLOR, 0);


                    this.maginification = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.MAGNIFICATION, 0));
                    // Tolerance and the light text come from field index 1, not index 0.
                    this.scanTol = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGET_EDGE_TOL, 1));
                    this.sensLight = cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGET_EDGE_SENSILIGHT, 1);
                    // Only AUTOMATIC reads the coverage and active-target toggles; other types
                    // keep the values already in these fields.
                    if (this.targetType == HitTargetType.AUTOMATIC)
                    {
                        this.targetCoverage = cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.TARGET_COVERAGE, 0);
                        this.activeTargets = cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.TARGET_COVERAGE_ACTIVE_TARGETS, 0);
                    }


                    // Sets how many targets to read: activeTargets, as just read, for AUTOMATIC,
                    // or the TARGET_FOCUS entry count for any other type. Target i, counting from
                    // 1, is read at field index j = 2i-1, so three targets are read at indexes 1,
                    // 3 and 5.
                    int cnt = cmdPcdmis.get_GetDataTypeCount(ENUM_FIELD_TYPES.TARGET_FOCUS);
                    int type = ((this.targetType == HitTargetType.AUTOMATIC) ? this.activeTargets : cnt);
                    // i counts targets and j steps by two over field indexes. Every list here is
                    // appended to, so entries already present would stay in front of the new ones.
                    for (int i = 1,j = 1; i <= type; i++,j+=2)
                    {
                        
                        this.targetFocus.Add((cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.TARGET_FOCUS, j) == 1 ? false : true));
                        this.surfaceMode.Add((SurfaceModeEnum) cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.TARGET_SURFACE_MODE, j));
                        // surfaceMode[i-1] is the entry just appended for this target. Only FULL
                        // targets add range, duration and find-surface entries, which keeps those
                        // three lists shorter than the rest.
                        if(this.surfaceMode[i-1] == SurfaceModeEnum.FULL)
                        {
                            this.surfaceRange.Add(Convert.ToInt32(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGET_SURFACE_RANGE, j)));
                            this.surfaceDuration.Add(Convert.ToInt32(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGET_SURFACE_DURATION, j)));
                            this.findSurface.Add((cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.TARGET_SURFACE_FIND_SURFACE, j) == 1 ? false : true));
                        }

                        // Clean and outlier filters read true only for toggle 2, whereas focus,
                        // find-surface and distance threshold read true for anything but 1.
                        this.cleanFilter.Add((cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.TARGET_FILTER_CLEAN, j) == 2 ? true : false));
                        this.CleanFilterStrength.Add(Convert.ToInt32(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGET_FILTER_CLEAN_STRENGTH, j)));
                        this.outlierFilter.Add((cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.TARGET_FILTER_OUTLIER, j) == 2 ? true : false));
                        this.distanceThreshold.Add((cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.TARGET_FILTER_OUTLIER_DISTANCE_THRESHOLD, j) == 1 ? false : true));
                        this.stdDevThreshold.Add(Convert.ToInt32(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGET_FILTER_OUTLIER_STD_DEV_THRESHOLD, j)));

                        this.edgeSelect.Add((EdgeType) cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.TARGET_EDGE_EDGESELECT, j));
                        this.edgeStreangth.Add(Convert.ToInt32(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGET_EDGE_STRENGTH, j)));
                        this.edgePolarity.Add((EdgePolarityEnum)cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.TARGET_EDGE_POLARITY, j));
                        this.rgbMixing_R.Add(Convert.ToInt32( cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGET_EDGE_IMAGE_RGB_MIXING_R, j)));
                        this.rgbMixing_G.Add(Convert.ToInt32(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGET_EDGE_IMAGE_RGB_MIXING_G, j)));
                        this.rgbMixing_B.Add(Convert.ToInt32(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGET_EDGE_IMAGE_RGB_MIXING_B, j)));

                    }
                    // Only MANUAL reads the size and crosshair pairs, from field indexes 1 and 2;
                    // other types leave both arrays unchanged.
                    if (this.targetType == HitTargetType.MANUAL)
                    {
                        this.targetEdgeSize[0] = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGET_EDGE_SIZE, 1));
                        this.targetEdgeSize[1] = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGET_EDGE_SIZE, 2));

                        this.crosshairCenter[0] = Convert.ToInt32(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGET_EDGE_CROSSHAIR_CENTER, 1));
                        this.crosshairCenter[1] = Convert.ToInt32(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGET_EDGE_CROSSHAIR_CENTER, 2));
                    }

                    // Edge-density entries use consecutive indexes starting at 1, unlike the odd
                    // indexes of the target loop. Each index yields one density, one start value
                    // and one end value.
                    cnt = cmdPcdmis.get_GetDataTypeCount(ENUM_FIELD_TYPES.TARGET_EDGE_DENSITY);

                    for (int i = 1; i <= cnt; i++)
                    {
                        this.edgeDensity.Add((EdgeDensityEnum) cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.TARGET_EDGE_DENSITY, i));
                        this.edgeStartVal.Add(Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGET_EDGE_START_VALUE, i)));
                        this.edgeEndVal.Add(Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGET_EDGE_END_VALUE, i)));
                    }

                    // Graph-analysis fields are read only when the inherited GraphAanlysis flag is
                    // true.
                    if (this.GraphAanlysis)
                    {
                        this.graphAnalysisPointSize = Convert.ToInt32(cmdPcdmis.GetText(ENUM_FIELD_TYPES.GRAPH_ANALYSIS_POINT_SIZE, 0));
                        this.graphAnalysisPlusTol  = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.GRAPH_ANALYSIS_PLUS_TOL, 0));
                        this.graphAnalysisMinusTol = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.GRAPH_ANALYSIS_MINUS_TOL, 0));
                        
                    }
                }
                catch (Exception)
                {
                    // Any exception, whether from the COM calls or from Convert, becomes a false
                    // result.
                    return (false);
                }
                return (true);
            }
        }

        /// <summary>
        /// Writes this line into an existing command after the base class writes its part. It
        /// returns false if the base fails or anything here throws, and fields written before a
        /// throw stay written. Numbers go in as ToString text under the current culture, matching
        /// the Convert calls used to read them back.
        /// </summary>
        public override bool toPcdmisCommand(ref Command cmdPcdmis)
        {

            try
            {
                if (false == base.toPcdmisCommand(ref cmdPcdmis))
                {
                    return false;
                }

                cmdPcdmis.PutText(this.theoStartPoint.Point.X.ToString(), ENUM_FIELD_TYPES.THEO_SX, 0);
                cmdPcdmis.PutText(this.theoStartPoint.Point.Y.ToString(), ENUM_FIELD_TYPES.THEO_SY, 0);
                cmdPcdmis.PutText(this.theoStartPoint.Point.Z.ToString(), ENUM_FIELD_TYPES.THEO_SZ, 0);
                cmdPcdmis.PutText(this.theoStartPoint.Vector.I.ToString(), ENUM_FIELD_TYPES.THEO_I, 0);
                cmdPcdmis.PutText(this.theoStartPoint.Vector.J.ToString(), ENUM_FIELD_TYPES.THEO_J, 0);
                cmdPcdmis.PutText(this.theoStartPoint.Vector.K.ToString(), ENUM_FIELD_TYPES.THEO_K, 0);
                cmdPcdmis.PutText(this.SurfaceTheoVector.I.ToString(), ENUM_FIELD_TYPES.SURFVEC_I, 0);
                cmdPcdmis.PutText(this.SurfaceTheoVector.J.ToString(), ENUM_FIELD_TYPES.SURFVEC_J, 0);
                cmdPcdmis.PutText(this.SurfaceTheoVector.K.ToString(), ENUM_FIELD_TYPES.SURFVEC_K, 0);
                cmdPcdmis.PutText(this.EdgeTheoVector.I.ToString(), ENUM_FIELD_TYPES.EDGEVEC_THEO_I, 0);
                cmdPcdmis.PutText(this.EdgeTheoVector.J.ToString(), ENUM_FIELD_TYPES.EDGEVEC_THEO_J, 0);
                cmdPcdmis.PutText(this.EdgeTheoVector.K.ToString(), ENUM_FIELD_TYPES.EDGEVEC_THEO_K, 0);
                cmdPcdmis.PutText(this.TheoLength.ToString(), ENUM_FIELD_TYPES.THEO_LENGTH, 0);
                cmdPcdmis.PutText(this.measStartPoint.Point.X.ToString(), ENUM_FIELD_TYPES.MEAS_SX, 0);
                cmdPcdmis.PutText(this.measStartPoint.Point.Y.ToString(), ENUM_FIELD_TYPES.MEAS_SY, 0);
                cmdPcdmis.PutText(this.measStartPoint.Point.Z.ToString(), ENUM_FIELD_TYPES.MEAS_SZ, 0);
                cmdPcdmis.PutText(this.measStartPoint.Vector.I.ToString(), ENUM_FIELD_TYPES.MEAS_I, 0);
                cmdPcdmis.PutText(this.measStartPoint.Vector.J.ToString(), ENUM_FIELD_TYPES.MEAS_J, 0);
                cmdPcdmis.PutText(this.measStartPoint.Vector.K.ToString(), ENUM_FIELD_TYPES.MEAS_K, 0);
                cmdPcdmis.PutText(this.SurfaceMeasVector.I.ToString(), ENUM_FIELD_TYPES.SURFVEC_MEAS_I, 0);
                cmdPcdmis.PutText(this.SurfaceMeasVector.J.ToString(), ENUM_FIELD_TYPES.SURFVEC_MEAS_J, 0);
                cmdPcdmis.PutText(this.SurfaceMeasVector.K.ToString(), ENUM_FIELD_TYPES.SURFVEC_MEAS_K, 0);
                cmdPcdmis.PutText(this.EdgeMeasVector.I.ToString(), ENUM_FIELD_TYPES.EDGEVEC_MEAS_I, 0);
                cmdPcdmis.PutText(this.EdgeMeasVector.J.ToString(), ENUM_FIELD_TYPES.EDGEVEC_MEAS_J, 0);
                cmdPcdmis.PutText(this.EdgeMeasVector.K.ToString(), ENUM_FIELD_TYPES.EDGEVEC_MEAS_K, 0);
                cmdPcdmis.PutText(this.MeasLength.ToString(), ENUM_FIELD_TYPES.MEAS_LENGTH, 0);
                cmdPcdmis.PutText(this.TargetStartPoint.Point.X.ToString(), ENUM_FIELD_TYPES.TARG_SX, 0);
                cmdPcdmis.PutText(this.TargetStartPoint.Point.Y.ToString(), ENUM_FIELD_TYPES.TARG_SY, 0);
                cmdPcdmis.PutText(this.TargetStartPoint.Point.Z.ToString(), ENUM_FIELD_TYPES.TARG_SZ, 0);
                cmdPcdmis.PutText(this.TargetStartPoint.Vector.I.ToString(), ENUM_FIELD_TYPES.TARG_I, 0);
                cmdPcdmis.PutText(this.TargetStartPoint.Vector.J.ToString(), ENUM_FIELD_TYPES.TARG_J, 0);
                cmdPcdmis.PutText(this.TargetStartPoint.Vector.K.ToString(), ENUM_FIELD_TYPES.TARG_K, 0);
                cmdPcdmis.PutText(this.SurfaceTargetVector.I.ToString(), ENUM_FIELD_TYPES.SURFVEC_TARG_I, 0);
                cmdPcdmis.PutText(this.SurfaceTargetVector.J.ToString(), ENUM_FIELD_TYPES.SURFVEC_TARG_J, 0);
                cmdPcdmis.PutText(this.SurfaceTargetVector.K.ToString(), ENUM_FIELD_TYPES.SURFVEC_TARG_K, 0);
                cmdPcdmis.PutText(this.EdgeTargetVector.I.ToString(), ENUM_FIELD_TYPES.EDGEVEC_TARG_I, 0);
                cmdPcdmis.PutText(this.EdgeTargetVector.J.ToString(), ENUM_FIELD_TYPES.EDGEVEC_TARG_J, 0);
                cmdPcdmis.PutText(this.EdgeTargetVector.K.ToString(), ENUM_FIELD_TYPES.EDGEVEC_TARG_K, 0);

                // The reverse of the read: bounded is written as 2, unbounded as 1.
                cmdPcdmis.SetToggleString(this.IsBounded == true ? 2 : 1, ENUM_FIELD_TYPES.BOUND_TYPE, 0);
                cmdPcdmis.SetToggleString((int)this.ThicknessTypeEdge, ENUM_FIELD_TYPES.THICKNESS_TYPE_EDGE, 0);

                // Type and colors are written as their enum integers, the reverse of the casts
                // used when reading.
                cmdPcdmis.SetToggleString((int)this.targetType, ENUM_FIELD_TYPES.TARGET_TYPE, 0);
                cmdPcdmis.SetToggleString((int)this.targetColor, ENUM_FIELD_TYPES.TARGET_COLOR, 0);
                cmdPcdmis.SetToggleString((int)this.nominalColor, ENUM_FIELD_TYPES.NOMINAL_COLOR, 0);

                cmdPcdmis.PutText(this.maginification.ToString(), ENUM_FIELD_TYPES.MAGNIFICATION, 0);

                // edgeDensity.Count sets how many entries are written. edgeStartVal and edgeEndVal
                // must be at least that long, or the indexer throws and the method returns false.
                for (int i =0; i < edgeDensity.Count; i++)
                {
                    cmdPcdmis.SetToggleString((int)edgeDensity[i], ENUM_FIELD_TYPES.TARGET_EDGE_DENSITY, i+1);
                    cmdPcdmis.PutText(edgeStartVal[i].ToString(), ENUM_FIELD_TYPES.TARGET_EDGE_START_VALUE, i+1);
                    cmdPcdmis.PutText(edgeEndVal[i].ToString(), ENUM_FIELD_TYPES.TARGET_EDGE_END_VALUE, i+1);
                }

                cmdPcdmis.PutText(this.scanTol.ToString(), ENUM_FIELD_TYPES.TARGET_EDGE_TOL, 1);
                cmdPcdmis.PutText(this.sensLight, ENUM_FIELD_TYPES.TARGET_EDGE_SENSILIGHT, 1);
                // Coverage and the active-target count are written only for AUTOMATIC, matching
                // the read.
                if (this.targetType == HitTargetType.AUTOMATIC)
                {
                    cmdPcdmis.SetToggleString(this.targetCoverage, ENUM_FIELD_TYPES.TARGET_COVERAGE, 0);
                    cmdPcdmis.SetToggleString(this.activeTargets, ENUM_FIELD_TYPES.TARGET_COVERAGE_ACTIVE_TARGETS, 0);

                }
                

                // TargetFocus.Count sets how many targets are written. Every other per-target list,
                // except range, duration and find-surface (indexed by k over FULL targets), is indexed
                // by the same i, so each must hold at least that many entries. Target i
                // goes to field index 2i+1.
                for (int i = 0, j = 1, k = 0; i < this.targetFocus.Count; i++,j +=2)
                {
                   
                    cmdPcdmis.SetToggleString(this.targetFocus[i] ? 2 : 1, ENUM_FIELD_TYPES.TARGET_FOCUS , j);
                    cmdPcdmis.SetToggleString((int)surfaceMode[i], ENUM_FIELD_TYPES.TARGET_SURFACE_MODE , j);
                    // Example: modes [FULL, other, FULL] use k = 0 for target 0 and k = 1 for
                    // target 2, so the three FULL-only lists need two entries each.
                    if (surfaceMode[i] == SurfaceModeEnum.FULL)
                    {
                        cmdPcdmis.PutText(surfaceRange[k].ToString(), ENUM_FIELD_TYPES.TARGET_SURFACE_RANGE , j);
                        cmdPcdmis.PutText(surfaceDuration[k].ToString(), ENUM_FIELD_TYPES.TARGET_SURFACE_DURATION , j);
                        cmdPcdmis.SetToggleString(findSurface[k] ? 2 : 1, ENUM_FIELD_TYPES.TARGET_SURFACE_FIND_SURFACE , j);
                        k++;
                    }

                    // Filters are written as 2 or 1, which reads back correctly because the read
                    // treats only 2 as true for these two.
                    cmdPcdmis.SetToggleString(this.cleanFilter[i] ? 2 : 1, ENUM_FIELD_TYPES.TARGET_FILTER_CLEAN , j);
                    cmdPcdmis.PutText(this.cleanFilterStrength[i].ToString(), ENUM_FIELD_TYPES.TARGET_FILTER_CLEAN_STRENGTH, j);
                    cmdPcdmis.SetToggleString((this.outlierFilter[i] ? 2 : 1), ENUM_FIELD_TYPES.TARGET_FILTER_OUTLIER , j);
                    cmdPcdmis.SetToggleString((this.distanceThreshold[i] ? 2 : 1), ENUM_FIELD_TYPES.TARGET_FILTER_OUTLIER_DISTANCE_THRESHOLD , j);
                    cmdPcdmis.PutText(stdDevThreshold[i].ToString(), ENUM_FIELD_TYPES.TARGET_FILTER_OUTLIER_STD_DEV_THRESHOLD , j);

                    cmdPcdmis.SetToggleString((int)edgeSelect[i], ENUM_FIELD_TYPES.TARGET_EDGE_EDGESELECT , j);
                    cmdPcdmis.PutText(edgeStreangth[i].ToString(), ENUM_FIELD_TYPES.TARGET_EDGE_STRENGTH , j);
                    cmdPcdmis.SetToggleString((int)edgePolarity[i], ENUM_FIELD_TYPES.TARGET_EDGE_POLARITY , j);
                    cmdPcdmis.PutText(this.rgbMixing_R[i].ToString(), ENUM_FIELD_TYPES.TARGET_EDGE_IMAGE_RGB_MIXING_R , j);
                    cmdPcdmis.PutText(this.rgbMixing_G[i].ToString(), ENUM_FIELD_TYPES.TARGET_EDGE_IMAGE_RGB_MIXING_G , j);
                    cmdPcdmis.PutText(this.rgbMixing_B[i].ToString(), ENUM_FIELD_TYPES.TARGET_EDGE_IMAGE_RGB_MIXING_B , j);


                }
                // Entry 0 of size and crosshair goes to field index 1 for every target type; entry
                // 1 goes to index 2 only for MANUAL.
                cmdPcdmis.PutText(this.targetEdgeSize[0].ToString(), ENUM_FIELD_TYPES.TARGET_EDGE_SIZE, 1);
                cmdPcdmis.PutText(this.crosshairCenter[0].ToString(), ENUM_FIELD_TYPES.TARGET_EDGE_CROSSHAIR_CENTER, 1);
                if (this.targetType == HitTargetType.MANUAL)
                {
                    cmdPcdmis.PutText(this.targetEdgeSize[1].ToString(), ENUM_FIELD_TYPES.TARGET_EDGE_SIZE , 2);
                    cmdPcdmis.PutText(this.crosshairCenter[1].ToString(), ENUM_FIELD_TYPES.TARGET_EDGE_CROSSHAIR_CENTER , 2);
                    // For MANUAL, a second findSurface entry, if one exists, is also written to
                    // find-surface index 2.
                    if (findSurface.Count > 1)
                    {
                        cmdPcdmis.SetToggleString(findSurface[1] ? 2 : 1, ENUM_FIELD_TYPES.TARGET_SURFACE_FIND_SURFACE, 2);
                    }

                }
                // Graph-analysis fields are written only when the inherited GraphAanlysis flag is
                // true.
                if (this.GraphAanlysis)
                {
                    cmdPcdmis.PutText(graphAnalysisPointSize.ToString() , ENUM_FIELD_TYPES.GRAPH_ANALYSIS_POINT_SIZE , 0);
                    cmdPcdmis.PutText(graphAnalysisPlusTol.ToString() , ENUM_FIELD_TYPES.GRAPH_ANALYSIS_PLUS_TOL , 0);
                    cmdPcdmis.PutText(graphAnalysisMinusTol.ToString() , ENUM_FIELD_TYPES.GRAPH_ANALYSIS_MINUS_TOL , 0);

                }

            }
            catch (Exception)
            {
                return (false);
            }
            return (true);
        }

        /// <summary>
        /// Adds a new vision line command to the part program and fills it from this line. It
        /// returns null only when Add returns null. The bool from toPcdmisCommand is not checked,
        /// so the command comes back even if filling stopped partway.
        /// </summary>
        public override Command CreateCommand(PartProgram partProgram)
        {
            Command cmd = partProgram.Commands.Add(OBTYPE.VISION_LINE_FEATURE, true);
            if (cmd != null)
            {
                this.toPcdmisCommand(ref cmd);

                return cmd;
            }
            else
            {
                return null;
            }
        }

        #endregion

        #region Comparison

        /// <summary>
        /// Works as an equality test, not an ordering. It returns 0 when every field it checks
        /// matches and -1 otherwise, including when obj is not an AutoVisionLine; it never returns
        /// 1.
        /// </summary>
        public override int CompareTo(object obj)
        {
            if (obj is AutoVisionLine)
            {
                AutoVisionLine visionLine = obj as AutoVisionLine;
                
                // The base comparison runs first. Point and vector fields are compared through
                // casts to VectorPoint and Vector, so this line's values must be those concrete
                // types.
                if (base.CompareTo(obj as AutoFeature) != 0
                    || ((VectorPoint)this.theoStartPoint).CompareTo(visionLine.theoStartPoint) != 0
                    || ((Vector)this.surfaceTheoVector).CompareTo(visionLine.SurfaceTheoVector) != 0
                    || ((Vector)this.edgeTheoVector).CompareTo(visionLine.EdgeTheoVector) != 0
                    || this.theoLength != visionLine.TheoLength 
                    || ((VectorPoint)this.targetStartPoint).CompareTo(visionLine.TargetStartPoint) != 0
                    || ((Vector)this.surfaceTargetVector).CompareTo(visionLine.SurfaceTargetVector) != 0
                    || ((Vector)this.edgeTargetVector).CompareTo(visionLine.EdgeTargetVector) != 0
                    || this.isBounded != visionLine.IsBounded
                    || this.thickNessTypeEdge != visionLine.thickNessTypeEdge
                    || this.targetColor != visionLine.targetColor
                    || this.nominalColor != visionLine.nominalColor
                    || this.targetType != visionLine.targetType
                    || this.maginification != visionLine.maginification
                    || this.scanTol != visionLine.scanTol
                    || this.targetCoverage != visionLine.targetCoverage
                    || this.activeTargets != visionLine.activeTargets
                    || this.graphAnalysisPointSize != visionLine.graphAnalysisPointSize 
                    || this.graphAnalysisPlusTol != visionLine.graphAnalysisPlusTol
                    || this.graphAnalysisMinusTol != visionLine.graphAnalysisMinusTol
                    || this.sensLight.CompareTo(visionLine.sensLight) != 0)
                   
                {
                    return -1;
                }
                // The loop runs over obj's targetFocus count, so this line's per-target lists must
                // be at least as long or the indexer throws. The two arrays and the duration and
                // find-surface lists are checked for length on both sides, so any index past
                // either length is skipped rather than compared.
                for(int i = 0; i < visionLine.targetFocus.Count; i++)
                {
                    if (this.targetFocus[i] != visionLine.targetFocus[i]
                        || (i < this.targetEdgeSize.Length && i < visionLine.targetEdgeSize.Length && this.targetEdgeSize[i] != visionLine.targetEdgeSize[i])
                        || (i < this.crosshairCenter.Length && i < visionLine.crosshairCenter.Length && this.crosshairCenter[i] != visionLine.crosshairCenter[i])
                        || this.surfaceMode[i] != visionLine.surfaceMode[i]
                        || (i < this.surfaceDuration.Count && i < visionLine.surfaceDuration.Count && this.surfaceDuration[i] != visionLine.surfaceDuration[i])
                        || (i < this.findSurface.Count && i < visionLine.findSurface.Count && this.findSurface[i] != visionLine.findSurface[i])
                        || this.cleanFilter[i] != visionLine.cleanFilter[i]
                        || this.CleanFilterStrength[i] != visionLine.CleanFilterStrength[i]
                        || this.outlierFilter[i] != visionLine.outlierFilter[i]
                        || this.distanceThreshold[i] != visionLine.distanceThreshold[i]
                        || this.stdDevThreshold[i] != visionLine.stdDevThreshold[i]
                        || this.edgeSelect[i] != visionLine.edgeSelect[i]
                        || this.edgeStreangth[i] != visionLine.edgeStreangth[i]
                        || this.edgePolarity[i] != visionLine.edgePolarity[i]
                        || this.rgbMixing_R[i] != visionLine.rgbMixing_R[i]
                        || this.rgbMixing_G[i] != visionLine.rgbMixing_G[i]
                        || this.rgbMixing_B[i] != visionLine.rgbMixing_B[i])
                    {
                        return -1;
                    }
                }
                // Same rule for edge density: obj's count drives the loop, and this line's three
                // edge lists must be at least that long.
                for (int i = 0; i < visionLine.edgeDensity.Count; i++)
                {
                    if (this.edgeDensity[i] != visionLine.edgeDensity[i]
                        || this.edgeStartVal[i] != visionLine.edgeStartVal[i]
                        || this.edgeEndVal[i] != visionLine.edgeEndVal[i])
                    {
                        return -1;
                    }
                }
                return 0;
            }
            return -1;
        }
        /// <summary>
        /// Builds the copy through the copy constructor, so the same preconditions hold: non-null
        /// VectorPoint and Vector instances, and non-null lists apart from surfaceRange.
        /// </summary>
        public override object Clone()
        {
            return new AutoVisionLine(this);
        }
        #endregion
    }

}
