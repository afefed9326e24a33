/*
 * Turns a parsed feature model into constructed-feature elements of the automation library:
 * circles, planes, lines, points, generic features, ellipses, cylinders and sets. Most factories
 * pick a construction type from a strategy-keyed map and, when the strategy is not in that map,
 * fall back to a recompensated best-fit or plain best-fit type chosen by shouldUseRecomp.
 * Theoretical geometry is filled from Geo, mostly only when the strategy marks theos as
 * user-defined. References then come either verbatim from strategy.recalls as expressions or from
 * getReferenceIds. CreateConstructedPoint rewrites the model's strategy type to Recall, so later
 * readers of that feature see the changed value.
 */
using CalypsoConverter.Models;
using System;
using System.Collections.Generic;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using RalraNor.PcdmisAutomationHelper.Interfaces;
using EndLoop = RalraNor.PcdmisAutomationHelper.ClassLibrary.EndLoop;
using VectorPoint = RalraNor.PcdmisAutomationHelper.ClassLibrary.VectorPoint;
using Vector = RalraNor.PcdmisAutomationHelper.ClassLibrary.Vector;
using Point = RalraNor.PcdmisAutomationHelper.ClassLibrary.Point;

namespace CalypsoConverter.Services
{
    public partial class PcDmisCommands
    {
        /// <summary>
        /// Builds a new end-loop element on each call and shares no state with the other factories.
        /// </summary>
        public static EndLoop CreateEndLoop()
        {
            return new EndLoop();
        }

        /// <summary>
        /// Picks the recompensated variant for the fallback types. Lines and 3D lines always get
        /// false, and a RecallPoints strategy always gets true. Otherwise the result is true only
        /// if every reference is a point, which includes an empty reference list. For example,
        /// references [Point, Circle] return false when the Circle is reached.
        /// </summary>
        static bool shouldUseRecomp(Models.Features.Feature modelsFeature)
        {
            if (modelsFeature.FeatureType == FeatureType.Line || modelsFeature.FeatureType == FeatureType.Line3d) return false;

            if (modelsFeature.strategy.type == StrategyType.RecallPoints) return true;
            foreach (var refFeature in modelsFeature.ReferenceFeatures)
            {
                if (refFeature.FeatureType != FeatureType.Point) return false;
            }
            return true;
        }

        public static Element CreateConstructedCircle(Models.Features.Feature modelsFeature)
        {
            Models.Features.Geo modelsGeo = modelsFeature.Geo;
            // A mapped strategy type wins; otherwise the shape of the references decides. For
            // example, an unmapped strategy with three point references resolves to
            // CONST_BFRE_CIRCLE, and one with a circle among its references resolves to
            // CONST_BF_CIRCLE.
            ConstructedCircleTypeEnum circleType = ConsCircleTypeMap.ContainsKey(modelsFeature.strategy.type) ?
                 ConsCircleTypeMap[modelsFeature.strategy.type] : shouldUseRecomp(modelsFeature) ? ConstructedCircleTypeEnum.CONST_BFRE_CIRCLE : ConstructedCircleTypeEnum.CONST_BF_CIRCLE;

            // TheoPoint uses Geo.Center and the vz axis only when theos are user-defined, and it
            // stays null otherwise. A missing diameter becomes 0 for both theo and measured
            // values, and any io other than In maps to OUT.
            ConstructedCircle constCircle = new ConstructedCircle()
            {
                Type = circleType,
                ID = modelsFeature.ID,
                CoordinateType = modelsGeo.CoordinateType,
                TheoPoint = modelsFeature.strategy.UserDefinedTheos ? new VectorPoint(modelsGeo.Center.X, modelsGeo.Center.Y, modelsGeo.Center.Z,
                modelsGeo.vz.I, modelsGeo.vz.J, modelsGeo.vz.K) : null,
                TheoDiameter = modelsGeo.diameter ?? 0,
                MeasDiameter = modelsGeo.diameter ?? 0,
                InOutType = modelsGeo.io == InOut.In ? InOutTypeEnum.IN : InOutTypeEnum.OUT,
                UserDefinedTheos = modelsFeature.strategy.UserDefinedTheos,
            };

            // A cone circle gets a cone method only when ConeMethod is present; otherwise
            // ConstructedMethod is left unset. The cone is read from ReferenceFeatures[0], so this
            // path needs at least one reference.
            if (modelsFeature.strategy.type == StrategyType.ConeCircle)
            {
                if (modelsFeature.strategy.ConeMethod != null)
                {
                    // CircularType and RefPoint are plain casts from the model's values, so the
                    // numeric values of those model enums must line up with the library enums.
                    constCircle.ConstructedMethod = new CircleConeMethod()
                    {
                        RefId = modelsFeature.ReferenceFeatures[0].ID,
                        CircularType = (ConstructedCircleCircularTypeEnum)modelsFeature.strategy.ConeMethod.Type,
                        TraceValue = modelsFeature.strategy.ConeMethod.Trace,
                        TraceValueExpression = modelsFeature.strategy.ConeMethod.TraceExpression,
                        RefPoint = (ConstructedCircleConeRefPointTypeEnum)modelsFeature.strategy.ConeMethod.ConeCircleRefType,
                        RefVector = ConstructedCircleConeRefVectorTypeEnum.CONE_VECTOR
                    };
                }
            }
            else
            {
                // Every non-cone circle gets a 2D least-squares best fit with outlier removal and
                // filtering switched off. The 3.0 multiplier is stored alongside RemoveOutliers =
                // false.
                constCircle.ConstructedMethod = new CircleBestFitMethod()
                {
                    RemoveOutliers = false,
                    OutlierStdDevMultiplier = 3.0,
                    UseFilter = false,
                    CutoffWavelength = 0,
                    TwoDThreeDType = TwoDThreeDTypeEnum.TwoD,
                    BestFitMathType = BesifitMathTypeEnum.LEAST_SQR
                };
            }

            // Only a RecallPoints circle built from exactly one cylinder stores its references as
            // expressions. Every other case goes to RefIds, including hit-range strings built from
            // several point features.
            if (modelsFeature.strategy.type == StrategyType.RecallPoints && modelsFeature.ReferenceFeatures.Count == 1 && modelsFeature.ReferenceFeatures[0].FeatureType == FeatureType.Cylinder)
                constCircle.RefIdsExpression.AddRange(getReferenceIds(modelsFeature));
            else
                constCircle.RefIds.AddRange(getReferenceIds(modelsFeature));

            return constCircle;
        }

        /// <summary>
        /// Builds the reference list for the factories that do not take recalls verbatim, and
        /// returns an empty list when ReferenceFeatures is null.
        /// </summary>
        static List<string> getReferenceIds(Models.Features.Feature modelsFeature)
        {
            List<string> refIds = new List<string>();

            if (modelsFeature.ReferenceFeatures == null) return refIds;

            if (modelsFeature.strategy.type == StrategyType.RecallPoints)
            {
                // For RecallPoints, a circle taken from a cylinder level yields one ITEM
                // expression on the first reference; for example, a cylinder "CYL1" at level 2
                // gives "CYL1.ITEM[Circle2]". Otherwise each reference yields its full hit range,
                // e.g. "P1.HIT[1..P1.NUMHITS]".
                if (modelsFeature.isConstrucCircleFromCylLevel())
                    refIds.Add($"{modelsFeature.ReferenceFeatures[0].ID}.ITEM[Circle{modelsFeature.ReferenceCylinderLevel}]");
                else
                    foreach (Models.Features.Feature refFeature in modelsFeature.ReferenceFeatures)
                        refIds.Add($"{refFeature.ID}.HIT[1..{refFeature.ID}.NUMHITS]");
            }
            else
                foreach (Models.Features.Feature refFeature in modelsFeature.ReferenceFeatures) refIds.Add(refFeature.ID);

            return refIds;
        }

        public static Element CreateConstructedPlane(Models.Features.Feature modelsFeature)
        {
            Models.Features.Geo modelsGeo = modelsFeature.Geo;

            // The type is resolved the same way as for circles: a map hit first, then the BFRE or
            // BF fallback.
            ConstructedPlaneTypeEnum planeType = ConsPlaneTypeMap.ContainsKey(modelsFeature.strategy.type) ?
                 ConsPlaneTypeMap[modelsFeature.strategy.type] : shouldUseRecomp(modelsFeature) ? ConstructedPlaneTypeEnum.CONST_BFRE_PLANE : ConstructedPlaneTypeEnum.CONST_BF_PLANE;

            ConstructedPlane constPlane = new ConstructedPlane()
            {
                Type = planeType,
                ID = modelsFeature.ID,
                CoordinateType = modelsGeo.CoordinateType,
                TheoPoint = modelsFeature.strategy.UserDefinedTheos ? new VectorPoint(modelsGeo.Center.X, modelsGeo.Center.Y, modelsGeo.Center.Z,
                modelsGeo.vz.I, modelsGeo.vz.J, modelsGeo.vz.K) : null,
                DisplayType = ConstructedPlaneDisplayTypeEnum.None,
                UserDefinedTheos = modelsFeature.strategy.UserDefinedTheos
            };

            // Only a resolved CONST_BF_PLANE gets the translated standard-deviation method, using
            // the strategy's multiple. BFRE and the other mapped types leave ConstructedMethod
            // unset.
            if (planeType == ConstructedPlaneTypeEnum.CONST_BF_PLANE)
                constPlane.ConstructedMethod = new PlaneTranslatedMethod
                {
                    MethodType = ConstructedPlaneTranslatedMethodTypeEnum.STANDARD_DEVIATION,
                    StandardDeviationMultiple = modelsFeature.strategy.StandardDeviationMultiple
                };

            // With expression recalls, strategy.recalls.recalls is copied as it stands and
            // getReferenceIds is not consulted.
            if (modelsFeature.strategy.RecallsUseExpression)
                constPlane.RefIdsExpression.AddRange(modelsFeature.strategy.recalls.recalls);
            else
                constPlane.RefIds.AddRange(getReferenceIds(modelsFeature));

            return constPlane;
        }

        public static Element CreateConstructedLine(Models.Features.Feature modelsFeature)
        {
            Models.Features.Geo modelsGeo = modelsFeature.Geo;
            Models.Features.Strategy strategy = modelsFeature.strategy;

            // Only an explicit ThreeD maps to ThreeD; every other value of the model's flag
            // becomes TwoD.
            var type = modelsFeature.TwoDThreeDType == TwoDThreeDEnum.ThreeD ? TwoDThreeDTypeEnum.ThreeD : TwoDThreeDTypeEnum.TwoD;

            ConstructedLineTypeEnum lineType = ConsLineTypeMap.ContainsKey(strategy.type) ?
                 ConsLineTypeMap[strategy.type] : shouldUseRecomp(modelsFeature) ? ConstructedLineTypeEnum.CONST_BFRE_LINE : ConstructedLineTypeEnum.CONST_BF_LINE;

            // Lines are always unbounded and always use a best fit with outliers and filtering
            // off. The 2D/3D choice made above is passed into that best fit.
            ConstructedLine constLine = new ConstructedLine()
            {
                Type = lineType,
                ID = modelsFeature.ID,
                CoordinateType = modelsGeo.CoordinateType,
                BoundType = BoundTypeEnum.UNBOUNDED,
                ConstructedMethod = new BestFitMethod()
                {
                    TwoDThreeDType = type,
                    RemoveOutliers = false,
                    OutlierStdDevMultiplier = 3.0,
                    UseFilter = false,
                    CutoffWavelength = 0,
                },
                UserDefinedTheos = false
            };

            if (constLine.UserDefinedTheos)
            {
                if (modelsFeature.strategy.type == StrategyType.PROJ)
                    constLine.TheoVector = new Vector(modelsGeo.vz.I, modelsGeo.vz.J, modelsGeo.vz.K);
                else
                    constLine.TheoVector = new Vector(modelsGeo.vx.I, modelsGeo.vx.J, modelsGeo.vx.K);
                constLine.TheoStartPoint = new Point(modelsGeo.Center.X, modelsGeo.Center.Y, modelsGeo.Center.Z);
                constLine.SurfaceVector = new Vector(modelsGeo.vy.I, modelsGeo.vy.J, modelsGeo.vy.K);
            }

            if (modelsFeature.strategy.RecallsUseExpression)
                constLine.RefIdsExpression.AddRange(modelsFeature.strategy.recalls.recalls);
            else
                constLine.RefIds.AddRange(getReferenceIds(modelsFeature));

            return constLine;
        }

        /// <summary>
        /// A mapped strategy type wins. Otherwise a single reference gives a cast point, and any
        /// other count gives a mid point, including zero or three references. For example, two
        /// point references produce CONST_MID_POINT.
        /// </summary>
        static ConstructedPointTypeEnum getConsPointType(Models.Features.Feature modelsFeature)
        {
            if (ConsPointTypeMap.ContainsKey(modelsFeature.strategy.type))
                return ConsPointTypeMap[modelsFeature.strategy.type];

            if (modelsFeature.ReferenceFeatures.Count != 1)
                return ConstructedPointTypeEnum.CONST_MID_POINT;

            return ConstructedPointTypeEnum.CONST_CAST_POINT;
        }

        public static Element CreateConstructedPoint(Models.Features.Feature modelsFeature)
        {
            Models.Features.Geo modelsGeo = modelsFeature.Geo;
            // The type is resolved before the strategy is rewritten below, so the map lookup sees
            // the original strategy type.
            var type = getConsPointType(modelsFeature);

            ConstructedPoint constPoint = new ConstructedPoint
            {
                ID = modelsFeature.ID,
                CoordinateType = modelsGeo.CoordinateType,
                TheoPoint = modelsFeature.strategy.UserDefinedTheos ? new VectorPoint(modelsGeo.Center.X, modelsGeo.Center.Y, modelsGeo.Center.Z,
                modelsGeo.vz.I, modelsGeo.vz.J, modelsGeo.vz.K) : null,
                UserDefinedTheos = modelsFeature.strategy.UserDefinedTheos,
                Type = type
            };

            // This overwrites the caller's model. Because it runs before getReferenceIds, a
            // RecallPoints point takes the plain-ID branch rather than the hit-range branch, and
            // any later reader of this feature sees Recall.
            modelsFeature.strategy.type = StrategyType.Recall;
            if (modelsFeature.strategy.RecallsUseExpression)
                constPoint.RefIdsExpression.AddRange(modelsFeature.strategy.recalls.recalls);
            else
                constPoint.RefIds.AddRange(getReferenceIds(modelsFeature));

            // Cast points drop the user-defined flag after construction. A TheoPoint assigned
            // above is kept on the element.
            if (constPoint.Type == ConstructedPointTypeEnum.CONST_CAST_POINT)
                constPoint.UserDefinedTheos = false;

            return constPoint;
        }

        /// <summary>
        /// The generic feature type comes from the caller rather than from a map. The nominal and
        /// measured formulas are copied as they stand. Unlike the other factories, a missing
        /// diameter or length stays null here instead of becoming 0.
        /// </summary>
        public static Element CreateConstructedGeneric(GenericFeatureTypeEnum type, Models.Features.Feature modelsFeature)
        {
            Models.Features.Geo modelsGeo = modelsFeature.Geo;

            ConstructedGeneric constGeneric = new ConstructedGeneric()
            {
                ID = modelsFeature.ID,
                CoordinateType = modelsGeo.CoordinateType,
                GenericFeatureType = type,

                Theo_X_Expr = modelsGeo.NomXFormula,
                Theo_Y_Expr = modelsGeo.NomYFormula,
                Theo_Z_Expr = modelsGeo.NomZFormula,

                Meas_X_Expr = modelsGeo.MeasXFormula,
                Meas_Y_Expr = modelsGeo.MeasYFormula,
                Meas_Z_Expr = modelsGeo.MeasZFormula,

                TheoDiamExpr = modelsGeo.NomDFormula,
                MeasDiamExpr = modelsGeo.MeasDFormula,

                TheoDiam = modelsGeo.diameter,
                TheoLength = modelsGeo.length,

                DisplayDiameter = true,
                
                UserDefinedTheos = modelsFeature.strategy.UserDefinedTheos,

                InOutType = modelsGeo.io == InOut.In ? InOutTypeEnum.IN : InOutTypeEnum.OUT,
            };

            // Vector formulas are taken only when at least three are present, and the first three
            // become I, J and K. Any extra entries are ignored, and a shorter list leaves the
            // vector expressions unset.
            if (modelsGeo.NominalVectorFormula != null && modelsGeo.NominalVectorFormula.Count >= 3)
            {
                constGeneric.Theo_I_Expr = modelsGeo.NominalVectorFormula[0];
                constGeneric.Theo_J_Expr = modelsGeo.NominalVectorFormula[1];
                constGeneric.Theo_K_Expr = modelsGeo.NominalVectorFormula[2];
            }
            if (modelsGeo.MeasuredVectorFormula != null && modelsGeo.MeasuredVectorFormula.Count >= 3)
            {
                constGeneric.Meas_I_Expr = modelsGeo.MeasuredVectorFormula[0];
                constGeneric.Meas_J_Expr = modelsGeo.MeasuredVectorFormula[1];
                constGeneric.Meas_K_Expr = modelsGeo.MeasuredVectorFormula[2];
            }

            // Points are set for every strategy except Generic, where they are set only when theos
            // are user-defined. The measured point, diameter and length mirror the theoretical
            // ones.
            if (modelsFeature.strategy.type != StrategyType.Generic || constGeneric.UserDefinedTheos)
            {
                constGeneric.TheoPoint = new VectorPoint(modelsGeo.Center.X, modelsGeo.Center.Y, modelsGeo.Center.Z,
                    modelsGeo.vz.I, modelsGeo.vz.J, modelsGeo.vz.K);
                constGeneric.MeasPoint = new VectorPoint(modelsGeo.Center.X, modelsGeo.Center.Y, modelsGeo.Center.Z,
                    modelsGeo.vz.I, modelsGeo.vz.J, modelsGeo.vz.K);
                constGeneric.MeasDiam = constGeneric.TheoDiam;
                constGeneric.MeasLength = constGeneric.TheoLength;
            }

            return constGeneric;
        }

        public static Element CreateConstructedEllipse(Models.Features.Feature modelsFeature)
        {
            Models.Features.Geo modelsGeo = modelsFeature.Geo;
            // The ellipse type follows the same map-then-fallback rule as the circle.
            ConstructedEllipseTypeEnum ellipseType = ConsEllipseTypeMap.ContainsKey(modelsFeature.strategy.type) ?
                 ConsEllipseTypeMap[modelsFeature.strategy.type] : shouldUseRecomp(modelsFeature) ? ConstructedEllipseTypeEnum.CONST_BFRE_ELLIPSE : ConstructedEllipseTypeEnum.CONST_BF_ELLIPSE;

            // Geo.diameter becomes the theoretical major axis, with 0 when it is missing. No
            // constructed method is assigned to ellipses.
            ConstructedEllipse constEllipse = new ConstructedEllipse()
            {
                Type = ellipseType,
                ID = modelsFeature.ID,
                CoordinateType = modelsGeo.CoordinateType,
                TheoPoint = modelsFeature.strategy.UserDefinedTheos ? new VectorPoint(modelsGeo.Center.X, modelsGeo.Center.Y, modelsGeo.Center.Z,
                modelsGeo.vz.I, modelsGeo.vz.J, modelsGeo.vz.K) : null,
                InOutType = modelsGeo.io == InOut.In ? InOutTypeEnum.IN : InOutTypeEnum.OUT,
                UserDefinedTheos = modelsFeature.strategy.UserDefinedTheos,
                TheoMajorAxis = modelsFeature.Geo.diameter ?? 0,
            };

            if (modelsFeature.strategy.RecallsUseExpression)
                constEllipse.RefIdsExpression.AddRange(modelsFeature.strategy.recalls.recalls);
            else
                constEllipse.RefIds.AddRange(getReferenceIds(modelsFeature));
            return constEllipse;
        }

        public static Element CreateConstructedCylinder(Models.Features.Feature modelsFeature)
        {
            Models.Features.Geo modelsGeo = modelsFeature.Geo;
            // The cylinder type follows the same map-then-fallback rule.
            ConstructedCylinderTypeEnum cylType = ConsCylinderTypeMap.ContainsKey(modelsFeature.strategy.type) ?
                 ConsCylinderTypeMap[modelsFeature.strategy.type] : shouldUseRecomp(modelsFeature) ? ConstructedCylinderTypeEnum.CONST_BFRE_CYLINDER : ConstructedCylinderTypeEnum.CONST_BF_CYLINDER;

            // A missing diameter or length becomes 0. Center and vz feed TheoPoint only for
            // user-defined theos.
            ConstructedCylinder constCylinder = new ConstructedCylinder()
            {
                Type = cylType,
                ID = modelsFeature.ID,
                CoordinateType = modelsGeo.CoordinateType,
                TheoPoint = modelsFeature.strategy.UserDefinedTheos ? new VectorPoint(modelsGeo.Center.X, modelsGeo.Center.Y, modelsGeo.Center.Z,
                modelsGeo.vz.I, modelsGeo.vz.J, modelsGeo.vz.K) : null,
                InOutType = modelsGeo.io == InOut.In ? InOutTypeEnum.IN : InOutTypeEnum.OUT,
                TheoDiameter = modelsFeature.Geo.diameter ?? 0,
                TheoLength = modelsFeature.Geo.length ?? 0,
                UserDefinedTheos = modelsFeature.strategy.UserDefinedTheos,
            };

            if (modelsFeature.strategy.RecallsUseExpression)
                constCylinder.RefIdsExpression.AddRange(modelsFeature.strategy.recalls.recalls);
            else
                constCylinder.RefIds.AddRange(getReferenceIds(modelsFeature));

            return constCylinder;
        }

        public static Element CreateConstructedSet(Models.Features.Feature modelsFeature)
        {
            Models.Features.Geo modelsGeo = modelsFeature.Geo;

            // A set carries no construction type and no theoretical geometry: only the ID,
            // coordinate type, theo flag and references.
            ConstructedSet constSet = new ConstructedSet()
            {
                ID = modelsFeature.ID,
                CoordinateType = modelsGeo.CoordinateType,
                UserDefinedTheos = modelsFeature.strategy.UserDefinedTheos
            };

            if (modelsFeature.strategy.RecallsUseExpression)
                constSet.RefIdsExpression.AddRange(modelsFeature.strategy.recalls.recalls);
            else
                constSet.RefIds.AddRange(getReferenceIds(modelsFeature));

            return constSet;
        }
    }
}
