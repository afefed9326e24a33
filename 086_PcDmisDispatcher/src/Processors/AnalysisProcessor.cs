/*
 * Converts an SDC analysis document (features, datums, tolerances and operations) plus a MetIL
 * routine into a flat list of Element objects that describe constructed features and GD&T
 * commands. DoProcess checks its inputs and resets per-run state. It then gathers the distinct
 * bucket ids of the calculation operations, and processes features, datums and tolerances in that
 * order, appending simultaneous-tolerance elements last. Bucket ids tie the two documents
 * together: a feature whose id appears dotted inside a bucket id gets that bucket's measure points
 * from the MetIL routine, and anything with no matching bucket is emitted disabled. The separate
 * ConvertToInch pass changes the analysis features and tolerances in place.
 */
using RalvoLio.Models;
using Cruiser.Metrology.Models.Analysis.Operations;
using BelleZa.SdcSchema.lanrefen.metr;
using BelleZa.SdcSchema.lanrefen.metr.analysis.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.characteristic.v1_0_0;
using BelleZa.SdcSchema.lanrefen.metr.feature.v1_0_0;
using Oreo.Hardware.Models;
using Oreo.Schema.V1012.Extensions.MetIL;
using PcDmisDispatcher.Enum;
using PcDmisDispatcher.Error;
using PcDmisDispatcher.Extensions;
using PcDmisDispatcher.Features;
using PcDmisDispatcher.GDT;
using PcDmisDispatcher.Processors.Helpers;
using System.Globalization;

namespace PcDmisDispatcher.Processors
{
    /// <summary>
    /// One instance holds one analysis/MetIL pair and can be run again, because every DoProcess
    /// call clears the output and bucket lists before it rebuilds them.
    /// </summary>
    public class AnalysisProcessor
    {
        /// <summary>
        /// Readonly and set to true, so surface features always become constructed sets in
        /// ProcessFeatureById and the UnmanagedSurfaceFeature trace branch there is not reached.
        /// </summary>
        readonly bool treatSurfaceAsSet = true;

        /// <summary>
        /// Backing field read directly by the lookups in the processing methods, so setting
        /// Analysis changes what every later lookup sees.
        /// </summary>
        private SdcAnalysisDocument analysis;
        private SdcMetILRoutineEx metil;

        /// <summary>
        /// Supplies the trace logger and the inch/mm flag; most methods dereference it without a
        /// null check, so it must be set before conversion or processing.
        /// </summary>
        private MainDispatcher mainDispatcher;

        /// <summary>
        /// Output of DoProcess. The same list instance is returned to the caller and cleared by the
        /// next DoProcess or Initialize call, so a caller that keeps a result must copy it before
        /// reprocessing.
        /// </summary>
        private List<Element> elementsToAdd = new List<Element>();
        private List<ISdcBaseOperation> allCalcOperations = new List<ISdcBaseOperation>();
        /// <summary>
        /// Distinct bucket ids from every calculation operation of the current run; features and
        /// tolerances look up their measure points and disabled state by searching this list for
        /// ".id." substrings.
        /// </summary>
        private List<string> allBucketsIds = new List<string>();

        /// <summary>
        /// Lazily built map from feature id to that feature's surface set ids, used only to resolve
        /// the features a width refers to. Initialize sets it to null so that a run on a new
        /// document rebuilds it.
        /// </summary>
        private Dictionary<ulong, List<ulong>> featureSurfaceSetsDictionary;

        public SdcAnalysisDocument Analysis
        {
            get
            {
                return analysis;
            }
            set
            {
                analysis = value;
            }
        }

        public SdcMetILRoutineEx Metil
        {
            get { return metil; }
            set { metil = value; }
        }

        /// <summary>
        /// Write-only: the dispatcher can be injected after construction but not read back.
        /// DoProcess returns null without logging when it was never set.
        /// </summary>
        public MainDispatcher MainDispatcher { set { mainDispatcher = value; } }

        /// <summary>
        /// Leaves the analysis, routine and dispatcher null, so all three must be assigned through
        /// the properties before DoProcess yields anything.
        /// </summary>
        public AnalysisProcessor()
        {
            Analysis = null;
            Metil = null;
            mainDispatcher = null;

            Initialize();
        }

        /// <summary>
        /// Takes the three inputs at once. Initialize here only empties the fresh collections;
        /// DoProcess calls it again before each run anyway.
        /// </summary>
        public AnalysisProcessor(SdcAnalysisDocument analysisDoc, SdcMetILRoutineEx metilRoutine,
            MainDispatcher theMainDispatcher)
        {
            Analysis = analysisDoc;
            Metil = metilRoutine;
            mainDispatcher = theMainDispatcher;
            Initialize();
        }

        /// <summary>
        /// Converts features first and tolerances second. Both passes mutate the analysis objects
        /// in place, so calling this twice would convert the values twice. Both passes need
        /// Analysis and the dispatcher to be set.
        /// </summary>
        public void ConvertToInch()
        {
            ConvertFeaturesToInch();
            ConvertToleranceToInch();
        }

        /// <summary>
        /// Each known feature type goes through its own ToInch extension, and continue stops after
        /// the first type test that matches. RalvoLio Surface features are skipped without a trace.
        /// Any other type is left unconverted and logged as UnmanagedFeature under the feature id.
        /// </summary>
        public void ConvertFeaturesToInch()
        {
            foreach (var f in Analysis.PmiShapeData.Features)
            {
                if (f.Feature is SdcPlane plane) {
                    plane.ToInch();
                    continue;
                }

                if (f.Feature is SdcDerivedLine derivedLine) {
                    derivedLine.ToInch();
                    continue;
                }

                if (f.Feature is SdcSurfaceLine sdcSurfaceLine) {
                    sdcSurfaceLine.ToInch();
                    continue;
                }

                if (f.Feature is SdcCircle cir) {
                    cir.ToInch();
                    continue;
                }

                if (f.Feature is SdcEllipse ellipse) {
                    ellipse.ToInch();
                    continue;
                }

                if (f.Feature is SdcCylinder cyl) {
                    cyl.ToInch();
                    continue;
                }

                if (f.Feature is SdcSphere sdcSphere) {
                    sdcSphere.ToInch();
                    continue;
                }

                if (f.Feature is SdcWidth sdcWidth) {
                    sdcWidth.ToInch();
                    continue;
                }

                if (f.Feature is SdcCone sdcCone) {
                    sdcCone.ToInch();
                    continue;
                }

                // Reached only when none of the nine typed checks above matched.
                if (!(f.Feature is RalvoLio.Models.Features.Surface))
                    mainDispatcher.TraceLogger.AddTrace(ErrorCodesEnum.UnmanagedFeature, f.Id);
            }
        }

        /// <summary>
        /// Converts the tolerance values that the inch pass handles. A size tolerance is converted
        /// only if none of its toleranced features is a RalvoLio Cone. Flatness frames, composite
        /// or not, keep their original values. Unknown tolerance types are logged and left as they
        /// are.
        /// </summary>
        public void ConvertToleranceToInch()
        {
            foreach (var tolerance in Analysis.Tolerances)
            {
                if (tolerance is SdcASMESizeTolerance size) {
                    List<ulong> referencedIds = size.TolerancedFeatureIds;
                    // Ids that match no feature are ignored, so a size tolerance whose features
                    // are all missing is still converted.
                    bool ok = true;
                    foreach (ulong refId in referencedIds)
                    {
                        // Linear search over all features for each referenced id; Find returns
                        // null when the id is absent, and that case is ignored by the next check.
                        ISdcPmiFeature refFeat = analysis.PmiShapeData.Features.Find(t => t.Id == refId);
                        if (refFeat != null && refFeat.Feature is RalvoLio.Models.Features.Cone) {
                            ok = false;
                            break;
                        }
                    }

                    if (ok)
                        size.ToInch();
                    continue;
                }

                if (tolerance is SdcASMEFeatureControlFrame fcf) {
                    // A flatness frame is left untouched, while every other symbol is converted
                    // through its ToInch extension.
                    if (fcf.Symbol.ToleranceSymbol != SdcEnum_ToleranceSymbol__SdcToleranceSymbol.Flatness)
                        fcf.ToInch();
                    continue;
                }

                if (tolerance is SdcASMECompositeFeatureControlFrame compFcf) {
                    if (compFcf.Symbol.ToleranceSymbol != SdcEnum_ToleranceSymbol__SdcToleranceSymbol.Flatness)
                        compFcf.ToInch();
                    continue;
                }

                mainDispatcher.TraceLogger.AddTrace(ErrorCodesEnum.UnmanagedToleranceType, tolerance.Id);
            }
        }

        /// <summary>
        /// Returns null on a missing dispatcher (silently) or a missing analysis or MetIL document
        /// (logged). The order below matters: bucket ids must be collected before ProcessFeatures,
        /// because feature measure points and every Disabled flag are looked up in allBucketsIds.
        /// The order of the returned list follows the call order: features, then datums, then
        /// tolerances, then simultaneous groups.
        /// </summary>
        public List<Element> DoProcess()
        {
            if (mainDispatcher == null)
                return null;
            if (analysis == null)
            {
                if (mainDispatcher != null)
                    mainDispatcher.TraceLogger.AddTrace(ErrorCodesEnum.AnalysisDocumentNullError);
                return null;
            }

            if (Metil == null)
            {
                if (mainDispatcher != null)
                    mainDispatcher.TraceLogger.AddTrace(ErrorCodesEnum.MetilDocumentNullError);
                return null;
            }

            // Clears anything left over from an earlier call, since all working lists are instance
            // fields shared across runs.
            Initialize();

            // Only SdcCalculationOperation contributes bucket ids; other operation types are
            // passed over here.
            foreach (var op in Analysis.Operations)
            {
                var calcOp = op as SdcCalculationOperation;
                if (calcOp != null)
                {
                    allBucketsIds.AddRange(calcOp.BucketIds.ToList());
                }
            }

            // Removes repeats across operations. For example, operations with buckets {a, b} and
            // {b, c} leave a, b, c, so a feature matching b gets that bucket once.
            allBucketsIds = allBucketsIds.Distinct().ToList();

            ProcessFeatures();
            ProcessDatums();
            ProcessTolerances();

            // Runs after ProcessTolerances so the simultaneous groups come after the tolerance
            // elements they refer to.
            postProcessSimultaneousTolerances();

            return elementsToAdd;
        }



        /// <summary>
        /// Resets all per-run state. Setting the surface-set map to null, not just clearing it,
        /// makes CreateSurfaceSetsDictionary rebuild it from the current document on the next width
        /// feature.
        /// </summary>
        private void Initialize()
        {
            elementsToAdd.Clear();
            allBucketsIds.Clear();
            allCalcOperations.Clear();

            if (featureSurfaceSetsDictionary != null)
            {
                featureSurfaceSetsDictionary.Clear();
                featureSurfaceSetsDictionary = null;
            }
        }



        /// <summary>
        /// One element per feature that ProcessFeatureById can build; unmanaged or missing features
        /// add nothing here.
        /// </summary>
        private void ProcessFeatures()
        {
            foreach (var feat in Analysis.PmiShapeData.Features)
            {
                ProcessFeature(feat);
            }
        }

        /// <summary>
        /// Only ASME datums produce elements; datums of any other type are skipped without a trace.
        /// </summary>
        private void ProcessDatums()
        {
            foreach (var datum in Analysis.Datums)
            {
                if (datum is SdcASMEDatum)
                {
                    var asmeDatum = datum as SdcASMEDatum;
                    if (asmeDatum != null) ProcessDatum(asmeDatum);
                }
            }
        }

        private void ProcessTolerances()
        {
            foreach (var tolerance in Analysis.Tolerances)
            {
                ProcessTolerance(tolerance);
            }
        }

        /// <summary>
        /// Formats with the invariant culture, so node id 12 becomes "12" whatever the thread
        /// culture is.
        /// </summary>
        private List<string> getTolerancesIdsAsStrings(IList<int> nodeIds)
        {
            List<string> ret = new List<string>();
            foreach (int nodeId in nodeIds)
            {
                ret.Add(nodeId.ToString(CultureInfo.InvariantCulture));
            }
            return ret;
        }

        /// <summary>
        /// Every SimultaneousOperation that references more than one MetDoc id becomes one unnamed
        /// simultaneous-tolerance element listing those ids as strings. A group with a single id is
        /// dropped, because one tolerance alone has nothing to be evaluated together with.
        /// </summary>
        private void postProcessSimultaneousTolerances()
        {
            foreach (var operation in Analysis.Operations)
            {
                var simulOp = operation as SimultaneousOperation;
                if (simulOp != null && simulOp.MetDocReferenceIds.Count > 1)
                {
                    List<string> tolIds = getTolerancesIdsAsStrings(simulOp.MetDocReferenceIds);
                    Element elem = GDTDispatcher.CreateSimultaneousTolerance("", tolIds);
                    elementsToAdd.Add(elem);
                }
            }
        }


        /// <summary>
        /// The "Feature added" trace is written for every non-null feature, even when
        /// ProcessFeatureById returns null for an unmanaged type; only a non-null element reaches
        /// the output.
        /// </summary>
        private void ProcessFeature(ISdcPmiFeature feature)
        {
            if (feature == null)
                return;

            Element elem = ProcessFeatureById(feature.Id);
            mainDispatcher.TraceLogger.AddTrace($"Feature added", feature.Id);

            if (elem != null)
                elementsToAdd.Add(elem);
        }

        /// <summary>
        /// Copies the datum's feature ids, builds the datum element, and disables it when any of
        /// those features has no matching bucket. Nothing is added or traced if the builder returns
        /// null.
        /// </summary>
        private void ProcessDatum(SdcASMEDatum datum)
        {
            if (datum == null)
                return;

            var datumRefFeaturesIds = new List<ulong>();
            foreach (var id in datum.FeatureIds)
            {
                datumRefFeaturesIds.Add(id);
            }
            var datumElem = ProcessDatum(datum, datumRefFeaturesIds);
            if (datumElem != null)
            {
                datumElem.Disabled = EvaluateIfTheToleranceShouldDisabled(datumRefFeaturesIds);
                datumElem.CruiserId = datum.Id.ToString();
                elementsToAdd.Add(datumElem);
                mainDispatcher.TraceLogger.AddTrace($"Datum added", datum.Id);
            }
        }

        /// <summary>
        /// Dispatches on the tolerance's concrete type: simple frame, composite frame, then size.
        /// Other types are logged as UnmanagedToleranceType. A built element gets the tolerance id
        /// and the same bucket-based Disabled rule as datums before it is added.
        /// </summary>
        private void ProcessTolerance(ISdcBaseTolerance tolerance)
        {
            if (tolerance == null)
                return;

            var toleranceRefFeaturesIds = new List<ulong>();
            foreach (var curFeatId in tolerance.TolerancedFeatureIds)
            {
                toleranceRefFeaturesIds.Add(curFeatId);
            }

            Element tolerElem = null;

            var fcf = tolerance as SdcASMEFeatureControlFrame;
            if (fcf != null)
                tolerElem = ProcessFeatureControlFrame(fcf, toleranceRefFeaturesIds);
            else
            {
                var compFcf = tolerance as SdcASMECompositeFeatureControlFrame;
                if (compFcf != null)
                    tolerElem = ProcessCompositeFeatureControlFrame(compFcf, toleranceRefFeaturesIds);
                else
                {
                    var size = tolerance as SdcASMESizeTolerance;
                    if (size != null)
                        tolerElem = ProcessSizeTolerance(size, toleranceRefFeaturesIds);
                    else
                        mainDispatcher.TraceLogger.AddTrace(ErrorCodesEnum.UnmanagedToleranceType, tolerance.Id);
                }
            }

            if (tolerElem != null)
            {
                tolerElem.CruiserId = tolerance.Id.ToString();
                tolerElem.Disabled = EvaluateIfTheToleranceShouldDisabled(tolerance, toleranceRefFeaturesIds);
                elementsToAdd.Add(tolerElem);
            }
        }

        /// <summary>
        /// The datum element carries the datum's name and its feature ids as decimal strings, so it
        /// refers to the feature elements through their CruiserId values.
        /// </summary>
        private Element ProcessDatum(SdcASMEDatum datum, IList<ulong> refFeaturesIds)
        {
            var featIds = GetfeaturesIdsFromFeaturesIdsAsString(refFeaturesIds);
            var element = GDTDispatcher.CreateDatum(datum.Name, featIds);
            element.CruiserId = datum.Id.ToString();

            return element;
        }

        /// <summary>
        /// Returns null when the symbol maps to Undefined, yet the "Tolerance added" trace is still
        /// written. Otherwise it builds one geometric tolerance in MM with a single segment at
        /// index 0. That segment gets the tolerance value, material condition, zone shape, unequal
        /// disposition, flatness per-unit data and datum lists, and then may take nominal and
        /// limits from related size tolerances.
        /// </summary>
        private Element ProcessFeatureControlFrame(ISdcASMEFeatureControlFrame fcf, IList<ulong> refFeaturesIds)
        {
            Element tolElement = null;
            ToleranceCommandSegmentType tolType = AnalysisProcessorHelper.FromCruiserToleranceSymbolToPcDmisType(fcf.Symbol.ToleranceSymbol);
            if (tolType != ToleranceCommandSegmentType.Undefined)
            {
                var featIds = GetfeaturesIdsFromFeaturesIdsAsString(refFeaturesIds);
                tolElement = GDTDispatcher.CreateASMEGeometricTolerance("", UnitTypeEnum.MM, featIds);
                var geoTolElement = tolElement as GeometricTolerance;
                if (geoTolElement != null)
                {
                    GeometricSegment geoTolSeg = GDTDispatcher.CreateGeometricToleranceSegment(
                        0, UnitTypeEnum.MM, tolType, fcf.ToleranceDatumPair.ToleranceSection.Tolerance);
                    if (geoTolSeg != null)
                    {
                        GDTDispatcher.AddGeometricToleranceSegment(geoTolElement, geoTolSeg);
                        geoTolElement.AddMaterialConditionToSegment(0,
                            AnalysisProcessorHelper.FromMaterialModifierToPcDmisString(fcf.ToleranceDatumPair.ToleranceSection.MaterialModifier));
                        geoTolElement.AddToleranceZoneShapeToSegment(0,
                            AnalysisProcessorHelper.FromZoneShapeEnumToPcDmisZoneShape(fcf.ToleranceDatumPair.ToleranceSection.ZoneShape));
                        geoTolElement.AddUnequallyDisposedDistanceToSegment(0, fcf.ToleranceDatumPair.ToleranceSection.UnequallyDisposedDistance);

                        geoTolElement.AddFlatnessPerUnitShapeToSegment(0,
                            AnalysisProcessorHelper.FromFlatnessPerUnitShapeToPcDmisFlatnessPerUnitShape(fcf.ToleranceDatumPair.ToleranceSection.FlatnessRegionShape));
                        geoTolElement.AddFlatnessPerUnitWidthToSegment(0, fcf.ToleranceDatumPair.ToleranceSection.PerUnitExtent1);
                        geoTolElement.AddFlatnessPerUnitLengthToSegment(0, fcf.ToleranceDatumPair.ToleranceSection.PerUnitExtent2);

                        // Each datum reference cell becomes one datum list on the segment, in cell
                        // order. Datum ids that do not resolve to an ASME datum are dropped from
                        // their list.
                        IList<ISdcASMEDatumReferenceCell> datumRefCells = fcf.ToleranceDatumPair.DatumReferenceCells;
                        if (datumRefCells != null)
                        {
                            foreach (ISdcASMEDatumReferenceCell datumCell in datumRefCells)
                            {
                                var names = new List<string>();
                                foreach (var datumId in datumCell.DatumIds.ToList())
                                {
                                    var d = analysis.Datums.Find(d => d.Id == datumId) as SdcASMEDatum;
                                    if (d != null) names.Add(d.Name);
                                }

                                var modifiers = new List<string>();
                                // A cell has at most one modifier, so it is repeated once per
                                // resolved name. For example, a cell with datums A and B and a
                                // modifier yields names [A, B] and two identical modifier strings;
                                // a cell without a modifier yields an empty modifier list.
                                if (datumCell.Modifier.HasValue)
                                {
                                    foreach (var bu in names)
                                    {
                                        modifiers.Add(AnalysisProcessorHelper.FromDatumMaterialModifierToPcDmisString(datumCell.Modifier.Value));
                                    }
                                }

                                geoTolElement.AppendDatumsListToSegment(0, names, modifiers);
                            }
                        }

                        // Runs after the segment is complete. It may overwrite the element's
                        // nominal size and limits with values from size tolerances on the
                        // toleranced features or on the features of the datums.
                        FindSizeTolerancesThisToleranceDependsOnAndUpdateIt(fcf.Symbol,
                            fcf.ToleranceDatumPair.ToleranceSection.MaterialModifier,
                            fcf.TolerancedFeatureIds, fcf.ToleranceDatumPair.DatumReferenceCells, ref geoTolElement);
                    }
                }
            }

            mainDispatcher.TraceLogger.AddTrace($"Tolerance added", fcf.Id);
            if (tolElement != null)
                tolElement.CruiserId = fcf.Id.ToString();
            return tolElement;
        }

        /// <summary>
        /// Returns null, without a trace, when the frame has no tolerance/datum pairs or its symbol
        /// maps to Undefined. Each pair becomes one segment of a single geometric tolerance, built
        /// the same way as the simple frame's segment 0, and the element is then flagged Composite.
        /// </summary>
        private Element ProcessCompositeFeatureControlFrame(SdcASMECompositeFeatureControlFrame compFCF, IList<ulong> refFeaturesIds)
        {
            if (compFCF.ToleranceDatumPairs == null)
                return null;

            if (compFCF.ToleranceDatumPairs.Count == 0)
                return null;

            ToleranceCommandSegmentType compTolType = AnalysisProcessorHelper.FromCruiserToleranceSymbolToPcDmisType(compFCF.Symbol.ToleranceSymbol);
            if (compTolType == ToleranceCommandSegmentType.Undefined)
                return null;

            var featIds = GetfeaturesIdsFromFeaturesIdsAsString(refFeaturesIds);
            Element tolElement = GDTDispatcher.CreateASMEGeometricTolerance("", UnitTypeEnum.MM, featIds);
            var geoTolElement = tolElement as GeometricTolerance;
            if (geoTolElement != null)
            {
                int segCount = 0;
                // Every pair uses the same toleranced features and the same symbol; only the
                // tolerance section and datum cells differ between segments.
                foreach (ISdcASMEToleranceDatumSectionPair toleranceSegment in compFCF.ToleranceDatumPairs)
                {
                    GeometricSegment geoTolSeg = GDTDispatcher.CreateGeometricToleranceSegment(
                        segCount, UnitTypeEnum.MM, compTolType, toleranceSegment.ToleranceSection.Tolerance);
                    if (geoTolSeg != null)
                    {
                        GDTDispatcher.AddGeometricToleranceSegment(geoTolElement, geoTolSeg);
                        geoTolElement.AddMaterialConditionToSegment(segCount,
                            AnalysisProcessorHelper.FromMaterialModifierToPcDmisString(toleranceSegment.ToleranceSection.MaterialModifier));
                        geoTolElement.AddToleranceZoneShapeToSegment(segCount,
                            AnalysisProcessorHelper.FromZoneShapeEnumToPcDmisZoneShape(toleranceSegment.ToleranceSection.ZoneShape));
                        geoTolElement.AddUnequallyDisposedDistanceToSegment(segCount, toleranceSegment.ToleranceSection.UnequallyDisposedDistance);

                        geoTolElement.AddFlatnessPerUnitShapeToSegment(segCount,
                            AnalysisProcessorHelper.FromFlatnessPerUnitShapeToPcDmisFlatnessPerUnitShape(toleranceSegment.ToleranceSection.FlatnessRegionShape));
                        geoTolElement.AddFlatnessPerUnitWidthToSegment(segCount, toleranceSegment.ToleranceSection.PerUnitExtent1);
                        geoTolElement.AddFlatnessPerUnitLengthToSegment(segCount, toleranceSegment.ToleranceSection.PerUnitExtent2);

                        IList<ISdcASMEDatumReferenceCell> datumRefCells = toleranceSegment.DatumReferenceCells;
                        if (datumRefCells != null)
                        {
                            foreach (ISdcASMEDatumReferenceCell datumCell in datumRefCells)
                            {
                                var names = new List<string>();
                                foreach (var datumId in datumCell.DatumIds.ToList())
                                {
                                    var d = analysis.Datums.Find(d => d.Id == datumId) as SdcASMEDatum;
                                    if (d != null) names.Add(d.Name);
                                }

                                var modifiers = new List<string>();
                                if (datumCell.Modifier.HasValue)
                                {
                                    foreach (var bu in names)
                                    {
                                        modifiers.Add(AnalysisProcessorHelper.FromDatumMaterialModifierToPcDmisString(datumCell.Modifier.Value));
                                    }
                                }

                                geoTolElement.AppendDatumsListToSegment(segCount, names, modifiers);
                            }
                        }

                        // Called for every pair, so when several pairs qualify, the size values
                        // found for the last pair are what remain on the element.
                        FindSizeTolerancesThisToleranceDependsOnAndUpdateIt(compFCF.Symbol,
                            toleranceSegment.ToleranceSection.MaterialModifier,
                            compFCF.TolerancedFeatureIds, toleranceSegment.DatumReferenceCells, ref geoTolElement);

                    }
                    // Incremented even when segment creation fails, so segment indices always
                    // equal pair positions: if pair 1 fails, pair 2 is still written at index 2.
                    segCount++;
                }
                geoTolElement.Composite = true;
            }

            mainDispatcher.TraceLogger.AddTrace($"Composite tolerance added", compFCF.Id);
            tolElement.CruiserId = compFCF.Id.ToString();

            return tolElement;
        }

        /// <summary>
        /// Needs exactly one referenced feature; otherwise null is returned and ProcessTolerance
        /// adds nothing. Limits become positive offsets from nominal. For example, nominal 10,
        /// upper limit 10.2 and lower limit 9.9 give UpperTolerance 0.2 and LowerTolerance 0.1.
        /// Units follow the dispatcher's IsInch flag.
        /// </summary>
        private Element ProcessSizeTolerance(SdcASMESizeTolerance size, IList<ulong> refFeaturesIds)
        {
            var tolElem = new Size();

            var featIds = GetfeaturesIdsFromFeaturesIdsAsString(refFeaturesIds);
            if (featIds == null || featIds.Count != 1)
                return null;

            tolElem.RefFeatureId = featIds[0];
            tolElem.UpperTolerance = size.UpperLimit - size.NominalSize;
            tolElem.NominalSize = size.NominalSize;
            tolElem.LowerTolerance = size.NominalSize - size.LowerLimit;
            tolElem.Units = mainDispatcher.Utilities.IsInch ? UnitTypeEnum.INCH : UnitTypeEnum.MM;
            mainDispatcher.TraceLogger.AddTrace($"Size added", size.Id);

            return tolElem;
        }

        /// <summary>
        /// Finds the feature and its buckets, gathers the measure point ids of those buckets from
        /// the MetIL routine, and builds a best-fit constructed feature of the matching type from
        /// the nominal geometry. Returns null when the id is not found or the type is unmanaged. A
        /// built feature is disabled when no bucket matches it.
        /// </summary>
        private Element ProcessFeatureById(ulong featId)
        {
            var bucketsIds = GetBucketsIdsFromFeaturesId(featId);
            var featureToBeProcessed = analysis.PmiShapeData.Features.Find(t => t.Id == featId);

            // Constant true, passed unchanged to every constructor below except the set.
            bool drillAddedUp = true;

            if (featureToBeProcessed == null)
                return null;

            Element feat = null;
            // Computed for every type, including widths, which build from referenced features
            // instead of measure points.
            var mpIds = SharedUtilitiesHelper.GetMeasurePointIdsFromBuckets(bucketsIds, Metil);
            var plane = featureToBeProcessed.Feature as SdcPlane;
            if (plane != null)
            {
                // Position and normal are read as raw coordinate arrays at indices 0, 1 and 2.
                feat = ConstructedFeaturesDispatcher.CreateConstructedPlane(
                    ConstructedPlaneTypeEnum.CONST_BFRE_PLANE,
                    plane.Position.Data[0], plane.Position.Data[1], plane.Position.Data[2],
                    plane.Normal.Data[0], plane.Normal.Data[1], plane.Normal.Data[2],
                    mpIds, "", CoordinateTypeEnum.CARTESIAN, drillAddedUp);
            }
            else
            {
                var derLine = featureToBeProcessed.Feature as SdcDerivedLine;
                if (derLine != null)
                {
                    // Start point is the center moved back half the length along the direction.
                    // For example, center (0,0,0), vector (1,0,0) and length 10 give (-5,0,0). The
                    // normal arguments are passed as zeros.
                    var p1 = derLine.Center.ToRalvoLio() - derLine.Vector.ToRalvoLio() * derLine.Length / 2.0;
                    double x = p1.I;
                    double y = p1.J;
                    double z = p1.K;
                    double i = 0.0;
                    double j = 0.0;
                    double k = 0.0;

                    feat = ConstructedFeaturesDispatcher.CreateConstructedLine(
                        ConstructedLineTypeEnum.CONST_BFRE_LINE,
                        x, y, z, i, j, k,
                        derLine.Vector.ToRalvoLioPoint3().X, derLine.Vector.ToRalvoLioPoint3().Y, derLine.Vector.ToRalvoLioPoint3().Z, derLine.Length,
                        mpIds, "",
                        CoordinateTypeEnum.CARTESIAN, drillAddedUp);
                }
                else
                {
                    var sl = featureToBeProcessed.Feature as SdcSurfaceLine;
                    if (sl != null)
                    {
                        // Same start point as the derived line, computed on the raw arrays. Unlike
                        // the derived line, the surface normal is passed as well.
                        double x = sl.Center.Data[0] - sl.Length / 2.0 * sl.Vector.Data[0];
                        double y = sl.Center.Data[1] - sl.Length / 2.0 * sl.Vector.Data[1];
                        double z = sl.Center.Data[2] - sl.Length / 2.0 * sl.Vector.Data[2];

                        feat = ConstructedFeaturesDispatcher.CreateConstructedLine(
                            ConstructedLineTypeEnum.CONST_BFRE_LINE,
                            x, y, z,
                            sl.Normal.ToRalvoLioPoint3().X, sl.Normal.ToRalvoLioPoint3().Y, sl.Normal.ToRalvoLioPoint3().Z,
                            sl.Vector.ToRalvoLioPoint3().X, sl.Vector.ToRalvoLioPoint3().Y, sl.Vector.ToRalvoLioPoint3().Z,
                            sl.Length,
                            mpIds, "",
                            CoordinateTypeEnum.CARTESIAN, drillAddedUp);
                    }
                    else
                    {
                        var cir = featureToBeProcessed.Feature as SdcCircle;
                        if (cir != null)
                        {
                            // Any sense other than Outer maps to IN.
                            var inOutSense = cir.InOutSense.InOutSense == SdcEnum_InOutSense__SdcInOutSense.Outer ?
                                InOutTypeEnum.OUT : InOutTypeEnum.IN;
                            // Circle from nominal position, normal and diameter, fitted from the
                            // bucket measure points.
                            feat = ConstructedFeaturesDispatcher.CreateConstructedCircle(
                                ConstructedCircleTypeEnum.CONST_BFRE_CIRCLE,
                                cir.Position.ToRalvoLioPoint3().X, cir.Position.ToRalvoLioPoint3().Y, cir.Position.ToRalvoLioPoint3().Z,
                                cir.Normal.ToRalvoLio().I, cir.Normal.ToRalvoLio().J, cir.Normal.ToRalvoLio().K,
                                cir.Diameter,
                                mpIds, "",
                                CoordinateTypeEnum.CARTESIAN, inOutSense, drillAddedUp);
                        }
                        else
                        {
                            var el = featureToBeProcessed.Feature as SdcEllipse;
                            if (el != null)
                            {
                                var inOutSense = el.InOutSense.InOutSense == SdcEnum_InOutSense__SdcInOutSense.Outer ?
                                    InOutTypeEnum.OUT : InOutTypeEnum.IN;
                                // The major axis direction is passed, then MinorDiameter before
                                // MajorDiameter, in the argument order of
                                // CreateConstructedEllipse.
                                feat = ConstructedFeaturesDispatcher.CreateConstructedEllipse(
                                    ConstructedEllipseTypeEnum.CONST_BFRE_ELLIPSE,
                                    el.Position.ToRalvoLioPoint3().X, el.Position.ToRalvoLioPoint3().Y, el.Position.ToRalvoLioPoint3().Z,
                                    el.Normal.ToRalvoLio().I, el.Normal.ToRalvoLio().J, el.Normal.ToRalvoLio().K,
                                    el.MajorAxisVector.ToRalvoLio().I, el.MajorAxisVector.ToRalvoLio().J, el.MajorAxisVector.ToRalvoLio().K, el.MinorDiameter,
                                    el.MajorDiameter,
                                    mpIds, "",
                                    CoordinateTypeEnum.CARTESIAN, inOutSense, drillAddedUp);
                            }
                            else
                            {
                                var cyl = featureToBeProcessed.Feature as SdcCylinder;
                                if (cyl != null)
                                {
                                    // Nominal points of the measure points decide the shape. If
                                    // they all lie in one plane they give no extent along the
                                    // axis, so the cylinder is emitted as a best-fit circle that
                                    // uses its center, axis as normal and diameter, and the length
                                    // is not used.
                                    var pcdmisPoints = SharedUtilitiesHelper.GetNominalPointList(mpIds, Metil);
                                    var inOutSense = cyl.InOutSense.InOutSense == SdcEnum_InOutSense__SdcInOutSense.Outer ?
                                        InOutTypeEnum.OUT : InOutTypeEnum.IN;
                                    if (!SharedUtilitiesHelper.areHitsCoplanar(pcdmisPoints))
                                    {
                                        feat = ConstructedFeaturesDispatcher.CreateConstructedCylinder(
                                            ConstructedCylinderTypeEnum.CONST_BFRE_CYLINDER,
                                            cyl.Center.ToRalvoLioPoint3().X, cyl.Center.ToRalvoLioPoint3().Y, cyl.Center.ToRalvoLioPoint3().Z,
                                            cyl.Axis.ToRalvoLio().I, cyl.Axis.ToRalvoLio().J, cyl.Axis.ToRalvoLio().K, cyl.Diameter,
                                            cyl.Length,
                                            mpIds, "",
                                            CoordinateTypeEnum.CARTESIAN, inOutSense, drillAddedUp);

                                    } else
                                    {
                                        feat = ConstructedFeaturesDispatcher.CreateConstructedCircle(
                                            ConstructedCircleTypeEnum.CONST_BF_CIRCLE,
                                            cyl.Center.ToRalvoLioPoint3().X, cyl.Center.ToRalvoLioPoint3().Y, cyl.Center.ToRalvoLioPoint3().Z,
                                            cyl.Axis.ToRalvoLio().I, cyl.Axis.ToRalvoLio().J, cyl.Axis.ToRalvoLio().K,
                                            cyl.Diameter,
                                            mpIds, "",
                                            CoordinateTypeEnum.CARTESIAN, inOutSense, drillAddedUp);
                                    }
                                }
                                else
                                {
                                    var sph = featureToBeProcessed.Feature as SdcSphere;
                                    if (sph != null)
                                    {
                                        InOutTypeEnum inOutSense = sph.InOutSense.InOutSense == SdcEnum_InOutSense__SdcInOutSense.Outer ?
                                            InOutTypeEnum.OUT : InOutTypeEnum.IN;
                                        // A sphere has no direction, so the vector arguments are
                                        // zeros.
                                        feat = ConstructedFeaturesDispatcher.CreateConstructedSphere(
                                            ConstructedSphereTypeEnum.CONST_BFRE_SPHERE,
                                            sph.Position.ToRalvoLioPoint3().X, sph.Position.ToRalvoLioPoint3().Y, sph.Position.ToRalvoLioPoint3().Z,
                                            0.0, 0.0, 0.0, sph.Diameter,
                                            mpIds, "",
                                            CoordinateTypeEnum.CARTESIAN, inOutSense, drillAddedUp);
                                    }
                                    else
                                    {
                                        var width = featureToBeProcessed.Feature as SdcWidth;
                                        if (width != null)
                                        {
                                            InOutTypeEnum inOutSense = width.InOutSense.InOutSense == SdcEnum_InOutSense__SdcInOutSense.Outer ?
                                                InOutTypeEnum.OUT : InOutTypeEnum.IN;

                                            // A width is built from the other features that own
                                            // its individual surface sets, not from measure
                                            // points. These are passed as id strings to the width
                                            // constructor.
                                            var featsIds = GetReferencedFeaturesFromSurfaceIds(featId);
                                            var featsRefIds = GetfeaturesIdsFromFeaturesIdsAsString(featsIds);
                                            feat = ConstructedFeaturesDispatcher.CreateConstructedWidth(
                                                ConstructedWidthBestfitType1Enum.BFRE, ConstructedWidthTypeEnum.CONST_WIDTH3D_FEATURE,
                                                width.Center.ToRalvoLioPoint3().X, width.Center.ToRalvoLioPoint3().Y, width.Center.ToRalvoLioPoint3().Z,
                                                width.SurfaceNormal.ToRalvoLio().I, width.SurfaceNormal.ToRalvoLio().J, width.SurfaceNormal.ToRalvoLio().K,
                                                width.Size,
                                                "",
                                                featsRefIds,
                                                CoordinateTypeEnum.CARTESIAN,
                                                inOutSense, drillAddedUp);
                                        }
                                        else
                                        {
                                            var cone = featureToBeProcessed.Feature as SdcCone;
                                            if (cone != null)
                                            {
                                                var inOutSense = cone.InOutSense.InOutSense == SdcEnum_InOutSense__SdcInOutSense.Outer ?
                                                    InOutTypeEnum.OUT : InOutTypeEnum.IN;
                                                // SizeAtCenter is passed as the first size, 0.0 as
                                                // the second, then the cone length.
                                                feat = ConstructedFeaturesDispatcher.CreateConstructedCone(
                                                    ConstructedConeTypeEnum.CONST_BFRE_CONE,
                                                    cone.Center.ToRalvoLioPoint3().X, cone.Center.ToRalvoLioPoint3().Y, cone.Center.ToRalvoLioPoint3().Z,
                                                    cone.Axis.ToRalvoLio().I, cone.Axis.ToRalvoLio().J, cone.Axis.ToRalvoLio().K,
                                                    cone.SizeAtCenter, 0.0, cone.Length,
                                                    mpIds, "", CoordinateTypeEnum.CARTESIAN,
                                                    inOutSense, drillAddedUp);
                                            }
                                            else if (featureToBeProcessed.Feature is SdcSurface)
                                            {
                                                // A surface becomes a set of its measure points with
                                                // no nominal geometry.
                                                if (treatSurfaceAsSet)
                                                {
                                                    feat = ConstructedFeaturesDispatcher.CreateConstructedSet(
                                                        "", mpIds, CoordinateTypeEnum.CARTESIAN);
                                                }
                                                else
                                                {
                                                    mainDispatcher.TraceLogger.AddTrace(ErrorCodesEnum.UnmanagedSurfaceFeature, featureToBeProcessed.Id);
                                                }
                                            }
                                            else
                                                mainDispatcher.TraceLogger.AddTrace(ErrorCodesEnum.UnmanagedFeature, featureToBeProcessed.Id);
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
            // A feature that appears in no calculation operation's bucket ids is still emitted,
            // but disabled.
            if (feat != null)
                feat.Disabled = (bucketsIds.Count == 0);


            if (feat != null)
                feat.CruiserId = featId.ToString();
            return feat;
        }

        #region Helpers

        /// <summary>
        /// Matches a feature id as a dot-delimited segment of a bucket id. For example, id 12
        /// matches "B.12.3" but not "B.123.4", and not "12.3" because there is no leading dot.
        /// Returns an empty list when no bucket ids were gathered.
        /// </summary>
        private List<string> GetBucketsIdsFromFeaturesId(ulong featId)
        {
            if (featId < ulong.MinValue || allBucketsIds.Count == 0)
                return new List<string>();

            string searchedString = string.Format(".{0}.", featId.ToString());

            List<string> bucketsIds = new List<string>();

            foreach (var bucketId in allBucketsIds)
            {
                if (bucketId.Contains(searchedString))
                    bucketsIds.Add(bucketId);
            }

            return bucketsIds;
        }

        /// <summary>
        /// Turns ulong ids into their decimal strings in order, e.g. [3, 14] becomes ["3", "14"];
        /// an empty input gives an empty list.
        /// </summary>
        private List<string> GetfeaturesIdsFromFeaturesIdsAsString(IList<ulong> refFeaturesIds)
        {
            var featIds = new List<string>();
            foreach (var featId in refFeaturesIds)
            {
                featIds.Add(featId.ToString());
            }
            return featIds;
        }

        /// <summary>
        /// Copies nominal size and limits from size tolerances onto a geometric tolerance in two
        /// passes. Straightness, circularity, flatness, cylindricity and profile of surface take
        /// them from size tolerances on the toleranced features. Straightness, flatness,
        /// circularity, cylindricity, perpendicularity and parallelism take them from the features
        /// of datums in non-RMB cells. The second pass runs last, so its values win. Within a pass,
        /// the last matching size tolerance wins.
        /// </summary>
        private void FindSizeTolerancesThisToleranceDependsOnAndUpdateIt(
            ISdcToleranceSymbol symbol,
            SdcEnum_MaterialModifier__SdcASMEToleranceSection modifier,
            IList<ulong> tolerancedFeatureIds, IList<ISdcASMEDatumReferenceCell> datumReferenceCells,
            ref GeometricTolerance geoTolElement)
        {
            if (geoTolElement == null)
                return;

            if (symbol.ToleranceSymbol == SdcEnum_ToleranceSymbol__SdcToleranceSymbol.Straightness
                || symbol.ToleranceSymbol == SdcEnum_ToleranceSymbol__SdcToleranceSymbol.Circularity
                || symbol.ToleranceSymbol == SdcEnum_ToleranceSymbol__SdcToleranceSymbol.Flatness
                || symbol.ToleranceSymbol == SdcEnum_ToleranceSymbol__SdcToleranceSymbol.Cylindricity
                || symbol.ToleranceSymbol == SdcEnum_ToleranceSymbol__SdcToleranceSymbol.ProfileOfSurface
                || symbol.ToleranceSymbol == SdcEnum_ToleranceSymbol__SdcToleranceSymbol.ProfileOfSurface)
            {
                foreach (var featId in tolerancedFeatureIds)
                {
                    foreach (var size in analysis.Tolerances.OfType<SdcASMESizeTolerance>().Where(t => t.TolerancedFeatureIds.Contains(featId)))
                    {
                        // Same offset rule as ProcessSizeTolerance: nominal 10 with limits 9.9 and
                        // 10.2 sets LowerTolerance 0.1 and UpperTolerance 0.2.
                        geoTolElement.NominalSize = size.NominalSize;
                        geoTolElement.LowerTolerance = size.NominalSize - size.LowerLimit;
                        geoTolElement.UpperTolerance = size.UpperLimit - size.NominalSize;
                    }
                }
            }

            if (symbol.ToleranceSymbol == SdcEnum_ToleranceSymbol__SdcToleranceSymbol.Straightness
                || symbol.ToleranceSymbol == SdcEnum_ToleranceSymbol__SdcToleranceSymbol.Flatness
                || symbol.ToleranceSymbol == SdcEnum_ToleranceSymbol__SdcToleranceSymbol.Circularity
                || symbol.ToleranceSymbol == SdcEnum_ToleranceSymbol__SdcToleranceSymbol.Cylindricity
                || symbol.ToleranceSymbol == SdcEnum_ToleranceSymbol__SdcToleranceSymbol.Perpendicularity
                || symbol.ToleranceSymbol == SdcEnum_ToleranceSymbol__SdcToleranceSymbol.Parallelism)
            {
                // The null-coalesced list lets Any run on a missing cell list. The foreach below
                // is reached only when Any found a cell, so datumReferenceCells is non-null there.
                // A cell without a modifier is compared using the enum's default value.
                if ((datumReferenceCells ?? new List<ISdcASMEDatumReferenceCell>()).Any(c => c.Modifier.GetValueOrDefault() != SdcEnum_Modifier__SdcASMEDatumReferenceCell.RMB))
                {
                    foreach (var datumCell in datumReferenceCells)
                    {
                        if (datumCell.Modifier.GetValueOrDefault() != SdcEnum_Modifier__SdcASMEDatumReferenceCell.RMB)
                        {
                            foreach (var datumId in datumCell.DatumIds)
                            {
                                // Looks up all datums, not only ASME ones, and uses each datum's
                                // feature ids to find size tolerances.
                                var datum = analysis.Datums.Find(d => d.Id == datumId);
                                if (datum != null)
                                {
                                    foreach (var featId in datum.FeatureIds)
                                    {
                                        foreach (var size in analysis.Tolerances.OfType<SdcASMESizeTolerance>().Where(t => t.TolerancedFeatureIds.Contains(featId)))
                                        {
                                            geoTolElement.NominalSize = size.NominalSize;
                                            geoTolElement.LowerTolerance = size.NominalSize - size.LowerLimit;
                                            geoTolElement.UpperTolerance = size.UpperLimit - size.NominalSize;
                                        }
                                    }
                                }
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Built once per run, keyed by feature id. Dictionary.Add throws ArgumentException on a
        /// repeated key, so feature ids in the document must be unique.
        /// </summary>
        private void CreateSurfaceSetsDictionary()
        {
            if (featureSurfaceSetsDictionary != null)
                return;

            var features = analysis.PmiShapeData.Features.ToList();
            featureSurfaceSetsDictionary = new Dictionary<ulong, List<ulong>>();
            foreach (var f in features)
            {
                featureSurfaceSetsDictionary.Add(f.Id, f.SurfaceSetIds.ToList());
            }
        }

        /// <summary>
        /// For each surface set id of the width, finds the feature whose surface set list is
        /// exactly that one id, and keeps it unless it is 0 or the width itself. For example, a
        /// width 7 with sets [100, 101], feature 3 with [100] and feature 4 with [101] returns [3,
        /// 4]. An unknown width id returns an empty list.
        /// </summary>
        private List<ulong> GetReferencedFeaturesFromSurfaceIds(ulong featId)
        {
            if (featureSurfaceSetsDictionary == null)
                CreateSurfaceSetsDictionary();

            var ret = new List<ulong>();
            var refIds = new List<ulong>();
            if (featureSurfaceSetsDictionary.TryGetValue(featId, out refIds))
            {
                foreach (var surfId in refIds)
                {
                    var v = new List<ulong>() { surfId };
                    ulong id = KeyByValue(v);
                    // 0 is the not-found value of KeyByValue, so a feature with id 0 can never be
                    // returned; excluding featId keeps the width from referencing itself.
                    if (id > 0 && id != featId)
                        ret.Add(id);
                }
            }
            return ret;
        }

        /// <summary>
        /// Returns the first key, in dictionary enumeration order, whose list has the same count as
        /// val and all of whose items are in val; it returns 0 when there is none. With a one-item
        /// val this means a list exactly equal to [id].
        /// </summary>
        private ulong KeyByValue(List<ulong> val)
        {
            foreach (var pair in featureSurfaceSetsDictionary)
            {
                if (pair.Value.Count == val.Count && pair.Value.All(val.Contains))
                {
                    return pair.Key;
                }
            }
            return 0;
        }

        /// <summary>
        /// A null tolerance counts as enabled. Otherwise the result depends only on the referenced
        /// features, through the overload below.
        /// </summary>
        bool EvaluateIfTheToleranceShouldDisabled(ISdcBaseTolerance toleranceBase, IList<ulong> referencedFeatures)
        {
            bool ret = false;

            if (toleranceBase == null) return false;

            ret = ret || EvaluateIfTheToleranceShouldDisabled(referencedFeatures);

            return ret;
        }

        /// <summary>
        /// Disabled as soon as one referenced feature has no matching bucket. For example, features
        /// 3 and 4 with only 3 in a bucket disables the element. An empty feature list leaves it
        /// enabled.
        /// </summary>
        bool EvaluateIfTheToleranceShouldDisabled(IList<ulong> referencedFeatures)
        {
            foreach (ulong refFeatureId in referencedFeatures)
            {
                List<string> referencedBucketIds = GetBucketsIdsFromFeaturesId(refFeatureId);
                if (referencedBucketIds == null) return true;
                if (referencedBucketIds.Count == 0) return true;
            }

            return false;
        }

        #endregion
    }
}
