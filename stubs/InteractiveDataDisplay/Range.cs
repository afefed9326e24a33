// Stand-in for InteractiveDataDisplay.WPF's Range (not served): an interval of an axis, Min to Max.
namespace InteractiveDataDisplay.WPF
{
    public struct Range
    {
        public Range(double min, double max)
        {
            Min = min;
            Max = max;
        }

        public double Min { get; set; }
        public double Max { get; set; }
    }
}
