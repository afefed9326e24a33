/*
 * A toggleable filter entry that pairs a feature type with a label; switching it on or off tells
 * other views to refilter the features.
 */
using Cannoli.v5_0.Base.ViewModels.Dynamic;
using EnumTypes;


namespace ConfigServerBridge.OptimizeSensorWindow
{
    public class FeatureTypeFilter : DynamicViewModelBase
    {
        public FeatureTypeEnum Type
        {
            get { return this.Get<FeatureTypeEnum>(); }
            set { this.Set(value); }
        }

        public string Label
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

        public bool IsActive
        {
            get
            {
                return this.Get<bool>();
            }

            set
            {
                // FilterFeaturesByType, carrying this filter, is sent only when Set returns true,
                // so assigning the current value again sends nothing.
                if (this.Set(value))
                {
                    Cannoli.v5_0.Base.ViewModels.Dynamic.DynamicViewModelBase.Mediator.NotifyColleagues<string>("FilterFeaturesByType", this);
                }
            }
        }
    }
}
