/*
 * Minimal IConvexVertex that keeps its coordinates in a settable array.
 */
namespace LanreFen.BlueFire.Core.Interfaces
{
    public class DefaultConvexVertex : IConvexVertex
    {
        public double[] Position { get; set; }
    }
}
