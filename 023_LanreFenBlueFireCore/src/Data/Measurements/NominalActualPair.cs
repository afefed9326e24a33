/*
 * Pairs a nominal point with its measured actual point and the reflector type that was used.
 */
using LanreFen.BlueFire.Core.Math;

namespace LanreFen.BlueFire.Core.Data.Measurements
{
    public class NominalActualPair
    {
        public Point Nominal { get; set; }
        public Point Actual { get; set; }
        public ReflectorType ReflectorType { get; set; }
    }
}
