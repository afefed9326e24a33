/*
 * Serializable triangle mesh made of a point list and a flat index list where each three
 * consecutive entries name one triangle's points. Constructors can wrap an existing mesh's lists
 * or merge several meshes into one, offsetting indices so they keep pointing at their own points.
 * Equality compares both lists element by element, while the hash code is computed once on first
 * use and cached.
 */
using System;
using System.Collections.Generic;
using System.Linq;
using ProtoBuf;

namespace LanreFen.BlueFire.Core.Math.Meshing
{
    [ProtoContract]
    [Serializable]
    public class Mesh : Interfaces.IMesh
    {
        /// <summary>
        ///   The points of the mesh.
        /// </summary>
        [ProtoMember(1)]
        public List<Point> Points { get; set; } = new List<Point>();

        /// <summary>
        ///   The faces of the mesh. Must have a the format of three triangle indices.
        /// </summary>
        [ProtoMember(2)]
        public List<int> FaceIndices { get; set; } = new List<int>();
        
        public Mesh()
        {
            // Every other constructor chains here, so the cache always exists; the hash starts
            // from the index count and XORs in each point's hash, so two equal points cancel out,
            // and changes to Points after the first GetHashCode call are not reflected.
            _hashCode = new Lazy<int>(() => Points.Aggregate(FaceIndices.Count, (i,p)=> i ^ p.GetHashCode()));
        }

        public Mesh(Interfaces.IMesh mesh) : this()
        {
            // The lists are assigned, not copied, so this mesh and the source share them.
            Points = mesh.Points;
            FaceIndices = mesh.FaceIndices;
        }

        public Mesh(IEnumerable<Interfaces.IMesh> meshes) : this()
        {
            Concatenate(meshes);
        }

        public Mesh(List<Point> points, List<int> indices) : this()
        {
            Points = points;
            FaceIndices = indices;
        }

        private Mesh Concatenate(IEnumerable<Interfaces.IMesh> meshes)
        {
            var meshArray = meshes?.ToArray();
            if (meshArray == null || meshArray.Length == 0)
                return this;
            
            foreach (var mesh in meshArray)
            {
                // Meshes that are null or lack either list are skipped.
                if (mesh?.Points == null || mesh.FaceIndices == null)
                    continue;
                var oldIndexCount = FaceIndices?.Count ?? 0;
                var oldVertexCount = Points?.Count ?? 0;

                Points = Points?.Concat(mesh.Points).ToList() ?? mesh.Points;
                FaceIndices = FaceIndices?.Concat(mesh.FaceIndices).ToList() ?? mesh.FaceIndices;

                // Only the indices just appended are shifted; example: after a first mesh of 4
                // points, the second mesh's index 0 becomes 4 and its index 2 becomes 6.
                for (int i = oldIndexCount; i < FaceIndices.Count; i++)
                {
                    FaceIndices[i] += oldVertexCount;
                }
            }
            
            return this;
        }

        private readonly Lazy<int> _hashCode;

        /// <inheritdoc />
        #region ToString

        public override string ToString()
        {
            return $"Mesh - {Points.Count} points, {FaceIndices.Count} faces, {this.GetHashCode()} hash code";
        }

        #endregion

        /// <inheritdoc />
        #region Equals

        public override bool Equals(object obj)
        {
            if (ReferenceEquals(this, obj)) return true;
            if (!(obj is Mesh other)) return false;
            return FaceIndices.SequenceEqual(other.FaceIndices) && Points.SequenceEqual(other.Points);
        }

        #endregion

        /// <inheritdoc />
        #region GetHashCode

        public override int GetHashCode() => _hashCode.Value;

        #endregion
    }
}
