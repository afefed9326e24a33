using DimensionSharedViews;
using DimensionSharedViews.Helpers;
using DimensionSharedViews.Models;
using DimensionSharedViews.Services;
using DimensionSharedViews.Views.XactMeasure;
using ExactMeasureGdtView.Models;
using Garrolor.Metrology.Controls;
using Core = Garrolor.Metrology.Controls.Core;
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;
using Cannoli.v4_0.Commands;
using System;
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Collections.Specialized;
using System.ComponentModel;
using System.Linq;
using System.Windows;
using ExactMeasureGdtView.Views;

namespace ExactMeasureGdtView
{
    public class MainWindowModel : NotifyPropertyViewModel
    {
        #region public data
        /// <summary>
        /// Called when one axis row is edited; the constructor assigns a handler that turns the
        /// edited item into a row position within its own feature before notifying the service.
        /// </summary>
        public Action<AxisChangedArg> OnAxisChanged;
        public SortableListItemCollection<ListItem> ListItems { get; set; }
        public ObservableCollection<FilterGroup> Filters { get; set; }
        public SortableListItemCollection<ListItem> SelectedItems { get; set; }
        public RelayCommand OkCommand { get; set; }
        public Core.RelayCommand SelectAllCmd { get; set; }
        public Action FeatureSelectionsChanged { get; set; }
        public ObservableCollection<AxisFeature> FeaturesForNominal { get; set; } = new ObservableCollection<AxisFeature>();
        /// <summary>
        /// Axis rows for every feature; UpdateAxes sets IsMatched on the rows of
        /// SelectedAxisFeature, and any non-empty content turns HasAxesTab on through the
        /// CollectionChanged handler added in the constructor.
        /// </summary>
        public ObservableCollection<AxisItem> Nominals { get; set; } = new ObservableCollection<AxisItem>();
        public RelayCommand Segment2NewDatum { get; set; }
        public RelayCommand Segment1NewDatum { get; set; }
        public RelayCommand<Window> EditDimInfoCmd { get; set; }
        public RelayCommand<Window> EditPLanarZoneCmd { get; set; }
        public UnitType UnitType
        {
            get => Get<UnitType>();
            set
            {
                if (Set(value))
                {
                    // The enum reaches the service as its integer value, and the call is handed to
                    // the service's RaiseEvent wrapper instead of being invoked directly;
                    // OutputType below works the same way.
                    ExactMeasureGdtViewService.Instance.RaiseEvent(() => ExactMeasureGdtViewService.Instance.OnUnitChanged?.Invoke((int)value));
                }
            }
        }

        public OutputType OutputType
        {
            get => Get<OutputType>();
            set
            {
                if (Set(value))
                {
                    ExactMeasureGdtViewService.Instance.RaiseEvent(() => ExactMeasureGdtViewService.Instance.OnOutputChanged?.Invoke((int)value));
                }
            }
        }

        public StandardType StandardType
        {
            get => Get<StandardType>();
            set
            {
                if (Set(value))
                {
                    // Unlike most setters here, only a single argument is forwarded, with no
                    // trailing zeros.
                    ExactMeasureGdtViewService.Instance.OnStandardChanged?.RaiseEvent((int)value);
                }
            }
        }

        public OffOnType ReportTextualAnalysis
        {
            get => Get<OffOnType>();
            set
            {
                if (Set(value))
                {
                    // The two trailing zeros are passed unchanged by every on/off analysis setter
                    // below.
                    ExactMeasureGdtViewService.Instance.OnReportTextualAnalysisChanged?.RaiseEvent((int)value, 0, 0);
                }
            }
        }

        public SegmentReportingType SegmentReportTextualAnalysis
        {
            get => Get<SegmentReportingType>();
            set
            {
                if (Set(value))
                {
                    ExactMeasureGdtViewService.Instance.OnSegmentReportTextualAnalysisChanged?.RaiseEvent((int)value, 0, 0);
                }
            }
        }

        public OffOnType ReportGraphicAnalysis
        {
            get => Get<OffOnType>();
            set
            {
                if (Set(value))
                {
                    ExactMeasureGdtViewService.Instance.OnReportGraphicAnalysisChanged?.RaiseEvent((int)value, 0, 0);
                }
            }
        }

        public OffOnType CadGraphicAnalysis
        {
            get => Get<OffOnType>();
            set
            {
                if (Set(value))
                {
                    ExactMeasureGdtViewService.Instance.OnCadGraphicAnalysisChanged?.RaiseEvent((int)value, 0, 0);
                }
            }
        }

        public SegmentReportingType SegmentCadGraphicAnalysis
        {
            get => Get<SegmentReportingType>();
            set
            {
                if (Set(value))
                {
                    ExactMeasureGdtViewService.Instance.OnSegmentCadGraphicAnalysisChanged?.RaiseEvent((int)value, 0, 0);
                }
            }
        }

        public double? ArrowMultipiler
        {
            get => Get<double?>();
            set
            {
                if (Set(value))
                {
                    // A cleared (null) multiplier is forwarded as 0.0, so the service receives the
                    // same value for null and for an explicit zero.
                    ExactMeasureGdtViewService.Instance.OnArrowMultipilerChanged?.RaiseEvent(value ?? 0.0, 0, 0);
                }
            }
        }

        public int? ArrowDensity
        {
            get => Get<int?>();
            set
            {
                if (Set(value))
                {
                    // A null density is forwarded as 0, the same as an explicit zero.
                    ExactMeasureGdtViewService.Instance.OnArrowDensityChanged?.RaiseEvent(value ?? 0);
                }
            }
        }

        public bool InEditMode
        {
            get => Get<bool>();
            set => Set(value);
        }

        public string SearchID
        {
            get => Get<string>();
            set => Set(value);
        }

        public string ID
        {
            get => Get<string>();
            set
            {
                if (Set(value))
                {
                    // The raw string is forwarded; nothing here checks it for null or emptiness.
                    ExactMeasureGdtViewService.Instance.OnIDChanged?.RaiseEvent(value);
                }
            }
        }

        public ValidationResult ValidationResult
        {
            get => Get<ValidationResult>();
            set
            {
                if (Set(value))
                {
                    // OkCommand can execute only while ValidationResult is null, so any non-null
                    // result disables OK; the command must exist before this setter first runs,
                    // and the constructor never assigns ValidationResult.
                    OkCommand.RaiseCanExecuteChanged();
                }
            }
        }

        public bool IsDisplayDimInfo
        {
            get => Get<bool>();
            set
            {
                if (Set(value))
                {
                    // The flag is sent as 1 for true and 0 for false.
                    ExactMeasureGdtViewService.Instance.OnDimensionInfoDisplayChanged?.RaiseEvent(value ? 1 : 0);
                }
            }
        }

        public bool HasSize
        {
            get => Get<bool>();
            set => Set(value);
        }

        public CheckBoxState LocalMaxMin
        {
            get => Get<CheckBoxState>();
            set
            {
                if (Set(value))
                {

                    // Only Checked maps to 1; Unchecked and any other state, such as Invisible,
                    // are sent as 0. The other CheckBoxState setters below use the same mapping.
                    ExactMeasureGdtViewService.Instance.OnLocalMaxMinChanged.RaiseEvent(value == CheckBoxState.Checked ? 1 : 0);
                }
            }
        }

        public CheckBoxState PositionBoundary
        {
            get => Get<CheckBoxState>();
            set
            {
                if (Set(value))
                {
                    ExactMeasureGdtViewService.Instance.OnPositionBoundaryChanged.RaiseEvent(value == CheckBoxState.Checked ? 1 : 0);
                }
            }
        }

        public RunoutDirectionType RunoutDirection
        {
            get => Get<RunoutDirectionType>();
            set
            {
                if (Set(value))
                {
                    ExactMeasureGdtViewService.Instance.OnRunoutDirectionChanged.RaiseEvent((int)value);
                }
            }
        }

        public SizeEditorModel SizeEditorModel
        {
            get => Get<SizeEditorModel>();
            set => Set(value);
        }

        public AxisFeature SelectedAxisFeature
        {
            get => Get<AxisFeature>();
            set
            {
                if (Set(value))
                {
                    // A new axis feature immediately refilters the Nominals rows; a null selection
                    // leaves the current IsMatched flags untouched.
                    UpdateAxes();
                }
            }
        }

        /// <summary>
        /// Choices shown for the best-fit algorithm; each FilteringItem carries the enum value in
        /// Object and its display text in Content.
        /// </summary>
        public List<FilteringItem> SegmentStates { get; set; }
        public List<FilteringItem> BestFitAlgorithmTypes { get; set; }

        public BestFitAlgorithmType BestFitAlgorithm
        {
            get => Get<BestFitAlgorithmType>();
            set
            {
                if (Set(value))
                {
                    // The enum's integer value is what reaches the service, so reordering
                    // BestFitAlgorithmType members would change what is sent.
                    ExactMeasureGdtViewService.Instance.OnBestfitAlgorithmChanged.RaiseEvent((int)value);
                }
            }
        }
        public bool HasCadModel
        {
            get => Get<bool>();
            set => Set(value);
        }
        public WorkplaneType Workplane
        {
            get => Get<WorkplaneType>();
            set
            {
                if (Set(value))
                {
                    ExactMeasureGdtViewService.Instance.OnWorkplaneChanged.RaiseEvent((int)value);
                }
            }
        }

        public bool IsDatumDefinitionWindowOpen
        {
            get => Get<bool>();
            set => Set(value);
        }
        public bool IsPlanarZoneVisible { get => Get<bool>(); set => Set(value); }

        public bool IsWorkPlaneVisible { get => Get<bool>(); set => Set(value); }

        public CheckBoxState CustomizedDrf
        {
            get => Get<CheckBoxState>();
            set
            {
                if (Set(value))
                {
                    ExactMeasureGdtViewService.Instance.OnCustomizedDrfChanged.RaiseEvent(value == CheckBoxState.Checked ? 1 : 0);
                }
            }
        }

        public bool isEnableRadial
        {
            get => Get<bool>();
            set => Set(value);
        }

        public bool HasRunoutZone
        {
            get => Get<bool>();
            set => Set(value);
        }

        public RunoutZoneType RunoutZone
        {
            get => Get<RunoutZoneType>();
            set
            {
                if (Set(value))
                {
                    ExactMeasureGdtViewService.Instance.OnRunoutZoneChanged.RaiseEvent((int)value);
                }
            }
        }

        public string ConeAngle
        {
            get => Get<string>();
            set
            {
                if (Set(value))
                {
                    ExactMeasureGdtViewService.Instance.OnConeAngleChanged.RaiseEvent(value);
                }
            }
        }

        public CheckBoxState FitToDatum
        {
            get => Get<CheckBoxState>();
            set
            {
                if (Set(value))
                {
                    // Recomputed before the event is raised, because any FitToDatum state other
                    // than Invisible is one of the conditions for showing the axes tab.
                    UpdateHasAxesTab();
                    ExactMeasureGdtViewService.Instance.OnFitToDatumChanged.RaiseEvent(value == CheckBoxState.Checked ? 1 : 0);
                }
            }
        }

        public CheckBoxState PerpToCenterline
        {
            get => Get<CheckBoxState>();
            set
            {
                if (Set(value))
                {
                    // Recomputed first for the same reason as FitToDatum: a PerpToCenterline state
                    // other than Invisible also turns the axes tab on.
                    UpdateHasAxesTab();
                    ExactMeasureGdtViewService.Instance.OnPerptoCenterlineChanged.RaiseEvent(value == CheckBoxState.Checked ? 1 : 0);
                }
            }
        }
        public bool HasAlignment
        {
            get => Get<bool>();
            set
            {
                if (Set(value))
                {
                    // HasAlignment has no service event of its own; it only feeds the HasAxesTab
                    // condition.
                    UpdateHasAxesTab();
                }
            }
        }

        public AlignmentType OutputAlignment
        {
            get => Get<AlignmentType>();
            set
            {
                if (Set(value))
                {
                    ExactMeasureGdtViewService.Instance.OnOutputAlignmentChanged.RaiseEvent((int)value);
                }
            }
        }

        public string IterateRePierceTolerance
        {
            get => Get<string>();
            set
            {
                if (Set(value))
                {
                    ExactMeasureGdtViewService.Instance.OnIterateRePierceToleranceChanged.RaiseEvent(value);
                }
            }
        }

        public string IterateRePierceMaxIterations
        {
            get => Get<string>();
            set
            {
                if (Set(value))
                {
                    ExactMeasureGdtViewService.Instance.OnIterateRePierceMaxIterationsChanged.RaiseEvent(value);
                }
            }
        }

        public bool IterateRePierceEnable
        {
            get => Get<bool>();
            set
            {
                if (Set(value))
                {
                    ExactMeasureGdtViewService.Instance.OnIterateRePierceEnableChanged.RaiseEvent(value ? 1 : 0);
                }
            }
        }

        public bool HasAxesTab { get => Get<bool>(); set => Set(value); }

        /// <summary>
        /// The formats DimInfoOkCommand sends, converted to integers in list order.
        /// </summary>
        public List<DimensionInfoFormatType> Formats { get => Get<List<DimensionInfoFormatType>>(); set => Set(value); }
        public List<DimensionInfoFormatType> DefaultFormats { get; set; }
        public RelayCommand DimInfoOkCommand { get; set; }
        public RelayCommand DimInfoCancelCommand { get; set; }
        public RelayCommand DimInfoDefaultCommand { get; set; }
        public DatumDefinitionViewModel DatumDefinitionViewModel { get => Get<DatumDefinitionViewModel>(); set => Set(value); }
        public PlanarZoneDirectionViewModel PlanarZoneDirectionViewModel { get; } = new PlanarZoneDirectionViewModel();
        /// <summary>
        /// Empty by default so SelectAllCmd can call it unconditionally; a view may replace it to
        /// refresh its move controls.
        /// </summary>
        public Action UpdateCanMove { get; set; } = () => { };
        #endregion

        #region private data
        /// <summary>
        /// Back the CanExecute of Segment1NewDatum and Segment2NewDatum. They start true, so both
        /// buttons are enabled until a status update in a HasDatumA/B/C state finds one or no
        /// matched candidate; in any other state they keep their last value.
        /// </summary>
        bool _IsSegment1NewDatumEnable = true;
        bool _IsSegment2NewDatumEnable = true;
        #endregion
        public MainWindowModel()
        {
            SelectedItems = new SortableListItemCollection<ListItem>();

            // One filter group holding one active filter item tagged with
            // FeatureSelectionHelper.Filter.
            Filters = new ObservableCollection<FilterGroup>
            {
                new FilterGroup
                {
                    Filters = new ObservableCollection<ListItem>
                    {
                        new ListItem {Tags = new List<int>{ FeatureSelectionHelper.Filter }, FilterIsOn = true }
                    },
                }
            };

            ListItems = new SortableListItemCollection<ListItem>();
            // Runs the selection service's notification first, then refilters the axis rows, and
            // finally reports the UniqueIDs of the selected feature items to the service.
            FeatureSelectionsChanged = () =>
            {
                ViewService.featureSelectionService.OnFeatureSelectionsChanged();
                UpdateAxes();
                // OfType<ulong>() keeps only non-null ulong IDs, so items without an ID are left
                // out of the report.
                ViewService.OnSelectedFeatureChanged(SelectedItems.OfType<FeatureViewItem>().Select(item => item.UniqueID).OfType<ulong>().ToList());
            };
            // Created before InitializeFeatureServices, which reads
            // DatumDefinitionViewModel.ListItems and registers on this model.
            DatumDefinitionViewModel = new DatumDefinitionViewModel { InEditMode = false, IsSameSize = ViewService.IsSameSize, IsFeatureAllowedForPatternDatum = ViewService.IsFeatureAllowedForPatternDatum };
            DatumDefinitionViewModel.Datums.CollectionChanged += DatumDefDatums_CollectionChanged;
            // Needs ListItems, SelectedItems and DatumDefinitionViewModel, all assigned above;
            // moving this call earlier would hand null collections to the services.
            InitializeFeatureServices();
            SizeEditorModel = new SizeEditorModel();
            SizeEditorModel.PropertyChanged += SizeEditorModel_PropertyChanged;
            OnAxisChanged = (AxisChangedArg i_Arg) => {
                // Row index counts only rows of the same feature: for Nominals [A1(f1), B1(f2),
                // A2(f1)], editing A2 filters to [A1, A2] and sends index 1. An item not in
                // Nominals gives -1.
                var rowIndex = Nominals.Where(i_Item => i_Item.Feature == i_Arg.AxisItem.Feature).ToList().IndexOf(i_Arg.AxisItem);
                ExactMeasureGdtViewService.Instance.RaiseEvent(() => ExactMeasureGdtViewService.Instance.OnAxisChanged(
                i_Arg.ChangedValue,i_Arg.AxisItem.Feature , rowIndex, i_Arg.PropertyIndex));
            };
            // CanExecute is re-queried by the ValidationResult setter, the only place here that
            // raises CanExecuteChanged for this command.
            OkCommand = new RelayCommand(OkCommandHandler, () => ValidationResult == null);
            // Selects every feature through the selection service, lets the view update its move
            // controls, then reports the selected IDs the same way FeatureSelectionsChanged does.
            SelectAllCmd = new Core.RelayCommand(() => {
                ExactMeasureGdtViewService.Instance.featureSelectionService.SelectAll();
                UpdateCanMove();
                ViewService.OnSelectedFeatureChanged(SelectedItems.OfType<FeatureViewItem>().Select(item => item.UniqueID).OfType<ulong>().ToList());
            });
            // Both commands must exist before the Segment states are first assigned below, because
            // those setters end in RaiseCanExecuteChanged.
            Segment2NewDatum = new RelayCommand(AddSegment2Datum, () => _IsSegment2NewDatumEnable);
            Segment1NewDatum = new RelayCommand(AddSegment1Datum, () => _IsSegment1NewDatumEnable);
            // Display text for each best-fit algorithm, used only to fill Content below.
            var names = new Dictionary<BestFitAlgorithmType, string>
            {
                {BestFitAlgorithmType.NoFit, "NO FIT" },
                {BestFitAlgorithmType.LeastSqr, "LEAST_SQR"},
                {BestFitAlgorithmType.VectorLstSqr, "VECTOR_LST_SQR"},
                {BestFitAlgorithmType.MinMax, "MIN_MAX"},
                {BestFitAlgorithmType.VectorMinMax, "VECTOR_MIN_MAX"},
                {BestFitAlgorithmType.Optimized, "OPTIMIZED"},
            };
            BestFitAlgorithmTypes = new List<FilteringItem>()
            {
                new FilteringItem
                {
                    Content = names[BestFitAlgorithmType.NoFit],
                    IsMatched = true,
                    Object = BestFitAlgorithmType.NoFit,
                },
                new FilteringItem
                {
                    Content =names[BestFitAlgorithmType.LeastSqr],
                    IsMatched = true,
                    Object = BestFitAlgorithmType.LeastSqr,
                },
                new FilteringItem
                {
                    Content =names[BestFitAlgorithmType.VectorLstSqr],
                    IsMatched = true,
                    Object = BestFitAlgorithmType.VectorLstSqr
                },
                new FilteringItem
                {
                    Content =names[BestFitAlgorithmType.MinMax],
                    IsMatched = true,
                    Object = BestFitAlgorithmType.MinMax
                },
                new FilteringItem
                {
                    Content =names[BestFitAlgorithmType.VectorMinMax],
                    IsMatched = true,
                    Object = BestFitAlgorithmType.VectorMinMax
                },
                new FilteringItem
                {
                    Content =names[BestFitAlgorithmType.Optimized],
                    IsMatched = true,
                    Object = BestFitAlgorithmType.Optimized
                },
            };

            // In the None state the button-status methods take their default branch, so these
            // assignments do not touch the line entities, which are created only below.
            Segment1DatumState = Segment1DatumState.None;
            Segment2DatumState = Segment2DatumState.None;
            DimInfoOkCommand = new RelayCommand(() =>
            {
                // Sends the edited Formats as integers through the service's RaiseEvent wrapper.
                ExactMeasureGdtViewService.Instance.RaiseEvent(() => ExactMeasureGdtViewService.Instance.OnDimensionInfoChanged(Formats.Select(i_Format => (int)i_Format).ToList()));
            });
            DimInfoDefaultCommand = new RelayCommand(() =>
            {
                // Sends DefaultFormats instead of Formats; DefaultFormats has no initializer here,
                // so it has to be set before this command runs.
                ExactMeasureGdtViewService.Instance.OnDefaultDimensionInfoChanged?.RaiseEvent(DefaultFormats.Select(i_Format => (int)i_Format).ToList());
            });
            Line1XactMeasureEntity = new XactMeasureEntity
            {
                ToleranceIndex = 0
            };
            Line1XactMeasureEntity.ToleranceSymbolChanged = (ToleranceSymbolType i_Type) =>
            {
                OnLine1ToleranceTypeChanged(i_Type);
            };
            Line1XactMeasureEntity.DatumChanged = (I) =>
            {
                UpdateSegment1DatumState();
                UpdateHasAxesTab();
                // With a Datum symbol the state is forced to Basic; per-unit is then allowed only
                // with a DatumA state, and the secondary segment is shown in every other state.
                if (Line1XactMeasureEntity.FeatCtrlFrameSegment.ToleranceSymbol.ToleranceSymbolType == ToleranceSymbolType.Datum)
                {
                    ToleranceState = ToleranceStateTypes.Basic;
                    if (Segment1DatumState == Segment1DatumState.HasDatumA)
                    {
                        IsPerUnitAllowed = true;
                        HasSecondarySegment = false;
                    }
                    else
                    {
                        HasSecondarySegment = true;
                        IsPerUnitAllowed = false;
                    }
                }
            };
            Line2XactMeasureEntity = new XactMeasureEntity
            {
                ToleranceIndex = 1
            };
            Line2XactMeasureEntity.ToleranceSymbolChanged = (ToleranceSymbolType i_Type) =>
            {
                if (i_Type == ToleranceSymbolType.Distance)
                {
                    ToleranceState = ToleranceStateTypes.Basic;
                    // Reselects the Distance entry from the list; FirstOrDefault gives null when
                    // no Distance entry is present.
                    Line2XactMeasureEntity.FeatCtrlFrameSegment.ToleranceSymbol = Line2XactMeasureEntity.FeatCtrlFrameSegment.ToleranceSymbols.FirstOrDefault(i_Item => i_Item.ToleranceSymbolType == ToleranceSymbolType.Distance);
                }
                else
                {
                    ToleranceState = ToleranceStateTypes.Standard;
                }
                ExactMeasureGdtViewService.Instance.OnToleranceTypeChanged?.RaiseEvent((int)i_Type.ToExactToleranceType(), 1, 0);
                // Datums are fetched for the new tolerance type first, because
                // PopulateDatumCandidates builds the candidates from that list.
                Line2XactMeasureEntity.DatumsAsPerToleranceType = ExactMeasureGdtViewService.Instance.GetDatums((int)i_Type.ToExactToleranceType());
                PopulateDatumCandidates(Line2XactMeasureEntity);
            };
            Line2XactMeasureEntity.DatumChanged = (I) =>
            {
                UpdateSegment2DatumState();
            };

            PerUnitEntity = new PerUnitEntity();
            // Each PerUnitEntity property change is forwarded by PerUnitEntity_PropertyChanged.
            PerUnitEntity.PropertyChanged += PerUnitEntity_PropertyChanged;

            // After a new datum is created, both lines reload their full datum list (type 0) and
            // their per-type lists, then rebuild their candidates so the new datum can be chosen.
            DatumDefinitionViewModel.DatumDefinitionCreated = (DatumViewItem i_Datum) =>
            {
                ExactMeasureGdtViewService.Instance.OnDatumDefinitionCreated?.RaiseEvent(i_Datum.Name, i_Datum.GetFeatureUniqueIDs());
                Line1XactMeasureEntity.AllDatums = ExactMeasureGdtViewService.Instance.GetDatums(0);
                Line2XactMeasureEntity.AllDatums = ExactMeasureGdtViewService.Instance.GetDatums(0);
                // The per-type reload is skipped while a line has no symbol, because the type
                // lookup would need one.
                if (Line1XactMeasureEntity.FeatCtrlFrameSegment.ToleranceSymbol != null)
                {
                    Line1XactMeasureEntity.DatumsAsPerToleranceType = ExactMeasureGdtViewService.Instance.GetDatums((int)Line1XactMeasureEntity.FeatCtrlFrameSegment.ToleranceSymbol.ToleranceSymbolType.ToExactToleranceType());
                }
                if (Line2XactMeasureEntity.FeatCtrlFrameSegment.ToleranceSymbol != null)
                {
                    Line2XactMeasureEntity.DatumsAsPerToleranceType = ExactMeasureGdtViewService.Instance.GetDatums((int)Line2XactMeasureEntity.FeatCtrlFrameSegment.ToleranceSymbol.ToleranceSymbolType.ToExactToleranceType());
                }
                PopulateDatumCandidates(Line1XactMeasureEntity);
                PopulateDatumCandidates(Line2XactMeasureEntity);
            };
            // A CAD model is assumed present by default.
            HasCadModel = true;
            // Nominals.Count is part of the HasAxesTab rule, so any add, remove or clear
            // recomputes it.
            Nominals.CollectionChanged += (object i_Sender, NotifyCollectionChangedEventArgs i_Args) =>
            {
                UpdateHasAxesTab();
            };
            // Opens a modal dialog owned by the passed window; ShowDialog blocks until the dialog
            // closes.
            EditDimInfoCmd = new RelayCommand<Window>(window => new DimInfoEditWindow(this) { Owner = window }.ShowDialog());
            EditPLanarZoneCmd = new RelayCommand<Window>(window => new PlanarZoneDirectionWindow(PlanarZoneDirectionViewModel) { Owner = window }.ShowDialog());
        }

        /// <summary>
        /// Shorthand for the service singleton that the constructor and feature-service setup use.
        /// </summary>
        ExactMeasureGdtViewService ViewService { get => ExactMeasureGdtViewService.Instance; }

        /// <summary>
        /// Registers list-population and selection services on the shared service, built over this
        /// model's ListItems and SelectedItems and the datum model's ListItems. Datum feature
        /// selection changes are forwarded as (UniqueID, IsSelected) only for FeatureViewItem
        /// entries; other item types are ignored.
        /// </summary>
        void InitializeFeatureServices()
        {
            ViewService.featureListPopulationService = new FeatureListPopulationService(ListItems, SelectedItems);
            ViewService.datumFeatureListPopulationService = new DatumFeatureListPopulationService(DatumDefinitionViewModel.ListItems);
            DatumDefinitionViewModel.RegisterDatumFeatureSelectionChanged(ViewService.datumFeatureListPopulationService);
            (ViewService.datumFeatureListPopulationService as BaseFeatureListPopulationService).OnSelectionChanged += inFeatureItem =>
            {
                if (inFeatureItem is FeatureViewItem item)
                {
                    ViewService.OnDatumFeatureSelectionChanged.RaiseEvent(item.UniqueID, item.IsSelected);
                }
            };
            // The selection service reuses the view service's feature rules for which features may
            // be selected and which share a size.
            ViewService.featureSelectionService = new FeatureSelectionService(ViewService, ListItems, SelectedItems)
            {
                IsFeatureAllowed = ViewService.IsFeatureAllowed,
                IsSameSize = ViewService.IsSameSize
            };
        }

        /// <summary>
        /// Forwards size edits by matching property names as strings; a renamed SizeEditorModel
        /// property would stop being forwarded without any error here.
        /// </summary>
        void SizeEditorModel_PropertyChanged(object sender, System.ComponentModel.PropertyChangedEventArgs e)
        {
            if (e.PropertyName == "Nominal")
            {
                ExactMeasureGdtViewService.Instance.OnSizeNominalChanged?.RaiseEvent(SizeEditorModel.Nominal);
            }
            if (e.PropertyName == "SizeSymbol")
            {
                // SizeSymbol is sent as its integer enum value, the other three as their own
                // values.
                ExactMeasureGdtViewService.Instance.OnSizeSymbolChanged?.RaiseEvent((int)SizeEditorModel.SizeSymbol);
            }
            if (e.PropertyName == "MinusTol")
            {
                ExactMeasureGdtViewService.Instance.OnSizeMinusTolChanged?.RaiseEvent(SizeEditorModel.MinusTol);
            }
            if (e.PropertyName == "PlusTol")
            {
                ExactMeasureGdtViewService.Instance.OnSizePlusTolChanged?.RaiseEvent(SizeEditorModel.PlusTol);
            }
        }

        /// <summary>
        /// Forwards per-unit edits; Width, Length and Tolerance are sent only when non-null, so
        /// clearing one of them sends nothing and the service keeps its last value.
        /// </summary>
        void PerUnitEntity_PropertyChanged(object sender, System.ComponentModel.PropertyChangedEventArgs e)
        {
            switch (e.PropertyName)
            {
                case "Width":
                    if (PerUnitEntity.Width != null)
                    {
                        ExactMeasureGdtViewService.Instance.OnPerunitWidthchanged?.RaiseEvent(PerUnitEntity.Width);
                    }
                    break;
                case "Length":
                    if (PerUnitEntity.Length != null)
                    {
                        ExactMeasureGdtViewService.Instance.OnPerunitLengthchanged?.RaiseEvent(PerUnitEntity.Length);
                    }
                    break;
                case "Shape":
                    // Shape is always forwarded, including the reset to None below.
                    ExactMeasureGdtViewService.Instance.OnPerunitShapechanged?.RaiseEvent((int)PerUnitEntity.Shape);
                    break;
                case "Tolerance":
                    if (PerUnitEntity.Tolerance != null)
                    {
                        ExactMeasureGdtViewService.Instance.OnPerunitTolerancechanged?.RaiseEvent(PerUnitEntity.Tolerance);
                    }
                    break;
                case "HasShape":
                    // Turning HasShape off also resets Shape to None; turning it on leaves Shape
                    // unchanged.
                    if (!PerUnitEntity.HasShape)
                    {
                        PerUnitEntity.Shape = PerunitShapeType.None;
                    }
                    break;
            }
        }

        public XactMeasureEntity Line1XactMeasureEntity { get => Get<XactMeasureEntity>(); set => Set(value); }
        public XactMeasureEntity Line2XactMeasureEntity { get => Get<XactMeasureEntity>(); set => Set(value); }
        public PerUnitEntity PerUnitEntity { get => Get<PerUnitEntity>(); set => Set(value); }
        public ObservableCollection<DOF> Dofs { get; set; }



        /// <summary>
        /// Raises the state event only on change, but everything after the if runs on every
        /// assignment, even with an unchanged value.
        /// </summary>
        public ToleranceStateTypes ToleranceState
        {
            get => Get<ToleranceStateTypes>();
            set
            {
                if (Set(value))
                {
                    ExactMeasureGdtViewService.Instance.OnToleranceStatechanged?.RaiseEvent((int)value);

                }
                // Both datum states depend on ToleranceState through GetDatumState, so they are
                // recomputed before the composite and per-unit flags change.
                UpdateSegment1DatumState();
                UpdateSegment2DatumState();
                // Composite is allowed only in Standard and Composite. Example: IsComposite = true
                // sets ToleranceState to Composite, which allows composite, sets IsComposite to
                // true again (no change, so no re-entry) and clears IsPerunit.
                IsCompositeAllowed = false;
                if (ToleranceState == ToleranceStateTypes.Standard)
                {
                    IsCompositeAllowed = true;
                    IsComposite = false;
                }
                if (ToleranceState == ToleranceStateTypes.Composite)
                {
                    IsCompositeAllowed = true;
                    IsComposite = true;
                }

                if (ToleranceState == ToleranceStateTypes.Perunit)
                {
                    IsPerUnitAllowed = true;
                }

                // IsComposite and IsPerunit write back to ToleranceState only when their own Set
                // reports a change, so values that already agree do not re-enter this setter.
                IsPerunit = ToleranceState == ToleranceStateTypes.Perunit;
            }
        }

        public bool IsPerUnitAllowed { get => Get<bool>(); set => Set(value); }

        public bool IsCompositeAllowed { get => Get<bool>(); set => Set(value); }

        /// <summary>
        /// Checking maps to Composite and unchecking to Standard.
        /// </summary>
        public bool IsComposite
        {
            get => Get<bool>();
            set
            {
                if (Set(value))
                {
                    ToleranceState = value ? ToleranceStateTypes.Composite : ToleranceStateTypes.Standard;
                }
            }
        }

        /// <summary>
        /// Checking maps to Perunit and unchecking to Basic, not Standard.
        /// </summary>
        public bool IsPerunit
        {
            get => Get<bool>();
            set
            {
                if (Set(value))
                {
                    ToleranceState = value ? ToleranceStateTypes.Perunit : ToleranceStateTypes.Basic;
                }
            }
        }

        public bool HasSecondarySegment { get => Get<bool>(); set => Set(value); }

        public Segment1DatumState Segment1DatumState
        {
            get => Get<Segment1DatumState>();
            set
            {
                if (Set(value))
                {
                    UpdateSegment1NewDatumButtonStatus();
                }
            }
        }

        /// <summary>
        /// Enables New Datum for the current slot only when that slot has more than one matched
        /// candidate. Example: DatumB with three candidates of which one is matched gives a count
        /// of 1, so the button is disabled.
        /// </summary>
        public void UpdateSegment1NewDatumButtonStatus()
        {
            switch (Segment1DatumState)
            {
                case Segment1DatumState.HasDatumA:
                    _IsSegment1NewDatumEnable = Line1XactMeasureEntity.FeatCtrlFrameSegment.DatumA.Candidates.Count(i_Item => i_Item.IsMatched) > 1;
                    break;
                case Segment1DatumState.HasDatumB:
                    _IsSegment1NewDatumEnable = Line1XactMeasureEntity.FeatCtrlFrameSegment.DatumB.Candidates.Count(i_Item => i_Item.IsMatched) > 1;
                    break;
                case Segment1DatumState.HasDatumC:
                    _IsSegment1NewDatumEnable = Line1XactMeasureEntity.FeatCtrlFrameSegment.DatumC.Candidates.Count(i_Item => i_Item.IsMatched) > 1;
                    break;
                default:
                    break;
            }
            // Raised in every state so the view re-queries CanExecute even when the flag did not
            // change.
            Segment1NewDatum.RaiseCanExecuteChanged();
        }

        /// <summary>
        /// Called again after the assignment because the setter only refreshes the button on a
        /// change, while the candidate counts may have changed with the state unchanged.
        /// </summary>
        public void UpdateSegment1DatumState()
        {
            Segment1DatumState = (Segment1DatumState)Line1XactMeasureEntity.GetDatumState(ToleranceState);
            UpdateSegment1NewDatumButtonStatus();
        }
        public void UpdateSegment2DatumState()
        {
            Segment2DatumState = (Segment2DatumState)Line2XactMeasureEntity.GetDatumState(ToleranceState);
            UpdateSegment2NewDatumButtonStatus();
        }

        public Segment2DatumState Segment2DatumState
        {
            get => Get<Segment2DatumState>();
            set
            {
                if (Set(value))
                {
                    UpdateSegment2NewDatumButtonStatus();
                }
            }
        }

        public void UpdateSegment2NewDatumButtonStatus()
        {
            switch (Segment2DatumState)
            {
                case Segment2DatumState.HasDatumA:
                    _IsSegment2NewDatumEnable = Line2XactMeasureEntity.FeatCtrlFrameSegment.DatumA.Candidates.Count(i_Item => i_Item.IsMatched) > 1;
                    break;
                case Segment2DatumState.HasDatumB:
                    _IsSegment2NewDatumEnable = Line2XactMeasureEntity.FeatCtrlFrameSegment.DatumB.Candidates.Count(i_Item => i_Item.IsMatched) > 1;
                    break;
                case Segment2DatumState.HasDatumC:
                    _IsSegment2NewDatumEnable = Line2XactMeasureEntity.FeatCtrlFrameSegment.DatumC.Candidates.Count(i_Item => i_Item.IsMatched) > 1;
                    break;
                default:
                    break;
            }
            Segment2NewDatum.RaiseCanExecuteChanged();
        }

        /// <summary>
        /// Fills the full datum lists first, then runs the remaining setup inside the service's
        /// InvokeWithoutRaisingEvent wrapper.
        /// </summary>
        public void OnLoaded()
        {

            Line1XactMeasureEntity.AllDatums = ExactMeasureGdtViewService.Instance.GetDatums(0);
            Line2XactMeasureEntity.AllDatums = ExactMeasureGdtViewService.Instance.GetDatums(0);
            // Entries are added without clearing the lists first, so a second call would add every
            // symbol and boundary symbol again.
            ExactMeasureGdtViewService.Instance.InvokeWithoutRaisingEvent(() => {
                PerUnitEntity.Shape = PerunitShapeType.None;
                new List<ToleranceSymbolType>
                 {
                    ToleranceSymbolType.Profile,
                    ToleranceSymbolType.Angularity,
                    ToleranceSymbolType.Circularity,
                    ToleranceSymbolType.CircularRunout,
                    ToleranceSymbolType.Concentricity,
                    ToleranceSymbolType.Cylindricity,
                    ToleranceSymbolType.Flatness,
                    ToleranceSymbolType.Parallelism,
                    ToleranceSymbolType.Perpendicularity,
                    ToleranceSymbolType.Position,
                    ToleranceSymbolType.Roundness,
                    ToleranceSymbolType.SurfaceProfile,
                    ToleranceSymbolType.Datum,
                    ToleranceSymbolType.TotalRunout,
                    ToleranceSymbolType.Symmetry
                }.Select(i_Item => new ToleranceSymbolViewItem() { ToleranceSymbolType = i_Item, IsMatched = true }).ToList().ForEach(i_Type => Line1XactMeasureEntity.FeatCtrlFrameSegment.ToleranceSymbols.Add(i_Type));
                Line1XactMeasureEntity.FeatCtrlFrameSegment.ToleranceSymbol = Line1XactMeasureEntity.FeatCtrlFrameSegment.ToleranceSymbols[0];
                Line1XactMeasureEntity.FeatCtrlFrameSegment.DatumA.BoundarySymbol = BoundarySymbolType.Intersectedplanes;
                Line1XactMeasureEntity.FeatCtrlFrameSegment.DatumA.HasBoundary = false;
                Line1XactMeasureEntity.FeatCtrlFrameSegment.DatumB.BoundarySymbol = BoundarySymbolType.Intersectedplanes;
                Line1XactMeasureEntity.FeatCtrlFrameSegment.DatumB.HasBoundary = false;
                Line1XactMeasureEntity.FeatCtrlFrameSegment.DatumC.BoundarySymbol = BoundarySymbolType.Intersectedplanes;
                Line1XactMeasureEntity.FeatCtrlFrameSegment.DatumC.HasBoundary = false;
                new List<ToleranceSymbolType>
                {
                    ToleranceSymbolType.Profile,
                    ToleranceSymbolType.Angularity,
                    ToleranceSymbolType.Circularity,
                    ToleranceSymbolType.CircularRunout,
                    ToleranceSymbolType.Concentricity,
                    ToleranceSymbolType.Cylindricity,
                    ToleranceSymbolType.Flatness,
                    ToleranceSymbolType.Parallelism,
                    ToleranceSymbolType.Perpendicularity,
                    ToleranceSymbolType.Position,
                    ToleranceSymbolType.Roundness,
                    ToleranceSymbolType.SurfaceProfile,
                    ToleranceSymbolType.Datum,
                    ToleranceSymbolType.TotalRunout,
                    ToleranceSymbolType.Symmetry,
                    ToleranceSymbolType.Distance
                }.Select(i_Item => new ToleranceSymbolViewItem() { ToleranceSymbolType = i_Item, IsMatched = true }).ToList().ForEach(i_Type => Line2XactMeasureEntity.FeatCtrlFrameSegment.ToleranceSymbols.Add(i_Type));
                Line2XactMeasureEntity.FeatCtrlFrameSegment.ToleranceSymbol = Line2XactMeasureEntity.FeatCtrlFrameSegment.ToleranceSymbols[0];
                new List<BoundarySymbolType>
                {
                    DimensionSharedViews.Models.BoundarySymbolType.ProjectionZone,
                    DimensionSharedViews.Models.BoundarySymbolType.Freestatezone,
                    DimensionSharedViews.Models.BoundarySymbolType.Intersectedplanes,
                    DimensionSharedViews.Models.BoundarySymbolType.NONE
                }.ForEach(i_Type => Line2XactMeasureEntity.FeatCtrlFrameSegment.Zone.BoundarySymbols.Add(i_Type));
                Line2XactMeasureEntity.FeatCtrlFrameSegment.DatumA.BoundarySymbol = BoundarySymbolType.NONE;
                Line2XactMeasureEntity.FeatCtrlFrameSegment.DatumA.HasBoundary = false;
                Line2XactMeasureEntity.FeatCtrlFrameSegment.DatumB.BoundarySymbol = BoundarySymbolType.NONE;
                Line2XactMeasureEntity.FeatCtrlFrameSegment.DatumB.HasBoundary = false;
                Line2XactMeasureEntity.FeatCtrlFrameSegment.DatumC.BoundarySymbol = BoundarySymbolType.NONE;
                Line2XactMeasureEntity.FeatCtrlFrameSegment.DatumC.HasBoundary = false;
                // Both datum states start at None, so the New Datum buttons keep their initial
                // enabled flags until a datum state is reached.
                Segment1DatumState = Segment1DatumState.None;
                Segment2DatumState = Segment2DatumState.None;
                HasRunoutZone = true;
                isEnableRadial = true;
            });
        }

        /// <summary>
        /// Thin wrapper; the entity builds its candidates from its own datum lists, so those lists
        /// must be set before this call.
        /// </summary>
        public void PopulateDatumCandidates(XactMeasureEntity i_Entity )
        {
            i_Entity.PopulateDatumCandidates();
        }

        void OnLine1ToleranceTypeChanged(ToleranceSymbolType i_Type)
        {
            // Only Flatness offers a per-unit shape.
            PerUnitEntity.HasShape = (i_Type == ToleranceSymbolType.Flatness);
            UpdateSegment1DatumState();
            UpdateHasAxesTab();
            // Defaults that the branches below may override: secondary segment shown, per-unit
            // disallowed, work plane hidden.
            HasSecondarySegment = true;
            IsPerUnitAllowed = false;
            IsWorkPlaneVisible = false;
            if (i_Type == ToleranceSymbolType.Profile || i_Type == ToleranceSymbolType.SurfaceProfile)
            {
                ToleranceState = ToleranceStateTypes.Basic;
                if (Line2XactMeasureEntity.FeatCtrlFrameSegment.ToleranceSymbol != null && Line2XactMeasureEntity.FeatCtrlFrameSegment.ToleranceSymbols.Count > 0)
                {
                    Line2XactMeasureEntity.FeatCtrlFrameSegment.ToleranceSymbol = Line2XactMeasureEntity.FeatCtrlFrameSegment.ToleranceSymbols.FirstOrDefault(i_Item => i_Item.ToleranceSymbolType == ToleranceSymbolType.Distance);
                }
            }
            else if (i_Type == ToleranceSymbolType.Datum)
            {
                // Setting Basic here runs the ToleranceState setter, which recomputes
                // Segment1DatumState before the DatumA check below reads it.
                ToleranceState = ToleranceStateTypes.Basic;
                IsPerUnitAllowed = false;
                IsWorkPlaneVisible = true;
                if (Segment1DatumState == Segment1DatumState.HasDatumA)
                {
                    IsPerUnitAllowed = true;
                    HasSecondarySegment = false;
                }
                else
                {
                    IsPerUnitAllowed = false;
                }
            }
            else if (i_Type == ToleranceSymbolType.Cylindricity || i_Type == ToleranceSymbolType.Flatness)
            {
                // Cylindricity and Flatness allow per-unit and hide the secondary segment.
                ToleranceState = ToleranceStateTypes.Basic;
                IsPerUnitAllowed = true;
                HasSecondarySegment = false;
            }
            else
            {
                // Every remaining symbol is Basic with no secondary segment.
                ToleranceState = ToleranceStateTypes.Basic;
                HasSecondarySegment = false;
            }
            // Clearing IsPerunit on a change assigns Basic again through the IsPerunit setter.
            IsPerunit = false;
            ExactMeasureGdtViewService.Instance.OnToleranceTypeChanged?.RaiseEvent((int)i_Type.ToExactToleranceType(), 0, 0);
            // Clearing Nominals also recomputes HasAxesTab through the CollectionChanged handler;
            // the selection service then updates feature visibility for the new symbol.
            ExactMeasureGdtViewService.Instance.RaiseEvent(() =>
            {
                FeaturesForNominal.Clear();
                Nominals.Clear();
                ExactMeasureGdtViewService.Instance.featureSelectionService.UpdateFeatureVisibilityAsPerSelectedToleranceType();
            });
            Line1XactMeasureEntity.DatumsAsPerToleranceType = ExactMeasureGdtViewService.Instance.GetDatums((int)i_Type.ToExactToleranceType());
            PopulateDatumCandidates(Line1XactMeasureEntity);
            // Reads the symbol currently held by the entity, not i_Type. Datum with a DatumA state
            // matches all six best-fit algorithms.
            if (Segment1DatumState == Segment1DatumState.HasDatumA && Line1XactMeasureEntity.FeatCtrlFrameSegment.ToleranceSymbol.ToleranceSymbolType== ToleranceSymbolType.Datum)
            {
                BestFitAlgorithmTypes.ForEach(i_Item =>
                {
                    i_Item.IsMatched = i_Item.Object.Equals(BestFitAlgorithmType.NoFit)
                    || i_Item.Object.Equals(BestFitAlgorithmType.LeastSqr)
                    || i_Item.Object.Equals(BestFitAlgorithmType.VectorLstSqr)
                    || i_Item.Object.Equals(BestFitAlgorithmType.MinMax)
                    || i_Item.Object.Equals(BestFitAlgorithmType.VectorMinMax)
                    || i_Item.Object.Equals(BestFitAlgorithmType.Optimized);
                });
            }
            // SurfaceProfile with a DatumA state matches every algorithm except Optimized; in all
            // other cases IsMatched keeps its earlier values.
            if (Segment1DatumState == Segment1DatumState.HasDatumA && Line1XactMeasureEntity.FeatCtrlFrameSegment.ToleranceSymbol.ToleranceSymbolType == ToleranceSymbolType.SurfaceProfile)
            {
                BestFitAlgorithmTypes.ForEach(i_Item =>
                {
                    i_Item.IsMatched = i_Item.Object.Equals(BestFitAlgorithmType.NoFit)
                    || i_Item.Object.Equals(BestFitAlgorithmType.LeastSqr)
                    || i_Item.Object.Equals(BestFitAlgorithmType.VectorLstSqr)
                    || i_Item.Object.Equals(BestFitAlgorithmType.MinMax)
                    || i_Item.Object.Equals(BestFitAlgorithmType.VectorMinMax);
                });
            }
        }
        /// <summary>
        /// Refreshes feature names after a single datum is added or removed; only the first item of
        /// the change is handled, and other actions such as Reset are ignored.
        /// </summary>
        void DatumDefDatums_CollectionChanged(object sender, NotifyCollectionChangedEventArgs i_E)
        {
            // Returns early whenever the datum model's IsRaiseEventNeeded is true.
            if (DatumDefinitionViewModel.IsRaiseEventNeeded) return;
            if (i_E.Action == NotifyCollectionChangedAction.Remove)
            {
                // Each case passes the whole current Datums list and ListItems, so names are
                // rebuilt against the collection after the change.
                if (i_E.OldItems[0] is DatumViewItem deletedDatum)
                {
                    deletedDatum.RefershDatumFeatureName(DatumDefinitionViewModel.Datums, ListItems);
                }
            }
            else if (i_E.Action == NotifyCollectionChangedAction.Add)
            {
                if (i_E.NewItems[0] is DatumViewItem newDatum)
                {
                    newDatum.RefershDatumFeatureName(DatumDefinitionViewModel.Datums, ListItems);
                }
            }
        }

        /// <summary>
        /// Marks only the Nominals rows of the selected axis feature as matched and unmarks the
        /// rest.
        /// </summary>
        void UpdateAxes()
        {
            if (SelectedAxisFeature == null)
            {
                return;
            }
            foreach (var item in Nominals)
            {
                item.IsMatched = item.Feature == SelectedAxisFeature.Feature;
            }
        }
        /// <summary>
        /// Fires the service's dialog-OK callback if one is set; CanExecute has already required a
        /// null ValidationResult.
        /// </summary>
        void OkCommandHandler()
        {
            ExactMeasureGdtViewService.Instance.DialogOkEvent?.Invoke();
        }
        void UpdateHasAxesTab()
        {
            HasAxesTab = Line1XactMeasureEntity.FeatCtrlFrameSegment.ToleranceSymbol is object &&
                         (HasAlignment ||
                         PerpToCenterline != CheckBoxState.Invisible ||
                         FitToDatum != CheckBoxState.Invisible ||
                         (Line1XactMeasureEntity.FeatCtrlFrameSegment.ToleranceSymbol.ToleranceSymbolType == ToleranceSymbolType.Datum && Segment1DatumState == Segment1DatumState.HasDatumA) ||
                         (Line1XactMeasureEntity.FeatCtrlFrameSegment.ToleranceSymbol.ToleranceSymbolType == ToleranceSymbolType.SurfaceProfile && Segment1DatumState == Segment1DatumState.HasDatumA)) ||
                         Nominals.Count > 0;
        }

        /// <summary>
        /// For the current slot (A=0, B=1, C=2), opens datum definition when no candidates are
        /// available, or else adds a datum and recomputes the state if AddDatum reports a move.
        /// </summary>
        void AddSegment2Datum()
        {
            bool moved = false;
            if (Segment2DatumState == Segment2DatumState.HasDatumA)
            {
                if (!Line2XactMeasureEntity.FeatCtrlFrameSegment.HasAvailabeCandidates(0))
                {
                    Line2XactMeasureEntity.OnDatDef();
                }
                else
                {
                    moved = Line2XactMeasureEntity.FeatCtrlFrameSegment.AddDatum(0);
                }
            }
            else if (Segment2DatumState == Segment2DatumState.HasDatumB)
            {
                if (!Line2XactMeasureEntity.FeatCtrlFrameSegment.HasAvailabeCandidates(1))
                {
                    Line2XactMeasureEntity.OnDatDef();
                }
                else
                {
                    moved = Line2XactMeasureEntity.FeatCtrlFrameSegment.AddDatum(1);
                }
            }
            else if (Segment2DatumState == Segment2DatumState.HasDatumC)
            {
                if (!Line2XactMeasureEntity.FeatCtrlFrameSegment.HasAvailabeCandidates(2))
                {
                    Line2XactMeasureEntity.OnDatDef();
                }
                else
                {
                    moved = Line2XactMeasureEntity.FeatCtrlFrameSegment.AddDatum(2);
                }
            }
            // The state is recomputed only after a move; the button status is then refreshed
            // through the setter, and only when the state actually changes.
            if (moved)
            {
                Segment2DatumState = (Segment2DatumState)Line2XactMeasureEntity.GetDatumState(ToleranceState);
            }

        }
        void AddSegment1Datum()
        {
            bool bMoved = false;
            if (Segment1DatumState == Segment1DatumState.HasDatumA)
            {
                if (!Line1XactMeasureEntity.FeatCtrlFrameSegment.HasAvailabeCandidates(0))
                {
                    Line1XactMeasureEntity.OnDatDef();
                }
                else
                {
                    bMoved = Line1XactMeasureEntity.FeatCtrlFrameSegment.AddDatum(0);
                }
            }
            else if (Segment1DatumState == Segment1DatumState.HasDatumB)
            {
                if (!Line1XactMeasureEntity.FeatCtrlFrameSegment.HasAvailabeCandidates(1))
                {
                    Line1XactMeasureEntity.OnDatDef();
                }
                else
                {
                    bMoved = Line1XactMeasureEntity.FeatCtrlFrameSegment.AddDatum(1);
                }
            }
            else if (Segment1DatumState == Segment1DatumState.HasDatumC)
            {
                if (!Line1XactMeasureEntity.FeatCtrlFrameSegment.HasAvailabeCandidates(2))
                {
                    Line1XactMeasureEntity.OnDatDef();
                }
                else
                {
                    bMoved = Line1XactMeasureEntity.FeatCtrlFrameSegment.AddDatum(2);
                }
            }
            // The explicit status call refreshes the button even when GetDatumState returns the
            // same state, which the setter alone would not do.
            if (bMoved)
            {
                Segment1DatumState = (Segment1DatumState)Line1XactMeasureEntity.GetDatumState(ToleranceState);
                UpdateSegment1NewDatumButtonStatus();
            }
        }
    }
}
