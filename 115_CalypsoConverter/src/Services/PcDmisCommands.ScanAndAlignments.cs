/*
 * Turns the converted feature and coordinate-system models into part-program command objects: a
 * freeform scan built from a feature's strategy and hits, alignments built from level, rotate and
 * origin settings, best-fit and iterative alignments built from best-fit element lists, and a set
 * of small factory commands such as groups, comments, loops and recalls. createAlignment adds
 * level, rotate and origin actions first and then calls ExecuteTransformation.
 * ExecuteTransformation walks the transformations in Index order and hands offsets to
 * OffsetAlignment. The Alignment is passed by ref through these helpers, and each one appends to
 * the same AlignActions list, so the order of the calls fixes the order of the actions.
 * getRefCommand walks backward through the program's command chain to find the command a reference
 * names.
 */
using CalypsoConverter.Extensions;
using CalypsoConverter.Models;
using CalypsoConverter.Models.Features;
using PCDLRN;
using System;
using System.Collections.Generic;
using System.Linq;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using RalraNor.PcdmisAutomationHelper.Interfaces;
using Alignment = RalraNor.PcdmisAutomationHelper.ClassLibrary.Alignment;
using Point = RalraNor.PcdmisAutomationHelper.ClassLibrary.Point;
using Vector = RalraNor.PcdmisAutomationHelper.ClassLibrary.Vector;
using PcdmisCommand = PCDLRN.Command;
using Comment = RalraNor.PcdmisAutomationHelper.ClassLibrary.Comment;
using SaveAlignment = RalraNor.PcdmisAutomationHelper.ClassLibrary.SaveAlignment;
using LoadProbe = RalraNor.PcdmisAutomationHelper.ClassLibrary.LoadProbe;
using TipData = RalraNor.PcdmisAutomationHelper.ClassLibrary.TipData;
using WorkPlane = RalraNor.PcdmisAutomationHelper.ClassLibrary.WorkPlane;
using Datum = RalraNor.PcdmisAutomationHelper.ClassLibrary.Datum;
using RecallAlignment = RalraNor.PcdmisAutomationHelper.ClassLibrary.RecallAlignment;
using StartLoop = RalraNor.PcdmisAutomationHelper.ClassLibrary.StartLoop;
using VectorPoint = RalraNor.PcdmisAutomationHelper.ClassLibrary.VectorPoint;
using Assign = RalraNor.PcdmisAutomationHelper.ClassLibrary.Assign;

namespace CalypsoConverter.Services
{

    public partial class PcDmisCommands
    {

        /// <summary>
        /// Builds one DccScan holding a single BasicScn. Both take their hit count from
        /// strategy.NumberOfPoints, and a null count becomes 0. Direction, plane and boundary
        /// vectors all come from the feature's geo.vz, and the theoretical point is the geometry
        /// center.
        /// </summary>
        public static Element CreateFreeformScan(CalypsoConverter.Models.Features.Feature modelsFeature)
        {
            DccScan newFeature = new DccScan();
            newFeature.MethodType = ScanMethodTypeEnum.FreeForm;
            newFeature.ID = modelsFeature.ID;
            newFeature.NumberHits = modelsFeature.strategy.NumberOfPoints ?? 0;
            newFeature.ScanTechnique = ScanTechniqueEnum.NullFilter;
            newFeature.Increment = 0;
            newFeature.ProbeCompensation = true;
            newFeature.ShowDetails = true;
            newFeature.DisplayHits = false;
            // AutoMove is switched on only for a clearance that is present and nonzero. A null or
            // 0 clearance leaves the scan's default move settings in place.
            if (modelsFeature.strategy.clearencedistance != 0 && modelsFeature.strategy.clearencedistance != null)
            {
                newFeature.AutoMove = true;
                newFeature.AutoMoveDistance = (double)modelsFeature.strategy.clearencedistance;
            }

            var basicScans = new List<BasicScn>();
            var basicScan = new BasicScn();
            // A touch-trigger strategy finds nominals while learning. Any other strategy uses the
            // given hits as defined nominals, and turns on CAD compensation only when those hits
            // do not lie in one plane.
            if (modelsFeature.strategy.probingstrategy == ProbingStrategyType.ttp)
            {
                newFeature.LearnMode = LearnModeEnum.NORMAL;
                newFeature.NomsMode = FindNomsTypeEnum.FIND_NOMS;
                basicScan.BasicScnLearnMode = BasicScnLearnModeEnum.NORMAL;
                basicScan.BasicScnNomsMode = FindNomsTypeEnum.FIND_NOMS;
            }
            else
            {
                newFeature.LearnMode = LearnModeEnum.DEFINED;
                newFeature.NomsMode = FindNomsTypeEnum.NOMINALS;
                basicScan.BasicScnLearnMode = BasicScnLearnModeEnum.DEFINED;
                basicScan.BasicScnNomsMode = FindNomsTypeEnum.NOMINALS;
                if (!modelsFeature.strategy.Hits.areHitsCoplanar())
                {
                    newFeature.CadCompensation = true;
                }
            }
            // The basic scan is a single-crossing freeform scan with distance filtering and an
            // increment of 1. The outer DccScan above keeps Increment 0 and a null filter, so the
            // BasicScn's settings are the ones that describe point spacing.
            basicScan.BasicScnMethodType = BasicScnMethodTypeEnum.Freeform;
            basicScan.CrossingTotal = 1;
            basicScan.FilterType = BasicScnFilterTypeEnum.Distance;

            basicScan.Increment = 1;
            var geo = modelsFeature.Geo;
            basicScan.BoundaryPlaneVector = new Vector(geo.vz.I, geo.vz.J, geo.vz.K);
            basicScan.BoundaryEndVector = new Vector(geo.vz.I, geo.vz.J, geo.vz.K);
            basicScan.Theoretical = new Point(geo.Center.X, geo.Center.Y, geo.Center.Z);
            basicScan.ScanPlaneVector = new Vector(geo.vz.I, geo.vz.J, geo.vz.K);
            basicScan.ScanInitialVector = new Vector(geo.vz.I, geo.vz.J, geo.vz.K);
            basicScan.ScanEndVector = new Vector(geo.vz.I, geo.vz.J, geo.vz.K);
            basicScan.Theoretical = new Point(geo.Center.X, geo.Center.Y, geo.Center.Z);
            basicScan.NumberHits = modelsFeature.strategy.NumberOfPoints ?? 0;
            basicScan.ShowDetails = true;
            basicScan.DisplayHits = false;
            var spList = new List<IScanPoint>();
            if (modelsFeature.strategy.Hits != null)
            {
                // Each hit becomes a vector scan point with T value 0. Its theoretical and
                // measured hits are set to the same center and vector, so the scan starts with
                // measured values equal to nominal.
                foreach (var hit in modelsFeature.strategy.Hits)
                {
                    var scanPoint = new ScanPoint();
                    scanPoint.HitType = ScanPointHitTypeEnum.Vector;
                    scanPoint.TValue = 0;
                    var p = hit.Center;
                    var v = hit.Vector;
                    scanPoint.TheoHit = new VectorPoint(p.X, p.Y, p.Z, v.I, v.J, v.K);
                    scanPoint.MeasHit = new VectorPoint(p.X, p.Y, p.Z, v.I, v.J, v.K);
                    spList.Add(scanPoint);
                }
            }
            basicScan.PointList = spList;
            basicScans.Add(basicScan);
            newFeature.BasicScans = basicScans;
            return newFeature;
        }

        /// <summary>
        /// Determines the depth of a ellipse theoretical surface based on vector and points.
        /// </summary>
        /// <param name="theoSurfaceVector">The normal to the surface being measured.</param>
        public static double calculateEllipseDepth(Vector theoSurfaceVector, List<Hit> hits)
        {
            // A null or empty hit list yields a depth of 0 rather than a division by zero further
            // down.
            if (hits == null || hits.Count < 1)
            {
                return 0;
            }

            // Calculate absolute values
            double xAbs = Math.Abs(theoSurfaceVector.I);
            double yAbs = Math.Abs(theoSurfaceVector.J);
            double zAbs = Math.Abs(theoSurfaceVector.K);
            // The Z axis is the fallback. An axis is chosen only when its absolute component
            // exceeds both others by at least 1e-6, so ties such as (0.7071, 0.7071, 0) fall
            // through to Z. For example, (0.1, 0.9, 0.2) selects Y.
            Vector ellipseAxis = new Vector(0, 0, 1);
            if (xAbs - yAbs >= 0.000001 && xAbs - zAbs >= 0.000001)
            {
                ellipseAxis = new Vector(1, 0, 0);
            }
            else if (yAbs - xAbs >= 0.000001 && yAbs - zAbs >= 0.000001)
            {
                ellipseAxis = new Vector(0, 1, 0);
            }
            else if (zAbs - xAbs >= 0.000001 && zAbs - yAbs >= 0.000001)
            {
                ellipseAxis = new Vector(0, 0, 1);
            }
            // Takes the mean coordinate of the hit centers along the chosen axis and returns its
            // absolute value. Hits at Z = 5 and Z = 7 give 6, and hits at Z = -5 and Z = -7 also
            // give 6.
            double locationAlongAxis = 0;
            foreach (var hit in hits)
            {
                locationAlongAxis += (double)(hit.Center.X * ellipseAxis.I + hit.Center.Y * ellipseAxis.J + hit.Center.Z * ellipseAxis.K);
            }
            return Math.Abs((locationAlongAxis / hits.Count));
        }

        /// <summary>
        /// Adds one translate-offset action per axis, always in X, Y, Z order, only for offsets
        /// that are present and larger than 1e-6 in magnitude. Null or effectively zero offsets add
        /// nothing, so a transformation with no real offset leaves the alignment unchanged.
        /// </summary>
        private static void OffsetAlignment(Transformation trans, ref Alignment alignment)
        {
            if (trans.XOffset != null)
            {
                var val = (double)trans.XOffset;
                if (Math.Abs(val) > 0.000001)
                {
                    // The X offset is sent with XAXIS, Y with YAXIS and Z with ZAXIS.
                    // createAlignment maps origin features the same way, so both
                    // paths must change together.
                    AlignByTranslateOffset align = new AlignByTranslateOffset(NormalAxisType.XAXIS, val);
                    alignment.AlignActions.Add(align);
                }
            }
            if (trans.YOffset != null)
            {
                var val = (double)trans.YOffset;
                if (Math.Abs(val) > 0.000001)
                {
                    AlignByTranslateOffset align = new AlignByTranslateOffset(NormalAxisType.YAXIS, val);
                    alignment.AlignActions.Add(align);
                }
            }
            if (trans.ZOffset != null)
            {
                var val = (double)trans.ZOffset;
                if (Math.Abs(val) > 0.000001)
                {
                    AlignByTranslateOffset align = new AlignByTranslateOffset(NormalAxisType.ZAXIS, val);
                    alignment.AlignActions.Add(align);
                }
            }
        }


        /// <summary>
        /// Applies the model's transformations to the alignment that the caller passes by ref,
        /// appending after any actions already present.
        /// </summary>
        private static void ExecuteTransformation(CoordinateSystem modelsAln, ref Alignment alignment)
        {
            if (modelsAln.Transformations != null)
            {
                
                if (modelsAln.Transformations.Count > 0)
                {
                    // Looks up each transformation by its Index field from 1 up to Count, so
                    // actions follow Index order and not list order. A list holding indexes 2 then
                    // 1 emits index 1 first. The indexes are expected to run continuously from 1.
                    for (int i = 1; i <= modelsAln.Transformations.Count; i++)
                    {
                        var trans = modelsAln.Transformations.Find(x => x.Index == i);
                        if (trans.Type == TransformationType.Offset)
                        {
                            OffsetAlignment(trans, ref alignment);
                        }
                        // A rotation about no axis defaults to +Z. The enum cast to AxisType
                        // relies on the two enums sharing numeric values. A null angle becomes 0,
                        // and the angle expression is passed along beside it.
                        if (trans.Type == TransformationType.RotateAangle)
                        {
                            alignment.AlignActions.Add(new AlignByRotateOffset
                            {
                                AxisRotatedAbout = (AxisType)(trans.RotateAboutAxis == CalypsoAxisType.None ? CalypsoAxisType.PlusZ : trans.RotateAboutAxis),
                                OffsetAngle = trans.RotationAngle ?? 0,
                                OffsetAngleString = trans.RotationAngleExpr
                            });
                        }
                    }
                }
            }

        }

        /// <summary>
        /// The alignment recalls STARTUP when the model has no reference system, and otherwise
        /// recalls that system. Only the 3D case produces an action: a min-max best fit over every
        /// best-fit element, identified by feature name.
        /// </summary>
        public static Element createBestFitAlignment(String id, PCDLRN.PartProgram prg, CoordinateSystem modelsAln, bool is3D = false)
        {

            Alignment aln = new Alignment();
            aln.ID = id;
            aln.IsListed = true;
            aln.RecallAlignmentID = String.IsNullOrEmpty(modelsAln.refsys) ? "STARTUP" : modelsAln.refsys;
            aln.AlignActions = new List<AlignAction>();
            AlignByBestfit action = null;
            if (is3D)
            {
                action = new AlignByBestfit3D
                {
                    BestFitMathType = AlignBesifitMathTypeEnum.MIN_MAX
                };
                action.FeatureList = new List<BestfitAlignFeature>();
                foreach (var elem in modelsAln.BestFits.BestFitElements.Elements)
                {
                    action.FeatureList.Add(
                        new BestfitAlignFeature()
                        {
                            FeatureID = elem.FeatureName
                        }
                    );
                }
                // default is mm...  can only have one deviation value.
                action.DeviationThreshold = prg.Units == UNITTYPE.MM ? 0.01 : 0.00039370078740157485;
            }
            // When is3D is false, action stays null and nothing is added to AlignActions.
            if (action != null)
            {
                aln.AlignActions.Add(action);
            }
            return aln;
        }

        /// <summary>
        /// Builds a single iterate action from the model's best-fit elements. Each element is
        /// sorted into the level, rotate and origin lists by its flags, and one element can land in
        /// several lists.
        /// </summary>
        public static Element createIterativeAlignment(String id, PCDLRN.PartProgram prg, CoordinateSystem modelsAln)
        {
            // generic iterative class
            // after each iteration it will compare the iterations found to the selected deviation, level, rotate, and origin parameters.
            // if all features are within those parameters, the alignment will break

            Alignment aln = new Alignment();
            aln.ID = id;
            aln.IsListed = true;
            aln.RecallAlignmentID = String.IsNullOrEmpty(modelsAln.refsys) ? "STARTUP" : modelsAln.refsys;
            aln.AlignActions = new List<AlignAction>();

            var bestFits = modelsAln.BestFits;
            var lvlFeats = new List<string>();
            var rotFeats = new List<string>();
            var orgFeats = new List<string>();
            AlignByIterate alignByIterate;
            foreach (var elem in bestFits.BestFitElements.Elements)
            {
                if (elem.usedForLevel)
                {
                    lvlFeats.Add(elem.FeatureName);
                }
                if (elem.usedForRotate)
                {
                    rotFeats.Add(elem.FeatureName);
                }
                if (elem.usedForOrigin)
                {
                    orgFeats.Add(elem.FeatureName);
                }

            }
            // The iteration count includes both loop bounds: LoopStart 1 and LoopEnd 5 give 5
            // iterations. The loop-break condition becomes the fixture tolerance, and every
            // feature is remeasured on each pass.
            alignByIterate = new AlignByIterate
            {
                LevelFeatures = lvlFeats,
                RotateFeatures = rotFeats,
                OriginFeatures = orgFeats,
                FixtureTolerance = bestFits.LoopBreakCondition,
                MeasureAllFeatures = true,
                NumIteration = bestFits.LoopEnd - bestFits.LoopStart + 1
            };
            aln.AlignActions.Add(alignByIterate);
            return aln;
        }

        /// <summary>
        /// Builds a standard alignment with actions in this order: level, rotate, origins, then
        /// model transformations. Note that it can write to the passed model.
        /// </summary>
        public static Element createAlignment(String id, PCDLRN.PartProgram prg, CoordinateSystem modelsAln)
        {

            Alignment aln = new Alignment();
            aln.ID = id;
            aln.IsListed = true;
            aln.RecallAlignmentID = String.IsNullOrEmpty(modelsAln.refsys) ? "STARTUP" : modelsAln.refsys;
            aln.AlignActions = new List<AlignAction>();
            // A level action needs both a spatial axis and a feature. An axis without a feature,
            // or a feature without an axis, adds no level.
            if (modelsAln.spatial_axis != CalypsoAxisType.None && !String.IsNullOrEmpty(modelsAln.spatial_rotation_feature))
            {
                var align = new AlignByLevel((AxisType)modelsAln.spatial_axis, modelsAln.spatial_rotation_feature);
                aln.AlignActions.Add(align);
            }
            if (modelsAln.planar_axis != CalypsoAxisType.None)
            {
                // When a rotation axis is given without a level axis, +Z is assumed. The default
                // is written back into modelsAln.spatial_axis, so the caller's model keeps PlusZ
                // after this call.
                if (modelsAln.spatial_axis == CalypsoAxisType.None)
                {
                    modelsAln.spatial_axis = CalypsoAxisType.PlusZ;
                }
                // A single named rotation feature takes precedence. Otherwise the first two
                // entries of the feature list drive a two-feature rotation, and a list with one or
                // zero entries adds no rotate action.
                if (!String.IsNullOrEmpty(modelsAln.planar_rotation_feature))
                {
                    var align = new AlignByRotate((AxisType)modelsAln.planar_axis, (AxisType)modelsAln.spatial_axis, modelsAln.planar_rotation_feature);
                    aln.AlignActions.Add(align);
                }
                else if (modelsAln.planar_rotation_features != null && modelsAln.planar_rotation_features.Count > 1)
                {
                    var align = new AlignByRotateCircle((AxisType)modelsAln.spatial_axis, (AxisType)modelsAln.planar_axis, modelsAln.planar_rotation_features[0], modelsAln.planar_rotation_features[1]);
                    aln.AlignActions.Add(align);
                }
            }

            // Origin axes follow the same X to XAXIS, Y to YAXIS, Z to ZAXIS
            // mapping as OffsetAlignment. Origins come after level and rotate, and transformations
            // are appended last by ExecuteTransformation.
            if (!String.IsNullOrEmpty(modelsAln.x_origin_feature))
            {
                var align = new AlignByTranslate(NormalAxisType.XAXIS, modelsAln.x_origin_feature);
                aln.AlignActions.Add(align);
            }
            if (!String.IsNullOrEmpty(modelsAln.y_origin_feature))
            {
                var align = new AlignByTranslate(NormalAxisType.YAXIS, modelsAln.y_origin_feature);
                aln.AlignActions.Add(align);
            }
            if (!String.IsNullOrEmpty(modelsAln.z_origin_feature))
            {
                var align = new AlignByTranslate(NormalAxisType.ZAXIS, modelsAln.z_origin_feature);
                aln.AlignActions.Add(align);
            }
            ExecuteTransformation(modelsAln, ref aln);
            return aln;
        }

        /// <summary>
        /// Returns the nearest command at or before startCmd whose ID matches the reference, or
        /// null once GetPrev runs past the first command. Any suffix from the first "(" onward is
        /// dropped and the remainder is upper-cased, so "cir1(X)" is matched against an ID of
        /// "CIR1". refId itself is left unchanged.
        /// </summary>
        public static PcdmisCommand getRefCommand(ref string refId, PcdmisCommand startCmd)
        {
            PcdmisCommand cmd = startCmd;
            string id = refId;
            if (refId.Contains("("))
            {
                int sPos = refId.IndexOf("(");
                id = refId.Substring(0, sPos);
            }
            while (cmd != null)
            {
                if (cmd.ID == id.ToUpper())
                {
                    return cmd;
                }
                cmd = cmd.GetPrev();
            }
            return null;
        }
        /// <summary>
        /// Wraps the manual/DCC flag in a mode command.
        /// </summary>
        public static ManDCCMode CreatManDccMode(bool isManualMode)
        {
            ManDCCMode dccMode = new ManDCCMode();
            dccMode.IsManualMode = isManualMode;
            return dccMode;
        }


        /// <summary>
        /// Opens a group with the given ID. CreateGroupEnd supplies the matching closing command.
        /// </summary>
        public static Group CreateGroupStart(string id, bool showDetails)
        {
            Group group = new Group();
            group.ID = id;
            group.ShowDetails = showDetails;
            return group;
        }

        public static EndGroup CreateGroupEnd()
        {
            return new EndGroup();
        }

        /// <summary>
        /// Comment text is stored as an expression. Auto-continue, full-screen display and report
        /// output are all switched off.
        /// </summary>
        public static Comment CreateComment(string str, CommentTypesEnum type)
        {
            Comment newComment = new Comment();
            newComment.CommentType = type;
            newComment.AutoContinue = false;
            newComment.FullScreen = false;
            newComment.OutputReport = false;
            newComment.CommentExpr = str;
            return newComment;
        }

        /// <summary>
        /// Saves the named alignment to a file in machine-to-parts mode.
        /// </summary>
        public static SaveAlignment CreateSaveAlignment(string id, string fileName)
        {
            SaveAlignment newCmd = new SaveAlignment();
            newCmd.ID = id;
            newCmd.FileName = fileName;
            newCmd.Mode = AlignSaveModeEnum.MachineToParts;
            return newCmd;
        }

        /// <summary>
        /// Loads the probe from the given file name.
        /// </summary>
        public static LoadProbe CreateLoadProbe(string fileName)
        {
            LoadProbe newCmd = new LoadProbe();
            newCmd.FileName = fileName;
            return newCmd;
        }
        /// <summary>
        /// Selects the named probe tip.
        /// </summary>
        public static TipData CreateTipData(string tipName)
        {
            TipData newCmd = new TipData();
            newCmd.TipName = tipName;
            return newCmd;
        }

        /// <summary>
        /// Casts the axis enum straight to AxisType, which relies on the two enums sharing numeric
        /// values.
        /// </summary>
        public static WorkPlane CreateWorkPlane(CalypsoAxisType type)
        {
            WorkPlane wp = new WorkPlane();
            wp.ActivePlane = (AxisType)type;
            return wp;
        }
        /// <summary>
        /// Defines a datum name that refers to an existing feature.
        /// </summary>
        public static Datum CreateDatum(string datumId, string refFeature)
        {
            Datum dm = new Datum();
            dm.DatumName = datumId;
            dm.ReferenceFeature = refFeature;
            return dm;
        }
        /// <summary>
        /// Only Internal maps to an internal recall. Every other alignment type becomes External,
        /// using the given file name.
        /// </summary>
        public static RecallAlignment CreateRecallAlgnment(AlignmentTypeEnum type, string refId, string fileName)
        {
            RecallAlignment recallAln = new RecallAlignment();
            recallAln.Type = type == AlignmentTypeEnum.Internal ? AlignIntExtTypeEnum.Internal : AlignIntExtTypeEnum.External;
            recallAln.FileName = fileName;
            recallAln.ID = refId;
            return recallAln;
        }
        /// <summary>
        /// Delegates the building to FeatureAlignment. LevelOnly is set before Create runs so that
        /// the flag takes effect in the element it returns.
        /// </summary>
        public static Element CreateFeatureAlignment(string id, string refSys, List<CalypsoConverter.Models.Features.Feature> alnFeatures, List<string> refFeatures, bool levelOnly)
        {
            FeatureAlignment align = new FeatureAlignment(id, refSys, alnFeatures, refFeatures);
            align.LevelOnly = levelOnly;
            return align.Create();
        }

        /// <summary>
        /// Assigns an expression string to a variable.
        /// </summary>
        public static Element CreateAssign(string destVar, string expr)
        {
            Assign assign = new Assign();
            assign.DestVar = destVar;
            assign.Expression = expr;
            return assign;
        }

        /// <summary>
        /// Turns a signed axis and a distance into an offset point. For example, MinusY with 2.5
        /// gives (0, -2.5, 0). None, or any other value, gives the zero point, which means no
        /// shift.
        /// </summary>
        static RalraNor.PcdmisAutomationHelper.ClassLibrary.Point getOffsetData(CalypsoAxisType direction, double offset)
        {
            switch (direction)
            {
                case CalypsoAxisType.MinusX:
                    return new RalraNor.PcdmisAutomationHelper.ClassLibrary.Point(-offset, 0, 0);
                case CalypsoAxisType.PlusX:
                    return new RalraNor.PcdmisAutomationHelper.ClassLibrary.Point(offset, 0, 0);
                case CalypsoAxisType.MinusY:
                    return new RalraNor.PcdmisAutomationHelper.ClassLibrary.Point(0, -offset, 0);
                case CalypsoAxisType.PlusY:
                    return new RalraNor.PcdmisAutomationHelper.ClassLibrary.Point(0, offset, 0);
                case CalypsoAxisType.MinusZ:
                    return new RalraNor.PcdmisAutomationHelper.ClassLibrary.Point(0, 0, -offset);
                case CalypsoAxisType.PlusZ:
                    return new RalraNor.PcdmisAutomationHelper.ClassLibrary.Point(0, 0, offset);
                default:
                    return new RalraNor.PcdmisAutomationHelper.ClassLibrary.Point(0, 0, 0);
            }
        }

        /// <summary>
        /// Builds a loop from startNumer (1 by default) to number, with the signed axis offset and
        /// angle offset applied on each pass.
        /// </summary>
        public static StartLoop CreateStartLoop(string id, int number, List<int> skipNumbers, CalypsoAxisType direction, double offset, double angleOffset, int startNumer = 1)
        {
            // The skip numbers are copied into the library's IntList, and a null list gives an
            // empty skip list rather than an error.
            IntList pts = new IntList();
            if (skipNumbers != null)
            {
                foreach (var n in skipNumbers)
                {
                    pts.Add(n);
                }
            }
            StartLoop startLoop = new StartLoop();
            startLoop.ID = id;
            startLoop.EndNumber = number;
            startLoop.SkipNumbers = pts;
            startLoop.Offset = getOffsetData(direction, offset);
            startLoop.StartNumber = startNumer;
            startLoop.AngleOffset = angleOffset;
            startLoop.ShowId = true;
            return startLoop;
        }
    }
}
