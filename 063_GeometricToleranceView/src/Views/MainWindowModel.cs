/*
 * View model behind the geometric tolerance dialog. It holds the feature list and selection, the
 * size editor, the feature control frame editor, datum definitions, descriptions and axis-tab
 * data. Most setters store through the base class's Get/Set and, only when Set reports a change,
 * forward the new value, usually cast to int, to the singleton GeometricToleranceViewService. The
 * constructor wires the shared collections, commands, feature services and sub-editors in a fixed
 * order. Changing StandardType cascades through segments, datums, local size options and feature
 * selection. Size tolerance edits set ValidationResult, which enables or disables OkCommand.
 */
using Garrolor.Metrology.Controls;
using static Garrolor.Metrology.Controls.FeatureControl;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using PcDmisShared;
using System.Windows;
using System.Windows.Input;
using System.Windows.Interop;
using DimensionSharedViews.Helpers;
using DimensionSharedViews.Models;
using GeometricToleranceView.Views;
using GeometricToleranceView.Models;
using System.ComponentModel;
using GeometricToleranceView.Converters;
using DimensionSharedViews.Services;
using DimensionSharedViews.Converters;

namespace GeometricToleranceView.Views
{
    public class MainWindowModel : NotifyPropertyViewModel
    {
        /// <summary>
        /// Full feature list shown to the user. InitializeFeatureServices hands this instance to
        /// FeatureListPopulationService and FeatureSelectionService at construction, so assigning a
        /// new collection afterwards does not reach those services.
        /// </summary>
        public SortableListItemCollection<ListItem> ListItems { get; set; }

        /// <summary>
        /// Holds one filter group with a single filter item tagged FeatureSelectionHelper.Filter
        /// and switched on.
        /// </summary>
        public ObservableCollection<FilterGroup> Filters { get; set; }

        /// <summary>
        /// Currently selected subset of ListItems. OnFeatureSelectionsChanged reads its first item
        /// to pick the size zone symbol and its count for FeatureCount.
        /// </summary>
        public SortableListItemCollection<ListItem> SelectedItems { get; set; }

        public RelayCommand OkCommand { get; set; }

        /// <summary>
        /// Takes the owner window so the dimension info editor opens as its child.
        /// </summary>
        public RelayCommand<Window> EditDimInfoCommand { get; set; }

        public Garrolor.Metrology.Controls.Core.RelayCommand SelectAllCmd { get; set; }

        /// <summary>
        /// Assigned to OnFeatureSelectionsChanged in InitializeCommandHandler; invoking it runs the
        /// full refresh that follows a selection change.
        /// </summary>
        public Action FeatureSelectionsChanged { get; set; }

        /// <summary>
        /// The unit-changed event fires only when Set reports a new value and a handler exists, so
        /// reassigning the same unit raises nothing.
        /// </summary>
        public UnitType UnitType 
        { 
            get { return Get<UnitType>(); } 
            set 
            {
                if (Set(value) && GeometricToleranceViewService.Instance.OnUnitChanged != null)
                {
                    GeometricToleranceViewService.Instance.OnUnitChanged.RaiseEvent((int)value);
                }
            }
        }

        /// <summary>
        /// Follows the same pattern as UnitType: on a real change the output type is raised as its
        /// int value.
        /// </summary>
        public OutputType OutputType 
        { 
            get { return Get<OutputType>(); } 
            set 
            {
                if (Set(value) && GeometricToleranceViewService.Instance.OnOutputChanged != null)
                {
                    GeometricToleranceViewService.Instance.OnOutputChanged.RaiseEvent((int)value);
                }          
            }
        }

        /// <summary>
        /// GDT or Legacy
        /// </summary>
        public GeoTolStandardType StandardType
        {
            get { return Get<GeoTolStandardType>(); }
            set
            {
                // Everything below runs only on an actual change of standard, because each step
                // can clear selections or reset options.
                if (Set(value))
                {
                    // Title is computed from StandardType and has no setter, so its change must be
                    // announced by hand here.
                    RaisePropertyChanged("Title");
                    // GDT offers Normal and RegularB for datum fitting; every other standard also
                    // offers RegularC.
                    DatumFeatureFittingMathTypes = (value == GeoTolStandardType.GDT) ?
                        new List<FeatureFittingMathType>() { FeatureFittingMathType.Normal, FeatureFittingMathType.RegularB }
                        : new List<FeatureFittingMathType>() { FeatureFittingMathType.Normal, FeatureFittingMathType.RegularB, FeatureFittingMathType.RegularC };
                    if (GeometricToleranceViewService.Instance.OnStandardChanged != null)
                    {
                        GeometricToleranceViewService.Instance.OnStandardChanged.RaiseEvent((int)value);
                    }
                    // Local size options depend on the standard. If the current option is no
                    // longer in the refreshed list, it falls back to Max, which raises
                    // OnLocalSizeOptionChanged through the LocalSizeOption setter.
                    GeometricToleranceViewService.Instance.SegmentService.UpdateLocalSizeOptions();
                    if (!this.LocalSizeOptions.Contains(this.LocalSizeOption))
                        this.LocalSizeOption = LocalSizeOption.Max;
                    // Takes a snapshot of the segments with ToList before the updates below run.
                    var AllSegments = this.ViewService.AllFeatCtrlFrameSegments.ToList();
                    if (value == GeoTolStandardType.Legacy)
                    {
                        // The Legacy standard always turns off the editor's customized DRF.
                        // FeatCtrlFrameEditorModel_PropertyChanged reacts to an IsCustomizedDrf
                        // change if the editor raises one.
                        FeatCtrlFrameEditorModel.IsCustomizedDrf = false;
                    }
                    // These three refreshes run before the per-segment loop, so HasCustomizedDrf
                    // read at the end of the loop reflects the new standard.
                    ViewService.SegmentService.UpdateHasAdvancedModifiers();
                    ViewService.SegmentService.UpdateHasCustomizedDrf();
                    ViewService.SegmentService.UpdateHasMediaPoints();
                    foreach (FeatCtrlFrameSegment segment in AllSegments)
                    {
                        segment.DatumA.UpdateAsPerStandard();
                        segment.DatumB.UpdateAsPerStandard();
                        segment.DatumC.UpdateAsPerStandard();
                        segment.Zone.UpdateGeoTolStandardType();
                        // Datums show as customized only when the editor both allows
                        // (HasCustomizedDrf) and enables (IsCustomizedDrf) it, and all three
                        // datums of a segment get the same value.
                        segment.DatumA.IsCustomizedDrf = segment.DatumB.IsCustomizedDrf = segment.DatumC.IsCustomizedDrf = this.FeatCtrlFrameEditorModel.HasCustomizedDrf && this.FeatCtrlFrameEditorModel.IsCustomizedDrf;
                    }
                    List<FeatureViewItem> selectedFeatures = this.SelectedItems.OfType<FeatureViewItem>().ToList();
                    // Only the first selected feature is checked against the new standard. If it
                    // is not allowed, the whole selection is cleared; otherwise only feature
                    // visibility is refreshed.
                    if (selectedFeatures.Count > 0 && !this.ViewService.IsFeatureAllowed(selectedFeatures.First().UniqueID))
                    {
                        this.ClearFeatureSelections();
                    }
                    else
                    {
                        ViewService.FeatureSelectionService.UpdateFeaturesVisibility();
                    }
                    // Recomputes the match state of every tolerance symbol in every frame under
                    // the new standard.
                    foreach (FeatCtrlFrame featCtrl in FeatCtrlFrameEditorModel.FeatureControlFrames)
                    {
                        foreach (ToleranceSymbolViewItem t in featCtrl.ToleranceSymbols)
                        {
                            ViewService.SegmentService.UpdateIsMatched(t);
                        }
                    }

                }
            }
        }

        public ToleranceSpecificationModeType? ToleranceSpecificationMode
        {
            get { return Get<ToleranceSpecificationModeType>(); }
            set
            {
                // Reacts only to a real change of mode.
                if (Set(value))
                {
                    // Only the Legacy standard switches the size editor between a tolerance code
                    // and plus/minus values.
                    if (this.StandardType == GeoTolStandardType.Legacy)
                    {
                        SizeEditorModel.HasToleranceCode = value == ToleranceSpecificationModeType.TOLERANCE_CODE_MODE;
                        // Exactly one of the two modes is active: HasMinusPlusTol is always the
                        // opposite of HasToleranceCode.
                        SizeEditorModel.HasMinusPlusTol = !SizeEditorModel.HasToleranceCode;

                        var selectedFeatures = this.SelectedItems.OfType<FeatureViewItem>().ToList();
                        // When the mode changes and no code is set yet but features are selected,
                        // the code defaults to "H7" and that default is announced like a user
                        // edit.
                        if (SizeEditorModel.ToleranceCode == "" && selectedFeatures.Count > 0)
                        {
                            string value1 = "H7";
                            this.SizeEditorModel.ToleranceCode = value1;
                            GeometricToleranceViewService.Instance.OnToleranceCodeChanged?.RaiseEvent(value1);
                        }
                    }
                    if (GeometricToleranceViewService.Instance.OnToleranceSpecificationModeChanged != null)
                    {
                        // The mode is forwarded as its int value whatever the standard is.
                        GeometricToleranceViewService.Instance.OnToleranceSpecificationModeChanged.RaiseEvent((int)value.Value);
                    }
                }
            }
        }

        public int? ArrowDensity
        {
            get { return Get<int?>(); }
            set
            {
                if (Set(value) && GeometricToleranceViewService.Instance.OnArrowDensityChanged != null)
                {
                    // A cleared density (null) is forwarded as 0.
                    GeometricToleranceViewService.Instance.OnArrowDensityChanged.RaiseEvent(value == null ? 0 : value.Value);
                }
            }
        }

        /// <summary>
        /// Offered datum fitting types. The constructor starts it empty and the StandardType setter
        /// replaces it with a new list.
        /// </summary>
        public List<FeatureFittingMathType> DatumFeatureFittingMathTypes
        {
            get { return Get<List<FeatureFittingMathType>>(); }
            set { Set(value); }
        }

        public FeatureFittingMathType DatumFeatureFittingMathType
        {
            get { return Get<FeatureFittingMathType>(); }

            set
            {
                // Forwarded as int on each real change.
                if (Set(value))
                {
                    (GeometricToleranceViewService.Instance.OnDatumFeatureFittingMathTypeChanged).RaiseEvent((int)value);
                }
            }
        }

        /// <summary>
        /// Flag set from outside the shown methods.
        /// </summary>
        public bool HasDatumFeatureFittingMathType
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        /// <summary>
        /// The constructor fills this with Normal and RegularB.
        /// </summary>
        public List<FeatureFittingMathType> ConsideredFeatureFittingMathTypes
        {
            get { return Get<List<FeatureFittingMathType>>(); }
            set { Set(value); }
        }

        public FeatureFittingMathType ConsideredFeatureFittingMathType
        {
            get { return Get<FeatureFittingMathType>(); }

            set
            {
                if (Set(value))
                {
                    (GeometricToleranceViewService.Instance.OnConsideredFeatureFittingMathTypeChanged).RaiseEvent((int)value);
                }
            }
        }

        /// <summary>
        /// Refreshed in OnFeatureSelectionsChanged from ViewService.HasFeatureMathType().
        /// </summary>
        public bool HasConsideredFeatureFittingMathType
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        /// <summary>
        /// The constructor fills this with Normal and RegularB.
        /// </summary>
        public List<FeatureFittingMathType> ToleranceZoneMathTypes
        {
            get { return Get<List<FeatureFittingMathType>>(); }
            set { Set(value); }
        }

        public FeatureFittingMathType ToleranceZoneMathType
        {
            get { return Get<FeatureFittingMathType>(); }

            set
            {
                if (Set(value))
                {
                    (GeometricToleranceViewService.Instance.OnTolerancedZoneMathTypeChanged).RaiseEvent((int)value);
                }
            }
        }

        public bool HasToleranceZoneMathType
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        /// <summary>
        /// When false, OkCommandHandler clears the tolerances and analysis options before raising
        /// the dialog OK event.
        /// </summary>
        public bool InEditMode
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        public string SearchID
        {
            get { return Get<string>(); }
            set { Set(value); }
        }   
        
        public string ID
        {
            get { return Get<string>(); }
            set
            {
                // Forwards the new ID only when it differs and a handler is attached.
                if (Set(value) && (GeometricToleranceViewService.Instance.OnIDChanged != null))
                {
                    GeometricToleranceViewService.Instance.OnIDChanged.RaiseEvent(value);
                }
            }
        }

        /// <summary>
        /// OkCommand's CanExecute reads this value's Type, so each change re-queries the command.
        /// The null check covers assignments made before InitializeCommandHandler creates
        /// OkCommand.
        /// </summary>
        public ValidationResult ValidationResult
        {
            get { return Get<ValidationResult>(); }
            set 
            {
                if (Set(value) && OkCommand != null)
                {
                    OkCommand.RaiseCanExecuteChanged();
                }
            }
        }

        /// <summary>
        /// This setter and the five note and visibility setters below share one pattern: store the
        /// value and, if it changed, make OkCommand re-query its CanExecute.
        /// </summary>
        public string InterpretationNotesText
        {
            get { return Get<string>(); }
            set
            {
                if (Set(value) && OkCommand != null)
                {
                    OkCommand.RaiseCanExecuteChanged();
                }
            }
        }

        public bool InterpretationNotesTextIsVisible
        {
            get { return Get<bool>(); }
            set
            {
                if (Set(value) && OkCommand != null)
                {
                    OkCommand.RaiseCanExecuteChanged();
                }
            }
        }

        public string DatumNotesText
        {
            get { return Get<string>(); }
            set
            {
                if (Set(value) && OkCommand != null)
                {
                    OkCommand.RaiseCanExecuteChanged();
                }
            }
        }

        public bool DatumNotesTextIsVisible
        {
            get { return Get<bool>(); }
            set
            {
                if (Set(value) && OkCommand != null)
                {
                    OkCommand.RaiseCanExecuteChanged();
                }
            }
        }

        public bool LinkToDFDocumentationIsVisible
        {
            get { return Get<bool>(); }
            set
            {
                if (Set(value) && OkCommand != null)
                {
                    OkCommand.RaiseCanExecuteChanged();
                }
            }
        }

        public bool LinkToCommonDatumsIsVisible
        {
            get { return Get<bool>(); }
            set
            {
                if (Set(value) && OkCommand != null)
                {
                    OkCommand.RaiseCanExecuteChanged();
                }
            }
        }

        /// <summary>
        /// Each read of this getter builds a new command. Its action posts message 869 with the
        /// help id as the last argument to the handle returned by WindowInteropHelper.Owner for the
        /// application's main window. PostMessage queues the message and does not wait for it to be
        /// handled.
        /// </summary>
        public ICommand GoToCommonDatumsHelp
        {
            get
            {
                return new RelayCommand(() =>
                {
                    long helpId = 524326L;
                    WindowInteropHelper helper = new WindowInteropHelper(Application.Current.MainWindow);
                    NativeMethods.PostMessage(helper.Owner, 869, IntPtr.Zero, new IntPtr(helpId));
                });
            }
        }

        /// <summary>
        /// Same posting mechanism as GoToCommonDatumsHelp, with a different help id.
        /// </summary>
        public ICommand GoToLineInterpretationHelp
        {
            get
            {
                return new RelayCommand(() =>
                {
                    long helpId = 524321L;
                    WindowInteropHelper helper = new WindowInteropHelper(Application.Current.MainWindow);
                    NativeMethods.PostMessage(helper.Owner, 869, IntPtr.Zero, new IntPtr(helpId));
                });
            }
        }

        /// <summary>
        /// Same posting mechanism, with the help id for the datum-toleranced topic.
        /// </summary>
        public ICommand GoToDatumTolerancedHelp
        {
            get
            {
                return new RelayCommand(() =>
                {
                    long helpId = 524327L;
                    WindowInteropHelper helper = new WindowInteropHelper(Application.Current.MainWindow);
                    NativeMethods.PostMessage(helper.Owner, 869, IntPtr.Zero, new IntPtr(helpId));
                });
            }
        }

        /// <summary>
        /// Same posting mechanism, with the help id used for the DF documentation link.
        /// </summary>
        public ICommand GoToDFDocumentation
        {
            get
            {
                return new RelayCommand(() =>
                {
                    long helpId = 524323L;
                    WindowInteropHelper helper = new WindowInteropHelper(Application.Current.MainWindow);
                    NativeMethods.PostMessage(helper.Owner, 869, IntPtr.Zero, new IntPtr(helpId));
                });
            }
        }

        public bool IsShowNoCadTip
        {
            get { return Get<bool>(); }
            set
            {
                Set(value);
            }
        }

        public bool IsDisplayDimInfo
        {
            get { return Get<bool>(); }
            set
            {
                // Forwards the flag as 1 or 0.
                if (Set(value) && GeometricToleranceViewService.Instance.OnDimensionInfoDisplayChanged != null)
                {
                    GeometricToleranceViewService.Instance.OnDimensionInfoDisplayChanged.RaiseEvent(value ? 1 : 0);
                }
            }
        }

        public bool HasSize
        {
            get { return Get<bool>(); }
            set
            {
                Set(value);
            }
        }

        public SizeEditorModel SizeEditorModel
        {
            get { return Get<SizeEditorModel>(); }
            set
            {
                // The old code is read before Set replaces the editor, because afterwards
                // SizeEditorModel returns the new instance. On the first assignment the old code
                // is null.
                string oldCode = SizeEditorModel?.ToleranceCode;
                if (Set(value))
                {
                    // Raises only when the code differs. For example, going from "H7" to "H8"
                    // raises "H8", while a new editor that also holds "H7" raises nothing. The
                    // constructor attaches SizeEditorModelPropertyChanged to the instance it
                    // creates.
                    if (oldCode != value.ToleranceCode && GeometricToleranceViewService.Instance.OnToleranceCodeChanged != null)
                    {
                        GeometricToleranceViewService.Instance.OnToleranceCodeChanged.RaiseEvent(value.ToleranceCode);
                    }
                }
            }
        }

        public AlignmentType OutputAlignment
        {
            get { return Get<AlignmentType>(); }
            set
            {
                if (Set(value))
                {
                    // Forwards the new alignment as an int.
                    ViewService.OnOutputAlignmentChanged.RaiseEvent((int)OutputAlignment);
                }
            }
        }

        public bool HasOutputAlignment
        {
            get { return Get<bool>(); }
            set
            {
                Set(value);
            }
        }

        public bool HasReportDatumSize
        {
            get { return Get<bool>(); }
            set
            {
                Set(value);
            }
        }

        public AxisFeature SelectedAxisFeature
        {
            get { return Get<AxisFeature>(); }
            set
            {
                if (Set(value))
                {
                    // Clearing the selection resets IsMatched on every axis in Nominals. A
                    // non-null selection instead raises the selected feature to the view service.
                    if (SelectedAxisFeature == null)
                    {
                        foreach (var axis in Nominals)
                        {
                            axis.IsMatched = false;
                        }
                    }
                    else
                    {
                        this.ViewService.OnSelectedAxisFeatureChanged.RaiseEvent(value.Feature);
                    }
                }
            }
        }

        public bool HasAxesTab
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        public bool IterateRePierceEnable
        {
            get { return Get<bool>(); }
            set
            {
                if (Set(value))
                {
                    // Forwards the new flag as a bool.
                    ViewService.OnIsIterateRepierceCADChanged.RaiseEvent(value);
                }
            }
        }

        public bool HasIterateRePierce
        {
            get { return Get<bool>(); }
            set
            {
                Set(value);
            }
        }

        public bool UnrequiredIterateRepierce
        {
            get { return Get<bool>(); }
            set
            {
                Set(value);
            }
        }

        public FeatCtrlFrameEditorModel FeatCtrlFrameEditorModel
        {
            get { return Get<FeatCtrlFrameEditorModel>(); }
            set { Set(value); }
        }

        public WorkplaneType Workplane
        {
            get { return Get<WorkplaneType>(); }
            set 
            {
                if (Set(value))
                {
                    // Shares its event with the IsLengthRatherThanWidth branch of
                    // FeatCtrlFrameEditorModel_PropertyChanged, which raises 1 or 0 on the same
                    // channel.
                    ViewService.OnWorkplaneOrLengthVersusWidthChanged.RaiseEvent((int)Workplane);
                }
            }
        }

        public List<LocalSizeOption> LocalSizeOptions
        {
            get { return Get<List<LocalSizeOption>>(); }
            set { Set(value); }
        }

        public LocalSizeOption LocalSizeOption
        {
            get { return Get<LocalSizeOption>(); }
            set
            {
                if (Set(value))
                {
                    // Raised as int. The StandardType setter may reset this to Max when the
                    // current option stops being offered.
                    ViewService.OnLocalSizeOptionChanged.RaiseEvent((int)LocalSizeOption);
                }
            }
        }

        public OffOnType ReportDatumSize
        {
            get { return Get<OffOnType>(); }
            set
            {
                if (Set(value))
                {
                    // Forwarded as a bool. Only datum axes in Nominals then have IsReported set to
                    // match: On gives true, Off gives false.
                    ViewService.OnReportDatumSizeChanged.RaiseEvent(value == OffOnType.On);
                    foreach(var axis in Nominals.Where(n => n.IsDatumAxis))
                    {
                        axis.IsReported = value == OffOnType.On;
                    }
                }
            }
        }

        public bool HasWorkPlane 
        { 
            get { return Get<bool>(); }
            set { Set(value); }
        }
        
        public bool HasLengthVersusWidth 
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        public bool HasLocalSizeOption
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }

        /// <summary>
        /// Command used to respond to the tolerance value changed event coming from the Segment view.
        /// This is not within a Segment context because the Segments are sub view models of a larger context
        /// so the Segment structure is not strictly 1..N segments, so we must work with the 3 combined.
        /// </summary>
        public RelayCommand<Segment> ToleranceValueChangedCommand
        {
            get;
            set;
        }

        /// <summary>
        /// Command used to respond to the zone edited
        /// </summary>
        public RelayCommand<Segment> ZoneChangedCommand
        {
            get;
            set;
        }
        /// <summary>
        /// Command used to respond to the boundary edited
        /// </summary>
        public RelayCommand<Segment> BoundaryChangedCommand
        {
            get;
            set;
        }

        public RelayCommand<FeatCtrlFrame> ToleranceSymbolChangedCommand 
        { 
            get; 
            set; 
        }

        /// <summary>
        /// Adds an empty description through AddDescription, so the addition is also raised to the
        /// view service.
        /// </summary>
        public RelayCommand AppendDescriptionCommand { get; set; }

        public RelayCommand<Description> DeleteDescriptionCommand { get; set; }

        public ObservableCollection<Description> Descriptions { get; set; }

        public bool IsDescriptionsReported
        {
            get { return Get<bool>(); }
            set
            {
                if (Set(value))
                {
                    // Forwarded as a bool on each real change.
                    ViewService.OnIsDescriptionReportedChanged.RaiseEvent(value);
                }
            }
        }

        public string Title
        {
            // Built on each read. The standard is rendered through the TypeConverter registered
            // for GeoTolStandardType, so the shown text depends on that converter rather than on
            // the raw enum value.
            get
            {
                return $"{PcDmisShared.Properties.Resources.GeometricToleranceWindowTitle} - {PcDmisShared.Properties.Resources.GdtStandard} " +
                    $"{TypeDescriptor.GetConverter(typeof(GeoTolStandardType)).ConvertToString(StandardType)}";
            }
        }

        /// <summary>
        /// Formats are sent by DimInfoOkCommand, and DefaultFormats by DimInfoDefaultCommand.
        /// </summary>
        public List<DimensionInfoFormatType> Formats
        {
            get { return Get<List<DimensionInfoFormatType>>(); }
            set { Set(value); }
        }

        public List<DimensionInfoFormatType> DefaultFormats { get; set; }

        public RelayCommand DimInfoOkCommand { get; set; }

        public RelayCommand DimInfoCancelCommand { get; set; }

        public RelayCommand DimInfoDefaultCommand { get; set; }

        public DatumDefinitionViewModel DatumDefinitionViewModel 
        { 
            get { return Get<DatumDefinitionViewModel>(); }
            set { Set(value); }
        }

        /// <summary>
        /// A single instance is shared with every PlanarZoneDirectionWindow opened by
        /// EditPLanarZoneCmd, so values persist between openings.
        /// </summary>
        public PlanarZoneDirectionViewModel PlanarZoneDirectionViewModel { get; } = new PlanarZoneDirectionViewModel();

        public ObservableCollection<AnalysisOption> AnalysisOptions { get; set; } = new ObservableCollection<AnalysisOption>();

        /// <summary>
        /// Both delegates default to empty lambdas, so invoking them before another handler is
        /// assigned does nothing instead of throwing.
        /// </summary>
        public Action UpdateCanMove { get; set; } = () => { };

        public Action ClearFeatureSelections { get; set; } = () => { };

        /// <summary>
        /// Axis Tab's Feature List
        /// </summary>
        public ObservableCollection<AxisFeature> FeaturesForNominal { get; set; } = new ObservableCollection<AxisFeature>();

        /// <summary>
        /// Axis Tab Item
        /// </summary>
        public ObservableCollection<AxisItem> Nominals { get; set; } = new ObservableCollection<AxisItem>();

        /// <summary>
        /// Order matters here. The collections and DatumDefinitionViewModel must exist before
        /// InitializeFeatureServices passes them to the services. FeatCtrlFrameEditorModel must
        /// exist before InitializeDatums walks its frames. InitializeCommandHandler must create
        /// OkCommand before the size editor can fire tolerance changes.
        /// </summary>
        public MainWindowModel()
        {
            this.SelectedItems = new SortableListItemCollection<ListItem>();
            Filters = new ObservableCollection<FilterGroup>()
            {
                new FilterGroup()
                {
                    Filters = new ObservableCollection<ListItem>()
                    {
                        new ListItem()
                        {
                            Tags = new List<int>() { FeatureSelectionHelper.Filter },
                            FilterIsOn = true,
                        }
                    }
                }
            };
            this.ListItems = new SortableListItemCollection<ListItem>();

            // Validation callbacks are method groups on the view service singleton, so the datum
            // dialog asks that service about sizes, pattern features, common-datum candidates and
            // ID uniqueness.
            DatumDefinitionViewModel = new DatumDefinitionViewModel 
            { 
                InEditMode = false,
                IsSameSize = ViewService.IsSameSizeForDatDefDialog,
                IsFeatureAllowedForPatternDatum = ViewService.IsFeatureAllowedForPatternDatum,
                IsValidCandidatesForCommonDatum = ViewService.IsValidCandidatesForCommonDatum,
                IsUniqueDatumId = ViewService.IsUniqueDatumId,
            };
            // Keeps feature names in ListItems in step with datums added to or removed from the
            // datum definition dialog.
            DatumDefinitionViewModel.Datums.CollectionChanged += DatumDefDatums_CollectionChanged;
            InitializeCommandHandler();
            InitializeFeatureServices();
            FeatCtrlFrameEditorModel = new FeatCtrlFrameEditorModel
            { 
                NewToleranceCmd = new RelayCommand(OnNewTolerance),
                DeleteSegmentCmd = new RelayCommand(OnDeleteSegment),
                EditPLanarZoneCmd = new RelayCommand<Window>((inWindow) => 
                { 
                    // If any segment in any frame has a per-unit entity, the window is titled as a
                    // unit orientation editor; otherwise it is titled as a tolerance zone
                    // orientation editor.
                    bool isForPerUnit = this.FeatCtrlFrameEditorModel.FeatureControlFrames.Any(f => f.Segments.Any(s => s.PerUnitEntity != null));
                    PlanarZoneDirectionWindow planarZoneDirectionWindow = new PlanarZoneDirectionWindow(this.PlanarZoneDirectionViewModel)
                    {
                        Owner = inWindow,
                        Title = isForPerUnit ? PcDmisShared.Properties.Resources.UnitOrientation : PcDmisShared.Properties.Resources.ToleranceZoneOrientation
                    };
                    // Opened modally, so the command returns only after the window closes.
                    planarZoneDirectionWindow.ShowDialog();
                })
            };
            FeatCtrlFrameEditorModel.PropertyChanged += FeatCtrlFrameEditorModel_PropertyChanged;

            // Size tolerance validation is delegated to the view service's ValidationService.
            SizeEditorModel = new SizeEditorModel 
            { 
                UpperToleranceValidate = (upperTol) => ViewService.ValidationService.IsSizeUpperToleranceValid(upperTol),
                LowerToleranceValidate = (lowerTol) => ViewService.ValidationService.IsSizeLowerToleranceValid(lowerTol) 
            };
            SizeEditorModel.PropertyChanged += SizeEditorModelPropertyChanged;
            // Size editing stays hidden until something sets HasSize.
            HasSize = false;

            InitializeDatums();
            // A default ValidationResult is not of type Error, so OkCommand starts enabled.
            this.ValidationResult = new ValidationResult();
            this.LocalSizeOptions = new List<LocalSizeOption>();
            this.DatumFeatureFittingMathTypes = new List<FeatureFittingMathType>();
            this.ConsideredFeatureFittingMathTypes = new List<FeatureFittingMathType>() { FeatureFittingMathType.Normal, FeatureFittingMathType.RegularB };
            this.ToleranceZoneMathTypes = new List<FeatureFittingMathType>() { FeatureFittingMathType.Normal, FeatureFittingMathType.RegularB };
            this.Descriptions = new ObservableCollection<Description>();
            this.AppendDescriptionCommand = new RelayCommand(() => this.AddDescription(""));
            this.DeleteDescriptionCommand = new RelayCommand<Description>((desc) =>
            {
                // The index is taken before Remove, because afterwards the description is no
                // longer in the list. The delete path raises with 0, AddDescription with 1 and
                // text edits with 2.
                var index = this.Descriptions.IndexOf(desc);
                this.Descriptions.Remove(desc);
                ViewService.OnDescriptionChanged.RaiseEvent(0, index, "");
            });
        }

        /// <summary>
        /// Creates a description, wires its callbacks, appends it and raises its addition together
        /// with its index in Descriptions.
        /// </summary>
        public void AddDescription(string desc)
        {
            Description des = new Description { Text = desc };
            des.TextChanged = (val) =>
            {
                // The index is looked up when the text changes, not when the description is
                // created, so deletions before it are reflected.
                ViewService.OnDescriptionChanged.RaiseEvent(2, this.Descriptions.IndexOf(des), des.Text);
            };
            des.IsSelectedChanged = (sender, val) =>
            {
                // Keeps at most one description selected. For example, selecting the second of
                // three sets the first and third to false. A deselection changes nothing else.
                if (val)
                {
                    foreach (var d in this.Descriptions)
                    {
                        d.IsSelected = d == sender;
                    }
                }
            };
            Descriptions.Add(des);
            // Raised after Add, so the index is the last position in the list.
            ViewService.OnDescriptionChanged.RaiseEvent(1, this.Descriptions.IndexOf(des), des.Text);
        }

        public void ResetDescriptions()
        {
            // Clears the list without raising any description events.
            this.Descriptions.Clear();
        }

        /// <summary>
        /// Update 'IsAdvancedModifier' property of 'FeatCtrlFrameEditorModel'
        /// </summary>
        public void UpdateIsAdvancedModifier()
        {
            // Only the first segment decides the advanced-modifier state.
            FeatCtrlFrameSegment segment = ViewService.GetSegment(0);
            //If segement is null don't show Advanced Modifier
            if (segment == null)
            {
                // With no segment, the advanced modifiers and the customized DRF are all turned
                // off.
                FeatCtrlFrameEditorModel.IsAdvancedModifiers = false;
                FeatCtrlFrameEditorModel.HasAdvancedModifiers = false;
                FeatCtrlFrameEditorModel.IsCustomizedDrf = false;
                FeatCtrlFrameEditorModel.HasAdvancedModifiers = false;
                return;
            }
            // A customized DRF and advanced modifiers exclude each other, so an active customized
            // DRF forces advanced modifiers off.
            if (FeatCtrlFrameEditorModel.IsCustomizedDrf)
                {
                    FeatCtrlFrameEditorModel.IsAdvancedModifiers = false;
                    FeatCtrlFrameEditorModel.HasAdvancedModifiers = false;
                    return;
                }
                // Check for advanced modifiers whenever Advanced Modifier check box value is changed by user
                ViewService.SegmentService.UpdateHasAdvancedModifiers();
                // If the refreshed availability says advanced modifiers cannot apply, the check
                // box is cleared.
                if (!FeatCtrlFrameEditorModel.HasAdvancedModifiers)
                {
                    FeatCtrlFrameEditorModel.IsAdvancedModifiers = false;
                    return;
                }
                // A datum counts as having a boundary when it offers a boundary size whose text
                // parses as a positive number. For example, "0.5" counts, while "0" or a
                // non-numeric text does not. Parsing uses double.TryParse with the current
                // culture.
                Func<FeatCtrlFrameDatum, bool> arePresentBoundaryDatum = 
                    (inDatum) => inDatum.HasBoundarySize && double.TryParse(inDatum.BoundarySize, out double size) && size > 0;
            bool hasBoundaryDatum = 
                    arePresentBoundaryDatum(segment.DatumA) || arePresentBoundaryDatum(segment.DatumB) || arePresentBoundaryDatum(segment.DatumC);

            bool hasTranslationDatum = false;
            
            // A datum counts as translated when it shows the ASME translation symbol or the ISO
            // separator symbol, each checked only if that datum offers the symbol.
            Func<FeatCtrlFrameDatum, bool> isSymbolTranslation = (inDatum) => 
                (inDatum.HasASMETranslation && inDatum.TranslationSymbol == TranslationSymbolType.Translation) ||
                    (inDatum.HasISOTranslation && inDatum.TranslationSymbol == TranslationSymbolType.Separator);

            // Only datums up to the segment's datum state are checked: PrimaryA checks A, PrimaryB
            // checks A and B, PrimaryC checks all three, and any other state finds no translation.
            switch (segment.DatumState)
            {
                case SegmentDatumStates.PrimaryA:
                    hasTranslationDatum = isSymbolTranslation(segment.DatumA);
                    break;
                case SegmentDatumStates.PrimaryB:
                    hasTranslationDatum = isSymbolTranslation(segment.DatumA) || isSymbolTranslation(segment.DatumB);
                    break;
                case SegmentDatumStates.PrimaryC:
                    hasTranslationDatum = isSymbolTranslation(segment.DatumA) || isSymbolTranslation(segment.DatumB) || isSymbolTranslation(segment.DatumC);
                    break;
                default:
                    break;
            }
            // The OR means this method can switch advanced modifiers on because of boundary or
            // translation datums, but never switches off a flag that is already set.
            FeatCtrlFrameEditorModel.IsAdvancedModifiers = FeatCtrlFrameEditorModel.IsAdvancedModifiers || hasBoundaryDatum || hasTranslationDatum;
        }

        private void DatumDefDatums_CollectionChanged(object inSender, System.Collections.Specialized.NotifyCollectionChangedEventArgs inE)
        {
            // Nothing is refreshed while the datum dialog's IsRaiseEventNeeded is true.
            if (DatumDefinitionViewModel.IsRaiseEventNeeded)
                return;
            // Only the first item of an Add or Remove is handled. Replace, Move and Reset changes
            // fall through without a refresh.
            if (inE.Action == System.Collections.Specialized.NotifyCollectionChangedAction.Remove)
            {
                var datumViewItem = inE.OldItems[0] as DatumViewItem;
                if (datumViewItem != null)
                    RefreshFeatureNameHelper.RefershDatumFeatureName(datumViewItem, this.DatumDefinitionViewModel.Datums, this.ListItems);
            }
            else if (inE.Action == System.Collections.Specialized.NotifyCollectionChangedAction.Add)
            {
                var datumViewItem = inE.NewItems[0] as DatumViewItem;
                if (datumViewItem != null)
                    RefreshFeatureNameHelper.RefershDatumFeatureName(datumViewItem, this.DatumDefinitionViewModel.Datums, this.ListItems);
            }
        }

        /// <summary>
        /// Translates editor property changes into view service events, matching on the raised
        /// property name.
        /// </summary>
        private void FeatCtrlFrameEditorModel_PropertyChanged(object sender, PropertyChangedEventArgs e)
        {
            if (e.PropertyName == "IsConicity")
            {
                ViewService.OnIsConicityChanged.RaiseEvent(FeatCtrlFrameEditorModel.IsConicity);
            }
            else if (e.PropertyName == "IsLengthRatherThanWidth")
            {
                ViewService.OnWorkplaneOrLengthVersusWidthChanged.RaiseEvent(FeatCtrlFrameEditorModel.IsLengthRatherThanWidth ? 1 : 0);
            }
            else if (e.PropertyName == "IsMedianPoints")
            {
                ViewService.OnIsMedianPointsChanged.RaiseEvent(FeatCtrlFrameEditorModel.IsMedianPoints);
                // Median points change which features may be chosen, so visibility is refreshed
                // after the event is raised.
                ViewService.FeatureSelectionService.UpdateFeaturesVisibility();
            }
            else if (e.PropertyName == "IsCustomizedDrf")
            {
                ViewService.OnIsCustomizedDrfChanged.RaiseEvent(FeatCtrlFrameEditorModel.IsCustomizedDrf);
                int index = 0;
                foreach (FeatCtrlFrameSegment segment in ViewService.AllFeatCtrlFrameSegments)
                {
                    // Only the first segment (index 0) can carry a customized DRF; every later
                    // segment has its datums set to false.
                    segment.DatumA.IsCustomizedDrf = segment.DatumB.IsCustomizedDrf = segment.DatumC.IsCustomizedDrf = index == 0 && FeatCtrlFrameEditorModel.IsCustomizedDrf;
                    index++;
                }
                ViewService.SegmentService.UpdateHasAdvancedModifiers();
                // New segments are allowed only when the segment service permits them and no
                // customized DRF is active.
                FeatCtrlFrameEditorModel.IsAllowedToCreateSegment = ViewService.SegmentService.IsAllowedToCreateSegment && !FeatCtrlFrameEditorModel.IsCustomizedDrf;
                // Broadcasts a layout message so listeners refresh tolerance symbol visibility.
                Cannoli.v5_0.Base.ViewModels.Dynamic.DynamicViewModelBase.Mediator.NotifyColleagues(UpdateLayoutMessages.UpdateToleranceSymbolVisibility, null);
            }
            else if (e.PropertyName == "IsAdvancedModifiers")
            {
                ViewService.SegmentService.UpdateHasCustomizedDrf();
                // Turning advanced modifiers on or off also re-checks customized DRF availability
                // and raises the clear-modifiers event.
                ViewService.OnClearAdvancedModifiers.RaiseEvent();
            }
            else if (e.PropertyName == "ConeAngle")
            {
                ViewService.OnConeHalfAngleChanged.RaiseEvent(FeatCtrlFrameEditorModel.ConeAngle);
            }
        }

        /// <summary>
        /// Shorthand for the singleton service that every property setter and handler here reports
        /// to.
        /// </summary>
        GeometricToleranceViewService ViewService
        {
            get { return GeometricToleranceViewService.Instance; }
        }

        public bool IsDatumDefinitionWindowOpen { get; set; }

        /// <summary>
        /// Builds the feature list, datum feature list and feature selection services around this
        /// model's collections and registers them on the view service.
        /// </summary>
        private void InitializeFeatureServices()
        {
            ViewService.FeatureListPopulationService = new FeatureListPopulationService(ListItems, SelectedItems);
            this.ViewService.DatumFeatureListPopulationService = new DatumFeatureListPopulationService(DatumDefinitionViewModel.ListItems);
            DatumDefinitionViewModel.RegisterDatumFeatureSelectionChanged(this.ViewService.DatumFeatureListPopulationService);
            // Datum feature selection changes are forwarded with the feature's UniqueID and new
            // selection state. Items that are not FeatureViewItem are ignored.
            this.ViewService.DatumFeatureListPopulationService.OnSelectionChanged += (inFeatureItem) =>
            {
                var featureItem = inFeatureItem as FeatureViewItem;
                if (featureItem != null)
                {
                    ViewService.OnDatumFeatureSelectionChanged.RaiseEvent(featureItem.UniqueID, featureItem.IsSelected);
                }
            };
            ViewService.FeatureSelectionService = new FeatureSelectionService((BaseDimensionService)ViewService, ListItems, SelectedItems)
            {
                IsFeatureAllowed = ViewService.IsFeatureAllowed,
                IsSameSize = ViewService.IsSameSize,
            };
            // The lambda reads StandardType at call time, so datum candidates always use the
            // current standard.
            DatumCandidatesService.Instance.GetStandardType = () => StandardType;
        }

        private void OkCommandHandler()
        {
            // For a new dimension, tolerances and analysis options are cleared without raising
            // events before the OK event fires. In edit mode they are kept.
            if (!this.InEditMode)
            {
                GeometricToleranceViewService.Instance.InvokeWithoutRaisingEvent(() =>
                {
                    GeometricToleranceViewService.Instance.SegmentService.ClearTolerances();
                    GeometricToleranceViewService.Instance.MainWindowModel.AnalysisOptions.Clear();
                });
            }
            // After the OK event, the feature selection and HasSize are reset, again without
            // raising events.
            GeometricToleranceViewService.Instance.DialogOkEvent?.Invoke();
            GeometricToleranceViewService.Instance.InvokeWithoutRaisingEvent(() =>
            {
                GeometricToleranceViewService.Instance.FeatureSelectionService.ClearFeatureSelections();
                GeometricToleranceViewService.Instance.MainWindowModel.HasSize = false;
            });
        }

        /// <summary>
        /// Initializes the commands with their handlers.
        /// </summary>
        private void InitializeCommandHandler()
        {
            // The OK button is disabled only when ValidationResult is an Error; a null result
            // counts as enabled.
            OkCommand = new RelayCommand(OkCommandHandler, () => this.ValidationResult?.Type != ValidationResultType.Error);
            EditDimInfoCommand = new RelayCommand<Window>((inWindow) =>
            {
                // Opened modeless with this model as its data, so it shares Formats and
                // DefaultFormats with the commands below.
                DimInfoEditWindow w = new DimInfoEditWindow(this)
                {
                    Owner = inWindow
                };
                w.Show();
            });

            SelectAllCmd = new Garrolor.Metrology.Controls.Core.RelayCommand(() =>
            {
                this.ViewService.FeatureSelectionService.SelectAll();
                // After selecting all, FeatureCount is recomputed from the items that are now
                // selected in ListItems.
                this.SizeEditorModel.FeatureCount = this.ListItems.Where(i => i.IsSelected).Count().ToString();
                // OfType<ulong>() keeps only ulong values from the selected features' IDs before
                // the list is reported.
                this.ViewService.OnSelectedFeatureChanged(SelectedItems.OfType<FeatureViewItem>().Select(item => item.UniqueID).OfType<ulong>().ToList());
                UpdateCanMove();
            });

            FeatureSelectionsChanged = OnFeatureSelectionsChanged;
            DimInfoOkCommand = new RelayCommand(() =>
            {
                GeometricToleranceViewService.Instance.RaiseEvent(() =>
                {
                    // The current Formats are sent as their int values.
                    GeometricToleranceViewService.Instance.OnDimensionInfoChanged(this.Formats.Select(i_Format =>(int)i_Format).ToList());
                });
            });
            DimInfoDefaultCommand = new RelayCommand(() =>
            {
                GeometricToleranceViewService.Instance.RaiseEvent(() =>
                {
                    // Sends DefaultFormats as their int values.
                    GeometricToleranceViewService.Instance.OnDefaultDimensionInfoChanged(this.DefaultFormats.Select(i_Format => (int)i_Format).ToList());
                });
            });
        }

        public void OnFeatureSelectionsChanged()
        {
            // The size zone symbol follows only the first selected item. With no selection, the
            // symbol becomes None and FeatureCount is left unchanged.
            ListItem selectedFeature = this.SelectedItems.FirstOrDefault();
            if (selectedFeature == null)
            {
                SizeEditorModel.SizeZoneSymbol = SizeZoneSymbol.None;
            }
            else
            {
                // Cylinder-like features and slots get the diameter symbol, and points the
                // sphere-diameter symbol. Any other type keeps the previous symbol.
                if (selectedFeature.Type == IconEnum.CYLINDER ||
                    selectedFeature.Type == IconEnum.TSCYLINDER ||
                    selectedFeature.Type == IconEnum.TAPERCYL ||
                    selectedFeature.Type == IconEnum.SLOT)
                {
                    SizeEditorModel.SizeZoneSymbol = SizeZoneSymbol.Diameter;
                }
                if (selectedFeature.Type == IconEnum.SHAREDPOINT ||
                   selectedFeature.Type == IconEnum.POINT)
                {
                    SizeEditorModel.SizeZoneSymbol = SizeZoneSymbol.SphereDiameter;
                }

                // For example, a cylinder selected first plus a plane gives the diameter symbol
                // and a count of "2".
                SizeEditorModel.FeatureCount = this.SelectedItems.Count.ToString();
            }

            this.ViewService.OnSelectedFeatureChanged.RaiseEvent(SelectedItems.OfType<FeatureViewItem>().Select(item => item.UniqueID).OfType<ulong>().ToList());
            // Tolerance symbol matching is recomputed only when at most one feature is selected in
            // ListItems.
            if (this.ListItems.Count(l => l.IsSelected) <= 1)
            {
                foreach (FeatCtrlFrame featCtrl in FeatCtrlFrameEditorModel.FeatureControlFrames)
                {
                    foreach (ToleranceSymbolViewItem t in featCtrl.ToleranceSymbols)
                    {
                        ViewService.SegmentService.UpdateIsMatched(t);
                    }
                }
            }
            // The refreshes below all depend on the new selection.
            // HasConsideredFeatureFittingMathType is updated before local size options and symbol
            // visibility are refreshed.
            ViewService.FeatureSelectionService.UpdateFeaturesVisibility();
            ViewService.SegmentService.UpdateHasConnicity();
            ViewService.SegmentService.UpdateHasLocalSizeOptions();
            ViewService.SegmentService.UpdateHasZoneBoundary();
            ViewService.SegmentService.UpdatePlanarZoneButton();
            ViewService.SegmentService.UpdateHasRunoutZone();
            ViewService.SegmentService.UpdateHasIterateRePierce();
            ViewService.SegmentService.UpdateHasPerunitIJK();
            this.HasConsideredFeatureFittingMathType = ViewService.HasFeatureMathType();
            ViewService.SegmentService.UpdateLocalSizeOptions();
            ViewService.SegmentService.UpdateSymbolVisibility();
        }

        private void InitializeDatums()
        {
            // Fills datum candidates for the frames that exist at construction.
            this.RePopulateDatumCandidates();
            DatumDefinitionViewModel.DatumDefinitionCreated = (i_Datum) =>
            {
                // Each newly created datum is raised with its name and feature IDs, then the
                // candidates are rebuilt so it can be chosen at once.
                GeometricToleranceViewService.Instance.OnDatumDefinitionCreated?.RaiseEvent(i_Datum.Name, i_Datum.GetFeatureUniqueIDs());
                this.RePopulateDatumCandidates();
            };
        }

        private void RePopulateDatumCandidates()
        {
            // GetDatums(0) supplies the full datum list. Each frame also gets a list filtered by
            // its tolerance type, converted with ToExactToleranceType and cast to int.
            List<Tuple<string, string, List<ulong>, int>> allDatums = GeometricToleranceViewService.Instance.GetDatums(0);
            foreach (var featureCtrlFrame in FeatCtrlFrameEditorModel.FeatureControlFrames)
            {
                featureCtrlFrame.AllDatums = allDatums;
                featureCtrlFrame.DatumsAsPerToleranceType = GeometricToleranceViewService.Instance.GetDatums((int)featureCtrlFrame.ToleranceSymbol.ToleranceSymbolType.ToExactToleranceType());
                DatumCandidatesService.Instance.PopulateDatumCandidates(featureCtrlFrame);
            }
        }
                
        private void OnNewTolerance()
        {
            // Appends a tolerance through the view service.
            GeometricToleranceViewService.Instance.OnToleranceAppend();
            // When this leaves exactly one frame, feature visibility is narrowed to the features
            // that suit its tolerance type.
            if (FeatCtrlFrameEditorModel.FeatureControlFrames.Count == 1)
                ViewService.FeatureSelectionService.UpdateFeatureVisibilityAsPerSelectedToleranceType();
            // As in OnFeatureSelectionsChanged, symbol matching is refreshed only when at most one
            // feature is selected.
            if (this.ListItems.Count(l => l.IsSelected) <= 1)
            {
                foreach (FeatCtrlFrame featCtrl in FeatCtrlFrameEditorModel.FeatureControlFrames)
                {
                    foreach (ToleranceSymbolViewItem t in featCtrl.ToleranceSymbols)
                    {
                        ViewService.SegmentService.UpdateIsMatched(t);
                    }
                }
            }
        }

        private void OnDeleteSegment()
        {
            // With no frames there is nothing to delete.
            if (FeatCtrlFrameEditorModel.FeatureControlFrames.Count == 0)
            {
                return;
            }
            // Only the last segment of the first frame is removed. Its index is taken before
            // removal; for example, three segments give index 2.
            SegmentViewModel lastSegment = FeatCtrlFrameEditorModel.FeatureControlFrames[0].Segments.LastOrDefault();
            if (lastSegment != null)
            {
                var deleteIndex = FeatCtrlFrameEditorModel.FeatureControlFrames[0].Segments.IndexOf(lastSegment);
                ViewService.SegmentService.RemoveSegment(FeatCtrlFrameEditorModel.FeatureControlFrames[0], lastSegment);
                GeometricToleranceViewService.Instance.OnToleranceDelete.RaiseEvent(new List<int>() { deleteIndex });
            } 
            // When the first frame has no segments left, the whole tolerance is removed. A
            // selection is then cleared and an empty ID list reported; with nothing selected,
            // visibility is refreshed instead.
            if (FeatCtrlFrameEditorModel.FeatureControlFrames[0].Segments.Count == 0)
            {
                ViewService.SegmentService.RemoveTolerance(0, true);
                if (this.SelectedItems.Count != 0)
                {
                    this.ViewService.OnSelectedFeatureChanged(new List<ulong>());
                    ViewService.FeatureSelectionService.ClearFeatureSelections();
                }
                else
                {
                    ViewService.FeatureSelectionService.UpdateFeatureVisibilityAsPerSelectedToleranceType();
                }
            }
            // Symbol visibility and matching are recomputed for whatever frames remain.
            ViewService.SegmentService.UpdateSymbolVisibility();
            foreach (FeatCtrlFrame featCtrl in FeatCtrlFrameEditorModel.FeatureControlFrames)
            {
                foreach (ToleranceSymbolViewItem t in featCtrl.ToleranceSymbols)
                {
                    ViewService.SegmentService.UpdateIsMatched(t);
                }
            }
        }

        private void SizeEditorModelPropertyChanged(object inSender, PropertyChangedEventArgs inE)
        {
            // Forwards size editor edits to the view service. Changes to other properties are
            // ignored.
            switch (inE.PropertyName)
            {
                case "Nominal":
                    ViewService.OnSizeNominalChanged.RaiseEvent(SizeEditorModel.Nominal);
                    break;
                case "PlusTol":
                    ViewService.OnSizeUpperToleranceChanged.RaiseEvent(SizeEditorModel.PlusTol);
                    // The bound just edited is raised first, then the plus/minus pair is
                    // validated. An invalid pair gives an Error result, which disables OK.
                    if (IsValidSizeToleranceZone())
                    {
                        ValidationResult = new ValidationResult() { Type = ValidationResultType.Info };
                    }
                    else
                    {
                        ValidationResult = new ValidationResult() { Type = ValidationResultType.Error };
                    }
                    OkCommand.RaiseCanExecuteChanged();
                    break;
                case "MinusTol":
                    ViewService.OnSizeLowerToleranceChanged.RaiseEvent(SizeEditorModel.MinusTol);
                    // Handled like PlusTol: the lower bound is raised, then the pair is validated.
                    if (IsValidSizeToleranceZone())
                    {
                        ValidationResult = new ValidationResult() { Type = ValidationResultType.Info };
                    }
                    else
                    {
                        ValidationResult = new ValidationResult() { Type = ValidationResultType.Error };
                    }
                    OkCommand.RaiseCanExecuteChanged();
                    break;
                case "ToleranceCode":
                    // Forwards tolerance code edits made inside the editor.
                    ViewService.OnToleranceCodeChanged.RaiseEvent(SizeEditorModel.ToleranceCode);
                    break;
                default:
                    break;
            }
        }

        private bool IsValidSizeToleranceZone()
        {            
            // Both bounds must parse as doubles before the service validates the zone. For
            // example, PlusTol "0.02" with MinusTol "abc" returns false without calling the
            // service.
            return double.TryParse(SizeEditorModel.PlusTol, out double upperTod)
                && double.TryParse(SizeEditorModel.MinusTol, out double lowerTod)
                && ViewService.ValidationService.IsValidSizeToleranceZone(upperTod, lowerTod);
        }
    }
}
