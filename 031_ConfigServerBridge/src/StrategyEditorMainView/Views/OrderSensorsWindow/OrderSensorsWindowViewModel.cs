/*
 * Lets the user reorder a sensor collection received through the mediator message "SetSensors",
 * then hands it back through "ReorderFeaturesBasedUponOrderedSensor". The up and down commands
 * move one sensor a single place within the ObservableCollection, so bound views follow each move.
 * Save sets SaveOrder and closes the window, while cancel only closes it. UnLoad decides the
 * result: without SaveOrder it clears the collection, and otherwise it broadcasts it. A
 * design-time subclass fills in ten sample sensors.
 */
namespace StrategyEditorMainView.Views.OrderSensorsWindow
{
    using Cannoli.Services;
    using Services = Cannoli.Services.Services;
    using Cannoli.v5_0.Base.ViewModels.Dynamic;
    using Cannoli.v5_0.Commands;
    using Cannoli.v5_0.Interfaces.Commands;
    using ConfigServerBridge.OptimizeSensorWindow;
    using System.Collections.ObjectModel;

    public class OrderSensorsWindowViewModel : Core.ViewModelBase
    {
        /// <summary>
        /// Stays false unless Save ran. UnLoad reads it to choose between clearing and
        /// broadcasting.
        /// </summary>
        public bool SaveOrder { get; set; }
        public IRelayCommand CancelCommand { get; set; }
        public ObservableCollection<MeasurementSensor> Sensors
        {
            get { return Get<ObservableCollection<MeasurementSensor>>(); }
            set { Set(value); }
        }
        public IRelayCommand<MeasurementSensor> MoveSensorUpCommand { get; set; }
        public IRelayCommand<MeasurementSensor> MoveSensorDownCommand { get; set; }
        public IRelayCommand SaveCommand { get; set; }

        public OrderSensorsWindowViewModel()
        {
            // The move commands and UnLoad read Sensors, so this message must arrive before they
            // run.
            Mediator.Register<string>("SetSensors", SetSensors);

            CancelCommand = new RelayCommand(() => { Services.WindowService.CloseWindow(typeof(OrderSensorsWindow)); });
            SaveCommand = new RelayCommand(OnSaveCommand);
            MoveSensorUpCommand = new RelayCommand<MeasurementSensor>(OnMoveSensorUpCommand);
            MoveSensorDownCommand = new RelayCommand<MeasurementSensor>(OnMoveSensorDownCommand);
        }

        private void OnMoveSensorUpCommand(MeasurementSensor obj)
        {
            var index = Sensors.IndexOf(obj);
            // The first sensor (index 0) and an unknown sensor (-1) both stay where they are.
            if (index > 0)
            {
                Sensors.Move(index, index - 1);
            }
        }

        /// <summary>
        /// The last sensor cannot move down. An unknown sensor gives -1, which the index &gt;= 0
        /// test ignores.
        /// </summary>
        private void OnMoveSensorDownCommand(MeasurementSensor obj)
        {
            var index = Sensors.IndexOf(obj);
            if (index >= 0 && index + 1 < Sensors.Count)
            {
                Sensors.Move(index, index + 1);
            }
        }

        private void OnSaveCommand()
        {
            // Must be set before closing, since closing leads to UnLoad, which checks this flag.
            SaveOrder = true;
            Services.WindowService.CloseWindow(typeof(OrderSensorsWindow));
        }

        public override void Load()
        {}

        public override void UnLoad()
        {
            if(!SaveOrder)
            { 
                // Any close without Save empties the collection and sends no message.
                Sensors.Clear(); 
                return;
            }

            // Reorder features
            Mediator.NotifyColleagues("ReorderFeaturesBasedUponOrderedSensor", Sensors);           
        }

        public void SetSensors(object obj)
        {
            // A payload of any other type sets Sensors to null.
            Sensors = obj as ObservableCollection<MeasurementSensor>;
        }
    }
}

namespace StrategyEditorMainView.Views.OrderSensorsWindow.Design
{
    public class DesignOrderSensorsWindowViewModel : OrderSensorsWindowViewModel
    {
        public DesignOrderSensorsWindowViewModel() 
            : base()
        {
            // Ten named sensors give the designer something to show and reorder.
            Sensors = new System.Collections.ObjectModel.ObservableCollection<ConfigServerBridge.OptimizeSensorWindow.MeasurementSensor>()
            {
                new ConfigServerBridge.OptimizeSensorWindow.MeasurementSensor("Sensors 0"),
                new ConfigServerBridge.OptimizeSensorWindow.MeasurementSensor("Sensors 1"),
                new ConfigServerBridge.OptimizeSensorWindow.MeasurementSensor("Sensors 2"),
                new ConfigServerBridge.OptimizeSensorWindow.MeasurementSensor("Sensors 3"),
                new ConfigServerBridge.OptimizeSensorWindow.MeasurementSensor("Sensors 4"),
                new ConfigServerBridge.OptimizeSensorWindow.MeasurementSensor("Sensors 5"),
                new ConfigServerBridge.OptimizeSensorWindow.MeasurementSensor("Sensors 6"),
                new ConfigServerBridge.OptimizeSensorWindow.MeasurementSensor("Sensors 7"),
                new ConfigServerBridge.OptimizeSensorWindow.MeasurementSensor("Sensors 8"),
                new ConfigServerBridge.OptimizeSensorWindow.MeasurementSensor("Sensors 9")
            };
        }
    }
}
