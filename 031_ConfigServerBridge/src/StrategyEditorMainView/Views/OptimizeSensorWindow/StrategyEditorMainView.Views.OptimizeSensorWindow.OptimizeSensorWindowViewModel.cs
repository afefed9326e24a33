/*
 * Backs a window in which sensors and probing strategies are assigned to the features of the
 * host's active part program. Load points the sensor mapping at the active part program's path and
 * reads it into the master Features list, its Sensors and a filtered DisplayedFeatures copy. Name
 * search, type filters and the assigned or unassigned view each rebuild DisplayedFeatures from
 * Features. Picking a sensor or strategy writes it onto every selected feature and refreshes the
 * distinct OrderedSensors list and the strategy choices. Mediator messages drive highlighting,
 * combo resets, type filtering and reordering by sensor, and CloseWindow writes the mapping back
 * to the file.
 */
namespace StrategyEditorMainView.Views.OptimizeSensorWindow
{
    using Cannoli.Services;
    using Cannoli.UnityBootstrap;
    using Cannoli.v5_0.Base.Utilities;
    using Cannoli.v5_0.Base.ViewModels.Dynamic;
    using Cannoli.v5_0.Commands;
    using Cannoli.v5_0.Interfaces.Commands;
    using ConfigServerBridge;
    using ConfigServerBridge.BaseExtensions;
    using ConfigServerBridge.Helpers;
    using ConfigServerBridge.OptimizeSensorWindow;
    using EnumStrings;
    using EnumTypes;
    using CommonServiceLocator;
    using PCDLRN;
    using System;
    using System.Collections.Generic;
    using System.Collections.ObjectModel;
    using System.Linq;
    using System.Threading;
    using System.Windows;
    using System.Windows.Data;
    using Application = PCDLRN.Application;
    using CommonResources.Properties;
    using Core;
    using StrategyEditorMainView.Views.OrderSensorsWindow;
    using Strategy = ConfigServerBridge.OptimizeSensorWindow.Strategy;

    /// <summary>
    /// Property values live in the base class's Get and Set store; setters that test Set's result
    /// run their follow-up work only when Set reports true.
    /// </summary>
    public class OptimizeSensorWindowViewModel : ViewModelBase
    {
        #region Properties

        public int AllFeatureCount
        {
            get
            {
                return this.Get<int>();
            }

            set
            {
                this.Set(value);
            }
        }

        /// <summary>
        /// Only LoadSensorMapping assigns this in the shown code, and it sets it to 0.
        /// </summary>
        public int UnnasignedFeatureCount
        {
            get
            {
                return this.Get<int>();
            }

            set
            {
                this.Set(value);
            }
        }

        public int SensorCount
        {
            get
            {
                return this.Get<int>();
            }

            set
            {
                this.Set(value);
            }
        }

        /// <summary>
        /// The displayed text is rebuilt only when Set reports a change, so assigning the same
        /// count again leaves DisplayedOrderedSensorCount as it was.
        /// </summary>
        public int OrderedSensorCount
        {
            get
            {
                return this.Get<int>();
            }

            set
            {
                if (this.Set(value))
                {
                    UpdateDisplayedValue(value);
                }
            }
        }

        /// <summary>
        /// Built by UpdateDisplayedValue as the count, a space and the singular or plural sensor
        /// label, for example 2 gives "2 " followed by Sensors_Label.
        /// </summary>
        public string DisplayedOrderedSensorCount
        {
            get
            {
                return this.Get<string>();
            }

            set
            {
                this.Set(value);
            }
        }

        public bool ShouldOptimizePath
        {
            get
            {
                return this.Get<bool>();
            }

            set
            {
                this.Set(value);
            }
        }

        /// <summary>
        /// DisplayFeatures sets this to the negation of its argument, and FilterFeaturesByName then
        /// keeps only features whose IsAssigned equals the negation of this flag.
        /// </summary>
        public bool ShowUnassignedOnly
        {
            get
            {
                return this.Get<bool>();
            }

            set
            {
                this.Set(value);
            }
        }

        public bool IsSensorMixed
        {
            get
            {
                return this.Get<bool>();
            }

            set
            {
                this.Set(value);
            }
        }

        public bool IsStrategyMixed
        {
            get
            {
                return this.Get<bool>();
            }

            set
            {
                this.Set(value);
            }
        }

        /// <summary>
        /// Each change of the text refilters DisplayedFeatures through FilterFeaturesByName;
        /// setting the same text again does not.
        /// </summary>
        public string SearchFilter
        {
            get
            {
                return this.Get<string>();
            }

            set
            {
                if (this.Set(value))
                {
                    FilterFeaturesByName(value);
                }
            }
        }

        /// <summary>
        /// Both null and the empty string count as empty, and FilterName then matches every
        /// feature.
        /// </summary>
        [DependsUpon("SearchFilter")]
        public bool IsSearchFilterEmpty
        {
            get
            {
                return string.IsNullOrEmpty(this.SearchFilter);
            }
        }

        /// <summary>
        /// The master list of features; every filter method rebuilds DisplayedFeatures from it, and
        /// selection commands and sensor or strategy assignment walk it, so hidden features are
        /// included unless a filter has unselected them.
        /// </summary>
        public ObservableCollection<Feature> Features
        {
            get
            {
                return this.Get<ObservableCollection<Feature>>();
            }

            set
            {
                this.Set(value);
            }
        }

        /// <summary>
        /// Holds a subset of the Feature objects in Features, and it is cleared and refilled by
        /// each filter method.
        /// </summary>
        public ObservableCollection<Feature> DisplayedFeatures
        {
            get
            {
                return this.Get<ObservableCollection<Feature>>();
            }

            set
            {
                this.Set(value);
            }
        }

        public ObservableCollection<ConfigServerBridge.OptimizeSensorWindow.MeasurementStrategyGroup> Groups
        {
            get
            {
                return this.Get<ObservableCollection<ConfigServerBridge.OptimizeSensorWindow.MeasurementStrategyGroup>>();
            }

            set
            {
                this.Set(value);
            }
        }

        public ConfigServerBridge.OptimizeSensorWindow.MeasurementStrategyGroup SelectedGroup
        {
            get
            {
                return this.Get<ConfigServerBridge.OptimizeSensorWindow.MeasurementStrategyGroup>();
            }

            set
            {
                this.Set(value);
            }
        }

        /// <summary>
        /// Taken from the loaded mapping's FeatureMapping; SensorCount is its count at load time.
        /// </summary>
        public ObservableCollection<MeasurementSensorInfo> Sensors
        {
            get
            {
                return this.Get<ObservableCollection<MeasurementSensorInfo>>();
            }

            set
            {
                this.Set(value);
            }
        }

        /// <summary>
        /// The distinct sensors used by Features, in order of first use, rebuilt by
        /// UpdateOrderedSensorCount; ReorderFeaturesBasedUponOrderedSensor reads its order.
        /// </summary>
        public ObservableCollection<MeasurementSensor> OrderedSensors
        {
            get
            {
                return this.Get<ObservableCollection<MeasurementSensor>>();
            }

            set
            {
                this.Set(value);
            }
        }

        /// <summary>
        /// Replaced with a new collection each time a sensor is applied to selected features;
        /// StrategiesComboReset looks up the matching entry here.
        /// </summary>
        public ObservableCollection<Strategy> Strategies
        {
            get
            {
                return this.Get<ObservableCollection<Strategy>>();
            }

            set
            {
                this.Set(value);
            }
        }

        /// <summary>
        /// Filled once by InitFilters; when none is active, no type filtering applies.
        /// </summary>
        public ObservableCollection<FeatureTypeFilter> FeatureTypeFilters
        {
            get
            {
                return this.Get<ObservableCollection<FeatureTypeFilter>>();
            }

            set
            {
                this.Set(value);
            }
        }

        /// <summary>
        /// Stays null until a mapping file is read; saving is skipped while it is null.
        /// </summary>
        public SensorMapping SensorToFeatureMapping
        {
            get
            {
                return this.Get<SensorMapping>();
            }

            set
            {
                this.Set(value);
            }
        }

        /// <summary>
        /// The setter applies the sensor to the selected features on every assignment, even when
        /// the value is unchanged, and a null value resets the strategy combo instead.
        /// </summary>
        public MeasurementSensorInfo SelectedMeasurementSensor
        {
            get
            {
                return this.Get<MeasurementSensorInfo>();
            }

            set
            {
                this.Set(value);
                this.ApplySensorCommandToSelectedFeatures(this.SelectedMeasurementSensor);
            }
        }

        /// <summary>
        /// The strategy is applied to the selected features only when Set reports a change; a null
        /// value is stored but applies nothing.
        /// </summary>
        public Strategy SelectedStrategy
        {
            get
            {
                return this.Get<Strategy>();
            }

            set
            {
                if (this.Set(value))
                {
                    ApplyStrategyToSelectedFeatures(this.SelectedStrategy);
                }
            }
        }

        /// <summary>
        /// Set to true when the mapping file does not exist or reading it throws
        /// InvalidOperationException.
        /// </summary>
        private bool FailedToLoadMapXMLFile { get; set; }

        /// <summary>
        /// When set, terminateThread interrupts and aborts this thread as the window closes.
        /// </summary>
        public Thread watcherThread { get; set; }

        public ClientApplicationHelper.WatchWindow watcher { get; set; }

        #region Commands

        public IRelayCommand<ConfigServerBridge.OptimizeSensorWindow.MeasurementStrategyGroup> GroupSettingsOpenCommand { get; set; }

        public IRelayCommand OptimizePathSettingsOpenCommand { get; set; }

        public IRelayCommand ShowAllFeaturesCommand { get; set; }

        public IRelayCommand ShowUnassignedFeaturesCommand { get; set; }

        public IRelayCommand DoneCommand { get; set; }
        public IRelayCommand CheckAllCommand { get; set; }
        public IRelayCommand UncheckAllCommand { get; set; }
        public IRelayCommand<ConfigServerBridge.OptimizeSensorWindow.MeasurementStrategyGroup> ApplyGroupCommand { get; set; }
        public IRelayCommand<Strategy> ApplyStrategyCommand { get; set; }
        public IRelayCommand<MeasurementSensorInfo> ApplySensorCommand { get; set; }
        public IRelayCommand<Feature> FeatureEditPropertiesCommand { get; set; }
        public IRelayCommand<MeasurementSensorInfo> SensorEditPropertiesCommand { get; set; }
        public IRelayCommand<MeasurementSensorInfo> StrategyEditCommand { get; set; }
        public IRelayCommand OpenSensorOrderingWindowCommand { get; set; }
        public IRelayCommand SelectAllFeaturesCommand { get; set; }
        public IRelayCommand DeselectAllFeaturesCommand { get; set; }
        public IRelayCommand ClearSearchCommand { get; set; }

        #endregion Commands

        /// <summary>
        /// For View
        /// </summary>
        public static ApplicationObjectEvents QuickFeatureSelectionEvent { get; set; }
        #endregion Properties

        #region Constructors

        /// <summary>
        /// Static, so all instances share it; LoadSensorMapping replaces it with a new object each
        /// time it enables synchronization for DisplayedFeatures.
        /// </summary>
        private static object synkLock;

        /// <summary>
        /// Wires the commands to their handlers, registers the messages the features, filters and the sensor order
        /// window send, and listens to the host's quick feature selection.
        /// </summary>
        public OptimizeSensorWindowViewModel()
        {
            // Runs first so FeatureTypeFilters is never null when the filter methods or
            // ResetFilters are reached.
            this.InitFilters();

            this.GroupSettingsOpenCommand = new RelayCommand<ConfigServerBridge.OptimizeSensorWindow.MeasurementStrategyGroup>(this.OnGroupSettingsOpenCommand);
            this.ShowAllFeaturesCommand = new RelayCommand(this.OnShowAllFeaturesCommand);
            this.ShowUnassignedFeaturesCommand = new RelayCommand(this.OnShowUnassignedFeaturesCommand);
            this.OpenSensorOrderingWindowCommand = new RelayCommand(this.OnOpenSensorOderingWindowCommand);
            this.SelectAllFeaturesCommand = new RelayCommand(this.OnSelectAllFeaturesCommand);
            this.DeselectAllFeaturesCommand = new RelayCommand(this.OnDeselectAllFeaturesCommand);
            // Clearing the text goes through the SearchFilter setter, which refilters the list
            // when the text was not already empty.
            this.ClearSearchCommand = new RelayCommand(() => this.SearchFilter = string.Empty);
            this.DeleteFeaturesCommand = new RelayCommand(this.DeleteFeatures);
            this.ApplySensorCommand = new RelayCommand<MeasurementSensorInfo>(this.ApplySensorCommandToSelectedFeatures);
            this.ApplyStrategyCommand = new RelayCommand<Strategy>(this.ApplyStrategyToSelectedFeatures);
            // Only asks the window service to close the window; saving the mapping happens in
            // CloseWindow.
            this.DoneCommand = new RelayCommand(() => Cannoli.Services.Services.WindowService.CloseWindow(typeof(OptimizeSensorWindow)));

            // Each message name is matched by a NotifyColleagues call elsewhere; the payload
            // reaches the handler as an object and is cast there.
            Mediator.Register<string>("HighlightFeature", this.HighlightFeature);
            Mediator.Register<string>("HighlightFeatureNoLabel", this.HighlightFeatureNoLabel);
            Mediator.Register<string>("SensorComboReset", this.SensorComboReset);
            Mediator.Register<string>("StrategiesComboReset", this.StrategiesComboReset);
            Mediator.Register<string>("FilterFeaturesByType", this.FilterFeaturesByType);
            Mediator.Register<string>("ReorderFeaturesBasedUponOrderedSensor", this.ReorderFeaturesBasedUponOrderedSensor);

            // The host's events are taken when the mapping is initialized (InitializeSensorMapping); a later window
            // listens to them at once.
            if (QuickFeatureSelectionEvent != null)
            {
                QuickFeatureSelectionEvent.OnQuickFeatureSelection += this.OnQuickFeatureSelection;
            }
        }

        /// <summary>
        /// The window is closing: stop listening to the host, write the mapping back to its file and end the watcher.
        /// </summary>
        public void CloseWindow()
        {
            // Unsubscribing first stops host events from adding features while the mapping is
            // being saved.
            if (QuickFeatureSelectionEvent != null)
            {
                QuickFeatureSelectionEvent.OnQuickFeatureSelection -= this.OnQuickFeatureSelection;
            }
            // SaveSensorMapping maps the current Features and OrderedSensors into the mapping
            // before writing it, so it must run before anything clears them.
            this.SaveSensorMapping();
            this.terminateThread();
        }

        #endregion Constructors

        #region Methods

        /// <summary>
        /// Creates one inactive filter for each of seventeen feature types, labelled through
        /// FeatureTypeLabels; features of any type not listed here are never added back by
        /// FilterFeaturesByType.
        /// </summary>
        private void InitFilters()
        {
            this.FeatureTypeFilters = new ObservableCollection<FeatureTypeFilter>()
            {
                new FeatureTypeFilter()
                {
                    Type = FeatureTypeEnum.Line,
                    IsActive = false,
                    Label = FeatureTypeLabels.Instance.Get(FeatureTypeEnum.Line)
                },
                new FeatureTypeFilter()
                {
                    Type = FeatureTypeEnum.Point,
                    IsActive = false,
                    Label = FeatureTypeLabels.Instance.Get(FeatureTypeEnum.Point)
                },
                new FeatureTypeFilter()
                {
                    Type = FeatureTypeEnum.Plane,
                    IsActive = false,
                    Label = FeatureTypeLabels.Instance.Get(FeatureTypeEnum.Plane)
                },
                new FeatureTypeFilter()
                {
                    Type = FeatureTypeEnum.Cylinder,
                    IsActive = false,
                    Label = FeatureTypeLabels.Instance.Get(FeatureTypeEnum.Cylinder)
                },
                new FeatureTypeFilter()
                {
                    Type = FeatureTypeEnum.Circle,
                    IsActive = false,
                    Label = FeatureTypeLabels.Instance.Get(FeatureTypeEnum.Circle)
                },
                new FeatureTypeFilter()
                {
                    Type = FeatureTypeEnum.Slot,
                    IsActive = false,
                    Label = FeatureTypeLabels.Instance.Get(FeatureTypeEnum.Slot)
                },
                new FeatureTypeFilter()
                {
                    Type = FeatureTypeEnum.Sphere,
                    IsActive = false,
                    Label = FeatureTypeLabels.Instance.Get(FeatureTypeEnum.Sphere)
                },
                new FeatureTypeFilter()
                {
                    Type = FeatureTypeEnum.Cone,
                    IsActive = false,
                    Label = FeatureTypeLabels.Instance.Get(FeatureTypeEnum.Cone)
                },
                new FeatureTypeFilter()
                {
                    Type = FeatureTypeEnum.Torus,
                    IsActive = false,
                    Label = FeatureTypeLabels.Instance.Get(FeatureTypeEnum.Torus)
                },
                new FeatureTypeFilter()
                {
                    Type = FeatureTypeEnum.Ellipse,
                    IsActive = false,
                    Label = FeatureTypeLabels.Instance.Get(FeatureTypeEnum.Ellipse)
                },
                new FeatureTypeFilter()
                {
                    Type = FeatureTypeEnum.Rectangle,
                    IsActive = false,
                    Label = FeatureTypeLabels.Instance.Get(FeatureTypeEnum.Rectangle)
                },
                new FeatureTypeFilter()
                {
                    Type = FeatureTypeEnum.Oblong,
                    IsActive = false,
                    Label = FeatureTypeLabels.Instance.Get(FeatureTypeEnum.Oblong)
                },
                new FeatureTypeFilter()
                {
                    Type = FeatureTypeEnum.Oval,
                    IsActive = false,
                    Label = FeatureTypeLabels.Instance.Get(FeatureTypeEnum.Oval)
                },
                new FeatureTypeFilter()
                {
                    Type = FeatureTypeEnum.Blob,
                    IsActive = false,
                    Label = FeatureTypeLabels.Instance.Get(FeatureTypeEnum.Blob)
                },
                new FeatureTypeFilter()
                {
                    Type = FeatureTypeEnum.Vector,
                    IsActive = false,
                    Label = FeatureTypeLabels.Instance.Get(FeatureTypeEnum.Vector)
                },
                new FeatureTypeFilter()
                {
                    Type = FeatureTypeEnum.GlobalRotation,
                    IsActive = false,
                    Label = FeatureTypeLabels.Instance.Get(FeatureTypeEnum.GlobalRotation)
                },
                new FeatureTypeFilter()
                {
                    Type = FeatureTypeEnum.Curve,
                    IsActive = false,
                    Label = FeatureTypeLabels.Instance.Get(FeatureTypeEnum.Curve)
                },
            };
        }

        /// <summary>
        /// Bound to DeleteFeatures in the constructor.
        /// </summary>
        public IRelayCommand DeleteFeaturesCommand { get; set; }

        /// <summary>
        /// Sends the current OrderedSensors through the "SetSensors" message after the dialog is
        /// created and before it is shown modally, then refreshes the count.
        /// </summary>
        private void OnOpenSensorOderingWindowCommand()
        {
            OrderSensorsWindow dlg = new OrderSensorsWindow();
            Mediator.NotifyColleagues("SetSensors", OrderedSensors);
            this.UpdateOrderedSensorCount();
            dlg.ShowDialog();
        }

        private void OnShowUnassignedFeaturesCommand()
        {
            this.DisplayFeatures(false);
        }

        /// <summary>
        /// DisplayFeatures(true) lists the features whose IsAssigned is true without regard to
        /// search text or type filters, and ResetFilters(true) then turns every type filter off.
        /// </summary>
        private void OnShowAllFeaturesCommand()
        {
            this.DisplayFeatures(true);
            this.ResetFilters(true);
        }

        /// <summary>
        /// Opens the group editor without blocking, so this window stays usable while it is open.
        /// </summary>
        public void OnGroupSettingsOpenCommand(ConfigServerBridge.OptimizeSensorWindow.MeasurementStrategyGroup obj)
        {
            ConfigServerBridge.MeasurementGroupEditorWindow.MeasurementGroupEditorWindow dlg = new ConfigServerBridge.MeasurementGroupEditorWindow.MeasurementGroupEditorWindow();
            dlg.Show();
        }

        /// <summary>
        /// Selects every feature currently displayed, after clearing the selection on the whole
        /// master list.
        /// </summary>
        private void OnSelectAllFeaturesCommand()
        {
            // Clears selection on all Features first, so features hidden by a filter do not stay
            // selected alongside the displayed ones.
            DeselectAllFeatures();

            if (null == this.DisplayedFeatures)
            {
                return;
            }

            foreach (var feature in this.DisplayedFeatures)
            {
                if (null != feature)
                {
                    // hide labels, select all and show labels again
                    feature.ShowLabel = false;
                    feature.IsSelected = true;
                    feature.ShowLabel = true;
                }
            }
        }

        private void OnDeselectAllFeaturesCommand()
        {
            this.DeselectAllFeatures();
        }

        /// <summary>
        /// Walks Features, not DisplayedFeatures, so hidden features lose their selection too.
        /// </summary>
        private void DeselectAllFeatures()
        {
            if (null == this.Features)
            {
                return;
            }

            foreach (var feature in this.Features)
            {
                if (null != feature)
                {
                    feature.IsSelected = false;
                }
            }
        }

        /// <summary>
        /// Event on feature create handler
        /// </summary>
        /// <param name="qfSelection"></param>
        private void OnQuickFeatureSelection(QuickFeatureSelection qfSelection)
        {
            // Handles a feature created in the host: the host passes its name and numeric type,
            // and an empty name is ignored.
            if (qfSelection == null)
            {
                throw new ArgumentNullException("qfSelection");
            }

            string featureName = qfSelection.Name;
            int featureType = qfSelection.Type;

            // The new feature takes the default mode; AddFeature skips it when a feature of the
            // same name already exists, but AllFeatureCount is recounted either way.
            if (!string.IsNullOrEmpty(featureName))
            {
                Feature feature = new Feature
                {
                    Name = featureName,
                    TypeInt = featureType,
                    Mode = this.GetDefaultModeStatus()
                };

                this.AddFeature(feature);
                this.AllFeatureCount = this.Features.Count;
            }
        }

        /// <summary>
        /// Determine mode for a newly created feature. Mode depends on
        /// mode from CommandLine or CachedData.
        /// </summary>
        public ModeTypeEnum GetDefaultModeStatus()
        {
            // The mode comes from ArgumentListInfo.Mode and is cast to ModeTypeEnum without a
            // range check, so a number outside the enum is kept as is.
            try
            {
                // A mode value that is not numeric falls back to DCC. Other conversion errors,
                // such as an overflow, are not caught.
                return (ModeTypeEnum)Convert.ToInt32(ArgumentListInfo.Mode);
            }
            catch (FormatException)
            {
                return ModeTypeEnum.DCC;
            }
        }

        /// <summary>
        /// InitializeSensorMapping must run first because it sets the file path that
        /// LoadSensorMapping reads.
        /// </summary>
        public override void Load()
        {
            this.InitializeSensorMapping();
            this.LoadSensorMapping();
        }

        public override void UnLoad()
        {
        }

        /// <summary>
        /// Only posts the import request through ClientApplicationHelper, passing the sensorMapping
        /// flag along.
        /// </summary>
        public void ImportFeatures(bool sensorMapping)
        {
            ClientApplicationHelper.postDoMappedImportMessage(sensorMapping);
        }

        /// <summary>
        /// Takes the active part program's path for the mapping file and subscribes to the host's
        /// quick feature selection events; without a running host both steps are skipped.
        /// </summary>
        public void InitializeSensorMapping()
        {
            Application pcdApp = ClientApplicationHelper.GetPCDApp();
            if (pcdApp != null)
            {
                PartProgram partProgram = pcdApp.ActivePartProgram;
                if (partProgram != null)
                {
                    // The mapping file's location is derived from the part program's full name,
                    // and it is stored statically for the load and save calls.
                    SensorMapping.SetFileFullPath(partProgram.FullName);
                    partProgram = null;
                }

                // The static event source is captured and subscribed only once; later instances
                // subscribe in the constructor instead.
                if (QuickFeatureSelectionEvent == null)
                {
                    QuickFeatureSelectionEvent = pcdApp.ApplicationEvents;
                    QuickFeatureSelectionEvent.OnQuickFeatureSelection += this.OnQuickFeatureSelection;
                }

                pcdApp = null;
            }

            // The forced collection runs whether or not the host was reached.
            GC.Collect();
        }

        /// <summary>
        /// Reads and deserializes the mapping file; a missing file or an InvalidOperationException
        /// marks FailedToLoadMapXMLFile and leaves every list unset, while other exceptions
        /// propagate.
        /// </summary>
        private void LoadSensorMapping()
        {
            try
            {
                string sensorMappingFullFile = SensorMapping.GetFileFullPath();
                if (System.IO.File.Exists(sensorMappingFullFile))
                {
                    string content = System.IO.File.ReadAllText(sensorMappingFullFile);
                    // When the content cannot be turned into a mapping and the result is null, no
                    // list is filled and the failure flag stays false.
                    this.SensorToFeatureMapping = content.ToObject<SensorMapping>();

                    if (null != this.SensorToFeatureMapping)
                    {
                        this.Sensors = this.SensorToFeatureMapping.FeatureMapping;
                        // Features is built from the mapping's aggregate list, while Sensors is
                        // the mapping's own FeatureMapping collection.
                        this.Features = this.SensorToFeatureMapping.GetAggregateFeaturesList();
                        // A separate collection, so clearing or filtering DisplayedFeatures does
                        // not touch Features.
                        this.DisplayedFeatures = new ObservableCollection<Feature>(this.Features);
                        this.AllFeatureCount = this.Features.Count;

                        // Open UI only when new feature selection.
                        SensorMapping.Open = (this.AllFeatureCount == 0);

                        // When the mapping is open, DisplayedFeatures is registered with WPF
                        // collection synchronization under synkLock, so it can change on another
                        // thread while bound to the view.
                        if (SensorMapping.IsOpen())
                        {
                            synkLock = new object();
                            BindingOperations.EnableCollectionSynchronization(this.DisplayedFeatures, synkLock);
                        }
                        // Counts are set after the lists, and UpdateOrderedSensorCount builds
                        // OrderedSensors from the features just loaded.
                        this.UnnasignedFeatureCount = 0;
                        this.SensorCount = this.Sensors.Count;
                        this.UpdateOrderedSensorCount();
                    }
                }
                else
                {
                    // A missing file leaves SensorToFeatureMapping null, so later saving does
                    // nothing.
                    FailedToLoadMapXMLFile = true;
                }
            }
            catch (InvalidOperationException ioe)
            {
                FailedToLoadMapXMLFile = true;
                ioe.GetType();
            }
        }

        /// <summary>
        /// Refreshes the mapping from the current features and sensor order, serializes it to UTF-8
        /// XML with its header comments and overwrites SensorMappingFullFile;
        /// InvalidOperationException is swallowed, and other exceptions propagate to CloseWindow.
        /// </summary>
        private void SaveSensorMapping()
        {
            try
            {
                if (null != this.SensorToFeatureMapping)
                {
                    // Must come before ToXml so the written file holds the current assignments and
                    // order.
                    this.SensorToFeatureMapping.MapSensorsToFeatures(this.Features, this.OrderedSensors);
                    var filename = SensorMapping.SensorMappingFullFile;
                    var headerComments = this.SensorToFeatureMapping.GetHeaderComments();
                    string content = this.SensorToFeatureMapping.ToXml(System.Text.Encoding.UTF8, headerComments);
                    // The file is written through a StreamWriter that is opened, written and
                    // closed in turn.
                    var writer = new System.IO.StreamWriter(filename);
                    writer.Write(content);
                    writer.Close();
                }
            }
            catch (InvalidOperationException ioe)
            {
                ioe.GetType();
            }
        }

        /// <summary>
        /// Writes the sensor onto every selected feature, then recomputes the strategy list from
        /// the sensor type and the type and mode of the last selected feature in list order.
        /// </summary>
        public void ApplySensorCommandToSelectedFeatures(MeasurementSensorInfo obj)
        {
            if (null == this.Features)
            {
                return;
            }

            // A null sensor, as when the combo is cleared, changes no feature and only resets the
            // strategy combo from the current selection.
            if(null == obj)
            {
                this.StrategiesComboReset(null);
                return;
            }

            bool sensorModified = false;
            FeatureTypeEnum currentFeatureType = FeatureTypeEnum.Line;
            ModeTypeEnum currentFeatureMode = this.GetDefaultModeStatus();
            foreach (var feature in this.Features)
            {
                if (null != feature && feature.IsSelected)
                {
                    // A feature that changes sensor loses its strategy, since strategies are
                    // offered per sensor; reassigning the same sensor keeps it.
                    if (feature.Sensor != obj)
                    {
                        feature.Strategy = null;
                    }

                    feature.Sensor = obj;
                    sensorModified = true;
                    // Overwritten for each selected feature, so the last one wins: a selected
                    // Circle in DCC followed by a selected Plane in Manual computes strategies for
                    // Plane in Manual.
                    currentFeatureType = feature.Type;
                    currentFeatureMode = feature.Mode;
                }
            }
            // With nothing selected the strategy list and ordered sensors are left as they were.
            if (sensorModified)
            {
                this.CalculatedStrategiesAvailableForSelectedFeatures(obj.Type, currentFeatureType, currentFeatureMode);
                this.UpdateOrderedSensorCount();
            }
        }

        /// <summary>
        /// Sets the same strategy object on every selected feature; a null strategy or missing list
        /// does nothing.
        /// </summary>
        private void ApplyStrategyToSelectedFeatures(Strategy strategy)
        {
            if (null == this.Features || null == strategy)
            {
                return;
            }

            foreach (var feature in this.Features)
            {
                if (null != feature && feature.IsSelected)
                {
                    feature.Strategy = strategy;
                }
            }
        }

        /// <summary>
        /// Requests the strategies offered for this sensor type, feature type and mode, also
        /// passing whether all selected features share one type.
        /// </summary>
        public void CalculatedStrategiesAvailableForSelectedFeatures(SensorTypeEnum sensorType, FeatureTypeEnum type, ModeTypeEnum mode)
        {
            if (null != this.Strategies)
            {
                // The old collection is emptied before being replaced, so anything still holding
                // it sees an empty list.
                this.Strategies.Clear();
                this.Strategies = null;
            }

            this.Strategies = this.SensorToFeatureMapping.GetAvailableStrategiesListForSensor(sensorType, type, AreFeaturesSelectedOfTheSameType(), mode);
        }

        /// <summary>
        /// Returns true when every selected feature has the type of the first selected one, and
        /// also when none is selected, since allSame starts true and only a mismatch clears it.
        /// </summary>
        private bool AreFeaturesSelectedOfTheSameType()
        {
            if (null == this.Features)
            {
                return false;
            }

            // Only a starting value; the first selected feature replaces it, so with selected
            // Circle, Circle, Plane the result is false.
            FeatureTypeEnum ftype = this.Features[0].Type;
            bool first = true;
            bool allSame = true;
            foreach (var feature in this.Features)
            {
                if (null != feature && feature.IsSelected)
                {
                    if (first)
                    {
                        ftype = feature.Type;
                        first = false;
                    }

                    if (feature.Type != ftype)
                    {
                        allSame = false;
                    }
                }
            }

            return allSame;
        }

        /// <summary>
        /// Marks every displayed feature invisible and empties DisplayedFeatures; the filter
        /// methods call it before refilling.
        /// </summary>
        public void ResetVisibleFeatures()
        {
            if (null == this.DisplayedFeatures)
            {
                return;
            }

            foreach (var feature in this.DisplayedFeatures)
            {
                feature.IsVisible = false;
            }

            this.DisplayedFeatures.Clear();
        }

        /// <summary>
        /// Lists only the features whose IsAssigned equals the argument and marks them visible,
        /// regardless of search text and type filters.
        /// </summary>
        public void DisplayFeatures(bool showAssigned)
        {
            if (null == this.Features)
            {
                return;
            }

            // Stored so that FilterFeaturesByName keeps respecting this view.
            this.ShowUnassignedOnly = !showAssigned;

            ResetVisibleFeatures();
            foreach (var feature in this.Features)
            {
                if (null != feature && (feature.IsAssigned == showAssigned))
                {
                    feature.IsVisible = true;
                    // Only the display list is changed; Features keeps its order and contents.
                    this.DisplayedFeatures.Add(feature);
                }
            }
        }

        /// <summary>
        /// A feature is shown when it matches the search text, its type filter is active (or no type
        /// filter is), and its assignment state matches the current view. Features that are hidden are
        /// unselected, so later commands never act on features that cannot be seen.
        /// </summary>
        public void FilterFeaturesByName(string value)
        {
            if (null == this.Features)
            {
                return;
            }

            ResetVisibleFeatures();

            // Computed once before the loop; if no type filter is active, every type passes.
            bool isFilterOn = this.IsFilteringActive();

            foreach (var feature in this.Features)
            {
                if (null != feature)
                {
                    // The order is search text, then type, then assignment state; a feature
                    // failing any test is left out and, when selected, unselected.
                    if (FilterName(feature) > -1
                        && (!isFilterOn || IsFilterOn(feature.Type))
                        && feature.IsAssigned == !this.ShowUnassignedOnly)
                        this.DisplayedFeatures.Add(feature);
                    else if (feature.IsSelected)
                        feature.IsSelected = false;
                }
            }
        }

        /// <summary>
        /// True when at least one type filter is switched on.
        /// </summary>
        public bool IsFilteringActive()
        {
            return this.FeatureTypeFilters.Any(t => t.IsActive);
        }

        /// <summary>
        /// True only when a filter for this type exists and is active.
        /// </summary>
        public bool IsFilterOn(FeatureTypeEnum type)
        {
            return this.FeatureTypeFilters.Any(t => t.Type.Equals(type) && t.IsActive);
        }

        /// <summary>
        /// Sets every filter to the negation of the argument: true turns all filters off, false
        /// turns all on.
        /// </summary>
        public void ResetFilters(bool on)
        {
            for (int i = 0; i < this.FeatureTypeFilters.Count; i++)
            {
                this.FeatureTypeFilters[i].IsActive = !on;
            }
        }

        /// <summary>
        /// Rebuilds DisplayedFeatures filter by filter; the message payload is not used.
        /// </summary>
        public void FilterFeaturesByType(object obj)
        {         
            if (null == this.Features)
            {
                return;
            }

            if (null == this.FeatureTypeFilters)
            {
                return;
            }

            //filter out any filtered out features
            ResetVisibleFeatures();

            // With no filter active, every filter's IsActive equals false and all listed types are
            // shown; with some active, only those types pass.
            bool isFilterOn = this.IsFilteringActive();

            foreach (var featureTypeFilter in this.FeatureTypeFilters)
            {
                for (int featureIndex = 0; featureIndex < this.Features.Count; featureIndex++)
                {
                    var feature = this.Features[featureIndex];
                    // A feature is tested once, under the filter of its own type; features whose
                    // type has no filter are never re-added.
                    if (feature?.Type == featureTypeFilter.Type)
                    {
                        // A feature is kept when its filter's state matches isFilterOn and its
                        // name passes the search; otherwise it is removed and unselected.
                        bool remove = false;
                        //When Filters is on, then only add selected items
                        if (featureTypeFilter.IsActive == isFilterOn)
                        {
                            if (FilterName(feature) > -1)
                            {
                                // Inserts at the feature's index in Features when that position
                                // exists, otherwise appends; for example index 5 with four
                                // displayed features appends.
                                if (featureIndex < this.DisplayedFeatures.Count)
                                {
                                    this.DisplayedFeatures.Insert(featureIndex, feature);
                                }
                                else
                                {
                                    this.DisplayedFeatures.Add(feature); //Adding to end works too. Inserting above is just for a better display of selections
                                }
                            }
                            else
                                remove = true;
                        }
                        else
                        {
                            remove = true;
                        }

                        if (remove)
                        {
                            // Removing a feature that is not displayed changes nothing, but its
                            // selection is still cleared.
                            this.DisplayedFeatures.Remove(feature);
                            if (feature.IsSelected)
                            {
                                feature.IsSelected = false;
                            }
                        }
                    }
                }
            }
        }

        /// <summary>
        /// Returns 0 when the search is empty, otherwise the case-insensitive position of the text
        /// in the name, so "CIR" in "Circle1" gives 0 and a miss gives -1.
        /// </summary>
        private int FilterName(Feature feature)
        {
            if(this.IsSearchFilterEmpty)
            {
                return 0;
            }

            return feature.Name.IndexOf(this.SearchFilter, StringComparison.OrdinalIgnoreCase);
        }
        /// <summary>
        /// Called when the host application has gone away; forces a collection and sends "Close"
        /// with this view model as payload.
        /// </summary>
        public void PcdmisDied()
        {
            GC.Collect();
            Mediator.NotifyColleagues("Close", this);
        }

        /// <summary>
        /// Does nothing when no watcher thread was set; Interrupt wakes the thread if it is blocked
        /// waiting or sleeping, before Abort is requested.
        /// </summary>
        private void terminateThread()
        {
            if (watcherThread != null)
            {
                watcherThread.Interrupt();
                watcherThread.Abort();
            }
        }

        /// <summary>
        /// Payload from "HighlightFeatureNoLabel" is taken as a Feature and highlighted in the host
        /// without its label.
        /// </summary>
        private void HighlightFeatureNoLabel(object obj)
        {
            Feature featureToHighlight = obj as Feature;
            Highlight(featureToHighlight, true, false);
        }

        /// <summary>
        /// Expects a List&lt;object&gt; holding a Feature and a bool; the last of each wins, a
        /// missing bool means false and removes the highlight, and any other payload is ignored.
        /// </summary>
        private void HighlightFeature(object obj)
        {
            var data = obj as List<object>;
            if (null != data)
            {
                bool highlight = false;
                Feature featureToHighlight = null;
                foreach (var temp in data)
                {
                    if (null != temp && temp is Feature)
                    {
                        featureToHighlight = (Feature)temp;
                    }
                    else if (temp is bool)
                    {
                        highlight = (bool)temp;
                    }
                }

                Highlight(featureToHighlight, highlight, true);
            }
        }

        /// <summary>
        /// Passes the feature name, highlight state and label flag to the host's active part
        /// program; an empty name, missing host or missing part program does nothing.
        /// </summary>
        private void Highlight(Feature featureToHighlight, bool highlight, bool showLabel = true)
        {
            var tempFeatureName = featureToHighlight.Name;
            if (!string.IsNullOrEmpty(tempFeatureName))
            {
                Application pcdApp = ClientApplicationHelper.GetPCDApp();
                if (pcdApp != null)
                {
                    PartProgram partProgram = pcdApp.ActivePartProgram;
                    if (partProgram != null)
                    {
                        partProgram.HighlightFeature(tempFeatureName, highlight, showLabel);
                        partProgram = null;
                    }

                    pcdApp = null;
                }
            }

            GC.Collect();
        }

        /// <summary>
        /// Shows the common sensor of the selected features, or the default sensor when they
        /// differ. A common sensor is set through SelectedMeasurementSensor, which also applies it
        /// to the selection; the default sensor is only shown, so the features keep their sensors.
        /// </summary>
        private void SensorComboReset(object obj)
        {
            // A null feature list is filtered only of null entries; the loop works on the
            // remaining features.
            bool isSameSensorSelected = true;
            MeasurementSensorInfo currentSensorSelected = null;

            IEnumerable<Feature> enumerableFeatures = Features.Where(entity => entity != null);

            foreach (var feature in enumerableFeatures)
            {
                // The first selected feature with a sensor becomes the reference; a selected
                // feature with no sensor does not fix it.
                if (feature.IsSelected && currentSensorSelected == null)
                {
                    currentSensorSelected = feature.Sensor;
                }

                // Selected features without a sensor never break the match, so A, none, A still
                // counts as one common sensor A.
                if (feature.IsSelected && feature.Sensor != null && feature.Sensor != currentSensorSelected)
                {
                    isSameSensorSelected = false;
                }
            }

            // With nothing selected this assigns null, whose setter path resets the strategy combo
            // instead of applying a sensor.
            if (isSameSensorSelected)
            {
                this.SelectedMeasurementSensor = currentSensorSelected;
            }
            else
            {
                this.Set(this.SensorToFeatureMapping.GetDefaultMeasurementSensorInfo(), "SelectedMeasurementSensor");
            }
        }

        /// <summary>
        /// Same scan as SensorComboReset but for strategies, stopping at the first selected feature
        /// whose strategy differs.
        /// </summary>
        private void StrategiesComboReset(object obj)
        {
            bool isSameSensorSelected = true;
            Strategy currentStrategySelected = null;

            IEnumerable<Feature> enumerableFeatures = Features.Where(entity => entity != null);

            foreach (var feature in enumerableFeatures)
            {
                if (feature.IsSelected && currentStrategySelected == null)
                {
                    currentStrategySelected = feature.Strategy;
                }

                if (feature.IsSelected && feature.Strategy != null && feature.Strategy != currentStrategySelected)
                {
                    isSameSensorSelected = false;
                    break;
                }
            }

            // A common strategy is looked up by ProbingPathName in the current Strategies, so the
            // combo holds an entry of that list rather than the feature's own object.
            if (currentStrategySelected != null && isSameSensorSelected)
            {
                if (this.Strategies != null)
                {
                    // If no entry has that name, FirstOrDefault yields null and the selection is
                    // cleared; a found entry different from the current one is applied through the
                    // setter.
                    this.SelectedStrategy = this.Strategies.FirstOrDefault(i_Item => i_Item.ProbingPathName == currentStrategySelected.ProbingPathName);
                }
            }
            else
            {
                // Mixed strategies or no strategy at all clear the combo; a null strategy applies
                // nothing to the features.
                this.SelectedStrategy = null;
            }
        }

        /// <summary>
        /// Adds a feature unless one of the same name exists, gives it the selected sensor or the
        /// mapping's default, registers it with that sensor and shows it at the end of the display
        /// list.
        /// </summary>
        private void AddFeature(Feature featureToAdd)
        {
            if (!this.Features.Any(feature => featureToAdd != null && feature.Name == featureToAdd.Name)
                && featureToAdd != null)
            {                
                this.Features.Add(featureToAdd);                

                // The default sensor is used only when no sensor is selected in the combo.
                featureToAdd.Sensor = this.SelectedMeasurementSensor ?? 
                    this.SensorToFeatureMapping.GetDefaultMeasurementSensorInfo();

                if (featureToAdd.Sensor != null)
                {
                    featureToAdd.Sensor.AddFeature(featureToAdd);
                }

                // Appended regardless of the current search, type or assignment filters.
                this.DisplayedFeatures.Add(featureToAdd);

                this.UpdateOrderedSensorCount();
            }
        }

        /// <summary>
        /// Re-adds a feature with the given sensor during reordering; unlike AddFeature it does not
        /// register the feature with the sensor or refresh the ordered sensor count.
        /// </summary>
        private void ReplaceFeature(Feature featureToAdd, MeasurementSensorInfo sensorInfo)
        {
            if (!this.Features.Any(feature => featureToAdd != null && feature.Name == featureToAdd.Name)
                && featureToAdd != null && sensorInfo != null)
            {
                this.Features.Add(featureToAdd);

                featureToAdd.Sensor = sensorInfo;

                this.DisplayedFeatures.Add(featureToAdd);
            }
        }

        /// <summary>
        /// Deselects the feature, unregisters it from its sensor and drops it from both lists, then
        /// refreshes the ordered sensors.
        /// </summary>
        private void RemoveFeature(Feature featureToRemove)
        {
            // Presence is checked by name, but the two Remove calls work on the given object, so
            // an equal-named different object would stay in the lists.
            if (!this.Features.Any(feature => featureToRemove != null && feature.Name == featureToRemove.Name))
            {
                return;
            }

            featureToRemove.IsSelected = false;

            if (featureToRemove.Sensor != null)
            {
                featureToRemove.Sensor.RemoveFeature(featureToRemove);
            }

            this.DisplayedFeatures.Remove(featureToRemove);
            this.Features.Remove(featureToRemove);
            this.UpdateOrderedSensorCount();
        }

        /// <summary>
        /// Collects the selected features, sends a warning with their names, then removes each one
        /// and recounts.
        /// </summary>
        public void DeleteFeatures()
        {
            if (null == this.Features)
            {
                return;
            }

            var features = new List<Feature>();
            // Gathered into a separate list first, because removing items from Features while
            // enumerating it would throw.
            var reversedFeatures = this.Features.Reverse();
            foreach (var feature in reversedFeatures.Where(feature => feature != null && feature.IsSelected))
            {  
                features.Add(feature);
            }
            // The warning is sent before any removal; nothing here waits for an answer, so
            // deletion always follows.
            editReferredCommandsWarningMessage(features);
            
            foreach (var featureToDelete in features)
            {
                RemoveFeature(featureToDelete);
            }

            this.AllFeatureCount = this.Features.Count;
        }

        /// <summary>
        /// Sends the names through "EditCommandsWarningMessage" only when there is at least one
        /// feature to delete.
        /// </summary>
        private void editReferredCommandsWarningMessage(List<Feature> featuresToBeDeleted)
        {
            if (featuresToBeDeleted.Count > 0)
            {
                List<string> featureNames = new List<string>();
                for(int i=0; i < featuresToBeDeleted.Count; i++)
                {
                    featureNames.Add(featuresToBeDeleted[i].Name);
                }
                Mediator.NotifyColleagues("EditCommandsWarningMessage", featureNames);

            }
        }
        #endregion Methods

        /// <summary>
        /// Rebuilds OrderedSensors as the distinct sensors of Features in order of first use,
        /// compared by name; features with sensors A, B, A give [A, B] and a count of 2.
        /// </summary>
        public void UpdateOrderedSensorCount()
        {
            if(null == this.OrderedSensors)
            {
                this.OrderedSensors = new ObservableCollection<MeasurementSensor>();
            }
            // With no features the display shows 0, but OrderedSensors and OrderedSensorCount are
            // left unchanged.
            if (null == this.Features || this.Features.Count == 0)
            {
                this.UpdateDisplayedValue(0);
                return;
            }

            this.OrderedSensors.Clear();
            foreach (var feature in this.Features)
            {
                if (null != feature)
                {
                    MeasurementSensorInfo tempSensor = feature.Sensor;
                    bool found = false;

                    // A linear search by name, so a sensor already listed under the same name is
                    // skipped even when it is a different object.
                    foreach (var orderedSensor in this.OrderedSensors)
                    {
                        if (orderedSensor.Name == tempSensor.Name)
                        {
                            found = true;
                            break;
                        }
                    }

                    if (!found)
                    {
                        this.OrderedSensors.Add(tempSensor);
                    }
                }
            }
            // Assigned through the property so that the displayed text refreshes when the count
            // changes.
            this.OrderedSensorCount = this.OrderedSensors.Count;
        }

        /// <summary>
        /// Builds the sensor count text, choosing the singular label for values up to 1 and the
        /// plural label above.
        /// </summary>
        private void UpdateDisplayedValue(int value)
        {
            // The number's text is used as the format string and holds no placeholders, so this
            // yields just the digits, for example "3".
            this.DisplayedOrderedSensorCount = string.Format(value.ToString(), Resources.Sensor_Label);

            this.DisplayedOrderedSensorCount += string.Format(" ");

            if (value <= 1)
            {
                this.DisplayedOrderedSensorCount += string.Format(Resources.Sensor_Label);
            }
            else
            {
                this.DisplayedOrderedSensorCount += string.Format(Resources.Sensors_Label);
            }
        }

        /// <summary>
        /// Rebuilds Features and DisplayedFeatures grouped by sensor in OrderedSensors order;
        /// ordered [B, A] with a1(A), b1(B), a2(A) gives b1, a1, a2.
        /// </summary>
        public void ReorderFeaturesBasedUponOrderedSensor(object obj)
        {
            if (null == this.OrderedSensors || this.OrderedSensors.Count() == 0)
            {
                return;
            }

            if (null == this.Features || this.Features.Count() == 0)
            {
                return;
            }

            // The copy keeps the features while both live lists are emptied and refilled.
            var featuresCopy = new ObservableCollection<Feature>(this.Features);
            this.Features.Clear();
            this.DisplayedFeatures.Clear();

            // Only features whose sensor name appears in OrderedSensors are added back, and the
            // search, type and assignment filters are not reapplied to the display list.
            foreach (var sensor in this.OrderedSensors)
            {
                foreach (var item in featuresCopy)
                {
                    if (sensor.Name == item.Sensor.Name)
                    {
                        this.ReplaceFeature(item, item.Sensor);
                    }
                }
            }
        }
    }
}
