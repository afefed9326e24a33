/*
 * Turns converted feature models into measurement-program elements: an auto ellipse or an auto
 * plane. Each public builder copies the feature's geometry (center, direction vectors, diameters)
 * and strategy values (angles, hit counts, clearance) onto a new element. It fills every remaining
 * setting with a fixed value. CreateAutoPlane also picks a scan strategy by the feature's selected
 * strategy type and builds that strategy's nominal path from the recorded hits. It uses
 * createPlaneCircleStrategy for both plane-circle types. Both builders dereference
 * modelsFeature.Geo and modelsFeature.strategy without checks, so callers must supply both.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using PcdmisAutomationHelper.AdaptiveStrategies;
using PcdmisAutomationHelper.Strategies;
using CytaVik.BaseToolkitStrategies.Strategies;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using RalraNor.PcdmisAutomationHelper.Interfaces;
using AdaptiveScanStrategy = PcdmisAutomationHelper.Strategies.AdaptiveScanStrategy;
using CalypsoConverter.Models;
using CalypsoConverter.Models.Features;
using Feature = CalypsoConverter.Models.Features.Feature;
using Vector = RalraNor.PcdmisAutomationHelper.ClassLibrary.Vector;

namespace CalypsoConverter.Services
{

    public partial class PcDmisCommands
    {
        /// <summary>
        /// Builds an ellipse element in which the feature's vx axis serves as the theoretical,
        /// measured, target and angle vector alike. Missing diameters and hit counts become zero,
        /// and a missing angle range becomes a full 360 degrees.
        /// </summary>
        public static Element CreateAutoEllipse(Feature modelsFeature)
        {
            var autoEllipse = new AutoEllipse();
            autoEllipse.ID = modelsFeature.ID;
            var feature = modelsFeature.Geo;

            autoEllipse.updateFeatureCenter(feature);
            autoEllipse.TheoSlotVector = new Vector(feature.vx.I, feature.vx.J, feature.vx.K);
            autoEllipse.TheoLength = feature.majorDiameter ?? 0;
            autoEllipse.TheoWidth = feature.minorDiameter ?? 0;

            var startingAngle = modelsFeature.strategy.startangle ?? 0;
            var angleRange = modelsFeature.strategy.anglerange ?? 360;
            // The end angle is an absolute angle rather than a span: start 30 with range 90 gives
            // 30 to 120, and with neither set the ellipse runs from 0 to 360.
            var endingAngle = startingAngle + angleRange;
            autoEllipse.StartAngle = startingAngle;
            autoEllipse.EndAngle = endingAngle;

            // The measured slot vector, length and width start out equal to the nominal ones.
            autoEllipse.MeasSlotVector = new Vector(feature.vx.I, feature.vx.J, feature.vx.K);         
            autoEllipse.MeasLength = feature.majorDiameter ?? 0;
            autoEllipse.MeasWidth = feature.minorDiameter ?? 0;
            autoEllipse.TargetSlotVector = new Vector(feature.vx.I, feature.vx.J, feature.vx.K);
            // Only an explicit In marks the ellipse as internal, so a null or Out value both give
            // OUT.
            autoEllipse.CircleType = (feature.io ?? InOut.Out) == InOut.In ? CircleTypeEnum.IN : CircleTypeEnum.OUT;
            autoEllipse.AngleVector = new Vector(feature.vx.I, feature.vx.J, feature.vx.K);
            autoEllipse.CircularMove = CircularMovesEnum.CIRCULAR;
            autoEllipse.EnableReMeasure = false;
            autoEllipse.CoordinateType = feature.CoordinateType;
            // Three identical current-alignment entries are appended, the same three that
            // CreateAutoPlane adds.
            autoEllipse.RemeasFeatID.Add("<Current Alignment>");
            autoEllipse.RemeasFeatID.Add("<Current Alignment>");
            autoEllipse.RemeasFeatID.Add("<Current Alignment>");            
            
            autoEllipse.MathType = MathsTypeEnum.LEAST_SQR;
            autoEllipse.FindNomsType = FindNomsTypeEnum.FIND_NOMS;
            autoEllipse.ThicknessType = ThicknessTypeEnum.MEAS_THICKNESS;
            autoEllipse.Thickness = 0;
            autoEllipse.AutoWrist = modelsFeature.AutoWrist;
            autoEllipse.VoidDetect = false;
            autoEllipse.GraphAanlysis = false;
            autoEllipse.LocatorBmp = false;
            autoEllipse.LocatorWav = false;
            autoEllipse.CommentField = "";
            autoEllipse.MeasStrategy = "DEFAULT";
            autoEllipse.DisplayProbeParams = true;
            autoEllipse.DisplayAdvanceParams = true;
            
            // A missing point count yields zero hits instead of falling back to a default count.
            autoEllipse.HitsNum = modelsFeature.strategy.NumberOfPoints ?? 0;

            // Unlike the vectors above, depth is derived from the vz axis, which is passed with
            // the strategy's hit list to calculateEllipseDepth.
            autoEllipse.Depth = calculateEllipseDepth(new Vector(feature.vz.I, feature.vz.J, feature.vz.K), modelsFeature.strategy.Hits);            
            autoEllipse.Pitch = 0;
            // Without a clearance distance no avoidance moves are made. With one, the probe moves
            // by that distance along the feature vector, both before and after measuring.
            if (!modelsFeature.strategy.clearencedistance.HasValue)
            {
                autoEllipse.MoveType = MoveTypeEnum.NO;
            }
            else
            {
                autoEllipse.MoveType = MoveTypeEnum.BOTH;
                autoEllipse.AvoidanceMoveDistance = modelsFeature.strategy.clearencedistance ?? 10.0;
                autoEllipse.AvoidenseMoveDirection = AvoidenseMoveDirectionEnum.AlongFeatureVecotr;
            }
            autoEllipse.SampleMethod = SampleMethodEnum.SAMPLE_HITS;
            autoEllipse.PermHits = 0;
            autoEllipse.FindHole = FindHoleEnum.Center;
            autoEllipse.AutoOnErrorType = false;       
            autoEllipse.ReadPosition = false;

            autoEllipse.DisplayHits = false;

            return autoEllipse;

        }

        /// <summary>
        /// Builds a concentric-circle plane scan from the strategy's Paths, one circle per path. If
        /// there are no paths, it returns the strategy exactly as its constructor left it. The
        /// isTTP flag goes only to the constructor.
        /// </summary>
        private static AdaptivePlaneCircleScanStrategy createPlaneCircleStrategy(Feature modelsFeature, bool isTTP)
        {
            var planeCircleStrategy = new AdaptivePlaneCircleScanStrategy(isTTP);

            if (modelsFeature.strategy.Paths == null || modelsFeature.strategy.Paths.Count < 1)
            {
                return planeCircleStrategy;
            }

            var firstPath = modelsFeature.strategy.Paths[0];
            planeCircleStrategy.StartAngle = firstPath.startAngle;
            // EndAngle is the first path's start plus its range, so start 0 and range 180 give
            // 180. Every later path is assumed to use the first path's angles.
            planeCircleStrategy.EndAngle = firstPath.angleRange + planeCircleStrategy.StartAngle;
            planeCircleStrategy.FirstDiameter = firstPath.diameter;
            planeCircleStrategy.NumOfCircle = modelsFeature.strategy.Paths.Count;
            // The offset is half the diameter difference between the first two paths, which is the
            // radial step: diameters 20 and 30 give 5. Any further paths do not affect it.
            planeCircleStrategy.OffsetOfCircles = planeCircleStrategy.NumOfCircle > 1
                ? (modelsFeature.strategy.Paths[1].diameter - firstPath.diameter) / 2
                : 0;
            planeCircleStrategy.SelectCenter = false;

            // Each hit gets point type 0 and each path is followed by a separator of type 1. Every
            // point carries the feature's vz vector as its direction.
            var pathPointsType = new List<int>();
            var paths = new List<Point3Dto>();
            foreach (var path in modelsFeature.strategy.Paths)
            {
                foreach (var hit in path.hits)
                {
                    pathPointsType.Add(0);
                    paths.Add(new Point3Dto { X = hit.Center.X, Y = hit.Center.Y, Z = hit.Center.Z, I = modelsFeature.Geo.vz.I, J = modelsFeature.Geo.vz.J, K = modelsFeature.Geo.vz.K });
                }

                pathPointsType.Add(1);
            }

            // This drops the separator after the last path. Two paths of three hits each give
            // types 0,0,0,1,0,0,0 for six points. The list cannot be empty here because Paths has
            // at least one entry.
            pathPointsType.RemoveAt(pathPointsType.Count - 1);

            planeCircleStrategy.NominalPath = paths;
            planeCircleStrategy.NominalPathPointType = pathPointsType;
            return planeCircleStrategy;
        }

        /// <summary>
        /// Builds a plane element with fixed defaults, then attaches a scan strategy according to
        /// SelectedStrategyType.
        /// </summary>
        public static Element CreateAutoPlane(Feature modelsFeature)
        {
            var autoPlane = new AutoPlane();
            autoPlane.ID = modelsFeature.ID;
            var feature = modelsFeature.Geo;
            autoPlane.updateFeatureCenter(feature);
            autoPlane.AngleVector = new Vector(feature.vx.I, feature.vx.J, feature.vx.K);
            autoPlane.DisplayType = DisplayTypeEnum.NONE;
            autoPlane.PatternType = PatternTypeEnum.SQUARE;
            autoPlane.CircularMove = CircularMovesEnum.CIRCULAR;
            // Two hits per level is the fallback when the strategy gives no count.
            autoPlane.HitsNum = modelsFeature.strategy.hitsperlevel ?? 2;
            // Without an explicit level count, the rows fall back to half the hit count using
            // integer division, so 7 hits give 3 rows. A null Hits list counts as zero hits.
            autoPlane.RowsNum = modelsFeature.strategy.levels ?? (modelsFeature.strategy.Hits?.Count ?? 0) / 2;
            autoPlane.BoundaryOffset = 0;
            autoPlane.UseBoundaryOffset = false;

            autoPlane.CoordinateType = feature.CoordinateType;
            autoPlane.RemeasFeatID.Add("<Current Alignment>");
            autoPlane.RemeasFeatID.Add("<Current Alignment>");
            autoPlane.RemeasFeatID.Add("<Current Alignment>");
            autoPlane.FindNomsType = FindNomsTypeEnum.FIND_NOMS;
            autoPlane.ThicknessType = ThicknessTypeEnum.MEAS_THICKNESS;
            autoPlane.Thickness = 0;
            autoPlane.VoidDetect = false;
            autoPlane.GraphAanlysis = false;
            autoPlane.LocatorBmp = false;
            autoPlane.LocatorWav = false;
            autoPlane.CommentField = "";
            autoPlane.MeasStrategy = "DEFAULT";
            autoPlane.DisplayProbeParams = true;
            autoPlane.DisplayAdvanceParams = true;
            autoPlane.Spacer = 6.0;

            if (!modelsFeature.strategy.clearencedistance.HasValue)
            {
                autoPlane.MoveType = MoveTypeEnum.NO;
            }
            else
            {
                autoPlane.MoveType = MoveTypeEnum.BOTH;
                autoPlane.AvoidanceMoveDistance = modelsFeature.strategy.clearencedistance ?? 10.0;
                autoPlane.AvoidenseMoveDirection = AvoidenseMoveDirectionEnum.AlongFeatureVecotr;
            }
            autoPlane.DisplayHits = false;

            // Any strategy type not listed below leaves SelectedStrategy as the new AutoPlane had
            // it.
            switch (modelsFeature.SelectedStrategyType)
            {
                case StrategyTypes.AdaptivePlaneLineScan:
                    // The line scan takes no nominal path from the hits. It relies on a fixed form
                    // tolerance of 0.02 instead.
                    var planeLineStrategy = new AdaptivePlaneLineScanStrategy();
                    planeLineStrategy.DefinedPath = false;
                    planeLineStrategy.UseFormTolerance = true;
                    planeLineStrategy.FormTolerance = 0.02;
                    autoPlane.SelectedStrategy = planeLineStrategy;
                    break;
                case StrategyTypes.AdaptivePlaneCircleScan:
                case StrategyTypes.TTPPlaneCircle:
                    // Both circle types share one builder and differ only in the touch-trigger
                    // flag.
                    var planeCircleStrategy = createPlaneCircleStrategy(modelsFeature, modelsFeature.SelectedStrategyType ==  StrategyTypes.TTPPlaneCircle);
                    autoPlane.SelectedStrategy = planeCircleStrategy;
                    break;
                case StrategyTypes.AdaptiveFreeFormPlaneScan:
                    var planeFreeFormStrategy = new AdaptiveFreeFormPlaneScanStrategy();
                    var pathPlaneFreeForm = new List<Point3Dto>();
                    var pathPlaneFreeFormPointsType = new List<int>();
                    // Free-form point types mark position in the path: the first hit is 3, the
                    // second is 4, the last is 5 and the rest are 0. Four hits give 3,4,0,5.
                    // Because the second-hit test comes first, two hits give 3,4 with no 5, and a
                    // single hit gives only 3.
                    if (modelsFeature.strategy.Hits != null)
                    {
                        var i = 0;
                        foreach (var hit in modelsFeature.strategy.Hits)
                        {
                            if (i == 0)
                            {
                                pathPlaneFreeFormPointsType.Add(3);
                            }
                            else if (i == 1)
                            {
                                pathPlaneFreeFormPointsType.Add(4);
                            }                            
                            else if (i == modelsFeature.strategy.Hits.Count - 1)
                            {
                                pathPlaneFreeFormPointsType.Add(5);
                            }
                            else
                            {
                                pathPlaneFreeFormPointsType.Add(0);
                            }
                            // Free-form points are built with coordinates only, so their I, J and
                            // K stay at the type's defaults.
                            pathPlaneFreeForm.Add(new Point3Dto { X = hit.Center.X, Y = hit.Center.Y, Z = hit.Center.Z, });
                            i++;
                        }
                    }
                    // A null hit list leaves both lists empty, and the strategy gets an empty
                    // path.
                    planeFreeFormStrategy.NominalPath = pathPlaneFreeForm;
                    planeFreeFormStrategy.NominalPathPointType = pathPlaneFreeFormPointsType;
                    autoPlane.SelectedStrategy = planeFreeFormStrategy;
                    break;
                case StrategyTypes.TTPFreeFormPlaneStrategy:
                    // The touch-trigger free-form variant marks every hit with type 0 and sets no
                    // start or end markers.
                    var ttpPlaneFreeFormStrategy = new TTPFreeformPlaneStrategy();
                    var paths = new List<Point3Dto>();
                    var pathPlaneFreeFormPointsTypes = new List<int>();
                    if (modelsFeature.strategy.Hits != null)
                    {
                        foreach (var hit in modelsFeature.strategy.Hits)
                        {
                            pathPlaneFreeFormPointsTypes.Add(0);
                            paths.Add(new Point3Dto { X = hit.Center.X, Y = hit.Center.Y, Z = hit.Center.Z, });
                        }
                    }
                    ttpPlaneFreeFormStrategy.NominalPath = paths;
                    ttpPlaneFreeFormStrategy.NominalPathPointType = pathPlaneFreeFormPointsTypes;
                    autoPlane.SelectedStrategy = ttpPlaneFreeFormStrategy;
                    break;
            }
            return autoPlane;
        }
    }
}
