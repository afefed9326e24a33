/*
 * Holds the settings of a vision polygon feature and moves them between this object and a
 * PCDLRN.Command of type VISION_POLYGON_FEATURE. fromPcdmisCommand lets AutoFeature read the
 * common fields, then reads the scalar fields and, depending on the TargetType text, fills
 * parallel per-target and per-edge lists. Illumination is kept as three flat entries per target or
 * edge, addressed by a running index. toPcdmisCommand writes the values back in that layout after
 * AutoFeature writes its part. CreateCommand adds a new command to a part program and fills it,
 * Clone and the copy constructor make independent copies, and CompareTo returns 0 only when every
 * compared field and list entry matches.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using RalraNor.PcdmisAutomationHelper.Interfaces;


namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Plain data holder for one polygon feature. Most settings stay as the raw text the command
    /// returns, so they go back unchanged. Only the vectors, diameters, circle type, math type,
    /// diagnostics flag, focus and edge density values and the two Sensilight and find-surface flag
    /// lists are converted to typed values.
    /// </summary>
    public class AutoPolygonVision : AutoFeature
    {

        /// <summary>
        /// Side count kept as text. The manual target branches read and write it through int.Parse,
        /// so a non-integer value there throws and makes the read or write return false.
        /// </summary>
        string sidesNum = string.Empty;
        /// <summary>
        /// The three slot vectors start as default Vector objects from initialize.
        /// fromPcdmisCommand replaces them with new instances built from the I, J and K fields.
        /// </summary>
        private IVector theoSlotVector;
        private double theoDiam;
        private double measDiam;
        private IVector measSlotVector;
        private IVector targetSlotVector;
        /// <summary>
        /// Defaults to IN. fromPcdmisCommand sets OUT for any INOUT_TYPE text other than exactly
        /// "IN".
        /// </summary>
        private CircleTypeEnum circleType = CircleTypeEnum.IN;
        private MathsTypeEnum mathType;
        string waveFile = string.Empty;
        string fileName = string.Empty;
        /// <summary>
        /// True when the DIAGNOSTICS_TYPE toggle reads 2. It is written back as 2 when true and 1
        /// when false.
        /// </summary>
        private bool diagnosticsType;
        string manualPreposition = string.Empty;
        /// <summary>
        /// Selects the branch in both read and write. Only "MANUAL HIT TARGET", "OPTICAL COMPARATOR
        /// HIT TARGET" and "AUTOMATIC HIT TARGET" fill or write the lists, and the match is exact
        /// and case-sensitive.
        /// </summary>
        string targetType = string.Empty;
        string targetCoverage = string.Empty;
        string targetCoverageActiveTargets = string.Empty;
        string targetColor = string.Empty;
        string nominalColor = string.Empty;
        string magnification = string.Empty;
        /// <summary>
        /// One entry per TARGET_FOCUS item. control, range, findSurface and duration are filled in
        /// the same loop, so index n of each list describes the same target.
        /// </summary>
        private List<TargetFocusEnum> targetFocus = new List<TargetFocusEnum>();
        /// <summary>
        /// The filter lists, the edge lists and targetDirection are filled only for automatic
        /// targets, one entry per TARGET_EDGE_START_VALUE item, so they share an index.
        /// </summary>
        private List<string> targetFilterClean = new List<string>();
        private List<string> targetFilterCleanStrength = new List<string>();
        private List<string> targetFilterOutlier = new List<string>();
        private List<string> targetFilterOutlierDisThreshold = new List<string>();
        private List<string> targetFilterOutlierStdDevThreshold = new List<string>();
        private List<TargetEdgeDensityEnum> targetEdgeDensity = new List<TargetEdgeDensityEnum>();
        private List<string> targetEdgeStartValue = new List<string>();
        private List<string> targetEdgeEndValue = new List<string>();
        private List<string> targetEdgeTolerance = new List<string>();
        private List<string> targetEdgeUnderScan = new List<string>();
        private List<string> targetEdgeSelect = new List<string>();
        private List<string> targetEdgeStrength = new List<string>();
        private List<string> targetEdgePolarity = new List<string>();
        private List<string> targetEdgeImageRGBMixingR = new List<string>();
        private List<string> targetEdgeImageRGBMixingG = new List<string>();
        private List<string> targetEdgeImageRGBMixingB = new List<string>();
        private List<bool> targetEdgeSensilight = new List<bool>();
        private List<bool> targetSurfaceSensilight = new List<bool>();
        string plusTolerance = string.Empty;
        string minusTolerance = string.Empty;
        private List<string> control = new List<string>();
        private List<string> range = new List<string>();
        private List<bool> findSurface = new List<bool>();
        private List<string> duration = new List<string>();
        private List<string> targetDirection = new List<string>();
        /// <summary>
        /// Filled only for manual targets, with two entries per side. For a sides text of "5", each
        /// list gets 10 entries.
        /// </summary>
        private List<string> targetEdgeSize = new List<string>();
        private List<string> targetEdgeCrosshairCenter = new List<string>();
        /// <summary>
        /// Flat illumination lists holding three consecutive entries per manual edge or automatic
        /// edge, or just three in total for an optical comparator target. Entries 3n, 3n+1 and 3n+2
        /// belong to edge n.
        /// </summary>
        private List<string> illumCalOverrideEdge = new List<string>();
        private List<string> illumBulbIntensityEdge = new List<string>();
        private List<string> illumOnOffToggleEdge = new List<string>();
        string graphAnalysisPointSize = string.Empty;
        string graphAnalysisPlusTolerance = string.Empty;
        string graphAnalysisMinusTolerance = string.Empty;

        public IVector TheoSlotVector { get => theoSlotVector;set => theoSlotVector = value; }
        public double TheoDiam { get => theoDiam; set => theoDiam = value; }
        public double MeasDiam { get => measDiam; set => measDiam = value; }
        public IVector MeasSlotVector { get => measSlotVector; set => measSlotVector = value; }
        public IVector TargetSlotVector { get => targetSlotVector; set => targetSlotVector = value; }
        public string SidesNum { get => sidesNum; set => sidesNum = value; }
        public CircleTypeEnum CircleType { get => circleType; set => circleType = value; }
        public MathsTypeEnum MathType { get => mathType; set => mathType = value; }
        public string WaveFile { get => waveFile; set => waveFile = value; }
        public string FileName { get => fileName; set => fileName = value; }
        public bool DiagnosticsType { get => diagnosticsType; set => diagnosticsType = value; }
        public string ManualPreposition { get => manualPreposition; set => manualPreposition = value; }
        public string TargetType { get => targetType; set => targetType = value; }
        public string TargetCoverage { get => targetCoverage; set => targetCoverage = value; }
        public string TargetCoverageActiveTargets { get => targetCoverageActiveTargets; set => targetCoverageActiveTargets = value; }
        public string TargetColor { get => targetColor; set => targetColor = value; }
        public string NominalColor { get => nominalColor; set => nominalColor = value; }
        public string Magnification { get => magnification; set => magnification = value; }
        public List<TargetFocusEnum> TargetFocus { get => targetFocus; set => targetFocus = value; }
        public List<string> TargetFilterClean { get => targetFilterClean; set => targetFilterClean = value; }
        public List<string> TargetFilterOutlierStdDevThreshold { get => targetFilterOutlierStdDevThreshold; set => targetFilterOutlierStdDevThreshold = value; }
        public List<string> TargetFilterOutlierDisThreshold { get => targetFilterOutlierDisThreshold; set => targetFilterOutlierDisThreshold = value; }
        public List<string> TargetFilterCleanStrength { get => targetFilterCleanStrength; set => targetFilterCleanStrength = value; }
        public List<string> TargetFilterOutlier { get => targetFilterOutlier; set => targetFilterOutlier = value; }
        public List<TargetEdgeDensityEnum> TargetEdgeDensity { get => targetEdgeDensity; set => targetEdgeDensity = value; }
        public List<string> TargetEdgeStartValue { get => targetEdgeStartValue; set => targetEdgeStartValue = value; }
        public List<string> TargetEdgeEndValue { get => targetEdgeEndValue; set => targetEdgeEndValue = value; }
        public List<string> TargetEdgeTolerance { get => targetEdgeTolerance; set => targetEdgeTolerance = value; }
        public List<string> TargetEdgeUnderScan { get => targetEdgeUnderScan; set => targetEdgeUnderScan = value; }
        public List<string> TargetEdgeSelect { get => targetEdgeSelect; set => targetEdgeSelect = value; }
        public List<string> TargetEdgeStrength { get => targetEdgeStrength; set => targetEdgeStrength = value; }
        public List<string> TargetEdgePolarity { get => targetEdgePolarity; set => targetEdgePolarity = value; }
        public List<string> TargetEdgeImageRGBMixingR { get => targetEdgeImageRGBMixingR; set => targetEdgeImageRGBMixingR = value; }
        public List<string> TargetEdgeImageRGBMixingG { get => targetEdgeImageRGBMixingG; set => targetEdgeImageRGBMixingG = value; }
        public List<string> TargetEdgeImageRGBMixingB { get => targetEdgeImageRGBMixingB; set => targetEdgeImageRGBMixingB = value; }
        public List<bool> TargetEdgeSensilight { get => targetEdgeSensilight; set => targetEdgeSensilight = value; }
        public string PlusTolerance { get => plusTolerance; set => plusTolerance = value; }
        public string MinusTolerance { get => minusTolerance; set => minusTolerance = value; }
        public List<string> Control { get => control; set => control = value; }
        public List<bool> FindSurface { get => findSurface; set => findSurface = value; }
        public List<string> Duration { get => duration; set => duration = value; }
        public List<string> TargetDirection { get => targetDirection; set => targetDirection = value; }
        public List<string> Range { get => range; set => range = value; }
        public List<string> TargetEdgeSize { get => targetEdgeSize; set => targetEdgeSize = value; }
        public List<string> TargetEdgeCrosshairCenter { get => targetEdgeCrosshairCenter; set => targetEdgeCrosshairCenter = value; }
        public List<string> IllumCalOverrideEdge { get => illumCalOverrideEdge; set => illumCalOverrideEdge = value; }
        public List<string> IllumBulbIntensityEdge { get => illumBulbIntensityEdge; set => illumBulbIntensityEdge = value; }
        public List<string> IllumOnOffToggleEdge { get => illumOnOffToggleEdge; set => illumOnOffToggleEdge = value; }
        public string GraphAnalysisPointSize { get => graphAnalysisPointSize; set => graphAnalysisPointSize = value; }
        public string GraphAnalysisPlusTolerance { get => graphAnalysisPlusTolerance; set => graphAnalysisPlusTolerance = value; }
        public string GraphAnalysisMinusTolerance { get => graphAnalysisMinusTolerance; set => graphAnalysisMinusTolerance = value; }

        /// <summary>
        /// Builds a new single-item list on each access, so a caller that changes the returned list
        /// changes nothing here.
        /// </summary>
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes => new List<PCDLRN.OBTYPE> { PCDLRN.OBTYPE.VISION_POLYGON_FEATURE };

        public AutoPolygonVision()
        {
            // Gives the three vectors non-null values so the copy constructor, CompareTo and
            // toPcdmisCommand can read them before any command has been read.
            initialize();
        }

        public AutoPolygonVision(PCDLRN.Command cmdPcdmis)
        {
            // The vectors are set before the read, so they stay valid even when fromPcdmisCommand
            // rejects the command and returns false. That bool result is not passed on by this
            // constructor.
            initialize();
            fromPcdmisCommand(cmdPcdmis);
        }
        /// <summary>
        /// Copy constructor. The three vectors are cloned and every list field gets a new list with
        /// the same items, so the copy and the source do not share list instances.
        /// </summary>
        public AutoPolygonVision (AutoPolygonVision inputPolygon) : base (inputPolygon as AutoFeature)
        {
            // Clone returns object, so the result is cast back to Vector. The source's vectors
            // must be Vector instances, because the first "as Vector" yields null for any other
            // IVector and the Clone call then throws.
            theoSlotVector = (inputPolygon.TheoSlotVector as Vector).Clone() as Vector;
            theoDiam = inputPolygon.TheoDiam;
            measDiam = inputPolygon.MeasDiam;
            fileName = inputPolygon.FileName;
            measSlotVector = (inputPolygon.MeasSlotVector as Vector).Clone() as Vector;
            targetSlotVector = (inputPolygon.TargetSlotVector as Vector).Clone() as Vector;
            sidesNum = inputPolygon.SidesNum;
            circleType = inputPolygon.CircleType;
            // Assigned through the property setters, which store straight into the same fields as
            // the lines around it.
            ManualPreposition = inputPolygon.ManualPreposition;
            MathType = inputPolygon.MathType;
            waveFile = inputPolygon.WaveFile;
            diagnosticsType = inputPolygon.DiagnosticsType;
            targetType = inputPolygon.TargetType;
            targetCoverage = inputPolygon.TargetCoverage;
            targetCoverageActiveTargets = inputPolygon.TargetCoverageActiveTargets;
            targetColor = inputPolygon.TargetColor;
            nominalColor = inputPolygon.NominalColor;
            magnification = inputPolygon.Magnification;
            targetFocus = new List<TargetFocusEnum>(inputPolygon.TargetFocus);
            targetFilterClean = new List<string>(inputPolygon.TargetFilterClean);
            targetFilterCleanStrength = new List<string>(inputPolygon.TargetFilterCleanStrength);
            targetFilterOutlier = new List<string>(inputPolygon.TargetFilterOutlier);
            targetEdgeDensity = new List<TargetEdgeDensityEnum>(inputPolygon.TargetEdgeDensity);
            targetEdgeStartValue = new List<string>(inputPolygon.TargetEdgeStartValue);
            targetEdgeEndValue = new List<string>(inputPolygon.TargetEdgeEndValue);
            targetEdgeTolerance = new List<string>(inputPolygon.TargetEdgeTolerance);
            targetEdgeUnderScan = new List<string>(inputPolygon.TargetEdgeUnderScan);
            targetEdgeSelect = new List<string>(inputPolygon.TargetEdgeSelect);
            targetEdgeStrength = new List<string>(inputPolygon.TargetEdgeStrength);
            targetEdgePolarity = new List<string>(inputPolygon.TargetEdgePolarity);
            targetEdgeImageRGBMixingR = new List<string>(inputPolygon.TargetEdgeImageRGBMixingR);
            targetEdgeImageRGBMixingG = new List<string>(inputPolygon.TargetEdgeImageRGBMixingG);
            targetEdgeImageRGBMixingB = new List<string>(inputPolygon.TargetEdgeImageRGBMixingB);
            targetEdgeSensilight = new List<bool>(inputPolygon.TargetEdgeSensilight);
            plusTolerance = inputPolygon.PlusTolerance;
            minusTolerance = inputPolygon.MinusTolerance;
            control = new List<string>(inputPolygon.Control);
            findSurface = new List<bool>(inputPolygon.FindSurface);
            duration = new List<string>(inputPolygon.Duration);
            targetDirection = new List<string>(inputPolygon.TargetDirection);
            range = new List<string>(inputPolygon.Range);
            targetEdgeCrosshairCenter = new List<string>(inputPolygon.TargetEdgeCrosshairCenter);
            targetEdgeSize = new List<string>(inputPolygon.TargetEdgeSize);
            illumCalOverrideEdge = new List<string>(inputPolygon.IllumCalOverrideEdge);
            illumBulbIntensityEdge = new List<string>(inputPolygon.IllumBulbIntensityEdge);
            illumOnOffToggleEdge = new List<string>(inputPolygon.IllumOnOffToggleEdge);
            graphAnalysisPointSize = inputPolygon.GraphAnalysisPointSize;
            graphAnalysisPlusTolerance = inputPolygon.GraphAnalysisPlusTolerance;
            graphAnalysisMinusTolerance = inputPolygon.GraphAnalysisMinusTolerance;
            // These two lists are read straight from the source's private fields rather than
            // through properties.
            targetFilterOutlierDisThreshold = new List<string>(inputPolygon.targetFilterOutlierDisThreshold);
            targetFilterOutlierStdDevThreshold = new List<string>(inputPolygon.targetFilterOutlierStdDevThreshold);
        }

        /// <summary>
        /// Shared by the parameterless and the command constructors. The copy constructor does not
        /// call it, because it assigns cloned vectors directly.
        /// </summary>
        private void initialize()
        {
            theoSlotVector = new Vector();
            measSlotVector = new Vector();
            targetSlotVector = new Vector();
        }

        /// <summary>
        /// Returns false without touching any field when the command is not a polygon vision
        /// feature. It also returns false when the base read fails or any step throws. The lists
        /// are appended to and never cleared, so the method expects a fresh instance such as the
        /// one the command constructor makes; a second call on the same object appends a second set
        /// of entries.
        /// </summary>
        public override bool fromPcdmisCommand(PCDLRN.Command cmdPcdmis)
        {
            // Running 0-based index into the flat illumination fields. It grows by three per edge,
            // and GetText receives it plus one.
            int tempCount;

            if (cmdPcdmis.Type != PCDLRN.OBTYPE.VISION_POLYGON_FEATURE)
            {
                return false;
            }
            
            try
            {
                // The base class reads the shared feature fields first. A false result stops here,
                // before any polygon field is assigned.
                if (base.fromPcdmisCommand(cmdPcdmis))
                {
                    SidesNum = cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.N_SIDES);
                    theoSlotVector = new Vector(
                        Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SLOTVEC_I)),
                        Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SLOTVEC_J)),
                        Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.SLOTVEC_K)));
                    measSlotVector = new Vector(
                        Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_SLOTVEC_I)),
                        Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_SLOTVEC_J)),
                        Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_SLOTVEC_K)));
                    targetSlotVector = new Vector(
                        Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGSLOT_I)),
                        Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGSLOT_J)),
                        Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGSLOT_K)));
                    theoDiam = Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.THEO_DIAM));
                    measDiam = Convert.ToDouble(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.MEAS_DIAM));
                    // Exact comparison: "IN" gives IN, while "in", "OUT" or an empty string all
                    // give OUT.
                    CircleType = cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.INOUT_TYPE) == "IN" ? CircleTypeEnum.IN : CircleTypeEnum.OUT;
                    // Enum.Parse matches the member name case-sensitively and throws on unknown
                    // text. The catch below turns that into a false return, and the fields
                    // assigned before it keep their new values.
                    mathType = (MathsTypeEnum)Enum.Parse(typeof(MathsTypeEnum),cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.BF_MATH_TYPE));
                    waveFile = cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.WAVE_FILE);
                    fileName = cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.FILE_NAME);
                    // The toggle is read at index 0 and only the value 2 counts as true.
                    diagnosticsType = cmdPcdmis.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.DIAGNOSTICS_TYPE, 0) == 2;
                    manualPreposition = cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.MANUAL_PREPOSITION);
                    targetType = cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGET_TYPE);
                    targetCoverage = cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGET_COVERAGE);
                    targetCoverageActiveTargets = cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGET_COVERAGE_ACTIVE_TARGETS);
                    targetColor = cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGET_COLOR);
                    nominalColor = cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.NOMINAL_COLOR);
                    magnification = cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.MAGNIFICATION);
                    plusTolerance = cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.F_PLUS_TOL);
                    minusTolerance = cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.F_MINUS_TOL);
                    graphAnalysisPointSize = cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.GRAPH_ANALYSIS_POINT_SIZE);
                    graphAnalysisPlusTolerance = cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.GRAPH_ANALYSIS_PLUS_TOL);
                    graphAnalysisMinusTolerance = cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.GRAPH_ANALYSIS_MINUS_TOL);

                    // Indexed fields in this API are 1-based, hence z + 1. The count is read from
                    // the command on every pass, and each pass adds one entry to each of the five
                    // per-target lists, keeping them the same length.
                    for (int z = 0; z < cmdPcdmis.get_GetDataTypeCount(PCDLRN.ENUM_FIELD_TYPES.TARGET_FOCUS); z++)
                    {
                        // TARGET_FOCUS text must name a TargetFocusEnum member exactly, or the
                        // parse throws and the whole read returns false with the lists partly
                        // filled.
                        targetFocus.Add((TargetFocusEnum)Enum.Parse(typeof(TargetFocusEnum), cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGET_FOCUS, z + 1)));
                        control.Add(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGET_SURFACE_MODE, z + 1));
                        range.Add(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGET_SURFACE_RANGE, z + 1));
                        // Same toggle rule as the diagnostics flag: 2 means true, any other value
                        // false.
                        findSurface.Add(cmdPcdmis.get_GetToggleValue(PCDLRN.ENUM_FIELD_TYPES.TARGET_SURFACE_FIND_SURFACE, z + 1) == 2);
                        duration.Add(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGET_SURFACE_DURATION, z + 1));
                    }
                    // Reset before the switch so the first illumination entry of every target type
                    // is read at index 1.
                    tempCount = 0;    


                    // Any other TargetType text, including empty, falls to default and leaves the
                    // edge and illumination lists empty.
                    switch (TargetType)
                    {
                        case "MANUAL HIT TARGET":
                            // Two edges per side. For a sides text of "4" the loop runs 8 times,
                            // giving 8 size and crosshair entries and 24 entries in each
                            // illumination list, read at indices 1 to 24.
                            for (int i = 0; i < (int.Parse(sidesNum) * 2); i++)
                            {
                                targetEdgeSize.Add(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_SIZE, i + 1));
                                targetEdgeCrosshairCenter.Add(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_CROSSHAIR_CENTER, i + 1));
                                // Three illumination entries per edge. After edge i the counter
                                // equals 3 * (i + 1), so the third edge (i = 2) reads indices 7, 8
                                // and 9.
                                for (int j = 0; j < 3; j++)
                                {
                                    illumCalOverrideEdge.Add(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.ILLUM_CALOVERRIDE_TOGGLE_EDGE, tempCount + 1));
                                    illumBulbIntensityEdge.Add(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.ILLUM_BULB_INTENSITY_EDGE, tempCount + 1));
                                    illumOnOffToggleEdge.Add(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.ILLUM_OFFON_TOGGLE_EDGE, tempCount + 1));
                                    tempCount++;
                                }
                                
                        
                            }
                            break;

                        case "OPTICAL COMPARATOR HIT TARGET":
                            // Reads the tolerances again with an explicit index of 1, replacing
                            // the values read earlier without an index.
                            plusTolerance = cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.F_PLUS_TOL, 1);
                            minusTolerance = cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.F_MINUS_TOL, 1);
                            // One illumination triple only. tempCount is 0 here, so indices 1, 2
                            // and 3 are read.
                            for (int d=0; d < 3; d++)
                            {
                                illumCalOverrideEdge.Add(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.ILLUM_CALOVERRIDE_TOGGLE_EDGE, tempCount + 1));
                                illumBulbIntensityEdge.Add(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.ILLUM_BULB_INTENSITY_EDGE, tempCount + 1));
                                illumOnOffToggleEdge.Add(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.ILLUM_OFFON_TOGGLE_EDGE, tempCount + 1));
                                tempCount++;
                            }
                            break;

                        case "AUTOMATIC HIT TARGET":
                            // Coverage fields are read again with an explicit index of 0,
                            // replacing the values read earlier without an index.
                            TargetCoverage = cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGET_COVERAGE,0);
                            targetCoverageActiveTargets = cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGET_COVERAGE_ACTIVE_TARGETS, 0);

                            // The edge count comes from TARGET_EDGE_START_VALUE, and every
                            // per-edge list gets exactly one entry per pass. With 4 edges, each
                            // illumination list gains 12 entries, at indices 1 to 12.
                            for (int i = 0; i < cmdPcdmis.get_GetDataTypeCount(PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_START_VALUE); i++)
                            {
                                targetEdgeStartValue.Add(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_START_VALUE, i + 1));
                                targetEdgeEndValue.Add(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_END_VALUE, i + 1));
                                // TARGET_EDGE_DENSITY text must match a TargetEdgeDensityEnum
                                // member name, or the parse throws and the read returns false.
                                targetEdgeDensity.Add((TargetEdgeDensityEnum)Enum.Parse(typeof(TargetEdgeDensityEnum), cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_DENSITY, i + 1)));
                                targetEdgeTolerance.Add(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_TOL, i + 1));
                                TargetEdgeUnderScan.Add(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_UNDERSCAN, i + 1));
                                targetFilterClean.Add(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGET_FILTER_CLEAN, i + 1));
                                targetFilterCleanStrength.Add(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGET_FILTER_CLEAN_STRENGTH, i + 1));
                                targetFilterOutlier.Add(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGET_FILTER_OUTLIER, i + 1));
                                targetFilterOutlierDisThreshold.Add(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGET_FILTER_OUTLIER_DISTANCE_THRESHOLD, i + 1));
                                targetFilterOutlierStdDevThreshold.Add(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGET_FILTER_OUTLIER_STD_DEV_THRESHOLD, i + 1));
                                // Edge select text is stored in upper case, so CompareTo matches
                                // values that differed only in case when read.
                                targetEdgeSelect.Add(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_EDGESELECT, i + 1).ToUpper());
                                targetEdgeStrength.Add(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_STRENGTH, i + 1));
                                targetEdgePolarity.Add(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_POLARITY, i + 1));
                                targetDirection.Add(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGET_DIRECTION,i + 1));
                                TargetEdgeImageRGBMixingR.Add(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_IMAGE_RGB_MIXING_R, i + 1));
                                TargetEdgeImageRGBMixingG.Add(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_IMAGE_RGB_MIXING_G, i + 1));
                                TargetEdgeImageRGBMixingB.Add(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_IMAGE_RGB_MIXING_B, i + 1));
                                // Only the exact text "YES" becomes true. toPcdmisCommand writes
                                // true back as "YES" and false as "NO".
                                TargetEdgeSensilight.Add(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_SENSILIGHT, i + 1) == "YES");

                                // Same three-per-edge layout as the manual branch, with the
                                // counter continuing across edges.
                                for (int j = 0; j < 3; j++)
                                { 
                                    illumCalOverrideEdge.Add(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.ILLUM_CALOVERRIDE_TOGGLE_EDGE, tempCount + 1));
                                    illumBulbIntensityEdge.Add(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.ILLUM_BULB_INTENSITY_EDGE, tempCount + 1));
                                    illumOnOffToggleEdge.Add(cmdPcdmis.GetText(PCDLRN.ENUM_FIELD_TYPES.ILLUM_OFFON_TOGGLE_EDGE, tempCount + 1));
                                    tempCount++;
                                }
                             

                            }
                            break;
                        default:
                            break;
                    }
                    
                }
                else
                {
                    return false;
                }

            }
            catch (Exception)
            {

                // Any exception from the API, a parse or a conversion ends up here. Fields and
                // list entries assigned before the failure are kept.
                return false;
            }

            return true;
            
        }

        /// <summary>
        /// Writes this object's values into an existing command, after the base class has written
        /// the shared fields. It returns false when the base write fails or any step throws. Values
        /// already put before a failure stay in the command. The per-target branches index the
        /// lists directly, so each list must hold at least as many entries as the branch reads, or
        /// the resulting index exception is caught and reported as false.
        /// </summary>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmdPcdmis)
        {
            int z;

            try
            {
                if (base.toPcdmisCommand(ref cmdPcdmis))
                {
                    // Numbers are turned into text with the current culture, which matches how
                    // fromPcdmisCommand parses them.
                    cmdPcdmis.PutText(theoDiam.ToString(), PCDLRN.ENUM_FIELD_TYPES.THEO_DIAM);
                    cmdPcdmis.PutText(theoSlotVector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.SLOTVEC_I);
                    cmdPcdmis.PutText(theoSlotVector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.SLOTVEC_J);
                    cmdPcdmis.PutText(theoSlotVector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.SLOTVEC_K);
                    cmdPcdmis.PutText(measDiam.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_DIAM);
                    cmdPcdmis.PutText(measSlotVector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_SLOTVEC_I);
                    cmdPcdmis.PutText(measSlotVector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_SLOTVEC_J);
                    cmdPcdmis.PutText(measSlotVector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.MEAS_SLOTVEC_K);
                    // The enum's numeric value is passed as the toggle choice, so the order of
                    // CircleTypeEnum members decides what the command shows.
                    cmdPcdmis.SetToggleString((int)CircleType, PCDLRN.ENUM_FIELD_TYPES.INOUT_TYPE);
                    cmdPcdmis.PutText(sidesNum, PCDLRN.ENUM_FIELD_TYPES.N_SIDES);
                    // The enum member name is written, which is the same text form that Enum.Parse
                    // accepts on read.
                    cmdPcdmis.PutText(mathType.ToString(), PCDLRN.ENUM_FIELD_TYPES.BF_MATH_TYPE);
                    cmdPcdmis.PutText(TargetColor, PCDLRN.ENUM_FIELD_TYPES.TARGET_COLOR);
                    cmdPcdmis.PutText(NominalColor, PCDLRN.ENUM_FIELD_TYPES.NOMINAL_COLOR);
                    cmdPcdmis.PutText(targetType, PCDLRN.ENUM_FIELD_TYPES.TARGET_TYPE);
                    cmdPcdmis.PutText(magnification, PCDLRN.ENUM_FIELD_TYPES.MAGNIFICATION);
                    cmdPcdmis.PutText(targetSlotVector.I.ToString(), PCDLRN.ENUM_FIELD_TYPES.TARGSLOT_I);
                    cmdPcdmis.PutText(targetSlotVector.J.ToString(), PCDLRN.ENUM_FIELD_TYPES.TARGSLOT_J);
                    cmdPcdmis.PutText(targetSlotVector.K.ToString(), PCDLRN.ENUM_FIELD_TYPES.TARGSLOT_K);
                    cmdPcdmis.SetToggleString(diagnosticsType ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.DIAGNOSTICS_TYPE);
                    cmdPcdmis.PutText(manualPreposition, PCDLRN.ENUM_FIELD_TYPES.MANUAL_PREPOSITION);
                    cmdPcdmis.PutText(waveFile, PCDLRN.ENUM_FIELD_TYPES.WAVE_FILE);
                    cmdPcdmis.PutText(fileName, PCDLRN.ENUM_FIELD_TYPES.FILE_NAME);
                    cmdPcdmis.PutText(graphAnalysisPointSize, PCDLRN.ENUM_FIELD_TYPES.GRAPH_ANALYSIS_POINT_SIZE);
                    cmdPcdmis.PutText(graphAnalysisPlusTolerance, PCDLRN.ENUM_FIELD_TYPES.GRAPH_ANALYSIS_PLUS_TOL);
                    cmdPcdmis.PutText(graphAnalysisMinusTolerance, PCDLRN.ENUM_FIELD_TYPES.GRAPH_ANALYSIS_MINUS_TOL);


                    // Running 0-based illumination index, advanced by three per edge, as in the
                    // read.
                    z = 0;



                    switch (TargetType)
                    {
                        case "MANUAL HIT TARGET":
                            // Runs sidesNum * 2 times. Every manual list indexed here, including
                            // targetFocus, control, range, findSurface and duration, needs that
                            // many entries, and each illumination list needs three times as many.
                            // For "3" sides that means 6 and 18 entries.
                            for (int i = 0; i < (int.Parse(sidesNum) * 2); i++)
                            {
                                cmdPcdmis.PutText(targetEdgeSize[i], PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_SIZE, i + 1);
                                cmdPcdmis.PutText(targetEdgeCrosshairCenter[i], PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_CROSSHAIR_CENTER, i + 1);

                                for (int j = 0; j < 3; j++)
                                {
                                    cmdPcdmis.PutText(illumCalOverrideEdge[z], PCDLRN.ENUM_FIELD_TYPES.ILLUM_CALOVERRIDE_TOGGLE_EDGE, z + 1);
                                    cmdPcdmis.PutText(illumBulbIntensityEdge[z], PCDLRN.ENUM_FIELD_TYPES.ILLUM_BULB_INTENSITY_EDGE, z + 1);
                                    cmdPcdmis.PutText(illumOnOffToggleEdge[z], PCDLRN.ENUM_FIELD_TYPES.ILLUM_OFFON_TOGGLE_EDGE, z + 1);
                                    z++;
                                }
                                // The per-target values use the edge index i, so a target is
                                // written for every edge position.
                                cmdPcdmis.PutText(targetFocus[i].ToString(), PCDLRN.ENUM_FIELD_TYPES.TARGET_FOCUS, i + 1);
                                cmdPcdmis.PutText(control[i], PCDLRN.ENUM_FIELD_TYPES.TARGET_SURFACE_MODE, i + 1);
                                cmdPcdmis.PutText(range[i], PCDLRN.ENUM_FIELD_TYPES.TARGET_SURFACE_RANGE, i + 1);
                                cmdPcdmis.SetToggleString(findSurface[i] ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.TARGET_SURFACE_FIND_SURFACE, i + 1);
                                cmdPcdmis.PutText(duration[i], PCDLRN.ENUM_FIELD_TYPES.TARGET_SURFACE_DURATION, i + 1);
                            }
                            break;

                        case "OPTICAL COMPARATOR HIT TARGET":

                            // Tolerances go to index 1, the same index the read branch uses for
                            // this target type.
                            cmdPcdmis.PutText(plusTolerance, PCDLRN.ENUM_FIELD_TYPES.F_PLUS_TOL, 1);
                            cmdPcdmis.PutText(minusTolerance, PCDLRN.ENUM_FIELD_TYPES.F_MINUS_TOL, 1);

                            // Uses i directly rather than z. Since z is still 0 here, both address
                            // the first illumination triple, indices 1 to 3.
                            for (int i = 0; i < 3; i++)
                            {
                                cmdPcdmis.PutText(illumCalOverrideEdge[i], PCDLRN.ENUM_FIELD_TYPES.ILLUM_CALOVERRIDE_TOGGLE_EDGE, i + 1);
                                cmdPcdmis.PutText(illumBulbIntensityEdge[i], PCDLRN.ENUM_FIELD_TYPES.ILLUM_BULB_INTENSITY_EDGE, i + 1);
                                cmdPcdmis.PutText(illumOnOffToggleEdge[i], PCDLRN.ENUM_FIELD_TYPES.ILLUM_OFFON_TOGGLE_EDGE, i + 1);           
                            }

                            // Writes target commands
                            cmdPcdmis.PutText(targetFocus[0].ToString(), PCDLRN.ENUM_FIELD_TYPES.TARGET_FOCUS, 1);
                            // Only the first per-target entry is written. The lists must therefore
                            // hold at least one entry each.
                            cmdPcdmis.PutText(control[0], PCDLRN.ENUM_FIELD_TYPES.TARGET_SURFACE_MODE, 1);
                            cmdPcdmis.PutText(range[0], PCDLRN.ENUM_FIELD_TYPES.TARGET_SURFACE_RANGE, 1);
                            cmdPcdmis.SetToggleString(findSurface[0] ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.TARGET_SURFACE_FIND_SURFACE, 1);
                            cmdPcdmis.PutText(duration[0], PCDLRN.ENUM_FIELD_TYPES.TARGET_SURFACE_DURATION, 1);
                            break;

                        case "AUTOMATIC HIT TARGET":
                            // A "%" is appended on write. If TargetCoverage already carries one,
                            // the written text has two.
                            cmdPcdmis.PutText(TargetCoverage+"%", PCDLRN.ENUM_FIELD_TYPES.TARGET_COVERAGE);
                            cmdPcdmis.PutText(targetCoverageActiveTargets, PCDLRN.ENUM_FIELD_TYPES.TARGET_COVERAGE_ACTIVE_TARGETS);

                            // The loop bound is the edge count already present in the command
                            // being written, not the length of the lists. Each per-edge list,
                            // targetFocus and the other per-target lists need at least that many
                            // entries, and the illumination lists need three times that many.
                            for (int i = 0; i < cmdPcdmis.get_GetDataTypeCount(PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_START_VALUE); i++) // Edge commands
                            {
                                cmdPcdmis.PutText(targetEdgeStartValue[i], PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_START_VALUE, i + 1);
                                cmdPcdmis.PutText(targetEdgeEndValue[i], PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_END_VALUE, i + 1);
                                cmdPcdmis.PutText(targetEdgeDensity[i].ToString(), PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_DENSITY, i + 1);
                                cmdPcdmis.PutText(targetEdgeTolerance[i], PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_TOL, i + 1);
                                cmdPcdmis.PutText(TargetEdgeUnderScan[i], PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_UNDERSCAN, i + 1);
                                cmdPcdmis.PutText(targetFilterClean[i], PCDLRN.ENUM_FIELD_TYPES.TARGET_FILTER_CLEAN, i + 1);
                                cmdPcdmis.PutText(targetFilterCleanStrength[i], PCDLRN.ENUM_FIELD_TYPES.TARGET_FILTER_CLEAN_STRENGTH, i + 1);
                                cmdPcdmis.PutText(targetFilterOutlier[i], PCDLRN.ENUM_FIELD_TYPES.TARGET_FILTER_OUTLIER, i + 1);
                                cmdPcdmis.PutText(targetFilterOutlierDisThreshold[i], PCDLRN.ENUM_FIELD_TYPES.TARGET_FILTER_OUTLIER_DISTANCE_THRESHOLD, i + 1);
                                cmdPcdmis.PutText(targetFilterOutlierStdDevThreshold[i], PCDLRN.ENUM_FIELD_TYPES.TARGET_FILTER_OUTLIER_STD_DEV_THRESHOLD, i + 1);
                                cmdPcdmis.PutText(targetEdgeSelect[i], PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_EDGESELECT,i + 1);
                                cmdPcdmis.PutText(targetEdgeStrength[i], PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_STRENGTH, i + 1);
                                cmdPcdmis.PutText(targetEdgePolarity[i], PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_POLARITY,i + 1);
                                cmdPcdmis.PutText(targetDirection[i], PCDLRN.ENUM_FIELD_TYPES.TARGET_DIRECTION, i + 1);
                                cmdPcdmis.PutText(TargetEdgeImageRGBMixingR[i], PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_IMAGE_RGB_MIXING_R, i + 1);
                                cmdPcdmis.PutText(TargetEdgeImageRGBMixingG[i], PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_IMAGE_RGB_MIXING_G, i + 1);
                                cmdPcdmis.PutText(TargetEdgeImageRGBMixingB[i], PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_IMAGE_RGB_MIXING_B, i + 1);
                                // Writes back the YES/NO form that the read turned into a bool.
                                cmdPcdmis.PutText(TargetEdgeSensilight[i] ? "YES" : "NO", PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_SENSILIGHT, i + 1);
                                // Advances z by three per edge. After edge i it equals 3 * (i +
                                // 1), matching the read layout.
                                for (int k = 0; k < 3; k++)
                                {
                                    cmdPcdmis.PutText(illumCalOverrideEdge[z], PCDLRN.ENUM_FIELD_TYPES.ILLUM_CALOVERRIDE_TOGGLE_EDGE, z + 1);
                                    cmdPcdmis.PutText(illumBulbIntensityEdge[z], PCDLRN.ENUM_FIELD_TYPES.ILLUM_BULB_INTENSITY_EDGE, z + 1);
                                    cmdPcdmis.PutText(illumOnOffToggleEdge[z], PCDLRN.ENUM_FIELD_TYPES.ILLUM_OFFON_TOGGLE_EDGE, z + 1);

                                    z++;
                                }

                                // The per-target values are written at the edge index, pairing
                                // target n with edge n.
                                cmdPcdmis.PutText(targetFocus[i].ToString(), PCDLRN.ENUM_FIELD_TYPES.TARGET_FOCUS, i + 1);
                                cmdPcdmis.PutText(control[i], PCDLRN.ENUM_FIELD_TYPES.TARGET_SURFACE_MODE, i + 1);
                                cmdPcdmis.PutText(range[i], PCDLRN.ENUM_FIELD_TYPES.TARGET_SURFACE_RANGE, i + 1);
                                cmdPcdmis.SetToggleString(findSurface[i] ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.TARGET_SURFACE_FIND_SURFACE, i + 1);
                                cmdPcdmis.PutText(duration[i], PCDLRN.ENUM_FIELD_TYPES.TARGET_SURFACE_DURATION, i + 1);
                                
                            }

                            break;
                        default:
                            break;
                    }


                }
                else
                {
                    return false;
                }
            }
            catch (Exception)
            {

                // Any failure ends as false. Values already put into the command are not rolled
                // back.
                return (false);
            }

            return true;

        }

        /// <summary>
        /// Appends a new polygon vision command to the part program's command list and fills it
        /// from this object.
        /// </summary>
        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            // The second argument of Commands.Add is passed as true.
            PCDLRN.Command cmdPcdmis = partProgram.Commands.Add(PCDLRN.OBTYPE.VISION_POLYGON_FEATURE, true);

            // When Add yields null, nothing is written and null is returned.
            if (cmdPcdmis != null) 
            {
                // The bool result of the write is not checked. The command is returned even when
                // the write stopped partway.
                toPcdmisCommand(ref cmdPcdmis);
            }

            return cmdPcdmis;



        }

        /// <summary>
        /// Delegates to the copy constructor, so the clone owns its own vectors and lists.
        /// </summary>
        public override object Clone()
        {
            return new AutoPolygonVision(this);
        }

        /// <summary>
        /// Acts as an equality test rather than an ordering: it returns 0 when every compared value
        /// matches and -1 for any difference or for an object of another type. It never returns a
        /// positive value. Each list loop runs over this object's count and indexes the other
        /// object at the same positions, so the other object needs at least as many entries in each
        /// list.
        /// </summary>
        public override int CompareTo(object obj)
        {
           
            // An object of any other type, including null, falls through to the final -1.
            if (obj is AutoPolygonVision)
            {
                var compareFeature = obj as AutoPolygonVision;

                // The base fields, the theoretical and target slot vectors, the diameters and the
                // scalar text fields are checked first. Vector.CompareTo decides whether the slot
                // vectors count as equal.
                if (base.CompareTo(obj as AutoFeature) != 0 ||
                   (theoSlotVector as Vector).CompareTo(compareFeature.TheoSlotVector) != 0 ||
                   (targetSlotVector as Vector).CompareTo(compareFeature.TargetSlotVector) != 0 ||
                   TheoDiam != compareFeature.TheoDiam ||
                   MeasDiam != compareFeature.MeasDiam ||
                   SidesNum != compareFeature.SidesNum ||
                   MathType != compareFeature.MathType ||
                   CircleType != compareFeature.CircleType ||
                   WaveFile != compareFeature.WaveFile ||
                   FileName != compareFeature.FileName ||
                   DiagnosticsType != compareFeature.DiagnosticsType ||
                   ManualPreposition != compareFeature.ManualPreposition ||
                   TargetType != compareFeature.TargetType ||
                   TargetCoverage != compareFeature.TargetCoverage ||
                   TargetCoverageActiveTargets != compareFeature.TargetCoverageActiveTargets ||
                   TargetColor != compareFeature.TargetColor ||
                   NominalColor != compareFeature.NominalColor ||
                   Magnification != compareFeature.Magnification ||
                   graphAnalysisPointSize != compareFeature.GraphAnalysisPointSize ||
                   graphAnalysisPlusTolerance != compareFeature.GraphAnalysisPlusTolerance ||
                   graphAnalysisMinusTolerance != compareFeature.GraphAnalysisMinusTolerance)
                {
                    // The first mismatch in the scalar fields ends the comparison.
                    return -1;
                }

                int x;
                // The five per-target lists share one index, with the count taken from this
                // object's targetFocus.
                for (x = 0; x < targetFocus.Count; x++)
                {
                    if (targetFocus[x] != compareFeature.targetFocus[x] ||
                        Control[x] != compareFeature.Control[x] ||
                        Range[x] != compareFeature.Range[x] ||
                        FindSurface[x] != compareFeature.FindSurface[x] ||
                        Duration[x] != compareFeature.Duration[x])
                    {

                        return -1;
                    }
                }

                
                // Manual edge lists, with the count taken from this object's TargetEdgeSize.
                // Crosshair center is indexed at the same positions.
                for (x = 0; x < TargetEdgeSize.Count; x++)
                {
                    if (TargetEdgeSize[x] != compareFeature.TargetEdgeSize[x] ||
                        TargetEdgeCrosshairCenter[x] != compareFeature.TargetEdgeCrosshairCenter[x])
                    {

                        return -1;
                    }
                }


                // All three illumination lists are walked to the length of this object's
                // IllumCalOverrideEdge, covering every triple of every edge.
                for (x = 0; x < IllumCalOverrideEdge.Count; x++)
                {
                    if (IllumBulbIntensityEdge[x] != compareFeature.IllumBulbIntensityEdge[x] ||
                        IllumCalOverrideEdge[x] != compareFeature.IllumCalOverrideEdge[x] ||
                        IllumOnOffToggleEdge[x] != compareFeature.IllumOnOffToggleEdge[x])
                    {

                        return -1;
                    }
                }

                // Automatic edge geometry and filter lists, bounded by this object's
                // TargetEdgeStartValue count.
                for (x = 0; x < TargetEdgeStartValue.Count; x++)
                {
                    if (TargetEdgeStartValue[x] != compareFeature.TargetEdgeStartValue[x] ||
                        TargetEdgeEndValue[x] != compareFeature.TargetEdgeEndValue[x] ||
                        targetEdgeDensity[x] != compareFeature.targetEdgeDensity[x] ||
                        targetEdgeTolerance[x] != compareFeature.targetEdgeTolerance[x] ||
                        targetEdgeUnderScan[x] != compareFeature.targetEdgeUnderScan[x] ||
                        targetFilterClean[x] != compareFeature.targetFilterClean[x] ||
                        TargetFilterCleanStrength[x] != compareFeature.TargetFilterCleanStrength[x] ||
                        targetFilterOutlier[x] != compareFeature.TargetFilterOutlier[x] ||
                        targetFilterOutlierDisThreshold[x] != compareFeature.targetFilterOutlierDisThreshold[x] ||
                        targetFilterOutlierStdDevThreshold[x] != compareFeature.targetFilterOutlierStdDevThreshold[x])
                    {

                        return -1;
                    }
                }
                // The colour mixing, Sensilight, direction, polarity, strength and select lists
                // are bounded by this object's TargetEdgeSelect count. Each of them is indexed up
                // to that count.
                for (x = 0; x < TargetEdgeSelect.Count; x++)
                {
                     if (TargetEdgeImageRGBMixingR[x] != compareFeature.TargetEdgeImageRGBMixingR[x] ||
                         TargetEdgeImageRGBMixingG[x] != compareFeature.TargetEdgeImageRGBMixingG[x] ||
                         TargetEdgeImageRGBMixingB[x] != compareFeature.TargetEdgeImageRGBMixingB[x] ||
                         TargetEdgeSensilight[x] != compareFeature.TargetEdgeSensilight[x] ||
                         targetDirection[x] != compareFeature.targetDirection[x] ||
                         targetEdgePolarity[x] != compareFeature.TargetEdgePolarity[x] ||
                         TargetEdgeStrength[x] != compareFeature.TargetEdgeStrength[x] ||
                         TargetEdgeSelect[x] != compareFeature.TargetEdgeSelect[x])
                     {

                        return -1;
                    }
                }

                // Reached only when no field or list entry differed.
                return 0;
            }

            return -1;
        }

        
    }
    }
