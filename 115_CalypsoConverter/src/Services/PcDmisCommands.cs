/*
 * Turns a parsed feature model into an automation-library element: a vector point, a line or a
 * circle. Each static method reads the feature's Geo (center, the vx, vy and vz direction vectors,
 * diameter, length) and its strategy, and copies them onto a new element. It then fills a fixed
 * set of defaults and attaches an adaptive strategy object only when the feature's
 * SelectedStrategyType matches the one that method handles. The methods keep no shared state and
 * can be called in any order.
 */
using System;
using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using RalraNor.PcdmisAutomationHelper.Interfaces;
using CalypsoConverter.Models.Features;
using CalypsoConverter.Models.Event;
using CalypsoConverter.Models;
using PcdmisAutomationHelper;
using PcdmisAutomationHelper.Strategies;
using PcdmisAutomationHelper.AdaptiveStrategies;
using Vector = RalraNor.PcdmisAutomationHelper.ClassLibrary.Vector;
using ScanStrategy = PcdmisAutomationHelper.AdaptiveStrategies.ScanStrategy;
using VectorPoint = RalraNor.PcdmisAutomationHelper.ClassLibrary.VectorPoint;

namespace CalypsoConverter.Services
{
    public partial class PcDmisCommands
    {
        private const double PI = 3.14159265;

        /// <summary>
        /// Sets the point's center through updateFeatureCenter, and takes both the report and
        /// update vectors from the Geo's vz axis. DisplayHits is assigned twice, and the later
        /// assignment to false is the value the element keeps.
        /// </summary>
        public static Element CreateAutoVectorPoint(Models.Features.Feature modelsFeature)
        {
            AutoVectorPoint point = new AutoVectorPoint() 
            {
                ID = modelsFeature.ID,         
            };

            Geo geo = modelsFeature.Geo;
            AutoFeatureExtension.updateFeatureCenter(point, geo);
            point.ReportVector = new Vector(geo.vz.I, geo.vz.J, geo.vz.K);
            point.UpdateVector = new Vector(geo.vz.I, geo.vz.J, geo.vz.K);
            point.CoordinateType = geo.CoordinateType;

            // point specific parameters
            point.RemeasFeatID = new List<string> { "<Current Alignment>", "<Current Alignment>", "<Current Alignment>" };
            point.FindNomsType = FindNomsTypeEnum.NOMINALS;
            point.ThicknessType = ThicknessTypeEnum.THEO_THICKNESS;
            point.Thickness = 0;
            point.VoidDetect = false;
            point.GraphAanlysis = false;
            point.LocatorBmp = false;
            point.CommentField = "";
            point.MeasStrategy = "DEFAULT";
            point.DisplayProbeParams = true;
            point.DisplayAdvanceParams = false;
            point.DisplayHits = true;

            // A null clearance distance means the element gets no approach or retract moves. Any
            // value turns on moves on both sides, made along the tip vector at that distance.
            if (modelsFeature.strategy.clearencedistance == null)
            {
                point.MoveType = MoveTypeEnum.NO;
            }
            else
            {
                point.MoveType = MoveTypeEnum.BOTH;
                point.AvoidanceMoveDistance = modelsFeature.strategy.clearencedistance ?? 10;
                point.AvoidenseMoveDirection = AvoidenseMoveDirectionEnum.AlongTipVector;
            }

            point.DisplayHits = false;
            point.LocatorWav = false;

            // Only the self-centering type gets a strategy object here. Any other type leaves
            // SelectedStrategy as the element was constructed.
            if (modelsFeature.SelectedStrategyType == StrategyTypes.SelfCenteringPoint)
            {
                SelfCenteringPoint selfCenteringPoint = new SelfCenteringPoint();
                point.SelectedStrategy = selfCenteringPoint;
            }

            return point;

        }
        /// <summary>
        /// Fills the theoretical, measured and target sets from the same Geo. In each set the start
        /// point is the Center with vx as its direction, the surface vector is vy and the edge
        /// vector is vz. A missing length1 gives a length of 0 for both theoretical and measured.
        /// </summary>
        public static Element CreateAutoLine(Models.Features.Feature modelsFeature)
        {
            AutoLine line = new AutoLine()
            {
                ID= modelsFeature.ID,
            };

            Geo geo = modelsFeature.Geo;

            line.TheoStartPoint = new VectorPoint(geo.Center.X, geo.Center.Y, geo.Center.Z, geo.vx.I, geo.vx.J, geo.vx.K);
            line.SurfaceTheoVector = new Vector(geo.vy.I, geo.vy.J, geo.vy.K);
            line.EdgeTheoVector = new Vector(geo.vz.I, geo.vz.J, geo.vz.K);
            line.TheoLength = geo.length1 ?? 0;

            line.MeasStartPoint = new VectorPoint(geo.Center.X, geo.Center.Y, geo.Center.Z, geo.vx.I, geo.vx.J, geo.vx.K);
            line.SurfaceMeasVector = new Vector(geo.vy.I, geo.vy.J, geo.vy.K);
            line.EdgeMeasVector = new Vector(geo.vz.I, geo.vz.J, geo.vz.K);
            line.MeasLength = geo.length1 ?? 0;

            line.TargetStartPoint = new VectorPoint(geo.Center.X, geo.Center.Y, geo.Center.Z, geo.vx.I, geo.vx.J, geo.vx.K);
            line.SurfaceTargetVector = new Vector(geo.vy.I, geo.vy.J, geo.vy.K);
            line.EdgeTargetVector = new Vector(geo.vz.I, geo.vz.J, geo.vz.K);

            line.IsBounded = false;
            line.ThicknessTypeEdge = ThicknessTypeEnum.THEO_THICKNESS;

            line.CoordinateType = geo.CoordinateType;

            
            // Appends to the list the AutoLine already holds rather than assigning a new one, so
            // it depends on the constructor creating that list.
            line.RemeasFeatID.Add("<Current Alignment>");
            line.RemeasFeatID.Add("<Current Alignment>");
            line.RemeasFeatID.Add("<Current Alignment>");

            line.FindNomsType = FindNomsTypeEnum.NOMINALS;
            line.ThicknessType = ThicknessTypeEnum.THEO_THICKNESS;
            line.Thickness = 0;
            line.VoidDetect = false;
            line.GraphAanlysis = false;
            line.LocatorBmp = false;
            line.LocatorWav = false;
            line.CommentField = "";
            line.MeasStrategy = "DEFAULT";
            line.DisplayProbeParams = true;
            line.DisplayAdvanceParams = true;

            // HitsNum comes from NumberOfPoints, not from the count of Hits added below, so the
            // two can differ. For example, NumberOfPoints null with four hits gives HitsNum 0 and
            // four BasicHits.
            line.HitsNum = modelsFeature.strategy.NumberOfPoints ?? 0;

            // Each hit adds one type-0 entry and one BasicHit, so BasicHitsType and BasicHits grow
            // in step. Each BasicHit repeats the hit's center and vector for both its theoretical
            // and measured halves.
            foreach(var hit in modelsFeature.strategy.Hits)
            {
                line.BasicHitsType.Add(0);
                Models.Point point = hit.Center;
                Models.Vector vector = hit.Vector;
                line.BasicHits.Add(new BasicHit(point.X, point.Y, point.Z, vector.I, vector.J, vector.K, point.X, point.Y, point.Z, vector.I, vector.J, vector.K));
            }

            if (modelsFeature.strategy.clearencedistance == null)
            {
                line.MoveType = MoveTypeEnum.NO;
            }
            else
            {
                line.MoveType = MoveTypeEnum.BOTH;
                line.AvoidanceMoveDistance = modelsFeature.strategy.clearencedistance ?? 10;
                line.AvoidenseMoveDirection = AvoidenseMoveDirectionEnum.AlongTipVector;
            }


            line.Depth = 0;
            line.SampleMethod = SampleMethodEnum.SAMPLE_HITS;

            // A linear scan gets an undefined path that is checked against a fixed form tolerance
            // of 0.02.
            if(modelsFeature.SelectedStrategyType == StrategyTypes.AdaptiveLinearScan)
            {
                AdaptiveLinearScanStrategy als = new AdaptiveLinearScanStrategy();
                als.DefinedPath = false;
                als.UseFormTolerance = true;
                als.FormTolerance = 0.02;
                line.SelectedStrategy = als; 
            }

            return line;
        }
        /// <summary>
        /// Finds the largest absolute component of the vector, which is never negative, and negates
        /// it. Any vector with a nonzero component therefore returns the negated depth. For
        /// example, (0,0,1) gives maxDir -1 and a depth of 2 comes back as -2. Only the zero vector
        /// leaves maxDir at 0 and returns inDepth unchanged.
        /// </summary>
        private static double calculateCircleDepth(Models.Vector nomalVector, double inDepth)
        {
            double maxDir = Math.Abs(nomalVector.I);
            if (maxDir < Math.Abs(nomalVector.J))
            {
                maxDir = Math.Abs(nomalVector.J);
            }
            
            if (maxDir < Math.Abs(nomalVector.K))
            {
                maxDir = Math.Abs(nomalVector.K);
            }
            
            maxDir = maxDir * -1;
            
            if (maxDir < 0)
            {
                return -1 * inDepth;
            }
            
            return inDepth;
        }

        /// <summary>
        /// Works out the circle type, diameter, angle span and signed depth up front. It then
        /// copies the Geo and fixed defaults onto the AutoCircle, sizes the hit count by strategy
        /// type, and attaches a circle-scan or gage-calibration strategy when one is selected.
        /// </summary>
        public static Element CreateAutoCircle(Models.Features.Feature modelsFeature)
        {
            // An In geometry (a hole) becomes circle type IN and anything else OUT. Keep this in
            // step with the depth sign flip below, which
            // also keys on InOut.In.
            CircleTypeEnum circleType = modelsFeature.Geo.io == InOut.In ? CircleTypeEnum.IN : CircleTypeEnum.OUT;

            double diameter = modelsFeature.Geo.diameter ?? 0;

            Strategy strategy = modelsFeature.strategy;

            double startAngle = strategy.startangle ?? 0;
            double angleRange = strategy.anglerange ?? 360;
            // A helix ends after whole turns, so start 0 with 3 rotations gives an end of 1080.
            // Any other type ends at start plus range, so start 30 with no range gives 390.
            double endAngle = strategy.type == StrategyType.Helix ? (double)(startAngle + 360 * (strategy.NumberOfRotations ?? 0)) : startAngle + angleRange;
            double depth = strategy.depth ?? 0;
            // A zero depth skips both sign flips. Otherwise the result, for any nonzero normal, is
            // the depth for an In circle and its negation for anything else. Traced with depth 2
            // and vz (0,0,1): calculateCircleDepth gives -2, an In circle keeps -2, and an Out
            // circle becomes 2.
            if (depth != 0)
            {
                depth = calculateCircleDepth(modelsFeature.Geo.vz, depth);
                depth = modelsFeature.Geo.io == InOut.In ? depth : -1 * depth;
            }

            AutoCircle circle = new AutoCircle()
            {
                ID = modelsFeature.ID,


            };

            Geo geo = modelsFeature.Geo;

            AutoFeatureExtension.updateFeatureCenter(circle, geo);

            circle.TheoDiam = diameter;
            circle.MeasDiam = diameter;


            circle.CircleType = circleType;
            // The punch and pin vectors are fixed to +Z whatever the Geo's orientation.
            circle.PunchVector = new Vector(0, 0, 1);
            circle.PinVector = new Vector(0, 0, 1);
            circle.StartAngle = startAngle;
            circle.EndAngle = endAngle;
            circle.AngleVector = new Vector(geo.vx.I, geo.vx.J, geo.vx.K);
            circle.CircularMove = CircularMovesEnum.CIRCULAR;
            circle.EnableReMeasure = false;
            // A positive range probes counter-clockwise, and a zero or negative range clockwise. A
            // helix reads anglerange too, so with none given it falls back to 360 and goes CCW.
            circle.ProbeDirection = angleRange > 0 ? ProbeDirectionEnum.CCW : ProbeDirectionEnum.CW;
            circle.CoordinateType = geo.CoordinateType;

            circle.RemeasFeatID.Add("<Current Alignment>");
            circle.RemeasFeatID.Add("<Current Alignment>");
            circle.RemeasFeatID.Add("<Current Alignment>");

            circle.UsePin = false;
            circle.MathType = MathsTypeEnum.LEAST_SQR;

            circle.FindNomsType = FindNomsTypeEnum.NOMINALS;
            circle.ThicknessType = ThicknessTypeEnum.THEO_THICKNESS;
            circle.Thickness = 0;
            circle.AutoWrist = modelsFeature.AutoWrist;
            circle.VoidDetect = false;
            circle.GraphAanlysis = false;
            circle.LocatorBmp = false;
            circle.LocatorWav = false;
            circle.CommentField = "";
            circle.MeasStrategy = "DEFAULT";
            circle.DisplayProbeParams = true;
            circle.DisplayAdvanceParams = true;

            // SinglePoints counts the actual hits and is the only branch that fills BasicHits. A
            // helix multiplies hits per rotation by rotations, so 8 × 3 gives 24. Every other type
            // is treated as a grid, so 2 levels × 6 hits gives 12. Any missing factor makes the
            // count 0.
            if (strategy.type == StrategyType.SinglePoints)
            {
                circle.HitsNum = strategy.Hits.Count;
                foreach (var hit in strategy.Hits)
                {
                    circle.BasicHitsType.Add(0);
                    Models.Point point = hit.Center;
                    Models.Vector vector = hit.Vector;
                    circle.BasicHits.Add(new BasicHit(point.X, point.Y, point.Z, vector.I, vector.J, vector.K, point.X, point.Y, point.Z, vector.I, vector.J, vector.K));
                }
            }
            else if (strategy.type == StrategyType.Helix)
            {
                circle.HitsNum = (strategy.HitsPerRotation ?? 0) * (strategy.NumberOfRotations ?? 0);
            }
            else // Point Grid
            {
                circle.HitsNum = (strategy.levels ?? 0) * (strategy.hitsperlevel ?? 0);
            }

            circle.Depth = depth;
            // Pitch is read only for a helix (0 when it has none); every other strategy writes 0.
            circle.Pitch = strategy.type == StrategyType.Helix ? (strategy.Pitch ?? 0) : 0;

            if (strategy.clearencedistance == null)
            {
                circle.MoveType = MoveTypeEnum.NO;
            }
            else
            {
                circle.MoveType = MoveTypeEnum.BOTH;
                circle.AvoidanceMoveDistance = strategy.clearencedistance ?? 10;
                circle.AvoidenseMoveDirection = AvoidenseMoveDirectionEnum.AlongTipVector;
            }

            circle.SampleMethod = SampleMethodEnum.SAMPLE_HITS;

            circle.FindHole = FindHoleEnum.Disabled;
            circle.AutoOnErrorType = false;
            circle.ReadPosition = false;
            circle.DisplayHits = false;

            // This branch reads strategy.Filter and strategy.ControlCenter directly, so both must
            // be non-null for an adaptive circle scan. DefinedPath is set twice, and the later
            // assignment leaves it true.
            if(modelsFeature.SelectedStrategyType == StrategyTypes.AdaptiveCircleScan)
            {
                AdaptiveCircleScanStrategy acss = new AdaptiveCircleScanStrategy();
                acss.DefinedPath = false;
                acss.UseFormTolerance = true;
                acss.FormTolerance = 0.02;
                acss.StdDevOutlierMultiple = strategy.Filter.OutlierMultiple;
                acss.FilterType = strategy.Filter.FilterType;
                acss.UPR = strategy.Filter.UPR;
                circle.SelectedStrategy = acss;

                acss.ControlElementType = strategy.ControlElementType;
                // The control element takes only the X, Y and Z of the strategy's control center.
                acss.ControlElement = new CytaVik.BaseToolkitStrategies.Strategies.Point3Dto()
                {
                    X = strategy.ControlCenter.X,
                    Y = strategy.ControlCenter.Y,
                    Z = strategy.ControlCenter.Z
                };
                acss.ScanPathDensity = .1;
                acss.DefinedPath = true;
            }
            else if(modelsFeature.SelectedStrategyType == StrategyTypes.GageScanCalibration)
            {
                GageScanCalibration gageCalibration = new GageScanCalibration();
                gageCalibration.DefinedPath = false;
                circle.SelectedStrategy = gageCalibration;
            }

            return circle;

        }
    }
}
