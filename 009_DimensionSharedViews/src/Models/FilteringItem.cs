/*
 * Bindable filter entry that pairs any object with its display text and a flag saying whether the
 * item matches the current filter.
 */
namespace DimensionSharedViews.Models
{
    using Cannoli.v4_0.Base; using Cannoli.Interfaces.ViewModels;

    public class FilteringItem : NotifyPropertyViewModel
    {
        public object Object { get; set; }

        public string Content
        {
            get => Get<string>();
            set => Set(value);
        }

        public bool IsMatched
        {
            get => Get<bool>();
            set => Set(value);
        }
    }
}
