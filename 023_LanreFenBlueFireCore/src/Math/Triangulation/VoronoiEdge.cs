/*
 * Links two triangulation cells as an edge of a Voronoi mesh, and treats an edge and its reverse
 * as equal.
 */
using LanreFen.BlueFire.Core.Interfaces;

namespace LanreFen.BlueFire.Core.Math.Triangulation {
    public class VoronoiEdge<TVertex, TCell>
        where TVertex : IConvexVertex
        where TCell : TriangulationCell<TVertex, TCell> {
        public VoronoiEdge() {
        }

        public VoronoiEdge(TCell source, TCell target) {
            Source = source;
            Target = target;
        }

        public TCell Source { get; internal set; }
        public TCell Target { get; internal set; }

        public override bool Equals(object obj) {
            var face = obj as VoronoiEdge<TVertex, TCell>;
            if(face == null) return false;
            if(ReferenceEquals(this, face)) return true;
            // TCell is a class-constrained type parameter, so == compares cells by reference, and
            // A→B is equal to B→A.
            return Source == face.Source && Target == face.Target || Source == face.Target && Target == face.Source;
        }

        /// <summary>
        /// Mixes both cell hashes into one value; Source and Target must be non-null here, or
        /// GetHashCode throws.
        /// </summary>
        public override int GetHashCode() {
            int hash = 23;
            unchecked {
                hash = hash * 31 + Source.GetHashCode();
                hash += Target.GetHashCode();
            }
            return hash;
        }
    }
}
