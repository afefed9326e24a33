using System;
using System.Collections.Generic;
using LanreFen.BlueFire.Core.Interfaces;
using LanreFen.BlueFire.Core.Math.ConvexHull;

namespace LanreFen.BlueFire.Core.Math.Triangulation {
    /// <summary>
    /// Represents a Delaunay triangulation of a set of vertices.
    /// </summary>
    public class DelaunayTriangulation<TVertex, TCell> : ITriangulation<TVertex, TCell>
        where TVertex : IConvexVertex
        where TCell : TriangulationCell<TVertex, TCell>, new() {
        /// <summary>
        /// Initializes a new instance of the <see cref="DelaunayTriangulation{TVertex,TCell}"/>.
        /// </summary>
        private DelaunayTriangulation() {
        }

        /// <summary>
        /// Only Create sets this. Empty input yields an empty array, never null.
        /// </summary>
        public IEnumerable<TCell> Cells { get; private set; }

        /// <summary>
        /// Creates the delaunay triangulation out of a set of vertices.
        /// </summary>
        public static DelaunayTriangulation<TVertex, TCell> Create(IList<TVertex> data, double planeDistanceTolerance) {
            // Null input throws. An empty list returns zero cells without running the hull
            // algorithm.
            if(data == null) throw new ArgumentNullException(nameof(data));
            if(data.Count == 0) return new DelaunayTriangulation<TVertex, TCell> {Cells = new TCell[0]};

            // planeDistanceTolerance is passed through unchanged to the convex hull algorithm.
            var answer = ConvexHullAlgorithm.GetDelaunayTriangulation<TVertex, TCell>(data, planeDistanceTolerance);
            return new DelaunayTriangulation<TVertex, TCell> {Cells = answer};
        }
    }
}
