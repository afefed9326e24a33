/*
 * A plain view model that groups a named, described strategy with the sensor it applies to and a
 * flag marking the default group; each property only stores its value through the base Get and
 * Set.
 */
using Cannoli.v5_0.Base.ViewModels.Dynamic;


namespace ConfigServerBridge.OptimizeSensorWindow
{
    public class MeasurementStrategyGroup : DynamicViewModelBase
    {
        public string Name
        {
            get { return this.Get<string>(); }
            set { this.Set(value);}
        }

        public string Description
        {
            get { return this.Get<string>(); }
            set { this.Set(value); }
        }

        public Strategy Strategy
        {
            get { return this.Get<Strategy>(); }
            set { this.Set(value); }
        }

        public MeasurementSensor Sensor
        {
            get { return this.Get<MeasurementSensor>(); }
            set { this.Set(value); }
        }

        public bool IsDefault
        {
            get { return this.Get<bool>(); }
            set { this.Set(value); }
        }
    }
}
