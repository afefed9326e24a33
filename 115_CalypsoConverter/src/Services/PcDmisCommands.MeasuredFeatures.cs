/*
 * Turns converter feature models into measured-feature objects from the PC-DMIS automation helper
 * library, and checks whether a named probe file is available to a running PC-DMIS application.
 * The factory methods read the feature's nominal geometry and strategy, then write the same values
 * into both the theoretical and the measured slots, so the result describes nominal data rather
 * than real measurements. The static maps pair converter strategy types with PC-DMIS
 * constructed-feature enums, one map per feature kind. None of the methods keep state between
 * calls.
 */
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
using VectorPoint = RalraNor.PcdmisAutomationHelper.ClassLibrary.VectorPoint;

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
            { StrategyType.Intersect, ConstructedCircleTypeEnum.CONST_INT_CIRCLE},
            { StrategyType.ConeCircle, ConstructedCircleTypeEnum.CONST_CONE_CIRCLE },
            { StrategyType.Reverse, ConstructedCircleTypeEnum.CONST_REV_CIRCLE },
            { StrategyType.RecallPoints, ConstructedCircleTypeEnum.CONST_BF_CIRCLE },
            { StrategyType.BfReComp, ConstructedCircleTypeEnum.CONST_BFRE_CIRCLE }
        };
            /// <summary>
            /// Holds only three plane strategies. Reverse also appears in the circle, line and
            /// cylinder maps, so the same strategy resolves to a different enum depending on which
            /// map is read.
            /// </summary>
            private static Dictionary<StrategyType, ConstructedPlaneTypeEnum> ConsPlaneTypeMap = new Dictionary<StrategyType, ConstructedPlaneTypeEnum>
        {
            { StrategyType.Mid, ConstructedPlaneTypeEnum.CONST_MID_PLANE },
            { StrategyType.Reverse, ConstructedPlaneTypeEnum.CONST_REV_PLANE },
            { StrategyType.TranslatedPlane, ConstructedPlaneTypeEnum.CONST_TRANSLATED_PLANE }
        };
        /// <summary>
        /// Line strategies include PRTO, PROJ and CAST. The same spellings are reused as keys in
        /// the point map for point constructions.
        /// </summary>
        private static Dictionary<StrategyType, ConstructedLineTypeEnum> ConsLineTypeMap = new Dictionary<StrategyType, ConstructedLineTypeEnum>
        {
            { StrategyType.Intersect, ConstructedLineTypeEnum.CONST_INT_LINE },
            { StrategyType.PRTO, ConstructedLineTypeEnum.CONST_PRTO_LINE },
            { StrategyType.PROJ, ConstructedLineTypeEnum.CONST_PROJ_LINE },
            { StrategyType.Reverse, ConstructedLineTypeEnum.CONST_REV_LINE },
            { StrategyType.Mid, ConstructedLineTypeEnum.CONST_MID_LINE },
            { StrategyType.CAST, ConstructedLineTypeEnum.CONST_CAST_LINE }
        };
        /// <summary>
        /// Pierce and Orig are keyed only here. Intersect, PROJ and CAST are shared with the line
        /// map.
        /// </summary>
        private static Dictionary<StrategyType, ConstructedPointTypeEnum> ConsPointTypeMap = new Dictionary<StrategyType, ConstructedPointTypeEnum>
        {
            { StrategyType.Pierce, ConstructedPointTypeEnum.CONST_PIERCE_POINT },
            { StrategyType.Intersect, ConstructedPointTypeEnum.CONST_INT_POINT },
            { StrategyType.Orig, ConstructedPointTypeEnum.CONST_ORIG_POINT },
            { StrategyType.PROJ, ConstructedPointTypeEnum.CONST_PROJ_POINT },
            { StrategyType.CAST, ConstructedPointTypeEnum.CONST_CAST_POINT }
        };

        /// <summary>
        /// A single entry, so Intersect is the only strategy paired with an ellipse construction.
        /// </summary>
        private static Dictionary<StrategyType, ConstructedEllipseTypeEnum> ConsEllipseTypeMap = new Dictionary<StrategyType, ConstructedEllipseTypeEnum>
        {
            { StrategyType.Intersect, ConstructedEllipseTypeEnum.CONST_INT_ELLIPSE},
        };

        /// <summary>
        /// Reverse is the only strategy paired with a cylinder construction.
        /// </summary>
        private static Dictionary<StrategyType, ConstructedCylinderTypeEnum> ConsCylinderTypeMap = new Dictionary<StrategyType, ConstructedCylinderTypeEnum>
        {
            { StrategyType.Reverse, ConstructedCylinderTypeEnum.CONST_REV_CYLINDER}
        };

        /// <summary>
        /// RecallPoints is paired with the best-fit cone here, just as it is paired with the
        /// best-fit circle in the circle map.
        /// </summary>
        private static Dictionary<StrategyType, ConstructedConeTypeEnum> ConsConeTypeMap = new Dictionary<StrategyType, ConstructedConeTypeEnum>
        {
            { StrategyType.RecallPoints, ConstructedConeTypeEnum.CONST_BF_CONE }
        };
        /// <summary>
        /// Builds a measured point with exactly one hit at the nominal centre. Theoretical and
        /// measured values are identical.
        /// </summary>
        public static Element CreateMeasuredPoint(Feature modelsFeature)
        {
            var geo = modelsFeature.Geo;
            // The hit approach vector is the negated surface normal. For example, vz (0, 0, 1)
            // gives a hit direction of (0, 0, -1).
            double hitLdx = -1 * geo.vz.I;
            double hitLdy = -1 * geo.vz.J;
            double hitLdz = -1 * geo.vz.K;
            // TheoPoint and MeasPoint keep the un-negated normal. Only the hit carries the
            // reversed direction.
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
                            LearnModeEnum.NORMAL, true
                        )
                    }
            };

            return measuredPoint;
        }
        public static Element CreateMeasuredCircle(Feature modelsFeature)
        {
            var geo = modelsFeature.Geo;

            // A missing diameter becomes 0.0. The measured diameter simply copies the nominal one.
            double theoDiameter = modelsFeature.Geo.diameter ?? 0.0;
            double measDiameter = theoDiameter;
            // Both enum values come from the same lookup, using a string key plus the strategy
            // type. They are then cast through int into the helper library's enums when the circle
            // is built.
            int workPlane = (int)GetPcDmisEnumEntityFromOrigStrategy("WorkPlane", modelsFeature.strategy.type);
            int bestfitMathType = (int)GetPcDmisEnumEntityFromOrigStrategy("ConsBest", modelsFeature.strategy.type);
            // Any io value other than In, including Out, yields OUT.
            CircularFeatureTypeEnum circularFeatureType = (modelsFeature.Geo.io == CalypsoConverter.Models.InOut.In
                ? CircularFeatureTypeEnum.IN
                : CircularFeatureTypeEnum.OUT);
            double startAngle = modelsFeature.strategy.startangle ?? 0;
            // The end angle is an offset from the start, not an absolute angle. For example, start
            // 30 and range 90 give 30 to 120. With both values missing, the arc runs from 0 to
            // 360.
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

            // Hits are collected separately and attached after construction. A null strategy hit
            // list therefore leaves the circle with an empty collection, never a null one.
            BasicHits basicHits = new BasicHits();

            if (modelsFeature.strategy.Hits != null)
            {
                foreach (var hit in modelsFeature.strategy.Hits)
                {
                    Point p = hit.Center;
                    Vector v = hit.Vector;

                    // Each strategy hit becomes one BasicHit whose theoretical and measured points
                    // match. Unlike the point factory, the hit vector is used as given, without
                    // negation.
                    basicHits.Add(
                        new BasicHit(
                            new VectorPoint(p.X, p.Y, p.Z, v.I, v.J, v.K),
                            new VectorPoint(p.X, p.Y, p.Z, v.I, v.J, v.K),
                            LearnModeEnum.NORMAL, true
                        ));
                }
            }

            measuredCircle.Hits = basicHits;

            return measuredCircle;
        }
        /// <summary>
        /// Builds a measured plane from the nominal centre and normal, with display turned off.
        /// Hits are gathered the same way as for circles.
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
                DisplayType = PlaneDisplayTypeEnum.NONE
            };

            BasicHits basicHits = new BasicHits();

            // With no strategy hits, the plane gets an empty hit collection rather than null.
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
                            LearnModeEnum.NORMAL, true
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
        /// Appends the .prb extension before lowercasing the whole name, so "Tip1" becomes
        /// "tip1.prb".
        /// </summary>
        public static bool IsProbeAvailable(Application app, string requiredProbeName)
        {
            List<string> probeNames = ProbeTipService.GetAvailableProbeNames(app);
            string theProbeName = requiredProbeName + ".prb";
            theProbeName = theProbeName.ToLower();
            // List.Contains compares strings exactly. A match therefore needs the list to hold
            // that lowercase file name, extension included.
            return probeNames.Contains(theProbeName);
        }
    }
}
