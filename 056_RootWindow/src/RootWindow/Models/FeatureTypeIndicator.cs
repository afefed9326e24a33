/*
 * A toggle item carrying a nullable feature type; the Type setter raises PropertyChanged on every
 * assignment, changed or not, including the one in the constructor.
 */
using System;
using EnumTypes;

namespace RootWindow.Models
{
    public class FeatureTypeIndicator : ToggleItem
    {
        private Nullable<FeatureTypeEnum> _type;

        public Nullable<FeatureTypeEnum> Type
        {
            get
            {
                return _type;
            }
            set
            {
                this._type = value;
                this.RaisePropertyChanged(() => Type);
            }
        }

        public FeatureTypeIndicator(FeatureTypeEnum type)
        {
            this.Type = type;
        }
    }
}
