/*
 * Vertex that exposes its position as a double array.
 */
namespace LanreFen.BlueFire.Core.Interfaces
{
    public interface IConvexVertex
    {
        double[] Position { get; }
    }
}
