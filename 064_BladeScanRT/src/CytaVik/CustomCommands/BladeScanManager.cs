/*
 * Configures and runs a scan of one blade section along a measured line. scan stores the section
 * data and the reverse-scan flag in fields, then picks a linear open, linear closed or
 * defined-path strategy from the scan type and blade flank. It fills in that strategy's vectors,
 * boundaries, speeds and control points, executes the line, and for undefined scans copies
 * theoretical vectors into the measured ones. Control points are speed and density zones built
 * around the section's nose and tail targets plus any control points stored on the section; they
 * are moved from CAD to part coordinates and tagged with their 1-based position. Defined-path
 * points come from the convex flank, the concave flank, or both joined into a loop, and each point
 * is tagged with the control point most recently triggered by counting boundary crossings along
 * the path.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using CytaVik.Toolkit;
using CytaVik.Toolkit.Command;
using CytaVik.Toolkit.Command.CommandData;
using CytaVik.Toolkit.Command.Optional;
using CytaVik.Toolkit.Execution;
using CytaVik.Toolkit.Features;
using CytaVik.Toolkit.MathTools;
using CytaVik.Toolkit.Strategies;
using CytaVik.CustomCommands.Blade;
using CytaVik.Toolkit.Managers;
using CytaVik.Toolkit.Sensors;
using CytaVik.BaseToolkitStrategies;
using CytaVik.Toolkit.E5.MessageStructure;

namespace CytaVik.CustomCommands
{
    /// <summary>
    /// Created with its owning BladeScanRT and an execution manager. BladeFlank, ScanType and
    /// ControllerType should be set before scan, since strategy selection and setup read them
    /// during the call.
    /// </summary>
    public class BladeScanManager
    {
        /// <summary>
        /// owner supplies settings, alignment and sensor lookups. inManager runs the scan and
        /// provides the strategy manager, point density, scan speed and the probe compensation
        /// setting.
        /// </summary>
        public BladeScanManager(BladeScanRT inOwner, IExecutionManager inManager)
        {
            owner = inOwner;
            executeManager = inManager;
        }

        /// <summary>
        /// Both selects the closed strategy and both-sides setup for non-defined scans, and the
        /// joined loop for defined paths. Convex or Concave selects a single side and that flank's
        /// points.
        /// </summary>
        public Toolkit.Command.BladeFlankEnum BladeFlank
        { 
            get => bladeFlank;
            set => bladeFlank = value;
        }

        /// <summary>
        /// Defined selects the defined-path strategy for every flank. Any other value selects a
        /// linear strategy, and Undefined also makes control points available and triggers the
        /// measured-vector overwrite after execution.
        /// </summary>
        public CytaVik.CustomCommands.Blade.ScanTypeEnum ScanType
        {
            get => scanType;
            set => scanType = value;
        }

        public double PrehitDistance
        {
            get
            {
                // Read through the owner's command manager, and 0 when no current settings exist.
                // RetractDistance below follows the same rule, and both linear setups pass these
                // values to the strategy.
                if (owner.CommandManager.PartProgramManager.CurrentSettings != null)
                {
                    return (owner.CommandManager.PartProgramManager.CurrentSettings.PrehitDistance);
                }
                else
                {
                    return 0;
                }
            }
        }

        public double RetractDistance
        {
            get
            {
                if (owner.CommandManager.PartProgramManager.CurrentSettings != null)
                {
                    return (owner.CommandManager.PartProgramManager.CurrentSettings.RetractDistance);
                }
                else
                {
                    return 0;
                }
            }
        }

        public bool ProbeCompensation
        {
            get
            {
                // Unlike the distances, this is read through the execution manager's part program
                // manager, and it is false when no settings exist. Only the linear setups use it;
                // the defined setup switches compensation off.
                if (executeManager.PartProgramManager.CurrentSettings != null)
                {
                    return (executeManager.PartProgramManager.CurrentSettings.ProbeCompensation);
                }
                else
                {
                    return false;
                }
            }
        }

        /// <summary>
        /// Passed unchanged to the linear open and closed strategies; the defined-path setup does
        /// not read it.
        /// </summary>
        public bool FilterByAngleAndDistance
        {
            get => filterByAngleAndDistance;
            set => filterByAngleAndDistance = value;
        }

        /// <summary>
        /// Only affects ControlPointSupported through CurrentControllerSupportsVHSS.
        /// </summary>
        public ControllerTypeEnum ControllerType
        {
            get => controllerType;
            set => controllerType = value;
        }

        /// <summary>
        /// Only the defined-path setup writes debug messages.
        /// </summary>
        public bool SendDebugMessage
        { 
            get => sendDebugMessage;
            set => sendDebugMessage = value;
        }

        private bool CurrentControllerSupportsVHSS
        { 
            get
            {
                // True only for the two VHSS controller values tested here; the default Undefined
                // value gives false.
                if (controllerType == ControllerTypeEnum.OTLVHSS || controllerType == ControllerTypeEnum.ZEISSOTLVHSS)
                {
                    return true;
                }
                else
                    return false;
            }
        }

        private bool ControlPointSupported
        {
            get
            {
                bool bIsSupport = false;
                // Undefined scans always get control points. Other scan types get them only when
                // the controller is one of the VHSS types.
                if (scanType == ScanTypeEnum.Undefined)
                {
                    bIsSupport = true;
                }
                else if (CurrentControllerSupportsVHSS)
                {
                    bIsSupport = true;
                }
                return bIsSupport;
            }
        }

        /// <summary>
        /// The ref on line is passed through to correctMeasVectorOfDataPoint, but neither method
        /// reassigns it, so the caller keeps the same object.
        /// </summary>
        public void scan(Toolkit.MathTools.BladeSectionData inSectionData, ref Toolkit.Features.IMeasuredLine line, bool inIsReverseScan, bool scanning4D)
        {
            // These fields must be set first because the point, control point and vector builders
            // read them instead of taking parameters.
            sectionData = inSectionData;
            this.isReverseScan = inIsReverseScan;

            IScanningStrategy strategy = createScanStrategy(executeManager, line);
            // A null strategy skips setup and execution, so the line is not scanned.
            if (null != strategy)
            {
                // Any flank other than Both is set up as a single side. This matches
                // createScanStrategy, which chooses the closed strategy for Both unless the scan
                // is defined.
                setupScanStrategy(executeManager, line, ref strategy, (bladeFlank != Toolkit.Command.BladeFlankEnum.Both ? ScanSideEnum.Single : ScanSideEnum.Both), scanType, scanning4D);

                // Execution comes after setup, so the strategy already holds its vectors, path
                // points and control points.
                executeManager.Execute(line);

                // Only undefined scans overwrite measured vectors afterward. Defined-path points
                // already had their measured values preset from the theoretical ones when they
                // were built.
                if (scanType == ScanTypeEnum.Undefined)
                {
                    correctMeasVectorOfDataPoint(ref line);
                }
            }
        }


        public ISensor getActiveSensor(IExecutionManager i_Mgr)
        {
            // Prefers the execution manager's active sensor and falls back to the part program's
            // sensor for the owner. The result may still be null, and it is passed on to
            // GetStrategy as it is.
            ISensor active_sensor = i_Mgr.ActiveSensor;
            if (null == active_sensor)
                active_sensor = i_Mgr.PartProgramManager.GetSensor(owner);

            return active_sensor;
        }

        private IScanningStrategy createScanStrategy(IExecutionManager i_Mgr, IMeasuredLine line)
        {
            // The defined scan type wins over the flank, so a defined scan with flank Both still
            // uses the defined-path strategy. Otherwise Both gives the closed strategy and a
            // single flank the open one.
            ExecutionModeEnum ExecMode = (scanType == ScanTypeEnum.Defined) ? ExecutionModeEnum.DefinedPath : ((bladeFlank == Toolkit.Command.BladeFlankEnum.Both) ? ExecutionModeEnum.Closed : ExecutionModeEnum.Open);

            if (ExecMode == ExecutionModeEnum.Open)
            {
                return createLinearOpenScanStrategy(i_Mgr, line);
            }
            else if (ExecMode == ExecutionModeEnum.Closed)
            {
                return createLinearCloseScanStrategy(i_Mgr, line);
            }
            else if (ExecMode == ExecutionModeEnum.DefinedPath)
            {
                return createDefinedPathScanStrategy(i_Mgr, line);
            }
            return null;
        }

        private IScanningStrategy createLinearOpenScanStrategy(IExecutionManager i_Mgr, IMeasuredLine line)
        {
            // Synchronises the named strategy for this line and the active sensor, then reads back
            // the line's selected strategy. The as cast yields null when the selection is not an
            // IScanningStrategy, and scan then skips execution. The closed and defined variants
            // below follow the same steps with their own strategy names.
            IStrategyManager stg_Manager = i_Mgr.PartProgramManager.StrategyManager;
            stg_Manager.SynchStrategy(line, stg_Manager.GetStrategy(line, getActiveSensor(i_Mgr), BaseToolkitStrategiesStrings.LINEAR_OPEN_SCAN_STRATEGY));

            return (stg_Manager.GetSelectedStrategy(line) as IScanningStrategy);
        }

        private IScanningStrategy createLinearCloseScanStrategy(IExecutionManager i_Mgr, IMeasuredLine line)
        {
            IStrategyManager stg_Manager = i_Mgr.PartProgramManager.StrategyManager;
            stg_Manager.SynchStrategy(line, stg_Manager.GetStrategy(line, getActiveSensor(i_Mgr), BaseToolkitStrategiesStrings.LINEAR_CLOSED_SCAN_STRATEGY));

            return (stg_Manager.GetSelectedStrategy(line) as IScanningStrategy);
        }

        private IScanningStrategy createDefinedPathScanStrategy(IExecutionManager i_Mgr, IMeasuredLine line)
        {
            IStrategyManager stg_Manager = i_Mgr.PartProgramManager.StrategyManager;
            stg_Manager.SynchStrategy(line, stg_Manager.GetStrategy(line, getActiveSensor(i_Mgr), BaseToolkitStrategiesStrings.DEFINED_SCAN_STRATEGY));

            return (stg_Manager.GetSelectedStrategy(line) as IScanningStrategy);
        }

        private IContactPoint createIContactPoint(Point3 i_XYZ, Point3 i_IJK)
        {
            // Builds a contact point through the toolkit factory instance, using the "Contact"
            // type name and the given theoretical position and vector.
            return CytaVik.Toolkit.ToolkitFactory.GetInstance().CreateIPoint("Contact", i_XYZ, i_IJK);
        }

        private bool isNonZeroVector(Vector ijk)
        {
            bool bNormalize = true;
            // Normalize is called with true on the passed vector, and its result is compared with
            // 1e-6. A result below that marks the vector as degenerate, and the point builders
            // drop such points.
            if ((ijk.Normalize(bNormalize) < 1.0E-06))
            {
                return false;
            }
            return true;
        }

        private bool isPartialSection(int i_SectionType)
        {
            // An end type of 1 marks a partial end; every other value counts as complete.
            if (i_SectionType == 1)
            {
                return true;
            }
            return false;
        }

        private CytaVik.Toolkit.MathTools.ITransform getCadToPartTransform()
        {
            // Falls back to a default-constructed Transform when the command manager, the part
            // program manager or the alignment is missing. Otherwise it builds the transform from
            // the CADToPart data of the alignment returned for a null argument.
            CytaVik.Toolkit.MathTools.Transform retransform = new CytaVik.Toolkit.MathTools.Transform();
            if ((null != owner.CommandManager)
                && (null != owner.CommandManager.PartProgramManager))
            {
                Toolkit.Command.Alignments.IAlignment alignment = owner.CommandManager.PartProgramManager.GetAlignment(null);

                if (null != alignment)
                {
                    retransform = new Toolkit.MathTools.Transform(alignment.CADToPart.Data);
                }
            }

            return retransform;
        }

        private List<IPoint> createDefinedPathPointsList()
        {
            // Builds the defined path from the chosen flank, moves it into part coordinates, and
            // tags it with control zones when control points are supported.
            List<IPoint> dpList;
            if (bladeFlank == Toolkit.Command.BladeFlankEnum.Convex)
            {
                dpList = getCVPointsList(sectionData);
            }
            else if (bladeFlank == Toolkit.Command.BladeFlankEnum.Concave)
            {
                dpList = getCCPointsList(sectionData);
            }
            else
            {
                dpList = getBothPointsList(sectionData);
                // For Both, a copy of the first point is appended so the path ends where it began
                // and the loop is closed. An empty list gets no closing point.
                if (dpList.Count > 0)
                    dpList.Add((IPoint)dpList[0].Clone());
            }

            // The transform is fetched once and applied to each point's TheoCentroid and
            // TheoVector.
            CytaVik.Toolkit.MathTools.ITransform cadtopart = getCadToPartTransform();
            foreach (IPoint dp in dpList)
            {
                Point3 xyz = dp.TheoCentroid;
                Point3 ijk = dp.TheoVector;

                // Positions go through the Translate option and vectors through the Rot option,
                // the same pairing createControlPointsList uses, so path points and control points
                // end up in matching coordinates.
                cadtopart.TransformPointForward(CytaVik.Toolkit.MathTools.Transform.TransformOptions.Translate, xyz, out xyz);
                cadtopart.TransformPointForward(CytaVik.Toolkit.MathTools.Transform.TransformOptions.Rot, ijk, out ijk);

                dp.TheoCentroid = xyz;
                dp.TheoVector = ijk;
            }

            // Tagging builds its own control point list with the same method and fields that
            // setupDefinedScanStrategy uses. The tags written on the path therefore match the Tag
            // values of the control points given to the strategy.
            if (ControlPointSupported == true)
            {
                List<CytaVik.Toolkit.MathTools.ControlPoint> cpList = createControlPointsList();

                updateDefinedPathPointsWithTag(ref dpList, cpList, (bladeFlank == Toolkit.Command.BladeFlankEnum.Both));
            }

            return dpList;
        }

        private List<ControlPoint> createControlPointsList()
        {
            // Chooses start and end targets from the flank, partial-end flags and scan direction.
            // It then appends the section's own control points, transforms everything to part
            // coordinates and numbers the tags.
            List<ControlPoint> ctList = new List<ControlPoint>();

            TargetPoint nosePoint = sectionData.NosePoint;
            TargetPoint tailPoint = sectionData.TailPoint;
            // Convex: a partial nose or tail swaps in NosePoint2 or TailPoint2. A forward scan
            // starts at the nose and ends at the tail, and a reverse scan runs the other way.
            if (bladeFlank == Toolkit.Command.BladeFlankEnum.Convex)
            {
                if (isPartialSection(sectionData.NoseEndType))
                {
                    nosePoint = sectionData.NosePoint2;
                }
                if (isPartialSection(sectionData.TailEndType))
                {
                    tailPoint = sectionData.TailPoint2;
                }

                if (isReverseScan == false)
                {
                    ctList = createControlPointList(sectionData, nosePoint, tailPoint);
                }
                else
                {
                    ctList = createControlPointList(sectionData, tailPoint, nosePoint);
                }
            }
            else if (bladeFlank == Toolkit.Command.BladeFlankEnum.Concave)
            {
                // Concave uses NosePoint1 and TailPoint1 for partial ends and runs tail to nose on
                // a forward scan, the opposite of convex. This matches getCCPointsList walking its
                // points backward when isReverseScan is false.
                if (isPartialSection(sectionData.NoseEndType))
                {
                    nosePoint = sectionData.NosePoint1;
                }
                if (isPartialSection(sectionData.TailEndType))
                {
                    tailPoint = sectionData.TailPoint1;
                }

                if (isReverseScan == false)
                {
                    ctList = createControlPointList(sectionData, tailPoint, nosePoint);
                }
                else
                {
                    ctList = createControlPointList(sectionData, nosePoint, tailPoint);
                }
            }
            else
            {
                // Both flanks use the plain nose and tail points with the complete layout, in
                // which the start target gets zones at both ends of the loop.
                ctList = createControlPointList(sectionData, nosePoint, tailPoint, true);
            }

            if (sectionData.ControlPoints.Count > 0)
            {
                // Section control points are cloned and appended after the generated zones, so the
                // generated zones keep the low indices that the linear scans and tagging read.
                foreach (ControlPoint ct in sectionData.ControlPoints)
                {
                    ctList.Add((ControlPoint)ct.Clone());
                }
            }

            CytaVik.Toolkit.MathTools.ITransform cadtopart = getCadToPartTransform();

            // Every control point, generated or taken from the section, goes through the same
            // CAD-to-part transform as the path points.
            for (int i = 0; i < ctList.Count; ++i)
            {
                ControlPoint ct = ctList[i];
                Point3 xyz = ct.Point;
                Point3 ijk = ct.Vector;
                cadtopart.TransformPointForward(CytaVik.Toolkit.MathTools.Transform.TransformOptions.Translate, xyz, out xyz);
                cadtopart.TransformPointForward(CytaVik.Toolkit.MathTools.Transform.TransformOptions.Rot, ijk, out ijk);

                ctList[i].Point = xyz;
                ctList[i].Vector = ijk;

                // Tags are the 1-based positions in the final list, cast to byte. For example,
                // three generated zones plus two section control points give tags 1 to 5.
                ctList[i].Tag = (byte)(i + 1);
            }

            return ctList;
        }

        private List<ControlPoint> createControlPointList(Toolkit.MathTools.BladeSectionData inSectionData, TargetPoint i_StartTarget, TargetPoint i_EndTarget)
        {
            // Uses the partial layout, which is the one the single-flank cases need.
            return createControlPointList(inSectionData, i_StartTarget, i_EndTarget, false);
        }

        private List<ControlPoint> createControlPointList(Toolkit.MathTools.BladeSectionData inSectionData, TargetPoint i_StartTarget, TargetPoint i_EndTarget, bool i_bIsComplete)
        {
            // Partial layout order is the fast zone at the start, then the outer and inner slow
            // zones at the end, so index 2 is the inner slow zone when both targets exist. The
            // complete layout puts one zone at the start, four at the end and three more at the
            // start, up to eight points. A null target adds no zones, which shifts the indices of
            // everything after it.
            List<ControlPoint> ctList = new List<ControlPoint>();
            if (false == i_bIsComplete)
            {
                if (i_StartTarget != null)
                {
                    ControlPoint fastZone = new ControlPoint();
                    fastZone.Point = (Point3)i_StartTarget.Point.Clone();
                    fastZone.Vector = (Point3)i_StartTarget.Vector.Clone();
                    fastZone.K = 0;
                    // The vector of the new control point is normalized; if Normalize returns
                    // below 1e-5, the direction is treated as degenerate and set to +Z (0, 0, 1).
                    // Every zone below repeats this check.
                    if (fastZone.Vector.Normalize() < 0.00001)
                    {
                        fastZone.Vector = new Toolkit.MathTools.Point3(0, 0, 1);
                    }
                    fastZone.BoundaryType = 1; // Radius
                    fastZone.BoundaryCrossing = 1; // 1 time
                    // This is the only zone in the method sized by CPFastZoneRadius; all other
                    // zones use CPSlowZoneRadius or a percentage of it.
                    fastZone.BoundaryRadius = inSectionData.CPFastZoneRadius;
                    fastZone.PointDensity = inSectionData.CPFastZonePointDensity;
                    fastZone.ScanSpeed = inSectionData.CPFastZoneScanSpeed;
                    ctList.Add(fastZone);
                }

                if (i_EndTarget != null)
                {
                    ControlPoint slowZone1 = new ControlPoint();
                    slowZone1.Point = (Point3)i_EndTarget.Point.Clone();
                    slowZone1.Vector = (Point3)i_EndTarget.Vector.Clone();
                    slowZone1.K = 0;
                    if (slowZone1.Vector.Normalize() < 0.00001)
                    {
                        slowZone1.Vector = new Toolkit.MathTools.Point3(0, 0, 1);
                    }
                    slowZone1.BoundaryType = 1; // Radius
                    slowZone1.BoundaryCrossing = 1; // 1 time
                    slowZone1.BoundaryRadius = inSectionData.CPSlowZoneRadius;
                    // The outer slow zone pairs the fast-zone point density with the slow-zone
                    // speed; only the inner zone gets CPSlowZonePointDensity.
                    slowZone1.PointDensity = inSectionData.CPFastZonePointDensity;
                    slowZone1.ScanSpeed = inSectionData.CPSlowZoneScanSpeed;
                    ctList.Add(slowZone1);

                    ControlPoint slowZone2 = new ControlPoint();
                    slowZone2.Point = (Point3)i_EndTarget.Point.Clone();
                    slowZone2.Vector = (Point3)i_EndTarget.Vector.Clone();
                    slowZone2.K = 0;
                    if (slowZone2.Vector.Normalize() < 0.00001)
                    {
                        slowZone2.Vector = new Toolkit.MathTools.Point3(0, 0, 1);
                    }
                    slowZone2.BoundaryType = 1; // Radius
                    slowZone2.BoundaryCrossing = 1; // 1 time
                    // The inner radius is the slow radius scaled by the percentage. For example,
                    // CPSlowZoneRadius 10 with CPSlowSpeedZonePercentage 40 gives 10 * 40 / 100.0
                    // = 4. Dividing by 100.0 keeps the fraction.
                    slowZone2.BoundaryRadius = inSectionData.CPSlowZoneRadius * (inSectionData.CPSlowSpeedZonePercentage / 100.0);
                    slowZone2.PointDensity = inSectionData.CPSlowZonePointDensity;
                    slowZone2.ScanSpeed = inSectionData.CPSlowZoneScanSpeed;
                    ctList.Add(slowZone2);
                }
            }
            else
            {
                if (i_StartTarget != null)
                {
                    ControlPoint fastZone = new ControlPoint();
                    fastZone.Point = (Point3)i_StartTarget.Point.Clone();
                    fastZone.Vector = (Point3)i_StartTarget.Vector.Clone();
                    fastZone.K = 0;
                    if (fastZone.Vector.Normalize() < 0.00001)
                    {
                        fastZone.Vector = new Toolkit.MathTools.Point3(0, 0, 1);
                    }
                    fastZone.BoundaryType = 1; // Radius
                    fastZone.BoundaryCrossing = 2; // entry
                    // Opens the loop with the start target's zone at the full slow radius, using a
                    // crossing count of 2. The closed scan reads this first entry for its initial
                    // speed and density.
                    fastZone.BoundaryRadius = inSectionData.CPSlowZoneRadius;
                    fastZone.PointDensity = inSectionData.CPFastZonePointDensity;
                    fastZone.ScanSpeed = inSectionData.CPFastZoneScanSpeed;
                    ctList.Add(fastZone);
                }
                
                if (i_EndTarget != null)
                {
                    // Around the end target: an outer zone at the full slow radius with slow
                    // speed, two inner zones at the percentage radius, then an outer zone with
                    // crossing count 2 that goes back to fast speed.
                    ControlPoint fastZone1 = new ControlPoint();
                    fastZone1.Point = (Point3)i_EndTarget.Point.Clone();
                    fastZone1.Vector = (Point3)i_EndTarget.Vector.Clone();
                    fastZone1.K = 0;
                    if (fastZone1.Vector.Normalize() < 0.00001)
                    {
                        fastZone1.Vector = new Toolkit.MathTools.Point3(0, 0, 1);
                    }
                    fastZone1.BoundaryType = 1; // Radius
                    fastZone1.BoundaryCrossing = 1; // 1 time
                    fastZone1.BoundaryRadius = inSectionData.CPSlowZoneRadius;
                    fastZone1.PointDensity = inSectionData.CPFastZonePointDensity;
                    fastZone1.ScanSpeed = inSectionData.CPSlowZoneScanSpeed;
                    ctList.Add(fastZone1);

                    ControlPoint slowZone1Out = new ControlPoint();
                    slowZone1Out.Point = (Point3)i_EndTarget.Point.Clone();
                    slowZone1Out.Vector = (Point3)i_EndTarget.Vector.Clone();
                    slowZone1Out.K = 0;
                    if (slowZone1Out.Vector.Normalize() < 0.00001)
                    {
                        slowZone1Out.Vector = new Toolkit.MathTools.Point3(0, 0, 1);
                    }
                    slowZone1Out.BoundaryType = 1; // Radius
                    slowZone1Out.BoundaryCrossing = 1; // 1 time
                    slowZone1Out.BoundaryRadius = inSectionData.CPSlowZoneRadius * (inSectionData.CPSlowSpeedZonePercentage / 100.0);
                    slowZone1Out.PointDensity = inSectionData.CPSlowZonePointDensity;
                    slowZone1Out.ScanSpeed = inSectionData.CPSlowZoneScanSpeed;
                    ctList.Add(slowZone1Out);

                    ControlPoint slowZone1in = new ControlPoint();
                    slowZone1in.Point = (Point3)i_EndTarget.Point.Clone();
                    slowZone1in.Vector = (Point3)i_EndTarget.Vector.Clone();
                    slowZone1in.K = 0;
                    if (slowZone1in.Vector.Normalize() < 0.00001)
                    {
                        slowZone1in.Vector = new Toolkit.MathTools.Point3(0, 0, 1);
                    }
                    slowZone1in.BoundaryType = 1; // Radius
                    slowZone1in.BoundaryCrossing = 2; // entry
                    slowZone1in.BoundaryRadius = inSectionData.CPSlowZoneRadius * (inSectionData.CPSlowSpeedZonePercentage / 100.0);
                    slowZone1in.PointDensity = inSectionData.CPFastZonePointDensity;
                    slowZone1in.ScanSpeed = inSectionData.CPSlowZoneScanSpeed;
                    ctList.Add(slowZone1in);

                    ControlPoint slowZone2 = new ControlPoint();
                    slowZone2.Point = (Point3)i_EndTarget.Point.Clone();
                    slowZone2.Vector = (Point3)i_EndTarget.Vector.Clone();
                    slowZone2.K = 0;
                    if (slowZone2.Vector.Normalize() < 0.00001)
                    {
                        slowZone2.Vector = new Toolkit.MathTools.Point3(0, 0, 1);
                    }
                    slowZone2.BoundaryType = 1; // Radius
                    slowZone2.BoundaryCrossing = 2; // entry
                    slowZone2.BoundaryRadius = inSectionData.CPSlowZoneRadius;
                    slowZone2.PointDensity = inSectionData.CPFastZonePointDensity;
                    slowZone2.ScanSpeed = inSectionData.CPFastZoneScanSpeed;
                    ctList.Add(slowZone2);
                }

                if (i_StartTarget != null)
                {
                    // Back around the start target to close the loop: an outer zone with slow
                    // speed, an inner zone with slow density, and an inner zone with crossing
                    // count 2.
                    ControlPoint slowZone1Out = new ControlPoint();
                    slowZone1Out.Point = (Point3)i_StartTarget.Point.Clone();
                    slowZone1Out.Vector = (Point3)i_StartTarget.Vector.Clone();
                    slowZone1Out.K = 0;
                    if (slowZone1Out.Vector.Normalize() < 0.00001)
                    {
                        slowZone1Out.Vector = new Toolkit.MathTools.Point3(0, 0, 1);
                    }
                    slowZone1Out.BoundaryType = 1; // Radius
                    slowZone1Out.BoundaryCrossing = 1; // 1 time
                    slowZone1Out.BoundaryRadius = inSectionData.CPSlowZoneRadius;
                    slowZone1Out.PointDensity = inSectionData.CPFastZonePointDensity;
                    slowZone1Out.ScanSpeed = inSectionData.CPSlowZoneScanSpeed;
                    ctList.Add(slowZone1Out);

                    ControlPoint slowZone1Exit = new ControlPoint();
                    slowZone1Exit.Point = (Point3)i_StartTarget.Point.Clone();
                    slowZone1Exit.Vector = (Point3)i_StartTarget.Vector.Clone();
                    slowZone1Exit.K = 0;
                    if (slowZone1Exit.Vector.Normalize() < 0.00001)
                    {
                        slowZone1Exit.Vector = new Toolkit.MathTools.Point3(0, 0, 1);
                    }
                    slowZone1Exit.BoundaryType = 1; // Radius
                    slowZone1Exit.BoundaryCrossing = 1; // 1 time
                    slowZone1Exit.BoundaryRadius = inSectionData.CPSlowZoneRadius * (inSectionData.CPSlowSpeedZonePercentage / 100.0);
                    slowZone1Exit.PointDensity = inSectionData.CPSlowZonePointDensity;
                    slowZone1Exit.ScanSpeed = inSectionData.CPSlowZoneScanSpeed;
                    ctList.Add(slowZone1Exit);

                    ControlPoint slowZone2 = new ControlPoint();
                    slowZone2.Point = (Point3)i_StartTarget.Point.Clone();
                    slowZone2.Vector = (Point3)i_StartTarget.Vector.Clone();
                    slowZone2.K = 0;
                    if (slowZone2.Vector.Normalize() < 0.00001)
                    {
                        slowZone2.Vector = new Toolkit.MathTools.Point3(0, 0, 1);
                    }
                    slowZone2.BoundaryType = 1; // Radius
                    slowZone2.BoundaryCrossing = 2; // entry
                    slowZone2.BoundaryRadius = inSectionData.CPSlowZoneRadius * (inSectionData.CPSlowSpeedZonePercentage / 100.0);
                    slowZone2.PointDensity = inSectionData.CPFastZonePointDensity;
                    slowZone2.ScanSpeed = inSectionData.CPSlowZoneScanSpeed;
                    ctList.Add(slowZone2);
                }
            }

            return ctList;
        }

        private List<TargetPoint> getCVPoints(Toolkit.MathTools.BladeSectionData inSectionData)
        {
            // Thin wrappers around BladeSectionDataManager supply the convex target list here and
            // the concave list below.
            return BladeSectionDataManager.GetCVPoints(inSectionData);
        }

        private List<IPoint> getCVPointsList(Toolkit.MathTools.BladeSectionData inSectionData)
        {
            // Turns the convex targets into contact points, walking forward when isReverseScan is
            // false and backward otherwise. Points whose vector fails isNonZeroVector are dropped,
            // so the result can be shorter than the target list, or empty.
            List<IPoint> dpList = new List<IPoint>();
            List<TargetPoint> cvpList = getCVPoints(inSectionData);
            int pntCnt = cvpList.Count;
            if (pntCnt > 0)
            {
                if (!isReverseScan)
                {
                    for (int i = 0; i < pntCnt; ++i)
                    {
                        TargetPoint pnt = cvpList[i];
                        if(isNonZeroVector(pnt.Vector))
                        {
                            IContactPoint contactPnt = createIContactPoint(pnt.Point, pnt.Vector);
                            // The measured centre and vector are preset to the theoretical ones,
                            // so each path point starts with measured values equal to its nominal
                            // values.
                            contactPnt.MeasBallCenter = contactPnt.TheoBallCenter;
                            contactPnt.MeasVector = contactPnt.TheoVector;
                            dpList.Add(contactPnt);
                        }
                    }
                }
                else
                {
                    for (int i = pntCnt; i > 0; --i)
                    {
                        TargetPoint pnt = cvpList[i - 1];
                        if (isNonZeroVector(pnt.Vector))
                        {
                            IContactPoint contactPnt = createIContactPoint(pnt.Point, pnt.Vector);
                            contactPnt.MeasBallCenter = contactPnt.TheoBallCenter;
                            contactPnt.MeasVector = contactPnt.TheoVector;
                            dpList.Add(contactPnt);
                        }
                    }
                }
            }
            return dpList;
        }

        private List<TargetPoint> getCCPoints(Toolkit.MathTools.BladeSectionData inSectionData)
        {
            return BladeSectionDataManager.GetCCPoints(inSectionData);
        }

        private List<IPoint> getCCPointsList(Toolkit.MathTools.BladeSectionData inSectionData)
        {
            // Same as getCVPointsList, but the order is inverted: backward when isReverseScan is
            // false, forward when it is true.
            List<IPoint> dpList = new List<IPoint>();
            List<TargetPoint> ccpList = getCCPoints(inSectionData);
            int pntCnt = ccpList.Count;
            if (pntCnt > 0)
            {
                if (isReverseScan)
                {
                    for (int i = 0; i < pntCnt; ++i)
                    {
                        TargetPoint pnt = ccpList[i];
                        if (isNonZeroVector(pnt.Vector))
                        {
                            IContactPoint contactPnt = createIContactPoint(pnt.Point, pnt.Vector);
                            contactPnt.MeasBallCenter = contactPnt.TheoBallCenter;
                            contactPnt.MeasVector = contactPnt.TheoVector;
                            dpList.Add(contactPnt);
                        }
                    }
                }
                else
                {
                    for (int i = pntCnt; i > 0; --i)
                    {
                        TargetPoint pnt = ccpList[i - 1];
                        if (isNonZeroVector(pnt.Vector))
                        {
                            IContactPoint contactPnt = createIContactPoint(pnt.Point, pnt.Vector);
                            contactPnt.MeasBallCenter = contactPnt.TheoBallCenter;
                            contactPnt.MeasVector = contactPnt.TheoVector;
                            dpList.Add(contactPnt);
                        }
                    }
                }
            }
            return dpList;
        }

        private List<IPoint> getBothPointsList(Toolkit.MathTools.BladeSectionData inSectionData)
        {
            // Builds a loop that starts partway along the convex flank. With six convex points, a
            // split index of 3 and four concave points, the order is CV3, CV4, CV5, CC3, CC2, CC1,
            // CC0, CV0, CV1, CV2; createDefinedPathPointsList then appends a copy of CV3. Points
            // with degenerate vectors are skipped in every segment.
            List<IPoint> dpList = new List<IPoint>();
            List<TargetPoint> cvpList = getCVPoints(inSectionData);
            int cvpCnt = cvpList.Count;

            // Current Direction - NOSE to TAIL
            int cvpSegmentSiftIndex = BladeSectionDataManager.getPointIndexInMidDistance(cvpList);
            // cvpSegmentSiftIndex is the split point: this loop takes the convex points from it to
            // the end, and the last loop takes the ones before it.
            if (cvpCnt > 0)
            {
                for (int i = cvpSegmentSiftIndex; i < cvpCnt; ++i)
                {
                    TargetPoint pnt = cvpList[i];
                    if (isNonZeroVector(pnt.Vector))
                    {
                        IContactPoint contactPnt = createIContactPoint(pnt.Point, pnt.Vector);
                        contactPnt.MeasBallCenter = contactPnt.TheoBallCenter;
                        contactPnt.MeasVector = contactPnt.TheoVector;
                        dpList.Add(contactPnt);
                    }
                }
            }

            // Reversed Direction - TAIL to NOSE
            List<TargetPoint> ccpList = getCCPoints(inSectionData);
            // The concave points are walked backward between the two convex segments.
            int ccpCnt = ccpList.Count;
            if (ccpCnt > 0)
            {
                for (int i = ccpCnt; i > 0; --i)
                {
                    TargetPoint pnt = ccpList[i - 1];
                    if (isNonZeroVector(pnt.Vector))
                    {
                        IContactPoint contactPnt = createIContactPoint(pnt.Point, pnt.Vector);
                        contactPnt.MeasBallCenter = contactPnt.TheoBallCenter;
                        contactPnt.MeasVector = contactPnt.TheoVector;
                        dpList.Add(contactPnt);
                    }
                }
            }

            // Current Direction - NOSE to TAIL
            if (cvpCnt > 0)
            {
                for (int i = 0; i < cvpSegmentSiftIndex; ++i)
                {
                    TargetPoint pnt = cvpList[i];
                    if (isNonZeroVector(pnt.Vector))
                    {
                        IContactPoint contactPnt = createIContactPoint(pnt.Point, pnt.Vector);
                        contactPnt.MeasBallCenter = contactPnt.TheoBallCenter;
                        contactPnt.MeasVector = contactPnt.TheoVector;
                        dpList.Add(contactPnt);
                    }
                }
            }
            return dpList;
        }

        private void setupScanStrategy(IExecutionManager inMgr, IMeasuredLine line, ref IScanningStrategy inScanStrategy, ScanSideEnum inScanSide, ScanTypeEnum inScanType, bool scanning4D)
        {
            // Routes by side. The single-side and both-sides helpers differ only in the
            // ScanSideEnum they pass on for undefined scans; every other scan type goes to
            // setupDefinedScanStrategy.
            if (inScanSide == ScanSideEnum.Single)
            {
                setupScanStrategyForSingleSide(inMgr, line, ref inScanStrategy, inScanType, scanning4D);
            }
            else if (inScanSide == ScanSideEnum.Both)
            {
                setupScanStrategyForBothSides(inMgr, line, ref inScanStrategy, inScanType, scanning4D);
            }
        }

        private void setupScanStrategyForSingleSide(IExecutionManager inMgr, IMeasuredLine line, ref IScanningStrategy inScanStrategy, ScanTypeEnum inScanType, bool scanning4D)
        {
            
            if (inScanType == ScanTypeEnum.Undefined)
            {
                setupUndefinedScanStrategy(inMgr, line, ref inScanStrategy, ScanSideEnum.Single, scanning4D);
            }
            else
            {
                setupDefinedScanStrategy(inMgr, line, ref inScanStrategy, scanning4D);
            }
        }

        private void setupScanStrategyForBothSides(IExecutionManager inMgr, IMeasuredLine line, ref IScanningStrategy inScanStrategy, ScanTypeEnum inScanType, bool scanning4D)
        {
            if (inScanType == ScanTypeEnum.Undefined)
            {
                setupUndefinedScanStrategy(inMgr, line, ref inScanStrategy, ScanSideEnum.Both, scanning4D);
            }
            else
            {
                setupDefinedScanStrategy(inMgr, line, ref inScanStrategy, scanning4D);
            }
        }

        private void setupDefinedScanStrategy(IExecutionManager inMgr, IMeasuredLine line, ref IScanningStrategy inScanStrategy, bool scanning4D)
        {
            // Only a DefinedScan strategy is configured; any other strategy is left as it is.
            DefinedScan definedScan = inScanStrategy as DefinedScan;
            if (definedScan != null)
            {
                definedScan.Scanning4D = scanning4D;
                // Compensation is forced off for defined paths, whatever the ProbeCompensation
                // property says.
                definedScan.ProbeCompensation = false;
                definedScan.DefinedPathPoints = createDefinedPathPointsList();
                // Path points are built and tagged first; the strategy's control points come from
                // a second build of the same list.
                if (ControlPointSupported == true)
                {
                    definedScan.ControlPoints = createControlPointsList();
                }

                if (SendDebugMessage)
                {
                    // ControlPoints can be null when control points are not supported, so an empty
                    // list is logged instead. Each DebugMessage assignment carries one line: a
                    // count, one line per control point, then a count and one line per path point
                    // with its tag.
                    List<ControlPoint> ctList = definedScan.ControlPoints ?? new List<ControlPoint>();
                    inMgr.PartProgramManager.CurrentSettings.DebugMessage =
                        string.Format("BladeScanRT - Create Control Points With Tag, Control Point Count = {0}", ctList.Count);
                    foreach (ControlPoint ct in ctList)
                    {
                        inMgr.PartProgramManager.CurrentSettings.DebugMessage =
                            string.Format("BladeScanRT - Control Point #{0}: Center = ({1:F4}, {2:F4}, {3:F4}), Boundary Type = {4}, Boundary Radius = {5:F4}, Boundary Crossing = {6}, Scan Speed = {7:F4}, Point Density = {8:F4}",
                            ct.Tag, ct.X, ct.Y, ct.Z, ct.BoundaryType, ct.BoundaryRadius, ct.BoundaryCrossing, ct.ScanSpeed, ct.PointDensity);
                    }
                    List<IPoint> dpList = definedScan.DefinedPathPoints;
                    inMgr.PartProgramManager.CurrentSettings.DebugMessage =
                        string.Format("BladeScanRT - Create Defined Path Points, Defined Path Point Count = {0}", dpList.Count);
                    foreach (IPoint dp in dpList)
                    {
                        inMgr.PartProgramManager.CurrentSettings.DebugMessage =
                            string.Format("BladeScanRT - {0:F4}, {1:F4}, {2:F4}, {3:F4}, {4:F4}, {5:F4}, {6}",
                            dp.TheoCentroid.X, dp.TheoCentroid.Y, dp.TheoCentroid.Z, dp.TheoVector.X, dp.TheoVector.Y, dp.TheoVector.Z, dp.Tag);
                    }
                }
            }
        }

        private void updateDefinedPathPointsWithTag(ref List<IPoint> dpList, List<ControlPoint> cpList, bool bIsComplete)
        {
            // Fewer than three control points leaves the list untouched and untagged, because the
            // partial layout starts from index 2.
            if (null == dpList
                || null == cpList
                || cpList.Count < 3)
            {
                return;
            }

            List<IPoint> newDpList = new List<IPoint>();
            // One crossing counter per control point, kept for the whole path so crossings add up
            // across segments.
            List<int> cpCntList = new List<int>();
            foreach (ControlPoint ctPnt in cpList)
            {
                cpCntList.Add(0);
            }

            ControlPoint currCP;
            // The starting tag is the zone the scan's speed starts from: index 0 for a complete
            // loop and index 2 otherwise. These are the same indices the closed and open linear
            // scans use for OverrideScanSpeed.
            if (bIsComplete == true)
            {
                currCP = cpList[0];
            }
            else
            {
                currCP = cpList[2];
            }

            if (dpList.Count > 0)
            {
                newDpList.Add((IPoint)dpList[0].Clone());
                newDpList[0].Tag = currCP.Tag;
            }
            // Each segment from the previous to the current original point is tested. When a
            // control point's count reaches its target, its tag applies from the current point on;
            // otherwise the previous tag carries over.
            for (int i = 1; i < dpList.Count; ++i)
            {
                IPoint currPnt = dpList[i];
                IPoint prevPnt = dpList[i - 1];
                ControlPoint detectCP = getControlPointCrossingPoints(prevPnt, currPnt, cpList, cpCntList);
                if (detectCP != null)
                {
                    currCP = detectCP;
                }

                newDpList.Add((IPoint)dpList[i].Clone());
                newDpList[i].Tag = currCP.Tag;
            }

            // Replaces the caller's list through ref with the tagged clones.
            dpList = newDpList;
        }

        private ControlPoint getControlPointCrossingPoints(IPoint startPnt, IPoint endPnt, List<ControlPoint> cpList, List<int> cpCrossedCntList)
        {
            // Mismatched lists yield null, so no control point triggers and the tag does not
            // change.
            if (cpList.Count != cpCrossedCntList.Count)
            {
                return null;
            }

            Point3 startPnt3 = startPnt.TheoCentroid;
            Point3 endPnt3 = endPnt.TheoCentroid;

            ControlPoint result = null;

            for (int cpCount = 0; cpCount < cpList.Count; ++cpCount)
            {
                ControlPoint cpPnt = cpList[cpCount];
                // Only radius boundaries are tested; control points of any other BoundaryType
                // never trigger.
                if (1 == cpPnt.BoundaryType)
                {
                    Point3 cpPnt3 = cpPnt.Point;
                    double vecLen1 = Math.Sqrt((startPnt3.X - cpPnt3.X) * (startPnt3.X - cpPnt3.X)
                        + (startPnt3.Y - cpPnt3.Y) * (startPnt3.Y - cpPnt3.Y)
                        + (startPnt3.Z - cpPnt3.Z) * (startPnt3.Z - cpPnt3.Z));
                    double vecLen2 = Math.Sqrt((endPnt3.X - cpPnt3.X) * (endPnt3.X - cpPnt3.X)
                        + (endPnt3.Y - cpPnt3.Y) * (endPnt3.Y - cpPnt3.Y)
                        + (endPnt3.Z - cpPnt3.Z) * (endPnt3.Z - cpPnt3.Z));
                    // A crossing means one end is strictly inside and the other strictly outside
                    // the radius, or the end point lies exactly on it. A start exactly on the
                    // radius is not counted, so a point landing on the boundary counts once, on
                    // the segment ending there.
                    if ((vecLen1 < cpPnt.BoundaryRadius && vecLen2 > cpPnt.BoundaryRadius)
                        || (vecLen1 > cpPnt.BoundaryRadius && vecLen2 < cpPnt.BoundaryRadius)
                        || (vecLen2 == cpPnt.BoundaryRadius))
                    {
                        // For example, with radius 5, BoundaryCrossing 2 and path distances 7, 4,
                        // 6: the segment 7 to 4 makes the count 1, with no trigger. The segment 4
                        // to 6 makes it 2, so this point is returned. Later crossings raise the
                        // count past 2 and never match again.
                        ++cpCrossedCntList[cpCount];
                        if (cpCrossedCntList[cpCount] == cpPnt.BoundaryCrossing)
                        {
                            result = cpPnt;
                        }
                    }
                }
            }

            // If several control points trigger on one segment, the one latest in cpList wins.
            return result;
        }

        private void setupUndefinedScanStrategy(IExecutionManager inMgr, IMeasuredLine line, ref IScanningStrategy inScanStrategy, ScanSideEnum inScanSide, bool scanning4D)
        {
            if (inScanSide == ScanSideEnum.Single)
            {
                setupUndefinedScanStrategyForSingleSide(inMgr, line, ref inScanStrategy, scanning4D);
            }
            else
            {
                setupUndefinedScanStrategyForBothSides(inMgr, line, ref inScanStrategy, scanning4D);
            }
        }

        private void setupUndefinedScanStrategyForSingleSide(IExecutionManager inMgr, IMeasuredLine line, ref IScanningStrategy inScanStrategy, bool scanning4D)
        {
            // Base settings come from the execution manager and the part program settings. For
            // LinearOpenScan, the density and speed may then be replaced by the third control
            // zone.
            inScanStrategy.Set("FilterType", FilterTypeEnum.RC);
            inScanStrategy.PointDensity = inMgr.PointDensity;
            inScanStrategy.ScanSpeed = inMgr.ScanSpeed;
            inScanStrategy.PrehitDistance = PrehitDistance;
            inScanStrategy.RetractDistance = RetractDistance;
            inScanStrategy.Scanning4D = scanning4D;
            // Only a LinearOpenScan gets boundaries, vectors and control points. Its boundary
            // type, radius and crossing count come from the section's BC values, and BCType is
            // cast to BOUNDARYTYPE as it is.
            if (inScanStrategy is LinearOpenScan)
            {
                (inScanStrategy as LinearOpenScan).BoundaryType = (BOUNDARYTYPE)sectionData.BCType;
                (inScanStrategy as LinearOpenScan).BoundaryValue = sectionData.BCRadius;
                (inScanStrategy as LinearOpenScan).Crossings = sectionData.BCCrossingNumber;
                (inScanStrategy as LinearOpenScan).ProbeCompensation = ProbeCompensation;
                (inScanStrategy as LinearOpenScan).FilterByAngleAndDistance = FilterByAngleAndDistance;

                // With neither end partial, the direction is the surface vector, the start is the
                // reversed line vector and the end is the line vector. With both ends partial
                // (final else), the direction is the line vector and the start and end are the
                // surface vector. With one partial end, set-up A is (line, surface, line) and
                // set-up B is (surface, reversed line, surface) for direction, initial and end
                // vectors.
                if (!isPartialSection(sectionData.NoseEndType) && !isPartialSection(sectionData.TailEndType))
                {
                    (inScanStrategy as LinearOpenScan).DirectionVector = line.SurfaceVector;
                    (inScanStrategy as LinearOpenScan).InitialVector = -line.TheoLineVector;
                    (inScanStrategy as LinearOpenScan).EndVector = line.TheoLineVector;
                }
                else if (isPartialSection(sectionData.NoseEndType) && !isPartialSection(sectionData.TailEndType))
                {
                    // Partial nose only: a convex forward scan and a non-convex reverse scan use
                    // A; a convex reverse scan and a non-convex forward scan use B.
                    if (bladeFlank == Toolkit.Command.BladeFlankEnum.Convex)
                    {
                        if (!isReverseScan)
                        {
                            (inScanStrategy as LinearOpenScan).DirectionVector = line.TheoLineVector;
                            (inScanStrategy as LinearOpenScan).InitialVector = line.SurfaceVector;
                            (inScanStrategy as LinearOpenScan).EndVector = line.TheoLineVector;
                        }
                        else
                        {
                            (inScanStrategy as LinearOpenScan).DirectionVector = line.SurfaceVector;
                            (inScanStrategy as LinearOpenScan).InitialVector = -line.TheoLineVector;
                            (inScanStrategy as LinearOpenScan).EndVector = line.SurfaceVector;
                        }
                    }
                    else
                    {
                        if (!isReverseScan)
                        {
                            (inScanStrategy as LinearOpenScan).DirectionVector = line.SurfaceVector;
                            (inScanStrategy as LinearOpenScan).InitialVector = -line.TheoLineVector;
                            (inScanStrategy as LinearOpenScan).EndVector = line.SurfaceVector;
                        }
                        else
                        {
                            (inScanStrategy as LinearOpenScan).DirectionVector = line.TheoLineVector;
                            (inScanStrategy as LinearOpenScan).InitialVector = line.SurfaceVector;
                            (inScanStrategy as LinearOpenScan).EndVector = line.TheoLineVector;
                        }
                    }
                }
                else if (!isPartialSection(sectionData.NoseEndType) && isPartialSection(sectionData.TailEndType))
                {
                    // Partial tail only, the mirror of the nose case: a convex forward scan and a
                    // non-convex reverse scan use B; a convex reverse scan and a non-convex
                    // forward scan use A.
                    if (bladeFlank == Toolkit.Command.BladeFlankEnum.Convex)
                    {
                        if (!isReverseScan)
                        {
                            (inScanStrategy as LinearOpenScan).DirectionVector = line.SurfaceVector;
                            (inScanStrategy as LinearOpenScan).InitialVector = -line.TheoLineVector;
                            (inScanStrategy as LinearOpenScan).EndVector = line.SurfaceVector;
                        }
                        else
                        {
                            (inScanStrategy as LinearOpenScan).DirectionVector = line.TheoLineVector;
                            (inScanStrategy as LinearOpenScan).InitialVector = line.SurfaceVector;
                            (inScanStrategy as LinearOpenScan).EndVector = line.TheoLineVector;
                        }
                    }
                    else
                    {
                        if (!isReverseScan)
                        {
                            (inScanStrategy as LinearOpenScan).DirectionVector = line.TheoLineVector;
                            (inScanStrategy as LinearOpenScan).InitialVector = line.SurfaceVector;
                            (inScanStrategy as LinearOpenScan).EndVector = line.TheoLineVector;
                        }
                        else
                        {
                            (inScanStrategy as LinearOpenScan).DirectionVector = line.SurfaceVector;
                            (inScanStrategy as LinearOpenScan).InitialVector = -line.TheoLineVector;
                            (inScanStrategy as LinearOpenScan).EndVector = line.SurfaceVector;
                        }
                    }
                }
                else
                {
                    (inScanStrategy as LinearOpenScan).DirectionVector = line.TheoLineVector;
                    (inScanStrategy as LinearOpenScan).InitialVector = line.SurfaceVector;
                    (inScanStrategy as LinearOpenScan).EndVector = line.SurfaceVector;
                }

                (inScanStrategy as LinearOpenScan).ControlPoints = createControlPointsList();
                // Needs at least three control points. The third, which is the inner slow zone of
                // the partial layout when both targets exist, replaces the base speed and density,
                // and OverrideScanSpeed is set.
                if ((inScanStrategy as LinearOpenScan).ControlPoints.Count > 0
                    && (inScanStrategy as LinearOpenScan).ControlPoints.Count > 2) // Need to use third zone as the initial scanning speed
                {
                    CytaVik.Toolkit.MathTools.ControlPoint cp = (inScanStrategy as LinearOpenScan).ControlPoints[2]; //  Need to use third zone as the initial scanning speed
                    (inScanStrategy as LinearOpenScan).OverrideScanSpeed = true;
                    (inScanStrategy as LinearOpenScan).PointDensity = cp.PointDensity;
                    (inScanStrategy as LinearOpenScan).ScanSpeed = cp.ScanSpeed;
                }
            }
        }

        private void setupUndefinedScanStrategyForBothSides(IExecutionManager inMgr, IMeasuredLine line, ref IScanningStrategy inScanStrategy, bool scanning4D)
        {
            // Same base settings as the single side. A LinearClosedScan then gets the section's
            // boundary values, a direction along the line vector and a start along the surface
            // vector; no end vector is set.
            inScanStrategy.Set("FilterType", FilterTypeEnum.RC);
            inScanStrategy.PointDensity = inMgr.PointDensity;
            inScanStrategy.ScanSpeed = inMgr.ScanSpeed;
            inScanStrategy.PrehitDistance = PrehitDistance;
            inScanStrategy.RetractDistance = RetractDistance;
            inScanStrategy.Scanning4D = scanning4D;
            if (inScanStrategy is LinearClosedScan)
            {
                (inScanStrategy as LinearClosedScan).BoundaryType = (BOUNDARYTYPE)sectionData.BCType;
                (inScanStrategy as LinearClosedScan).BoundaryValue = sectionData.BCRadius;
                (inScanStrategy as LinearClosedScan).Crossings = sectionData.BCCrossingNumber;
                (inScanStrategy as LinearClosedScan).ProbeCompensation = ProbeCompensation;
                (inScanStrategy as LinearClosedScan).FilterByAngleAndDistance = FilterByAngleAndDistance;
                (inScanStrategy as LinearClosedScan).DirectionVector = line.TheoLineVector;
                (inScanStrategy as LinearClosedScan).InitialVector = line.SurfaceVector;
                (inScanStrategy as LinearClosedScan).ControlPoints = createControlPointsList();
                // Any control point is enough here. The first, which is the start target's zone in
                // the complete layout, sets the initial speed and density.
                if ((inScanStrategy as LinearClosedScan).ControlPoints.Count > 0)
                {
                    CytaVik.Toolkit.MathTools.ControlPoint cp = (inScanStrategy as LinearClosedScan).ControlPoints[0];
                    (inScanStrategy as LinearClosedScan).OverrideScanSpeed = true;
                    (inScanStrategy as LinearClosedScan).PointDensity = cp.PointDensity;
                    (inScanStrategy as LinearClosedScan).ScanSpeed = cp.ScanSpeed;
                }
            }
        }

        private void correctMeasVectorOfDataPoint(ref IMeasuredLine line)
        {
            // Runs after an undefined scan: each data point on the line gets its theoretical
            // vector copied into its measured vector, and measured positions are not touched.
            CytaVik.Toolkit.Command.CommandData.SerializableList<Toolkit.Features.IPoint> pointList = ((Toolkit.Features.IFeature)line).DataPoints;
            for (int pntIndex = 0; pntIndex < pointList.Count; ++pntIndex)
            {
                Toolkit.Features.IPoint pnt = pointList[pntIndex];
                pnt.MeasVector = pnt.TheoVector;
            }
        }

        /// <summary>
        /// Flank and scan type together choose the strategy, the side, the point source and the
        /// control point layout.
        /// </summary>
        Toolkit.Command.BladeFlankEnum bladeFlank;
        Blade.ScanTypeEnum scanType;
        bool filterByAngleAndDistance;
        /// <summary>
        /// Undefined by default, which makes ControlPointSupported false for defined scans until a
        /// VHSS controller type is set.
        /// </summary>
        ControllerTypeEnum controllerType = ControllerTypeEnum.Undefined;
        bool sendDebugMessage;
        BladeScanRT owner;
        Toolkit.Execution.IExecutionManager executeManager;
        /// <summary>
        /// Set by scan on each call, then read by the point, control point and vector builders.
        /// </summary>
        BladeSectionData sectionData;
        /// <summary>
        /// Set by scan. It swaps the start and end targets, reverses the path point order and, for
        /// partial sections, changes the scan vectors.
        /// </summary>
        bool isReverseScan;
    }
}
