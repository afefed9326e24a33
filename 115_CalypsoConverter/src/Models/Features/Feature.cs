/*
 * Models one imported feature and turns it into a PCDLRN element through Services.PcDmisCommands.
 * Before creation, handleConstructedIntersections can turn a constructed intersection into a
 * pierce point and reorder or replace its two references. manageHits then moves path points into
 * hits, clears paths and hits that will be regenerated, and carries kept hits from the feature's
 * recall alignment into the base system. SelectedStrategyType is derived from the feature type,
 * creation method, strategy type and probing strategy, and it decides which of those steps keep
 * the strategy's existing points. CreateElement then picks a creation call from FeatureType and
 * Template.CreationMethod.
 */
using PcdmisAutomationHelper;
using System;
using System.Collections.Generic;
using System.Linq;
using RalraNor.PcdmisAutomationHelper.ClassLibrary;

using Element = RalraNor.PcdmisAutomationHelper.ClassLibrary.Element;

namespace CalypsoConverter.Models.Features
{
    /// <summary>
    /// Holds one feature's template, nominal geometry and measuring strategy, plus the features it
    /// is constructed from or refers to in formulas.
    /// </summary>
    public class Feature : IPcdCommandGenerator
    {
        /// <summary>
        /// Default doubles as "not yet computed" here, so a feature whose derived strategy is
        /// Default is recomputed on every read of SelectedStrategyType.
        /// </summary>
        private PcdmisAutomationHelper.Strategies.StrategyTypes selectedStrategyType;

        public Template Template { get; set; }
        public string ID { get; set; }
        public Geo Geo { get; set; }
        public Strategy strategy { get; set; }

        public FeatureType FeatureType { get; set; }
        public TwoDThreeDEnum TwoDThreeDType { get; set; }
        public bool NeedsToBeSkipped { get; set; }

        /// <summary>
        /// Computed lazily from getSelectedStrategy on the first read that finds Default, then
        /// cached. Later changes to FeatureType, strategy or template do not refresh a cached
        /// non-Default value unless it is set again.
        /// </summary>
        public PcdmisAutomationHelper.Strategies.StrategyTypes SelectedStrategyType
        {
            get
            {
                if (selectedStrategyType == PcdmisAutomationHelper.Strategies.StrategyTypes.Default)
                {
                    selectedStrategyType = getSelectedStrategy();
                }

                return selectedStrategyType;
            }
            set
            {
                selectedStrategyType = value;
            }
        }
        /// <summary>
        /// For a constructed point that becomes a pierce point, handleConstructedIntersections
        /// rewrites this list so index 0 holds the plane or axial feature and index 1 the other
        /// one.
        /// </summary>
        public List<Feature> ReferenceFeatures { get; set; }

        public List<Feature> FeaturesUsedInFormulas { get; set; }

        public int ReferenceCylinderLevel { get; set; }
        public bool AutoWrist { get; set; } = false;
        public bool Created { get; set; }

        /// <summary>
        /// Set only when handleConstructedIntersections substitutes a reversed helper feature. The
        /// copy constructor copies it, and needToUpdateBasissystemIDForReferences reads it.
        /// </summary>
        private bool hasAuxiliryFeatures { get; set; }

        /// <summary>
        /// A feature counts as inside a loop only when its strategy has a pattern of the rotation,
        /// 1D linear or 2D linear kind.
        /// </summary>
        public bool isInsideLoop()
        {
            if (strategy.Pattern == null)
            {
                return false;
            }

            return strategy.Pattern.PatternType == PatternType.Rotation
                || strategy.Pattern.PatternType == PatternType.Linear1D
                || strategy.Pattern.PatternType == PatternType.Linear2D;
        }

        /// <summary>
        /// Circle and cylinder are the only types reported as having a radius, the same set
        /// isRotory tests.
        /// </summary>
        public bool hasRadius()
        {
            return this.FeatureType == FeatureType.Circle
                || this.FeatureType == FeatureType.Cylinder;
        }

        /// <summary>
        /// A null strategy counts as not generic. Generic, average, maximum and minimum
        /// constructions all go through CreateConstructedGeneric in CreateElement.
        /// </summary>
        public bool IsGenericFeature()
        {
            if (strategy == null)
            {
                return false;
            }

            return strategy.type == StrategyType.Generic
                || strategy.type == StrategyType.Average
                || strategy.type == StrategyType.Maximum
                || strategy.type == StrategyType.Minimum;
        }

        /// <summary>
        /// Rewrites a constructed intersection with exactly two references into a pierce. The
        /// result needs a point feature and either a plane reference or a shell reference named by
        /// strategy.shellFeatureID. Any other case returns with nothing changed.
        /// </summary>
        public void handleConstructedIntersections()
        {
            if (Template.CreationMethod != CreationMethod.Constructed || strategy.type != StrategyType.Intersect)
            {
                return;
            }

            if (ReferenceFeatures.Count != 2)
            {
                return;
            }

            bool hasIntersection = false;
            var refFeature1 = ReferenceFeatures[0];
            var refFeature2 = ReferenceFeatures[1];

            // With a plane reference only a point result is accepted. The two locals are then
            // arranged so refFeature2 holds the plane: for [Cylinder C, Plane P] they stay C then
            // P, for [P, C] they swap.
            if (ReferenceFeatures[0].FeatureType == FeatureType.Plane || ReferenceFeatures[1].FeatureType == FeatureType.Plane)
            {
                if (this.FeatureType == FeatureType.Point)
                {
                    hasIntersection = true;
                }
                else
                {
                    return;
                }

                if (refFeature2.FeatureType != FeatureType.Plane)
                {
                    refFeature2 = ReferenceFeatures[0];
                    refFeature1 = ReferenceFeatures[1];
                }
            }

            // A point whose strategy has a shell for the intersection qualifies even when neither
            // reference is a plane.
            if (this.FeatureType == FeatureType.Point && strategy.hasShellForIntersection())
            {
                hasIntersection = true;
            }

            if (!hasIntersection) 
            {
                return;
            }

            // When the shell is the second reference, the first reference becomes refFeature2 and
            // must be axial (cone, cylinder, line or 3D line), or the method returns before
            // changing the strategy.
            if (refFeature2.FeatureType != FeatureType.Plane && string.Compare(ReferenceFeatures[1].ID, strategy.shellFeatureID, true) == 0)
            {
                refFeature1 = ReferenceFeatures[1];
                refFeature2 = ReferenceFeatures[0];

                if (!refFeature2.isAxial()) 
                {
                    return;
                }
            }

            // From here on the strategy type is changed. The earlier returns are the only way to
            // leave the feature untouched.
            strategy.type = StrategyType.Pierce;

            // An intersectionResult of 1 replaces the non-shell or plane reference with a reversed
            // copy from constructReversed. The flag then makes
            // needToUpdateBasissystemIDForReferences report true.
            if (strategy.intersectionResult == 1)
            {
                refFeature2 = constructReversed(refFeature2);
                hasAuxiliryFeatures = true;
            }

            // The final order is plane or axial first. Example: refs [C, P] end as [P, C]. With a
            // shell ID matching index 1 the order is kept, and otherwise the two entries swap.
            ReferenceFeatures[0] = refFeature2;
            ReferenceFeatures[1] = refFeature1;
        }

        /// <summary>
        /// Cone, cylinder, line and 3D line are treated as axial. handleConstructedIntersections
        /// uses this to accept a shell intersection partner.
        /// </summary>
        public bool isAxial()
        {
            return this.FeatureType == FeatureType.Cone
                || this.FeatureType == FeatureType.Cylinder
                || this.FeatureType == FeatureType.Line
                || this.FeatureType == FeatureType.Line3d;
        }

        /// <summary>
        /// Converts both the nominal geometry and the strategy values. Calling only one of the two
        /// would leave the feature in mixed units.
        /// </summary>
        public void toUnitInch()
        {
            this.Geo.toUnitInch();
            strategy.toUnitInch();
        }

        /// <summary>
        /// True when the feature is turned into a construction or when a reversed helper was added
        /// as a reference.
        /// </summary>
        public bool needToUpdateBasissystemIDForReferences()
        {
            return isAlteredToConstruction() || hasAuxiliryFeatures;
        }

        /// <summary>
        /// Because &amp;&amp; binds tighter than ||, the Constructed condition applies only to the
        /// freeformsurface name. Either symmetry template matches for any creation method. All name
        /// comparisons ignore case.
        /// </summary>
        private bool isAlteredToConstruction()
        {
            return string.Compare(this.Template.Feature, "2points_symmetry", true) == 0
                || string.Compare(this.Template.Feature, "2planes_symmetry", true) == 0
                || string.Compare(this.Template.Feature, "freeformsurface", true) == 0
                && this.Template.CreationMethod == CreationMethod.Constructed;
        }
        /// <summary>
        /// Matches the same two symmetry template names as isAlteredToConstruction, ignoring case,
        /// with no creation-method condition.
        /// </summary>
        public bool isSymmetry()
        {
            return string.Compare(this.Template.Feature, "2points_symmetry", true) == 0
                || string.Compare(this.Template.Feature, "2planes_symmetry", true) == 0;
        }

        /// <summary>
        /// True only for line, point or sphere features that use single points with touch-trigger
        /// probing. Every other type returns false from the default branch.
        /// </summary>
        public bool isSinglePointsStrategy()
        {
            switch (FeatureType)
            {
                case FeatureType.Line:
                case FeatureType.Point:
                case FeatureType.Sphere:
                    if (strategy.type == StrategyType.SinglePoints && strategy.probingstrategy == ProbingStrategyType.ttp)
                    {
                        return true;
                    }
                    break;
                default:
                    return false;
            }

            return false;
        }

        /// <summary>
        /// The default constructor creates only an empty reference list. Template, Geo and strategy
        /// stay null until set, and most methods dereference them.
        /// </summary>
        public Feature()
        {
            ReferenceFeatures = new List<Feature>();
        }

        /// <summary>
        /// Copy constructor. It deep-copies template, geometry, strategy and each reference feature
        /// recursively. NeedsToBeSkipped, FeaturesUsedInFormulas, ReferenceCylinderLevel and
        /// Created are not copied.
        /// </summary>
        public Feature(Feature feature)
        {
            this.Template = feature.Template == null ? null : new Template(feature.Template);
            this.ID = feature.ID;
            this.Geo = new Geo(feature.Geo);
            this.strategy = new Strategy(feature.strategy);
            this.FeatureType = feature.FeatureType;
            // Reading the source's property runs its lazy strategy derivation, which can also
            // cache the value on the source feature.
            this.SelectedStrategyType = feature.SelectedStrategyType;
            this.ReferenceFeatures = new List<Feature>();
            if (feature.ReferenceFeatures != null)
            {
                this.ReferenceFeatures = new List<Feature>();
                foreach (var item in feature.ReferenceFeatures)
                {
                    this.ReferenceFeatures.Add(new Feature(item));
                }
            }
            AutoWrist = feature.AutoWrist;
            this.TwoDThreeDType = feature.TwoDThreeDType;
            this.hasAuxiliryFeatures = feature.hasAuxiliryFeatures;
        }

        /// <summary>
        /// Thins strategy.Hits down to count copies when there are more. With at least twice as
        /// many hits it takes every gap-th hit from the start. Example: 10 hits and count 4 gives
        /// gap 2, so indices 0, 2, 4 and 6 are kept.
        /// </summary>
        private void keepRequestedHits(int count)
        {
            if (strategy.Hits.Count <= count)
            {
                return;
            }

            var hits = new List<Hit>();
            // Integer division, so gap is 1 whenever the hit count is below twice the requested
            // count. A count of zero would divide by zero, unless the list is empty and the early
            // return fires first.
            var gap = strategy.Hits.Count / count;

            if (gap > 1)
            {
                for (int i = 0; i < count; i++)
                {
                    hits.Add(new Hit(strategy.Hits[gap * i]));
                }
            }
            else
            {
                // Drops the odd indices among the first 2*diff hits. Example: 6 hits and count 4
                // gives diff 2, which keeps indices 0, 2, 4 and 5, exactly four.
                var diff = strategy.Hits.Count - count;
                for (int i = 0; i < strategy.Hits.Count; i++)
                {
                    if (i % 2 == 0 || (i / 2) >= diff)
                    {
                        hits.Add(new Hit(strategy.Hits[i]));
                    }
                }
            }
            strategy.Hits.Clear();
            strategy.Hits.AddRange(hits);
        }

        /// <summary>
        /// Forces touch-trigger probing and then resets the level and point counts per feature
        /// type. Circle gets 1 level of 4, cylinder 2 of 4, sphere 2 of 3, and a line gets 2
        /// points.
        /// </summary>
        public void resetStrategyPropertiesForManualFeature()
        {
            // Must come first, because getSelectedStrategy below reads probingstrategy. After this
            // a plane can only map to TTPFreeFormPlaneStrategy, TTPPlaneCircle or Default.
            strategy.probingstrategy = ProbingStrategyType.ttp;

            switch (FeatureType)
            {
                case FeatureType.Plane:
                    // Calls getSelectedStrategy directly rather than the cached property, so the
                    // result reflects the touch-trigger probing just set.
                    if (getSelectedStrategy() == PcdmisAutomationHelper.Strategies.StrategyTypes.TTPFreeFormPlaneStrategy)
                    {
                        // A TTP free-form plane keeps its own points, reduced to four. Only a
                        // Default plane gets the generic 2 by 2 layout.
                        keepRequestedHits(4);
                    }
                    else if (getSelectedStrategy() == PcdmisAutomationHelper.Strategies.StrategyTypes.Default)
                    {
                        this.strategy.levels = 2;
                        this.strategy.hitsperlevel = 2;
                    }
                    break;
                case FeatureType.Circle:
                case FeatureType.Cylinder:
                    this.strategy.levels = FeatureType == FeatureType.Circle ? 1 : 2;
                    this.strategy.hitsperlevel = 4;
                    break;
                case FeatureType.Line:
                    strategy.NumberOfPoints = 2;
                    break;
                case FeatureType.Sphere:
                    this.strategy.levels = 2;
                    this.strategy.hitsperlevel = 3;
                    break;
                default:
                    break;
            }
        }

        /// <summary>
        /// Skips constructed features. Otherwise it moves path points to hits, clears what will be
        /// regenerated, and transforms the remaining hits into the base alignment. The move must
        /// run before the clear: the feature kinds whose points are moved are the same ones
        /// pathToBeRegenerated returns false for, so their hits survive.
        /// </summary>
        public void manageHits(MeasureRoutine measureRoutine)
        {
            if (Template.CreationMethod == CreationMethod.Constructed)
            {
                return;
            }

            movePathPointsToHitsInCertainFeatures();
            clearHitsIfPathToBeRegenerated();

            if (strategy == null)
            {
                return;
            }

            // The alignment IDs are compared ignoring case. Hits recalled in the base coordinate
            // system are already in the right frame.
            if (string.Compare(Geo.RecallCsy, measureRoutine.BaseCoordinateSystem.ID, true) == 0)
            {
                return;
            }

            updateHitsToFeatureAln(measureRoutine);
        }

        /// <summary>
        /// Transforms hit points and vectors in place, from the feature's recall alignment through
        /// its chain of parent alignments. The list holds the strategy's own Hit objects, so
        /// assigning Center and Vector changes the strategy directly.
        /// </summary>
        private void updateHitsToFeatureAln(MeasureRoutine measureRoutine)
        {
            var hits = new List<Hit>();
            // Only the first non-empty source is used: plain hits, then path hits, then defined
            // scan-path hits.
            if (strategy.Hits != null && strategy.Hits.Count > 0)
            {
                hits.AddRange(strategy.Hits);
            }
            else if (strategy.Paths != null && strategy.Paths.Count > 0)
            {
                foreach (var p in strategy.Paths)
                {
                    hits.AddRange(p.hits);
                }
            }
            else if (strategy.ScanPaths != null && strategy.ScanPaths.definedPaths != null)
            {
                foreach (var p in strategy.ScanPaths.definedPaths)
                {
                    if (p.Hits != null)
                    {
                        hits.AddRange(p.Hits);
                    }
                }
            }

            if (hits.Count == 0)
            {
                return;
            }

            var transformationlist = new List<CoordinateSystem>();
            // The chain starts at the recall alignment and follows each system's refsys, ignoring
            // case. It stops after adding a system whose parent is basissystem, or when a parent
            // ID is not found. Example: A refers to B and B to basissystem, giving the list [A,
            // B].
            CoordinateSystem lastSys = measureRoutine.CoordinateSystems.Find(cs => cs.ID.ToUpper() == Geo.RecallCsy.ToUpper());

            while (lastSys != null)
            {
                transformationlist.Add(lastSys);
                if (lastSys.refsys.ToUpper() == "basissystem".ToUpper())
                {
                    break;
                }

                // The lambda reads lastSys when Find calls it, which is before the assignment
                // replaces lastSys, so it matches the current system's parent.
                lastSys = measureRoutine.CoordinateSystems.Find(cs => cs.ID.ToUpper() == lastSys.refsys.ToUpper());
            }

            // If the recall alignment itself is not found, nothing is transformed.
            if (transformationlist.Count < 1)
            {
                return;
            }

            foreach (var hit in hits)
            {
                var center = new PCDLRN.PointData
                {
                    X = hit.Center.X,
                    Y = hit.Center.Y,
                    Z = hit.Center.Z,
                };

                var vector = new PCDLRN.PointData
                {
                    I = hit.Vector.I,
                    J = hit.Vector.J,
                    K = hit.Vector.K,
                };
                center = Services.Util.transformDataForward(center, transformationlist);
                vector = Services.Util.transformVectorForward(vector, transformationlist);

                hit.Center = new Point(center.X, center.Y, center.Z);
                hit.Vector = new Vector(vector.I, vector.J, vector.K);
            }
        }

        /// <summary>
        /// Flattens all path hits into a fresh strategy.Hits list and sets NumberOfPoints to its
        /// size. This applies to planes with the adaptive free-form scan or TTP free-form strategy,
        /// and to non-plane symmetry or single-point features. The strategy's previous Hits list is
        /// replaced, not extended.
        /// </summary>
        private void movePathPointsToHitsInCertainFeatures()
        {
            bool movePathPointsToHits = false;
            if (FeatureType == FeatureType.Plane)
            {
                if (SelectedStrategyType == PcdmisAutomationHelper.Strategies.StrategyTypes.AdaptiveFreeFormPlaneScan || SelectedStrategyType == PcdmisAutomationHelper.Strategies.StrategyTypes.TTPFreeFormPlaneStrategy)
                {
                    movePathPointsToHits = true;
                }
            }
            else if (isSymmetry() || isSinglePointsStrategy())
            {
                movePathPointsToHits = true;
            }

            if (movePathPointsToHits)
            {
                strategy.Hits = new List<Hit>();
                foreach (var p in strategy.Paths)
                {
                    strategy.Hits.AddRange(p.hits);
                }
                strategy.NumberOfPoints = strategy.Hits.Count;
            }
        }

        /// <summary>
        /// False means the strategy's existing paths and hits are kept. That holds for the four
        /// free-form or plane-circle plane strategies, auto free-form scans, and non-plane symmetry
        /// or single-point features. transformTo also uses this test to decide whether hits must
        /// follow a geometry transform.
        /// </summary>
        public bool pathToBeRegenerated()
        {
            if (FeatureType == FeatureType.Plane)
            {
                if (SelectedStrategyType == PcdmisAutomationHelper.Strategies.StrategyTypes.AdaptiveFreeFormPlaneScan ||
                    SelectedStrategyType == PcdmisAutomationHelper.Strategies.StrategyTypes.TTPFreeFormPlaneStrategy ||
                    SelectedStrategyType == PcdmisAutomationHelper.Strategies.StrategyTypes.AdaptivePlaneCircleScan ||
                    SelectedStrategyType == PcdmisAutomationHelper.Strategies.StrategyTypes.TTPPlaneCircle)
                {
                    return false;
                }
            }
            else if (FeatureType == FeatureType.FreeFormScan)
            {
                if (Template.CreationMethod == CreationMethod.Auto)
                {
                    return false;
                }
            }
            else if (isSymmetry() || isSinglePointsStrategy())
            {
                return false;
            }

            return true;
        }


        /// <summary>
        /// Empties the lists in place rather than replacing them, so other holders of the same list
        /// objects also see them empty.
        /// </summary>
        private void clearHitsIfPathToBeRegenerated()
        {
            if (pathToBeRegenerated())
            {
                if (strategy.Paths != null)
                {
                    strategy.Paths.Clear();
                }

                if (strategy.Hits != null)
                {
                    strategy.Hits.Clear();
                }
            }
        }

        /// <summary>
        /// Maps the feature to a helper strategy type. Only auto planes, circles and cylinders can
        /// get a non-Default value. Example: an auto cylinder with a helix strategy and scanning
        /// probing gives AdaptiveCylinderSpiralScan, and with touch-trigger probing it gives
        /// Default.
        /// </summary>
        private PcdmisAutomationHelper.Strategies.StrategyTypes getSelectedStrategy()
        {
            var strategyType = PcdmisAutomationHelper.Strategies.StrategyTypes.Default;
            switch (FeatureType)
            {
                case FeatureType.Plane:
                    {
                        if (Template.CreationMethod == CreationMethod.Auto)
                        {
                            if (strategy.type == StrategyType.SinglePoints && strategy.probingstrategy == ProbingStrategyType.ttp)
                            {
                                strategyType = PcdmisAutomationHelper.Strategies.StrategyTypes.TTPFreeFormPlaneStrategy;
                            }
                            else if (strategy.type == StrategyType.PolyLine && strategy.probingstrategy == ProbingStrategyType.scanning)
                            {
                                strategyType = PcdmisAutomationHelper.Strategies.StrategyTypes.AdaptiveFreeFormPlaneScan;
                            }
                            else if (strategy.type == StrategyType.PlaneCircle)
                            {
                                // A plane-circle strategy with a probing type other than scanning
                                // or touch-trigger stays Default.
                                if (strategy.probingstrategy == ProbingStrategyType.scanning)
                                {
                                    strategyType = PcdmisAutomationHelper.Strategies.StrategyTypes.AdaptivePlaneCircleScan;
                                }

                                if (strategy.probingstrategy == ProbingStrategyType.ttp)
                                {
                                    strategyType = PcdmisAutomationHelper.Strategies.StrategyTypes.TTPPlaneCircle;
                                }
                            }
                        }
                    }
                    break;
                case FeatureType.Circle:
                    {
                        if (Template.CreationMethod == CreationMethod.Auto)
                        {
                            if (strategy.probingstrategy == ProbingStrategyType.scanning)
                            {
                                strategyType = PcdmisAutomationHelper.Strategies.StrategyTypes.AdaptiveCircleScan;
                            }
                        }
                    }
                    break;
                case FeatureType.Cylinder:
                    if (Template.CreationMethod == CreationMethod.Auto)
                    {
                        if (strategy.type == StrategyType.ConcentricCircles)
                        {
                            // Concentric circles with touch-trigger probing map to Default. Any
                            // other probing type maps to the concentric circle scan.
                            strategyType = strategy.probingstrategy == ProbingStrategyType.ttp ? PcdmisAutomationHelper.Strategies.StrategyTypes.Default : PcdmisAutomationHelper.Strategies.StrategyTypes.AdaptiveCylinderConcentricCircleScan;
                        }
                        else if (strategy.type == StrategyType.Helix)
                        {
                            strategyType = strategy.probingstrategy == ProbingStrategyType.scanning ? PcdmisAutomationHelper.Strategies.StrategyTypes.AdaptiveCylinderSpiralScan : PcdmisAutomationHelper.Strategies.StrategyTypes.Default;
                        }
                    }
                    break;
                default:
                    strategyType = PcdmisAutomationHelper.Strategies.StrategyTypes.Default;
                    break;
            }

            return strategyType;
        }

        /// <summary>
        /// Chooses the creation call from feature type and creation method. Constructed generic,
        /// average, maximum and minimum features go through CreateConstructedGeneric with the
        /// matching generic type. Combinations with no branch return null, for example a measured
        /// line or sphere, a measured cylinder, or a constructed non-generic slot.
        /// </summary>
        public Element CreateElement(PCDLRN.PartProgram prg)
        {
            Element element = null;
            switch (FeatureType)
            {
                case FeatureType.Point:
                    if (Template.CreationMethod == CreationMethod.Constructed)
                    {
                        if (IsGenericFeature())
                        {
                            element = Services.PcDmisCommands.CreateConstructedGeneric(GenericFeatureTypeEnum.Point, this);
                        }
                        else
                        {
                            element = Services.PcDmisCommands.CreateConstructedPoint(this);
                        }
                    }
                    else if (Template.CreationMethod == CreationMethod.Measured)
                    {
                        element = Services.PcDmisCommands.CreateMeasuredPoint(this);
                    }
                    else if (Template.CreationMethod == CreationMethod.Auto)
                    {
                        element = Services.PcDmisCommands.CreateAutoVectorPoint(this);
                    }

                    break;
                case FeatureType.Line:
                case FeatureType.Line3d:
                    if (Template.CreationMethod == CreationMethod.Constructed)
                    {
                        if (IsGenericFeature())
                        {
                            element = Services.PcDmisCommands.CreateConstructedGeneric(GenericFeatureTypeEnum.Line, this);
                        }
                        else
                        {
                            element = Services.PcDmisCommands.CreateConstructedLine(this);
                        }
                    }
                    else if (Template.CreationMethod == CreationMethod.Auto)
                    {
                        element = Services.PcDmisCommands.CreateAutoLine(this);
                    }

                    break;
                case FeatureType.Plane:
                    if (Template.CreationMethod == CreationMethod.Constructed)
                    {
                        if (IsGenericFeature())
                        {
                            element = Services.PcDmisCommands.CreateConstructedGeneric(GenericFeatureTypeEnum.Plane, this);
                        }
                        else
                        {
                            element = Services.PcDmisCommands.CreateConstructedPlane(this);
                        }
                    }
                    else if (Template.CreationMethod == CreationMethod.Auto)
                    {
                        element = Services.PcDmisCommands.CreateAutoPlane(this);
                    }
                    else if (Template.CreationMethod == CreationMethod.Measured)
                    {
                        element = Services.PcDmisCommands.CreateMeasuredPlane(this);
                    }
                    break;
                case FeatureType.Circle:
                    if (Template.CreationMethod == CreationMethod.Constructed)
                    {
                        if (IsGenericFeature())
                        {
                            element = Services.PcDmisCommands.CreateConstructedGeneric(GenericFeatureTypeEnum.Circle, this);
                        }
                        else
                        {
                            element = Services.PcDmisCommands.CreateConstructedCircle(this);
                        }
                    }
                    else if (Template.CreationMethod == CreationMethod.Measured)
                    {
                        element = Services.PcDmisCommands.CreateMeasuredCircle(this);
                    }
                    else if (Template.CreationMethod == CreationMethod.Auto)
                    {
                        element = Services.PcDmisCommands.CreateAutoCircle(this);
                    }
                    break;
                case FeatureType.Cylinder:
                    if (Template.CreationMethod == CreationMethod.Constructed)
                    {
                        if (IsGenericFeature())
                        {
                            element = Services.PcDmisCommands.CreateConstructedGeneric(GenericFeatureTypeEnum.Cylinder, this);
                        }
                        else
                        {
                            element = Services.PcDmisCommands.CreateConstructedCylinder(this);
                        }
                    }
                    // A separate if instead of else-if, but one creation method cannot match both
                    // tests, so at most one call runs.
                    if (Template.CreationMethod == CreationMethod.Auto)
                    {
                        element = Services.PcDmisCommands.createAutoCylinder(this);
                    }
                    break;
                case FeatureType.Cone:
                    if (Template.CreationMethod == CreationMethod.Constructed)
                    {
                        if (IsGenericFeature())
                        {
                            element = Services.PcDmisCommands.CreateConstructedGeneric(GenericFeatureTypeEnum.Cone, this);
                        }
                        else
                        {
                            element = Services.PcDmisCommands.CreateConstructedCone(this);
                        }
                    }
                    else if (Template.CreationMethod == CreationMethod.Auto)
                    {
                        element = Services.PcDmisCommands.CreateAutoCone(this);
                    }
                    break;
                case FeatureType.RoundSlot:
                    if (Template.CreationMethod == CreationMethod.Constructed)
                    {
                        if (IsGenericFeature())
                        {
                            element = Services.PcDmisCommands.CreateConstructedGeneric(GenericFeatureTypeEnum.RoundSlot, this);
                        }
                    }
                    else if (Template.CreationMethod == CreationMethod.Auto)
                    {
                        element = Services.PcDmisCommands.CreateAutoRoundSlot(this);
                    }
                    break;
                case FeatureType.RectangleSlot:
                    if (Template.CreationMethod == CreationMethod.Constructed)
                    {
                        if (IsGenericFeature())
                        {
                            element = Services.PcDmisCommands.CreateConstructedGeneric(GenericFeatureTypeEnum.SquareSlot, this);
                        }
                    }
                    else if (Template.CreationMethod == CreationMethod.Auto)
                    {
                        element = Services.PcDmisCommands.CreateAutoSquareSlot(this);
                    }
                    break;
                case FeatureType.Sphere:
                    if (Template.CreationMethod == CreationMethod.Constructed)
                    {
                        if (IsGenericFeature())
                        {
                            element = Services.PcDmisCommands.CreateConstructedGeneric(GenericFeatureTypeEnum.Sphere, this);
                        }
                        else
                        {
                            element = Services.PcDmisCommands.CreateConstructedSphere(this);
                        }
                    }
                    else if (Template.CreationMethod == CreationMethod.Auto)
                    {
                        element = Services.PcDmisCommands.CreateAutoSphere(this);
                    }
                    break;
                case FeatureType.Ellipse:
                    if (Template.CreationMethod == CreationMethod.Constructed)
                    {
                        element = Services.PcDmisCommands.CreateConstructedEllipse(this);
                    }
                    else if (Template.CreationMethod == CreationMethod.Auto)
                    {
                        element = Services.PcDmisCommands.CreateAutoEllipse(this);
                    }
                    break;
                // Features with type None are handled like free-form scans: a constructed set or a
                // free-form scan.
                case FeatureType.None:
                case FeatureType.FreeFormScan:
                    if (Template.CreationMethod == CreationMethod.Constructed)
                    {
                        element = Services.PcDmisCommands.CreateConstructedSet(this);
                    }
                    else if (Template.CreationMethod == CreationMethod.Auto)
                    {
                        element = Services.PcDmisCommands.CreateFreeformScan(this);
                    }
                    break;
            }

            return element;
        }

        /// <summary>
        /// Tests the absolute dot product of the two Z vectors against 1e-6. For unit vectors that
        /// is the cosine of the angle between them, so only vectors within a few ten-thousandths of
        /// a degree of 90 degrees pass.
        /// </summary>
        public bool isPerpendicularTo(Feature feat)
        {
            var vz = feat.Geo;
            var difference = Math.Abs(Geo.vz.I * vz.vz.I + Geo.vz.J * vz.vz.J + Geo.vz.K * vz.vz.K);

            return difference <= 0.000001;
        }

        /// <summary>
        /// Componentwise sum of the two Z vectors within 1e-6 on each axis, so only nearly exact
        /// opposites pass. Example: (0,0,1) and (0,0,-1) pass.
        /// </summary>
        public bool isOppositeTo(Feature feat)
        {
            var vz = feat.Geo;

            return Math.Abs(Geo.vz.I + vz.vz.I) < 0.000001 && Math.Abs(Geo.vz.J + vz.vz.J) < 0.000001 && Math.Abs(Geo.vz.K + vz.vz.K) < 0.000001;
        }

        /// <summary>
        /// Same feature-type set as hasRadius.
        /// </summary>
        public bool isRotory()
        {
            return this.FeatureType == FeatureType.Circle || this.FeatureType == FeatureType.Cylinder;
        }

        /// <summary>
        /// Componentwise difference of the two Z vectors within 1e-6, so only nearly identical
        /// directions pass, with no normalisation.
        /// </summary>
        public bool isInSameDirectionWith(Feature feat)
        {
            var vz = feat.Geo;

            return Math.Abs(Geo.vz.I - vz.vz.I) < 0.000001 && Math.Abs(Geo.vz.J - vz.vz.J) < 0.000001 && Math.Abs(Geo.vz.K - vz.vz.K) < 0.000001;
        }

        /// <summary>
        /// Planes, lines, 3D lines, cones and cylinders are not in this set. Line and plane fall in
        /// neither this set nor is3DFeatue's.
        /// </summary>
        public bool is2DFeatue()
        {
            return FeatureType == FeatureType.Circle
                || FeatureType == FeatureType.Ellipse
                || FeatureType == FeatureType.RectangleSlot
                || FeatureType == FeatureType.RoundSlot
                || FeatureType == FeatureType.Sphere
                || FeatureType == FeatureType.Point;
        }

        public bool is3DFeatue()
        {
            return FeatureType == FeatureType.Cylinder
                || FeatureType == FeatureType.Cone
                || FeatureType == FeatureType.Line3d;
        }

        /// <summary>
        /// A circle made by recalling points from exactly one cylinder reference is read as a level
        /// taken from that cylinder.
        /// </summary>
        public bool isConstrucCircleFromCylLevel()
        {
            if (strategy.type == StrategyType.RecallPoints && FeatureType == FeatureType.Circle && ReferenceFeatures.Count == 1 && ReferenceFeatures[0].FeatureType == FeatureType.Cylinder)
            {
                return true;
            }

            return false;
        }

        /// <summary>
        /// Moves the feature's geometry into the pattern's alignment and then sets RecallCsy to it.
        /// RecallCsy is set even when neither lookup finds a chain. The early-exit comparison here
        /// is case-sensitive, unlike the others in this class.
        /// </summary>
        public void transformFeatureToPatterAln(MeasureRoutine measureRoutine)
        {
            if (string.IsNullOrEmpty(strategy.Pattern.Alignment) || string.Compare(strategy.Pattern.Alignment, Geo.RecallCsy) == 0)
            {
                return;
            }

            var patternAln = strategy.Pattern.Alignment;

            // The list found with the pattern alignment first is reversed and applied forward.
            // Only if that list is empty is the list with the arguments swapped applied backward.
            var firstList = Services.Util.getRelatedAlignmentsByRecall(patternAln, Geo.RecallCsy, measureRoutine);

            if (firstList.Count > 0)
            {
                firstList.Reverse();
                transformTo(firstList, true);
            }
            else
            {
                var secondList = Services.Util.getRelatedAlignmentsByRecall(Geo.RecallCsy, patternAln, measureRoutine);
                if (secondList.Count > 0)
                {
                    transformTo(secondList, false);
                }
            }

            Geo.RecallCsy = patternAln;
        }

        /// <summary>
        /// Unlike updateHitsToFeatureAln, this collects from both the paths and the plain hit list,
        /// paths first.
        /// </summary>
        private List<Hit> getHits()
        {
            var hits = new List<Hit>();
            if (strategy.Paths != null)
            {
                foreach (var path in strategy.Paths)
                {
                    hits.AddRange(path.hits);
                }
            }
            if (strategy.Hits != null)
            {
                hits.AddRange(strategy.Hits);
            }

            return hits;
        }

        /// <summary>
        /// Transforms the center and the Z and X vectors through the given systems in the given
        /// direction. The center object is updated field by field, while vz and vx get new Vector
        /// objects. An empty or null system list leaves everything unchanged.
        /// </summary>
        public void transformTo(List<CoordinateSystem> systems, bool forward)
        {
            if (systems == null || systems.Count < 1)
            {
                return;
            }

            Point center = new Point() { X = Geo.Center.X, Y = Geo.Center.Y, Z = Geo.Center.Z };
            Vector vz = new Vector() { I = Geo.vz.I, J = Geo.vz.J, K = Geo.vz.K };
            Vector vx = new Vector
            {
                I = Geo.vx.I,
                J = Geo.vx.J,
                K = Geo.vx.K,
            };

            var newCenter = Services.Util.transformPoint(center, systems, forward);
            var newvz = Services.Util.transformVector(vz, systems, forward);
            var newvx = Services.Util.transformVector(vx, systems, forward);

            Geo.Center.X = newCenter.X;
            Geo.Center.Y = newCenter.Y;
            Geo.Center.Z = newCenter.Z;

            Geo.vz = new Vector(newvz);
            Geo.vx = new Vector(newvx);

            // Hits move with the geometry only when the paths are kept. Otherwise manageHits
            // clears them through the same pathToBeRegenerated test.
            if (!pathToBeRegenerated())
            {
                var hits = getHits();
                foreach (var p in hits)
                {
                    p.transform(systems, forward);
                }
            }
        }

        /// <summary>
        /// A pattern alignment is needed only when an alignment name is set and the pattern can
        /// define it. A rotation needs an initialised center, and a 1D or 2D linear pattern needs
        /// at least one alignment transformation.
        /// </summary>
        public bool needsCreatePatternAln()
        {
            if (strategy.Pattern == null || string.IsNullOrEmpty(strategy.Pattern.Alignment))
            {
                return false;
            }

            var pattern = strategy.Pattern;
            switch (pattern.PatternType)
            {
                case PatternType.Rotation:
                    return pattern.Center.isInitialized();
                case PatternType.Linear1D:
                case PatternType.Linear2D:
                    return pattern.AlignmentTransformations != null && pattern.AlignmentTransformations.Count > 0;
                default:
                    return false;
            }
        }

        /// <summary>
        /// True only for a rotation pattern centered at the origin whose axis dotted with (0,0,-1)
        /// exceeds Services.Util.TwoDegreeCosin. For a unit axis that dot product is the cosine of
        /// its angle to the negative Z axis.
        /// </summary>
        public bool needsReverseRoatationAngle()
        {
            if (strategy.Pattern == null || strategy.Pattern.PatternType != PatternType.Rotation)
            {
                return false;
            }

            var pattern = strategy.Pattern;

            if (!pattern.Center.isPointAtOrigin())
            {
                return false;
            }

            var angle = pattern.Center.Vector.dot(new Vector(0, 0, -1));
            return angle > Services.Util.TwoDegreeCosin;
        }

        /// <summary>
        /// Negates the angle in place, so a second call restores it. It assumes strategy.Pattern is
        /// not null.
        /// </summary>
        public void reverseRotationAngle()
        {
            strategy.Pattern.RotationAngle *= -1;
        }

        /// <summary>
        /// Lines and rectangle slots use the X vector for angle calculations, and every other type
        /// uses the Z vector.
        /// </summary>
        public Vector getVectorForCalculatingAngle()
        {
            return this.FeatureType != FeatureType.Line && this.FeatureType != FeatureType.RectangleSlot ? this.Geo.vz : this.Geo.vx;
        }

        /// <summary>
        /// True only for auto features with a nominal X, Y or Z formula.
        /// </summary>
        public bool autoFeatureHasFormula()
        {
            if (Template.CreationMethod == CreationMethod.Auto)
            {
                if (!string.IsNullOrEmpty(Geo.NomXFormula) || !string.IsNullOrEmpty(Geo.NomYFormula) || !string.IsNullOrEmpty(Geo.NomZFormula))
                {
                    return true;
                }
            }

            return false;
        }

        /// <summary>
        /// string.Replace is ordinal and replaces every occurrence, including inside longer
        /// identifiers. With oldId P1 and newId Q, P12 becomes Q2. A null or empty oldId makes
        /// Replace throw once a formula is non-empty.
        /// </summary>
        public void replaceFeatureIdInFormulas(string oldId, string newId)
        {
            if (!string.IsNullOrEmpty(Geo.NomXFormula))
            {
                Geo.NomXFormula = Geo.NomXFormula.Replace(oldId, newId);
            }

            if (!string.IsNullOrEmpty(Geo.NomYFormula))
            {
                Geo.NomYFormula = Geo.NomYFormula.Replace(oldId, newId);
            }

            if (!string.IsNullOrEmpty(Geo.NomZFormula))
            {
                Geo.NomZFormula = Geo.NomZFormula.Replace(oldId, newId);
            }
        }

        /// <summary>
        /// Builds a helper construction of the same type with ID suffixed "_Reversed". Its strategy
        /// copy has type Reverse and UserDefinedTheos off, its template copy is constructed, and
        /// its only reference is the source feature. The source stays unchanged.
        /// </summary>
        private Feature constructReversed(Feature sourceFeature)
        {
            var result = new Feature
            {
                FeatureType = sourceFeature.FeatureType,
                ID = sourceFeature.ID + "_Reversed",
                strategy = new Strategy(sourceFeature.strategy)
                {
                    UserDefinedTheos = false,
                    type = StrategyType.Reverse,
                },
                Geo = new Geo(sourceFeature.Geo),
                Template = new Template(sourceFeature.Template)
                {
                    CreationMethod = CreationMethod.Constructed,
                },
                ReferenceFeatures = new List<Feature> { sourceFeature },
            };
            // Only the copied geometry is reversed. The source feature's own Geo object is left
            // unchanged.
            result.Geo.reverseVectors();

            return result;
        }
    }
}
