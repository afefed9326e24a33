/*
 * Backs a non-modal GD&T measurement window: the host pushes values in through the public Set,
 * Populate, Add and Create methods, and the host's callback properties receive what changes in the
 * window. Every push writes into the single MainWindowModel that GetMainWindow creates, so that
 * method must run before any setter. Most writes go through the base class's
 * InvokeWithoutRaisingEvent. Values for the two feature-control-frame lines are routed by a
 * tolerance index of 0 or 1. Per-datum values go through lookup tables keyed by 10 *
 * toleranceIndex + datumIndex, and keys missing from a table are ignored.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using System.Windows;
using DimensionSharedViews.Models;
using DimensionSharedViews.Services;
using DimensionSharedViews.Helpers;
using DimensionSharedViews.Views.XactMeasure;

namespace ExactMeasureGdtView
{
    /// <summary>
    /// The private constructor means the static Instance below is the only object of this class, so
    /// the host and the window both talk to the same service and model.
    /// </summary>
    public class ExactMeasureGdtViewService : BaseDimensionService
    {
        /// <summary>
        /// Created once when the type initialises; every host call and every window created by
        /// GetMainWindow goes through this one object.
        /// </summary>
        public static ExactMeasureGdtViewService Instance { get; } = new ExactMeasureGdtViewService();

        /// <summary>
        /// Public fields the host assigns before use; nothing shown here sets them, so calls such
        /// as AddFeature throw a NullReferenceException while they are still null.
        /// </summary>
        public BaseFeatureListPopulationService featureListPopulationService;
        public DatumFeatureListPopulationService datumFeatureListPopulationService;
        /// <summary>
        /// Target of SelectFeature, UnSelectFeature and ClearFeatureSelections, which only forward
        /// to it.
        /// </summary>
        public FeatureSelectionService featureSelectionService;

        /// <summary>
        /// Main Window Model
        /// </summary>
        public MainWindowModel MainWindowModel { get; private set; }

        /// <summary>
        /// The host fills these callback slots. Each is declared with new, so it hides the
        /// base-class member of the same name: code that reaches this object through a
        /// BaseDimensionService reference gets the base member, not these. Which slot a given
        /// window action calls is decided by the window and model code, not here.
        /// </summary>
        public new Action<List<ulong>> OnSelectedFeatureChanged { get; set; }
        public new Action<string> OnIDChanged { get; set; }
        public new Action<int> OnUnitChanged { get; set; }
        public new Action<int> OnOutputChanged { get; set; }
        public new Action<int, int, int> OnToleranceBoundaryChanged { get; set; }
        public new Action<string, int, int> OnToleranceValueChanged { get; set; }
        public new Action<int, int, int> OnToleranceTypeChanged { get; set; }
        public new Action DialogOkEvent { get; set; }
        public new Action<int> OnStandardChanged { get; set; }
        public new Action<int, int, int> OnReportTextualAnalysisChanged { get; set; }
        public new Action<int, int, int> OnReportGraphicAnalysisChanged { get; set; }
        public new Action<int, int, int> OnCadGraphicAnalysisChanged { get; set; }
        public new Action<int, int, int> OnSegmentCadGraphicAnalysisChanged { get; set; }
        public new Action<int, int, int> OnSegmentReportTextualAnalysisChanged { get; set; }
        public new Action<double, int, int> OnArrowMultipilerChanged { get; set; }
        public new Action<int> OnArrowDensityChanged { get; set; }
        /// <summary>
        /// Unlike its neighbours this slot is declared without new, so it is a member of this class
        /// alone, reached only through this type.
        /// </summary>
        public Action DimensionInfoEditEvent { get; set; }
        public new Action<List<int>> OnDimensionInfoChanged { get; set; }
        public new Action<int> OnDimensionInfoDisplayChanged { get; set; }
        public new Action<List<int>> OnDefaultDimensionInfoChanged { get; set; }

        public new Action<string> OnSizePlusTolChanged { get; set; }
        public new Action<string> OnSizeMinusTolChanged { get; set; }
        public new Action<int> OnSizeSymbolChanged { get; set; }
        public new Action<string> OnSizeNominalChanged { get; set; }
        public new Action<string, ulong, int, int> OnAxisChanged { get; set; }

        public new Action<string> OnPerunitWidthchanged { get; set; }
        public new Action<string> OnPerunitLengthchanged { get; set; }
        public new Action<int> OnPerunitShapechanged { get; set; }
        public new Action<string> OnPerunitTolerancechanged { get; set; }
        public new Action<int> OnToleranceStatechanged { get; set; }

        public new Action<int, int> OnToleranceZoneChanged { get; set; }

        public new Action<string, List<ulong>> OnDatumDefinitionCreated { get; set; }
        public new Action OnDatdefWindowLoaded { get; set; }
        public new Action<string, int, int, int> OnDatumChanged { get; set; }
        public new Action<int, int, int, int> OnDatumBoundaryChanged { get; set; }
        public new Action<int> OnPlanarZoneAxisChanged { get; set; }
        public new Action<string, string, string> OnPlannarZoneVectorChanged { get; set; }
        public new Action<int, string, string, string> OnPlanarZoneAxisDialogOk { get; set; }
        public new Action<int, int, int> OnProjectionSymbolChanged { get; set; }
        public new Action<string, int, int> OnProjectionLengthChanged { get; set; }
        public new Action<string, int, int, int> OnDatumBoundarySizeChanged { get; set; }
        public new Action<int, int, int> OnUnequalZoneSymbolChanged { get; set; }
        public new Action<string, int, int> OnUnequalZoneValueChanged { get; set; }
        public new Action<int> OnCustomizedDrfChanged { get; set; }
        public new Action<int> OnLocalMaxMinChanged { get; set; }
        public new Action<int> OnPositionBoundaryChanged { get; set; }
        public new Action<string, int, int, int> OnDatumCustomizedDrfChanged { get; set; }
        public new Action<int> OnOutputAlignmentChanged { get; set; }
        public new Action<int> OnRunoutZoneChanged { get; set; }
        public new Action<int> OnRunoutDirectionChanged { get; set; }
        public new Action<string> OnConeAngleChanged { get; set; }
        public new Action<int> OnFitToDatumChanged { get; set; }
        public new Action<int> OnPerptoCenterlineChanged { get; set; }
        public new Action<int> OnWorkplaneChanged { get; set; }
        public new Action<int> OnBestfitAlgorithmChanged { get; set; }
        public new Action<string> OnIterateRePierceToleranceChanged { get; set; }
        public new Action<string> OnIterateRePierceMaxIterationsChanged { get; set; }
        public new Action<int> OnIterateRePierceEnableChanged { get; set; }
        /// <summary>
        /// Until the host replaces it, every feature is reported as not allowed, and IsSameSize
        /// below reports every pair as different.
        /// </summary>
        public new Func<ulong, bool> IsFeatureAllowed { get; set; } = i_Feature => false;
        public new Func<ulong, ulong, bool> IsSameSize { get; set; } = (i_Feature1, i_Feature2) => false;
        private readonly Dictionary<int, Action<MainWindowModel, bool>> datumBoundaryVisibilitySetters = new Dictionary<int, Action<MainWindowModel, bool>>
        {
            {0, (i_MainWindowModel, i_IsVisible) =>
            {
                i_MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.DatumA.HasBoundary = i_IsVisible;
            }},
             {1, (i_MainWindowModel, i_IsVisible) =>
            {
                i_MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.DatumB.HasBoundary = i_IsVisible;
            }},
             {2, (i_MainWindowModel, i_IsVisible) =>
            {
                i_MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.DatumC.HasBoundary = i_IsVisible;
            }},
             {10, (i_MainWindowModel, i_IsVisible) =>
            {
                i_MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.DatumA.HasBoundary = i_IsVisible;
            }},
             {11, (i_MainWindowModel, i_IsVisible) =>
            {
                i_MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.DatumB.HasBoundary = i_IsVisible;
            }},
             {12, (i_MainWindowModel, i_IsVisible) =>
            {
                i_MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.DatumC.HasBoundary = i_IsVisible;
            }},
        };
        /// <summary>
        /// Writes the datum chosen for one cell, keyed like the boundary table above. A name
        /// containing "-" selects DatumViewItem.CompoundDatum. Any other name selects the first
        /// candidate whose Name matches exactly, or DatumViewItem.NoneDatum when none does. For
        /// example, "A-B" gives CompoundDatum, and "B" with no candidate named "B" gives NoneDatum.
        /// DatumText always keeps the raw string. The name must not be null, since Contains is
        /// called on it.
        /// </summary>
        private readonly Dictionary<int, Action<MainWindowModel, string>> datumNameSetters = new Dictionary<int, Action<MainWindowModel, string>>
        {
            {0, (i_MainWindowModel, i_S) =>
            {
                i_MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.DatumA.Datum =!i_S.Contains("-") ? i_MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.DatumA.Candidates.FirstOrDefault(i_Item=>i_Item.Name == i_S) ?? DatumViewItem.NoneDatum : DatumViewItem.CompoundDatum;
                i_MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.DatumA.DatumText = i_S;
            }},
            {1, (i_MainWindowModel, i_S) =>
            {
                i_MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.DatumB.Datum = !i_S.Contains("-") ? i_MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.DatumB.Candidates.FirstOrDefault(i_Item=>i_Item.Name == i_S) ?? DatumViewItem.NoneDatum : DatumViewItem.CompoundDatum;
                i_MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.DatumB.DatumText = i_S;
            }},
            {2, (i_MainWindowModel, i_S) =>
            {
                i_MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.DatumC.Datum =!i_S.Contains("-") ? i_MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.DatumC.Candidates.FirstOrDefault(i_Item=>i_Item.Name == i_S) ?? DatumViewItem.NoneDatum : DatumViewItem.CompoundDatum;
                i_MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.DatumC.DatumText = i_S;
            }},
            {10, (i_MainWindowModel, i_S) =>
            {
                i_MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.DatumA.Datum = !i_S.Contains("-") ? i_MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.DatumA.Candidates.FirstOrDefault(i_Item=>i_Item.Name == i_S) ?? DatumViewItem.NoneDatum : DatumViewItem.CompoundDatum;
                i_MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.DatumA.DatumText = i_S;
            }},
            {11, (i_MainWindowModel, i_S) =>
            {
                i_MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.DatumB.Datum = !i_S.Contains("-") ? i_MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.DatumB.Candidates.FirstOrDefault(i_Item=>i_Item.Name == i_S) ?? DatumViewItem.NoneDatum : DatumViewItem.CompoundDatum;
                i_MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.DatumB.DatumText = i_S;
            }},
            {12, (i_MainWindowModel, i_S) =>
            {
                i_MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.DatumC.Datum = !i_S.Contains("-") ? i_MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.DatumC.Candidates.FirstOrDefault(i_Item=>i_Item.Name == i_S) ?? DatumViewItem.NoneDatum : DatumViewItem.CompoundDatum;
                i_MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.DatumC.DatumText = i_S;
            }},
        };
        /// <summary>
        /// Same key scheme as above. This table is static, unlike the others, which works because
        /// its lambdas use only the model passed in. The int is cast straight to
        /// BoundarySymbolType; SetDatumBoundary replaces undefined values with 0 before it gets
        /// here.
        /// </summary>
        private static readonly Dictionary<int, Action<MainWindowModel, int>> datumBoundarySetters = new Dictionary<int, Action<MainWindowModel, int>>
        {
            {0, (i_MainWindowModel, i_Boundary) =>
            {
                i_MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.DatumA.BoundarySymbol = (BoundarySymbolType)i_Boundary;
            }},
             {1, (i_MainWindowModel, i_Boundary) =>
            {
                i_MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.DatumB.BoundarySymbol = (BoundarySymbolType)i_Boundary;
            }},
             {2, (i_MainWindowModel, i_Boundary) =>
            {
                i_MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.DatumC.BoundarySymbol = (BoundarySymbolType)i_Boundary;
            }},
             {10, (i_MainWindowModel, i_Boundary) =>
            {
                i_MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.DatumA.BoundarySymbol = (BoundarySymbolType)i_Boundary;
            }},
             {11, (i_MainWindowModel, i_Boundary) =>
            {
                i_MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.DatumB.BoundarySymbol = (BoundarySymbolType)i_Boundary;
            }},
             {12, (i_MainWindowModel, i_Boundary) =>
            {
                i_MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.DatumC.BoundarySymbol = (BoundarySymbolType)i_Boundary;
            }},
        };

        /// <summary>
        /// Stores the boundary size text of one datum cell exactly as given, with no parsing; keys
        /// as in the tables above.
        /// </summary>
        private readonly Dictionary<int, Action<MainWindowModel, string>> datumBoundarySizeSetters = new Dictionary<int, Action<MainWindowModel, string>>
        {
            {0, (i_MainWindowModel, i_Size) =>
            {
                i_MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.DatumA.BoundarySize  = i_Size;
            }},
             {1,(i_MainWindowModel, i_Size) =>
            {
                i_MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.DatumB.BoundarySize  = i_Size;
            }},
             {2, (i_MainWindowModel, i_Size) =>
            {
                i_MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.DatumC.BoundarySize  = i_Size;
            }},
             {10, (i_MainWindowModel, i_Size) =>
            {
                i_MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.DatumA.BoundarySize  = i_Size;
            }},
             {11, (i_MainWindowModel, i_Size) =>
            {
                i_MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.DatumB.BoundarySize  = i_Size;
            }},
             {12, (i_MainWindowModel, i_Size) =>
            {
                i_MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.DatumC.BoundarySize  = i_Size;
            }},
        };

        /// <summary>
        /// For each customised DOF item of the datum cell, IsMatched becomes true when the item's
        /// Name appears anywhere in the given string. The string is not split, so with items named
        /// "X", "Y" and "Z", the string "XZ" matches X and Z and leaves Y unmatched. An empty
        /// string unmatches every item.
        /// </summary>
        private readonly Dictionary<int, Action<MainWindowModel, string>> datumCustomizedDrfCandidatesSetters = new Dictionary<int, Action<MainWindowModel, string>>
        {
            {0, (i_MainWindowModel, i_S) =>
            {
                i_MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.DatumA.CustomizedDofs.ForEach(i_Item=>  i_Item.IsMatched = i_S.Contains(i_Item.Name));
            }},
             {1, (i_MainWindowModel, i_S) =>
            {
               i_MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.DatumB.CustomizedDofs.ForEach(i_Item=>  i_Item.IsMatched = i_S.Contains(i_Item.Name));
            }},
             {2, (i_MainWindowModel, i_S) =>
            {
                i_MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.DatumC.CustomizedDofs.ForEach(i_Item=>  i_Item.IsMatched = i_S.Contains(i_Item.Name));
            }},
             {10, (i_MainWindowModel, i_S) =>
            {
                i_MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.DatumA.CustomizedDofs.ForEach(i_Item=>  i_Item.IsMatched = i_S.Contains(i_Item.Name));
            }},
             {11, (i_MainWindowModel, i_S) =>
            {
                i_MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.DatumB.CustomizedDofs.ForEach(i_Item=>  i_Item.IsMatched = i_S.Contains(i_Item.Name));
            }},
             {12, (i_MainWindowModel, i_S) =>
            {
              i_MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.DatumC.CustomizedDofs.ForEach(i_Item=>  i_Item.IsMatched = i_S.Contains(i_Item.Name));
            }},
        };
        /// <summary>
        /// Same substring test as the candidates table, but it writes IsChecked instead of
        /// IsMatched. Together they keep the offered DOFs apart from the ticked ones.
        /// </summary>
        private readonly Dictionary<int, Action<MainWindowModel, string>> datumCustomizedDrfSetters = new Dictionary<int, Action<MainWindowModel, string>>
        {
            {0, (i_MainWindowModel, i_S) =>
            {
                i_MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.DatumA.CustomizedDofs.ForEach(i_Item=>  i_Item.IsChecked = i_S.Contains(i_Item.Name));
            }},
             {1, (i_MainWindowModel, i_S) =>
            {
               i_MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.DatumB.CustomizedDofs.ForEach(i_Item=>  i_Item.IsChecked = i_S.Contains(i_Item.Name));
            }},
             {2, (i_MainWindowModel, i_S) =>
            {
                i_MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.DatumC.CustomizedDofs.ForEach(i_Item=>  i_Item.IsChecked = i_S.Contains(i_Item.Name));
            }},
             {10, (i_MainWindowModel, i_S) =>
            {
                i_MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.DatumA.CustomizedDofs.ForEach(i_Item=>  i_Item.IsChecked = i_S.Contains(i_Item.Name));
            }},
             {11, (i_MainWindowModel, i_S) =>
            {
                i_MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.DatumB.CustomizedDofs.ForEach(i_Item=>  i_Item.IsChecked = i_S.Contains(i_Item.Name));
            }},
             {12, (i_MainWindowModel, i_S) =>
            {
              i_MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.DatumC.CustomizedDofs.ForEach(i_Item=>  i_Item.IsChecked = i_S.Contains(i_Item.Name));
            }},
        };
        /// <summary>
        /// Defaults make the service usable before the host wires them up: no datums, no datum
        /// allowed, and selection changes ignored.
        /// </summary>
        public new Func<int, List<string>> GetDatums { get; set; } = (i_I) => new List<string> { };
        public new Func<int, int, bool> CanUseDatum { get; set; } = (i_I1, i_I2) => false;
        public new Action<ulong, bool> OnDatumFeatureSelectionChanged { get; set; } = (inLong, inBool) => { };
        /// <summary>
        /// A field rather than a property, so the host reassigns it directly; by default every
        /// feature is allowed as a pattern datum.
        /// </summary>
        public new Func<ulong, bool> IsFeatureAllowedForPatternDatum = inFeaturePtr => true;

        /// <summary>
        /// Private so that Instance stays the only object of this class.
        /// </summary>
        private ExactMeasureGdtViewService()
        {
            // A base-class flag set once here; the base class decides what it controls.
            IsRaiseEventNeeded = true;
        }

        /// <summary>
        /// Forwards to featureSelectionService inside the base wrapper; the list is passed through
        /// as given.
        /// </summary>
        public void SelectFeature(List<ulong> featurePtr)
        {
            InvokeWithoutRaisingEvent(() => featureSelectionService.SelectFeature(featurePtr));
        }

        public void UnSelectFeature(List<ulong> featurePtr)
        {
            InvokeWithoutRaisingEvent(() => featureSelectionService.UnSelectFeature(featurePtr));
        }

        public void ClearFeatureSelections()
        {
            InvokeWithoutRaisingEvent(() => featureSelectionService.ClearFeatureSelections());
        }

        /// <summary>
        /// Registers a feature in the nominal-feature list. An ID already in the list is ignored,
        /// including its isSelected flag, so a repeat call cannot change the selection. This call
        /// does not use InvokeWithoutRaisingEvent, so the model sees a plain write.
        /// </summary>
        public void AddNominalFeature(ulong uniqueID, string featureID, bool isSelected)
        {
            if (MainWindowModel.FeaturesForNominal.FirstOrDefault(i_Feat => i_Feat.Feature == uniqueID) != null)
            {
                return;
            }
            var axisFeature = new AxisFeature { Feature = uniqueID, Name = featureID };
            MainWindowModel.FeaturesForNominal.Add(axisFeature);
            if (isSelected)
            {
                MainWindowModel.SelectedAxisFeature = axisFeature;
            }
        }

        /// <summary>
        /// Removes the first entry whose Feature equals the ID; other entries with the same ID, if
        /// present, stay.
        /// </summary>
        public void RemoveNominalFeature(ulong uniqueID)
        {
            MainWindowModel.FeaturesForNominal.Remove(MainWindowModel.FeaturesForNominal.FirstOrDefault(i_Feat => i_Feat.Feature == uniqueID));
        }

        /// <summary>
        /// An ID that is not in the list sets SelectedAxisFeature to null and so clears the
        /// selection.
        /// </summary>
        public void SelectNominalFeature(ulong uniqueID)
        {
            MainWindowModel.SelectedAxisFeature = MainWindowModel.FeaturesForNominal.FirstOrDefault(i_Feat => i_Feat.Feature == uniqueID);
        }

        /// <summary>
        /// Clears only the nominal-feature list and its selection; axes in Nominals stay until
        /// ClearAxes or DeleteAxes is called.
        /// </summary>
        public void ClearAxisFeatures()
        {
            MainWindowModel.FeaturesForNominal.Clear();
            MainWindowModel.SelectedAxisFeature = null;
        }

        /// <summary>
        /// Adds the same feature to both feature lists, first the main list and then the
        /// datum-definition list, so the two stay in step.
        /// </summary>
        public void AddFeature(ulong uniqueID, int featureType, int featureSubType, string featureID, bool isSelected, int selectedIndex, bool isVisible, int level)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                featureListPopulationService.AddFeature(uniqueID, featureType, featureSubType, featureID, isSelected, selectedIndex, isVisible, level);
                ((BaseFeatureListPopulationService)datumFeatureListPopulationService).AddFeature(uniqueID, featureType, featureSubType, featureID, isSelected, selectedIndex, isVisible, level);
            });
        }

        public void SetID(string ID)
        {
            InvokeWithoutRaisingEvent(() => MainWindowModel.ID = ID);
        }

        /// <summary>
        /// Values that are not defined in UnitType are ignored and the current unit stays;
        /// SetOutput and SetStandard below work the same way with their own enums.
        /// </summary>
        public void SetUnit(int unit)
        {
            if (!Enum.IsDefined(typeof(UnitType), unit))
            {
                return;
            }
            InvokeWithoutRaisingEvent(() => MainWindowModel.UnitType = (UnitType)unit);
        }

        public void SetOutput(int output)
        {
            if (!Enum.IsDefined(typeof(OutputType), output))
            {
                return;
            }
            InvokeWithoutRaisingEvent(() => MainWindowModel.OutputType = (OutputType)output);
        }

        /// <summary>
        /// Unlike SetUnit, a value that is not defined in OffOnType is not ignored but replaced
        /// with 1. For example, 7 is stored as (OffOnType)1. The two graphic-analysis setters below
        /// use the same fallback.
        /// </summary>
        public void SetReportTextualAnalysis(int val)
        {
            if (!Enum.IsDefined(typeof(OffOnType), val))
            {
                val = 1;
            }
            InvokeWithoutRaisingEvent(() => MainWindowModel.ReportTextualAnalysis = (OffOnType)val);
        }

        /// <summary>
        /// Values that are not defined in SegmentReportingType leave the setting unchanged instead
        /// of falling back to a default.
        /// </summary>
        public void SetSegmentReportTextualAnalysis(int val)
        {
            if (!Enum.IsDefined(typeof(SegmentReportingType), val))
            {
                return;
            }
            InvokeWithoutRaisingEvent(() => MainWindowModel.SegmentReportTextualAnalysis = (SegmentReportingType)val);
        }

        public void SetReportGraphicAnalysis(int val)
        {
            if (!Enum.IsDefined(typeof(OffOnType), val))
            {
                val = 1;
            }
            InvokeWithoutRaisingEvent(() => MainWindowModel.ReportGraphicAnalysis = (OffOnType)val);
        }

        public void SetCadGraphicAnalysis(int val)
        {
            if (!Enum.IsDefined(typeof(OffOnType), val))
            {
                val = 1;
            }
            InvokeWithoutRaisingEvent(() => MainWindowModel.CadGraphicAnalysis = (OffOnType)val);
        }

        public void SetSegmentCadGraphicAnalysis(int val)
        {
            if (!Enum.IsDefined(typeof(SegmentReportingType), val))
            {
                return;
            }
            InvokeWithoutRaisingEvent(() => MainWindowModel.SegmentCadGraphicAnalysis = (SegmentReportingType)val);
        }

        /// <summary>
        /// No range check: any int is stored as the arrow density, and SetArrowMultiplier also
        /// stores any double.
        /// </summary>
        public void SetArrowDensity(int val)
        {
            InvokeWithoutRaisingEvent(() => MainWindowModel.ArrowDensity = val);
        }

        public void SetStandard(int val)
        {
            if (!Enum.IsDefined(typeof(StandardType), val))
            {
                return;
            }
            InvokeWithoutRaisingEvent(() => MainWindowModel.StandardType = (StandardType)val);
        }

        public void SetArrowMultiplier(double val)
        {
            InvokeWithoutRaisingEvent(() => MainWindowModel.ArrowMultipiler = val);
        }

        public void AddTolerance(int toleranceType)
        {
        }

        public void AddSegment(int toleranceIndex, int zoneType, double zoneValue, int boundaryTtype)
        {
            InvokeWithoutRaisingEvent(() => { });
        }

        public void SetToleranceValue(int toleranceIndex, int segmentIndex, string toleranceValue)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                if (toleranceIndex == 0)
                {
                    MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.Zone.ZoneValue = toleranceValue;
                }
                else if (toleranceIndex == 1)
                {
                    MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.Zone.ZoneValue = toleranceValue;
                }
            });
        }

        /// <summary>
        /// Converts the host's number with ToleraneTypeConverter.ToGeometricToleranceType and
        /// selects the first symbol of that type in the line's list. When no symbol matches,
        /// ToleranceSymbol becomes null rather than keeping its old value.
        /// </summary>
        public void SetToleranceType(int toleranceIndex, int segmentIndex, int toleranceType)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                if (toleranceIndex == 0)
                {
                    // The converter runs inside the predicate, so it is called once for each
                    // symbol until a match is found.
                    MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.ToleranceSymbol = MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.ToleranceSymbols
                        .FirstOrDefault(i_Item => i_Item.ToleranceSymbolType == ToleraneTypeConverter.ToGeometricToleranceType(toleranceType));
                }
                else if (toleranceIndex == 1)
                {
                    MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.ToleranceSymbol = MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.ToleranceSymbols
                        .FirstOrDefault(i_Item => i_Item.ToleranceSymbolType == ToleraneTypeConverter.ToGeometricToleranceType(toleranceType));
                }
            });
        }

        /// <summary>
        /// Marks which tolerance symbols the line may offer: IsMatched is true exactly for the
        /// symbols whose numeric type is in validToleranceTypes, and every other symbol of that
        /// line is unmarked.
        /// </summary>
        public void PopulateToleranceTypeCandidates(int toleranceIndex, List<int> validToleranceTypes)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                if (toleranceIndex == 0)
                {
                    foreach (var item in MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.ToleranceSymbols)
                    {
                        item.IsMatched = validToleranceTypes.Contains((int)item.ToleranceSymbolType);
                    }
                }
                else if (toleranceIndex == 1)
                {
                    foreach (var item in MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.ToleranceSymbols)
                    {
                        item.IsMatched = validToleranceTypes.Contains((int)item.ToleranceSymbolType) || item.ToleranceSymbolType == (ToleranceSymbolType)18;
                    }
                }
            });
        }

        public void PerformValidation()
        {
        }

        /// <summary>
        /// A null, empty or whitespace result clears ValidationResult to null. Otherwise the text
        /// is kept, and a level that is not defined in ValidationResultType falls back to 0. For
        /// example, level 99 is stored as (ValidationResultType)0.
        /// </summary>
        public void SetValidationResult(string result, int level)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                MainWindowModel.ValidationResult = !string.IsNullOrWhiteSpace(result)
                    ? new ValidationResult
                    {
                        Content = result,
                        Type = (ValidationResultType)(Enum.IsDefined(typeof(ValidationResultType), level) ? level : 0)
                    }
                    : null;
            });
        }

        /// <summary>
        /// Replaces both format lists with new lists. Each int is cast to DimensionInfoFormatType
        /// without a check, so an unknown number becomes an unnamed enum value.
        /// </summary>
        public void PopulateDimensionInfoFormats(List<int> i_Formats, List<int> i_DefaultFormats)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                MainWindowModel.Formats = i_Formats.Select(i_Format => (DimensionInfoFormatType)i_Format).ToList();
                MainWindowModel.DefaultFormats = i_DefaultFormats.Select(i_Format => (DimensionInfoFormatType)i_Format).ToList();
            });
        }

        /// <summary>
        /// Treats any non-zero int as true, so both 1 and -1 turn the dimension info display on.
        /// </summary>
        public void SetDimensionInforDisplay(int i_IsDisplay)
        {
            InvokeWithoutRaisingEvent(() => MainWindowModel.IsDisplayDimInfo = i_IsDisplay != 0);
        }

        /// <summary>
        /// Only the two values checked here are stored as the size symbol. Any other value leaves
        /// SizeSymbol as it was and hides the symbol by setting HasSymbol to false. An accepted
        /// value does not set HasSymbol back to true; SetSizeVisualState controls that.
        /// </summary>
        public void SetSizeSymbol(int i_Val)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                if (i_Val == 9670 || i_Val == 9663)
                {
                    MainWindowModel.SizeEditorModel.SizeSymbol = (SizeSymbolType)i_Val;
                    return;
                }
                MainWindowModel.SizeEditorModel.HasSymbol = false;
            });
        }

        public void SetSizeNominal(string i_Val)
        {
            InvokeWithoutRaisingEvent(() => MainWindowModel.SizeEditorModel.Nominal = i_Val);
        }

        public void SetSizeFeatureCount(string i_Val)
        {
            InvokeWithoutRaisingEvent(() => MainWindowModel.SizeEditorModel.FeatureCount = i_Val);
        }

        /// <summary>
        /// Writes the three visibility flags directly, outside InvokeWithoutRaisingEvent. A later
        /// SetSizeSymbol with an unaccepted value can still turn HasSymbol off again.
        /// </summary>
        public void SetSizeVisualState(bool i_IsSizeVisible, bool i_IsSizeSymbolVisible, bool i_IsSizeNominalVisible)
        {
            MainWindowModel.HasSize = i_IsSizeVisible;
            MainWindowModel.SizeEditorModel.HasNominal = i_IsSizeNominalVisible;
            MainWindowModel.SizeEditorModel.HasSymbol = i_IsSizeSymbolVisible;
        }

        public void SetSizePlusTol(string i_Val)
        {
            InvokeWithoutRaisingEvent(() => MainWindowModel.SizeEditorModel.PlusTol = i_Val);
        }

        public void SetSizeMinusTol(string i_Val)
        {
            InvokeWithoutRaisingEvent(() => MainWindowModel.SizeEditorModel.MinusTol = i_Val);
        }

        /// <summary>
        /// Adds an axis unless one with the same Feature and Name already exists, in which case the
        /// call changes nothing. Each Has flag is true when its text is non-empty. IsMatched is
        /// true only when the axis belongs to the current SelectedAxisFeature; with no selection,
        /// the lifted comparison with null gives false.
        /// </summary>
        public void CreateAxis(ulong i_Feature, bool i_Reported, string i_Name, string i_Nominal, string i_MinusTol, string i_PlusTol, bool i_UpdateToFeature)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                if (MainWindowModel.Nominals.FirstOrDefault(i_Item => i_Item.Feature == i_Feature && i_Item.Name == i_Name) != null)
                {
                    return;
                }
                var axis = new AxisItem
                {
                    Feature = i_Feature,
                    IsReported = i_Reported,
                    IsDatumAxis = i_UpdateToFeature,
                    Nominal = i_Nominal,
                    HasNominal = !string.IsNullOrEmpty(i_Name),
                    PlusTol = i_PlusTol,
                    HasPlusTol = !string.IsNullOrEmpty(i_PlusTol),
                    MinusTol = i_MinusTol,
                    HasMinusTol = !string.IsNullOrEmpty(i_MinusTol),
                    Name = i_Name
                };
                axis.IsMatched = i_Feature == MainWindowModel.SelectedAxisFeature?.Feature;
                // Subscribing here lets edits made on the axis in the window reach
                // MainWindowModel.OnAxisChanged. UpdateAxis reuses the object, so it does not
                // subscribe again.
                axis.OnAxisChanged += MainWindowModel.OnAxisChanged;
                MainWindowModel.Nominals.Add(axis);
            });
        }

        /// <summary>
        /// i_AxisIndex counts only the axes of i_Feature, in their order in Nominals. For example,
        /// with two axes for the feature, index 1 updates the second one and index 2 fails the
        /// Count &lt; index + 1 test, so nothing changes. Every field is overwritten, as in
        /// CreateAxis.
        /// </summary>
        public void UpdateAxis(ulong i_Feature, int i_AxisIndex, bool i_Reported, string i_Name, string i_Nominal, string i_MinusTol, string i_PlusTol, bool i_UpdateToFeature)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                var axes = MainWindowModel.Nominals.Where(i_Item => i_Item.Feature == i_Feature).ToList();
                if (axes.Count < i_AxisIndex + 1)
                {
                    return;
                }
                var axis = axes[i_AxisIndex];
                axis.IsReported = i_Reported;
                axis.IsDatumAxis = i_UpdateToFeature;
                axis.Nominal = i_Nominal;
                axis.HasNominal = !string.IsNullOrEmpty(i_Name);
                axis.PlusTol = i_PlusTol;
                axis.HasPlusTol = !string.IsNullOrEmpty(i_PlusTol);
                axis.MinusTol = i_MinusTol;
                axis.HasMinusTol = !string.IsNullOrEmpty(i_MinusTol);
                axis.Name = i_Name;
                axis.IsMatched = i_Feature == MainWindowModel.SelectedAxisFeature?.Feature;
            });
        }

        /// <summary>
        /// The matches are copied with ToList before any removal, because removing items while a
        /// live Where query is still enumerating the same collection would make the enumeration
        /// throw.
        /// </summary>
        public void DeleteAxes(ulong i_Feature)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                MainWindowModel.Nominals.Where(i_Item => i_Item.Feature == i_Feature).ToList().ForEach(i_Item => MainWindowModel.Nominals.Remove(i_Item));
            });
        }

        /// <summary>
        /// Removes every axis of every feature; the nominal-feature list is left as it is.
        /// </summary>
        public void ClearAxes()
        {
            InvokeWithoutRaisingEvent(() => MainWindowModel.Nominals.Clear());
        }

        /// <summary>
        /// The three per-unit text values are stored as given, without parsing or range checks.
        /// </summary>
        public void SetPerunitWidth(string i_Val)
        {
            InvokeWithoutRaisingEvent(() => MainWindowModel.PerUnitEntity.Width = i_Val);
        }

        public void SetPerunitLength(string i_Val)
        {
            InvokeWithoutRaisingEvent(() => MainWindowModel.PerUnitEntity.Length = i_Val);
        }

        public void SetPerunitTolerance(string i_Val)
        {
            InvokeWithoutRaisingEvent(() => MainWindowModel.PerUnitEntity.Tolerance = i_Val);
        }

        /// <summary>
        /// Both the shape here and the state below are cast from int without an enum check.
        /// </summary>
        public void SetPerunitShape(int i_Val)
        {
            InvokeWithoutRaisingEvent(() => MainWindowModel.PerUnitEntity.Shape = (PerunitShapeType)i_Val);
        }

        public void SetToleranceState(int i_Val)
        {
            InvokeWithoutRaisingEvent(() => MainWindowModel.ToleranceState = (ToleranceStateTypes)i_Val);
        }

        /// <summary>
        /// Writes both lines' boundary visibility at once, outside InvokeWithoutRaisingEvent.
        /// </summary>
        public void SetToleranceBoundaryVisualState(bool i_Line1HasBoundary, bool i_Line2HasBoundary)
        {
            MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.Zone.HasBoundary = i_Line1HasBoundary;
            MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.Zone.HasBoundary = i_Line2HasBoundary;
        }

        /// <summary>
        /// A value that is not defined in BoundarySymbolType becomes 0 before the write. The check
        /// runs outside the wrapper, so the lambda already sees the corrected value. A tolerance
        /// index other than 0 or 1 changes nothing.
        /// </summary>
        public void SetToleranceBoundary(int i_Boundary, int i_ToleranceIndex)
        {
            if (!Enum.IsDefined(typeof(BoundarySymbolType), i_Boundary))
            {
                i_Boundary = 0;
            }
            InvokeWithoutRaisingEvent(() =>
            {
                switch (i_ToleranceIndex)
                {
                    case 0:
                        MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.Zone.BoundarySymbol = (BoundarySymbolType)i_Boundary;
                        break;
                    case 1:
                        MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.Zone.BoundarySymbol = (BoundarySymbolType)i_Boundary;
                        break;
                }
            });
        }

        /// <summary>
        /// Selects the zone symbol whose numeric type equals i_Zone. Unlike SetToleranceType, an
        /// unknown zone keeps the current ZoneSymbol instead of setting it to null.
        /// </summary>
        public void SetToleranceZone(int i_Zone, int i_ToleranceIndex)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                switch (i_ToleranceIndex)
                {
                    case 0:
                        var line1Zone = MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.Zone.ZoneSymbols.FirstOrDefault(i_Item => (int)i_Item.ZoneSymbolType == i_Zone);
                        if (line1Zone != null)
                        {
                            MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.Zone.ZoneSymbol = line1Zone;
                        }
                        break;
                    case 1:
                        var line2Zone = MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.Zone.ZoneSymbols.FirstOrDefault(i_Item => (int)i_Item.ZoneSymbolType == i_Zone);
                        if (line2Zone != null)
                        {
                            MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.Zone.ZoneSymbol = line2Zone;
                        }
                        break;
                }
            });
        }

        /// <summary>
        /// IsMatched becomes true exactly for the line's zone symbols listed in i_Zones; the rest
        /// are unmarked. An empty list unmarks all of them.
        /// </summary>
        public void PopulateToleranceZones(List<int> i_Zones, int i_ToleranceIndex)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                if (i_ToleranceIndex == 0)
                {
                    foreach (var item in MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.Zone.ZoneSymbols)
                    {
                        item.IsMatched = i_Zones.Contains((int)item.ZoneSymbolType);
                    }
                }
                else if (i_ToleranceIndex == 1)
                {
                    foreach (var item in MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.Zone.ZoneSymbols)
                    {
                        item.IsMatched = i_Zones.Contains((int)item.ZoneSymbolType);
                    }
                }
            });
        }

        /// <summary>
        /// Hands the datums to the datum-definition view model together with a callback. The
        /// callback refreshes the datum feature names against the model's ListItems; when it runs
        /// is decided by PopulateDatums.
        /// </summary>
        public void PopulateDatums(List<DatumViewItem> i_Datums)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                MainWindowModel.DatumDefinitionViewModel.PopulateDatums(i_Datums, () =>
                {
                    RefreshFeatureNameHelper.RefershDatumFeatureName(MainWindowModel.DatumDefinitionViewModel.Datums, MainWindowModel.ListItems);
                });
            });
        }

        public void SetDiaplayedName(string displayedName)
        {
            InvokeWithoutRaisingEvent(() => MainWindowModel.DatumDefinitionViewModel.CalculatedName = displayedName);
        }

        public void SetDatum(int toleranceIndex, int segmentIndex, int datumIndex, string datumName)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                if (datumNameSetters.ContainsKey(10 * toleranceIndex + datumIndex))
                {
                    datumNameSetters[10 * toleranceIndex + datumIndex](MainWindowModel, datumName);
                }
                if (datumIndex == 0 || datumIndex == 1)
                {
                    MainWindowModel.PopulateDatumCandidates(toleranceIndex == 0 ? MainWindowModel.Line1XactMeasureEntity : MainWindowModel.Line2XactMeasureEntity);
                }
                // The same rule holds for the segment-state update: 0 means segment 1 and every
                // other index means segment 2.
                if (toleranceIndex == 0)
                {
                    MainWindowModel.UpdateSegment1DatumState();
                }
                else
                {
                    MainWindowModel.UpdateSegment2DatumState();
                }
            });
        }

        /// <summary>
        /// Writes visibility directly, outside InvokeWithoutRaisingEvent; keys missing from the
        /// table are ignored.
        /// </summary>
        public void SetDatumBoundaryVisibility(int toleranceIndex, int segmentIndex, int datumIndex, bool isVisible)
        {
            if (datumBoundaryVisibilitySetters.ContainsKey(10 * toleranceIndex + datumIndex))
            {
                datumBoundaryVisibilitySetters[10 * toleranceIndex + datumIndex](MainWindowModel, isVisible);
            }
        }

        /// <summary>
        /// A value that is not defined in BoundarySymbolType becomes 0 before the table lookup, so
        /// a datum never gets an unnamed boundary symbol.
        /// </summary>
        public void SetDatumBoundary(int toleranceIndex, int segmentIndex, int datumIndex, int boundary)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                if (!Enum.IsDefined(typeof(BoundarySymbolType), boundary))
                {
                    boundary = 0;
                }
                if (datumBoundarySetters.ContainsKey(10 * toleranceIndex + datumIndex))
                {
                    datumBoundarySetters[10 * toleranceIndex + datumIndex](MainWindowModel, boundary);
                }
            });
        }

        /// <summary>
        /// The value 5 is checked first: it sets ZoneType to 1 and the axis to 0, even if 5 is also
        /// defined in PlanarZoneAxis. Other values that are defined in PlanarZoneAxis set ZoneType
        /// to 0 and store that axis. Undefined values change nothing.
        /// </summary>
        public void SetPlanarZoneAxis(int i_Val)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                if (i_Val == 5)
                {
                    MainWindowModel.PlanarZoneDirectionViewModel.ZoneType = (ZoneType)1;
                    MainWindowModel.PlanarZoneDirectionViewModel.PlanarZoneAxis = (PlanarZoneAxis)0;
                    return;
                }
                if (Enum.IsDefined(typeof(PlanarZoneAxis), i_Val))
                {
                    MainWindowModel.PlanarZoneDirectionViewModel.ZoneType = (ZoneType)0;
                    MainWindowModel.PlanarZoneDirectionViewModel.PlanarZoneAxis = (PlanarZoneAxis)i_Val;
                }
            });
        }

        /// <summary>
        /// The three vector components are kept as text; no parsing or normalising happens here.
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
        /// This flag and the work-plane flag below are written directly, outside
        /// InvokeWithoutRaisingEvent.
        /// </summary>
        public void SetHasPlanarZone(bool i_HasPlanarZone)
        {
            MainWindowModel.IsPlanarZoneVisible = i_HasPlanarZone;
        }

        public void SetHasWorkPlane(bool i_HasWorkPlane)
        {
            MainWindowModel.IsWorkPlaneVisible = i_HasWorkPlane;
        }

        /// <summary>
        /// Stores visibility and zone together; the zone int is cast without an enum check.
        /// </summary>
        public void SetRunoutZone(bool isVisible, int val)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                MainWindowModel.HasRunoutZone = isVisible;
                MainWindowModel.RunoutZone = (RunoutZoneType)val;
            });
        }

        /// <summary>
        /// Only 0 and 1 are accepted. Any other value leaves both the radial flag and the direction
        /// unchanged, not just the direction.
        /// </summary>
        public void SetRunoutDirection(bool isVisible, int val)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                if (val >= 0 && val <= 1)
                {
                    MainWindowModel.isEnableRadial = isVisible;
                    MainWindowModel.RunoutDirection = (RunoutDirectionType)val;
                }
            });
        }

        /// <summary>
        /// Only the angle text is stored.
        /// </summary>
        public void SetConeAngle(bool isVisible, string val)
        {
            InvokeWithoutRaisingEvent(() => MainWindowModel.ConeAngle = val);
        }

        public void SetHasProjection(bool i_HasProjection, int i_ToleranceIndex)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                if (i_ToleranceIndex == 0)
                {
                    MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.Zone.HasProjection = i_HasProjection;
                }
                else if (i_ToleranceIndex == 1)
                {
                    MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.Zone.HasProjection = i_HasProjection;
                }
            });
        }

        public void SetHasUnequalZone(bool i_UnequalZone, int i_ToleranceIndex)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                if (i_ToleranceIndex == 0)
                {
                    MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.Zone.HasUnequalZone = i_UnequalZone;
                }
                else if (i_ToleranceIndex == 1)
                {
                    MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.Zone.HasUnequalZone = i_UnequalZone;
                }
            });
        }

        /// <summary>
        /// The symbol int is cast to ProjectionSymbolType without a check; SetUnequalZoneSymbol
        /// does the same with its enum.
        /// </summary>
        public void SetProjection(int i_PprojectionSymbol, int i_ToleranceIndex)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                if (i_ToleranceIndex == 0)
                {
                    MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.Zone.ProjectionSymbol = (ProjectionSymbolType)i_PprojectionSymbol;
                }
                else if (i_ToleranceIndex == 1)
                {
                    MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.Zone.ProjectionSymbol = (ProjectionSymbolType)i_PprojectionSymbol;
                }
            });
        }

        public void SetProjectionLength(string i_ProjectionLength, int i_ToleranceIndex)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                if (i_ToleranceIndex == 0)
                {
                    MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.Zone.ProjectionValue = i_ProjectionLength;
                }
                else if (i_ToleranceIndex == 1)
                {
                    MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.Zone.ProjectionValue = i_ProjectionLength;
                }
            });
        }

        public void SetUnequalZoneValue(string i_Val, int i_ToleranceIndex)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                if (i_ToleranceIndex == 0)
                {
                    MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.Zone.UnequalZoneValue = i_Val;
                }
                else if (i_ToleranceIndex == 1)
                {
                    MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.Zone.UnequalZoneValue = i_Val;
                }
            });
        }

        public void SetUnequalZoneSymbol(int i_UnequalZoneSymbol, int i_ToleranceIndex)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                if (i_ToleranceIndex == 0)
                {
                    MainWindowModel.Line1XactMeasureEntity.FeatCtrlFrameSegment.Zone.UnequalZoneSymbol = (UnequalZoneSymbolType)i_UnequalZoneSymbol;
                }
                else if (i_ToleranceIndex == 1)
                {
                    MainWindowModel.Line2XactMeasureEntity.FeatCtrlFrameSegment.Zone.UnequalZoneSymbol = (UnequalZoneSymbolType)i_UnequalZoneSymbol;
                }
            });
        }

        public void SetDatumBoundarySize(int toleranceIndex, int segmentIndex, int datumIndex, string size)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                if (datumBoundarySizeSetters.ContainsKey(10 * toleranceIndex + datumIndex))
                {
                    datumBoundarySizeSetters[10 * toleranceIndex + datumIndex](MainWindowModel, size);
                }
            });
        }

        /// <summary>
        /// Cast straight to CheckBoxState, with no clamping, unlike the setters below.
        /// </summary>
        public void SetFitToDatum(int val)
        {
            InvokeWithoutRaisingEvent(() => MainWindowModel.FitToDatum = (CheckBoxState)val);
        }

        public void SetPerpToCenterline(int val)
        {
            InvokeWithoutRaisingEvent(() => MainWindowModel.PerpToCenterline = (CheckBoxState)val);
        }

        /// <summary>
        /// Values above 1 are clamped to 1, so 2 is stored as (CheckBoxState)1. Values of 1 or
        /// less, negatives included, pass through unchanged. SetCustomizedDrf and
        /// SetPositionBoundary clamp the same way.
        /// </summary>
        public void SetLocalMaxMin(int val)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                if (val > 1)
                {
                    val = 1;
                }
                MainWindowModel.LocalMaxMin = (CheckBoxState)val;
            });
        }

        public void SetCustomizedDrf(int val)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                if (val > 1)
                {
                    val = 1;
                }
                MainWindowModel.CustomizedDrf = (CheckBoxState)val;
            });
        }

        public void SetPositionBoundary(int val)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                if (val > 1)
                {
                    val = 1;
                }
                MainWindowModel.PositionBoundary = (CheckBoxState)val;
            });
        }

        /// <summary>
        /// Stores alignment visibility and value together; the alignment is cast without an enum
        /// check.
        /// </summary>
        public void SetOutputAlignment(bool isVisible, int align)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                MainWindowModel.HasAlignment = isVisible;
                MainWindowModel.OutputAlignment = (AlignmentType)align;
            });
        }

        /// <summary>
        /// items is matched by substring against each DOF name of the datum cell, with the results
        /// written to IsMatched, as described for the candidates table.
        /// </summary>
        public void PopulateCustomizedDrfCandidates(int toleranceIndex, int datumIndex, string items)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                if (datumCustomizedDrfCandidatesSetters.ContainsKey(10 * toleranceIndex + datumIndex))
                {
                    datumCustomizedDrfCandidatesSetters[10 * toleranceIndex + datumIndex](MainWindowModel, items);
                }
            });
        }

        /// <summary>
        /// Same matching as PopulateCustomizedDrfCandidates, but the results go to IsChecked.
        /// </summary>
        public void PopulateCustomizedDrf(int toleranceIndex, int datumIndex, string items)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                if (datumCustomizedDrfSetters.ContainsKey(10 * toleranceIndex + datumIndex))
                {
                    datumCustomizedDrfSetters[10 * toleranceIndex + datumIndex](MainWindowModel, items);
                }
            });
        }

        /// <summary>
        /// Only 0 to 5 inclusive are stored; any other value leaves the work plane unchanged.
        /// </summary>
        public void SetWorkplane(int val)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                if (val >= 0 && val <= 5)
                {
                    MainWindowModel.Workplane = (WorkplaneType)val;
                }
            });
        }

        /// <summary>
        /// Cast without range checks; the iterate-re-pierce values below are stored as text as
        /// given.
        /// </summary>
        public void SetBestFitAlgorithm(int val)
        {
            InvokeWithoutRaisingEvent(() => MainWindowModel.BestFitAlgorithm = (BestFitAlgorithmType)val);
        }

        public void SetIterateRePierceTolerance(string val)
        {
            InvokeWithoutRaisingEvent(() => MainWindowModel.IterateRePierceTolerance = val);
        }

        public void SetIterateRePierceMaxIterations(string val)
        {
            InvokeWithoutRaisingEvent(() => MainWindowModel.IterateRePierceMaxIterations = val);
        }

        public void SetIterateRePierceEnable(bool val)
        {
            InvokeWithoutRaisingEvent(() => MainWindowModel.IterateRePierceEnable = val);
        }

        /// <summary>
        /// Written directly, outside InvokeWithoutRaisingEvent.
        /// </summary>
        public void SetHasCadModel(bool val)
        {
            MainWindowModel.HasCadModel = val;
        }

        public bool GetIsDatumDefinitionWindowOpen()
        {
            return MainWindowModel.IsDatumDefinitionWindowOpen;
        }

        /// <summary>
        /// Does something only when inIsCadSelection is true. In that case every feature item's
        /// final IsSelected is whether its UniqueID is in inFeaturePtrs, so features left out of
        /// the list are deselected.
        /// </summary>
        public void SelectDatumDefinitionFeatures(List<ulong> inFeaturePtrs, bool inIsCadSelection)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                foreach (var feature in MainWindowModel.DatumDefinitionViewModel.ListItems.OfType<FeatureViewItem>())
                {
                    if (inIsCadSelection)
                    {
                        if (inFeaturePtrs.Contains(feature.UniqueID) && feature.Visibility == Visibility.Visible)
                        {
                            feature.IsSelected = true;
                        }
                        feature.IsSelected = inFeaturePtrs.Contains(feature.UniqueID);
                    }
                }
            });
        }

        /// <summary>
        /// Deselects the first feature item whose UniqueID matches; an unknown ID changes nothing.
        /// </summary>
        public void UnselectDatumDefinitionFeature(ulong inFeaturePtr)
        {
            InvokeWithoutRaisingEvent(() =>
            {
                var feature = MainWindowModel.DatumDefinitionViewModel.ListItems.OfType<FeatureViewItem>().FirstOrDefault(i_Item => i_Item.UniqueID.Equals(inFeaturePtr));
                if (feature != null)
                {
                    feature.IsSelected = false;
                }
            });
        }

        /// <summary>
        /// Tells the base class that this window is not modal.
        /// </summary>
        protected override bool IsModalDialog()
        {
            return false;
        }

        /// <summary>
        /// Makes this service the one that Extensions uses. It then builds a new MainWindowModel,
        /// replacing any earlier one, so values pushed before this call stay in the old model. The
        /// new window gets the same model that the setters write to.
        /// </summary>
        protected override Window GetMainWindow(bool i_IsEditMode)
        {
            Extensions.ViewService = this;
            MainWindowModel = new MainWindowModel { InEditMode = i_IsEditMode };
            return new ExactMeasureGdtViewWindow(MainWindowModel);
        }
    }
}
