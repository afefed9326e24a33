/*
 * Defines the triangulation cell types: TriangulationCell passes the concrete cell type back into
 * ConvexFace, and DefaultTriangulationCell closes that loop by naming itself, giving the factories
 * a ready-made cell type.
 */
using LanreFen.BlueFire.Core.Interfaces;
using LanreFen.BlueFire.Core.Math.ConvexHull;

namespace LanreFen.BlueFire.Core.Math.Triangulation {
    public abstract class TriangulationCell<TVertex, TCell> : ConvexFace<TVertex, TCell>
        where TVertex : IConvexVertex
        where TCell : ConvexFace<TVertex, TCell> {
        protected TriangulationCell() {
        }
    }

    public class DefaultTriangulationCell<TVertex> : TriangulationCell<TVertex, DefaultTriangulationCell<TVertex>>
    where TVertex : IConvexVertex {
        public DefaultTriangulationCell() {
        }
    }
}
