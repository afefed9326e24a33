/*
 * Name and IsMatched are stored through the base class's Get and Set, while Feature is a plain
 * auto-property; a new instance starts with IsMatched set to true.
 */
using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;

namespace DimensionSharedViews.Models
{
    public class AxisFeature : NotifyPropertyViewModel
    {
        public AxisFeature()
        {
            IsMatched = true;
        }

        public ulong Feature { get; set; }

        public string Name
        {
            get { return Get<string>(); }
            set { Set(value); }
        }

        public bool IsMatched
        {
            get { return Get<bool>(); }
            set { Set(value); }
        }
    }
}
