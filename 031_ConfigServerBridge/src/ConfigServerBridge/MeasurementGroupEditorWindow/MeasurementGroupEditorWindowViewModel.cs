namespace ConfigServerBridge.MeasurementGroupEditorWindow
{
    using Cannoli.v5_0.Interfaces.Commands;
    using System.Collections.ObjectModel;
    using OptimizeSensorWindow;

    /// <summary>
    /// View Model for measurement rule editor window
    /// </summary>
    public class MeasurementGroupEditorWindowViewModel : Core.ViewModelBase
    {
        /// <summary>
        /// Gets or sets list of features for sensor optimization view
        /// </summary>
        public ObservableCollection<Feature> Features
        {
            // Collections are stored through the base Get and Set, so replacing a whole collection
            // raises a change notification; changes inside it come from ObservableCollection.
            get { return this.Get<ObservableCollection<Feature>>(); }
            set { this.Set(value); }
        }

        /// <summary>
        /// Gets or sets list of measurement groups
        /// </summary>
        public ObservableCollection<MeasurementStrategyGroup> Groups
        {
            get { return this.Get<ObservableCollection<MeasurementStrategyGroup>>(); }
            set { this.Set(value); }
        }

        /// <summary>
        /// Gets or sets the currently selected Group
        /// </summary>
        public MeasurementStrategyGroup SelectedGroup
        {
            // The combo box, the name and description boxes, and every group command parameter all
            // bind to this value, so changing it retargets all of them together.
            get { return this.Get<MeasurementStrategyGroup>(); }
            set { this.Set(value); }
        }

        /// <summary>
        /// Gets or sets the command that closes the window
        /// </summary>
        public IRelayCommand CloseCommand { get; set; }

        /// <summary>
        /// Gets or sets a command that copies a specified group.
        /// </summary>
        public IRelayCommand<MeasurementStrategyGroup> GroupCopyCommand { get; set; }

        /// <summary>
        /// Gets or sets a command that deletes a specified group
        /// </summary>
        public IRelayCommand<MeasurementStrategyGroup> GroupDeleteCommand { get; set; }

        /// <summary>
        /// Gets or sets a command that saves the current group
        /// </summary>
        public IRelayCommand<MeasurementStrategyGroup> GroupSaveCommand { get; set; }

        /// <summary>
        /// Gets or sets a command that sets a group as default
        /// </summary>
        public IRelayCommand<MeasurementStrategyGroup> GroupSetAsDefaultCommand { get; set; }

        /// <summary>
        /// Gets or sets the feature click command
        /// </summary>
        public IRelayCommand<Feature> FeatureClickCommand { get; set; }

        /// <summary>
        /// Gets or sets the sensor click command
        /// </summary>
        public IRelayCommand<MeasurementSensor> SensorClickCommand { get; set; }

        /// <summary>
        /// Gets or sets the strategy click command
        /// </summary>
        public IRelayCommand<Strategy> StrategyClickCommand { get; set; }

        /// <summary>
        /// Handles loading the View
        /// </summary>
        public override void Load()
        {
        }

        /// <summary>
        /// Handles unloading the View
        /// </summary>
        public override void UnLoad()
        {
        }
    }
}
