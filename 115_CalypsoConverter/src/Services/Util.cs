/*
 * Turns a deserialized Conv_AFM measurement plan into enriched MeasureRoutine objects, and
 * provides the XML, vector, axis and coordinate-system helpers used along the way.
 * PopulateFeatureAdditionalProperties walks Features by index and may insert derived circles,
 * points or planes ahead of the current feature. It also resolves recall lists into
 * ReferenceFeatures and appends Assign and Comment commands to AssistCommands, each tagged with
 * InsertBefore set to the owning feature's ID. PopulateDimensionAdditionalProperties links each
 * dimension to its features, datums and alignments, merges runs of Location dimensions and marks
 * composite Position tolerances. Static state shared across calls includes the varIndex counter
 * behind getVarName and the FeatureIdMap lookup cache.
 */
using CalypsoConverter.Extensions;
using CalypsoConverter.Helpers;
using CalypsoConverter.Models;
using PCDLRN;
using System;
using System.Collections.Generic;
using System.IO;
using System.Linq;
using System.Text;
using System.Xml;
using System.Xml.Serialization;
using CalypsoConverter.Models.Xml;
using CalypsoConverter.Models.Dimensions;
using CalypsoConverter.Models.Features;
using WAIToolkit.MathTools;
using PcdmisAutomationHelper.Strategies;
using System.Runtime.InteropServices;
using System.Windows.Forms;
using Path = CalypsoConverter.Models.Features.Path;
using Comment = CalypsoConverter.Models.Comment;
using Dimension = CalypsoConverter.Models.Dimensions.Dimension;
using DefinedPath = CalypsoConverter.Models.Features.DefinedPath;
using Geo = CalypsoConverter.Models.Features.Geo;
using LinkElements = CalypsoConverter.Models.Features.LinkElements;
using Recalls = CalypsoConverter.Models.Features.Recalls;
using Strategy = CalypsoConverter.Models.Features.Strategy;
using Template = CalypsoConverter.Models.Features.Template;
using StylusSys = CalypsoConverter.Models.StylusSys;
using CoordinateTypeEnum = RalraNor.PcdmisAutomationHelper.ClassLibrary.CoordinateTypeEnum;
using StandardType = PcdmisAutomationHelper.GeoTolCommands.StandardType;

namespace CalypsoConverter.Services
{
    public class Util
    {
        /// <summary>
        /// Opens the file read-only in Open mode, so a missing file throws instead of being
        /// created. It deserializes the whole document as a Conv_AFM graph.
        /// </summary>
        public static Conv_AFM FromXml(string filePath)
        {
            using (FileStream fs = new FileStream(filePath, FileMode.Open))
            {
                XmlSerializer ser = new XmlSerializer(typeof(Conv_AFM));
                XmlTextReader reader = new XmlTextReader(fs);
                // The `as` cast gives null rather than throwing if the deserializer yields
                // something other than a Conv_AFM.
                return ser.Deserialize(reader) as Conv_AFM;
            }
        }
        /// <summary>
        /// Serializes through an in-memory stream and decodes the bytes back into a string, so the
        /// caller gets the full XML text rather than a file.
        /// </summary>
        public static string ToXml(Conv_AFM obj)
        {
            using (MemoryStream stream = new MemoryStream())
            {
                var ser = new XmlSerializer(obj.GetType());
                XmlWriterSettings settings = new XmlWriterSettings();
                settings.Indent = true;
                // Passing false suppresses the UTF-8 byte-order mark, so the decoded string does
                // not begin with a BOM character.
                settings.Encoding = new UTF8Encoding(false);
                settings.NewLineChars = Environment.NewLine;
                using (XmlWriter writer = XmlWriter.Create(stream, settings))
                {
                    ser.Serialize(writer, obj);
                    return Encoding.UTF8.GetString(stream.ToArray());
                }
            }
        }

        public static double Delta = 0.001D;
        /// <summary>
        /// The argument is two degrees in radians, so this is about 0.99939. A unit-vector dot
        /// product above it means the angle between the vectors is under two degrees.
        /// </summary>
        public static double TwoDegreeCosin = Math.Cos(0.03490658503988659D);
        /// <summary>
        /// Counter behind getVarName. It is only incremented in this class and never reset, so
        /// variable names stay unique for the life of the process.
        /// </summary>
        private static int varIndex = 0;
        /// <summary>
        /// Minimum margin by which one absolute vector component must exceed the others for
        /// getWorkplaneFrom to pick that axis.
        /// </summary>
        public static double Epsilon = 0.000001;
        /// <summary>
        /// Used by resetParametersForDefinedMaterialPlane as the magnitude of the
        /// standard-deviation shift: +3 for maximum material and -3 for minimum material.
        /// </summary>
        public static double transPlaneStandardDeviationMultiple = 3;

        /// <summary>
        /// Cache from upper-cased feature ID to Feature, filled by
        /// setRefFeatureAndAlnObjectsForDimension. PopulateDimensionAdditionalProperties clears it
        /// before each dimension, so a hit is only reused within one dimension's lookups.
        /// </summary>
        private static Dictionary<string, Feature> FeatureIdMap = new Dictionary<string, Feature>();

        /// <summary>
        /// Maps each signed axis to the PCDLRN plane whose normal points along it, e.g. PlusZ to
        /// PLANE_TOP and MinusY to PLANE_FRONT.
        /// </summary>
        private static Dictionary<CalypsoAxisType, ENUM_PLANE_TYPE> WorkPlaneTypeMap = new Dictionary<CalypsoAxisType, ENUM_PLANE_TYPE>()
        {
            { CalypsoAxisType.PlusX, ENUM_PLANE_TYPE.PLANE_RIGHT },
            { CalypsoAxisType.MinusX, ENUM_PLANE_TYPE.PLANE_LEFT },
            { CalypsoAxisType.PlusY, ENUM_PLANE_TYPE.PLANE_BACK },
            { CalypsoAxisType.MinusY, ENUM_PLANE_TYPE.PLANE_FRONT },
            { CalypsoAxisType.PlusZ, ENUM_PLANE_TYPE.PLANE_TOP },
            { CalypsoAxisType.MinusZ, ENUM_PLANE_TYPE.PLANE_BOTTOM }
        };

        /// <summary>
        /// Unit vector for each signed axis type.
        /// </summary>
        public static Dictionary<CalypsoAxisType, Vector> calypsoAxisTypeVectorMap = new Dictionary<CalypsoAxisType, Vector>()
        {
            { CalypsoAxisType.MinusX, new Vector(-1, 0, 0) },
            { CalypsoAxisType.MinusY, new Vector(0, -1, 0) },
            { CalypsoAxisType.MinusZ, new Vector(0, 0, -1) },
            { CalypsoAxisType.PlusX, new Vector(1, 0, 0) },
            { CalypsoAxisType.PlusY, new Vector(0, 1, 0) },
            { CalypsoAxisType.PlusZ, new Vector(0, 0, 1) }
        };

        /// <summary>
        /// The sign is dropped: both PlusX and MinusX map to "XAXIS". Axis type None has no entry.
        /// </summary>
        private static Dictionary<CalypsoAxisType, string> CalypsoAxisNameMap = new Dictionary<CalypsoAxisType, string>()
        {
            { CalypsoAxisType.PlusX, "XAxis".ToUpper() },
            { CalypsoAxisType.PlusY, "YAxis".ToUpper() },
            { CalypsoAxisType.PlusZ, "ZAxis".ToUpper() },
            { CalypsoAxisType.MinusX, "XAxis".ToUpper() },
            { CalypsoAxisType.MinusY, "YAxis".ToUpper() },
            { CalypsoAxisType.MinusZ, "ZAxis".ToUpper() }
        };

        /// <summary>
        /// Folds the run of Location dimensions that follows startIndex into the first one's
        /// AxesInfo and flags the absorbed ones with NeedsToBeSkipped. It returns how many were
        /// absorbed, so the caller can step its loop index past them.
        /// </summary>
        private static int mergeLocationAxes(List<Dimension> dimensions, int startIndex)
        {
            // Only a list null check is done. startIndex must already be a valid index, and a
            // non-Location start returns 0 without touching AxesInfo.
            if (dimensions == null || dimensions[startIndex].DimensionType != DimensionType.Location)
            {
                return 0;
            }
            // The first dimension's own axis is always added before any merging. A lone Location
            // therefore still ends up with one AxisInfo entry.
            CalypsoConverter.Models.Dimensions.Location locationDim = dimensions[startIndex] as CalypsoConverter.Models.Dimensions.Location;

            // Add the first one
            locationDim.AxesInfo.Add(new AxisInfo()
            {
                AxisType = locationDim.AxisType,
                value = locationDim.value,
                uppertol = locationDim.uppertol.GetValueOrDefault(),
                lowertol = locationDim.lowertol.GetValueOrDefault(),
                UpperSpecificationLimit = locationDim.UpperSpecificationLimit,
                LowerSpecificationLimit = locationDim.LowerSpecificationLimit
            });

            // When the start is the last dimension, its single axis has already been recorded and
            // there is nothing to merge.
            if (startIndex + 1 >= dimensions.Count)
            {
                return 0;
            }

            int i = startIndex + 1;

            for (; i < dimensions.Count; i++)
            {
                if (dimensions[i].DimensionType != DimensionType.Location)
                {
                    break;
                }
                else
                {
                    // If the axes cannot be merged, break and return
                    Location nextDim = dimensions[i] as Location;
                    // The run stops at the first Location that refers to a different feature
                    // (compared case-insensitively) or has a different DimLoop. DimLoop is only
                    // compared when the first dimension has one. The run also stops when the axis
                    // is already present, so X, Y, Z merge but a repeated X starts a new group.
                    if (string.Compare(locationDim.RefFeature1Id, nextDim.RefFeature1Id, true) != 0
                        || (locationDim.DimLoop != null && !locationDim.DimLoop.isEqualTo(nextDim.DimLoop))
                        || locationDim.axisExists(nextDim.AxisType))
                    {
                        break;
                    }
                    else
                    {
                        // Merged axes copy value and tolerances only. The specification limits are
                        // recorded just for the first axis.
                        locationDim.AxesInfo.Add(new AxisInfo()
                        {
                            AxisType = nextDim.AxisType,
                            value = nextDim.value,
                            uppertol = nextDim.uppertol.GetValueOrDefault(),
                            lowertol = nextDim.lowertol.GetValueOrDefault()
                        });
                        // Then remove the next one
                        nextDim.NeedsToBeSkipped = true;
                    }
                }
            }
            // Example: Location dimensions at indexes 3, 4 and 5 with the same reference and
            // distinct axes, then a non-Location at 6. The loop breaks at i = 6 and returns 6 - 3
            // - 1 = 2. The loop also ends when i reaches Count, giving Count - startIndex - 1.
            return i - startIndex - 1;
        }

        /// <summary>
        /// Detects two- or three-tier composite position tolerances from consecutive Position
        /// dimensions and records them on the first one. All involved dimensions get
        /// IsCompositeTolerance set, and the following dimensions stay in the list.
        /// </summary>
        private static void checkCompositeTolerance(List<Dimension> dimensions, int index)
        {
            // Legacy mode, a last-in-list dimension or a non-Position dimension is never treated
            // as the top tier of a composite.
            if (dimensions == null || dimensions[index].UseLegacy || index + 1 >= dimensions.Count || dimensions[index].DimensionType != DimensionType.Position)
            {
                return;
            }
            Dimension curDim = dimensions[index];

            // 2 RECALLs are required to create a composite tolerance
            if (string.IsNullOrEmpty(curDim.PrimaryDatum.ID)
                || string.IsNullOrEmpty(curDim.SecondaryDatum.ID)
                || string.IsNullOrEmpty(curDim.TertiaryDatum.ID))
            {
                return;
            }

            // The next dimension is the second tier. It must share the bore pattern data and
            // primary datum and must have no tertiary datum.
            Dimension nextDim = dimensions[index + 1];

            if (nextDim.DimensionType != DimensionType.Position)
            {
                return;
            }

            CalypsoConverter.Models.Dimensions.Position curDimPos = (CalypsoConverter.Models.Dimensions.Position)curDim;
            CalypsoConverter.Models.Dimensions.Position nextDimPos = (CalypsoConverter.Models.Dimensions.Position)nextDim;
            // The bore pattern data of tow consecutive POSITION dimension should be all the same
            if (!curDimPos.hasSameBorePatternDataWith(nextDimPos))
            {
                return;
            }
            if (string.Compare(curDim.PrimaryDatum.ID, nextDim.PrimaryDatum.ID, true) != 0 || !string.IsNullOrEmpty(nextDim.TertiaryDatum.ID))
            {
                return;
            }
            // If the the secondary datum is null, it is the PATTERN
            if (string.IsNullOrEmpty(nextDim.SecondaryDatum.ID))
            {
                // A second tier with only a primary datum qualifies only when rotation and both
                // translations are all enabled. Its upper tolerance becomes a composite entry
                // referencing just the primary datum.
                if (nextDim.BorePatternData.Rotation && nextDim.BorePatternData.TranslationX && nextDim.BorePatternData.TranslationY)
                {
                    curDim.CompositeTolerances.Add(new CompositeTolerance()
                    {
                        Datums = new List<string>() { curDim.PrimaryDatum.ID },
                        Tolerance = nextDim.uppertol.GetValueOrDefault()
                    });
                    curDimPos.IsCompositeTolerance = true;
                    nextDimPos.IsCompositeTolerance = true;
                }
            }
            else
            {
                // With a secondary datum present it must match the top tier's secondary, compared
                // case-insensitively.
                if (string.Compare(curDim.SecondaryDatum.ID, nextDim.SecondaryDatum.ID, true) != 0)
                {
                    return;
                }
                // Here rotation must be off while both translations are on. This records a tier
                // against primary plus secondary, then looks one dimension further for a third
                // tier.
                if (!nextDim.BorePatternData.Rotation && nextDim.BorePatternData.TranslationX && nextDim.BorePatternData.TranslationY)
                {
                    curDimPos.IsCompositeTolerance = true;
                    nextDimPos.IsCompositeTolerance = true;
                    curDim.CompositeTolerances.Add(new CompositeTolerance()
                    {
                        Datums = new List<string>() { curDim.PrimaryDatum.ID, curDim.SecondaryDatum.ID },
                        Tolerance = nextDim.uppertol.GetValueOrDefault()
                    });
                    if (index + 2 < dimensions.Count)
                    {
                        Dimension thirdDim = dimensions[index + 2];
                        if (thirdDim.DimensionType != DimensionType.Position)
                        {
                            return;
                        }
                        CalypsoConverter.Models.Dimensions.Position thirdDimPos = (CalypsoConverter.Models.Dimensions.Position)thirdDim;
                        // The third tier qualifies only with full rotation and translation, the
                        // same primary datum and no secondary or tertiary datum. It adds a
                        // primary-only composite entry with its own upper tolerance.
                        if (curDimPos.hasSameBorePatternDataWith(thirdDimPos) && thirdDim.BorePatternData.Rotation && thirdDim.BorePatternData.TranslationX && thirdDim.BorePatternData.TranslationY
                            && string.Compare(curDim.PrimaryDatum.ID, thirdDim.PrimaryDatum.ID, true) == 0
                            && string.IsNullOrEmpty(thirdDim.SecondaryDatum.ID)
                            && string.IsNullOrEmpty(thirdDim.TertiaryDatum.ID))
                        {
                            thirdDimPos.IsCompositeTolerance = true;
                            curDim.CompositeTolerances.Add(new CompositeTolerance()
                            {
                                Datums = new List<string>() { curDim.PrimaryDatum.ID },
                                Tolerance = thirdDim.uppertol.GetValueOrDefault()
                            });
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Normalizes a reference ID from a dimension. Empty input gives an empty string, and
        /// wildcard forms such as "(*)" are returned untouched, without ToFeatureId.
        /// </summary>
        private static string getRefFeatureId(string refId, MeasureRoutine measRt)
        {
            if (string.IsNullOrEmpty(refId))
            {
                return string.Empty;
            }

            if (refId.Contains("(*)") || refId.Contains("[*]") || refId.Contains("{*}"))
            {
                return refId;
            }

            int leftBracketIndex = refId.IndexOf("(");
            // A bracket at index 0 is ignored; only text before a bracket at position 1 or later
            // is looked up as a feature ID, case-insensitively.
            if (leftBracketIndex > 0)
            {
                string tmpFeatureId = refId.Substring(0, leftBracketIndex).ToFeatureId();
                Feature feature = measRt.Features.Find(delegate (Feature f) { return string.Compare(f.ID, tmpFeatureId, true) == 0; });
                // The feature follows by ( is a pattern, then replace it with bracket
                if (feature != null
                    && feature.strategy.Pattern != null)
                {
                    // Example: for "HOLES(2)" where feature HOLES has a strategy Pattern, the
                    // result is "HOLES[2]" passed through ToFeatureId. For a feature without a
                    // pattern, the round brackets are kept.
                    return refId.Replace("(", "[").Replace(")", "]").ToFeatureId();
                }
            }
            return refId.ToFeatureId();
        }

        /// <summary>
        /// Resolves the dimension's reference IDs, datum features and datum alignments into objects
        /// from the routine. It overwrites RefFeature1Id and RefFeature2Id with their normalized
        /// forms first.
        /// </summary>
        private static void setRefFeatureAndAlnObjectsForDimension(MeasureRoutine measureRoutine, Dimension dim)
        {
            // Lookup by ID through FeatureIdMap. Only successful finds are cached, so a missing ID
            // is searched again on every call.
            Func<string, MeasureRoutine, Feature> getFeatureById = (featId, measRt) =>
            {
                if (string.IsNullOrEmpty(featId))
                {
                    return null;
                }
                // Keys are upper-cased, which makes the cache case-insensitive, matching the
                // case-insensitive Find below.
                if (FeatureIdMap.ContainsKey(featId.ToUpper()))
                {
                    return FeatureIdMap[featId.ToUpper()];
                }
                Feature f = measRt.Features.Find(delegate (Feature feature) { return string.Compare(feature.ID, featId, true) == 0; });
                if (f != null)
                {
                    FeatureIdMap.Add(featId.ToUpper(), f);
                }
                return f;
            };

            // The normalized ID may carry a bracketed index such as "HOLES[2]". The feature object
            // is looked up using only the text before the bracket.
            dim.RefFeature1Id = getRefFeatureId(dim.getRefFeature1Id(), measureRoutine);
            dim.RefFeature2Id = getRefFeatureId(dim.RefFeature2Id, measureRoutine);

            dim.RefFeature1 = getFeatureById(dim.RefFeature1Id.getTextBeforeBracket(), measureRoutine);
            dim.RefFeature2 = getFeatureById(dim.RefFeature2Id.getTextBeforeBracket(), measureRoutine);

            // Set feature objects for each datum
            dim.PrimaryDatum.Feature = getFeatureById(dim.PrimaryDatum.ID, measureRoutine);

            // Alignment lookup is a case-insensitive ID match over CoordinateSystems. Empty IDs
            // and unknown IDs both give null.
            Func<string, MeasureRoutine, CoordinateSystem> getAlnById = (alnId, measRt) =>
            {
                if (!string.IsNullOrEmpty(alnId))
                {
                    return measRt.CoordinateSystems.Find(
                            delegate (CoordinateSystem sys) { return string.Compare(sys.ID, alnId, true) == 0; });
                }
                else
                {
                    return null;
                }
            };

            dim.PrimaryDatum.Alignment = getAlnById(dim.PrimaryDatum.AlignmentId, measureRoutine);

            dim.SecondaryDatum.Feature = getFeatureById(dim.SecondaryDatum.ID, measureRoutine);
            dim.SecondaryDatum.Alignment = getAlnById(dim.SecondaryDatum.AlignmentId, measureRoutine);

            dim.TertiaryDatum.Feature = getFeatureById(dim.TertiaryDatum.ID, measureRoutine);
            dim.TertiaryDatum.Alignment = getAlnById(dim.TertiaryDatum.AlignmentId, measureRoutine);
        }

        /// <summary>
        /// Enriches every dimension in list order. It applies the GD&amp;T standard and legacy
        /// flag, resolves references, updates nominals, then merges Location runs or checks
        /// Position composites. A failure in one dimension is logged with its ID and the loop moves
        /// on.
        /// </summary>
        public static void PopulateDimensionAdditionalProperties(MeasureRoutine measureRoutine, bool useLegacyDimensions, int gdtStandard)
        {
            CalypsoConverterImportPlanService.Logger.WriteLog("Populating Dimension Additional Properties...", LogType.Info);

            List<Dimension> dimensions = measureRoutine.Dimensions;
            if (dimensions == null)
            {
                return;
            }

            string curDimId = string.Empty;
            for (var i = 0; i < dimensions.Count; i++)
            {
                // Cancellation is checked before each dimension. Dimensions already processed keep
                // their changes when the method returns early.
                if (StatusMessageHelper.IsCancellationRequested())
                {
                    string msg = LanguageManager.Instance["ReadingXmlFileCancelled"];
                    CalypsoConverterImportPlanService.Logger.WriteLog(msg, LogType.Error);
                    StatusMessageHelper.SetErrorMsg(msg);
                    return;
                }
                try
                {
                    Dimension dim = dimensions[i];
                    curDimId = dim.ID;
                    // Profile line and profile surface dimensions keep the standard they already
                    // carry. All others take the caller's gdtStandard cast to StandardType.
                    dim.GdtStardard = dim.DimensionType == DimensionType.ProfileLine || dim.DimensionType == DimensionType.ProfileSurface ? dim.GdtStardard : (StandardType)gdtStandard;
                    dim.UseLegacy = useLegacyDimensions;
                    // Clearing the cache per dimension means each dimension resolves features
                    // against the current Features list.
                    FeatureIdMap.Clear();
                    setRefFeatureAndAlnObjectsForDimension(measureRoutine, dim);
                    // Dimensions whose reference is a pattern feature get expression-based
                    // nominals; all others get relative properties updated.
                    if (dim.referenceHasPatternFeature())
                    {
                        dim.updateNominalWithExpression();
                    }
                    else
                    {
                        dim.updateRelativeProperties();
                    }
                    switch (dim.DimensionType)
                    {
                        case DimensionType.Location:
                            int skipNum = mergeLocationAxes(dimensions, i);
                            if (skipNum > 0)
                            {
                                dim.renameAfterMerge();
                                // Skipping the merged dimensions here means the loop's i++ lands
                                // on the first dimension after the merged run, so absorbed
                                // Locations are never processed themselves.
                                i += skipNum;
                            }
                            break;
                        case DimensionType.Position:
                            checkCompositeTolerance(dimensions, i);
                            break;
                        default:
                            break;
                    }
                }
                catch (Exception ex)
                {
                    // curDimId is set before anything can fail in the try, so the log names the
                    // failing dimension. It stays empty only if the list indexing itself throws.
                    string msgToShow = curDimId + ": " + ex.Message;
                    CalypsoConverterImportPlanService.Logger.WriteLog($"[PopulateDimensionAdditionalProperties] {msgToShow}", LogType.Error);
                }
            }
        }

        /// <summary>
        /// Returns the axis of the largest absolute component.
        /// </summary>
        private static CalypsoAxisType getClosestCoordinateAxis(Vector vec, bool positiveAxisOnly)
        {
            double absI = Math.Abs(vec.I);
            // A component of exactly 0 counts as negative when signs are allowed, so (0, 0, 0)
            // gives MinusX.
            CalypsoAxisType axis = !positiveAxisOnly && vec.I <= 0 ? CalypsoAxisType.MinusX : CalypsoAxisType.PlusX;
            // Strict less-than means ties keep the earlier axis: (0.6, 0.6, 0.2) gives X. Example:
            // (0.2, -0.9, 0.3) gives MinusY, or PlusY when positiveAxisOnly is true.
            if (absI < Math.Abs(vec.J))
            {
                absI = Math.Abs(vec.J);
                axis = !positiveAxisOnly && vec.J <= 0 ? CalypsoAxisType.MinusY : CalypsoAxisType.PlusY;
            }
            if (absI < Math.Abs(vec.K))
            {
                axis = !positiveAxisOnly && vec.K <= 0 ? CalypsoAxisType.MinusZ : CalypsoAxisType.PlusZ;
            }
            return axis;
        }

        /// <summary>
        /// Follows the refsys chain from startAln toward its parents and returns the visited
        /// systems, starting with startAln itself.
        /// </summary>
        public static List<CoordinateSystem> getRelatedAlignmentsByRecall(string startAln, string endAln, MeasureRoutine measureRoutine)
        {
            List<CoordinateSystem> listOfRelatedAlns = new List<CoordinateSystem>();
            CoordinateSystem lastSys = measureRoutine.CoordinateSystems.Find(delegate (CoordinateSystem cs) { return string.Compare(cs.ID, startAln, true) == 0; });
            while (lastSys != null)
            {
                // A system whose refsys is "nil" is not added; the walk stops before it.
                if (string.Compare(lastSys.refsys, "nil", true) == 0)
                {
                    break;
                }
                listOfRelatedAlns.Add(lastSys);
                // The system that refers to endAln or to "basissystem" is included, and then the
                // walk stops. An unknown startAln or a refsys naming no existing system ends the
                // walk with what was collected.
                if (string.Compare(lastSys.refsys, endAln, true) == 0 || string.Compare(lastSys.refsys, "basissystem", true) == 0)
                {
                    break;
                }
                // The parent lookup compares upper-cased IDs, the same case-insensitive rule used
                // for the start lookup.
                lastSys = measureRoutine.CoordinateSystems.Find(delegate (CoordinateSystem cs) { return cs.ID.ToUpper() == lastSys.refsys.ToUpper(); });
            }

            return listOfRelatedAlns;
        }

        /// <summary>
        /// Builds a copy of orgFeature under a new ID, with center, axis vector and, when paths are
        /// kept, every path hit mapped through patternAln.
        /// </summary>
        private static Feature createTransformedFeature(Feature orgFeature, DmisMatrix patternAln, string patternFeatName)
        {
            Feature tPointFeat = new Feature(orgFeature) { ID = patternFeatName };

            PointData pntData = new PointData()
            {
                X = orgFeature.Geo.Center.X,
                Y = orgFeature.Geo.Center.Y,
                Z = orgFeature.Geo.Center.Z
            };

            // The center is transformed with both rotation and translation in the top plane, and
            // the result is written back through the ref parameter.
            patternAln.TransformDataForward(ref pntData, ENUM_TRANSFORMATION_TYPES.ROTATE_AND_TRANSLATE, ENUM_PLANE_TYPE.PLANE_TOP);

            tPointFeat.Geo.Center.X = pntData.X;
            tPointFeat.Geo.Center.Y = pntData.Y;
            tPointFeat.Geo.Center.Z = pntData.Z;

            // The axis is mapped with transformVector rather than as a point, and the result is
            // wrapped in a new Vector.
            Vector newVecData = patternAln.transformVector(orgFeature.Geo.vz, true);
            tPointFeat.Geo.vz = new Vector(newVecData);

            // When the feature's paths are to be regenerated, the copied strategy keeps whatever
            // paths the copy constructor gave it. Otherwise the paths are rebuilt with transformed
            // hits.
            if (!orgFeature.pathToBeRegenerated())
            {
                List<Path> definedPaths = new List<Path>();
                foreach (Path orgPath in orgFeature.strategy.Paths)
                {
                    Path newPath = new Path(orgPath);
                    newPath.hits.Clear();
                    foreach (Hit orgHit in orgPath.hits)
                    {
                        Hit newHit = patternAln.transformHit(orgHit, true);
                        newPath.hits.Add(new Hit(newHit));
                    }
                    definedPaths.Add(newPath);
                }
                tPointFeat.strategy.Paths.Clear();
                tPointFeat.strategy.Paths.AddRange(definedPaths);
            }
            return tPointFeat;
        }

        /// <summary>
        /// Runs the per-feature conversion steps in a fixed order over a list that can grow while
        /// it is walked. Pattern alignment transform comes first, then formula features,
        /// references, intersections, stylus naming, constructed-feature conversion, hit handling,
        /// symmetry references, generic formulas and an unsupported-feature comment. Per-feature
        /// failures are logged and skipped.
        /// </summary>
        public static void PopulateFeatureAdditionalProperties(MeasureRoutine measureRoutine)
        {
            CalypsoConverterImportPlanService.Logger.WriteLog("Populating Feature Additional Properties...", LogType.Info);

            string curFeatId = string.Empty;
            for (int i = 0; i < measureRoutine.Features.Count; i++)
            {
                // Pumps the message loop once per feature so a UI thread stays responsive during a
                // long conversion.
                System.Windows.Forms.Application.DoEvents();
                Feature feature = measureRoutine.Features[i];
                curFeatId = feature.ID;

                try
                {
                    // Only features whose pattern names an alignment are moved into that
                    // alignment.
                    if (feature.strategy.Pattern != null && !string.IsNullOrEmpty(feature.strategy.Pattern.Alignment))
                    {
                        feature.transformFeatureToPatterAln(measureRoutine);
                    }
                    // Formula features and reference lists are resolved before the
                    // constructed-feature conversion below, which reads and replaces the strategy.
                    UpdateAutoFeatureProperties(feature, measureRoutine.Features);
                    PopulateFeatureTypeAndIsConstructed(feature, measureRoutine.Features);
                    feature.handleConstructedIntersections();
                    changeStylusnameIfCAA(feature, measureRoutine);
                    // When any derived feature has been inserted in front of this one,
                    // the list has shifted. The same index is processed again, so the newly
                    // inserted features get handled first.
                    if (convertToConstructedFeature(feature, measureRoutine) > 0)
                    {
                        // After the conversion the original feature sits n places later.
                        // Decrementing and letting the loop increment revisits index i, which now
                        // holds the first inserted feature. The converted feature's strategy type
                        // is Recall when it is reached again, so neither conversion branch fires a
                        // second time.
                        --i;
                        continue;
                    }
                    feature.manageHits(measureRoutine);
                    // Symmetry planes insert their points at the plane's index. Adding the count
                    // moves i onto the plane, so after the loop increment the inserted points are
                    // passed over rather than processed.
                    i += prepareReferenceFeaturesForSymmetry(feature, measureRoutine);
                    populateFormulasForGenericFeature(feature, measureRoutine);
                    // An operator comment is queued only for the unsupported constructed ellipse
                    // case; all other features yield null.
                    Comment comment = createCommentForUnsupportedFeature(feature);
                    if (comment != null)
                    {
                        measureRoutine.AssistCommands.Add(comment);
                    }

                    // Cancellation is checked after a feature finishes, inside the try. Features
                    // processed so far keep their changes.
                    if (StatusMessageHelper.IsCancellationRequested())
                    {
                        string msg = LanguageManager.Instance["ReadingXmlFileCancelled"];
                        CalypsoConverterImportPlanService.Logger.WriteLog(msg, LogType.Error);
                        StatusMessageHelper.SetErrorMsg(msg);
                        return;
                    }
                }
                catch (Exception ex)
                {
                    string msgToShow = curFeatId + ": " + ex.Message;
                    CalypsoConverterImportPlanService.Logger.WriteLog($"[PopulateFeatureAdditionalProperties] {msgToShow}", LogType.Error);
                }
            }
        }
        /// <summary>
        /// For a stylus system that supports CAA, the tip angle name replaces stylusname. The
        /// system is found by exact, case-sensitive name match.
        /// </summary>
        private static void changeStylusnameIfCAA(Feature feature, MeasureRoutine measureRoutine)
        {
            StylusSys stylus = measureRoutine.GlobalParameters.StylusSystems.Find(delegate (StylusSys m) { return m.Name == feature.strategy.stylus_system; });
            if (stylus != null && stylus.CaaSupported && !string.IsNullOrEmpty(feature.strategy.tipAngle.AngleName))
            {
                feature.strategy.stylusname = feature.strategy.tipAngle.AngleName;
            }
        }

        /// <summary>
        /// Convert the feature to a constructed feature.
        /// </summary>
        /// <param name="feature"></param>
        /// <returns>the number of features inserted in front of the feature, 0 if none</returns>
        private static int convertToConstructedFeature(Feature feature, MeasureRoutine measureRoutine)
        {
            // Any strategy with at least one scan path takes the defined-path route, even a
            // sphere. Only spheres without scan paths reach the concentric-circle scanning route.
            if (feature.strategy.ScanPaths != null && feature.strategy.ScanPaths.numberOfPaths >= 1)
            {
                return prepareFeaturesForDefinedPaths(feature, measureRoutine);
            }
            else if (feature.FeatureType == FeatureType.Sphere && feature.strategy.type == StrategyType.ConcentricCircles && feature.strategy.probingstrategy == ProbingStrategyType.scanning)
            {
                return prepareFeaturesForCircleScanningSphere(feature, measureRoutine);
            }
            return 0;
        }

        /// <summary>
        /// Free-form scans are checked first. Other types convert only with MultipleStrategy, and
        /// everything else returns 0 and is left unchanged.
        /// </summary>
        private static int prepareFeaturesForDefinedPaths(Feature feature, MeasureRoutine measureRoutine)
        {
            if (feature.FeatureType == FeatureType.FreeFormScan)
            {
                return prepareFeaturesForFreeFormScan(feature, measureRoutine);
            }
            else if (feature.strategy.type == StrategyType.MultipleStrategy)
            {
                return prepareFeaturesForMultipleStrategy(feature, measureRoutine);
            }
            return 0;
        }

        /// <summary>
        /// A case-insensitive ID match. An unknown ID returns false rather than throwing.
        /// </summary>
        public static bool is2DFeatueById(string featId, MeasureRoutine measureRoutine)
        {
            Feature feature = measureRoutine.Features.Find(delegate (Feature f) { return string.Compare(f.ID, featId, true) == 0; });
            return feature != null && feature.is2DFeatue();
        }

        /// <summary>
        /// Turns each defined path of a free-form scan into reference features on the scan. It
        /// inserts nothing into the routine's Features list, which is why it returns 0 and the
        /// caller moves on without revisiting.
        /// </summary>
        private static int prepareFeaturesForFreeFormScan(Feature feature, MeasureRoutine measureRoutine)
        {
            List<Feature> featuresForReference = new List<Feature>();
            //Added this to create additional for for defined path
            int offset = 1;
            int j = 1;
            // With several paths, each non-point path gets its own constructed copy named
            // ID_ScanN. With one path, the scan feature itself is filled in.
            bool multiPath = feature.strategy.ScanPaths.numberOfPaths > 1 ? true : false;
            foreach (DefinedPath path in feature.strategy.ScanPaths.definedPaths)
            {
                Feature tmp = null;
                if (multiPath)
                {
                    tmp = new Feature()
                    {
                        ID = feature.ID + "_Scan" + j.ToString(),
                        strategy = new Strategy(feature.strategy) { UserDefinedTheos = false },
                        Geo = new Geo(feature.Geo),
                        Template = new Template(feature.Template) { CreationMethod = CreationMethod.Constructed },
                        ReferenceFeatures = new List<Feature>()
                    };
                }

                // curFeat is the per-path copy or, for a single path, the scan feature itself, so
                // the later branches mutate the original in the single-path case.
                Feature curFeat = tmp != null ? tmp : feature;

                // A recall path with no recall list is skipped entirely, including the j++ at the
                // end of the loop, so no scan number is used up.
                if (path.type == PathType.RecallPoints)
                {
                    if (path.recalls == null || path.recalls.recalls == null)
                    {
                        continue;
                    }
                    foreach (string recall in path.recalls.recalls)
                    {
                        // LastOrDefault picks the last feature with the ID when duplicates exist,
                        // compared case-insensitively. Recalls naming no feature are dropped
                        // silently.
                        Feature f = measureRoutine.Features.LastOrDefault(delegate (Feature feat) { return feat != null && feat.ID.ToUpper() == recall.ToUpper(); });
                        if (f != null)
                        {
                            curFeat.ReferenceFeatures.Add(f);
                        }
                    }
                    // The path feature becomes a recall-points feature.
                    // populateFormulasForGenericFeature later treats that type as constructed with
                    // link formulas.
                    curFeat.strategy.type = StrategyType.RecallPoints;
                    featuresForReference.Add(curFeat);
                }
                else if (path.type == PathType.SinglePoints)
                {
                    //They are only described by the vectors, create points from hits
                    List<Feature> pointFeatures = path.Hits.createVectorPointsOutFromHits(feature, feature.ID + "_point", offset);
                    // offset advances by the number of points produced, so the next single-points
                    // path continues the numbering.
                    offset += pointFeatures.Count;
                    featuresForReference.AddRange(pointFeatures);
                    // Cancels the j++ below, so single-point paths do not consume a _ScanN number.
                    // Example: paths RecallPoints, SinglePoints, PointSet yield _Scan1 and _Scan2,
                    // plus the point features.
                    j--;
                }
                else if (path.type == PathType.PointSet)
                {
                    // A point-set path becomes an auto feature carrying the path's hits, probing
                    // strategy and hit count.
                    curFeat.Template.CreationMethod = CreationMethod.Auto;
                    curFeat.strategy.probingstrategy = path.probingstrategy;
                    curFeat.strategy.Hits = path.Hits;
                    curFeat.strategy.NumberOfPoints = path.Hits.Count;
                    featuresForReference.Add(curFeat);
                }
                // Advances the _ScanN suffix for the next path.
                j++;
            }
            //if path > 1,  create the Referance feats,
            //create one feature with all the features added as references I
            if (!multiPath)
            {
                //First is a newly generated point feature
                if (featuresForReference[0].FeatureType == FeatureType.FreeFormScan)
                {
                    feature = new Feature(featuresForReference[0]);
                }
                else
                {
                    feature.ReferenceFeatures.AddRange(featuresForReference);
                    feature.strategy.UserDefinedTheos = false;
                    feature.Template.CreationMethod = CreationMethod.Constructed;
                }
            }
            else
            {
                // With several paths, the original scan becomes a constructed free-form surface
                // built from every path feature and generated point.
                feature.Template.Feature = "freeformsurface";
                feature.Template.CreationMethod = CreationMethod.Constructed;
                feature.strategy.UserDefinedTheos = false;
                feature.ReferenceFeatures.AddRange(featuresForReference);
            }
            return 0;
        }

        /// <summary>
        /// Replaces a multiple-strategy feature by derived circles and points inserted before it,
        /// and turns the feature into an expression-based recall of their hits. It returns the
        /// number inserted, so the caller revisits them first.
        /// </summary>
        private static int prepareFeaturesForMultipleStrategy(Feature feature, MeasureRoutine measureRoutine)
        {
            List<Feature> derivedCircles = new List<Feature>();
            int j = 1;
            foreach (DefinedPath path in feature.strategy.ScanPaths.definedPaths)
            {
                string pathName = feature.ID + "_Path" + j;
                // Circle-section paths become scanned concentric-circle circles named ID_PathN.
                if (path.type == PathType.CircleSection)
                {
                    Feature circle = createCircle(pathName, feature.Geo, StrategyType.ConcentricCircles, path);
                    ++j;
                    derivedCircles.Add(circle);
                }
                if (path.type == PathType.SinglePoints)
                {
                    // A single-points path with at least three hits becomes a single-points
                    // circle. Two or fewer hits become separate vector points named ID_PathN_PntK.
                    // Example: for CYL1 with a circle section and then a two-hit path, the result
                    // is CYL1_Path1, CYL1_Path2_Pnt1 and CYL1_Path2_Pnt2, and the method returns
                    // 3.
                    if (path.Hits.Count > 2)
                    {
                        Feature circle = createCircle(pathName, feature.Geo, StrategyType.SinglePoints, path);
                        ++j;
                        derivedCircles.Add(circle);
                    }
                    else
                    {
                        // Path types other than circle section and single points are ignored and
                        // do not advance the path number.
                        int k = 1;
                        foreach (Hit hit in path.Hits)
                        {
                            Feature point = createVectorPoint(pathName + "_Pnt" + k, feature.Geo, path, hit);
                            ++k;
                            derivedCircles.Add(point);
                        }
                        ++j;
                    }
                }
            }
            // Inserting at the feature's current index places the derived features directly in
            // front of it, in path order.
            int idx = measureRoutine.Features.FindIndex(delegate (Feature f) { return string.Compare(f.ID, feature.ID, true) == 0; });
            measureRoutine.Features.InsertRange(idx, derivedCircles);

            feature.Template.CreationMethod = CreationMethod.Constructed;
            feature.strategy.UserDefinedTheos = true;
            feature.strategy.RecallsUseExpression = true;
            feature.strategy.type = StrategyType.Recall;
            feature.strategy.recalls = new Recalls();
            // levelHeight must be read before the defined paths are cleared on the next line.
            feature.strategy.levelHeight = getLevelHeight(feature.strategy.ScanPaths.definedPaths);
            // Clearing the paths and setting the type to Recall keeps a later pass over this
            // feature from converting it again.
            feature.strategy.ScanPaths.definedPaths.Clear();
            foreach (Feature path in derivedCircles)
            {
                string varName = getVarName();
                // Each derived feature gets a variable holding all its hits, e.g. V7 =
                // {CYL1_Path1.HIT[1..CYL1_Path1.NUMHITS]}. The Assign is placed before the
                // converted feature.
                measureRoutine.AssistCommands.Add(new Assign()
                {
                    DestVar = varName,
                    Expression = "{" + path.ID + ".HIT[1.." + path.ID + ".NUMHITS]}",
                    InsertBefore = feature.ID
                });
                // Points are recalled directly by ID. Circles are recalled through their hit-array
                // variable, which is why RecallsUseExpression is set.
                feature.strategy.recalls.recalls.Add((path.FeatureType == FeatureType.Point) ? path.ID : varName);
            }
            feature.ReferenceFeatures.AddRange(derivedCircles);
            return derivedCircles.Count;
        }

        /// <summary>
        /// Splits a scanning concentric-circles sphere into one derived circle per level height,
        /// inserted before the sphere. The sphere becomes a recall of those circles, and the
        /// inserted count is returned.
        /// </summary>
        private static int prepareFeaturesForCircleScanningSphere(Feature feature, MeasureRoutine measureRoutine)
        {
            List<Feature> derivedCircles = new List<Feature>();
            int j = 1;
            // One circle is made per entry in levelHeight, named ID_Path1, ID_Path2 and so on, in
            // list order.
            foreach (double depth in feature.strategy.levelHeight)
            {
                string pathName = feature.ID + "_Path" + j;

                Feature circle = createCircle(pathName, feature, depth);
                ++j;
                derivedCircles.Add(circle);
            }
            int idx = measureRoutine.Features.FindIndex(delegate (Feature f) { return string.Compare(f.ID, feature.ID, true) == 0; });
            measureRoutine.Features.InsertRange(idx, derivedCircles);

            feature.Template.CreationMethod = CreationMethod.Constructed;
            feature.strategy.UserDefinedTheos = true;
            feature.strategy.RecallsUseExpression = true;
            feature.strategy.type = StrategyType.Recall;
            feature.strategy.recalls = new Recalls();
            foreach (Feature path in derivedCircles)
            {
                string varName = getVarName();
                // Here the variable holds the whole feature (ID.ALL), unlike the hit-array
                // expression used for multiple-strategy paths.
                measureRoutine.AssistCommands.Add(new Assign()
                {
                    DestVar = varName,
                    Expression = path.ID + ".ALL",
                    InsertBefore = feature.ID
                });
                // Circles are recalled as the variable's hit range, e.g. V3.HIT[1..V3.NUMHITS].
                // Points would be recalled by the bare variable.
                feature.strategy.recalls.recalls.Add((path.FeatureType == FeatureType.Point) ? varName : varName + ".HIT[1.." + varName + ".NUMHITS]");
            }
            feature.ReferenceFeatures.AddRange(derivedCircles);
            return derivedCircles.Count;
        }

        /// <summary>
        /// Makes an auto circle that slices the sphere at a signed offset along its axis, using a
        /// one-level copy of the sphere's strategy with a spherical control element at the sphere
        /// center.
        /// </summary>
        private static Feature createCircle(string id, Feature sphere, double depth)
        {
            Feature derivedCircle = new Feature()
            {
                ID = id,
                FeatureType = FeatureType.Circle,
                Template = new Template() { CreationMethod = CreationMethod.Auto }
            };
            derivedCircle.strategy = new Strategy(sphere.strategy)
            {
                depth = depth,
                levels = 1,
                // Note from status file - These filtering options can be set for any derived circle in Calypso, 
                // these represent the circles that contain hits selected for use in the final circle. 
                // This doesn't happen in PCDMIS, because there is no user access to those circles (or the hits) - instead we set them at the sphere level. 
                // In this case that's the safest.
                Filter = new Filter() { OutlierMultiple = 3, FilterType = FilterTypeEnum.LowPass, UPR = 50 },
                ControlElementType = ControlElementTypeEnum.SPHERICAL,
                ControlCenter = sphere.Geo.Center
            };
            derivedCircle.Geo = new Geo(sphere.Geo);
            double halfDia = 0.5 * sphere.Geo.diameter.GetValueOrDefault();
            // The slice diameter follows from the sphere radius and the offset. Example: diameter
            // 20, depth 6 gives r = 10, sqrt(100 - 36) = 8, so the circle diameter is 16. A
            // missing sphere diameter counts as 0.
            derivedCircle.Geo.diameter = Math.Sqrt(halfDia * halfDia - depth * depth) * 2;
            Point originalCtr = sphere.Geo.Center;
            Vector originalAxis = sphere.Geo.vz;
            // The center moves by depth along the sphere's axis vector: center (0, 0, 0), axis (0,
            // 0, 1) and depth 6 give (0, 0, 6).
            derivedCircle.Geo.Center = new Point(originalCtr.X + depth * originalAxis.I, originalCtr.Y + depth * originalAxis.J, originalCtr.Z + depth * originalAxis.K);
            return derivedCircle;
        }

        /// <summary>
        /// Returns a two-entry list [min, max] of the path depths.
        /// </summary>
        private static List<double> getLevelHeight(List<DefinedPath> paths)
        {
            List<double> levelHeight = new List<double>();
            // Both bounds start at 0, so the range always includes 0. Depths 2 and 5 give [0, 5],
            // depths -3 and 4 give [-3, 4], and no paths give [0, 0].
            double min = 0;
            double max = 0;
            foreach (DefinedPath path in paths)
            {
                if (min > path.Depth)
                {
                    min = path.Depth;
                }
                if (max < path.Depth)
                {
                    max = path.Depth;
                }
            }
            levelHeight.Add(min);
            levelHeight.Add(max);
            return levelHeight;
        }

        /// <summary>
        /// Builds an auto point at the hit's position and direction, with no strategy type and with
        /// the path's stylus and tip angle. The new Point and Vector wrap the hit's data rather
        /// than sharing the hit objects.
        /// </summary>
        private static Feature createVectorPoint(string id, Geo featureGeo, DefinedPath path, Hit hit)
        {
            Feature derivedPoint = new Feature()
            {
                ID = id,
                FeatureType = FeatureType.Point,
                Template = new Template() { CreationMethod = CreationMethod.Auto },
                strategy = new Strategy() { type = StrategyType.None, stylus_system = path.StylusSystem, stylusname = path.stylusname, tipAngle = path.TipAngle },
                Geo = new Geo(featureGeo) { Center = new Point(hit.Center), vz = new Vector(hit.Vector) }
            };
            return derivedPoint;
        }

        /// <summary>
        /// Builds a one-level auto circle from a defined path, with angles, depth, probing, stylus
        /// and unfiltered evaluation taken from the path. Copies of the path's hits are attached.
        /// </summary>
        private static Feature createCircle(string id, Geo featureGeo, StrategyType stgType, DefinedPath path)
        {
            Feature derivedCircle = new Feature()
            {
                ID = id,
                FeatureType = FeatureType.Circle,
                Template = new Template() { CreationMethod = CreationMethod.Auto },
                strategy = new Strategy()
                {
                    type = stgType,
                    startangle = path.StartAngle,
                    anglerange = path.AngleRange,
                    depth = path.Depth,
                    probingstrategy = path.probingstrategy,
                    stylus_system = path.StylusSystem,
                    stylusname = path.stylusname,
                    tipAngle = path.TipAngle,
                    levels = 1,
                    hitsperlevel = path.Hits != null ? path.Hits.Count : 0,
                    Filter = new Filter() { OutlierMultiple = 0, FilterType = FilterTypeEnum.NoFilter }
                },
                Geo = new Geo(featureGeo)
            };

            if (path.Hits != null)
            {
                foreach (Hit hit in path.Hits)
                {
                    derivedCircle.strategy.Hits.Add(new Hit(hit));
                }
            }

            Point originalCtr = featureGeo.Center;
            Vector originalAxis = featureGeo.vz;
            // The circle center is placed at length minus depth behind the feature center along
            // its axis. Example: length 30, depth 10, center (0, 0, 0), axis (0, 0, 1) give a
            // distance of 20 and center (0, 0, -20). A missing length counts as 0.
            double dist = featureGeo.length.GetValueOrDefault() - path.Depth;
            derivedCircle.Geo.Center = new Point(originalCtr.X - dist * originalAxis.I, originalCtr.Y - dist * originalAxis.J, originalCtr.Z - dist * originalAxis.K);
            return derivedCircle;
        }

        /// <summary>
        /// Turns a symmetry point or plane into a constructed Mid feature built from point features
        /// made out of its hits. It returns how many features were inserted into the routine, which
        /// is nonzero only for planes.
        /// </summary>
        private static int prepareReferenceFeaturesForSymmetry(Feature feature, MeasureRoutine measureRoutine)
        {
            if (!feature.isSymmetry())
            {
                return 0;
            }

            int numAddedFeat = 0;
            // Points name their generated features with "_Symmetry_" and planes with "_Point_".
            // Other types use no infix, and they are still converted to Mid below with no
            // reference change.
            string idPostFix = feature.FeatureType == FeatureType.Point ? "_Symmetry_" : (feature.FeatureType == FeatureType.Plane ? "_Point_" : "");
            List<Feature> pointList = feature.strategy.Hits.createVectorPointsOutFromHits(feature, feature.ID + idPostFix, 1);
            if (pointList == null)
            {
                return 0;
            }
            // For a symmetry point the generated points become references only; they are not added
            // to the routine's Features.
            if (feature.FeatureType == FeatureType.Point)
            {
                feature.ReferenceFeatures = pointList;
            }
            else if (feature.FeatureType == FeatureType.Plane)
            {
                // For a symmetry plane the points are inserted before the plane and grouped into
                // two constructed planes, which become the plane's references.
                int idx = measureRoutine.Features.FindIndex(delegate (Feature f) { return string.Compare(f.ID, feature.ID, true) == 0; });
                measureRoutine.Features.InsertRange(idx, pointList);
                feature.ReferenceFeatures = createReferencePlanesForSymmetryPlane(feature, pointList);
                numAddedFeat += pointList.Count;
            }

            // Reached by every symmetry feature whose point list is not null, including types that
            // matched neither branch above.
            feature.strategy.type = StrategyType.Mid;
            feature.strategy.UserDefinedTheos = false;
            feature.Template.CreationMethod = CreationMethod.Constructed;

            return numAddedFeat;
        }

        /// <summary>
        /// Splits the generated points into two constructed planes, ID_Symmetry_1 and
        /// ID_Symmetry_2, by which way each point's vector faces. An empty or null point list gives
        /// an empty list rather than two empty planes.
        /// </summary>
        private static List<Feature> createReferencePlanesForSymmetryPlane(Feature feature, List<Feature> pointList)
        {
            List<Feature> newPlaneList = new List<Feature>();

            if (pointList == null || pointList.Count < 1)
            {
                return newPlaneList;
            }

            Feature plane1 = createConstructedPlane(feature.ID + "_Symmetry_1", feature.Geo.CoordinateType, feature.Geo.RecallCsy);
            Feature plane2 = createConstructedPlane(feature.ID + "_Symmetry_2", feature.Geo.CoordinateType, feature.Geo.RecallCsy);
            // The first point's vector is the reference direction, so that point lands in plane 1,
            // provided its vector is not zero.
            Vector orgVec = pointList[0].Geo.vz;
            foreach (var point in pointList)
            {
                Vector curVec = point.Geo.vz;
                // A positive dot product means the same side as the first point. Perpendicular
                // points, with a dot product of exactly 0, go to plane 2.
                if (orgVec.dot(curVec) > 0)
                {
                    plane1.ReferenceFeatures.Add(point);
                }
                else
                {
                    plane2.ReferenceFeatures.Add(point);
                }
            }

            newPlaneList.Add(plane1);
            newPlaneList.Add(plane2);

            return newPlaneList;
        }

        /// <summary>
        /// Builds an empty constructed plane that keeps the caller's coordinate type and recall
        /// coordinate system and has user-defined theoreticals switched off.
        /// </summary>
        private static Feature createConstructedPlane(string planeId, CoordinateTypeEnum coordType, string recallCsy)
        {
            var newPlaneFeature = new Feature()
            {
                ID = planeId,
                FeatureType = FeatureType.Plane,
                Template = new Template() { CreationMethod = CreationMethod.Constructed },
                strategy = new Strategy() { UserDefinedTheos = false },
                Geo = new Geo() { CoordinateType = coordType, RecallCsy = recallCsy }
            };
            return newPlaneFeature;
        }

        /// <summary>
        /// Assumes unit vectors. Anti-parallel vectors count as parallel because the absolute dot
        /// product is used, and a null vector gives false.
        /// </summary>
        public static bool AreVectorsParallel(Vector vec1, Vector vec2)
        {
            if (vec1 == null || vec2 == null)
            {
                return false;
            }

            // Example: vectors 1° apart give cos 1° ≈ 0.99985 > 0.99939, so true. At 3° the dot
            // product is ≈ 0.99863, so false.
            return Math.Abs(vec1.dot(vec2)) > TwoDegreeCosin;
        }

        /// <summary>
        /// Returns an operator comment to place before a constructed ellipse whose two references
        /// are not a plane and a cylinder, in either order. Every other feature gets null.
        /// </summary>
        private static Comment createCommentForUnsupportedFeature(Feature feature)
        {
            if (feature == null)
            {
                return null;
            }

            // Dmis will throw a error which block the flow of subsequent commands
            // So generate a comment here with a helpful message.
            if (feature.FeatureType == FeatureType.Ellipse
                && feature.Template.CreationMethod == CreationMethod.Constructed)
            {
                // The first two references are read by index, so a constructed ellipse is expected
                // to have at least two references.
                if ((feature.ReferenceFeatures[0].FeatureType == FeatureType.Plane && feature.ReferenceFeatures[1].FeatureType == FeatureType.Cylinder)
                   || (feature.ReferenceFeatures[1].FeatureType == FeatureType.Plane && feature.ReferenceFeatures[0].FeatureType == FeatureType.Cylinder))
                {
                    return null;
                }
                // The localized message is a format string filled with the two reference feature
                // types.
                string msgToShow = LanguageManager.Instance["IntersectEllipseNotSupported"];
                return new Comment()
                {
                    InsertBefore = feature.ID,
                    CommentType = RalraNor.PcdmisAutomationHelper.ClassLibrary.CommentTypesEnum.PCD_COMMENT_OPER,
                    Content = string.Format(msgToShow, feature.ReferenceFeatures[0].FeatureType.ToString(), feature.ReferenceFeatures[1].FeatureType.ToString())
                };
            }
            return null;
        }

        /// <summary>
        /// This function applies a series of transformations based on all the coordinate systems that the input data set points to.
        /// Returns a transformed data.
        /// </summary>
        /// <param name="pntData"></param>
        /// <param name="systems"></param>
        /// <returns></returns>
        public static PointData transformDataForward(PointData pntData, List<CoordinateSystem> systems)
        {
            // The input is copied, so the caller's PointData is not changed. A null list returns
            // that untouched copy.
            var transformed = new PointData() { X = pntData.X, Y = pntData.Y, Z = pntData.Z };
            if (systems == null)
            {
                return transformed;
            }

            for (int i = systems.Count - 1; i >= 0; i--)
            {
                //Start with the basis finally to the original csy
                transformed = systems[i].transformPoint(transformed, true);
            }
            return transformed;
        }

        /// <summary>
        /// Applies the systems from first to last, in either direction, and returns a new Point. A
        /// null or empty list returns the same Point instance.
        /// </summary>
        public static Point transformPoint(Point pnt, List<CoordinateSystem> systems, bool forward)
        {
            if (systems == null || systems.Count < 1)
            {
                return pnt;
            }
            PointData transformed = new PointData() { X = pnt.X, Y = pnt.Y, Z = pnt.Z };
            // The order here is the reverse of transformDataForward, which starts from the end of
            // the list.
            for (int i = 0; i < systems.Count; i++)
            {
                transformed = systems[i].transformPoint(transformed, forward);
            }
            return new Point() { X = transformed.X, Y = transformed.Y, Z = transformed.Z };
        }

        /// <summary>
        /// Same last-to-first order as transformDataForward, but each step uses the inverse
        /// direction.
        /// </summary>
        public static PointData transformDataBack(PointData pntData, List<CoordinateSystem> systems)
        {
            var transformed = new PointData() { X = pntData.X, Y = pntData.Y, Z = pntData.Z };
            if (systems == null)
            {
                return transformed;
            }
            for (int i = systems.Count - 1; i >= 0; i--)
            {
                //Start with the basis finally to the original csy
                transformed = systems[i].transformPoint(transformed, false);
            }
            return transformed;
        }

        /// <summary>
        /// Vector counterpart of transformDataForward: copies I, J, K and applies the systems from
        /// last to first.
        /// </summary>
        public static PointData transformVectorForward(PointData vecData, List<CoordinateSystem> systems)
        {
            var transformed = new PointData() { I = vecData.I, J = vecData.J, K = vecData.K };
            if (systems == null)
            {
                return transformed;
            }

            for (int i = systems.Count - 1; i >= 0; i--)
            {
                //Start with the basis finally to the original csy
                transformed = systems[i].transformVector(transformed, true);
            }
            return transformed;
        }

        /// <summary>
        /// Vector counterpart of transformPoint: first to last, returning the input Vector itself
        /// when the list is null or empty.
        /// </summary>
        public static Vector transformVector(Vector vec, List<CoordinateSystem> systems, bool forward)
        {
            if (systems == null || systems.Count < 1)
            {
                return vec;
            }
            PointData transformed = new PointData() { I = vec.I, J = vec.J, K = vec.K };
            for (int i = 0; i < systems.Count; i++)
            {
                transformed = systems[i].transformVector(transformed, forward);
            }
            return new Vector() { I = transformed.I, J = transformed.J, K = transformed.K };
        }

        /// <summary>
        /// Vector counterpart of transformDataBack: last to first, each step in the inverse
        /// direction.
        /// </summary>
        public static PointData transformVectorBack(PointData vecData, List<CoordinateSystem> systems)
        {
            var transformed = new PointData() { I = vecData.I, J = vecData.J, K = vecData.K };
            if (systems == null || vecData == null)
            {
                return transformed;
            }
            for (int i = systems.Count - 1; i >= 0; i--)
            {
                //Start with the basis finally to the original csy
                transformed = systems[i].transformVector(transformed, false);
            }
            return transformed;
        }

        /// <summary>
        /// Produces "V1", "V2" and so on from the shared static counter. The counter is not
        /// synchronized, so concurrent callers could race on it.
        /// </summary>
        public static string getVarName()
        {
            ++varIndex;
            return "V" + varIndex;
        }

        /// <summary>
        /// Wraps an expression in a fresh variable through an Assign placed before insertBefore,
        /// and returns the variable name. An empty expression creates nothing and returns an empty
        /// string.
        /// </summary>
        private static string createAssignCmdForFormula(string expr, string insertBefore, MeasureRoutine measureRoutine)
        {
            if (string.IsNullOrEmpty(expr))
            {
                return string.Empty;
            }

            string varName = getVarName();
            measureRoutine.AssistCommands.Add(new Assign() { DestVar = varName, Expression = expr, InsertBefore = insertBefore });
            return varName;
        }

        /// <summary>
        /// Replaces each nominal X, Y, Z and diameter formula with the name of a variable assigned
        /// that expression. Empty formulas stay empty.
        /// </summary>
        private static void updateNominalFormulasForGenericFeature(Feature feature, MeasureRoutine measureRoutine)
        {
            feature.Geo.NomXFormula = createAssignCmdForFormula(feature.Geo.NomXFormula, feature.ID, measureRoutine);
            feature.Geo.NomYFormula = createAssignCmdForFormula(feature.Geo.NomYFormula, feature.ID, measureRoutine);
            feature.Geo.NomZFormula = createAssignCmdForFormula(feature.Geo.NomZFormula, feature.ID, measureRoutine);
            feature.Geo.NomDFormula = string.IsNullOrEmpty(feature.Geo.NomDFormula) ? string.Empty : createAssignCmdForFormula(feature.Geo.NomDFormula, feature.ID, measureRoutine);
        }

        /// <summary>
        /// Must run after the nominal update. An empty measured formula falls back to the nominal
        /// field, which by then already holds the variable name, so no second Assign is made for
        /// it.
        /// </summary>
        private static void updateMeasFormulasForGenericFeature(Feature feature, MeasureRoutine measureRoutine)
        {
            feature.Geo.MeasXFormula = string.IsNullOrEmpty(feature.Geo.MeasXFormula) ? feature.Geo.NomXFormula : createAssignCmdForFormula(feature.Geo.MeasXFormula, feature.ID, measureRoutine);
            feature.Geo.MeasYFormula = string.IsNullOrEmpty(feature.Geo.MeasYFormula) ? feature.Geo.NomYFormula : createAssignCmdForFormula(feature.Geo.MeasYFormula, feature.ID, measureRoutine);
            feature.Geo.MeasZFormula = string.IsNullOrEmpty(feature.Geo.MeasZFormula) ? feature.Geo.NomZFormula : createAssignCmdForFormula(feature.Geo.MeasZFormula, feature.ID, measureRoutine);
            feature.Geo.MeasDFormula = string.IsNullOrEmpty(feature.Geo.MeasDFormula) ? feature.Geo.NomDFormula : createAssignCmdForFormula(feature.Geo.MeasDFormula, feature.ID, measureRoutine);
        }

        /// <summary>
        /// Each nominal vector expression gets its own variable. Measured and nominal vector
        /// formulas are then both set to the same list instance of names.
        /// </summary>
        private static void updateVectorFormulasForGenericFeature(Feature feature, MeasureRoutine measureRoutine)
        {
            List<string> vecVarNames = new List<string>();
            foreach (string expr in feature.Geo.NominalVectorFormula)
            {
                string varName = getVarName();
                measureRoutine.AssistCommands.Add(new Assign() { DestVar = varName, Expression = expr, InsertBefore = feature.ID });
                vecVarNames.Add(varName);
            }
            feature.Geo.MeasuredVectorFormula = vecVarNames;
            feature.Geo.NominalVectorFormula = vecVarNames;
        }

        /// <summary>
        /// Adds formula-driven theoreticals and measured values for constructed Average, Minimum,
        /// Maximum, Generic and RecallPoints features; other features return immediately.
        /// </summary>
        private static void populateFormulasForGenericFeature(Feature feature, MeasureRoutine measureRoutine)
        {
            if (feature.Template.CreationMethod != CreationMethod.Constructed || feature.strategy == null || ((feature.strategy.type != StrategyType.Average) && (feature.strategy.type != StrategyType.Minimum) && (feature.strategy.type != StrategyType.Maximum) && (feature.strategy.type != StrategyType.Generic) && (feature.strategy.type != StrategyType.RecallPoints)))
            {
                return;
            }

            // For Average/Max/Min if the reference features are generated in a same level path they can be referenced in the theoretical formulas
            // otherwise only the original feaure and user defined theorectial is used.
            feature.strategy.UserDefinedTheos = false;
            // Generic features with no X, Y, Z or vector formula fall back to user-defined
            // theoreticals. Otherwise all their formulas are moved into variables and the method
            // ends here.
            if (feature.strategy.type == StrategyType.Generic)
            {
                if (string.IsNullOrEmpty(feature.Geo.NomXFormula) && string.IsNullOrEmpty(feature.Geo.NomYFormula) && string.IsNullOrEmpty(feature.Geo.NomZFormula)
                        && (feature.Geo.NominalVectorFormula == null || feature.Geo.NominalVectorFormula.Count < 1))
                {
                    feature.strategy.UserDefinedTheos = true;
                    return;
                }
                updateNominalFormulasForGenericFeature(feature, measureRoutine);
                updateMeasFormulasForGenericFeature(feature, measureRoutine);
                updateVectorFormulasForGenericFeature(feature, measureRoutine);
                return;
            }
            // For a circle constructed from a cylinder level, picks the level height whose point
            // on the cylinder axis lies closest to the circle center.
            if (feature.isConstrucCircleFromCylLevel())
            {
                var cyl = feature.ReferenceFeatures[0];
                //The calypso feature's  stylus engages the measured cylinder surface close to their lower or upper extremes.
                var distances = new List<double>();
                // Compares squared distances. Because the check is == Min, a later level with an
                // equal distance replaces an earlier one. Example: levels 0 and 10 on a Z-axis
                // cylinder at the origin, with a circle center at z = 8, give 64 and 4, so level
                // index 1 is chosen.
                for (int j = 0; j < feature.ReferenceFeatures[0].strategy.levelHeight.Count; j++)
                {
                    var topPointOfCyl1X = cyl.Geo.Center.X + cyl.Geo.vz.I * cyl.strategy.levelHeight[j];
                    var topPointOfCyl1Y = cyl.Geo.Center.Y + cyl.Geo.vz.J * cyl.strategy.levelHeight[j];
                    var topPointOfCyl1Z = cyl.Geo.Center.Z + cyl.Geo.vz.K * cyl.strategy.levelHeight[j];
                    var distance = Math.Pow(topPointOfCyl1X - feature.Geo.Center.X, 2) + Math.Pow(topPointOfCyl1Y - feature.Geo.Center.Y, 2) + Math.Pow(topPointOfCyl1Z - feature.Geo.Center.Z, 2);
                    distances.Add(distance);
                    if (distance == distances.Min())
                    {
                        feature.ReferenceCylinderLevel = j;
                    }
                }
            }

            // Without link elements, or with no dimension or feature list in them, no measured
            // formulas are built.
            LinkElements links = feature.strategy.LinkElements;
            if (links == null || links.Dimensions == null || links.Features == null)
            {
                return;
            }
            // Average maps to AVERAGE and Maximum to MAX. Minimum, RecallPoints and any other type
            // that gets this far map to MIN.
            string funcName = feature.strategy.type == StrategyType.Average ? "AVERAGE" : (feature.strategy.type == StrategyType.Maximum ? "MAX" : "MIN");
            foreach (AxisType axisType in links.Dimensions)
            {
                switch (axisType)
                {
                    case AxisType.X:
                        {
                            string varName = getVarName();
                            // Example: an Average feature linking p1 and p2 on X gets Vn =
                            // AVERAGE(ARRAY(P1.X,P2.X)), and MeasXFormula becomes Vn. The other
                            // axes follow the same pattern.
                            string expr = funcName + "(" + createArrayWithFeatures(links.Features, "X") + ")";
                            measureRoutine.AssistCommands.Add(new Assign() { DestVar = varName, Expression = expr, InsertBefore = feature.ID });
                            feature.Geo.MeasXFormula = varName;
                        }
                        break;
                    case AxisType.Y:
                        {
                            string varName = getVarName();
                            string expr = funcName + "(" + createArrayWithFeatures(links.Features, "Y") + ")";
                            measureRoutine.AssistCommands.Add(new Assign() { DestVar = varName, Expression = expr, InsertBefore = feature.ID });
                            feature.Geo.MeasYFormula = varName;
                        }
                        break;
                    case AxisType.Z:
                        {
                            string varName = getVarName();
                            string expr = funcName + "(" + createArrayWithFeatures(links.Features, "Z") + ")";
                            measureRoutine.AssistCommands.Add(new Assign() { DestVar = varName, Expression = expr, InsertBefore = feature.ID });
                            feature.Geo.MeasZFormula = varName;
                        }
                        break;
                    case AxisType.D:
                        {
                            string varName = getVarName();
                            string expr = funcName + "(" + createArrayWithFeatures(links.Features, "D") + ")";
                            measureRoutine.AssistCommands.Add(new Assign() { DestVar = varName, Expression = expr, InsertBefore = feature.ID });
                            feature.Geo.MeasDFormula = varName;
                        }
                        break;
                    default:
                        break;
                }
            }
        }

        /// <summary>
        /// Create a array with: { ID.COL, ID.COL }
        /// </summary>
        /// <param name="features"></param>
        /// <param name="axisName"></param>
        /// <returns></returns>
        private static string createArrayWithFeatures(List<string> features, string axisName)
        {
            // A null or empty list gives an empty string, which would leave the caller with an
            // empty call such as "MIN()".
            if (features == null || features.Count < 1 || string.IsNullOrEmpty(axisName))
            {
                return "";
            }
            // IDs and the axis name are upper-cased. Example: ["a", "b"] with "x" gives
            // "ARRAY(A.X,B.X)".
            string retStr = "ARRAY(" + features[0].ToUpper() + "." + axisName.ToUpper();
            for (int i = 1; i < features.Count; i++)
            {
                retStr += "," + features[i].ToUpper() + "." + axisName.ToUpper();
            }
            retStr += ")";
            return retStr;
        }

        /// <summary>
        /// Reorders the two references of a constructed 3D line into a fixed order for projection
        /// and PRTO strategies. Other features, or lines without exactly two references, are left
        /// as they are.
        /// </summary>
        private static void swapReferencesForConstructed3DLine(Feature feature)
        {
            if (feature.FeatureType != FeatureType.Line3d || feature.Template.CreationMethod != CreationMethod.Constructed)
            {
                return;
            }
            if (feature.ReferenceFeatures.Count != 2)
            {
                return;
            }
            // A PROJ line with the plane first gets the plane moved second. A PRTO line with a 3D
            // feature first and a plane second gets the plane moved first.
            if ((feature.strategy.type == StrategyType.PROJ && feature.ReferenceFeatures[0].FeatureType == FeatureType.Plane)
                || (feature.strategy.type == StrategyType.PRTO && feature.ReferenceFeatures[0].is3DFeatue() && feature.ReferenceFeatures[1].FeatureType == FeatureType.Plane))
            {
                Feature tmp = feature.ReferenceFeatures[0];
                feature.ReferenceFeatures[0] = feature.ReferenceFeatures[1];
                feature.ReferenceFeatures[1] = tmp;
            }
        }

        /// <summary>
        /// Finds the feature that a formula refers to, matching the ID case-insensitively. An empty
        /// formula or unknown ID gives null.
        /// </summary>
        private static Feature parseFeatureFromFormula(string formula, List<Feature> routineFeatures)
        {
            if (string.IsNullOrEmpty(formula))
            {
                return null;
            }
            string id = formula.getFeatureIdFromFormula();
            return routineFeatures.Find(delegate (Feature f) { return string.Compare(f.ID, id, true) == 0; });
        }

        /// <summary>
        /// Records the distinct features that an auto feature's nominal X, Y and Z formulas refer
        /// to. The list is rebuilt from scratch each time, and a feature named in several formulas
        /// appears once.
        /// </summary>
        private static void UpdateAutoFeatureProperties(Feature feature, List<Feature> features)
        {
            if (feature.autoFeatureHasFormula())
            {
                feature.FeaturesUsedInFormulas = new List<Feature>();
                Feature tmpFeature = parseFeatureFromFormula(feature.Geo.NomXFormula, features);
                if (tmpFeature != null && !feature.FeaturesUsedInFormulas.Contains(tmpFeature))
                {
                    feature.FeaturesUsedInFormulas.Add(tmpFeature);
                }
                tmpFeature = parseFeatureFromFormula(feature.Geo.NomYFormula, features);
                if (tmpFeature != null && !feature.FeaturesUsedInFormulas.Contains(tmpFeature))
                {
                    feature.FeaturesUsedInFormulas.Add(tmpFeature);
                }
                tmpFeature = parseFeatureFromFormula(feature.Geo.NomZFormula, features);
                if (tmpFeature != null && !feature.FeaturesUsedInFormulas.Contains(tmpFeature))
                {
                    feature.FeaturesUsedInFormulas.Add(tmpFeature);
                }
            }
        }

        /// <summary>
        /// Sets the 2D/3D type from the template, and for features not using recall expressions
        /// resolves references and applies the constructed-line, center and material-plane
        /// adjustments. Features already converted to expression recalls keep the references set
        /// during that conversion.
        /// </summary>
        private static void PopulateFeatureTypeAndIsConstructed(Feature feature, List<Feature> features)
        {
            feature.TwoDThreeDType = feature.Template.Feature.ToTwoDThreeDType();
            if (!feature.strategy.RecallsUseExpression)
            {
                List<Feature> referenceFeatures = GetReferenceFeatures(feature, features);
                feature.ReferenceFeatures = referenceFeatures;

                // The swap must follow reference resolution, since it reorders the freshly built
                // list.
                swapReferencesForConstructed3DLine(feature);
                calculateFeatureCenterFromReferenceFeatures(feature, referenceFeatures);
                resetParametersForDefinedMaterialPlane(feature);
            }

        }

        /// <summary>
        /// Converts a constructed plane evaluated at maximum or minimum material into a translated
        /// plane.
        /// </summary>
        private static void resetParametersForDefinedMaterialPlane(Feature feature)
        {
            if (feature.Template.CreationMethod != CreationMethod.Constructed)
            {
                return;
            }
            if (feature.FeatureType != FeatureType.Plane)
            {
                return;
            }
            var strategy = feature.strategy;
            if (strategy.EvaluationMethod == EvaluationMethod.MaximumMaterial || strategy.EvaluationMethod == EvaluationMethod.MinimumMaterial)
            {
                strategy.type = StrategyType.TranslatedPlane;
                // Maximum material gives a multiple of +3 and minimum material gives -3, using
                // transPlaneStandardDeviationMultiple.
                strategy.StandardDeviationMultiple = (strategy.EvaluationMethod == EvaluationMethod.MaximumMaterial ? 1 : -1) * transPlaneStandardDeviationMultiple;
            }
        }

        /// <summary>
        /// Sets a constructed plane's center to the mean of its reference feature centers. Other
        /// features, or a plane with no references, are left unchanged.
        /// </summary>
        private static void calculateFeatureCenterFromReferenceFeatures(Feature feature, List<Feature> refFeatures)
        {
            if (feature.Template.CreationMethod != CreationMethod.Constructed)
            {
                return;
            }
            if (feature.FeatureType != FeatureType.Plane)
            {
                return;
            }
            if (refFeatures == null || refFeatures.Count < 1)
            {
                return;
            }
            double totalX = 0;
            double totalY = 0;
            double totalZ = 0;
            foreach (var feat in refFeatures)
            {
                totalX += feat.Geo.Center.X;
                totalY += feat.Geo.Center.Y;
                totalZ += feat.Geo.Center.Z;
            }
            // Example: centers (0, 0, 0), (10, 0, 0) and (5, 9, 0) give (15/3, 9/3, 0) = (5, 3,
            // 0).
            feature.Geo.Center.X = totalX / refFeatures.Count;
            feature.Geo.Center.Y = totalY / refFeatures.Count;
            feature.Geo.Center.Z = totalZ / refFeatures.Count;
        }

        /// <summary>
        /// Expands a range recall such as "PNT(1-3)" into the IDs from ToFeatureId of "PNT" with
        /// _1, _2 and _3 appended. A string without "(" gives an empty list.
        /// </summary>
        private static List<string> parseRecallsFromFormula(string recallForm)
        {
            List<string> recalls = new List<string>();
            int indexOfLeftBracket = recallForm.IndexOf('(');
            int indexOfRightBracket = recallForm.IndexOf(')');
            if (indexOfLeftBracket < 0 && indexOfLeftBracket <= 0)
            {
                return recalls;
            }
            // Text inside the brackets without a hyphen, or with an empty side, gives an empty
            // list.
            string rangeStr = recallForm.Substring(indexOfLeftBracket + 1, (indexOfRightBracket - indexOfLeftBracket - 1));
            if (!string.IsNullOrEmpty(rangeStr) && rangeStr.Contains('-'))
            {
                int indexOfH = rangeStr.IndexOf('-');
                string beginText = rangeStr.Substring(0, indexOfH);
                string endText = rangeStr.Substring(indexOfH + 1, rangeStr.Length - indexOfH - 1);
                if (!string.IsNullOrEmpty(beginText) && !string.IsNullOrEmpty(endText))
                {
                    // Non-numeric bounds make Convert.ToInt32 throw, which the feature loop's
                    // catch logs. When begin is greater than end, the loop adds nothing.
                    int begin = Convert.ToInt32(beginText);
                    int end = Convert.ToInt32(endText);
                    string formulaWithoutBracket = recallForm.Substring(0, indexOfLeftBracket);
                    for (int i = begin; i <= end; i++)
                    {
                        recalls.Add(formulaWithoutBracket.ToFeatureId() + "_" + i);
                    }
                }
            }
            return recalls;
        }

        /// <summary>
        /// Resolves a feature's recall list into features from the routine. As a side effect it
        /// rewrites the recall list in place, with ranges expanded and every entry normalized by
        /// ToFeatureId.
        /// </summary>
        private static List<Feature> GetReferenceFeatures(Feature feature, List<Feature> features)
        {
            List<Feature> refFeatures = new List<Feature>();
            Recalls recalls = feature.strategy.recalls;
            if (recalls == null || recalls.recalls == null)
            {
                return refFeatures;
            }

            // Handle the form like PID1--PID10
            for (int i = 0; i < recalls.recalls.Count; i++)
            {
                string recallId = recalls.recalls[i];
                // Only entries with both brackets are tried as ranges. A bracketed entry that
                // yields no range falls through and is normalized like any other entry.
                if (recallId.Contains("(") && recallId.Contains(")"))
                {
                    List<string> parsedRecalls = parseRecallsFromFormula(recallId);
                    if (parsedRecalls.Count > 0)
                    {
                        recalls.recalls.RemoveAt(i);
                        recalls.recalls.InsertRange(i, parsedRecalls);
                        // Together with the loop's i++, this lands on the first entry after the
                        // inserted ones. Those entries are already final, so they are not
                        // normalized again.
                        i = i - 1 + parsedRecalls.Count;
                        continue;
                    }
                }
                recalls.recalls[i] = recallId.ToFeatureId();
            }

            // References come out in the routine's Features order, not recall order. The ID match
            // is exact and case-sensitive, and every feature whose ID is in the list is included.
            foreach (Feature f in features)
            {
                if (recalls.recalls.Contains(f.ID))
                {
                    refFeatures.Add(f);
                }
            }
            return refFeatures;
        }

        /// <summary>
        /// For a unit vector, true when its largest absolute component exceeds cos 2°, i.e. the
        /// vector lies within about two degrees of some coordinate axis, in either direction.
        /// </summary>
        public static bool IsVectorParallelToSysPlaneVector(Vector vec)
        {
            return Math.Max(Math.Max(Math.Abs(vec.I), Math.Abs(vec.J)), Math.Abs(vec.K)) > TwoDegreeCosin;
        }

        /// <summary>
        /// Rotates X to Y, Y to Z and Z to X among the positive axes. Every other value, including
        /// the minus axes, gives PlusZ.
        /// </summary>
        public static CalypsoAxisType GetCoodAxisPerpendicularTo(CalypsoAxisType axis)
        {
            var coodAxisType = CalypsoAxisType.PlusZ;
            switch (axis)
            {
                case CalypsoAxisType.PlusX:
                    coodAxisType = CalypsoAxisType.PlusY;
                    break;
                case CalypsoAxisType.PlusY:
                    coodAxisType = CalypsoAxisType.PlusZ;
                    break;
                case CalypsoAxisType.PlusZ:
                    coodAxisType = CalypsoAxisType.PlusX;
                    break;
                default:
                    break;
            }
            return coodAxisType;
        }

        /// <summary>
        /// Picks the axis whose absolute component beats both others by at least Epsilon. When no
        /// component wins that clearly, the result is PlusZ.
        /// </summary>
        public static CalypsoAxisType getWorkplaneFrom(Vector vec, bool plusAxisOnly = true)
        {
            double absI = Math.Abs(vec.I);
            double absJ = Math.Abs(vec.J);
            double absK = Math.Abs(vec.K);

            // Example: (0.7071, 0.7071, 0) has no clear winner and returns PlusZ. (0, 0, -1)
            // returns MinusZ only when plusAxisOnly is false; a zero component counts as negative
            // there.
            if ((absI - absJ) >= Epsilon && (absI - absK) >= Epsilon)
            {
                if (!plusAxisOnly && vec.I <= 0)
                {
                    return CalypsoAxisType.MinusX;
                }
                return CalypsoAxisType.PlusX;
            }
            else if ((absJ - absI) >= Epsilon && (absJ - absK) >= Epsilon)
            {
                if (!plusAxisOnly && vec.J <= 0)
                {
                    return CalypsoAxisType.MinusY;
                }
                return CalypsoAxisType.PlusY;
            }
            else if ((absK - absI) >= Epsilon && (absK - absJ) >= Epsilon)
            {
                if (!plusAxisOnly && vec.K <= 0)
                {
                    return CalypsoAxisType.MinusZ;
                }
                return CalypsoAxisType.PlusZ;
            }
            return CalypsoAxisType.PlusZ;
        }

        /// <summary>
        /// Returns the unsigned axis name from CalypsoAxisNameMap, e.g. "YAXIS" for both PlusY and
        /// MinusY. None, or any value without an entry, gives an empty string.
        /// </summary>
        public static string GetAxisName(CalypsoAxisType axisType)
        {
            if (axisType == CalypsoAxisType.None)
            {
                return string.Empty;
            }
            if (!CalypsoAxisNameMap.ContainsKey(axisType))
            {
                return string.Empty;
            }
            return CalypsoAxisNameMap[axisType];
        }
    }
}
