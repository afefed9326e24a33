/*
 * Face type with no members of its own, used by the Create overloads that take no face type.
 */
using LanreFen.BlueFire.Core.Interfaces;

namespace LanreFen.BlueFire.Core.Math.ConvexHull
{
    public class DefaultConvexFace<TVertex> : ConvexFace<TVertex, DefaultConvexFace<TVertex>>
        where TVertex : IConvexVertex
    {
    }
}
