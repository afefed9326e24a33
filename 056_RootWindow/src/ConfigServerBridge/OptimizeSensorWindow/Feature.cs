/*
 * A view model for one measurable feature in the sensor optimization window. It is written as an
 * XML element with name, type, mode and strategyname attributes, while its runtime state
 * (selection, highlight, assigned sensor) is XmlIgnore. Integer attributes and enums are kept
 * paired: TypeInt drives Type, and Mode drives ModeInt. Highlight changes are broadcast through
 * the shared DynamicViewModelBase.Mediator as HighlightFeature or HighlightFeatureNoLabel
 * messages, so other views do the drawing. Selecting a feature highlights it, and assigning a
 * Sensor marks it as assigned.
 */
using System;
using System.Xml.Serialization;
using Cannoli.v5_0.Base.ViewModels.Dynamic;
using EnumTypes;


namespace ConfigServerBridge.OptimizeSensorWindow
{
    public class Feature : DynamicViewModelBase
    {
        /// <summary>
        /// Both flags start true, so a new feature accepts highlighting and announces it through
        /// the labelled HighlightFeature message.
        /// </summary>
        public Feature()
        {
            this.CanBeHighlighted = true;
            this.ShowLabel = true;
        }

        [XmlAttribute(AttributeName = "name")]
        public string Name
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
        [XmlIgnore]
        public FeatureTypeEnum Type
        {
            get { return this.Get<FeatureTypeEnum>(); }
            set { this.Set(value); }
        }

        /// <summary>
        /// Serialized form of Type. When Set returns true the integer is cast into FeatureTypeEnum,
        /// so an integer with no named member still becomes that numeric enum value.
        /// </summary>
        [XmlAttribute(AttributeName = "type")]
        public int TypeInt
        {
            get { return this.Get<int>(); }
            set
            {
                if (this.Set(value))
                {
                    this.Type = (FeatureTypeEnum)this.TypeInt;
                }
            }
        }

        /// <summary>
        /// Only this direction is synced: a changed Mode is copied into ModeInt, which is what gets
        /// written to the mode attribute.
        /// </summary>
        [XmlIgnore]
        public ModeTypeEnum Mode
        {
            get { return this.Get<ModeTypeEnum>(); }
            set
            {
                if (this.Set(value))
                {
                    this.ModeInt = (int)this.Mode;
                }
            }
        }

        [XmlAttribute(AttributeName = "mode")]
        public int ModeInt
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
        /// Strategy is not serialized; only its ProbingPathName survives, through StrategyName.
        /// After loading from XML, Strategy is null while StrategyName still holds the stored name.
        /// </summary>
        [XmlIgnore]
        public Strategy Strategy
        {
            get
            {
                return this.Get<Strategy>();
            }

            set
            {
                // StrategyName is rewritten on every assignment, even when Set sees no change; a
                // null strategy stores an empty string.
                this.Set(value);
                if (this.Strategy != null)
                {
                    this.StrategyName = this.Strategy.ProbingPathName;
                }
                else
                {
                    this.StrategyName = "";
                }
            }
        }

        [XmlAttribute(AttributeName = "strategyname")]
        public string StrategyName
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

        [XmlIgnore]
        public bool IsChecked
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
        /// Selection drives highlighting. When CanBeHighlighted is false the IsHighlighted
        /// assignment is dropped, but the selection is still stored.
        /// </summary>
        [XmlIgnore]
        public bool IsSelected
        {
            get
            {
                return this.Get<bool>();
            }

            set
            {
                this.Set(value);
                this.IsHighlighted = value;
                // Reset the combo boxes related to the listview
                Cannoli.v5_0.Base.ViewModels.Dynamic.DynamicViewModelBase.Mediator.NotifyColleagues<string>("SensorComboReset", this);
                Cannoli.v5_0.Base.ViewModels.Dynamic.DynamicViewModelBase.Mediator.NotifyColleagues<string>("StrategiesComboReset", this);
            }
        }

        [XmlIgnore]
        public bool IsAssigned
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

        [XmlIgnore]
        public bool IsVisible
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
        
        [XmlIgnore]
        public MeasurementSensorInfo Sensor
        {
            get
            {
                return this.Get<MeasurementSensorInfo>();
            }

            set
            {
                if (this.Set(value))
                {
                    // When Set returns true, IsAssigned is recomputed from the new sensor:
                    // non-null gives true and null gives false.
                    this.IsAssigned = this.Sensor != null;
                }
            }
        }

        //IS this feature highlightable or it is a sensor highlight ?
        [XmlIgnore]
        public bool CanBeHighlighted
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

        [XmlIgnore]
        public bool ShowLabel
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

        [XmlIgnore]
        public bool IsHighlighted
        {
            get
            {
                return this.Get<bool>();
            }

            set
            {
                // With CanBeHighlighted false the value is neither stored nor broadcast.
                if (this.CanBeHighlighted)
                {
                    this.Set(value);

                    // Only ShowLabel false with value true sends HighlightFeatureNoLabel. Every
                    // other case, including ShowLabel false with value false, sends
                    // HighlightFeature with the flag, so un-highlighting always goes through the
                    // labelled message.
                    if (!this.ShowLabel && value)
                    {
                        this.HighlightNoLabel();
                    }
                    else
                    {
                        this.Highlight(value);
                    }
                }
            }
        }

        private void Highlight(bool highlight)
        {
            // The payload is a two-item list, the feature first and then the flag, and receivers
            // must unpack it in that order.
            var messageParameters = new System.Collections.Generic.List<object>() { this, highlight };
            DynamicViewModelBase.Mediator.NotifyColleagues<string>("HighlightFeature", messageParameters);
        }

        private void HighlightNoLabel()
        {
            DynamicViewModelBase.Mediator.NotifyColleagues<string>("HighlightFeatureNoLabel", this);
        }
    }
}
