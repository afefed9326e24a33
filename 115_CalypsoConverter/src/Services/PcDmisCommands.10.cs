using System;
using System.Collections.Generic;
using System.Linq;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using PCDLRN;
using CalypsoConverter.Models;
using CalypsoConverter.Helpers;
using CalypsoConverter.Models.Features;
using RalraNor.PcdmisAutomationHelper.Services;
using Feature = CalypsoConverter.Models.Features.Feature;
using Point = CalypsoConverter.Models.Point;
using Vector = CalypsoConverter.Models.Vector;

/// <summary>
/// Designed to abstract PC-DMIS.
/// </summary>
namespace CalypsoConverter.Services
{
    public partial class PcDmisCommands
    {
        /// <summary>
        /// Maps a StrategyType to a specific ConstructedCircleTypeEnum.
        /// </summary>
        /// <remarks>
        /// This dictionary acts as a lookup table, enabling the conversion of parameters to PC-DMIS specific enums.
        /// This approach eliminates the need for multiple conditional statements, promoting cleaner and more maintainable code.
        /// </remarks>

        private static Dictionary<StrategyType, ConstructedCircleTypeEnum> ConsCircleTypeMap = new Dictionary<StrategyType, ConstructedCircleTypeEnum>
        {
            { StrategyType.Intersect, ConstructedCircleTypeEnum.Intersect},
            { StrategyType.ConeCircle, ConstructedCircleTypeEnum.RPTO },
            { StrategyType.Reverse, ConstructedCircleTypeEnum.Projection },
            { StrategyType.RecallPoints, ConstructedCircleTypeEnum.Projection },
            { StrategyType.BfReComp, ConstructedCircleTypeEnum.Direct }
        };
            /// <summary>
            /// Each map holds only the strategies that have a target equivalent, so a lookup on any
            /// other key throws KeyNotFoundException unless the caller checks first.
            /// </summary>
            private static Dictionary<StrategyType, ConstructedPlaneTypeEnum> ConsPlaneTypeMap = new Dictionary<StrategyType, ConstructedPlaneTypeEnum>
        {
            { StrategyType.Mid, ConstructedPlaneTypeEnum.Center },
            { StrategyType.Reverse, ConstructedPlaneTypeEnum.Projection },
            { StrategyType.TranslatedPlane, ConstructedPlaneTypeEnum.Direct }
        };
        private static Dictionary<StrategyType, ConstructedLineTypeEnum> ConsLineTypeMap = new Dictionary<StrategyType, ConstructedLineTypeEnum>
        {
            { StrategyType.Intersect, ConstructedLineTypeEnum.Intersect },
            { StrategyType.PRTO, ConstructedLineTypeEnum.PRTO },
            { StrategyType.PROJ, ConstructedLineTypeEnum.SlicingPlane },
            { StrategyType.Reverse, ConstructedLineTypeEnum.Polygon },
            { StrategyType.Mid, ConstructedLineTypeEnum.DefineByCenters },
            { StrategyType.CAST, ConstructedLineTypeEnum.Cast }
        };
        private static Dictionary<StrategyType, ConstructedPointTypeEnum> ConsPointTypeMap = new Dictionary<StrategyType, ConstructedPointTypeEnum>
        {
            { StrategyType.Pierce, ConstructedPointTypeEnum.Pierce },
            { StrategyType.Intersect, ConstructedPointTypeEnum.Intersect },
            { StrategyType.Orig, ConstructedPointTypeEnum.AverageOfPtsAndCons },
            { StrategyType.PROJ, ConstructedPointTypeEnum.Projection },
            { StrategyType.CAST, ConstructedPointTypeEnum.Cast }
        };

        /// <summary>
        /// Only intersection is mapped for constructed ellipses.
        /// </summary>
        private static Dictionary<StrategyType, ConstructedEllipseTypeEnum> ConsEllipseTypeMap = new Dictionary<StrategyType, ConstructedEllipseTypeEnum>
        {
            { StrategyType.Intersect, ConstructedEllipseTypeEnum.Intersect},
        };

        private static Dictionary<StrategyType, ConstructedCylinderTypeEnum> ConsCylinderTypeMap = new Dictionary<StrategyType, ConstructedCylinderTypeEnum>
        {
            { StrategyType.Reverse, ConstructedCylinderTypeEnum.Projection}
        };

        private static Dictionary<StrategyType, ConstructedConeTypeEnum> ConsConeTypeMap = new Dictionary<StrategyType, ConstructedConeTypeEnum>
        {
            { StrategyType.RecallPoints, ConstructedConeTypeEnum.RawCone }
        };
        /// <summary>
        /// Builds a one-hit measured point whose theoretical and measured values are both the
        /// source geometry, since no measured data exists at conversion time.
        /// </summary>
        public static Element CreateMeasuredPoint(Feature modelsFeature)
        {
            var geo = modelsFeature.Geo;
            // This approach vector is used for both the theoretical and measured parts of the
            // single hit, while TheoPoint and MeasPoint keep the unflipped normal.
            double hitLdx = -1 * geo.vz.I;
            // The hit approach vector is the reverse of the feature normal, so the probe travels
            // into the surface; a normal of (0, 0, 1) gives an approach of (0, 0, -1).
            double hitLdy = -1 * geo.vz.J;
            double hitLdz = -1 * geo.vz.K;
            MeasuredPoint measuredPoint = new MeasuredPoint
            {
                ID = modelsFeature.ID,
                CoordinateType = geo.CoordinateType,
                TheoPoint = new VectorPoint(geo.Center.X, geo.Center.Y, geo.Center.Z, geo.vz.I, geo.vz.J, geo.vz.K),
                MeasPoint = new VectorPoint(geo.Center.X, geo.Center.Y, geo.Center.Z, geo.vz.I, geo.vz.J, geo.vz.K),
                Hits = new BasicHits
                    {
                        new BasicHit(
                            geo.Center.X, geo.Center.Y, geo.Center.Z, hitLdx, hitLdy, hitLdz,
                            geo.Center.X, geo.Center.Y, geo.Center.Z, hitLdx, hitLdy, hitLdz,
                            LearnModeEnum.Automatic
                        )
                    }
            };

            return measuredPoint;
        }
        /// <summary>
        /// Builds a measured circle whose measured values equal its nominal ones; hits come from
        /// the strategy, and without hits the circle gets an empty hit list.
        /// </summary>
        public static Element CreateMeasuredCircle(Feature modelsFeature)
        {
            var geo = modelsFeature.Geo;

            // A missing diameter becomes 0.0, and the measured diameter copies it because only
            // nominal values are known here.
            double theoDiameter = modelsFeature.Geo.diameter ?? 0.0;
            double measDiameter = theoDiameter;
            // WorkPlane and ConsBest are mapped from the source strategy type, then cast to int
            // and on to the target enums, so the returned value must be a valid member of those
            // enums.
            int workPlane = (int)GetPcDmisEnumEntityFromOrigStrategy("WorkPlane", modelsFeature.strategy.Type);
            int bestfitMathType = (int)GetPcDmisEnumEntityFromOrigStrategy("ConsBest", modelsFeature.strategy.Type);
            // Any value other than In, including an unset one, is treated as an external circle.
            CircularFeatureTypeEnum circularFeatureType = (modelsFeature.Geo.io == CalypsoConverter.Models.InOut.In
                ? CircularFeatureTypeEnum.Internal
                : CircularFeatureTypeEnum.External);
            double startAngle = modelsFeature.strategy.startangle ?? 0;
            // EndAngle is absolute, not a span: a start of 30 with a range of 90 gives an end of
            // 120, and with neither value set the arc runs from 0 to 360.
            double endAngle = startAngle + (modelsFeature.strategy.anglerange ?? 360);

            MeasuredCircle measuredCircle = new MeasuredCircle
            {
                ID = modelsFeature.ID,
                UID = "",
                CoordinateType = geo.CoordinateType,
                MeasPoint = new VectorPoint(geo.Center.X, geo.Center.Y, geo.Center.Z, geo.vz.I, geo.vz.J, geo.vz.K),
                TheoPoint = new VectorPoint(geo.Center.X, geo.Center.Y, geo.Center.Z, geo.vz.I, geo.vz.J, geo.vz.K),
                TheoDiameter = theoDiameter,
                MeasDiameter = measDiameter,
                WorkPlane = (WorkPlaneTypeEnum)workPlane,
                BestfitMathType = (BesifitMathTypeEnum)bestfitMathType,
                CircularFeatureType = circularFeatureType,
                StartAngle = startAngle,
                EndAngle = endAngle,
            };

            BasicHits basicHits = new BasicHits();

            // A null hit list leaves basicHits empty rather than failing, so Hits is never null on
            // the returned feature.
            if (modelsFeature.strategy.Hits != null)
            {
                foreach (var hit in modelsFeature.strategy.Hits)
                {
                    Point p = hit.Center;
                    Vector v = hit.Vector;

                    basicHits.Add(
                        new BasicHit(
                            new VectorPoint(p.X, p.Y, p.Z, v.I, v.J, v.K),
                            new VectorPoint(p.X, p.Y, p.Z, v.I, v.J, v.K),
                            LearnModeEnum.Automatic
                        ));
                }
            }

            measuredCircle.Hits = basicHits;

            return measuredCircle;
        }
        /// <summary>
        /// Builds a measured plane the same way as a circle: measured values equal nominal ones,
        /// and hits are copied from the strategy, or left empty when there are none.
        /// </summary>
        public static Element CreateMeasuredPlane(Feature modelsFeature)
        {
            var geo = modelsFeature.Geo;

            MeasuredPlane measuredPlane = new MeasuredPlane
            {
                ID = modelsFeature.ID,
                UID = "",
                CoordinateType = geo.CoordinateType,
                MeasPoint = new VectorPoint(geo.Center.X, geo.Center.Y, geo.Center.Z, geo.vz.I, geo.vz.J, geo.vz.K),
                TheoPoint = new VectorPoint(geo.Center.X, geo.Center.Y, geo.Center.Z, geo.vz.I, geo.vz.J, geo.vz.K),
                DisplayType = PlaneDisplayTypeEnum.Plane1
            };

            BasicHits basicHits = new BasicHits();

            if (modelsFeature.strategy.Hits != null)
            {
                foreach (var hit in modelsFeature.strategy.Hits)
                {
                    Point p = hit.Center;
                    Vector v = hit.Vector;

                    basicHits.Add(
                        new BasicHit(
                            new VectorPoint(p.X, p.Y, p.Z, v.I, v.J, v.K),
                            new VectorPoint(p.X, p.Y, p.Z, v.I, v.J, v.K),
                            LearnModeEnum.Automatic
                        ));
                }
            }

            measuredPlane.Hits = basicHits;

            return measuredPlane;
        }
    }

    /// <summary>
    /// Probe service wraps helper service on import.
    /// </summary>
    /// <remarks>
    /// This class is a static wrapper around the GetAvailableProbeNames method from ProbeTipService, checking whether a probe file is available.
    /// </remarks>
    public static class PcDmisProbeService
    {
        /// <summary>
        /// Checks the probe against the names available on the target system; requiredProbeName
        /// must not be null, because ToLower would then throw.
        /// </summary>
        public static bool IsProbeAvailable(Application app, string requiredProbeName)
        {
            List<string> probeNames = ProbeTipService.GetAvailableProbeNames(app);
            string theProbeName = requiredProbeName + ".prb";
            theProbeName = theProbeName.ToLower();
            // The lookup is an exact, case-sensitive match on the lowered name plus ".prb", so it
            // finds a probe only if GetAvailableProbeNames returns lowercase names with that
            // extension; an empty required name still yields ".prb".
            return probeNames.Contains(theProbeName);
        }
    }
}
