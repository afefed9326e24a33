/*
 * A plain label and value pair, with a flag saying whether it passes a filter.
 */
namespace RootWindow.Models
{
    public class FilterableConfigItem
    {
        public bool IsWithinFilter { get; set; }
        public string Label { get; set; }
        public object Value { get; set; }
    }
}
