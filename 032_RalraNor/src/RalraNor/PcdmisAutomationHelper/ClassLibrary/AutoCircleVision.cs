/*
 * Holds the setup of a vision circle feature and moves it between this object and a
 * PCDLRN.Command. fromPcdmisCommand first lets the base class read its part, then reads scalar
 * settings and fills parallel per-target lists. toPcdmisCommand writes the same fields back in the
 * same field-index layout, and CreateCommand adds a new vision circle command to a part program
 * and fills it through toPcdmisCommand. The per-target lists share one index, the target number
 * minus one, and the write and compare loops take their length from targetFocus. Clone and the
 * copy constructor duplicate lists and arrays element by element, and CompareTo answers only equal
 * (0) or not equal (-1).
 */
using System;
using System.Collections.Generic;

using PCDLRN;


namespace RalraNor.PcdmisAutomationHelper.ClassLibrary
{
    /// <summary>
    /// Accepts only VISION_CIRCLE_FEATURE commands. In both directions it calls the AutoRotor
    /// implementation first and handles its own fields only when that call succeeds.
    /// </summary>
    public class AutoCircleVision : AutoRotor
    {
        /// <summary>
        /// diagnosticsType and waveFile are never read from or written to a command here. They are
        /// set through their properties and take part only in copying and in CompareTo.
        /// </summary>
        private bool diagnosticsType;
        private string waveFile = string.Empty;
        /// <summary>
        /// Read as true when the command's BOUND_TYPE toggle is anything other than 1, and written
        /// back as 2 for true and 1 for false, so a read followed by a write keeps the value.
        /// </summary>
        private bool isBounded;
        
        /// <summary>
        /// Stored as the THICKNESS_TYPE_EDGE toggle integer cast to the enum, and written back with
        /// the reverse cast.
        /// </summary>
        private ThicknessTypeEnum thickNessTypeEdge;

        /// <summary>
        /// Both colors and the target type go through the same direct cast between toggle integer
        /// and enum as the thickness type.
        /// </summary>
        private HitTargetAndNominalColor targetColor;
        private HitTargetAndNominalColor nominalColor;
        private HitTargetType targetType;
        private double maginification;
        /// <summary>
        /// The per-target lists (clean filter through the RGB mixing lists, and the surface and
        /// focus lists below) get one entry per target in the read loop. Entry i of each belongs to
        /// target i + 1, and the lists must stay the same length for the write loop to index them
        /// together.
        /// </summary>
        private List<bool> cleanFilter = null;
        private List<int> cleanFilterStrength = null;
        private List<bool> outlierFilter = null;
        private List<bool> distanceThreshold = null;
        private List<int> stdDevThreshold = null;
        /// <summary>
        /// edgeDenisty, edgeStartVal and edgeEndVal form a separate parallel triple whose length
        /// comes from the command's TARGET_EDGE_DENSITY count, not from the number of targets.
        /// </summary>
        private List<EdgeDensityEnum> edgeDenisty = null;
        private List<double> edgeStartVal = null;
        private List<double> edgeEndVal = null;
        /// <summary>
        /// Read from and written to index 1 of TARGET_EDGE_TOL, not index 0 like most scalar
        /// fields.
        /// </summary>
        private double scanTol;
        private List<EdgeType> edgeSelect = null;
        private List<int> edgeStreangth = null;
        private List<EdgePolarityEnum> edgePolarity = null;
        private List<int> rgbMixing_R = null;
        private List<int> rgbMixing_G = null;
        private List<int> rgbMixing_B = null;
        /// <summary>
        /// Command text "YES" maps to YESNO.YES and any other text maps to NO. On write, NO becomes
        /// "NO" and everything else becomes "YES".
        /// </summary>
        private YESNO sensLight = YESNO.NO;
        /// <summary>
        /// Read and written only when targetType is AUTOMATIC. Otherwise it keeps its default of 1
        /// or a value set through the property.
        /// </summary>
        private int targetCoverage;
        private List<SurfaceModeEnum> surfaceMode = null;
        private List<int> surfaceRange = null;
        private List<int> surfaceDuration = null;
        private List<bool> findSurface = null;
        private List<bool> targetFocus = null;
        /// <summary>
        /// In AUTOMATIC mode this is also the number of targets the read loop walks. Defaults to 5.
        /// </summary>
        private int activeTargets;
        /// <summary>
        /// The three graph-analysis values are read and written only when the inherited
        /// GraphAanlysis flag is true.
        /// </summary>
        private int graphAnalysisPointSize;
        private double graphAnalysisPlusTol;
        private double graphAnalysisMinusTol;
        /// <summary>
        /// Two-element arrays: index 0 goes with command field 1 and index 1 with field 2.
        /// initialize and the copy constructor allocate them with length 2.
        /// </summary>
        private double[] targetEdgeSize = null;
        private int[] crosshairCenter = null;
        private bool[] fovCenter = null;

        // public properties

        public string WaveFile
        {
            get { return waveFile; }
            set { waveFile = value; }
        }
        
        public bool DiagnosticsType
        {
            get { return diagnosticsType; }
            set { diagnosticsType = value; }
        }

        public bool IsBounded
        {
            get { return isBounded; }
            set { isBounded = value; }
        }

        public ThicknessTypeEnum ThicknessTypeEdge
        {
            get { return thickNessTypeEdge; }
            set { thickNessTypeEdge = value; }
        }

        public HitTargetAndNominalColor TargetColor
        {
            get { return targetColor; }
            set { targetColor = value; }
        }

        public HitTargetAndNominalColor NominalColor
        {
            get { return nominalColor; }
            set { nominalColor = value; }
        }

        public HitTargetType TargetType
        {
            get { return targetType; }
            set { targetType = value; }
        }
        public double Magnification
        {
            get { return maginification; }
            set { maginification = value; }
        }

        /// <summary>
        /// Getters hand out the field's own List, so a caller who adds to or edits it changes this
        /// object. Setters store the given reference as is.
        /// </summary>
        public List<bool> TargetFocus
        {
            get { return targetFocus; }
            set { targetFocus = value; }
        }

        public List<bool> CleanFilter
        {
            get { return cleanFilter; }
            set { cleanFilter = value; }
        }
        public List<int> CleanFilterStrength
        {
            get { return cleanFilterStrength; }
            set { cleanFilterStrength = value; }
        }
        public List<bool> OutlierFilter
        {
            get { return outlierFilter; }
            set { outlierFilter = value; }
        }
        public List<bool> DistanceThreshold
        {
            get { return distanceThreshold; }
            set { distanceThreshold = value; }
        }
        public List<int> StdDevThreshold
        {
            get { return stdDevThreshold; }
            set { stdDevThreshold = value; }
        }
        public List<EdgeDensityEnum> EdgeDensity
        {
            get { return edgeDenisty; }
            set { edgeDenisty = value; }
        }
        public List<double> EdgeStartVal
        {
            get { return edgeStartVal; }
            set { edgeStartVal = value; }
        }
        public List<double> EdgeEndVal
        {
            get { return edgeEndVal; }
            set { edgeEndVal = value; }
        }
        public double ScanTol
        {
            get { return scanTol; }
            set { scanTol = value; }
        }
        public List<EdgeType> EdgeSelect
        {
            get { return edgeSelect; }
            set { edgeSelect = value; }
        }
        public List<int> EdgeStreangth
        {
            get { return edgeStreangth; }
            set { edgeStreangth = value; }
        }
        public List<EdgePolarityEnum> EdgePolarity
        {
            get { return edgePolarity; }
            set { edgePolarity = value; }
        }

        public List<int> RGBMixing_R
        {
            get { return rgbMixing_R; }
            set { rgbMixing_R = value; }
        }
        public List<int> RGBMixing_G
        {
            get { return rgbMixing_G; }
            set { rgbMixing_G = value; }
        }
        public List<int> RGBMixing_B
        {
            get { return rgbMixing_B; }
            set { rgbMixing_B = value; }
        }

        public YESNO SensLight
        {
            get { return sensLight; }
            set { sensLight = value; }
        }

        public List<SurfaceModeEnum > SurfaceMode
        {
            get { return surfaceMode; }
            set { surfaceMode = value; }
        }

        public List<int> SurfaceRange
        {
            get { return surfaceRange; }
            set { surfaceRange = value; }
        }

        public List<int> SurfaceDuration
        {
            get { return surfaceDuration; }
            set { surfaceDuration = value; }
        }

        public List<bool> FindSurface
        {
            get { return findSurface; }
            set { findSurface = value; }
        }

        public int TargetCoverage
        {
            get { return targetCoverage; }
            set { targetCoverage = value; }
        }

        public int GraphAnalysisPointSize
        {
            get { return graphAnalysisPointSize; }
            set { graphAnalysisPointSize = value; }
        }
        public double GraphAnalysisPlusTol
        {
            get { return graphAnalysisPlusTol; }
            set { graphAnalysisPlusTol = value; }
        }
        public double GraphAnalysisMinusTol
        {
            get { return graphAnalysisMinusTol; }
            set { graphAnalysisMinusTol = value; }
        }

        /// <summary>
        /// The setter accepts an array of any length. The copy constructor, CompareTo and
        /// toPcdmisCommand all read indexes 0 and 1, so fewer than two elements makes those throw.
        /// </summary>
        public double[] TargetEdgeSize
        {
            get { return targetEdgeSize; }
            set { targetEdgeSize = value; }
        }

        public int[] CrosshairCenter
        {
            get { return crosshairCenter; }
            set { crosshairCenter = value; }
        }
        public bool[] FOVCenter
        {
            get { return fovCenter; }
            set { fovCenter = value; }
        }

        public int ActiveTargets
        { 
            get { return activeTargets; }
            set { activeTargets = value; }         
        }

        /// <summary>
        /// A new one-element list is built on each get, so callers cannot change what this class
        /// reports.
        /// </summary>
        public override List<PCDLRN.OBTYPE> SupportedCommandTypes
        {
            get { return new List<PCDLRN.OBTYPE>() { PCDLRN.OBTYPE.VISION_CIRCLE_FEATURE }; }
        }
    
        // Constructors

        public AutoCircleVision()
        {
            // Leaves empty lists, zeroed two-element arrays and the defaults from initialize.
            initialize();
        }
        public AutoCircleVision(PCDLRN.Command cmdPcdmis)
        {
            // initialize must run first: fromPcdmisCommand appends to the lists and writes into
            // the arrays, and both are null until initialize creates them.
            initialize();
            // The bool result is not used. If the read fails partway, the object keeps the
            // defaults plus whatever was read before the failure.
            fromPcdmisCommand(cmdPcdmis);
        }
        /// <summary>
        /// Does not call initialize, so every field of this class is assigned here from
        /// inputCircle. The base constructor copies the inherited state.
        /// </summary>
        public AutoCircleVision(AutoCircleVision inputCircle):
            base(inputCircle)
        {
            waveFile = inputCircle.WaveFile;
            diagnosticsType = inputCircle.DiagnosticsType;
            targetType = inputCircle.TargetType;
            targetCoverage = inputCircle.TargetCoverage;
            targetColor = inputCircle.TargetColor;
            nominalColor = inputCircle.NominalColor;
            isBounded = inputCircle.IsBounded;
            thickNessTypeEdge = inputCircle.thickNessTypeEdge;
            targetColor = inputCircle.targetColor;
            nominalColor = inputCircle.nominalColor;
            targetType = inputCircle.targetType;
            maginification = inputCircle.maginification;
            scanTol = inputCircle.scanTol;
            sensLight = inputCircle.sensLight;
            targetCoverage = inputCircle.targetCoverage;
            graphAnalysisPointSize = inputCircle.graphAnalysisPointSize;
            graphAnalysisPlusTol = inputCircle.graphAnalysisPlusTol;
            graphAnalysisMinusTol = inputCircle.graphAnalysisMinusTol;
            activeTargets = inputCircle.activeTargets;
            // Fresh arrays keep this copy independent of inputCircle. Filling them below needs at
            // least two elements in each source array.
            targetEdgeSize = new double[2];
            crosshairCenter = new int[2];
            fovCenter = new bool[2];

            // Each list becomes a new List holding the same elements, so adding to or editing one
            // circle's lists does not touch the other's.
            DeepCopyList(inputCircle.edgeDenisty, ref edgeDenisty);
            DeepCopyList(inputCircle.edgeStartVal, ref edgeStartVal);
            DeepCopyList(inputCircle.edgeEndVal, ref edgeEndVal);
            DeepCopyList(inputCircle.surfaceMode, ref surfaceMode);
            DeepCopyList(inputCircle.surfaceRange, ref surfaceRange);
            DeepCopyList(inputCircle.surfaceDuration, ref surfaceDuration);
            DeepCopyList(inputCircle.findSurface, ref findSurface);
            DeepCopyList(inputCircle.rgbMixing_R, ref rgbMixing_R);
            DeepCopyList(inputCircle.rgbMixing_G, ref rgbMixing_G);
            DeepCopyList(inputCircle.rgbMixing_B, ref rgbMixing_B);
            targetEdgeSize[0] = inputCircle.targetEdgeSize[0];
            targetEdgeSize[1] = inputCircle.targetEdgeSize[1];
            crosshairCenter[0] = inputCircle.crosshairCenter[0];
            crosshairCenter[1] = inputCircle.crosshairCenter[1];
            fovCenter[0] = inputCircle.fovCenter[0];
            fovCenter[1] = inputCircle.fovCenter[1];

            DeepCopyList(inputCircle.cleanFilter, ref cleanFilter);
            DeepCopyList(inputCircle.cleanFilterStrength, ref cleanFilterStrength);
            DeepCopyList(inputCircle.outlierFilter, ref outlierFilter);
            DeepCopyList(inputCircle.distanceThreshold, ref distanceThreshold);
            DeepCopyList(inputCircle.stdDevThreshold, ref stdDevThreshold);
            DeepCopyList(inputCircle.edgeSelect, ref edgeSelect);
            DeepCopyList(inputCircle.edgeStreangth, ref edgeStreangth);
            DeepCopyList(inputCircle.edgePolarity, ref edgePolarity);
            DeepCopyList(inputCircle.targetFocus, ref targetFocus);

            
        }
        /// <summary>
        /// Replaces dest with a new list and adds source's items in order. The ref parameter lets
        /// it assign the caller's field directly. For the element types used here (bool, int,
        /// double, enums) the copies are independent values. A null source throws
        /// NullReferenceException from the foreach.
        /// </summary>
        private void DeepCopyList<T>(List<T> source, ref List<T> dest)
        {
            dest = new List<T>();
            foreach (T item in source)
            {
                dest.Add(item);
            }
        }

        // Initializer 
        private void initialize()
        {
            // Gives every list an empty instance and every array length 2, so the read code can
            // Add and the write and compare loops can run without null checks.
            diagnosticsType = false;
            isBounded = false;

            thickNessTypeEdge = ThicknessTypeEnum.THICKNESS_NONE;

            targetColor = HitTargetAndNominalColor.YELLOW;
            nominalColor = HitTargetAndNominalColor.GREEN;

            targetType = HitTargetType.AUTOMATIC;
            maginification = 0;

            cleanFilter = new List<bool>();
            cleanFilterStrength = new List<int>();
            outlierFilter = new List<bool>();
            distanceThreshold = new List<bool>();
            stdDevThreshold = new List<int>();
            edgeDenisty = new List<EdgeDensityEnum>();
            edgeStartVal = new List<double>();
            edgeEndVal = new List<double>();
            scanTol = 0;
            edgeSelect = new List<EdgeType>();
            edgeStreangth = new List<int>();
            edgePolarity = new List<EdgePolarityEnum>();

            graphAnalysisPointSize = 0;
            graphAnalysisPlusTol =  graphAnalysisMinusTol  = 0;

            sensLight = YESNO.NO;
            // AUTOMATIC reads overwrite both of these. For any other target type they stay at 1
            // and 5 unless set through the properties.
            targetCoverage = 1;

            rgbMixing_R = new List<int>();
            rgbMixing_G = new List<int>();
            rgbMixing_B = new List<int>();
            surfaceMode = new List<SurfaceModeEnum>();
            surfaceRange = new List<int>();
            surfaceDuration = new List<int>();
            findSurface = new List<bool>();

            targetFocus = new List<bool>();
            targetEdgeSize = new double[2];
            crosshairCenter = new int[2];
            fovCenter = new bool[2];
            activeTargets = 5;
        }


        /// <summary>
        /// public function that configures
        ///  the feature to be measured using the
        ///  supplied PCDLRN.command object
        /// </summary>
        /// <param name="cmdPcdmis"></param>
        /// <returns></returns>
        public override bool fromPcdmisCommand(PCDLRN.Command cmdPcdmis)
        {
            // A command of another type is rejected before the base read is attempted.
            if (cmdPcdmis.Type != OBTYPE.VISION_CIRCLE_FEATURE) return false;

            try
            {
                // If the base class read fails, the method skips every field below and returns
                // false.
                if (!base.fromPcdmisCommand(cmdPcdmis))
                    return false;
                else
                {
                    // Text "IN" gives an inside circle and any other text gives outside.
                    // CircleType is an inherited member.
                    CircleType = (cmdPcdmis.GetText(ENUM_FIELD_TYPES.INOUT_TYPE, 0) == "IN") ? CircleTypeEnum.CIRCLE_INSIDE : CircleTypeEnum.CIRCLE_OUTSIDE;
                    // The toggle is tested against 1 only, so any other toggle value reads as
                    // bounded.
                    IsBounded = !(cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.BOUND_TYPE, 0) == 1);

                    ThicknessTypeEdge = (ThicknessTypeEnum)cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.THICKNESS_TYPE_EDGE, 0);
                    targetType = (HitTargetType)cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.TARGET_TYPE, 0);
                    targetColor = (HitTargetAndNominalColor)cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.TARGET_COLOR, 0);
                    nominalColor = (HitTargetAndNominalColor)cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.NOMINAL_COLOR, 0);
                    maginification = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.MAGNIFICATION, 0));
                    scanTol = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGET_EDGE_TOL, 1));
                    sensLight = (cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGET_EDGE_SENSILIGHT, 1) == "YES") ? YESNO.YES : YESNO.NO;
                    

                    // Coverage and active-target count exist only for automatic targets, so other
                    // types skip both reads.
                    if (targetType == HitTargetType.AUTOMATIC)
                    {
                        targetCoverage = cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.TARGET_COVERAGE, 0);
                        activeTargets = cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.TARGET_COVERAGE_ACTIVE_TARGETS, 0);
                    }

                    // Values are appended to the lists already held. Reading into an object whose
                    // lists already have entries leaves the old entries in front of the new ones.
                    int autoCoutn = cmdPcdmis.get_GetDataTypeCount(ENUM_FIELD_TYPES.TARGET_FOCUS);


                    // In AUTOMATIC the loop runs activeTargets times. Otherwise it runs as many
                    // times as the command has TARGET_FOCUS entries. With activeTargets 5, targets
                    // are read at fields 1, 3, 5, 7 and 9.
                    int maxTargets = (targetType == HitTargetType.AUTOMATIC) ? activeTargets : autoCoutn;
                    int count = 1;
                    int field = 1;
                    for (count = 1; count <= maxTargets; count++)
                    {
                        // Focus counts as on for every toggle value except 1.
                        targetFocus.Add(cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.TARGET_FOCUS, field) == 1 ? false : true);


                        surfaceMode.Add((SurfaceModeEnum)cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.TARGET_SURFACE_MODE, field));
                        // Surface range, duration and find-surface are only read for targets
                        // whose surface mode is FULL. Other targets get placeholder entries, so
                        // positions in those three lists still match target numbers.
                        if(surfaceMode[count - 1] == SurfaceModeEnum.FULL)
                        {
                            surfaceRange.Add(Convert.ToInt32(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGET_SURFACE_RANGE, field)));
                            surfaceDuration.Add(Convert.ToInt32(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGET_SURFACE_DURATION, field)));
                            findSurface.Add(cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.TARGET_SURFACE_FIND_SURFACE, field) == 1 ? false : true);
                        }
                        else
                        {
                            surfaceRange.Add(0);
                            surfaceDuration.Add(0);
                            findSurface.Add(false);
                        }
                        
                        // Unlike focus, the clean and outlier filters count as on only when the
                        // toggle is exactly 2. Any other value, including 0, gives false.
                        cleanFilter.Add(cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.TARGET_FILTER_CLEAN, field) == 2 ? true : false);
                        cleanFilterStrength.Add(Convert.ToInt32(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGET_FILTER_CLEAN_STRENGTH, field)));
                        outlierFilter.Add(cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.TARGET_FILTER_OUTLIER, field) == 2 ? true : false);
                        // The distance threshold has its own toggle; only 1 maps to false here.
                        distanceThreshold.Add(cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.TARGET_FILTER_OUTLIER_DISTANCE_THRESHOLD, field) == 1 ? false : true);
                        stdDevThreshold.Add(Convert.ToInt32(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGET_FILTER_OUTLIER_STD_DEV_THRESHOLD, field)));

                        // Edge select and polarity are direct casts from the toggle integers.
                        // Strength and RGB mixing are parsed as integers.
                        edgeSelect.Add((EdgeType)cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.TARGET_EDGE_EDGESELECT, field));
                        edgeStreangth.Add(Convert.ToInt32(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGET_EDGE_STRENGTH, field)));
                        edgePolarity.Add((EdgePolarityEnum)cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.TARGET_EDGE_POLARITY, field));

                        rgbMixing_R.Add(Convert.ToInt32(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGET_EDGE_IMAGE_RGB_MIXING_R, field)));
                        rgbMixing_G.Add(Convert.ToInt32(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGET_EDGE_IMAGE_RGB_MIXING_G, field)));
                        rgbMixing_B.Add(Convert.ToInt32(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGET_EDGE_IMAGE_RGB_MIXING_B, field)));
                        // Per-target fields sit at odd indexes: target n uses field 2n - 1, so
                        // target 3 uses field 5.
                        field = field + 2;
                    }

                    // Manual targets read both halves of edge size and crosshair center from
                    // fields 1 and 2. Other types leave the arrays as they were.
                    if (targetType == HitTargetType.MANUAL)
                    {
                        
                        targetEdgeSize[0]= Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGET_EDGE_SIZE, 1));
                        targetEdgeSize[1] = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGET_EDGE_SIZE, 2));
                        crosshairCenter[0] = Convert.ToInt32(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGET_EDGE_CROSSHAIR_CENTER, 1));
                        crosshairCenter[1] = Convert.ToInt32(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGET_EDGE_CROSSHAIR_CENTER, 2));
                        
                    }

                    // The edge density triple uses consecutive indexes from 1, not the odd
                    // stepping of the target loop. autoCoutn and count are reused here with a new
                    // meaning.
                    autoCoutn = cmdPcdmis.get_GetDataTypeCount(ENUM_FIELD_TYPES.TARGET_EDGE_DENSITY);
                    for (count = 1; count <= autoCoutn; count++)
                    {
                        edgeDenisty.Add((EdgeDensityEnum)cmdPcdmis.get_GetToggleValue(ENUM_FIELD_TYPES.TARGET_EDGE_DENSITY, count));
                        edgeStartVal.Add(Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGET_EDGE_START_VALUE, count)));
                        edgeEndVal.Add(Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.TARGET_EDGE_END_VALUE, count)));
                    }                           

                    // GraphAanlysis is inherited and is checked only after the base read has run.
                    if (GraphAanlysis)
                    {

                        graphAnalysisPointSize = Convert.ToInt32(cmdPcdmis.GetText(ENUM_FIELD_TYPES.GRAPH_ANALYSIS_POINT_SIZE, 0));
                        graphAnalysisPlusTol = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.GRAPH_ANALYSIS_PLUS_TOL, 0));
                        graphAnalysisMinusTol = Convert.ToDouble(cmdPcdmis.GetText(ENUM_FIELD_TYPES.GRAPH_ANALYSIS_MINUS_TOL, 0));
                    }


                }           
                
            }
            catch (Exception ex)
            {
                // Any exception from a read or parse ends the method with false. Entries added to
                // the lists before the failure stay in them.
                return false;
            }

            return true;
        }


        /// <summary>
        /// public function for writing
        /// measuremnt setup to a 
        /// dmis command object
        /// </summary>
        /// <param name="cmdPcdmis"></param>
        /// <returns></returns>
        public override bool toPcdmisCommand(ref PCDLRN.Command cmdPcdmis)
        {
            //--------- Circle
            try
            {

                // If the base write returns false, nothing of this class is written and the method
                // returns false.
                if (base.toPcdmisCommand(ref cmdPcdmis))
                {
                    // 2 for bounded and 1 for unbounded, the values the read side maps back to
                    // true and false.
                    cmdPcdmis.SetToggleString((IsBounded == true) ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.BOUND_TYPE, 0);

                    cmdPcdmis.SetToggleString((int)ThicknessTypeEdge, PCDLRN.ENUM_FIELD_TYPES.THICKNESS_TYPE_EDGE, 0);

                    cmdPcdmis.SetToggleString((int)targetType, PCDLRN.ENUM_FIELD_TYPES.TARGET_TYPE, 0);

                    cmdPcdmis.SetToggleString((int)targetColor, PCDLRN.ENUM_FIELD_TYPES.TARGET_COLOR, 0);
                    cmdPcdmis.SetToggleString((int)nominalColor, PCDLRN.ENUM_FIELD_TYPES.NOMINAL_COLOR, 0);

                    // Numbers go out as ToString text, and the read side parses them again with
                    // Convert.
                    cmdPcdmis.PutText(maginification.ToString(), PCDLRN.ENUM_FIELD_TYPES.MAGNIFICATION, 0);

                    // edgeStartVal and edgeEndVal are indexed with edgeDenisty's positions, so
                    // each needs at least edgeDenisty.Count entries. A shorter one throws
                    // ArgumentOutOfRangeException, which is caught with fields before it already
                    // written.
                    for (int i = 0; i < edgeDenisty.Count; i++)
                    {
                        cmdPcdmis.SetToggleString((int)edgeDenisty[i], PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_DENSITY, i + 1);
                        cmdPcdmis.PutText(edgeStartVal[i].ToString(), PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_START_VALUE, i + 1);
                        cmdPcdmis.PutText(edgeEndVal[i].ToString(), PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_END_VALUE, i + 1);
                    }
                        

                    // Index 1, matching where the read side takes these two values from.
                    cmdPcdmis.PutText(scanTol.ToString(), PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_TOL, 1);
                    cmdPcdmis.PutText(sensLight == YESNO.NO ? "NO" : "YES", PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_SENSILIGHT, 1);


                    // Written only for automatic targets, mirroring the read.
                    if(targetType == HitTargetType.AUTOMATIC)
                    {
                        cmdPcdmis.SetToggleString(targetCoverage, PCDLRN.ENUM_FIELD_TYPES.TARGET_COVERAGE, 0);
                        cmdPcdmis.SetToggleString(activeTargets, PCDLRN.ENUM_FIELD_TYPES.TARGET_COVERAGE_ACTIVE_TARGETS, 0);
                    }
                    
                        int count = 0;
                    // Length comes from targetFocus, and every other per-target list is indexed by
                    // the same count. field takes the odd values 1, 3, 5… exactly as in the read
                    // loop.
                    for (int field = 1; count < targetFocus.Count; field = field + 2, count++)

                    {
                        // Booleans are written as 2 for true and 1 for false. Both read-side
                        // mappings (non-1 is true, and only 2 is true) turn these back into the
                        // same bool.
                        cmdPcdmis.SetToggleString(targetFocus[count] ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.TARGET_FOCUS, field);
                        cmdPcdmis.SetToggleString((int)surfaceMode[count], PCDLRN.ENUM_FIELD_TYPES.TARGET_SURFACE_MODE, field);
                        // Range, duration and find-surface are written only for FULL surface mode,
                        // matching the read side, which only reads them for FULL.
                        if (surfaceMode[count] == SurfaceModeEnum.FULL)
                        {
                            cmdPcdmis.PutText(surfaceRange[count].ToString(), PCDLRN.ENUM_FIELD_TYPES.TARGET_SURFACE_RANGE, field);
                            cmdPcdmis.PutText(surfaceDuration[count].ToString(), PCDLRN.ENUM_FIELD_TYPES.TARGET_SURFACE_DURATION, field);
                            cmdPcdmis.SetToggleString(findSurface[count] ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.TARGET_SURFACE_FIND_SURFACE, field);
                        }

                        cmdPcdmis.SetToggleString(cleanFilter[count] ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.TARGET_FILTER_CLEAN, field);
                        cmdPcdmis.PutText(cleanFilterStrength[count].ToString(), PCDLRN.ENUM_FIELD_TYPES.TARGET_FILTER_CLEAN_STRENGTH, field);
                        cmdPcdmis.SetToggleString(outlierFilter[count] ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.TARGET_FILTER_OUTLIER, field);
                        cmdPcdmis.SetToggleString(distanceThreshold[count] ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.TARGET_FILTER_OUTLIER_DISTANCE_THRESHOLD, field);
                        cmdPcdmis.PutText(stdDevThreshold[count].ToString(), PCDLRN.ENUM_FIELD_TYPES.TARGET_FILTER_OUTLIER_STD_DEV_THRESHOLD, field);

                        cmdPcdmis.SetToggleString((int)edgeSelect[count], PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_EDGESELECT, field);
                        cmdPcdmis.PutText(edgeStreangth[count].ToString(), PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_STRENGTH, field);
                        cmdPcdmis.SetToggleString((int)edgePolarity[count], PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_POLARITY, field);


                        cmdPcdmis.PutText(rgbMixing_R[count].ToString(), PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_IMAGE_RGB_MIXING_R, field);
                        cmdPcdmis.PutText(rgbMixing_G[count].ToString(), PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_IMAGE_RGB_MIXING_G, field);
                        cmdPcdmis.PutText(rgbMixing_B[count].ToString(), PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_IMAGE_RGB_MIXING_B, field);

                    }

                    
                    // The first halves of edge size and crosshair center are written for every
                    // target type. The second halves follow only for MANUAL.
                    cmdPcdmis.PutText(targetEdgeSize[0].ToString(), PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_SIZE, 1);
                    cmdPcdmis.PutText(crosshairCenter[0].ToString(), PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_CROSSHAIR_CENTER, 1);

                    if (targetType == HitTargetType.MANUAL)
                    {
                        
                        // Index 2 is the second half of each pair and is written only in MANUAL
                        // mode, the same condition under which it is read.
                        cmdPcdmis.PutText(targetEdgeSize[1].ToString(), PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_SIZE, 2);
                        cmdPcdmis.PutText(crosshairCenter[1].ToString(), PCDLRN.ENUM_FIELD_TYPES.TARGET_EDGE_CROSSHAIR_CENTER, 2);
                        cmdPcdmis.SetToggleString(findSurface[1] ? 2 : 1, PCDLRN.ENUM_FIELD_TYPES.TARGET_SURFACE_FIND_SURFACE, 2);
                        
                    }

                    // Same GraphAanlysis condition as in the read, with all three values at index
                    // 0.
                    if (GraphAanlysis)
                    {
                        cmdPcdmis.PutText(graphAnalysisPointSize.ToString(), PCDLRN.ENUM_FIELD_TYPES.GRAPH_ANALYSIS_POINT_SIZE, 0);
                        cmdPcdmis.PutText(graphAnalysisPlusTol.ToString(), PCDLRN.ENUM_FIELD_TYPES.GRAPH_ANALYSIS_PLUS_TOL, 0);
                        cmdPcdmis.PutText(graphAnalysisMinusTol.ToString(), PCDLRN.ENUM_FIELD_TYPES.GRAPH_ANALYSIS_MINUS_TOL, 0);
                    }
                }                    
                    else
                { return false; }
            }
            catch (Exception ex)
            {
                // An exception ends the write with false, but fields set before it stay set on the
                // command.
                return false;
            }

            return true;
        }
        /// <summary>
        /// public function that configures
        ///  the feature to be measured using the
        ///  supplied PCDLRN.partProgram object
        /// </summary>
        /// <param name="partProgram"></param>
        /// <returns></returns>

        public override PCDLRN.Command CreateCommand(PCDLRN.PartProgram partProgram)
        {
            // Setup the Command
            PCDLRN.Command cmdPcdmis = partProgram.Commands.Add(PCDLRN.OBTYPE.VISION_CIRCLE_FEATURE,true);

            // A null result from Add is returned as is. Otherwise the command is filled, and it is
            // returned whether toPcdmisCommand reports success or not.
            if (cmdPcdmis != null)
            {
                toPcdmisCommand(ref cmdPcdmis);
            }
            return cmdPcdmis;
        }


        /// <summary>
        /// IComparable interface implementations
        /// </summary>
        /// <param name="obj"></param>
        /// <returns></returns>
        public override int CompareTo(object obj)
        {
            // Only 0 or -1 is ever returned, so the result tells equal from not equal and gives no
            // ordering. Any object that is not an AutoCircleVision gives -1.
            if (obj is AutoCircleVision)
            {
                AutoCircleVision otherCircle = (obj as AutoCircleVision);

                // The base comparison runs first. TheoDiam, MeasDiam, MathType and CircleType are
                // inherited members. Scalars are compared with == and !=, so doubles must match
                // exactly.
                if (base.CompareTo(obj as AutoRotor) != 0 ||
                    this.TheoDiam != otherCircle.TheoDiam ||
                    this.MeasDiam != otherCircle.MeasDiam ||
                    this.MathType != otherCircle.MathType ||
                    this.CircleType != otherCircle.CircleType ||
                    this.WaveFile != otherCircle.WaveFile ||
                    this.DiagnosticsType != otherCircle.DiagnosticsType ||
                    this.TargetType != otherCircle.TargetType ||
                    this.TargetCoverage != otherCircle.TargetCoverage ||
                    !(this.isBounded == otherCircle.IsBounded) ||
                    this.thickNessTypeEdge != otherCircle.thickNessTypeEdge ||
                    this.targetColor != otherCircle.targetColor ||
                    this.nominalColor != otherCircle.nominalColor ||
                    this.targetType != otherCircle.targetType ||
                    this.maginification != otherCircle.maginification ||
                    this.scanTol != otherCircle.scanTol ||
                    this.targetCoverage != otherCircle.targetCoverage ||
                    this.activeTargets != otherCircle.activeTargets ||
                    this.graphAnalysisPointSize != otherCircle.graphAnalysisPointSize ||
                    this.graphAnalysisPlusTol != otherCircle.graphAnalysisPlusTol ||
                    this.graphAnalysisMinusTol != otherCircle.graphAnalysisMinusTol ||
                    sensLight.CompareTo(otherCircle.sensLight) != 0)
                {return -1;}
                

                // The loop runs over the other circle's target count, so this circle needs at
                // least that many entries in each list. targetEdgeSize and crosshairCenter have
                // only two elements and are compared separately below. A target is reported as
                // different when any listed field differs.
                for(int v = 0; v < otherCircle.targetFocus.Count; v++)
                {
                    if(this.targetFocus[v] != otherCircle.targetFocus[v] ||
                       this.surfaceMode[v] != otherCircle.surfaceMode[v] ||
                       this.surfaceDuration[v] != otherCircle.surfaceDuration[v] ||
                       this.findSurface[v] != otherCircle.findSurface[v] ||
                       this.cleanFilter[v] != otherCircle.cleanFilter[v] ||
                       this.CleanFilterStrength[v] != otherCircle.CleanFilterStrength[v] ||
                       this.outlierFilter[v] != otherCircle.outlierFilter[v] ||
                       this.distanceThreshold[v] != otherCircle.distanceThreshold[v] ||
                       this.stdDevThreshold[v] != otherCircle.stdDevThreshold[v] ||
                       this.edgeSelect[v] != otherCircle.edgeSelect[v] ||
                       this.edgeStreangth[v] != otherCircle.edgeStreangth[v] ||
                       this.edgePolarity[v] != otherCircle.edgePolarity[v] ||
                       this.rgbMixing_R[v] != otherCircle.rgbMixing_R[v] ||
                       this.rgbMixing_G[v] != otherCircle.rgbMixing_G[v] ||
                       this.rgbMixing_B[v] != otherCircle.rgbMixing_B[v])
                    {return -1;}
                }

                // Both elements of targetEdgeSize and crosshairCenter are compared whatever the
                // target type.
                for(int v = 0; v < 2; v++)
                {
                    if(this.targetEdgeSize[v] != otherCircle.targetEdgeSize[v] ||
                       this.crosshairCenter[v] != otherCircle.crosshairCenter[v])
                    {return -1;}
                }

                // Here too -1 comes back when any of the three values differs at index v. The loop
                // length comes from the other circle.
                for(int v = 0; v < otherCircle.edgeDenisty.Count; v++)
                {
                    if (this.edgeDenisty[v] != otherCircle.edgeDenisty[v] ||
                        this.edgeStartVal[v] != otherCircle.edgeStartVal[v] ||
                        this.edgeEndVal[v] != otherCircle.edgeEndVal[v])
                    {return -1;}
                }
                // Reached only when every check above passed. Entries this circle has beyond the
                // other's list lengths are not looked at.
                return 0;
            }
            else
            {
                return -1;
            }
        }

        /// <summary>
        /// Passes the offset to the base class and changes no field declared in this class.
        /// </summary>
        public override void updateWithOffset(double x, double y, double z)
        {
            base.updateWithOffset(x, y, z);
            
        }

        /// <summary>
        /// This shifts this instance in place by the offset while comparing and shifts it back
        /// before the call returns.
        /// </summary>
        public override int CompareWithPatternTo(object obj, double x, double y, double z)
        {
            updateWithOffset(x, y, z);
            try
            {
                return this.CompareTo(obj);
            }
            finally
            {
                // finally runs even when CompareTo throws, for example on a list shorter than the
                // other circle's, so the negated offset is applied on every exit.
                updateWithOffset(-x, -y, -z);
            }
        }

        public override object Clone()
        {
            // The copy constructor gives the clone its own lists and arrays, so editing the clone
            // does not change this instance.
            return new AutoCircleVision(this);
        }
        
    } 

    
}
