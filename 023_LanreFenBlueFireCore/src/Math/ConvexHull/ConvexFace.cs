using LanreFen.BlueFire.Core.Interfaces;

namespace LanreFen.BlueFire.Core.Math.ConvexHull
{
    /// <summary>
    /// A face (facet) of a convex hull: its vertices, its outward unit normal, and the adjacent
    /// face opposite each vertex (Adjacency[i] shares all vertices but Vertices[i]; null where
    /// there is none). In 3D the vertices wind counter-clockwise seen from outside.
    /// </summary>
    public abstract class ConvexFace<TVertex, TFace>
        where TVertex : IConvexVertex
        where TFace : ConvexFace<TVertex, TFace>
    {
        public TFace[] Adjacency { get; set; }

        public TVertex[] Vertices { get; set; }

        public double[] Normal { get; set; }
    }

    /// <summary>
    /// A growable list, the base of the hull's index buffers.
    /// </summary>
    internal class SimpleList<T> : System.Collections.Generic.List<T>
    {
    }
}
