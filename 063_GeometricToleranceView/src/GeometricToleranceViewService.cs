/*
 * A singleton service connects a CAD host to a modeless WPF geometric tolerance dialog. The host
 * pushes state in through the Set, Add, Update and Populate methods. Most of them run their change
 * inside InvokeWithoutRaisingEvent and write into MainWindowModel: its feature control frame
 * segments and their datums, the nominal axis rows, the datum definition model, and the per-unit
 * entity that SegmentService returns. The host answers the dialog's questions through the Func
 * properties, and it receives the dialog's changes through the Action properties. GetMainWindow
 * has to run first, because it creates MainWindowModel, SegmentService, ValidationService and the
 * window. Segments are addressed by one flat index across all frames, and datums by slot 0 to 2.
 */
using DimensionSharedViews.Helpers;
using DimensionSharedViews.Models;
using DimensionSharedViews.Services;
using GeometricToleranceView.Services;
using GeometricToleranceView.Views;
using Garrolor.Metrology.Controls;
using System;
using System.Collections.Generic;
using System.Linq;

namespace GeometricToleranceView
{
    /// <summary>
    /// The protected constructor and the static Instance make one shared object. Each GetMainWindow
    /// call replaces MainWindowModel with a new model, so a reference taken from an earlier model
    /// keeps pointing at that older model.
    /// </summary>
    public class GeometricToleranceViewService : BaseDimensionService
    {
        /// <summary>
        /// This stays null until GetMainWindow assigns it. Almost every method below dereferences
        /// it with no null check.
        /// </summary>
        public MainWindowModel MainWindowModel { get; protected set; }

        /// <summary>
        /// These three services start as null, and nothing in this class assigns them. They have to
        /// be set on the instance before AddFeature, SelectFeature or UnSelectFeature reach them.
        /// </summary>
        public BaseFeatureListPopulationService FeatureListPopulationService = null;
        public DatumFeatureListPopulationService DatumFeatureListPopulationService = null;
        public FeatureSelectionService FeatureSelectionService = null;
        /// <summary>
        /// SegmentService and ValidationService also start as null. Every GetMainWindow call
        /// rebuilds them, bound to this instance.
        /// </summary>
        public SegmentService SegmentService = null;
        public ValidationService ValidationService = null;

        /// <summary>
        /// The instance is created eagerly. Because the constructor is protected, outside code
        /// reaches the service only through this property or through a subclass.
        /// </summary>
        public static GeometricToleranceViewService Instance { get; } = new GeometricToleranceViewService();

        #region --- handled CAD events

        /// <summary>
        /// Applies a selection made in CAD to the feature selection service, then calls
        /// OnFeatureSelectionsChanged on the model. The model is notified only after the selection
        /// service has already updated.
        /// </summary>
        public void SelectFeature(List<ulong> featurePtr)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                FeatureSelectionService.SelectFeature(featurePtr);
                MainWindowModel.OnFeatureSelectionsChanged();
            });
        }
        /// <summary>
        /// Does the reverse of SelectFeature and keeps the same order: update first, then notify.
        /// </summary>
        public void UnSelectFeature(List<ulong> featurePtr)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                FeatureSelectionService.UnSelectFeature(featurePtr);
                MainWindowModel.OnFeatureSelectionsChanged();
            });
        }

        /// <summary>
        /// Adds one CAD feature to both the main feature list and the datum feature list, passing
        /// every argument through unchanged except one. The datum list always receives true for
        /// visibility, so a feature hidden in the main list still appears among the datum features.
        /// </summary>
        public void AddFeature(ulong uniqueID,
            int featureType,
            int featureSubType,
            string featureID,
            bool isSelected,
            int selectedIndex,
            bool isVisible,
            int level)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                FeatureListPopulationService.AddFeature(uniqueID, featureType, featureSubType, featureID, isSelected, selectedIndex, isVisible, level);
                DatumFeatureListPopulationService.AddFeature(uniqueID, featureType, featureSubType, featureID, isSelected, selectedIndex, true, level);
            });
        }
        
        public void SetID(string ID)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                MainWindowModel.ID = ID;
            });
        }

        #region --- GUI initialization settings

        /// <summary>
        /// Any code with no matching UnitType member returns before the model is touched, so the
        /// current unit stays.
        /// </summary>
        public void SetUnit(int unit)
        {
            if (!Enum.IsDefined(typeof(UnitType), unit))
                return;
            InvokeWithoutRaisingEvent(() =>
            {
                MainWindowModel.UnitType = (UnitType)unit;
            });
        }
        /// <summary>
        /// Uses the same guard as SetUnit, this time for OutputType.
        /// </summary>
        public void SetOutput(int output)
        {
            if (!Enum.IsDefined(typeof(OutputType), output))
                return;
            InvokeWithoutRaisingEvent(() =>
            {
                MainWindowModel.OutputType = (OutputType)output;
            });
        }

        /// <summary>
        /// An undefined code clears HasDatumFeatureFittingMathType and returns, leaving the
        /// previous DatumFeatureFittingMathType value in place. A defined code sets the flag and
        /// then the value. The flag is written outside the wrapper, and only the value is written
        /// inside it.
        /// </summary>
        public void SetDatumFeatureFittingMathType(int val)
        {
            if (!Enum.IsDefined(typeof(FeatureFittingMathType), val))
            {
                MainWindowModel.HasDatumFeatureFittingMathType = false;
                return;
            }

            MainWindowModel.HasDatumFeatureFittingMathType = true;
            InvokeWithoutRaisingEvent(() =>
            {
                MainWindowModel.DatumFeatureFittingMathType = (FeatureFittingMathType)val;
            });
        }
        /// <summary>
        /// Follows the same pattern as SetDatumFeatureFittingMathType, applied to the considered
        /// feature's fitting math type.
        /// </summary>
        public void SetConsideredFeatureFittingMathType(int val)
        {
            if (!Enum.IsDefined(typeof(FeatureFittingMathType), val))
            {
                MainWindowModel.HasConsideredFeatureFittingMathType = false;
                return;
            }

            MainWindowModel.HasConsideredFeatureFittingMathType = true;
            InvokeWithoutRaisingEvent(() =>
            {
                MainWindowModel.ConsideredFeatureFittingMathType = (FeatureFittingMathType)val;
            });
        }
        /// <summary>
        /// The code is checked against FeatureFittingMathType because ToleranceZoneMathType holds
        /// that enum. The Has flag again records whether the last code was valid.
        /// </summary>
        public void SetToleranceZoneMathType(int val)
        {
            if (!Enum.IsDefined(typeof(FeatureFittingMathType), val))
            {
                MainWindowModel.HasToleranceZoneMathType = false;
                return;
            }

            MainWindowModel.HasToleranceZoneMathType = true;
            InvokeWithoutRaisingEvent(() =>
            {
                MainWindowModel.ToleranceZoneMathType = (FeatureFittingMathType)val;
            });
        }

        /// <summary>
        /// Updates the analysis options of a single segment. The index check runs inside the
        /// wrapper, and an index below zero or at or past AnalysisOptions.Count is dropped
        /// silently. For example, with three options, index 2 updates the last one and index 3 does
        /// nothing.
        /// </summary>
        public void SetReportingAnalysis(bool inIsReportGraphicAnalysisOn
            , bool inIsReportTextualAnalysisOn
            , bool inIsCadGraphicAnalysisOn
            , double inArrowMultiplier
            , int inSegmentIndex)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                var analysisOptions = MainWindowModel.AnalysisOptions;
                if (inSegmentIndex < 0 || inSegmentIndex >= analysisOptions.Count)
                    return;
                analysisOptions[inSegmentIndex].SetValues(inIsReportGraphicAnalysisOn, inIsReportTextualAnalysisOn, inIsCadGraphicAnalysisOn, inArrowMultiplier);
            });
        }

        /// <summary>
        /// Stores the density exactly as given, with no range check.
        /// </summary>
        public void SetArrowDensity(int val)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                MainWindowModel.ArrowDensity = val;
            });
        }

        /// <summary>
        /// Unlike SetUnit, this method checks the enum inside the wrapper, but an undefined code
        /// still leaves StandardType unchanged. StandardType later decides whether SetDatum applies
        /// ISO display names and which translation flag SetDatumTranslation sets.
        /// </summary>
        public void SetStandard(int val)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                if (!Enum.IsDefined(typeof(GeoTolStandardType), val)) return;
                MainWindowModel.StandardType = (GeoTolStandardType)val;
            });
        }

        #endregion

        #region --- Update Events

        /// <summary>
        /// A null, empty or whitespace-only message clears ValidationResult. Otherwise a result is
        /// built, and its Type comes from level when level names a defined ValidationResultType,
        /// falling back to Warning otherwise. Symbol visibility and then the advanced-modifier flag
        /// are recomputed after the result is stored.
        /// </summary>
        public void SetValidationResult(string validationResult, int level)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                MainWindowModel.ValidationResult = string.IsNullOrWhiteSpace(validationResult) 
                                                    ? null 
                                                    : new ValidationResult()
                                                    {
                                                        Content = validationResult,
                                                        Type = Enum.IsDefined(typeof(ValidationResultType), level) ? (ValidationResultType)level : ValidationResultType.Warning
                                                    };
                SegmentService.UpdateSymbolVisibility();
                MainWindowModel.UpdateIsAdvancedModifier();

            });
        }

        public void SetHasReportDatumSize(bool val)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                MainWindowModel.HasReportDatumSize = val;
            });
        }

        /// <summary>
        /// Both integer lists are cast to DimensionInfoFormatType with no IsDefined check, so an
        /// unknown code survives as an unnamed enum value. Formats is assigned before
        /// DefaultFormats.
        /// </summary>
        public void PopulateDimensionInfoFormats(List<int> i_Formats, List<int> i_DefaultFormats)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                var formats = i_Formats.Select(i_Format => (DimensionInfoFormatType)i_Format).ToList();
                MainWindowModel.Formats = formats;
                MainWindowModel.DefaultFormats = i_DefaultFormats.Select(i_Format => (DimensionInfoFormatType)i_Format).ToList();
            });
        }

        /// <summary>
        /// Any non-zero value turns the display on, and only 0 turns it off.
        /// </summary>
        public void SetDimensionInforDisplay(int i_IsDisplay)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                MainWindowModel.IsDisplayDimInfo = i_IsDisplay != 0;
            });
        }

        #endregion

        #region --- Tolerance Model

        /// <summary>
        /// Appends a toleranced segment when the code is a defined ToleranceSymbolType, and returns
        /// early otherwise. The -1 is passed to SegmentService unchanged.
        /// </summary>
        public void AddTolerance(int inToleranceType)
        {
            if (!Enum.IsDefined(typeof(ToleranceSymbolType), inToleranceType))
                return;
            InvokeWithoutRaisingEvent(() =>
            {
                SegmentService.AddTolerancedSegments((ToleranceSymbolType)inToleranceType, -1);            
            });
        }

        /// <summary>
        /// Branches on the segment kind. Composite appends to the last existing frame and does
        /// nothing when there are no frames. Lower builds a new segment first. Perunit passes the
        /// last frame, which is null when no frame exists. A SegmentType that matches no branch
        /// adds nothing, and the tolerance code is validated even though only the Lower branch uses
        /// it.
        /// </summary>
        public void AddSegment(int inToleranceType, SegmentType inSegmentType)
        {
            if (!Enum.IsDefined(typeof(ToleranceSymbolType), inToleranceType))
                return;
            InvokeWithoutRaisingEvent(() =>
            {
                if (inSegmentType == SegmentType.Composite)
                {
                    var existingToleranceFrame = MainWindowModel.FeatCtrlFrameEditorModel.FeatureControlFrames.LastOrDefault();
                    if (existingToleranceFrame != null)
                        SegmentService.AddCompositeSegment(existingToleranceFrame);
                }            
                else if (inSegmentType == SegmentType.Lower)
                {
                    var segment = new FeatCtrlFrameSegment();
                    // The zone validator is attached before the segment goes to SegmentService.
                    // Its lambda captures this same segment, so ValidationService checks each
                    // entered tolerance against the segment that owns it.
                    segment.Zone.ZoneValueValidate = tol => ValidationService.IsSegmentToleranceValid(tol, segment);
                    SegmentService.AddTolerancedSegments((ToleranceSymbolType)inToleranceType, segment, -1);                    
                }
                else if (inSegmentType == SegmentType.Perunit)
                {
                    var existingToleranceFrame = MainWindowModel.FeatCtrlFrameEditorModel.FeatureControlFrames.LastOrDefault();
                    SegmentService.AddPerunitSegment(existingToleranceFrame);
                }
            });
        }

        /// <summary>
        /// Finds the segment by its flat index across all frames and ignores an index that has no
        /// segment.
        /// </summary>
        public void SetToleranceValue(string inToleranceValue, int inSegmentIndex)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                var segment = GetSegment(inSegmentIndex);
                if (segment == null)
                    return;
                segment.Zone.ZoneValue = inToleranceValue;
            });
        }

        /// <summary>
        /// Brings the zone symbols of one segment into line with the input, then does the same for
        /// the per-unit entity if there is one. Each symbol's IsMatched records whether its code is
        /// in inZones. For example, inZones [0, 2] with inZoneShape 2 marks symbols 0 and 2 as
        /// matched and picks the code-2 symbol as ZoneSymbol. A shape code with no matching symbol
        /// yields null from FirstOrDefault.
        /// </summary>
        public void SetZoneShape(List<int> inZones, int inZoneShape, int inZoneBoundary, int inSegmentIndex)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                var segment = GetSegment(inSegmentIndex);
                if (segment == null)
                    return;

                // ToList takes a snapshot so that ForEach can run over the zone symbol sequence.
                segment.Zone.ZoneSymbols.ToList().ForEach(zs => zs.IsMatched = inZones.Contains((int)zs.ZoneSymbolType));

                segment.Zone.HasZoneShape = Enum.IsDefined(typeof(ZoneSymbolType), inZoneShape);
                if (segment.Zone.HasZoneShape)
                {
                    segment.Zone.ZoneSymbol = segment.Zone.ZoneSymbols.Where(zs => (int)zs.ZoneSymbolType == inZoneShape).FirstOrDefault();
                    // The planar zone button is refreshed only when a defined shape was chosen.
                    SegmentService.UpdatePlanarZoneButton();
                }

                // An undefined boundary code sets HasBoundary to false and keeps the old
                // BoundarySymbol.
                segment.Zone.HasBoundary = Enum.IsDefined(typeof(BoundarySymbolType), inZoneBoundary);
                if (segment.Zone.HasBoundary)
                    segment.Zone.BoundarySymbol = (BoundarySymbolType)inZoneBoundary;

			    // Returns here when there is no per-unit entity. The segment's own changes above
			    // are already applied at that point.
			    var perunit = SegmentService.GetPerunitEntity();
			    if (perunit == null)
				    return;
			    perunit.Zone.ZoneSymbols.ToList().ForEach(zs => zs.IsMatched = inZones.Contains((int)zs.ZoneSymbolType));
			    perunit.Zone.HasZoneShape = Enum.IsDefined(typeof(ZoneSymbolType), inZoneShape);
			    if (segment.Zone.HasZoneShape)
				    perunit.Zone.ZoneSymbol = perunit.Zone.ZoneSymbols.Where(zs => (int)zs.ZoneSymbolType == inZoneShape).FirstOrDefault();

			});
        }

        /// <summary>
        /// Stores the three direction components as raw strings, with no parsing.
        /// </summary>
        public void SetPlanarZoneVector(string i_I, string i_J, string i_K)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                MainWindowModel.PlanarZoneDirectionViewModel.I = i_I;
                MainWindowModel.PlanarZoneDirectionViewModel.J = i_J;
                MainWindowModel.PlanarZoneDirectionViewModel.K = i_K;
            });
        }
        /// <summary>
        /// The segment lookup runs before the wrapper, so an unknown index returns without entering
        /// it. ProjectionValue is cleared first and filled again only when inHasProjection is true,
        /// so switching projection off also empties the length. The projected symbol follows
        /// inIsProjection regardless of inHasProjection.
        /// </summary>
        public void SetProjection(bool inHasProjection, bool inIsProjection, string inProjectionLength, int inSegmentIndex)
        {
            var segment = GetSegment(inSegmentIndex);
            if (segment == null)
                return;
            InvokeWithoutRaisingEvent(() =>
            {
                segment.Zone.HasProjection = inHasProjection;
                segment.Zone.ProjectionValue = "";
                segment.Zone.ProjectionSymbol = inIsProjection ? ProjectionSymbolType.Projected : ProjectionSymbolType.None;
                if (inHasProjection)
                    segment.Zone.ProjectionValue = inProjectionLength;
            });
        }

        /// <summary>
        /// An undefined tangent code sets HasTangent to false and keeps the previous TangentSymbol.
        /// A defined code sets both.
        /// </summary>
        public void SetTagnent(int inTangentSymbol, int inSegmentIndex)
        {
            var segment = GetSegment(inSegmentIndex);
            if (segment == null)
                return;
            InvokeWithoutRaisingEvent(() =>
            {
                segment.Zone.HasTangent = Enum.IsDefined(typeof(TangentSymbolType), inTangentSymbol);
                if (segment.Zone.HasTangent)
                    segment.Zone.TangentSymbol = (TangentSymbolType)inTangentSymbol;
            });
        }

        /// <summary>
        /// Uses the same clear-then-fill order as SetProjection for the unequal zone value. The
        /// symbol code is cast with no IsDefined check and is written even when inHasUnequalZone is
        /// false.
        /// </summary>
        public void SetUnequalZone(bool inHasUnequalZone, int inUnequalZoneSymbol, string inUnequalZone, int inSegmentIndex)
        {
            var segment = GetSegment(inSegmentIndex);
            if (segment == null)
                return;
            InvokeWithoutRaisingEvent(() =>
            {
                segment.Zone.HasUnequalZone = inHasUnequalZone;
                segment.Zone.UnequalZoneValue = "";
                segment.Zone.UnequalZoneSymbol = (UnequalZoneSymbolType)inUnequalZoneSymbol;
                if (inHasUnequalZone)
                    segment.Zone.UnequalZoneValue = inUnequalZone;
            });
        }

        #endregion

        #region Datums
    /// <summary>
    /// Passes the host's datum list to the datum definition model together with a refresh callback.
    /// The callback reads Datums and ListItems from MainWindowModel at the moment it runs, not at
    /// the moment it is created.
    /// </summary>
    public void PopulateDatums(List<DatumViewItem> i_Datums)
    {
        InvokeWithoutRaisingEvent(() =>
        {
            MainWindowModel.DatumDefinitionViewModel.PopulateDatums(i_Datums,
                () => RefreshFeatureNameHelper.RefershDatumFeatureName(MainWindowModel.DatumDefinitionViewModel.Datums, MainWindowModel.ListItems));
        });
    }

    public void SetDiaplayedName(string displayedName)
    {
        InvokeWithoutRaisingEvent(() =>
        {
            MainWindowModel.DatumDefinitionViewModel.CalculatedName = displayedName;
        });
    }
    
    /// <summary>
    /// Fills all three datum slots of one segment by name. Each slot takes the first candidate with
    /// an equal Name, or NoneDatum when no candidate matches, and its BoundarySize is reset to "0".
    /// Under ISO, a non-empty name also gets a display name from GetDatumDisplayName, using the
    /// segment index and slot 0, 1 or 2.
    /// </summary>
    public void SetDatum(int inSegmentIndex, string inDatumNameA, string inDatumNameB, string inDatumNameC)
    {
        InvokeWithoutRaisingEvent(() =>
        {
            var segment = GetSegment(inSegmentIndex);
            if (segment == null)
                return;

            Action<FeatCtrlFrameDatum, string, int> updateDatum =
                (inDatum, inDatumName, datumIndex) =>
                {
                    inDatum.Datum = inDatum.Candidates.FirstOrDefault(i_Item => i_Item.Name == inDatumName) ?? DatumViewItem.NoneDatum;
                    inDatum.BoundarySize = "0";
                    if (MainWindowModel.StandardType == GeoTolStandardType.ISO && !string.IsNullOrEmpty(inDatumName))
                    {
                        inDatum.Datum.DisplayName = GetDatumDisplayName(inSegmentIndex, datumIndex);
                    }
                };
            updateDatum(segment.DatumA, inDatumNameA, 0);
            updateDatum(segment.DatumB, inDatumNameB, 1);
            updateDatum(segment.DatumC, inDatumNameC, 2);

            // DatumState and IsDatumAllowedToCreate are recomputed from the filled slots before
            // the frame's candidate lists are rebuilt.
            UpdateSegmentDatumStateOnDatumChanged(segment);            
            DatumCandidatesService.Instance.PopulateDatumCandidates(segment.FeatCtrlFrame, segment);
        });
    }

    /// <summary>
    /// Sets one slot, chosen by index 0 to 2, from a name. Any name that contains a hyphen, such as
    /// "A-B", becomes the shared CompoundDatum, and the typed text is kept in DatumText. Unlike the
    /// three-name overload, this one leaves BoundarySize unchanged. An unknown segment or a slot
    /// outside 0 to 2 returns with no change.
    /// </summary>
    public void SetDatum(int inSegmentIndex, int inDatumIndex, string inDatumName)
    {
        InvokeWithoutRaisingEvent(() =>
        {
            var segment = GetSegment(inSegmentIndex);
            if (segment == null)
                return;
            var datum = GetDatum(inDatumIndex, segment);
            if (datum == null)
                return;

            // The ?? operator binds more tightly than ?:, so NoneDatum is the fallback only on the
            // non-compound path.
            datum.Datum = inDatumName.Contains("-") ? DatumViewItem.CompoundDatum : datum.Candidates.FirstOrDefault(i_Item => i_Item.Name == inDatumName) ?? DatumViewItem.NoneDatum;
            datum.DatumText = inDatumName;
            if (this.MainWindowModel.StandardType == GeoTolStandardType.ISO && !string.IsNullOrEmpty(inDatumName))
            {
                datum.Datum.DisplayName = GetDatumDisplayName(inSegmentIndex, inDatumIndex);
            }
            UpdateSegmentDatumStateOnDatumChanged(segment);

            DatumCandidatesService.Instance.PopulateDatumCandidates(segment.FeatCtrlFrame, segment);
        });
    }

    /// <summary>
    /// Shows or hides one slot's boundary. It writes to the datum directly, without the
    /// InvokeWithoutRaisingEvent wrapper that the neighbouring datum setters use.
    /// </summary>
    public void SetDatumBoundaryVisibility(int inSegmentIndex, int inDatumIndex, bool inIsVisible)
    {
        var segment = GetSegment(inSegmentIndex);
        if (segment == null)
            return;
        var datum = GetDatum(inDatumIndex, segment);
        if (datum == null)
            return;
        datum.HasBoundary = inIsVisible;
    }

    /// <summary>
    /// An undefined boundary code is not rejected. It is replaced with NONE, so a bad code clears
    /// the slot's boundary symbol.
    /// </summary>
    public void SetDatumBoundary(int inSegmentIndex, int inDatumIndex, int inBoundary)
    {
        InvokeWithoutRaisingEvent(() =>
        {
            var segment = GetSegment(inSegmentIndex);
            if (segment == null)
                return;
            var datum = GetDatum(inDatumIndex, segment);
            if (datum == null)
                return;
            if (!Enum.IsDefined(typeof(BoundarySymbolType), inBoundary))
                inBoundary = (int)BoundarySymbolType.NONE;
            datum.BoundarySymbol = (BoundarySymbolType)inBoundary;
        });
    }

    /// <summary>
    /// Stores the size text without checking it. The three-name SetDatum overload later resets it
    /// to "0".
    /// </summary>
    public void SetDatumBoundarySize(int inSegmentIndex, int inDatumIndex, string inSize)
    {
        InvokeWithoutRaisingEvent(() =>
        {
            var segment = GetSegment(inSegmentIndex);
            if (segment == null)
                return;
            var datum = GetDatum(inDatumIndex, segment);
            if (datum == null)
                return;
            datum.BoundarySize = inSize;
        });
    }

    public void SetDatumCustomizedDrfs(int inSegmentIndex, int inDatumIndex, string inDrfCandidates, string inDrfs)
    {
        InvokeWithoutRaisingEvent(() =>
        {
            var segment = GetSegment(inSegmentIndex);
            if (segment == null)
                return;
            var datum = GetDatum(inDatumIndex, segment);
            if (datum == null)
                return;
            // A DOF is matched when its name appears in the candidate string. A DOF is checked
            // when its name appears as a substring of the DRF string.
            foreach (var dof in datum.CustomizedDofs)
            {
                dof.IsMatched = inDrfCandidates.Contains(dof.Name);
                // An unmatched DOF is never checked, even when its name appears in inDrfs. For
                // example, with DOFs named "X" and "RX", candidates "X,RX" and DRFs "RX", both
                // DOFs are matched, and both are checked because "X" is a substring of "RX".
                dof.IsChecked = dof.IsMatched && inDrfs.Contains(dof.Name);
            }
        });
    }

    /// <summary>
    /// The translation code is validated before the wrapper, so an undefined code drops the whole
    /// call, inHasTranslation included. At most one of the ASME and ISO flags can be true, and the
    /// current StandardType picks which one. Under any other standard both are false, and symbol
    /// visibility is recomputed afterwards.
    /// </summary>
    public void SetDatumTranslation(int inSegmentIndex, int inDatumIndex, bool inHasTranslation, int inTranslation)
    {
        if (!Enum.IsDefined(typeof(TranslationSymbolType), inTranslation))
            return;
        InvokeWithoutRaisingEvent(() =>
        {
            var segment = GetSegment(inSegmentIndex);
            if (segment == null)
                return;
            var datum = GetDatum(inDatumIndex, segment);
            if (datum == null)
                return;
            datum.HasASMETranslation = inHasTranslation && MainWindowModel.StandardType == GeoTolStandardType.ASME;
            datum.HasISOTranslation = inHasTranslation && MainWindowModel.StandardType == GeoTolStandardType.ISO;
            datum.TranslationSymbol = (TranslationSymbolType)inTranslation;
            SegmentService.UpdateSymbolVisibility();
        });
    }

    /// <summary>
    /// Maps slots 0, 1 and 2 to DatumA, DatumB and DatumC, and any other index to null. Every
    /// caller in this class treats null as a reason to return without changes.
    /// </summary>
    private FeatCtrlFrameDatum GetDatum(int inDatumIndex, FeatCtrlFrameSegment inSegment)
    {
        FeatCtrlFrameDatum datum = null;
        switch (inDatumIndex)
        {
            case 0: datum = inSegment.DatumA; break;
            case 1: datum = inSegment.DatumB; break;
            case 2: datum = inSegment.DatumC; break;
        }
        return datum;
    }

    /// <summary>
    /// Copies the size fields into the size editor. In Mmc specification mode HasMinusPlusTol
    /// becomes false, although the plus and minus strings are still stored.
    /// </summary>
    public void SetSizeTolerance(bool inHasSize, string inNominal, string inUpperTol, string inLowerTol, string inToleranceCode)
    {
        InvokeWithoutRaisingEvent(() =>
        {
            MainWindowModel.HasSize = inHasSize;
            MainWindowModel.SizeEditorModel.Nominal = inNominal;
            MainWindowModel.SizeEditorModel.PlusTol = inUpperTol;
            MainWindowModel.SizeEditorModel.MinusTol = inLowerTol;
            MainWindowModel.SizeEditorModel.ToleranceCode = inToleranceCode;
            MainWindowModel.SizeEditorModel.HasMinusPlusTol = MainWindowModel.ToleranceSpecificationMode != ToleranceSpecificationModeType.Mmc;
        });
    }

    #endregion

    #region Nominal stuff

    /// <summary>
    /// Builds one nominal axis row. In Mmc mode, noTol forces HasPlusTol and HasMinusTol to false
    /// whatever the strings hold, and HasNominal depends on whether i_Name is non-empty. IsMatched
    /// requires a selected axis feature. When one is selected, datum axes always match, and other
    /// axes match only if they belong to that feature. For example, with feature 5 selected, a
    /// non-datum axis of feature 8 is unmatched.
    /// </summary>
    public void CreateAxis(ulong i_Feature, bool i_Reported, string i_Name, string i_Nominal, string i_MinusTol, string i_PlusTol, bool i_IsDatumAxis)
    {
        InvokeWithoutRaisingEvent(() =>
        {
            var noTol = MainWindowModel.ToleranceSpecificationMode == ToleranceSpecificationModeType.Mmc;
            var nom = new AxisItem()
            {
                Feature = i_Feature,
                IsReported = i_Reported,
                IsDatumAxis = i_IsDatumAxis,
                Nominal = i_Nominal,
                HasNominal = !string.IsNullOrEmpty(i_Name),
                PlusTol = i_PlusTol,
                HasPlusTol = !string.IsNullOrEmpty(i_PlusTol) && !noTol,
                MinusTol = i_MinusTol,
                HasMinusTol = !string.IsNullOrEmpty(i_MinusTol) && !noTol,
                Name = i_Name,
                IsMatched = MainWindowModel.SelectedAxisFeature != null
                            && (i_IsDatumAxis || i_Feature == MainWindowModel.SelectedAxisFeature.Feature)
            };

            // The handler is subscribed before the row is added to Nominals.
            nom.OnAxisChanged += OnAxisChangedHandler;
            MainWindowModel.Nominals.Add(nom);
        });
    }

    /// <summary>
    /// Finds the axis by feature and name together and ignores an unknown pair. Only IsReported and
    /// the two tolerances are rewritten. Here noTol needs both Mmc mode and the name "DF", so other
    /// axes keep their tolerance flags during an update even in Mmc mode.
    /// </summary>
    public void UpdateAxis(ulong i_Feature, bool i_Reported, string i_Name, string i_Nominal, string i_MinusTol, string i_PlusTol, bool i_UpdateToFeature)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                var axis = MainWindowModel.Nominals.FirstOrDefault(i_Item => i_Item.Feature == i_Feature && i_Item.Name == i_Name);
                if (axis != null)
                {
                    var noTol = MainWindowModel.ToleranceSpecificationMode == ToleranceSpecificationModeType.Mmc && axis.Name == "DF";
                    axis.IsReported = i_Reported;
                    axis.PlusTol = i_PlusTol;
                    axis.HasPlusTol = !string.IsNullOrEmpty(i_PlusTol) && !noTol;
                    axis.MinusTol = i_MinusTol;
                    axis.HasMinusTol = !string.IsNullOrEmpty(i_MinusTol) && !noTol;
                }
            });
        }

    /// <summary>
    /// ToList takes a snapshot of the matching rows before removal, because removing from Nominals
    /// while Where is still enumerating it would throw.
    /// </summary>
    public void DeleteAxes(ulong i_Feature)
    {
        InvokeWithoutRaisingEvent(() =>
        {
            MainWindowModel.Nominals.Where(i_Item => i_Item.Feature == i_Feature)
                .ToList()
                .ForEach(i_Item => MainWindowModel.Nominals.Remove(i_Item));
        });
    }

    public void ClearAxes()
    {
        InvokeWithoutRaisingEvent(() =>
        {
            MainWindowModel.Nominals.Clear();
        });
    }

    /// <summary>
    /// Adds the feature outside the wrapper. When isSelected is true, the feature also becomes
    /// SelectedAxisFeature, so the last selected feature added is the one that stays selected.
    /// </summary>
    public void AddNominalFeature(ulong uniqueID, string featureID, bool isSelected)
    {
        AxisFeature feature = new AxisFeature
        {
            Feature = uniqueID,
            Name = featureID
        };
        MainWindowModel.FeaturesForNominal.Add(feature);
        if (isSelected)
            MainWindowModel.SelectedAxisFeature = feature;
    }

    /// <summary>
    /// Removes the first feature with this ID. When none matches, null is passed to Remove.
    /// </summary>
    public void RemoveNominalFeature(ulong uniqueID)
    {
        MainWindowModel.FeaturesForNominal.Remove(MainWindowModel.FeaturesForNominal.FirstOrDefault(i_Feat => i_Feat.Feature == uniqueID));
    }

    /// <summary>
    /// An ID that is not in FeaturesForNominal sets the selection to null, and CreateAxis then
    /// marks every new row as unmatched.
    /// </summary>
    public void SelectNominalFeature(ulong uniqueID)
    {
        MainWindowModel.SelectedAxisFeature = MainWindowModel.FeaturesForNominal.FirstOrDefault(i_Feat => i_Feat.Feature == uniqueID);
    }

    /// <summary>
    /// Clears the selection along with the list, so SelectedAxisFeature never keeps a feature that
    /// is no longer listed.
    /// </summary>
    public void ClearAxisFeatures()
    {
        MainWindowModel.FeaturesForNominal.Clear();
        MainWindowModel.SelectedAxisFeature = null;
    }


    /// <summary>
    /// Each per-unit setter acts only when SegmentService returns a per-unit entity, and it stores
    /// the text as given.
    /// </summary>
    public void SetPerunitWidth(string i_Val)
    {
        InvokeWithoutRaisingEvent(() =>
        {
            var perunit = SegmentService.GetPerunitEntity();
            if (perunit != null)
                perunit.Width = i_Val;
        });
    }

    public void SetPerunitLength(string i_Val)
    {
        InvokeWithoutRaisingEvent(() =>
        {
            var perunit = SegmentService.GetPerunitEntity();
            if (perunit != null)
                perunit.Length = i_Val;
        });
    }

    public void SetPerunitTolerance(string i_Val)
    {
        InvokeWithoutRaisingEvent(() =>
        {
            var perunit = SegmentService.GetPerunitEntity();
            if (perunit != null)
                perunit.Tolerance = i_Val;
        });
    }

    /// <summary>
    /// The enum check runs before the lookup, so an undefined shape never reaches the entity.
    /// </summary>
    public void SetPerunitShape(int i_Val)
    {
        InvokeWithoutRaisingEvent(() =>
        {
            if (!Enum.IsDefined(typeof(PerunitShapeType), i_Val))
                return;
            var perunit = SegmentService.GetPerunitEntity();
            if (perunit != null)
                perunit.Shape = (PerunitShapeType)i_Val;
        });
    }

    /// <summary>
    /// true selects the datum reference frame alignment, and false selects FWD.
    /// </summary>
    public void SetOutputAlignment(bool isDrf)
    {
        InvokeWithoutRaisingEvent(() =>
        {
            MainWindowModel.OutputAlignment = isDrf ? AlignmentType.DatumReferenceFrame : AlignmentType.FWD;
        });
    }

    public void SetPlanarZone(int zoneType, string i, string j, string k, bool hasRaialZone)
    {
        InvokeWithoutRaisingEvent(() =>
        {
            MainWindowModel.PlanarZoneDirectionViewModel.SetPlanarZone(zoneType, i, j, k, hasRaialZone);
        });
    }

    public void SetWorkplane(int workPlane)
    {
        if (!Enum.IsDefined(typeof(WorkplaneType), workPlane))
            return;
        InvokeWithoutRaisingEvent(() =>
        {
            MainWindowModel.Workplane = (WorkplaneType)workPlane;
        });
    }
    /// <summary>
    /// Any non-zero value means length rather than width.
    /// </summary>
    public void SetLengthVersusWidth(int lengthVersusWidth)
    {
        InvokeWithoutRaisingEvent(() =>
        {
            MainWindowModel.FeatCtrlFrameEditorModel.IsLengthRatherThanWidth = lengthVersusWidth != 0;
        });
    }

    /// <summary>
    /// When asked, the local size options are refreshed before the value is written.
    /// HasLocalSizeOption becomes true even for an undefined code, and that code is stored as OFF
    /// instead of being ignored.
    /// </summary>
    public void SetLocalSizeOption(int val, bool refreshCandicates = false)
    {
        InvokeWithoutRaisingEvent(() =>
        {
            if (refreshCandicates)
                SegmentService.UpdateLocalSizeOptions();
            MainWindowModel.HasLocalSizeOption = true;
            if (!Enum.IsDefined(typeof(LocalSizeOption), val))
            {
                MainWindowModel.LocalSizeOption = LocalSizeOption.OFF;
                return;
            }

            MainWindowModel.LocalSizeOption = (LocalSizeOption)val;
        });
    }

    public void SetIsConicity(bool val)
    {
        InvokeWithoutRaisingEvent(() =>
        {
            MainWindowModel.FeatCtrlFrameEditorModel.IsConicity = val;
        });
    }
    public void SetIsMediaPoints(bool val)
    {
        InvokeWithoutRaisingEvent(() =>
        {
            MainWindowModel.FeatCtrlFrameEditorModel.IsMedianPoints = val;
        });
    }

    #endregion

    #region --- Datum definition dialog

    /// <summary>
    /// Returns the flag that the OnDatDef handler built in GetMainWindow sets when it shows the
    /// datum window and clears when that window closes.
    /// </summary>
    public bool GetIsDatumDefinitionWindowOpen()
    {
        return MainWindowModel.IsDatumDefinitionWindowOpen;
    }

    /// <summary>
    /// Applies a feature selection to the datum definition list. It first gathers the current
    /// selection. A selected top-level item counts as itself, while an unselected item contributes
    /// its selected children. A CAD selection affects only visible items. A selection made in the
    /// dialog selects every listed match and then updates visibility and the create command.
    /// </summary>
    public void SelectDatumDefinitionFeatures(
        List<ulong> inFeaturePtrs,
        bool inIsCadSelection,
        bool isQuickFeature)
    {
        InvokeWithoutRaisingEvent(() =>
        {
            var selectedFeaturesList = new List<ulong>();
            foreach (FeatureViewItem item in MainWindowModel.DatumDefinitionViewModel.ListItems)
            {
                if (item != null) // This is needed to not crash when selecting a new feature, because old selected feature might have been removed from features list during last feature remove.
                {
                    if (!item.IsSelected)
                    {
                        // The children of a selected item are not collected, so a selected parent
                        // stands in for its children.
                        if (item.Children != null && 0 < item.Children.Count)
                        {
                            foreach (FeatureViewItem subItem in item.Children)
                            {
                                if (subItem != null && subItem.IsSelected)
                                    selectedFeaturesList.Add(subItem.UniqueID);
                            }
                        }
                    }
                    else
                    {
                        selectedFeaturesList.Add(item.UniqueID);
                    }
                }
            }

            // For a quick feature outside common-datum mode, the earlier selection is kept only
            // when the host's same-size check accepts the first previous and first incoming
            // features. The previous IDs are then appended to inFeaturePtrs, which changes the
            // caller's list. An empty list gives 0 from FirstOrDefault, and that 0 is still passed
            // to the check.
            if (isQuickFeature && !MainWindowModel.DatumDefinitionViewModel.IsCommonDatum)
            {
                var firstSelectedFeature = selectedFeaturesList.FirstOrDefault();
                if (IsSameSizeForDatDefDialog(firstSelectedFeature, inFeaturePtrs.FirstOrDefault()))
                    inFeaturePtrs.AddRange(selectedFeaturesList);
            }

            if (inIsCadSelection)
            {
                // Only visible items take part. If none of the incoming IDs belongs to a visible
                // item, nothing changes.
                var items = MainWindowModel.DatumDefinitionViewModel.ListItems.OfType<FeatureViewItem>().Where(item => item.Visibility == System.Windows.Visibility.Visible).ToList();
                List<ulong> commonPtrs = items.Select(item => item.UniqueID).Intersect(inFeaturePtrs).ToList();
                if (!commonPtrs.Any())
                    return;
                // In single-selection mode, every visible item that is not in the incoming list is
                // deselected and reported to the host with false, including items that were
                // already unselected. This happens before the new items are selected.
                if (!MainWindowModel.DatumDefinitionViewModel.IsMultipleSelectionAllowed)
                {
                    var changedFeatures = items.Where(item => !inFeaturePtrs.Contains(item.UniqueID));
                    foreach (var changedFeature in changedFeatures)
                    {
                        changedFeature.IsSelected = false;
                        OnDatumFeatureSelectionChanged(changedFeature.UniqueID, false);
                    }
                }

                foreach (var uniqueid in commonPtrs)
                {
                    // First cannot fail here, because each ID in commonPtrs came from these same
                    // visible items.
                    MainWindowModel.DatumDefinitionViewModel.ListItems.OfType<FeatureViewItem>().First(item => item.UniqueID.Equals(uniqueid)).IsSelected = true;
                }
            }
            else
            {
                // IsRaiseEventNeeded on the datum definition model is switched on for the
                // selection, visibility and command updates below, and switched off again only
                // after all of them.
                MainWindowModel.DatumDefinitionViewModel.IsRaiseEventNeeded = true;

                // After the loop this holds the last matching item in list order, not the item for
                // the last ID in inFeaturePtrs.
                FeatureViewItem lastSelectedFeat = null;
                foreach (var item in MainWindowModel.DatumDefinitionViewModel.ListItems.OfType<FeatureViewItem>())
                {
                    if (inFeaturePtrs.Contains(item.UniqueID))
                    {
                        item.IsSelected = true;
                        lastSelectedFeat = item;
                    }
                }

                if (!MainWindowModel.DatumDefinitionViewModel.IsCommonDatum && lastSelectedFeat != null)
                {
                    // Outside common-datum mode, visibility is reshaped around the last selected
                    // feature. It uses the host's same-size check and a predicate that is true
                    // only for names without "(".
                    FeatureSelectionHelper.UpdateFeatureVisibilityAsPerSelectedFeature(MainWindowModel.DatumDefinitionViewModel.ListItems.OfType<FeatureViewItem>(),
                        lastSelectedFeat,
                        IsSameSizeForDatDefDialog,
                        inItemItem => !inItemItem.Name.Contains("("));
                }

                if (MainWindowModel.DatumDefinitionViewModel.IsCommonDatum)
                {
                    MainWindowModel.DatumDefinitionViewModel.UpdateFeatureVisibilityAsPerIsCommonDatum();
                    MainWindowModel.DatumDefinitionViewModel.UpdateFeaturedDatumVisibilityAsPerIsCommonDatum();
                }

                // Makes the create command ask again whether it can run, now that the selection
                // has changed.
                MainWindowModel.DatumDefinitionViewModel.CreateCommand.RaiseCanExecuteChanged();
                MainWindowModel.DatumDefinitionViewModel.IsRaiseEventNeeded = false;
            }
        });
    }

    /// <summary>
    /// Deselects a top-level item by ID. Children are not searched, and an unknown ID does nothing.
    /// </summary>
    public void UnselectDatumDefinitionFeature(ulong inFeaturePtr)
    {
        InvokeWithoutRaisingEvent(() =>
        {
            var item = MainWindowModel.DatumDefinitionViewModel.ListItems.OfType<FeatureViewItem>().FirstOrDefault(i_Item => i_Item.UniqueID.Equals(inFeaturePtr));
            if (item != null)
            {
                item.IsSelected = false;
            }
        });
    }

    /// <summary>
    /// Defaults to a no-op, so SelectDatumDefinitionFeatures can call it before the host assigns a
    /// handler.
    /// </summary>
    public Action<ulong, bool> OnDatumFeatureSelectionChanged { get; set; } = (ulong inLong, bool inBool) => { };

    /// <summary>
    /// true maps to On and false maps to Off.
    /// </summary>
    public void SetReportDatumSize(bool val)
    {
        InvokeWithoutRaisingEvent(() =>
        {
            MainWindowModel.ReportDatumSize = val ? OffOnType.On : OffOnType.Off;
        });
    }

    /// <summary>
    /// Writes the same IsDescriptionsReported flag that SetIsDescriptionReported writes.
    /// </summary>
    public void SetReportDesignNotes(bool val)
    {
        InvokeWithoutRaisingEvent(() =>
        {
            MainWindowModel.IsDescriptionsReported = val;
        });
    }

    #endregion

    #region --- Advanced modifiers

    /// <summary>
    /// Turning the option on also sets HasCustomizedDrf. Turning it off leaves HasCustomizedDrf as
    /// it was.
    /// </summary>
    public void SetIsCustomizedDrf(bool val)
    {
        InvokeWithoutRaisingEvent(() =>
        {
            MainWindowModel.FeatCtrlFrameEditorModel.IsCustomizedDrf = val;
            if (val)
            {
                MainWindowModel.FeatCtrlFrameEditorModel.HasCustomizedDrf = true;
            }
        });
    }
    public Action<bool> OnIsCustomizedDrfChanged { get; set; } = (bool val) => { };

    /// <summary>
    /// Stores the text as given and derives IsConical from it. TryParse uses the current culture
    /// and leaves angle at 0 when parsing fails. For example, "12.5" gives true under a culture
    /// with a dot decimal separator, while "abc", "0" or "-3" give false.
    /// </summary>
    public void SetConeAngle(string val)
    {
        InvokeWithoutRaisingEvent(() =>
        {
            MainWindowModel.FeatCtrlFrameEditorModel.ConeAngle = val;
            double.TryParse(val, out double angle);
            MainWindowModel.FeatCtrlFrameEditorModel.IsConical = angle > 0;
        });
    }
    public Action<string> OnConeHalfAngleChanged { get; set; } = (string val) => { };

    public void SetIsIterateRePierceCAD(bool val)
    {
        InvokeWithoutRaisingEvent(() =>
        {
            MainWindowModel.IterateRePierceEnable = val;
        });
    }

    public Action<bool> OnIsIterateRepierceCADChanged { get; set; } = (bool val) => { };

    /// <summary>
    /// Written directly, outside the wrapper that the other setters use.
    /// </summary>
    public void SetNoCadTip(bool isShow)
    {
        MainWindowModel.IsShowNoCadTip = isShow;
    }

    #endregion

    /// <summary>
    /// Stores the three direction components on the per-unit entity, if one exists.
    /// </summary>
    public void SetPerunitIJK(string i, string j, string k)
    {
        InvokeWithoutRaisingEvent(() =>
        {
            var perunit = SegmentService.GetPerunitEntity();
            if (perunit != null)
            {
                perunit.I = i;
                perunit.J = j;
                perunit.K = k;                
            }
        });
    }
    #region Feature Control Frame Description

    public void AddDescription(string description)
    {
        InvokeWithoutRaisingEvent(() =>
        {
            MainWindowModel.AddDescription(description);
        });
    }

    public void ResetDescriptions()
    {
        InvokeWithoutRaisingEvent(() =>
        {
            MainWindowModel.ResetDescriptions();
        });
    }

    public void SetIsDescriptionReported(bool val)
    {
        InvokeWithoutRaisingEvent(() =>
        {
            MainWindowModel.IsDescriptionsReported = val;
        });
    }

    #endregion

    /// <summary>
    /// An undefined mode is ignored. This mode controls noTol in CreateAxis and UpdateAxis and
    /// HasMinusPlusTol in SetSizeTolerance, but axis rows and size fields that already exist are
    /// not recomputed here.
    /// </summary>
    public void SetToleranceSpecificationMode(int val)
    {
        InvokeWithoutRaisingEvent(() =>
        {
            if (Enum.IsDefined(typeof(ToleranceSpecificationModeType), val))
                MainWindowModel.ToleranceSpecificationMode = (ToleranceSpecificationModeType)val;
        });
    }

        #endregion

        #region --- i.e. Actions invoked from within the dialog

        /// <summary>
        /// The callbacks in this region have no default, unlike the no-op callbacks declared among
        /// the datum and modifier methods above. They stay null until the host assigns them.
        /// </summary>
        public Action<List<ulong>> OnSelectedFeatureChanged { get; set; }

        public Action<string> OnIDChanged { get; set; }

        public Action<int> OnUnitChanged { get; set; }

        public Action<int> OnOutputChanged { get; set; }

        public Action<int, int> OnZoneSymbolChanged { get; set; }

        public Action<int, int> OnProjectionTypeChanged { get; set; }
        public Action<int, int> OnTangentTypeChanged { get; set; }

        public Action<int, int> OnUnequalZoneTypeChanged { get; set; }

        public Action<string, int> OnUnequalZoneValueChanged { get; set; }

        public Action<string, int> OnProjectionLengthChanged { get; set; }

        public Action<int, int> OnToleranceZoneBoundaryChanged { get; set; }

        public Action<string, int> OnToleranceValueChanged { get; set; }

        public Action<int, int> OnToleranceTypeChanged { get; set; }

        public Action<List<int>> OnToleranceDelete { get; set; }
        public Action<bool, List<int>> OnIsLowerSegmentChanged { get; set; }

        public Action OnToleranceAppend { get; set; }

        public Action OnSegmentDelete { get; set; }

        public Action DialogOkEvent { get; set; }

        public Action<int> OnStandardChanged { get; set; }

        public Action<int> OnDatumFeatureFittingMathTypeChanged { get; set; }

        public Action<int> OnConsideredFeatureFittingMathTypeChanged { get; set; }

        public Action<int> OnTolerancedZoneMathTypeChanged { get; set; }

        public Action<bool, int> OnReportTextualAnalysisChanged { get; set; }

        public Action<bool, int> OnReportGraphicAnalysisChanged { get; set; }

        public Action<bool, int> OnCadGraphicAnalysisChanged { get; set; }

        public Action<double, int> OnArrowMultipilerChanged { get; set; }

        public Action<int> OnArrowDensityChanged { get; set; }

        public Action DimensionInfoEditEvent { get; set; }

        public Action<List<int>> OnDimensionInfoChanged { get; set; }

        public Action<int> OnDimensionInfoDisplayChanged { get; set; }

        public Action<List<int>> OnDefaultDimensionInfoChanged { get; set; }

        public Action<string, List<ulong>> OnDatumDefinitionCreated { get; set; }

        public Action OnDatdefWindowLoaded { get; set; }

        public Action OnDatdefWindowUnLoaded { get; set; }

        public Action<string, int, int> OnDatumChanged { get; set; }

        public Action<int, int ,int> OnDatumBoundaryChanged { get; set; }

        public Action<string ,int, int> OnDatumBoundarySizeChanged { get; set; }

        public Action<string ,int, int> OnDatumCustomizedDrfChanged { get; set; }

        public Action<int, int, int> OnDatumTranslationChanged { get; set; }

        public Action<string> OnSizeUpperToleranceChanged { get; set; }
        public Action<string> OnSizeLowerToleranceChanged { get; set; }
        public Action<string> OnSizeNominalChanged { get; set; }

        /// <summary>
        /// OnAxisChangedHandler calls this for every axis edit, so it has to be assigned before any
        /// axis row is edited.
        /// </summary>
        public Action<string, ulong, string, int> OnAxisChanged { get; set; }

        public Action<int> OnOutputAlignmentChanged { get; set; }

        public Action<int> OnWorkplaneOrLengthVersusWidthChanged { get; set; }

        public Action<int> OnLocalSizeOptionChanged { get; set; }
        public Action<bool> OnReportDatumSizeChanged { get; set; }

        public Action<int, string, string, string> OnPlanarZoneAxisDialogOk { get; set; }

        public Action<string> OnPerunitWidthchanged { get; set; }

        public Action<string> OnPerunitLengthchanged { get; set; }

		public Action<string, string, string> OnPerunitIJKChanged { get; set; }

		public Action<int> OnPerunitShapechanged { get; set; }

        public Action<string> OnPerunitTolerancechanged { get; set; }

        public Action<bool> OnIsConicityChanged { get; set; }
        public Action<bool> OnIsMedianPointsChanged { get; set; }
        public Action OnClearAdvancedModifiers { get; set; }

        public Action<ulong> OnSelectedAxisFeatureChanged { get; set; }
        public Action<int, int, string> OnDescriptionChanged { get; set; }
        public Action<bool> OnIsDescriptionReportedChanged { get; set; }

        public Action<int> OnToleranceSpecificationModeChanged { get; set; }

        public Action<string> OnToleranceCodeChanged { get; set; }

        #endregion

        #region --- i.e. valdiation callbacks replaced by delegates

        /// <summary>
        /// The capability queries in this region default to false, so features, tolerance types and
        /// optional controls stay off until the host replaces them. The two public fields and
        /// IsUniqueDatumId default to true instead.
        /// </summary>
        public Func<ulong, bool> IsFeatureAllowed { get; set; } = (ulong i_Feature) => false;

        public Func<ulong, ulong, bool> IsSameSize { get; set; } = (ulong i_Feature1, ulong i_Feature2) => false;

        /// <summary>
        /// SelectDatumDefinitionFeatures uses this both to decide whether a quick feature keeps the
        /// earlier selection and to shape visibility. With the default of false, the earlier
        /// selection is never kept.
        /// </summary>
        public Func<ulong, ulong, bool> IsSameSizeForDatDefDialog { get; set; } = (ulong i_Feature1, ulong i_Feature2) => false;

        /// <summary>
        /// This and the next member are public fields rather than properties, and by default they
        /// accept every feature.
        /// </summary>
        public Func<ulong, bool> IsFeatureAllowedForPatternDatum = (inFeaturePtr) => true;

        public Func<ulong, bool> IsValidCandidatesForCommonDatum = (inFeaturePtr) => true;

        public Func<string, bool, bool> IsUniqueDatumId { get; set; } = (string inDatumName, bool isSilent) => true;

        public Func<int, List<Tuple<string, string, List<ulong>, int>>> GetDatums { get; set; } = (int i_I) => new List<Tuple<string, string, List<ulong>, int>>();

        public Func<int, int, bool> CanUseDatum { get; set; } = (int i_I1, int i_I2) => false;

        public Func<int, bool> IsToleranceTypeAllowedAsPerSelectedFeature { get; set; } = (int i_I2) => false;

        /// <summary>
        /// The datum state updates below read this. The default of 0 means no datum slot is ever
        /// allowed to be created.
        /// </summary>
        public Func<int, int> AllowedDatumNumber { get; set; } = (toleranceType) => 0;

        public Func<bool> HasIterateRepierce { get; set; } = () => false;

        public Func<bool> RequiresIterateRepierce { get; set; } = () => false;

        public Func<bool> HasPlannarZone { get; set; } = () => false;

        public Func<bool> HasConicity { get; set; } = () => false;

        public Func<bool> HasMedianPoints { get; set; } = () => false;

        public Func<bool> HasWorkplane { get; set; } = () => false;

        public Func<bool> HasLengthOrWidthToggle { get; set; } = () => false;

        public Func<bool> HasLocalSizeOption { get; set; } = () => false;

        public Func<bool> HasMaterialCondition { get; set; } = () => false;

        public Func<bool> HasDatumMathType { get; set; } = () => false;

        public Func<bool> HasFeatureMathType { get; set; } = () => false;

        public Func<bool> IsAllowedToCreateSegment { get; set; } = () => false;

        public Func<bool> HasRunoutZoneOptions { get; set; } = () => false;

        public Func<bool> HasToleranceZoneMathType { get; set; } = () => false;

        public Func<bool> HasPerunitShape { get; set; } = () => false;
        public Func<bool> HasPerunitIJK { get; set; } = () => false;

        public Func<bool> HasOutputAlignment { get; set; } = () => false;

        public Func<List<int>> GetLocalSizeOptions { get; set; } = () => new List<int>();

        public Func<string> GetInterpretationNotes { get; set; } = () => "";

        public Func<string> GetDatumNotes { get; set; } = () => "";

        public Func<bool> GetLinkToDFDocumentationIsVisible { get; set; } = () => false;

        public Func<bool> GetLinkToCommonDatumsIsVisible { get; set; } = () => false;

        public Func<bool> GetIsMinusTolShowNeg { get; set; } = () => false;

        /// <summary>
        /// SetDatum reads this under ISO to name a datum by segment and slot. The default produces
        /// an empty display name.
        /// </summary>
        public Func<int, int, string> GetDatumDisplayName { get; set; } = (int segmentIndex, int datumIndex) => "";

        #endregion

        #region --- Helpers
        /// <summary>
        /// Indexes segments across all frames in order. For example, if the frames hold [s0, s1]
        /// and [null, s3], the null is dropped, so index 2 gives s3 and index 3 gives null. The
        /// list is rebuilt on every call.
        /// </summary>
        public FeatCtrlFrameSegment GetSegment(int inSegmentIndex)
        {
            var all = AllFeatCtrlFrameSegments.ToList();
            return inSegmentIndex >= 0 && inSegmentIndex < all.Count ? all[inSegmentIndex] : null;
        }
        /// <summary>
        /// Flattens every frame's segment wrappers in frame order and skips wrappers with no
        /// FeatCtrlFrameSegment. Because it is lazy, it reflects the frames as they are when it is
        /// enumerated.
        /// </summary>
        public IEnumerable<FeatCtrlFrameSegment> AllFeatCtrlFrameSegments
        {
            get
            {
                return MainWindowModel.FeatCtrlFrameEditorModel.FeatureControlFrames
                    .SelectMany(t => t.Segments.Select(tt => tt.FeatCtrlFrameSegment))
                    .Where(s => s != null);
            }
        }

        /// <summary>
        /// Returns null for an index at or past the frame count.
        /// </summary>
        FeatCtrlFrame GetFeatureControlFrame(int inToleranceIndex)
        {
            return inToleranceIndex >= MainWindowModel.FeatCtrlFrameEditorModel.FeatureControlFrames.Count
                ? null
                : MainWindowModel.FeatCtrlFrameEditorModel.FeatureControlFrames[inToleranceIndex];
        }

        /// <summary>
        /// Finds the first empty slot in A, B, C order and sets DatumState to that slot.
        /// IsDatumAllowedToCreate is true only when the tolerance type allows more datums than are
        /// already filled. For example, with A filled, B empty and AllowedDatumNumber returning 2,
        /// the state becomes Datum_B and creation is allowed because 2 &gt; 1. With all three slots
        /// filled, the state is Datum_All and creation is off.
        /// </summary>
        public void UpdateSegmentDatumStateOnDatumChanged(FeatCtrlFrameSegment inSegment)
        {
            var toleranceType = inSegment.FeatCtrlFrame.ToleranceSymbol.ToleranceSymbolType;
            if (inSegment.DatumA.Datum == DatumViewItem.NoneDatum)
            {
                inSegment.DatumState = SegmentDatumStates.Datum_A;
                inSegment.IsDatumAllowedToCreate = AllowedDatumNumber((int)toleranceType) > 0;
            }
            else if (inSegment.DatumB.Datum == DatumViewItem.NoneDatum)
            {
                inSegment.DatumState = SegmentDatumStates.Datum_B;
                inSegment.IsDatumAllowedToCreate = AllowedDatumNumber((int)toleranceType) > 1;
            }
            else if (inSegment.DatumC.Datum == DatumViewItem.NoneDatum)
            {
                inSegment.DatumState = SegmentDatumStates.Datum_C;
                inSegment.IsDatumAllowedToCreate = AllowedDatumNumber((int)toleranceType) > 2;
            }
            else
            {
                inSegment.DatumState = SegmentDatumStates.Datum_All;
                inSegment.IsDatumAllowedToCreate = false;
            }
            // The advanced-modifier flag is refreshed after every state update, whichever branch
            // ran.
            SegmentService.UpdateHasAdvancedModifiers();
        }

        /// <summary>
        /// Cuts the datum state back after the tolerance type changes. When the allowed count is
        /// below the slots in use, the slot at the allowed count is cleared and the state falls
        /// back to it. For example, allowed 1 with state Datum_C clears DatumB and sets Datum_B,
        /// while DatumC keeps its value. The &gt; comparisons depend on the numeric order of
        /// SegmentDatumStates.
        /// </summary>
        public void UpdateSegmentDatumStateOnToleranceTypeChanged(FeatCtrlFrameSegment inSegment)
        {
            var toleranceType = inSegment.FeatCtrlFrame.ToleranceSymbol.ToleranceSymbolType;
            if (AllowedDatumNumber((int)toleranceType) == 0 && inSegment.DatumState > SegmentDatumStates.Datum_A)
            {
                inSegment.DatumA.Datum = DatumViewItem.NoneDatum;
                inSegment.DatumState = SegmentDatumStates.Datum_A;
                inSegment.IsDatumAllowedToCreate = false;
            }

            if (AllowedDatumNumber((int)toleranceType) == 1 && inSegment.DatumState > SegmentDatumStates.Datum_B)
            {
                inSegment.DatumB.Datum = DatumViewItem.NoneDatum;
                inSegment.DatumState = SegmentDatumStates.Datum_B;
                inSegment.IsDatumAllowedToCreate = false;
            }

            if (AllowedDatumNumber((int)toleranceType) == 2 && inSegment.DatumState > SegmentDatumStates.Datum_C)
            {
                inSegment.DatumC.Datum = DatumViewItem.NoneDatum;
                inSegment.DatumState = SegmentDatumStates.Datum_C;
                inSegment.IsDatumAllowedToCreate = false;
            }

            // When three datums are allowed, only a segment with all slots filled stops further
            // creation. DatumState does not change.
            if (AllowedDatumNumber((int)toleranceType) == 3 && inSegment.DatumState == SegmentDatumStates.Datum_All)
            {
                inSegment.IsDatumAllowedToCreate = false;
            }
        }


        #endregion

        #region --- Nominal stuff
        /// <summary>
        /// Forwards the edit to the host first. A reported edit is then copied to every other
        /// feature's axis with the same name, so same-named axes stay in step. A changed value of
        /// "1" means reported, and any other value means not reported.
        /// </summary>
        private void OnAxisChangedHandler(AxisChangedArg inArg)
        {
            RaiseEvent(() => OnAxisChanged(inArg.ChangedValue, inArg.AxisItem.Feature, inArg.AxisItem.Name, inArg.PropertyIndex));
            // Only the reported edit (code 0) carries the flag; name, nominal, tolerance and datum
            // axis edits leave the other axes alone.
            if (inArg.PropertyIndex != 0) return;
            var isReported = inArg.ChangedValue == "1";
            // The filter skips the edited feature's own axis and any same-named axis already in
            // the target state, so only axes that differ are written. For example, marking axis
            // "X" of feature 7 as reported sets it on feature 3's unreported "X", but leaves an
            // already reported "X" on feature 9 alone.
            foreach (var nom in MainWindowModel.Nominals.Where(i_Item => i_Item.Feature != inArg.AxisItem.Feature && i_Item.Name == inArg.AxisItem.Name && i_Item.IsReported != isReported))
            {
                nom.IsReported = isReported;
            }
        }
        #endregion
        /// <summary>
        /// IsRaiseEventNeeded starts as true for the service. It is separate from the datum
        /// definition model's flag of the same name, which SelectDatumDefinitionFeatures toggles.
        /// </summary>
        protected GeometricToleranceViewService() 
        {
            IsRaiseEventNeeded = true;
        }

        protected override bool IsModalDialog() => false;

        /// <summary>
        /// Builds a fresh dialog on each call. First the shared helper's ViewService is pointed at
        /// this instance. Then the model is created and given the edit mode, then both services are
        /// built against this service. The window is created last and receives the model.
        /// </summary>
        protected override System.Windows.Window GetMainWindow(bool i_IsEditMode)
        {
            DimensionSharedViews.Helpers.Extensions.ViewService = this;
            MainWindowModel = new MainWindowModel();
            MainWindowModel.InEditMode = i_IsEditMode;
            SegmentService = new SegmentService(this);
            ValidationService = new ValidationService(this);

            var ret = new GeometricToleranceWindow(MainWindowModel);
            // Opens at most one datum definition window. While one is open, it returns at once.
            SegmentService.OnDatDef = () =>
            {
                if (MainWindowModel.IsDatumDefinitionWindowOpen)
                    return;
                // Setting Owner to the main window keeps the datum window above it and closes the
                // datum window along with it.
                var w = new DatumDefinitionWindow(MainWindowModel.DatumDefinitionViewModel) { Owner = ret };
                w.Closed += (i_O, i_Args) => 
                {
                    MainWindowModel.IsDatumDefinitionWindowOpen = false;
                };
                // The flag is set before Show, and the Closed handler above clears it when the
                // window goes away.
                MainWindowModel.IsDatumDefinitionWindowOpen = true;
                w.Show();
            };
            return ret;

        }
    }
}
