/*
 * Converts measurement features and dimensions from the converter's models into PC-DMIS
 * automation-helper elements: constructed cones and spheres, and geometric tolerance commands for
 * flatness, circularity, straightness, cylindricity, perpendicularity, parallelism, angularity and
 * position. Each public Create method builds a new element and copies the model's ID, GD&T
 * standard, tolerance and units. It also sets fixed display and output options, attaches the
 * referenced features and returns the result as a ClassLibrary.Element. Private helpers turn
 * boundary-symbol strings into BoundarySymbolType, axis enums into unit vectors and letters, and
 * build position segments. The methods are static and keep no state between calls, so they can be
 * called in any order.
 */
using CalypsoConverter.Models;
using CalypsoConverter.Models.Dimensions;
using PCDLRN;
using System;
using System.Collections.Generic;
using CalypsoConverter.Models.Features;
using PcdmisAutomationHelper.GeoTolCommands;
using GeoTolObj = PcdmisAutomationHelper.GeoTolCommands;
using ClassLibrary = RalraNor.PcdmisAutomationHelper.ClassLibrary;
using CalypsoConverter.Exceptions;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;
using RalraNor.PcdmisAutomationHelper.Interfaces;
using Vector = RalraNor.PcdmisAutomationHelper.ClassLibrary.Vector;
using VectorPoint = RalraNor.PcdmisAutomationHelper.ClassLibrary.VectorPoint;

namespace CalypsoConverter.Services
{
    public partial class PcDmisCommands
    {

        public static ClassLibrary.Element CreateConstructedCone(Models.Features.Feature modelsFeature)
        {
            var geo = modelsFeature.Geo;

            // The cone type comes from ConsConeTypeMap when that dictionary has an entry for
            // strategy.type. Otherwise shouldUseRecomp decides between CONST_BFRE_CONE (true) and
            // CONST_BF_CONE (false).
            ConstructedConeTypeEnum type = ConsConeTypeMap.ContainsKey(modelsFeature.strategy.type) ? ConsConeTypeMap[modelsFeature.strategy.type] : (shouldUseRecomp(modelsFeature) ? ConstructedConeTypeEnum.CONST_BFRE_CONE : ConstructedConeTypeEnum.CONST_BF_CONE);
            var cone = new ConstructedCone();
            cone.Type = type;
            cone.ID = modelsFeature.ID;
            cone.CoordinateType = geo.CoordinateType;
            // A theoretical point is attached only for user-defined theoreticals, built from the
            // model's center and its vz direction; otherwise TheoPoint stays null.
            cone.TheoPoint = modelsFeature.strategy.UserDefinedTheos ? new VectorPoint(geo.Center.X, geo.Center.Y, geo.Center.Z, geo.vz.I, geo.vz.J, geo.vz.K) : null;
            cone.InOutType = geo.io == Models.InOut.In ? InOutTypeEnum.IN : InOutTypeEnum.OUT;

            // Both end diameters receive the same model diameter. A missing diameter or length
            // becomes 0 rather than leaving the value unset.
            cone.TheoDiameter1 = modelsFeature.Geo.diameter ?? 0;
            cone.TheoDiameter2 = modelsFeature.Geo.diameter ?? 0;
            cone.TheoLength = modelsFeature.Geo.length ?? 0;
            cone.UserDefinedTheos = modelsFeature.strategy.UserDefinedTheos;

            var retCone = cone;

            // Only one reference list is filled. Recall expressions are copied verbatim into
            // RefIdsExpression, while the non-expression path takes the IDs that getReferenceIds
            // returns into RefIds.
            if (modelsFeature.strategy.RecallsUseExpression)
            {
                retCone.RefIdsExpression.AddRange(modelsFeature.strategy.recalls.recalls);
            }
            else
            {
                retCone.RefIds.AddRange(getReferenceIds(modelsFeature));
            }

            return retCone;
        }

        public static ClassLibrary.Element CreateConstructedSphere(Models.Features.Feature modelsFeature)
        {
            var geo = modelsFeature.Geo;

            var sphere = new ConstructedSphere();
            // Unlike the cone, the sphere type does not depend on the strategy; it is always a
            // best-fit construction.
            sphere.Type = ConstructedSphereTypeEnum.CONST_BF_SPHERE;
            sphere.ID = modelsFeature.ID;
            sphere.TheoDiameter = modelsFeature.Geo.diameter ?? 0;
            sphere.CoordinateType = geo.CoordinateType;
            sphere.InOutType = geo.io == Models.InOut.In ? InOutTypeEnum.IN : InOutTypeEnum.OUT;
            // Same rule as for the cone: a point and vector are given only when the strategy marks
            // the theoreticals as user-defined.
            sphere.TheoPoint = modelsFeature.strategy.UserDefinedTheos ? new VectorPoint(geo.Center.X, geo.Center.Y, geo.Center.Z, geo.vz.I, geo.vz.J, geo.vz.K) : null;
            sphere.UserDefinedTheos = modelsFeature.strategy.UserDefinedTheos;

            var retSphere = sphere;

            // References follow the same either-or rule as the cone: expression recalls or
            // resolved IDs, never both.
            if (modelsFeature.strategy.RecallsUseExpression)
            {
                retSphere.RefIdsExpression.AddRange(modelsFeature.strategy.recalls.recalls);
            }
            else
            {
                retSphere.RefIds.AddRange(getReferenceIds(modelsFeature));
            }

            return retSphere;

        }

        public static ClassLibrary.Element CreateGeolTolFlatness(Models.Dimensions.Flatness dim)
        {
            var geoTol = new GeoTolObj.GeoTolFlatness();
            geoTol.ID = dim.ID;
            geoTol.StandardType = dim.GdtStardard;
            geoTol.IsPerUnit = dim.PerUnit;
            // Both form-tolerance slots are filled from the single upper tolerance; a null upper
            // tolerance gives 0.
            geoTol.FormTolerance1 = dim.uppertol ?? 0;
            geoTol.FormTolerance2 = dim.uppertol ?? 0;
            geoTol.RefIDs.Add(dim.RefFeature1Id);
            geoTol.Units = (UNITTYPE)(dim.Units);
            geoTol.ShowExpanded = true;
            geoTol.OutputType = ENUM_DIM_OUTPUTTYPE.DIMOUTPUT_BOTH;
            // Per-unit area dimensions come from the two partial lengths, each defaulting to 0,
            // and the per-unit area is always square.
            geoTol.PerUnitLength = dim.PartialLength1 ?? 0;
            geoTol.PerUnitWidth = dim.PartialLength2 ?? 0;
            geoTol.PerUnitShape = GeoTolObj.PerUnitShapeEnum.PerUnitShapeSquare;
            // Textual analysis reporting is switched off for both segments so that only the
            // standard output is produced.
            geoTol.Segment1AnalysisOption.IsReportTextual = false;
            geoTol.Segment2AnalysisOption.IsReportTextual = false;
            return geoTol;
        }

        public static ClassLibrary.Element CreateGeoTolCircularity(Models.Dimensions.Circularity dim)
        {
            var geoTol = new GeoTolObj.GeoTolCircularity();
            geoTol.ID = dim.ID;
            geoTol.StandardType = dim.GdtStardard;
            // Circularity carries one form tolerance. The zone is fitted by least squares, and
            // clearing LocalSizeOption means no local size evaluation is requested.
            geoTol.FormTolerance1 = dim.uppertol ?? 0;
            geoTol.RefIDs.Add(dim.RefFeature1Id);
            geoTol.TolZoneMathType = FeatureFittingMathType.LeastSquares;
            geoTol.Size.LocalSizeOption = null;
            geoTol.ShowExpanded = true;
            geoTol.Units = (UNITTYPE)(dim.Units);
            geoTol.OutputType = ENUM_DIM_OUTPUTTYPE.DIMOUTPUT_BOTH;
            geoTol.Segment1AnalysisOption.IsReportTextual = false;
            geoTol.EnableDFOutput = false;
            return geoTol;
        }

        public static ClassLibrary.Element CreateGeoTolStraightness(Models.Dimensions.Straightness dim)
        {

            var geoTol = new GeoTolObj.GeoTolStraightness();
            geoTol.ID = dim.ID;
            geoTol.StandardType = dim.GdtStardard;
            // Straightness takes a single per-unit length from PartialLength, defaulting to 0, and
            // copies the upper tolerance into both segments.
            geoTol.IsPerunit = dim.PerUnit;
            geoTol.Segment1Tolerance = dim.uppertol ?? 0;
            geoTol.Segment2Tolerance = dim.uppertol ?? 0;
            geoTol.RefIDs.Add(dim.RefFeature1Id);
            geoTol.Units = (UNITTYPE)(dim.Units);
            geoTol.ShowExpanded = true;
            geoTol.OutputType = ENUM_DIM_OUTPUTTYPE.DIMOUTPUT_BOTH;
            geoTol.PerunitLength = dim.PartialLength ?? 0;
            geoTol.Segment1AnalysisOption.IsReportTextual = false;
            geoTol.Segment2AnalysisOption.IsReportTextual = false;
            return geoTol;
        }

        public static ClassLibrary.Element CreateGeoTolCylindricity(Models.Dimensions.Cylindricity dim)
        {
            var geoTol = new GeoTolObj.GeoTolCylindricity();
            geoTol.ID = dim.ID;
            geoTol.StandardType = dim.GdtStardard;
            // Cylindricity uses only the first segment, with no per-unit option and feature-size
            // output disabled.
            geoTol.Segment1Tolerance = dim.uppertol ?? 0;
            geoTol.RefIDs.Add(dim.RefFeature1Id);
            geoTol.Units = (UNITTYPE)(dim.Units);
            geoTol.ShowExpanded = true;
            geoTol.OutputType = ENUM_DIM_OUTPUTTYPE.DIMOUTPUT_BOTH;
            geoTol.Segment1AnalysisOption.IsReportTextual = false;
            geoTol.Size.LocalSizeOption = null;
            geoTol.EnableDFOutput = false;
            return geoTol;
        }

        public static ClassLibrary.Element CreateGeoTolPerpendicularity(Models.Dimensions.Perpendicularity dim)
        {
            var geoTol = new GeoTolObj.GeoTolPerpendicularity();
            geoTol.ID = dim.ID;
            geoTol.StandardType = dim.GdtStardard;
            // Only the datum IDs are copied. PrimaryDatum and SecondaryDatum must be non-null
            // here, or dereferencing them throws a NullReferenceException.
            geoTol.PrimaryDatum = dim.PrimaryDatum.ID;
            geoTol.SecondaryDatum = dim.SecondaryDatum.ID;
            geoTol.Segment1Tolerance = dim.uppertol ?? 0;
            geoTol.RefIDs.Add(dim.RefFeature1Id);
            geoTol.Units = (UNITTYPE)(dim.Units);
            geoTol.ShowExpanded = true;
            geoTol.OutputType = ENUM_DIM_OUTPUTTYPE.DIMOUTPUT_BOTH;
            geoTol.Segment1AnalysisOption.IsReportTextual = false;
            geoTol.Size.LocalSizeOption = null;
            geoTol.EnableDFOutput = false;
            return geoTol;
        }

        public static ClassLibrary.Element CreateGeoTolParallelism(Models.Dimensions.Parallelism dim)
        {
            var geoTol = new GeoTolObj.GeoTolParallelism();
            geoTol.ID = dim.ID;
            geoTol.StandardType = dim.GdtStardard;
            // Parallelism copies the same datums and tolerance as perpendicularity and can
            // additionally take size information from the feature.
            geoTol.PrimaryDatum = dim.PrimaryDatum.ID;
            geoTol.SecondaryDatum = dim.SecondaryDatum.ID;
            geoTol.Segment1Tolerance = dim.uppertol ?? 0;
            geoTol.RefIDs.Add(dim.RefFeature1Id);
            geoTol.Units = (UNITTYPE)(dim.Units);
            geoTol.ShowExpanded = true;
            geoTol.OutputType = ENUM_DIM_OUTPUTTYPE.DIMOUTPUT_BOTH;
            geoTol.Segment1AnalysisOption.IsReportTextual = false;
            geoTol.Size.LocalSizeOption = null;
            geoTol.EnableDFOutput = false;
            // When the dimension carries feature info, its boundary symbol becomes the segment's
            // material condition and its size tolerances are copied. Without it, these properties
            // are not assigned here.
            if (dim.DimensionFeatureInfo != null)
            {
                geoTol.Segment1Boundary = convertBoundaySymbolToBoundarySymbolType(dim.DimensionFeatureInfo.BoundarySymbol);
                geoTol.Size.SizeUpperTolerance = dim.DimensionFeatureInfo.UpperTolerance;
                geoTol.Size.SizeLowerTolerance = dim.DimensionFeatureInfo.LowerTolerance;
            }

            return geoTol;
        }

        private static bool isAxisFeature(FeatureType type)
        {
            // True for the feature types that have an axis rather than a surface: cylinder, cone
            // and 3D line.
            return (type == FeatureType.Cylinder || type == FeatureType.Cone || type == FeatureType.Line3d);
        }

        public static ClassLibrary.Element CreateGeoTolAngularity(Models.Dimensions.Angularity dim)
        {
            var geoTol = new GeoTolObj.GeoTolAngularity();
            geoTol.ID = dim.ID;
            geoTol.StandardType = dim.GdtStardard;
            // Angularity follows the parallelism pattern: two datum IDs, one segment tolerance and
            // optional size info from DimensionFeatureInfo.
            geoTol.PrimaryDatum = dim.PrimaryDatum.ID;
            geoTol.SecondaryDatum = dim.SecondaryDatum.ID;
            geoTol.Segment1Tolerance = dim.uppertol ?? 0;
            geoTol.RefIDs.Add(dim.RefFeature1Id);
            geoTol.Units = (UNITTYPE)(dim.Units);
            geoTol.ShowExpanded = true;
            geoTol.OutputType = ENUM_DIM_OUTPUTTYPE.DIMOUTPUT_BOTH;
            geoTol.Segment1AnalysisOption.IsReportTextual = false;
            geoTol.Size.LocalSizeOption = null;
            geoTol.EnableDFOutput = false;
            if (dim.DimensionFeatureInfo != null)
            {
                geoTol.Segment1Boundary = convertBoundaySymbolToBoundarySymbolType(dim.DimensionFeatureInfo.BoundarySymbol);
                geoTol.Size.SizeUpperTolerance = dim.DimensionFeatureInfo.UpperTolerance;
                geoTol.Size.SizeLowerTolerance = dim.DimensionFeatureInfo.LowerTolerance;
            }

            if (dim.ToleranceZone == Models.Dimensions.ToleranceZoneType.Rec && isAxisFeature(dim.RefFeature1.FeatureType))
            {
                geoTol.ToleranceZoneType = GeoTolObj.ToleranceZoneType.PLANAR;
            }
            else
            {
                geoTol.ToleranceZoneType = GeoTolObj.ToleranceZoneType.PLANAR;
            }

            return geoTol;
        }


        private static BoundarySymbolType convertBoundaySymbolToBoundarySymbolType(string bdSymbol)
        {
            // Null or empty means regardless of feature size (RFS).
            if (string.IsNullOrEmpty(bdSymbol)) return BoundarySymbolType.RFS;
            // The comparison ignores case, so "mmc" maps to MMB and "Lmc" to LMB. Any other text,
            // including "MMC " with a trailing space, falls through to RFS.
            if (string.Compare(bdSymbol, "MMC", true) == 0)
            {
                return BoundarySymbolType.MMB;
            }
            else if (string.Compare(bdSymbol, "LMC", true) == 0)
            {
                return BoundarySymbolType.LMB;
            }
            return BoundarySymbolType.RFS;
        }

        private static Vector convertZoneOrientationToVector(Models.Dimensions.AxisType type)
        {
            // X, Y and Z map to the matching unit vector. Any other enum value falls back to the Z
            // axis (0,0,1).
            switch (type)
            {
                case Models.Dimensions.AxisType.X:
                    return new Vector(1.0d, 0.0d, 0.0d);
                case Models.Dimensions.AxisType.Y:
                    return new Vector(0.0d, 1.0d, 0.0d);
                case Models.Dimensions.AxisType.Z:
                    return new Vector(0.0d, 0.0d, 1.0d);
                default:
                    return new Vector(0.0d, 0.0d, 1.0d);
            }
        }

        private static List<Models.Dimensions.AxisType> getAxisList(Models.Dimensions.Dimension dim)
        {
            var list = new List<Models.Dimensions.AxisType>();
            // Diametric and spherical zones use every axis in ToleranceZonePlane, while a planar
            // zone uses only ZoneOrientation. Any other shape gives an empty list.
            if (dim.ToleranceZoneShape == ToleranceZoneShape.Diametric || dim.ToleranceZoneShape == ToleranceZoneShape.Spherical)
            {
                list.AddRange(dim.ToleranceZonePlane);
            }
            else if (dim.ToleranceZoneShape == ToleranceZoneShape.Planar)
            {
                list.Add(dim.ZoneOrientation);
            }
            return list;
        }

        private static List<string> getAxisNames(Models.Dimensions.Dimension dim)
        {
            var list = new List<string>();

            var _axisList = getAxisList(dim);
            // Each axis becomes one letter, so the result has one entry per axis; for example,
            // planes [X, Z] give ["X", "Z"]. An axis value outside X/Y/Z adds an empty string.
            foreach (var axis in _axisList) {
                string txtAxis = "";
                switch (axis)
                {
                    case Models.Dimensions.AxisType.X:
                        txtAxis = "X";
                        break;
                    case Models.Dimensions.AxisType.Y:
                        txtAxis = "Y";
                        break;
                    case Models.Dimensions.AxisType.Z:
                        txtAxis = "Z";
                        break;
                }

                list.Add(txtAxis);
            }

            return list;
        }

        private static GeoTolPositionSegment createSegmentWithSpecifiedDatums(Models.Dimensions.CompositeTolerance segTolerance, Models.Dimensions.DimensionFeatureInfo dimInfo, Models.Dimensions.Dimension dim)
        {
            // Datums are filled by position. With two datum names the tertiary datum is null, and
            // with none all three are null.
            var datums = segTolerance.Datums;
            var segment = new GeoTolObj.GeoTolPositionSegment()
            {
                PrimaryDatum = (datums.Count > 0 ? new GeoTolObj.GeoTolDatum() { Name = datums[0], MaterialBoundary = convertBoundaySymbolToBoundarySymbolType(dim.DatumsFeatureInfo[0].BoundarySymbol) } : null),
                SecondaryDatum = (datums.Count > 1 ? new GeoTolObj.GeoTolDatum() { Name = datums[1], MaterialBoundary = convertBoundaySymbolToBoundarySymbolType(dim.DatumsFeatureInfo[1].BoundarySymbol) } : null),
                TertiaryDatum = (datums.Count > 2 ? new GeoTolObj.GeoTolDatum() { Name = datums[2], MaterialBoundary = convertBoundaySymbolToBoundarySymbolType(dim.DatumsFeatureInfo[2].BoundarySymbol) } : null),
                Tolerance = segTolerance.Tolerance,
                SummaryAxis = getAxisNames(dim),
                ToleranceZoneType = (GeoTolObj.ToleranceZoneType)dim.ToleranceZoneShape,
                OrientationVector = convertZoneOrientationToVector(dim.ZoneOrientation),
                SegmentBoundary = (dimInfo == null ? BoundarySymbolType.RFS : convertBoundaySymbolToBoundarySymbolType(dimInfo.BoundarySymbol)),
                IsProjectedZoneUsed = (dimInfo != null && dimInfo.IsProjectedZoneUsed),
                ProjectedZone = (dimInfo == null ? 0.0d : dimInfo.ProjectedZone)
            };

            return segment;
        }

        public static ClassLibrary.Element CreateGeoTolPosition(Models.Dimensions.Position dim)
        {
            var geoTol = new GeoTolObj.GeoTolPosition();
            geoTol.ID = dim.ID;
            geoTol.StandardType = dim.GdtStardard;
            geoTol.EnableDFOutput = false;
            geoTol.DatumTolerances = new List<DatumTolerance>();

            // Datum sizes are reported when any of the first three datum infos has a boundary
            // symbol. This reads indexes 0 to 2, so DatumsFeatureInfo needs at least three
            // entries.
            geoTol.ReportDatumSize = 
                                    !string.IsNullOrEmpty(dim.DatumsFeatureInfo[0].BoundarySymbol) ||
                                    !string.IsNullOrEmpty(dim.DatumsFeatureInfo[1].BoundarySymbol) ||
                                    !string.IsNullOrEmpty(dim.DatumsFeatureInfo[2].BoundarySymbol);
            geoTol.Units = (UNITTYPE)(dim.Units);
            geoTol.ShowExpanded = true;
            geoTol.OutputType = ENUM_DIM_OUTPUTTYPE.DIMOUTPUT_BOTH;

            // Index is the datum's 1-based slot and is incremented for every datum, including
            // skipped RFS ones. For example, boundaries [none, MMC, none] produce a single
            // DatumTolerance with Index 2.
            int index = 1;
            foreach (var datum in dim.DatumsFeatureInfo)
            {
                // Only datums with an MMC or LMC modifier get a datum tolerance entry.
                if (convertBoundaySymbolToBoundarySymbolType(datum.BoundarySymbol) != BoundarySymbolType.RFS)
                {

                geoTol.DatumTolerances.Add(new DatumTolerance()
                {
                    LowerTolerance = datum.LowerTolerance,
                    UpperTolerance = datum.UpperTolerance,
                    Index = index
                });
                }
                
                index++;
            }

            // Size starts with zero tolerances. It is overwritten only when feature info is found
            // below.
            geoTol.Size = new GeoTolSize()
            {
                LocalSizeOption = null,
                SizeUpperTolerance = 0,
                SizeLowerTolerance = 0
            };
            // For a bore pattern, the pattern's own feature info takes precedence over the
            // dimension's feature info.
            var _fInfo = dim.BorePatternData == null ? dim.DimensionFeatureInfo : dim.BorePatternData.FeatureInfo;
            if (_fInfo != null)
            {
                // Feature-size output is enabled only when size tolerances are actually available.
                geoTol.EnableDFOutput = true;
                geoTol.Size.SizeUpperTolerance = _fInfo.UpperTolerance;
                geoTol.Size.SizeLowerTolerance = _fInfo.LowerTolerance;
            }

            // The first segment is built from the three main datum IDs and the upper tolerance
            // (null gives 0), so all three datum objects must be non-null. The datum list always
            // has three entries here, so the helper fills primary, secondary and tertiary.
            geoTol.Segments.Add(createSegmentWithSpecifiedDatums(new Models.Dimensions.CompositeTolerance() { Datums = new List<string> { dim.PrimaryDatum.ID, dim.SecondaryDatum.ID, dim.TertiaryDatum.ID }, Tolerance = dim.uppertol ?? 0}, _fInfo, dim));
            // Each composite tolerance adds one more segment, in list order after the main one.
            // All segments share the same feature info and zone settings from the dimension.
            foreach (var dTol in dim.CompositeTolerances)
            {
                geoTol.Segments.Add(createSegmentWithSpecifiedDatums(dTol, _fInfo, dim));
            };

            // A bore pattern references all of its features, while a plain position references
            // only the first feature.
            if (dim.BorePatternData != null)
            {
                geoTol.RefIDs.AddRange(dim.BorePatternData.Features);
            }
            else
            {
                geoTol.RefIDs.Add(dim.RefFeature1Id);
            }


            return geoTol;
        }
    }
}
