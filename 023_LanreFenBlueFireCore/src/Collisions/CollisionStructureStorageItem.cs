/*
 * Holds the precomputed collision data for one item, an octree of triangles plus a convex hull, in
 * a form MessagePack can serialize.
 */
using LanreFen.BlueFire.Core.Math;
using MessagePack;

namespace LanreFen.BlueFire.Core.Collisions
{
    [MessagePackObject]
    public struct CollisionStructureStorageItem
    {
        [Key(0)]
        public OctreeNode OctreeRoot { get; set; }

        [Key(1)]
        public Point3F[] ConvexHullPoints { get; set; }

        [Key(2)]
        public int[] ConvexHullFaceIndices { get; set; }
    }
}
