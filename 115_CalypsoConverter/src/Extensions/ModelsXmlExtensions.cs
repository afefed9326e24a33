using CalypsoConverter.Models;
using CalypsoConverter.Models.Dimensions;
using CalypsoConverter.Models.Features;
using CalypsoConverter.Services;
using System;
using System.Collections.Generic;
using System.Linq;
using System.Text.RegularExpressions;
using Xml = CalypsoConverter.Models.Xml;
using CoordinateTypeEnum = RalraNor.PcdmisAutomationHelper.ClassLibrary.CoordinateTypeEnum;

namespace CalypsoConverter.Extensions
{
    /// <summary>
    /// Stateless apart from the two static lookup dictionaries near the end, so its methods can be
    /// called in any order and from any caller.
    /// </summary>
    public static class ModelsXmlExtensions
    {
        /// <summary>
        /// Convert a XML application model to a MeasureRoutine model that the Measure Routine Generator application uses.
        /// </summary>        
        public static MeasureRoutine ToMeasureRoutine(this Xml.Conv_AFM xmlRoot)
        {
            // Each list keeps the order of its XML source because Select maps items one to one.
            return new MeasureRoutine()
            {
                Part = xmlRoot.part.ToPart(),
                GlobalParameters = xmlRoot.globalparameters.ToGlobalParameters(),
                CoordinateSystems = xmlRoot.csys_data.CsysList.Select(s => s.ToCoordinateSystem()).ToList(),
                Features = xmlRoot.me_data.MeList.Select(m => m.ToFeature()).ToList(),
                Dimensions = xmlRoot.pmi_data.Pmis.Select(p => p.ToDimension()).ToList(),
            };
        }

        /// <summary>
        /// Convert a xml App model part to part model that the Measure Routine Generator use
        /// </summary>       
        public static Models.Part ToPart(this Xml.Part partNode)
        {
            return new Models.Part()
            {
                Name = partNode.name,
                Index = partNode.index,
                Schema = partNode.AfM_schema,
            };
        }

        /// <summary>
        /// Converts the global parameters node; a null node gives a GlobalParameters with its
        /// constructor defaults instead of null.
        /// </summary>
        public static GlobalParameters ToGlobalParameters(this Xml.GlobalParameters parameters)
        {
            GlobalParameters globalParameters = new GlobalParameters();

            if (parameters == null)
            {
                return globalParameters;
            }

            // Units
            if (!string.IsNullOrEmpty(parameters.unit))
            {
                string unit = parameters.unit.Trim();
                // The compare ignores case and surrounding spaces, so " inch " gives INCH. Any
                // other non-empty text gives MM; an empty or null unit leaves Units at its
                // default.
                globalParameters.Units = unit.ToUpper() == "INCH" ? UnitEnum.INCH : UnitEnum.MM;
            }

            // Stylus Systems
            globalParameters.StylusSystems = parameters.stylus_systems?.StylusSysList.Select(s => s.ToStylusSys()).ToList();

            return globalParameters;
        }

        /// <summary>
        /// Maps one stylus-system node, turning its type and rotation-head strings into enums.
        /// </summary>
        public static StylusSys ToStylusSys(this Xml.StylusSys stylus)
        {
            return new StylusSys()
            {
                Name = stylus.name,
                Type = stylus.type.ToStylusType(),
                RotationHeadType = stylus.rotation_head.ToRotationHeadType(),
                CaaSupported = string.Compare(stylus.caa, "true", true) == 0,
            };
        }

        //---------------------------------------------------------------------
        // Features
        //---------------------------------------------------------------------

        public static Feature ToFeature(this Xml.Me feature)
        {
            // FeatureType is derived from the template's feature string, which is also stored as
            // Template.Feature.
            return new Feature()
            {
                ID = feature.uid.ToFeatureId(),
                Template = feature.template.ToTemplate(),
                Geo = feature.geometry.ToGeo(),
                strategy = feature.strategy.ToStrategy(),
                FeatureType = feature.template.feature.ToFeatureType(),
            };
        }



        //---------------------------------------------------------------------
        // Dimensions
        //---------------------------------------------------------------------

        /// <summary>
        /// Create a custome formed dimension instance
        /// </summary>
        private static Dimension createDimension(DimensionType type)
        {
            // Picks the concrete Dimension subclass for a DimensionType. Several types share one
            // class (both angle kinds use Angle, both profile kinds use Profile, eight distance
            // kinds use Distance, both runout kinds use Runout). The caller therefore stores the
            // exact type in DimensionType separately.
            Dimension dimension;
            switch (type)
            {
                case DimensionType.KeyIn:
                    dimension = new KeyIn();
                    break;
                case DimensionType.Perpendicularity:
                    dimension = new Perpendicularity();
                    break;
                case DimensionType.Parallelism:
                    dimension = new Parallelism();
                    break;
                case DimensionType.Location:
                    dimension = new Location();
                    break;
                case DimensionType.ProjectedAngle: // PROJ_ANG_2D
                case DimensionType.AngleBetween: // ANGDIM
                    dimension = new Angle();
                    break;
                case DimensionType.Angularity:
                    dimension = new Angularity();
                    break;
                case DimensionType.ProfileLine: // PROFLN_2D
                case DimensionType.ProfileSurface: // PROFSR_2D
                    dimension = new Profile();
                    break;
                case DimensionType.Distance2D:
                case DimensionType.Distance2D_POLAR:
                case DimensionType.Distance3D:
                case DimensionType.DistanceCartesian:
                case DimensionType.PerpendicularLength:
                case DimensionType.DistanceSymmetry:
                case DimensionType.DistanceCaliper:
                case DimensionType.DistancePolarCaliper:                
                    dimension = new Distance();
                    break;
                case DimensionType.Cylindricity:
                    dimension = new Cylindricity();
                    break;
                case DimensionType.Flatness:
                    dimension = new Flatness();
                    break;
                case DimensionType.Circularity:
                    dimension = new Circularity();
                    break;
                case DimensionType.Straightness:
                    dimension = new Straightness();
                    break;
                case DimensionType.Concentricity:
                    dimension = new Concentricity();
                    break;
                case DimensionType.CircularRunout: // BRGPTCUTL
                case DimensionType.TotalRunout: // BRGPTCULR
                    dimension = new Runout();
                    break;
                case DimensionType.Symmetry:
                    dimension = new Symmetry();
                    break;
                case DimensionType.Coaxiality:
                    dimension = new Coaxiality();
                    break;
                case DimensionType.Position:
                    dimension = new Position();
                    break;
                // Any type without its own case, including future enum values, becomes a Location
                // rather than failing.
                default:
                    dimension = new Location();
                    break;
            }
            return dimension;
        }


        /// <summary>
        /// Convert a XML dimension data structure to a dimension model used in the Measure Routine Generator appliction.
        /// </summary>
        public static Dimension ToDimension(this Xml.Pmi dimension)
        {
            // The fdtkind string decides both the concrete class, through createDimension, and
            // PerUnit further down.
            var dimensionType = dimension.fdtkind.ToDimensionType();
            Dimension retDimension = createDimension(dimensionType);

            retDimension.ID = dimension.uid;
            // Needed because the concrete class alone cannot tell, for example, ProjectedAngle
            // from AngleBetween.
            retDimension.DimensionType = dimensionType;
            retDimension.AxisType = dimension.dimensiontype.ToDimensionAxisType();
            retDimension.ToleranceZoneShape = dimension.tolerance_zone_shape.ToToleranceZoneShape();
            retDimension.ToleranceZonePlane = dimension.tolerance_zone_plane.ToAxisTypes();
            retDimension.ZoneOrientation = dimension.zone_orientation.ToDimensionAxisType();
            retDimension.RefFeature1Id = dimension.me;
            retDimension.RefFeature2Id = dimension.me2;

            // A missing datum becomes an empty DimensionDatum, so the three datum properties are
            // never null after this method.
            retDimension.PrimaryDatum = dimension.primary_datum == null ? new DimensionDatum() : ToDimensionDatum(dimension.primary_datum);
            retDimension.SecondaryDatum = dimension.secondary_datum == null ? new DimensionDatum() : ToDimensionDatum(dimension.secondary_datum);
            retDimension.TertiaryDatum = dimension.tertiary_datum == null ? new DimensionDatum() : ToDimensionDatum(dimension.tertiary_datum);

            retDimension.GdtStardard = dimension.standard.ToStandardType();
            // PerUnit is read from the same fdtkind text as the dimension type, not from a field
            // of its own.
            retDimension.PerUnit = dimension.fdtkind.ToPerUnit();
            retDimension.PartialLength = dimension.partial_length.ToNullableDouble();
            retDimension.PartialLength1 = dimension.partial_length1.ToNullableDouble();
            retDimension.PartialLength2 = dimension.partial_length2.ToNullableDouble();
   
            retDimension.NoninalAngle = dimension.nominal_angle.ToNullableDouble();

            // Prefers feature_info, then feature_info_specification, which goes through a
            // different parser. If both are empty the result is null.
            retDimension.DimensionFeatureInfo = !string.IsNullOrEmpty(dimension.feature_info) ? dimension.feature_info.ToDimensionFeatureInfo() :
                 (!string.IsNullOrEmpty(dimension.feature_info_specification)? dimension.feature_info_specification.ToSpecificationDimensionFeatureInfo():null);         

            retDimension.ToleranceZone = dimension.tolerancezone.ToToleranceZoneType();
            retDimension.RefLength = dimension.ref_length.ToNullableDouble();

            // ToBorePatternData gives null when the node or its feature list is missing, so most
            // dimensions end up with no bore pattern.
            retDimension.BorePatternData = ToBorePatternData(dimension.bore_pattern_data);
            
            retDimension.value = dimension.value.ToDouble();
            retDimension.uppertol = dimension.uppertol.ToNullableDouble();
            retDimension.lowertol = dimension.lowertol.ToNullableDouble();

            retDimension.UpperSpecificationLimit = dimension.upper_specification_limit.ToNullableDouble();
            retDimension.LowerSpecificationLimit = dimension.lower_specification_limit.ToNullableDouble();
            retDimension.MeasuredValue = dimension.actual.ToNullableDouble();

            // Without a dialog text, the comment is the localized reminder text for the
            // "FormulaRemindingKeyin" key followed by the raw formula.
            retDimension.Comment = string.IsNullOrEmpty(dimension.dialog) ?
                LanguageManager.Instance["FormulaRemindingKeyin"] + dimension.formula : dimension.dialog;
            // Exactly three entries are appended, in primary, secondary, tertiary order. A missing
            // datum or empty info string adds an empty DimensionFeatureInfo, so each datum keeps
            // its position in the list.
            retDimension.DatumsFeatureInfo.Add(dimension.primary_datum is null || string.IsNullOrEmpty(dimension.primary_datum.PrimaryFeatureInfo) 
                ? new DimensionFeatureInfo() :  dimension.primary_datum.PrimaryFeatureInfo.ToDimensionFeatureInfo());
            retDimension.DatumsFeatureInfo.Add(dimension.secondary_datum is null || string.IsNullOrEmpty(dimension.secondary_datum.SecondaryFeatureInfo) 
                ? new DimensionFeatureInfo() : dimension.secondary_datum.SecondaryFeatureInfo.ToDimensionFeatureInfo());
            retDimension.DatumsFeatureInfo.Add(dimension.tertiary_datum is null || string.IsNullOrEmpty(dimension.tertiary_datum.TertiaryFeatureInfo) 
                ? new DimensionFeatureInfo() : dimension.tertiary_datum.TertiaryFeatureInfo.ToDimensionFeatureInfo());

            retDimension.Tolerance = dimension.tolerance.ToNullableDouble();
            retDimension.UnequalValue = dimension.unequalvalue.ToNullableDouble();
            retDimension.SpaceAxis = dimension.spaceaxis.ToAxisType();
            retDimension.SecondaryAxis = dimension.secondaryaxis.ToAxisType();
            
            retDimension.Ref1Between = dimension.me_between.ToDistanceBetweenType();
            retDimension.Ref2Between = dimension.me2_between.ToDistanceBetweenType();
            retDimension.AngleResultMode = dimension.result_mode.ToAngleResultMode();
            // The loop node is optional; without it DimLoop stays null.
            retDimension.DimLoop = dimension.loop?.ToDimLoop();
            retDimension.CsysMe = dimension.csys_me;

            return retDimension;
        }

        /// <summary>
        /// Converts a dimension loop's start, end and step strings to integers and copies the
        /// bracket text unchanged.
        /// </summary>
        private static DimLoop ToDimLoop(this Xml.PmiLoop loop) => 
            new DimLoop { Start = loop.start.ToInt(), End = loop.end.ToInt(), 

                Step = loop.step.ToInt(), Bracket = loop.bracket };

        /// <summary>
        /// Every datum, including secondary and tertiary, takes its orientation from the node's
        /// PrimaryDatumDirection field.
        /// </summary>
        private static DimensionDatum ToDimensionDatum(this Xml.Datum datum)
        {
            return new DimensionDatum
            {
                ID = datum.Feature.ToFeatureId(),
                AlignmentId = datum.Alignment,
                Orientation = datum.PrimaryDatumDirection.ToOrientation()                
            };
        }

        /// <summary>
        /// Convert a xml app model coordinate system to coordinate model that the Measure Routine Generator UI/Measurement Plan use
        /// </summary>       
        public static CoordinateSystem ToCoordinateSystem(this Xml.Csys coordinate)
        {
            // Maps one coordinate-system node. Origin and rotation features are converted to
            // feature ids and axes to AxisType. Nominal direction vectors are ';'-separated
            // strings parsed with the flag false. Created starts false on every converted system.
            return new CoordinateSystem()
            {
                ID = coordinate.name,
                refsys = coordinate.recall_csy,
                CsysType = coordinate.csystype,
                spatial_rotation_feature = coordinate.spatial_rotation_feature.ToFeatureId(),
                spatial_axis = coordinate.spatial_axis.ToAxisType(),
                planar_rotation_feature = coordinate.planar_rotation_feature.ToFeatureId(),
                planar_axis = coordinate.planar_axis.ToAxisType(),
                x_origin_feature = coordinate.x_origin_feature.ToFeatureId(),
                y_origin_feature = coordinate.y_origin_feature.ToFeatureId(),
                z_origin_feature = coordinate.z_origin_feature.ToFeatureId(),
                cstype = coordinate.cstype.ToCoordinateSystemType(),

                x_nominal = (coordinate.x_nominal).ToDouble(),
                y_nominal = (coordinate.y_nominal).ToDouble(),
                z_nominal = (coordinate.z_nominal).ToDouble(),
                vx_nominal = (coordinate.vx_nominal).ToVector(';', false),
                vy_nominal = (coordinate.vy_nominal).ToVector(';', false),
                vz_nominal = (coordinate.vz_nominal).ToVector(';', false),
                Transformations = coordinate.Transformations.Select(m => m.ToTransformation()).ToList(),
                BestFits = ToBestFit(coordinate.BestFits),
                Created = false
            };
        }


        /// <summary>
        /// Convert a xml app model transformation to transformation model that the Measure Routine Generator UI/Measurement Plan use
        /// </summary>      
        public static Transformation ToTransformation(this Xml.Transformation xmlTransform)
        {
            // A null transformation maps to null, not to an empty Transformation.
            if (xmlTransform == null)
            {
                return null;
            }

            return new Transformation()
            {
                Index = xmlTransform.StepIndex,
                Type = xmlTransform.Type.ToTransformationType(),
                RotateAboutAxis = xmlTransform.RotateAboutAxis.ToAxisType(),
                RotationAngle = xmlTransform.RotationAngle.ToNullableDouble(),
                RotationX = xmlTransform.RotationX.ToNullableDouble(),
                RotationY = xmlTransform.RotationY.ToNullableDouble(),
                RotationZ = xmlTransform.RotationZ.ToNullableDouble(),
                XOffset = xmlTransform.XOffset.ToNullableDouble(),
                YOffset = xmlTransform.YOffset.ToNullableDouble(),
                ZOffset = xmlTransform.ZOffset.ToNullableDouble(),
                RotateXPlusDistance = xmlTransform.RotateXPlusDistance.ToNullableDouble(),
                RotateToAxis = xmlTransform.RotateToAxis.ToAxisType(),
                Feature = xmlTransform.feature.ToFeatureId(),
                Distance= xmlTransform.distance.ToNullableDouble()
            };
        }

        /// <summary>
        /// Converts best-fit settings. Loop bounds that do not parse become -1, and an unparsable
        /// step becomes 5. The break condition is parsed out of free text, with 0.05 as the
        /// fallback. Element flags are read as case-insensitive "true".
        /// </summary>
        public static BestFit ToBestFit(this Xml.BestFit xmlBestFilt)
        {
            if(xmlBestFilt == null)
            {
                return null;
            }

            BestFit retBestFit = new BestFit();
            retBestFit.EvaluationType = xmlBestFilt.EvaluationType;
            int loopInt; 
            // loopInt is reused for all three TryParse calls; each branch reads it right after its
            // own parse.
            if(int.TryParse(xmlBestFilt.LoopStart,out loopInt))
            {
                retBestFit.LoopStart = loopInt;
            }
            else
            {
                retBestFit.LoopStart = -1;
            }

            if (int.TryParse(xmlBestFilt.LoopEnd, out loopInt))
            {
                retBestFit.LoopEnd = loopInt;
            }
            else
            {
                retBestFit.LoopEnd = -1;
            }
            if (int.TryParse(xmlBestFilt.LoopStep, out loopInt))
            {
                retBestFit.LoopStep = loopInt;
            }
            else
            {
                retBestFit.LoopStep = 5;
            }

            string strBreakCondition = xmlBestFilt.LoopBreakCondition;

            // When the text before the first '.' holds a letter it is a label and is dropped, so
            // "x.0.02" gives 0.02; otherwise, or with no '.', the whole string is used.
            int dotPostion = strBreakCondition.IndexOf('.');
            if (dotPostion >= 0 && !strBreakCondition.Substring(0, dotPostion).Any(char.IsLetter))
            {
                dotPostion = -1;
            }
            double breakConditonValue;

            // With dotPostion at -1 this is the whole string; otherwise it is the text after the
            // label's dot.
            string numberPart = strBreakCondition.Substring(dotPostion + 1);
            // The regex keeps only digits and dots before parsing. "0.02mm" becomes 0.02. Text
            // with no digits, such as "auto", becomes empty, fails TryParse and takes the 0.05
            // default.
            if (double.TryParse(Regex.Replace(numberPart, @"[^0-9.]", ""), out breakConditonValue))
            {
                retBestFit.LoopBreakCondition = breakConditonValue;
            }
            else
            {
                retBestFit.LoopBreakCondition = 0.05;      
            }


            // Count is copied from the XML's declared number, not taken from the number of element
            // entries added below.
            retBestFit.BestFitElements = new BestFitElements()
            {
                Count = xmlBestFilt.BestFitElements.NumberOfBestFitElements
            };

            retBestFit.BestFitElements.Elements = new List<BestFitElement>();

            foreach (Xml.BestFitElement xmlElement in xmlBestFilt.BestFitElements.Elements)
            {
                BestFitElement element = new BestFitElement()
                {
                    FeatureName = xmlElement.Name.ToFeatureId()                    
                };

                // Each flag is true only for a case-insensitive "true": ZPar sets the level flag,
                // YPar the rotate flag and XPar the origin flag.
                element.usedForLevel = string.Compare(xmlElement.ZPar, "true", true) == 0;
                element.usedForRotate = string.Compare(xmlElement.YPar, "true", true) == 0;
                element.usedForOrigin = string.Compare(xmlElement.XPar, "true", true) == 0;

                retBestFit.BestFitElements.Elements.Add(element);
                
            }

            return retBestFit;            
        }

        /// <summary>
        /// Only a creation method equal to "constructed" in any letter case gives Constructed;
        /// every other value gives Auto.
        /// </summary>
        public static Template ToTemplate(this Xml.Template temp)
        {
            var ret = new Template()
            {                
                Feature = temp.feature,
                CreationMethod = temp.creationmethod.ToUpper() == "constructed".ToUpper() ?
                                CreationMethod.Constructed : CreationMethod.Auto
            };
            return ret;
        }

        /// <summary>
        /// Convert a xml app model feature geo info to a feature geo model that the Measure Routine Generator UI/Measurement Plan use
        /// </summary>
        public static Geo ToGeo(this Xml.Geo geo)
        {
            // Nominal axis formulas come from the per-axis formula strings. Measured formulas come
            // from the actuals node through the private overload below. The compare against
            // "cartesian" ignores case, and any other coordinate type counts as POLAR.
            var ret = new Geo()
            {
                RecallCsy = geo.recall_csy,
                CoordinateType = geo.coordinatetype.ToUpper() == "cartesian".ToUpper() ?
                                      CoordinateTypeEnum.CARTESIAN : CoordinateTypeEnum.POLAR,
                Center = new Point(geo.x_coordinate, geo.y_coordinate, geo.z_coordinate),
                NomXFormula = geo.x_coordinate_formula.ToAxisFormula(),
                NomYFormula = geo.y_coordinate_formula.ToAxisFormula(),
                NomZFormula = geo.z_coordinate_formula.ToAxisFormula(),
                MeasXFormula = geo.actuals.ToAxisFormula(AxisType.X),
                MeasYFormula = geo.actuals.ToAxisFormula(AxisType.Y),
                MeasZFormula = geo.actuals.ToAxisFormula(AxisType.Z),
                vx = geo.x_vector.ToVector(';', false),
                vy = geo.y_vector.ToVector(';', false),
                vz = geo.z_vector.ToVector(';', false),
                NominalVectorFormula = geo.vector_formula.ToVectorFormula(),
                diameter = geo.diameter.ToNullableDouble(),
                NomDFormula = geo.diameter_formula.ToDiameterFormula(),
                length = geo.length.ToNullableDouble(),
                length1 = geo.length1.ToNullableDouble(),
                width = geo.width.ToNullableDouble(),
                io = geo.io.ToNullableInOut(),
                coneAngle = geo.coneangle.ToNullableDouble(),
                majorDiameter = geo.majordiameter.ToNullableDouble(),
                minorDiameter = geo.minordiameter.ToNullableDouble()
            };

            return ret;
        }

        /// <summary>
        /// Get a string value of an axis formula
        /// </summary>
        /// <param name="actForm">An instance of Xml.ActualsFormula</param>
        /// <param name="axis">An axis type</param>
        /// <returns>An formula of an axis</returns>
        private static string ToAxisFormula
            (this Xml.ActualsFormula actForm, AxisType axis)
        {
            // A missing actuals node gives empty formulas for all three axes rather than null.
            if (actForm == null)
            {
                return string.Empty;
            }

            switch (axis)
            {
                case AxisType.X:
                    // This call binds to the string overload of ToAxisFormula, not recursively to
                    // this one, because the receiver is a string.
                    return string.IsNullOrEmpty(actForm.x_coordinate_formula) ? string.Empty : actForm.x_coordinate_formula.ToAxisFormula();
                case AxisType.Y:
                    return string.IsNullOrEmpty(actForm.y_coordinate_formula) ? string.Empty : actForm.y_coordinate_formula.ToAxisFormula();                   
                case AxisType.Z:
                    return string.IsNullOrEmpty(actForm.z_coordinate_formula) ? string.Empty : actForm.z_coordinate_formula.ToAxisFormula();
                // AxisType values other than X, Y and Z have no measured formula and give an empty
                // string.
                default:
                    return string.Empty;
            }
        }

        /// <summary>
        /// Converts a point path; hits are parsed one per point string, in XML order.
        /// </summary>
        public static Path ToPath(this Xml.Path xmlPath)
        {
            Path retPath = new Path();

            // A null path or one with fewer than one point returns a default Path whose fields,
            // including hits, are left unset.
            if ((xmlPath == null) || (xmlPath.numberOfPoints < 1))
            {
                return retPath;
            }

            retPath.numberOfPoints = xmlPath.numberOfPoints;
            retPath.type = xmlPath.type.ToPathType();
            // The path center is a ','-separated vector, unlike the ';' form used for geometry
            // vectors.
            retPath.center = xmlPath.center.ToVector(',', false);
            retPath.diameter = xmlPath.diameter;
            retPath.startAngle = xmlPath.startAngle;
            retPath.angleRange = xmlPath.angleRange;

            retPath.hits = new List<Hit>();

            foreach (string strHit in xmlPath.points)
            {
                retPath.hits.Add(strHit.ToHit());
            }

            return retPath;
        }

        /// <summary>
        /// Converts scan paths. A null node or a numberOfPaths below one returns a DefinedPaths
        /// with its default values.
        /// </summary>
        public static DefinedPaths ToDefinedPaths(this Xml.DefinedPaths xmlPaths)
        {
            DefinedPaths retPaths = new DefinedPaths();

            if ((xmlPaths == null) || (xmlPaths.numberOfPaths < 1))
            {
                return retPaths;
            }

            // numberOfPaths is copied as declared, while the list below gets one DefinedPath per
            // XML entry.
            retPaths.numberOfPaths = xmlPaths.numberOfPaths;
            retPaths.definedPaths = new List<DefinedPath>();

            foreach (Xml.DefinedPath xmlDefinedPath in xmlPaths.definedPaths)
            {
                DefinedPath retDefinedPath = new DefinedPath() 
                { 
                    type = xmlDefinedPath.type.ToPathType(),
                    StylusSystem = xmlDefinedPath.stylus_system,
                    stylusname = xmlDefinedPath.stylusname,
                    stylusnumber = xmlDefinedPath.stylusnumber.ToInt(),
                    stylusvector = xmlDefinedPath.stylusvector.ToVector(',', true),
                    stylusinfo = xmlDefinedPath.stylusinfo.ToStylusInfo(','),
                    TipAngle = TipAngleConverter.ToPcdmisTipAngle(xmlDefinedPath.stylus_caa_angle,','),
                    probingstrategy = xmlDefinedPath.probingstrategy.ToProbingStrategyType(),
                    speed = xmlDefinedPath.speed,
                    point_density_per_mm = xmlDefinedPath.point_density_per_mm,
                    recalls = xmlDefinedPath.recalls.ToRecalls(true),
                    Hits = xmlDefinedPath.points?.points.Select(p => p.ToHit()).ToList(),
                    StartAngle = xmlDefinedPath.startangle.ToDouble(),
                    AngleRange = xmlDefinedPath.anglerange.ToDouble(),
                    Depth = xmlDefinedPath.levelheight.ToDouble()
                };

                retPaths.definedPaths.Add(retDefinedPath);
            }            

            return retPaths;
        }



        /// <summary>
        /// Converts a measuring strategy, or gives null when there is none. Values are set in
        /// dependency order: UserDefinedTheos and recalls are taken from the original strategy type
        /// before convertConeAdditionParameters, which may append to recalls and change the type to
        /// Intersect.
        /// </summary>
        public static Strategy ToStrategy(this Xml.Strategy strategy)
        {
            if (strategy == null)
            {
                return null;
            }

            Strategy retStrategy = new Strategy()
            {
                type = strategy.type.ToStrategyType(),
                EvaluationMethod = strategy.evaluationmethod.ToEvaluationMethod(),
                levels = strategy.levels.ToNullableInt(),
                clearencedistance = strategy.clearencedistance.ToNullableDouble(),
                hitsperlevel = strategy.hitsperlevel.ToNullableInt(),
                depth = strategy.levelheight.ToStartHeight(),
                endingOffset = strategy.levelheight.ToEndHeight(),
                levelHeight = strategy.levelheight.ToLevelHeight(),

                measuringheight = strategy.measuringheight.ToNullableDouble(),
                startangle = strategy.startangle.ToNullableDouble(),
                anglerange = strategy.anglerange.ToNullableDouble(),
                NumberOfRotations = strategy.numberofrotations.ToNullableInt(),
                HitsPerRotation = strategy.hitsperrotation.ToNullableInt(),
                Pitch = strategy.pitch.ToNullableDouble(),
               
                StartLevel = strategy.startlevel.ToNullableDouble(),
                DirectionOfRotation = strategy.direction_of_rotation.ToDirection(),
                probingstrategy = strategy.probingstrategy.ToProbingStrategyType(),
                speed = strategy.speed.ToDouble(),
                stylus_system = strategy.stylus_system,
                stylusname = strategy.stylusname,
                stylusVector = strategy.stylusvector.ToVector(',', true),                
                stylusInfo = strategy.stylusinfo.ToStylusInfo(','),
                tipAngle = TipAngleConverter.ToPcdmisTipAngle(strategy.stylus_caa_angle, ','),
                CornerOffset = getMaxOffset(strategy),
                NumberOfPointsSemicircles = strategy.number_of_points_semicircles.ToNullableInt()
            };

            // Hits and Paths stay null when the strategy has no points element; Paths is also null
            // when points has no paths.
            retStrategy.Hits = strategy.points?.points.Select(p => p.ToHit()).ToList();

            retStrategy.Paths = strategy.points?.paths?.Select(path => path.ToPath()).ToList();

            retStrategy.ScanPaths = strategy.scanPaths.ToDefinedPaths();
 
            // An empty reference-system name, not null, marks a strategy without points.
            retStrategy.HitsRefSystem = strategy.points == null ? "" : strategy.points.referencesystem;
            retStrategy.NumberOfPoints = strategy.number_of_points.ToNullableInt();
            retStrategy.LinkElements = strategy.link_elements.ToLinkElements();
            retStrategy.shellFeatureID = strategy.shell;
            retStrategy.Pattern = strategy.pattern == null ? null : ToPattern(strategy.pattern);
            // An empty intersection result is taken as 0 before ToInt is reached.
            retStrategy.intersectionResult = string.IsNullOrEmpty(strategy.intersectionResult) ? 0 : strategy.intersectionResult.ToInt();
                
            // Theoreticals count as user-defined for every strategy type except RecallPoints.
            retStrategy.UserDefinedTheos = !(retStrategy.type == StrategyType.RecallPoints);
            // Recall-point strategies read the RecallPoints list and all others the recalls list;
            // see ToRecalls.
            retStrategy.recalls = strategy.recalls.ToRecalls(retStrategy.type == StrategyType.RecallPoints);

            // Must run last: the diameter-at-element case appends to the recalls built just above
            // and overwrites type. Running it earlier would lose that change or find recalls
            // unset.
            convertConeAdditionParameters(retStrategy, strategy);

            return retStrategy;
        }

        /// <summary>
        /// Converts a pattern. The exclude indexes and id names are ','-separated lists split into
        /// integers and feature ids. The center and both loops are optional and stay null when
        /// absent.
        /// </summary>
        private static Pattern ToPattern(this Xml.Pattern pattern)
        {
            Pattern retPattern = new Pattern
            {
                Name = pattern.name,
                PatternType = pattern.patterntype.ToPatternType(),
                ExcludeIndexes = pattern.exclude_indexes.Split(',').Select(index => index.ToInt()).ToList(),
                Count = pattern.count.ToInt(),
                Center = pattern.center?.ToVectorPoint(),
                RotationAngle = pattern.rotation_angle.ToDouble(),
                Alignment = pattern.alignment,
                AlignmentTransformations = pattern.AlignmentTransformations?.Select(m => m.ToTransformation()).ToList(),
                Names = pattern.id_names.Split(',').Select(id => id.ToFeatureId()).ToList(),
                SpaceAxis = pattern.space_axis.ToAxisType(),
                InnerLoop = pattern.loop_inner?.ToLoop(),
                OuterLoop = pattern.loop_outer?.ToLoop()
            };

            return retPattern;
        }

        /// <summary>
        /// Converts one pattern loop: its spacing distance, repeat count and direction axis.
        /// </summary>
        private static Loop ToLoop(this Xml.Loop loop)
        {
            return new Loop
            {
                Distance = loop.distance.ToDouble(),
                count = loop.count.ToInt(),
                PatternDirection = loop.pattern_direction.ToAxisType()
            };
        }

        /// <summary>
        /// Builds a VectorPoint from the center's position and direction components, in x, y, z
        /// then vx, vy, vz order.
        /// </summary>
        private static VectorPoint ToVectorPoint(this Xml.Center center)
        {
            return new VectorPoint(center.x, center.y, center.z, center.vx, center.vy, center.vz);
        }

        /// <summary>
        /// Convert the xml app model cone addtion parameters into the strategy model
        /// </summary>     
        private static void convertConeAdditionParameters(this Strategy retStrategy, Xml.Strategy strategy)
        {
            // With no result type the strategy keeps whatever ConeMethod it already had, and
            // nothing else changes.
            if (string.IsNullOrEmpty(strategy.coneAdditionResultType))
            {
                return;
            }

            // Keys in the map are stored upper-cased, so "Diameter_At_L" and "DIAMETER_AT_L" both
            // match. An unknown text gives the enum's default value, which then goes through the
            // same switch.
            ConeAdditionResultType convType = coneAdditionResultTypeMap.ContainsKey(strategy.coneAdditionResultType.ToUpper())
                ? coneAdditionResultTypeMap[strategy.coneAdditionResultType.ToUpper()]
                : default(ConeAdditionResultType);

            // Set before the switch, so every non-empty result type leaves a ConeMethod on the
            // strategy, even when no case below fills it.
            retStrategy.ConeMethod = new ConeMethod();
            switch (convType)
            {
                case ConeAdditionResultType.diameterAtElement:
                    // The diameter-at-element case adds that element as one more recall, keeps the
                    // count in step with the list, and makes the strategy an intersection. This
                    // step needs recalls to have been built by ToRecalls.
                    retStrategy.recalls.numberOfRecalls = retStrategy.recalls.numberOfRecalls + 1;
                    retStrategy.recalls.recalls.Add(strategy.coneAdditionResultAtElement.ToFeatureId());

                    retStrategy.type = StrategyType.Intersect;
                    break;                    
                case ConeAdditionResultType.diameterAtL:
                    // For a diameter at distance L, Trace holds L and the reference decides where
                    // L is measured from. "part_alignment" gives Origin, "cone_origin" gives
                    // ConeVertex, and any other text falls back to ConeVertex.
                    retStrategy.ConeMethod.Type = ConeTypeEnum.HEIGHT; 
                    
                    retStrategy.ConeMethod.Trace = strategy.coneAdditionResultAtL.ToDouble();

                    retStrategy.ConeMethod.ConeCircleRefType = coneCircleRefTypeMap.ContainsKey(strategy.coneAdditionResultReferencedTo.ToUpper())
                        ? coneCircleRefTypeMap[strategy.coneAdditionResultReferencedTo.ToUpper()]
                        : ConeCircleRefTypeEnum.ConeVertex;
                    break;

                case ConeAdditionResultType.positionAtD:
                    // For a position at diameter D, Trace holds D instead of a length.
                    retStrategy.ConeMethod.Type = ConeTypeEnum.DIAMETER;
                    retStrategy.ConeMethod.Trace = strategy.coneAdditionResultAtD.ToDouble();
                    break;

            }
        }

        /// <summary>
        /// Copies the linked feature list as given and turns each linked dimension string into an
        /// axis type; a missing node gives null.
        /// </summary>
        private static LinkElements ToLinkElements(this Xml.LinkElements linkElements)
        {
            if (linkElements == null)
            {
                return null;
            }

            return new LinkElements()
            {                
                Features = linkElements.Features,
                Dimensions = linkElements.Dimensions.Select(p => p.ToDimensionAxisType()).ToList()
            };
        }

        /// <summary>
        /// Maps upper-cased cone result texts to their enum values; read only through upper-cased
        /// lookups in convertConeAdditionParameters.
        /// </summary>
        static Dictionary<string, ConeAdditionResultType> coneAdditionResultTypeMap = new Dictionary<string, ConeAdditionResultType>
        {
            {"diameter_at_element".ToUpper(), ConeAdditionResultType.diameterAtElement },
            {"diameter_at_l".ToUpper(), ConeAdditionResultType.diameterAtL},
            {"position_at_d".ToUpper(), ConeAdditionResultType.positionAtD }
        };

        /// <summary>
        /// Maps upper-cased cone reference texts to where a diameter-at-L distance is measured
        /// from.
        /// </summary>
        static Dictionary<string, ConeCircleRefTypeEnum> coneCircleRefTypeMap = new Dictionary<string, ConeCircleRefTypeEnum>
        {
            {"part_alignment".ToUpper(), ConeCircleRefTypeEnum.Origin },
            {"cone_origin".ToUpper(), ConeCircleRefTypeEnum.ConeVertex}
        };

        /// <summary>
        /// Returns the largest of the eight corner offsets, a1 through d2, with 2.5 as the lowest
        /// result. Unparsable or empty values are skipped, and a value counts only if it beats the
        /// current maximum by more than 1e-6. Example: a1 "1.0" and b2 "3.2" with the rest empty
        /// give 3.2; values that are all 2.5 or less give 2.5.
        /// </summary>
        private static double getMaxOffset(Xml.Strategy strategy)
        {
            double curValue;
            // Starting at 0 means negative offsets can never become the maximum.
            double maxOffset = 0.0;

            double minAllowOffset = 2.5;

            if (double.TryParse(strategy.corneroffset_a1, out curValue) && ((curValue - maxOffset) > 0.000001))
            {
                maxOffset = curValue;
            }
            if (double.TryParse(strategy.corneroffset_a2, out curValue) && ((curValue - maxOffset) > 0.000001))
            {
                maxOffset = curValue;
            }
            if (double.TryParse(strategy.corneroffset_b1, out curValue) && ((curValue - maxOffset) > 0.000001))
            {
                maxOffset = curValue;
            }
            if (double.TryParse(strategy.corneroffset_b2, out curValue) && ((curValue - maxOffset) > 0.000001))
            {
                maxOffset = curValue;
            }
            if (double.TryParse(strategy.corneroffset_c1, out curValue) && ((curValue - maxOffset) > 0.000001))
            {
                maxOffset = curValue;
            }
            if (double.TryParse(strategy.corneroffset_c2, out curValue) && ((curValue - maxOffset) > 0.000001))
            {
                maxOffset = curValue;
            }
            if (double.TryParse(strategy.corneroffset_d1, out curValue) && ((curValue - maxOffset) > 0.000001))
            {
                maxOffset = curValue;
            }
            if (double.TryParse(strategy.corneroffset_d2, out curValue) && ((curValue - maxOffset) > 0.000001))
            {
                maxOffset = curValue;
            }

            // The tolerance keeps a maximum of, say, 2.4999999 from being raised to 2.5 when it
            // only differs by rounding noise.
            if ((minAllowOffset - maxOffset) > 0.000001)
            {
                maxOffset = minAllowOffset;
            }

            return maxOffset;
        } 


        /// <summary>
        /// Gives null for a missing node. Otherwise it copies the declared count and picks the
        /// RecallPoints list or the plain recalls list according to recallPoints.
        /// </summary>
        public static Recalls ToRecalls(this Xml.Recalls recalls, bool recallPoints)
        {
            if (recalls == null)
            {
                return null;
            }

            Recalls retRecalls = new Recalls()
            {
                numberOfRecalls = recalls.numberOfRecalls,
                recalls = recallPoints ? recalls.RecallPoints : recalls.recalls
            };

            return retRecalls;
        }

        public static BorePatternData ToBorePatternData(this Xml.BorePatternData boreData)
        {
            // Bore pattern data with no feature list is treated as absent and gives null.
            if ((boreData == null) || string.IsNullOrEmpty(boreData.features))
            {
                return null;
            }

            BorePatternData retBoreData = new BorePatternData()
            {
                Rotation = string.Compare(boreData.rotation, "true", true) == 0,
                TranslationX = string.Compare(boreData.translation_x, "true", true) == 0,
                TranslationY = string.Compare(boreData.translation_y, "true", true) == 0,
                Features = boreData.features.Split(',').Select(item => item.ToFeatureId()).ToList(),
                FeatureInfo = string.IsNullOrEmpty(boreData.feature_info) ? null : boreData.feature_info.ToDimensionFeatureInfo()
            };

            return retBoreData;
        }
    }
}
