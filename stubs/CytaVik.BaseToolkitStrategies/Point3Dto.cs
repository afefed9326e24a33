// Stand-in for the host toolkit's strategy library (CytaVik.BaseToolkitStrategies.Strategies.Point3Dto):
// a path point with its vector as the strategies keep it in their JSON settings.
namespace CytaVik.BaseToolkitStrategies.Strategies
{
    /// <summary>A point (X, Y, Z) and its vector (I, J, K) of a strategy's path.</summary>
    public partial class Point3Dto
    {
        public double X { get; set; }
        public double Y { get; set; }
        public double Z { get; set; }
        public double I { get; set; }
        public double J { get; set; }
        public double K { get; set; }
    }
}
