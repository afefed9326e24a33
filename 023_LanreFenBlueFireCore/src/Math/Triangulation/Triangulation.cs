/*
 * Provides static entry points for building Delaunay triangulations and Voronoi meshes, filling in
 * the generic arguments for the caller. Overloads without a cell or edge type use
 * DefaultTriangulationCell and VoronoiEdge. The double[] overloads first wrap each point in a
 * DefaultConvexVertex. DelaunayTriangulation.Create and VoronoiMesh.Create do the actual work, and
 * every overload passes planeDistanceTolerance through unchanged, defaulting to 1E-10.
 */
using System.Collections.Generic;
using System.Linq;
using LanreFen.BlueFire.Core.Interfaces;
using LanreFen.BlueFire.Core.Math.ConvexHull;


namespace LanreFen.BlueFire.Core.Math.Triangulation
{
    public static class Triangulation
    {
        /// <summary>
        /// Inherits Create's input rules: null data throws ArgumentNullException, and an empty list
        /// gives a triangulation whose Cells is an empty array.
        /// </summary>
        public static ITriangulation<TVertex, DefaultTriangulationCell<TVertex>> CreateDelaunay<TVertex>(
            IList<TVertex> data, double planeDistanceTolerance = 1E-10)
            where TVertex : IConvexVertex
            => DelaunayTriangulation<TVertex, DefaultTriangulationCell<TVertex>>.Create(data, planeDistanceTolerance);

        /// <summary>
        /// Each array is handed to a vertex's Position setter as it is. The vertex list is built
        /// before Create runs, so null data fails inside the LINQ query with an
        /// ArgumentNullException for its source rather than in Create's own check.
        /// </summary>
        public static ITriangulation<DefaultConvexVertex, DefaultTriangulationCell<DefaultConvexVertex>> CreateDelaunay(
            IList<double[]> data, double planeDistanceTolerance = 1E-10)
            => DelaunayTriangulation<DefaultConvexVertex, DefaultTriangulationCell<DefaultConvexVertex>>.Create(
                new List<DefaultConvexVertex>(from p in data select new DefaultConvexVertex { Position = p }),
                planeDistanceTolerance);

        /// <summary>
        /// Same as the first overload, but the caller chooses the cell type, which needs a public
        /// parameterless constructor to satisfy the new() constraint.
        /// </summary>
        public static ITriangulation<TVertex, TFace> CreateDelaunay<TVertex, TFace>(IList<TVertex> data,
            double planeDistanceTolerance = 1E-10)
            where TVertex : IConvexVertex
            where TFace : TriangulationCell<TVertex, TFace>, new()
            => DelaunayTriangulation<TVertex, TFace>.Create(data, planeDistanceTolerance);

        public static VoronoiMesh<TVertex, TCell, TEdge> CreateVoronoi<TVertex, TCell, TEdge>(IList<TVertex> data,
            double planeDistanceTolerance = 1E-10)
            where TVertex : IConvexVertex
            where TCell : TriangulationCell<TVertex, TCell>, new()
            where TEdge : VoronoiEdge<TVertex, TCell>, new()
            => VoronoiMesh<TVertex, TCell, TEdge>.Create(data, planeDistanceTolerance);

        public static VoronoiMesh<TVertex, DefaultTriangulationCell<TVertex>,
                VoronoiEdge<TVertex, DefaultTriangulationCell<TVertex>>>
            CreateVoronoi<TVertex>(IList<TVertex> data, double planeDistanceTolerance = 1E-10)
            where TVertex : IConvexVertex
            => VoronoiMesh
                <TVertex, DefaultTriangulationCell<TVertex>,
                    VoronoiEdge<TVertex, DefaultTriangulationCell<TVertex>>>.Create(data, planeDistanceTolerance);

        /// <summary>
        /// Unlike the Delaunay double[] overload, each point is copied with ToArray first, so the
        /// vertices receive new arrays rather than the caller's own.
        /// </summary>
        public static
            VoronoiMesh<DefaultConvexVertex, DefaultTriangulationCell<DefaultConvexVertex>,
                VoronoiEdge<DefaultConvexVertex, DefaultTriangulationCell<DefaultConvexVertex>>> CreateVoronoi(
                IList<double[]> data, double planeDistanceTolerance = 1E-10)
            => VoronoiMesh<DefaultConvexVertex, DefaultTriangulationCell<DefaultConvexVertex>,
                    VoronoiEdge<DefaultConvexVertex, DefaultTriangulationCell<DefaultConvexVertex>>>.Create(
                    new List<DefaultConvexVertex>(from p in data
                                                  select new DefaultConvexVertex() { Position = p.ToArray() }), 
                    planeDistanceTolerance);

        public static VoronoiMesh<TVertex, TCell, VoronoiEdge<TVertex, TCell>> CreateVoronoi<TVertex, TCell>(
            IList<TVertex> data, double planeDistanceTolerance = 1E-10)
            where TVertex : IConvexVertex
            where TCell : TriangulationCell<TVertex, TCell>, new()
            => VoronoiMesh<TVertex, TCell, VoronoiEdge<TVertex, TCell>>.Create(data, planeDistanceTolerance);
    }
}
