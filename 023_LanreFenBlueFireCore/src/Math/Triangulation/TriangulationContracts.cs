/*
 * Builds the Voronoi graph from a Delaunay triangulation. The Delaunay cells become the graph's
 * nodes. Each pair of cells that are linked through a cell's Adjacency array becomes one edge,
 * with the cells' positions in the list deciding which of the pair records the edge.
 */
using System.Collections.Generic;
using System.Linq;
using LanreFen.BlueFire.Core.Interfaces;

namespace LanreFen.BlueFire.Core.Math.Triangulation
{
    public interface ITriangulation<TVertex, TCell>
        where TVertex : IConvexVertex
        where TCell : TriangulationCell<TVertex, TCell>, new()
    {
        IEnumerable<TCell> Cells { get; }
    }

    /// <summary>
    /// The Voronoi graph dual to a Delaunay triangulation: one node per Delaunay cell and one edge
    /// between every two cells that share a face.
    /// </summary>
    public class VoronoiMesh<TVertex, TCell, TEdge>
        where TVertex : IConvexVertex
        where TCell : TriangulationCell<TVertex, TCell>, new()
        where TEdge : VoronoiEdge<TVertex, TCell>, new()
    {
        private VoronoiMesh()
        {
        }

        public IEnumerable<TCell> Vertices { get; private set; }

        public IEnumerable<TEdge> Edges { get; private set; }

        public static VoronoiMesh<TVertex, TCell, TEdge> Create(IList<TVertex> data, double planeDistanceTolerance)
        {
            var cells = DelaunayTriangulation<TVertex, TCell>.Create(data, planeDistanceTolerance).Cells.ToList();
            // This maps each cell to its position in the list. An edge is added only from the cell
            // with the lower index to its neighbour, so a shared face found from both sides gives
            // one edge.
            var index = cells.Select((c, i) => (c, i)).ToDictionary(x => x.c, x => x.i);
            var edges = new List<TEdge>();
            // Adjacency entries are null on faces that have no neighbouring cell, and those faces
            // give no edge.
            foreach (var cell in cells)
                foreach (var neighbour in cell.Adjacency.Where(n => n != null && index[n] > index[cell]))
                    edges.Add(new TEdge { Source = cell, Target = neighbour });
            return new VoronoiMesh<TVertex, TCell, TEdge> { Vertices = cells, Edges = edges };
        }
    }
}
