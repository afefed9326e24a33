/*
 * Node of a collision octree that MessagePack can store: a leaf carries its triangles and an inner
 * node carries child nodes. The center and bounding radius are serialized, but the half-extent is
 * not; it is rebuilt from the radius after deserialization.
 */
namespace LanreFen.BlueFire.Core.Collisions
{
    using System;
    using MessagePack;
    using LanreFen.BlueFire.Core.Math;

    [MessagePackObject]
    public class OctreeNode : IMessagePackSerializationCallbackReceiver
    {
        public const float MinSize = 3.75f;
        [Key(0)]
        public MeshTriangle[] Triangles;
        [Key(1)]
        public readonly Point3F Center;
        [Key(2)]
        public readonly float Radius;
        [Key(3)]
        public OctreeNode[] Children;

        [IgnoreMember]
        public float HalfExtend;

        private static readonly float _squareThree = (float)System.Math.Sqrt(3);

        public OctreeNode(float cx, float cy, float cz, float halfExtend)
        {
            HalfExtend = halfExtend;
            // Radius is the cube's half-diagonal, halfExtend times the square root of 3; for
            // example, halfExtend 2 gives about 3.464.
            Radius = halfExtend * _squareThree;
            Center = new Point3F(cx, cy, cz);
        }

        /// <summary>
        /// About 3.572: the diagonal of a MinSize cube (square root of 3 times 3.75 squared, about
        /// 6.495), halved to about 3.248 and then widened by 10%.
        /// </summary>
        public static float SearchDistance = (float)(System.Math.Sqrt(MinSize * MinSize * 3) * 0.5 * 1.1);

        public OctreeNode() { }

        [IgnoreMember]
        public float OriginalX => Center.X;

        [IgnoreMember]
        public float OriginalY => Center.Y;

        [IgnoreMember]
        public float OriginalZ => Center.Z;

        /// <summary>
        /// A node counts as a leaf whenever Triangles is non-null, even if the array is empty.
        /// </summary>
        [IgnoreMember]
        public bool IsLeaf => Triangles != null;

        public void OnBeforeSerialize()
        {
        }

        public void OnAfterDeserialize()
        {
            // HalfExtend is excluded from serialization, so it is rebuilt here by inverting the
            // constructor's formula Radius = halfExtend times the square root of 3.
            HalfExtend = Radius / _squareThree;
        }
    }
}
