/*
 * Integer index list that adds no members to SimpleList<int>.
 */
namespace LanreFen.BlueFire.Core.Math.ConvexHull
{
    internal class IndexBuffer : SimpleList<int>
    {
    }
}
