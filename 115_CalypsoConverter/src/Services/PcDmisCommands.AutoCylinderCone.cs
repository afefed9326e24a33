/*
 * Builds auto cylinder and auto cone measurement elements from a converted feature model. Each
 * method copies nominal geometry, angles, clearance moves and sampling counts from the feature's
 * Geo and strategy, and fills in fixed defaults wherever a nullable value is missing. It then
 * attaches a strategy object chosen by SelectedStrategyType and returns the element typed as
 * Element. The cylinder builder also reworks rows, hits, depth and end offset for helix
 * strategies, and in the Default case copies nominal hits from the strategy paths. The two methods
 * share no state.
 */
using System;
using System.Windows;
using RalraNor.PcdmisAutomationHelper.Interfaces;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using CalypsoConverter.Models.Features;
using CalypsoConverter.Models;
using Vector = RalraNor.PcdmisAutomationHelper.ClassLibrary.Vector;
using Point = RalraNor.PcdmisAutomationHelper.ClassLibrary.Point;
using Feature = CalypsoConverter.Models.Features.Feature;

namespace CalypsoConverter.Services
{
    public partial class PcDmisCommands
    {
        /// <summary>
        /// Fills a new AutoCylinder in a fixed order: geometry, angles, moves, sampling, helix
        /// adjustments, then strategy. That order matters because the helix block overwrites
        /// RowsNum, HitsNum, ProbeDirection, Depth and EndOffset set earlier, and the Default case
        /// reads the final RowsNum and HitsNum.
        /// </summary>
        public static Element createAutoCylinder(Feature modelsFeature)
        {
            AutoCylinder autoFeature = new AutoCylinder();
            autoFeature.ID = modelsFeature.ID;

            var geo = modelsFeature.Geo;
            autoFeature.updateFeatureCenter(geo);
            autoFeature.AngleVector = new Vector(geo.vx.I, geo.vx.J, geo.vx.K);

            autoFeature.TheoDiam = modelsFeature.Geo.diameter ?? 0;

            double height = modelsFeature.Geo.length ?? 0;
            // Only an Out feature keeps a positive height; every other io value, including In,
            // gets it negated. For example, length 20 on an In feature gives TheoHeight -20, and a
            // null length gives 0 either way.
            autoFeature.TheoHeight = modelsFeature.Geo.io == InOut.Out ? height : (height * -1);

            autoFeature.MeasDiam = modelsFeature.Geo.diameter ?? 0;
            // MeasHeight takes the already signed theoretical height, so inner features keep the
            // negative sign here too.
            autoFeature.MeasHeight = autoFeature.TheoHeight;
            autoFeature.Depth = Math.Abs(modelsFeature.strategy.depth ?? 0);
            // End offset is measured from the depth end. With length 20 and endingOffset 2 it is
            // 18; if endingOffset is null the offset is the full absolute length.
            autoFeature.EndOffset = Math.Abs(modelsFeature.Geo.length ?? 0) - Math.Abs(modelsFeature.strategy.endingOffset ?? 0);
            autoFeature.UseTheo = true;

            var starAngleVal = modelsFeature.strategy.startangle ?? 0;
            // A missing range means a full 360 degree sweep. For example, start 30 with range 90
            // gives an end angle of 120.
            var angleRangeVal = modelsFeature.strategy.anglerange ?? 360;
            var endAngleVal = starAngleVal + angleRangeVal;

            autoFeature.StartAngle = starAngleVal;
            autoFeature.EndAngle = endAngleVal;
            autoFeature.AngleVector = new Vector(geo.vx.I, geo.vx.J, geo.vx.K);
            autoFeature.CircularMove = CircularMovesEnum.CIRCULAR;
            // An inner feature maps to CIRCLE_INSIDE and an outer one to CIRCLE_OUTSIDE.
            autoFeature.CircleType = modelsFeature.Geo.io == InOut.In ? CircleTypeEnum.CIRCLE_INSIDE : CircleTypeEnum.CIRCLE_OUTSIDE;
            autoFeature.EnableReMeasure = false;
            // A positive range probes CCW, and a zero or negative range probes CW. A helix
            // strategy replaces this value further down.
            autoFeature.ProbeDirection = angleRangeVal > 0 ? ProbeDirectionEnum.CCW : ProbeDirectionEnum.CW;
            autoFeature.CoordinateType = geo.CoordinateType;
            // Three identical current-alignment entries are added to RemeasFeatID.
            autoFeature.RemeasFeatID.Add("<Current Alignment>");
            autoFeature.RemeasFeatID.Add("<Current Alignment>");
            autoFeature.RemeasFeatID.Add("<Current Alignment>");
            autoFeature.MathType = MathsTypeEnum.LEAST_SQR;
            autoFeature.FindNomsType = FindNomsTypeEnum.NONE;
            autoFeature.ThicknessType = ThicknessTypeEnum.THICKNESS_NONE;
            autoFeature.Thickness = 0;
            autoFeature.AutoWrist = modelsFeature.AutoWrist;

            // other
            autoFeature.VoidDetect = false;
            autoFeature.GraphAanlysis = false;
            autoFeature.LocatorBmp = false;
            autoFeature.LocatorWav = false;
            autoFeature.CommentField = "";
            autoFeature.MeasStrategy = "DEFAULT";
            autoFeature.DisplayProbeParams = true;
            autoFeature.DisplayAdvanceParams = true;


            // Without a clearance distance no avoidance moves are generated. With one, moves are
            // made on both sides at that distance along the feature vector.
            if (!modelsFeature.strategy.clearencedistance.HasValue)
            {
                autoFeature.MoveType = MoveTypeEnum.NO;
            }
            else
            {
                autoFeature.MoveType = MoveTypeEnum.BOTH;
                autoFeature.AvoidanceMoveDistance = modelsFeature.strategy.clearencedistance ?? 10;
                autoFeature.AvoidenseMoveDirection = AvoidenseMoveDirectionEnum.AlongFeatureVecotr;
            }

            // A null levels or hitsperlevel value becomes 0. The Default strategy case treats 0 in
            // either count as "not given" and substitutes its own counts.
            autoFeature.RowsNum = modelsFeature.strategy.levels ?? 0;
            autoFeature.HitsNum = modelsFeature.strategy.hitsperlevel ?? 0;
            autoFeature.SampleMethod = SampleMethodEnum.SAMPLE_HITS;

            // A helix strategy overrides the counts, probe direction, depth and end offset
            // computed above.
            if (modelsFeature.strategy.type == StrategyType.Helix)
            {
                // For a ttp probing strategy the level-based counts stay. For any other probing
                // strategy they come from the rotation count and hits per rotation.
                if (modelsFeature.strategy.probingstrategy != ProbingStrategyType.ttp)
                {
                    autoFeature.RowsNum = modelsFeature.strategy.NumberOfRotations ?? 0;
                    autoFeature.HitsNum = modelsFeature.strategy.HitsPerRotation ?? 0;
                }

                // A missing pitch defaults to 1, and EndOffset below is computed from this value.
                var pitch = modelsFeature.strategy.Pitch ?? 1;
                autoFeature.Pitch = pitch;
                autoFeature.ProbeDirection = modelsFeature.strategy.DirectionOfRotation;
                // For a helix the start level replaces the strategy depth as Depth.
                var startDepth = Math.Abs(modelsFeature.strategy.StartLevel ?? 0);
                autoFeature.Depth = startDepth;
                // A ttp helix places its last row one pitch short of RowsNum pitches. Any other
                // helix spans the full RowsNum pitches, as the two branches below show.
                if (modelsFeature.strategy.probingstrategy == ProbingStrategyType.ttp)
                {
                    // Example: height 20, start level 2, pitch 1.5, 4 rows gives 20 - (2 + 1.5*3)
                    // = 13.5.
                    autoFeature.EndOffset = Math.Abs(height) - (startDepth + pitch * (autoFeature.RowsNum - 1));
                }
                else
                {
                    // With the same numbers (height 20, start 2, pitch 1.5, 4 rows) this gives 20
                    // - (2 + 1.5*4) = 12.
                    autoFeature.EndOffset = Math.Abs(height) - (startDepth + pitch * autoFeature.RowsNum);
                }
            }

            // Types not listed here leave SelectedStrategy as the new AutoCylinder has it. Only
            // the Default case copies explicit BasicHits.
            switch (modelsFeature.SelectedStrategyType)
            {
                case PcdmisAutomationHelper.Strategies.StrategyTypes.AdaptiveCylinderLineScan:
                    PcdmisAutomationHelper.AdaptiveStrategies.AdaptiveCylinderLineScanStrategy autoCylinderLineScanStrategy = new PcdmisAutomationHelper.AdaptiveStrategies.AdaptiveCylinderLineScanStrategy();
                    autoCylinderLineScanStrategy.DefinedPath = false;
                    autoCylinderLineScanStrategy.UseFormTolerance = true;
                    // Fixed form tolerance for the adaptive line scan. It is not taken from the
                    // feature model.
                    autoCylinderLineScanStrategy.FormTolerance = 0.020;
                    autoFeature.SelectedStrategy = autoCylinderLineScanStrategy;
                    break;
                case PcdmisAutomationHelper.Strategies.StrategyTypes.AdaptiveCylinderSpiralScan:
                    PcdmisAutomationHelper.AdaptiveStrategies.AdaptiveCylindeSpiralScanStrategy autoCylinderSpiralScanStrategy = new PcdmisAutomationHelper.AdaptiveStrategies.AdaptiveCylindeSpiralScanStrategy();
                    // prebuild strategy options
                    autoCylinderSpiralScanStrategy.StdDevOutlierMultiple = 3;
                    // The spiral and concentric scans use the same fixed outlier multiple, filter
                    // and UPR values. Only the spiral scan also enables a form tolerance.
                    autoCylinderSpiralScanStrategy.FilterType = WAIToolkit.MathTools.FilterTypeEnum.none;
                    autoCylinderSpiralScanStrategy.UPR = 50;
                    autoCylinderSpiralScanStrategy.UseFormTolerance = true;
                    autoCylinderSpiralScanStrategy.FormTolerance = 0.010;
                    autoFeature.SelectedStrategy = autoCylinderSpiralScanStrategy;
                    break;
                case PcdmisAutomationHelper.Strategies.StrategyTypes.AdaptiveCylinderConcentricCircleScan:
                    PcdmisAutomationHelper.AdaptiveStrategies.AdaptiveCylinderConcentricCircleScanStrategy autoCylinderConStrategy = new PcdmisAutomationHelper.AdaptiveStrategies.AdaptiveCylinderConcentricCircleScanStrategy();
                    autoCylinderConStrategy.StdDevOutlierMultiple = 3;
                    autoCylinderConStrategy.FilterType = WAIToolkit.MathTools.FilterTypeEnum.none;
                    autoCylinderConStrategy.UPR = 50;
                    autoFeature.SelectedStrategy = autoCylinderConStrategy;
                    break;
                case PcdmisAutomationHelper.Strategies.StrategyTypes.CylinderCenteringThreadScanStrategy:
                    PcdmisAutomationHelper.AdaptiveStrategies.CylinderCenteringThreadScanStrategy autoCylinderCenteringThreadScanStrategy = new PcdmisAutomationHelper.AdaptiveStrategies.CylinderCenteringThreadScanStrategy();
                    autoFeature.SelectedStrategy = autoCylinderCenteringThreadScanStrategy;
                    break;
                // The Default case turns the strategy paths into nominal basic hits and limits
                // them to RowsNum times HitsNum.
                case PcdmisAutomationHelper.Strategies.StrategyTypes.Default:
                    // Determine the start and end row values
                    if (autoFeature.RowsNum == 0 || autoFeature.HitsNum == 0)
                    {
                        // Falls back to two rows that share NumberOfPoints between them. For
                        // example, 16 points gives 8 hits per row, and a null NumberOfPoints gives
                        // 0 hits, so no hits are copied.
                        autoFeature.RowsNum = 2;
                        autoFeature.HitsNum = (modelsFeature.strategy.NumberOfPoints ?? 0) / 2;
                    }
                    // totalCount runs across all paths and is never reset, so the cap applies to
                    // the sum of every path's hits.
                    int totalCount = 0;
                    foreach (var path in modelsFeature.strategy.Paths)
                    {
                        foreach (var hit in path.hits)
                        {
                            // The break leaves only the inner loop. Because totalCount has already
                            // reached the cap, every later path also breaks at its first hit. With
                            // 2 rows of 8 hits, the counts 0 through 15 are copied and the rest
                            // are skipped.
                            if (totalCount > (autoFeature.RowsNum * autoFeature.HitsNum - 1))
                            {
                                break;
                            }
                            // One type entry of 0 is added per hit, which keeps BasicHitsType the
                            // same length as BasicHits.
                            autoFeature.BasicHitsType.Add(0);
                            Models.Point point1 = hit.Center;
                            Models.Vector vector1 = hit.Vector;
                            // The hit's single center and vector fill both the first and second
                            // point/vector sets of each BasicHit.
                            autoFeature.BasicHits.Add(new BasicHit(point1.X, point1.Y, point1.Z, vector1.I, vector1.J, vector1.K, point1.X, point1.Y, point1.Z, vector1.I, vector1.J, vector1.K));
                            totalCount++;
                        }
                    }
                    break;
            }
            return autoFeature;
        }

        /// <summary>
        /// Builds an AutoCone the same way as the cylinder, with some differences. Height is never
        /// sign-flipped by io, the cone angle is copied, there is no helix handling, and there is
        /// no Default case that copies basic hits.
        /// </summary>
        public static Element CreateAutoCone(Feature modelsFeature)
        {
            AutoCone autoFeature = new AutoCone();
            var geo = modelsFeature.Geo;
            autoFeature.ID = modelsFeature.ID;
            autoFeature.updateFeatureCenter(geo);
            autoFeature.AngleVector = new Vector(geo.vx.I, geo.vx.J, geo.vx.K);

            autoFeature.TheoDiam = modelsFeature.Geo.diameter ?? 0;
            // Unlike the cylinder, both the theoretical and measured heights keep the sign of
            // length as given, whether the feature is In or Out.
            autoFeature.TheoHeight = geo.length ?? 0;
            // A missing cone angle becomes 0 for both the theoretical and the measured angle.
            autoFeature.TheoAngle = geo.coneAngle ?? 0;
            autoFeature.MeasDiam = modelsFeature.Geo.diameter ?? 0;
            autoFeature.MeasHeight = geo.length ?? 0;
            autoFeature.MeasAngle = geo.coneAngle ?? 0;
            autoFeature.CircleType = geo.io == InOut.In ? CircleTypeEnum.CIRCLE_INSIDE : CircleTypeEnum.CIRCLE_OUTSIDE;

            var starAngleVal = modelsFeature.strategy.startangle ?? 0;
            var angleRangeVal = modelsFeature.strategy.anglerange ?? 360;
            var endAngleVal = starAngleVal + angleRangeVal;

            autoFeature.StartAngle = starAngleVal;
            autoFeature.EndAngle = endAngleVal;
            autoFeature.AngleVector = new Vector(geo.vx.I, geo.vx.J, geo.vx.K);
            autoFeature.CircularMove = CircularMovesEnum.CIRCULAR;
            autoFeature.CoordinateType = geo.CoordinateType;
            autoFeature.RemeasFeatID.Add("<Current Alignment>");
            autoFeature.RemeasFeatID.Add("<Current Alignment>");
            autoFeature.RemeasFeatID.Add("<Current Alignment>");
            autoFeature.MathType = MathsTypeEnum.LEAST_SQR;
            autoFeature.FindNomsType = FindNomsTypeEnum.NONE;
            autoFeature.ThicknessType = ThicknessTypeEnum.THICKNESS_NONE;
            autoFeature.Thickness = 0;

            autoFeature.AutoWrist = modelsFeature.AutoWrist;

            // other
            autoFeature.VoidDetect = false;
            autoFeature.GraphAanlysis = false;
            autoFeature.LocatorBmp = false;
            autoFeature.LocatorWav = false;
            autoFeature.CommentField = "";
            autoFeature.MeasStrategy = "DEFAULT";
            autoFeature.DisplayProbeParams = true;
            autoFeature.DisplayAdvanceParams = true;

            // A null levels or hitsperlevel value becomes 0. Nothing in this method replaces those
            // zeros, unlike the cylinder's Default case.
            autoFeature.RowsNum = modelsFeature.strategy.levels ?? 0;
            autoFeature.HitsNum = modelsFeature.strategy.hitsperlevel ?? 0;
            autoFeature.Depth = Math.Abs(modelsFeature.strategy.depth ?? 0);
            // Same rule as the cylinder: length 20 with endingOffset 2 gives an end offset of 18.
            autoFeature.EndOffset = Math.Abs(modelsFeature.Geo.length ?? 0) - Math.Abs(modelsFeature.strategy.endingOffset ?? 0);

            // Clearance handling matches the cylinder. Moves on both sides happen only when a
            // clearance distance is present.
            if (!modelsFeature.strategy.clearencedistance.HasValue)
            {
                autoFeature.MoveType = MoveTypeEnum.NO;
            }
            else
            {
                autoFeature.MoveType = MoveTypeEnum.BOTH;
                autoFeature.AvoidanceMoveDistance = modelsFeature.strategy.clearencedistance ?? 10;
                autoFeature.AvoidenseMoveDirection = AvoidenseMoveDirectionEnum.AlongFeatureVecotr;
            }

            autoFeature.SampleMethod = SampleMethodEnum.SAMPLE_HITS;
            // These three flags are set only on the cone element.
            autoFeature.AutoOnErrorType = false;
            autoFeature.ReadPosition = false;
            autoFeature.DisplayHits = false;

            // A positive angle range probes CCW, and any other range probes CW. No later step
            // changes this for cones.
            autoFeature.ProbeDirection = angleRangeVal > 0 ? ProbeDirectionEnum.CCW : ProbeDirectionEnum.CW;

            autoFeature.CircleType = geo.io == InOut.In ? CircleTypeEnum.CIRCLE_INSIDE : CircleTypeEnum.CIRCLE_OUTSIDE;

            // Only the two adaptive cone scans attach a strategy object. Any other type returns
            // the cone without one.
            switch (modelsFeature.SelectedStrategyType)
            {
                case PcdmisAutomationHelper.Strategies.StrategyTypes.AdaptiveConeLineScan:
                    PcdmisAutomationHelper.AdaptiveStrategies.AdaptiveConeLineScanStrategy autoUpLinescanStrategy = new PcdmisAutomationHelper.AdaptiveStrategies.AdaptiveConeLineScanStrategy();
                    autoUpLinescanStrategy.DefinedPath = false;
                    autoUpLinescanStrategy.UseFormTolerance = true;
                    autoUpLinescanStrategy.FormTolerance = 0.020;
                    autoFeature.SelectedStrategy = autoUpLinescanStrategy;
                    break;
                case PcdmisAutomationHelper.Strategies.StrategyTypes.AdaptiveConeConcentricCircleScan:
                    PcdmisAutomationHelper.AdaptiveStrategies.AdaptiveConeConcentricCircleScanStrategy autoUpSpiralscanStrategy = new PcdmisAutomationHelper.AdaptiveStrategies.AdaptiveConeConcentricCircleScanStrategy();
                    // The concentric circle scan combines the line scan's path and form tolerance
                    // settings with the outlier, filter and UPR values used for the cylinder
                    // scans.
                    autoUpSpiralscanStrategy.DefinedPath = false;
                    autoUpSpiralscanStrategy.UseFormTolerance = true;
                    autoUpSpiralscanStrategy.FormTolerance = 0.020;
                    autoUpSpiralscanStrategy.StdDevOutlierMultiple = 3;
                    autoUpSpiralscanStrategy.FilterType = WAIToolkit.MathTools.FilterTypeEnum.none;
                    autoUpSpiralscanStrategy.UPR = 50;
                    autoFeature.SelectedStrategy = autoUpSpiralscanStrategy;
                    break;
            }
            return autoFeature;
        }
    }
}
