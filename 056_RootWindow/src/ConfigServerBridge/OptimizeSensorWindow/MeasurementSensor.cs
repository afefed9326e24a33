/*
 * MeasurementSensor is a bare named sensor, as listed under the sensors element of the mapping
 * XML. MeasurementSensorInfo extends it with a type string, a priority and the features measured
 * by that sensor. MeasurementSensorInfo keeps each of its features pointing back at itself:
 * replacing the collection or adding through AddAndUpdateFeature sets the feature's Sensor, marks
 * it assigned, and gives it a default strategy for the sensor type when it has none. The type
 * attribute is translated into SensorTypeEnum as soon as it is set.
 */
using System.Collections.Generic;
using System.Collections.ObjectModel;
using System.Linq;
using System.Xml.Serialization;
using Cannoli.v5_0.Base.ViewModels.Dynamic;
using EnumTypes;
using Models;


namespace ConfigServerBridge.OptimizeSensorWindow
{
    public class MeasurementSensor : DynamicViewModelBase
    {
        public MeasurementSensor() { }
        public MeasurementSensor(string name)
        {
            this.Name = name;
        }

        [XmlAttribute(AttributeName = "name")]
        public string Name
        {
            get { return this.Get<string>(); }
            set { this.Set(value); }
        }
    }

    public class MeasurementSensorInfo : MeasurementSensor
    {
        public MeasurementSensorInfo() { }
        public MeasurementSensorInfo(string name)
        {
            this.Name = name;
        }

        [XmlAttribute(AttributeName = "type")]
        public string ExtendedType
        {
            get
            {
                return this.Get<string>();
            }

            set
            {
                this.Set(value);
                // Type is derived on every assignment. Any string other than the four recognised
                // values, including null, yields SensorTypeEnum.Nothing.
                this.Type = this.FromExtendedTypeToSensorTypeEnum(value);
            }
        }

        [XmlAttribute(AttributeName = "priority")]
        public int Priority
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

        [XmlIgnore]
        public SensorTypeEnum Type
        {
            get { return this.Get<SensorTypeEnum>(); }
            set { this.Set(value); }
        }

        /// <summary>
        /// Features appear as repeated feature child elements with no wrapper. Assigning a
        /// collection re-links all of its non-null features to this sensor through UpdateFeatures.
        /// </summary>
        [XmlElement(ElementName = "feature")]
        public ObservableCollection<Feature> Features
        {
            get
            {
                return this.Get<ObservableCollection<Feature>>();
            }

            set
            {
                this.Set(value);
                this.UpdateFeatures();
            }
        }

        private SensorTypeEnum FromExtendedTypeToSensorTypeEnum(string extendedType)
        {
            SensorTypeEnum type = SensorTypeEnum.Nothing;
            if (extendedType == "PT_CONTACT_ANALOGUE")
            {
                type = SensorTypeEnum.Analog;
            }
            else if (extendedType == "PT_NONCONTACT_VISION")
            {
                type = SensorTypeEnum.Vision;
            }
            else if (extendedType == "PT_NONCONTACT_LASER_STRIPE"
                || extendedType == "PT_NONCONTACT_LASER_SPOT")
            {
                type = SensorTypeEnum.Laser;
            }
            return type;
        }

        /// <summary>
        /// Add a feature to this sensor and updates the feature's Sensor with the current sensorInfo.
        /// </summary>
        /// <param name="feature"></param>
        public void AddAndUpdateFeature(Feature feature)
        {
            if (feature != null)
            {
                this.AddFeature(feature);
                this.UpdateFeature(feature);
            }
        }

        /// <summary>
        /// The default strategy is chosen from this sensor's Type, so ExtendedType needs to be set
        /// before features are linked; an existing Strategy is kept.
        /// </summary>
        private void UpdateFeature(Feature feature)
        {
            if (feature != null)
            {
                feature.Sensor = this;
                feature.IsAssigned = true;
                if (feature.Strategy == null)
                {
                    feature.Strategy = StrategyCreator.CreateInitialStrategyDefaultForSensorType(feature.Sensor.Type);
                }
            }
        }

        public void UpdateFeatures()
        {
            if (this.Features != null)
            {
                var features = this.Features.Where(feature => feature != null);
                foreach (Feature feature in features)
                {
                    this.UpdateFeature(feature);
                }
            }
        }

        public void AddFeature(Feature feature)
        {
            // Creating the collection goes through the Features setter, which runs UpdateFeatures
            // on the still-empty collection before the feature is added.
            if (this.Features == null)
            {
                this.Features = new ObservableCollection<Feature>();
            }
            // feature must not be null, since it is dereferenced before the add. This path sets
            // Sensor only: IsAssigned follows through the Feature.Sensor setter, but no default
            // strategy is assigned.
            feature.Sensor = this;
            this.Features.Add(feature);
        }

        public void RemoveFeature(Feature featureToRemove)
        {
            if (this.Features == null || featureToRemove == null)
            {
                return;
            }

            // A Featureinfo is uniquely defined by its name, type & original sensor - type and sensor are actually 
            // just the sensor's properties, so testing the name will be enough to remove the appropriate object
            foreach (var feature in this.Features.Reverse<Feature>())
            {
                // Enumerable.Reverse buffers the items before yielding them, so removing from
                // Features here does not disturb the loop. Every match is removed, not only the
                // first: for example, two features named X both go. The comparison is
                // case-sensitive.
                if (feature.Name == featureToRemove.Name)
                {
                    this.Features.Remove(feature);
                }
            }
        }
    }
}
