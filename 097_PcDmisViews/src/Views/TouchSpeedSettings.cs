/*
 * Plain holder for four touch speed values, each defaulting to zero.
 */
namespace PcDmisViews.Views
{
    public class TouchSpeedSettings
    {
        public double TouchSpeed1 { get; set; }
        public double TouchSpeed2 { get; set; }
        public double TouchSpeed3 { get; set; }
        public double TouchSpeed4 { get; set; }
    }
}
